''' <summary>
''' Draws a set of note buttons laid out like piano keys and reports clicks as notes. On load, each
''' child Button gets one shared click handler, which turns the button's Tag into a note through
''' selviZo.CNote and raises NoteClicked. Resize lays out the buttons by name: names containing "d"
''' form the bottom row, other names containing "c" form a top row shifted half a key, and the
''' name's last character picks the column. SetNoteStatus and SetAllNotesStatus enable or disable
''' buttons, matching a note against each button's Tag.
''' </summary>
Public Class ctrlPianoNotes

    Private Const KeysDistanceH As Integer = 2
    Private Const KeysDistanceV As Integer = 2
    Private Const DiatonicKeysHeight As Double = 0.5

    Public Event NoteClicked(ByVal Note As selviZo.NotesEnum)

    Private Sub ctrlPianoNotes_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load
        Dim item As System.Windows.Forms.Control
        Dim button As Windows.Forms.Button

        For Each item In Me.Controls
            If TypeOf item Is Windows.Forms.Button Then
                button = CType(item, Windows.Forms.Button)
                AddHandler button.Click, New EventHandler(AddressOf note_Click)
            End If
        Next
    End Sub
    Private Sub ctrlPianoNotes_Resize(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.Resize
        ' The width, less seven 2-pixel gaps (14), is split into eight columns; a client width of
        ' 174 gives keys 20 pixels wide.
        Dim KeyWidth As Integer = (Me.ClientRectangle.Width - 14) \ 8
        ' Bottom-row keys take half the client height.
        Dim AccKeyHeight As Integer = CInt(Me.ClientRectangle.Height * DiatonicKeysHeight)
        Dim item As System.Windows.Forms.Control
        Dim button As Windows.Forms.Button
        Dim nDiat As Integer
        Dim nChrom As Integer

        For Each item In Me.Controls
            If TypeOf item Is Windows.Forms.Button Then
                button = CType(item, Windows.Forms.Button)
                If button.Name.Contains("d") Then
                    ' The last character of the name is read as a 1-based column number; at width
                    ' 174, button "d3" gets Left (20 + 2) * 2 = 44.
                    nDiat = CInt(Microsoft.VisualBasic.Right(button.Name, 1)) - 1
                    button.Height = AccKeyHeight
                    button.Top = Me.ClientRectangle.Height - button.Height - 1
                    button.Left = (KeyWidth + KeysDistanceH) * nDiat
                    button.Width = KeyWidth
                ElseIf button.Name.Contains("c") Then
                    nChrom = CInt(Microsoft.VisualBasic.Right(button.Name, 1)) - 1
                    ' The top row fills the height above the bottom row, minus a 2-pixel gap.
                    button.Height = Me.ClientRectangle.Height - AccKeyHeight - KeysDistanceV
                    button.Top = 0
                    ' The half-key offset places each top key between two bottom keys; at width
                    ' 174, "c1" starts at 10.
                    button.Left = (KeyWidth + KeysDistanceH) * nChrom + KeyWidth \ 2
                    button.Width = KeyWidth
                End If
            End If
        Next
    End Sub

    Public Sub SetNoteStatus(ByVal Note As selviZo.NotesEnum, _
            ByVal Enabled As Boolean)
        Dim item As System.Windows.Forms.Control
        Dim button As Windows.Forms.Button

        For Each item In Me.Controls
            If TypeOf item Is Windows.Forms.Button Then
                button = CType(item, Windows.Forms.Button)
                ' Every button whose Tag converts to the note's value is changed, not just the
                ' first.
                If CInt(button.Tag) = Note Then
                    button.Enabled = Enabled
                End If
            End If
        Next
    End Sub
    Public Sub SetAllNotesStatus(ByVal Enabled As Boolean)
        Dim item As System.Windows.Forms.Control
        Dim button As Windows.Forms.Button

        For Each item In Me.Controls
            If TypeOf item Is Windows.Forms.Button Then
                button = CType(item, Windows.Forms.Button)
                button.Enabled = Enabled
            End If
        Next
    End Sub

    Private Sub note_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is always a Button here, because Load attaches this handler to Button
        ' controls only.
        Dim b As Windows.Forms.Button = CType(sender, Windows.Forms.Button)
        RaiseEvent NoteClicked(selviZo.CNote(CInt(b.Tag)))
    End Sub
End Class
