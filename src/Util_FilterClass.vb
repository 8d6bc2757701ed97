' Filter by text
Public Class Util_FilterClass

    ''' <summary>
    ''' Items keep insertion order, and GetItem indexes this unfiltered list, so a position in a
    ''' filtered ListBox does not map onto it while a filter is active.
    ''' </summary>
    Private ItemList As New List(Of ListboxItem_Class)
    '
    Public FilterString As String
    Private IndexCounter As Integer = 0
    '
    '
    Public Sub AddItem(ByVal Caption As String, ByVal Data As Object)
        Dim ItemC As New ListboxItem_Class
        ItemC.Caption = Caption
        ItemC.Data = Data
        IndexCounter = IndexCounter + 1
        ItemList.Add(ItemC)
    End Sub
    Public Function GetList() As List(Of Util_FilterClass.ListboxItem_Class)
        Dim LI As New List(Of Util_FilterClass.ListboxItem_Class)
        ' A Nothing or blank FilterString trims to empty and returns every item.
        Dim wFString As String = LCase(Trim(FilterString))
        ' no Filter
        If wFString = "" Then
            For i As Integer = 0 To ItemList.Count - 1
                LI.Add(ItemList(i))
            Next
        Else
            ' Tokens are separated by spaces, and empty ones from repeated spaces are skipped;
            ' every token must appear as a case-insensitive substring, so "pi gr" matches "Grand
            ' Piano" but "pi x" does not.
            Dim wTokens As String() = Split(wFString, " ")
            For i As Integer = 0 To ItemList.Count - 1
                Dim wItemCaption As String = LCase(ItemList(i).Caption)
                ' Must contain All Tokens to be accepted
                Dim Satis As Boolean = True
                For Each tTok As String In wTokens
                    If tTok <> "" Then
                        If InStr(wItemCaption, tTok) < 1 Then
                            Satis = False
                            Exit For
                        End If
                    End If
                Next
                If Satis Then
                    LI.Add(ItemList(i))
                End If
            Next
        End If
        Return LI
    End Function

    ''' <summary>
    ''' The ListBox receives the item objects themselves and shows them through ToString, i.e. the
    ''' Caption, so a selected item still carries its Data.
    ''' </summary>
    Public Sub LoadListbox(ByVal wListBox As ListBox)
        Dim L1 As List(Of Util_FilterClass.ListboxItem_Class) = GetList()
        wListBox.Items.Clear()
        For Each tLI As Util_FilterClass.ListboxItem_Class In L1
            wListBox.Items.Add(tLI)
        Next
    End Sub

    Public Function GetItem(ByVal Index As Integer) As ListboxItem_Class
        If Index >= 0 And Index < ItemList.Count Then
            Return ItemList(Index)
        Else
            Return Nothing
        End If
    End Function

    Public Class ListboxItem_Class
        Public Caption As String
        Public Data As Object
        Public Overrides Function ToString() As String
            Return Caption
        End Function
    End Class

End Class
