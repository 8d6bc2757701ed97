''' <summary>
''' Answers the program's modal message and input boxes the way a user would: the next box that
''' opens gets the next answer, a button caption ("Yes", "No", "OK", "Cancel") or, for an input
''' box, the text to type before OK.
''' </summary>
Public Module Dialogs
    Private Pending As New Queue(Of String)
    Private WithEvents Poll As Timer
    Public Seen As New List(Of String)

    Public Sub Answer(ParamArray Answers() As String)
        For Each a As String In Answers
            Pending.Enqueue(a)
        Next
        If Poll Is Nothing Then Poll = New Timer With {.Interval = 50}
        Poll.Enabled = True
    End Sub

    Public ReadOnly Property Unanswered As Integer
        Get
            Return Pending.Count
        End Get
    End Property

    Private Sub Poll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Poll.Tick
        If Pending.Count = 0 Then Poll.Enabled = False : Exit Sub
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not f.GetType.FullName.StartsWith("selviZo") Then
                Dim a As String = Pending.Dequeue()
                Seen.Add(String.Join(" ", AllTexts(f)))
                Dim Box As TextBox = AllControls(f).OfType(Of TextBox).FirstOrDefault
                If Box IsNot Nothing Then Box.Text = a : a = "OK"
                Dim Btn As Button = AllControls(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = a)
                If Btn IsNot Nothing Then Btn.PerformClick() Else f.Close()
                Exit For
            End If
        Next
    End Sub

    Public Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Private Function AllTexts(ByVal f As Form) As IEnumerable(Of String)
        Return {f.Text}.Concat(AllControls(f).Select(Function(c) c.Text))
    End Function
End Module
