' Lists every chord whose notes include all the notes typed into the text box. LoadChordList
' expands each chord in ChordsCollection onto twelve roots. TextBox1_TextChanged filters that list
' whenever the text, the accidental or the chord list changes, and selecting a result shows its
' name and notes. The accidental choice is kept in SelectedAccidental and applied to each name
' shown.
Option Explicit On
Option Strict On

Imports System.Collections.Generic


Public Class frmChordFinder

    WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler

    Dim SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both
    ''' <summary>
    ''' Holds one ChordClass_WithNote per chord and root, rebuilt on each ChordList_Changed message.
    ''' </summary>
    Dim ChordsCol As Collection

    Public Sub New()
        InitializeComponent()

        Button1.Text = MultiLNG_Class.GetCaption("frmChordFinder.Button1.Text", "?", "", "", "", "")
        BtnAccidental.Text = MultiLNG_Class.GetCaption("frmChordFinder.BtnAccidental.Text", "b/#", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmChordFinder.Label2.Text", "Results:", "", "", "", "")
        TextBox1.Text = MultiLNG_Class.GetCaption("frmChordFinder.TextBox1.Text", "Type the notes here...", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmChordFinder.Label1.Text", "Notes:", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmChordFinder.Label3.Text", "Chord Info:", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmChordFinder.Label4.Text", "-", "", "", "", "")
        Label5.Text = MultiLNG_Class.GetCaption("frmChordFinder.Label5.Text", "Notes:", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmChordFinder.Label6.Text", "-", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmChordFinder.Text", "Chord Finder", "", "", "", "")
    End Sub

    Private Sub frmChordFinder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadChordList()
        Me.SelectedAccidental = Settings.AppSettings.Global.DefaultAccidental

        BtnAccidental.Text = AccidentalsTitle(CInt(SelectedAccidental))
        ' Assigning the text raises TextChanged, so ChordsCol and SelectedAccidental, set above,
        ' are already in use here.
        TextBox1.Text = "G B D"
        util_Class.SetSavedWindowsSize(Me)

        Global_frmHelp.AutoShowTopic("Chord finder")

    End Sub

    Private Sub LoadChordList()
        ChordsCol = New Collection

        Dim curChord As ChordClass
        For Each curChord In ChordsCollection
            ' N runs over the twelve NotesEnum values 0 to 11, so each chord type yields twelve
            ' entries.
            For N As Integer = 0 To 11
                ChordsCol.Add(New ChordClass_WithNote(curChord, CType(N, NotesEnum)), , , )
            Next
        Next

    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived

        Select Case Msg

            Case MessageClasses.Messages.ChordList_Changed
                Me.LoadChordList()
                ' Rerunning the filter with Nothing arguments refreshes the results against the
                ' new list; the handler ignores its arguments.
                Me.TextBox1_TextChanged(Nothing, Nothing)

        End Select
    End Sub

    Private Sub BtnAccidental_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAccidental.Click
        ' The current choice is read back from the button caption, stepped to the next numeric
        ' value and wrapped to Sharp once it passes 2.
        Dim c As AccidentalsEnum = GetAccidentalFromName(BtnAccidental.Text)

        c = CType(CInt(c) + 1, AccidentalsEnum)
        If CInt(c) > 2 Then c = AccidentalsEnum.Sharp

        Me.SelectedAccidental = c
        BtnAccidental.Text = AccidentalsTitle(CInt(SelectedAccidental))

        TextBox1_TextChanged(Nothing, Nothing)

    End Sub

    Private Sub frmKeyFinder_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The list and text box stretch to the client width, keeping DPI-scaled margins of 4 and
        ' 68 pixels on the right and 20 below the list.
        ListBox1.Width = Me.ClientRectangle.Width - ListBox1.Left - CInt(DPI.ScaleX(4))
        TextBox1.Width = (Me.ClientRectangle.Width - TextBox1.Left - CInt(DPI.ScaleX(68)))
        ListBox1.Height = Me.ClientRectangle.Height - ListBox1.Top - CInt(DPI.ScaleY(20))
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        Dim words() As String = String_GetWords(TextBox1.Text)
        Dim w As String = ""
        Dim C As Collection = New Collection

        For Each s As String In words
            Dim n As NotesEnum = GetNote_FromString(s, True)

            ' Unrecognized words are dropped but repeats are kept, so "G G" counts as two notes
            ' and passes the test below.
            If n <> NotesEnum.None Then
                C.Add(n)
            End If

        Next

        ListBox1.Items.Clear()

        If C.Count > 1 Then
            For Each curChord As ChordClass_WithNote In ChordsCol

                Dim cNotes As List(Of NotesEnum) = curChord.GetNotes

                Dim AllOk As Boolean = True
                ' A chord matches when every typed note is among its notes; extra chord notes are
                ' allowed, so "G B D" also lists any larger chord containing all three.
                For Each n As NotesEnum In C
                    If Not cNotes.Contains(n) Then
                        AllOk = False
                        Exit For
                    End If
                Next

                If AllOk Then
                    ' The accidental is set on the stored chord object itself before it is added,
                    ' so the listed name follows the current choice.
                    curChord.ToStringAccidental = Me.SelectedAccidental
                    ListBox1.Items.Add(curChord)
                End If

            Next
        End If


        ' The placeholder also appears when fewer than two notes were recognized.
        If ListBox1.Items.Count = 0 Then
            ListBox1.Items.Add(MultiLNG_Class.GetCaption("frmChordFinder.Message3", "None", "", "", "", ""))
        End If

    End Sub

    Private Sub frmChordFinder_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Settings.AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub

    Private Sub frmChordFinder_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX() <> 96 Then
            ' Changing the width raises Resize, which redoes the layout under the current scaling.
            Me.Width = Me.Width + 1
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("Chord finder")
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        ' The placeholder is a String, so it must be skipped before the cast below.
        If ListBox1.SelectedItem.ToString = MultiLNG_Class.GetCaption("frmChordFinder.Message3", "None", "", "", "", "") Then Exit Sub

        Dim Chord As ChordClass_WithNote = CType(ListBox1.SelectedItem, ChordClass_WithNote)
        Label4.Text = Chord.ToString(Me.SelectedAccidental)

        Dim Notes As List(Of NotesEnum) = Chord.GetNotes()
        Dim s As String = ""

        For Each n As NotesEnum In Notes
            s &= GetNoteCaption(n, Me.SelectedAccidental) & " "
        Next

        Label6.Text = s

    End Sub
End Class
