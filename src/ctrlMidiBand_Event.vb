''' <summary>
''' A user control that edits one band event: its chord root and type, its drum pattern, a
''' crash-cymbal flag and a hi-hat replacement option. The event object lives in wOBJ, and
''' UpdateView copies its state into the controls while the Updating flag is set. Each user edit
''' follows the same order: raise DoUndo, change the event, refresh the view if needed, then raise
''' EventChanged so the owner can react. The chord and pattern menus are rebuilt every time their
''' buttons are clicked. Right-clicking the chord button opens a text box over it where a chord name
''' can be typed.
''' </summary>
Public Class ctrlMidiBand_Event
    Public BeatsPerBar As Double

    ''' <summary>
    ''' Scales the 94-pixel base height through DPI.ScaleY when a DPI object exists; otherwise it
    ''' returns the unscaled constant.
    ''' </summary>
    Public Shared ReadOnly Property ControlHeight() As Integer
        Get
            If DPI Is Nothing = False Then
                Return DPI.ScaleY(wControlHeight)
            Else
                Return wControlHeight
            End If
        End Get
    End Property
    Public Const wControlHeight As Integer = 94

    ''' <summary>
    ''' The setter refreshes the controls only for a non-null event, so assigning Nothing leaves the
    ''' previous event's values on screen.
    ''' </summary>
    Public Property SrcEvent() As MidiBand.Event_Class
        Get
            Return wOBJ
        End Get
        Set(ByVal value As MidiBand.Event_Class)
            wOBJ = value
            If wOBJ Is Nothing = False Then UpdateView()
        End Set
    End Property

    ''' <summary>
    ''' An event must be assigned before this is read, because it dereferences wOBJ directly.
    ''' </summary>
    Public ReadOnly Property ID() As UInteger
        Get
            Return wOBJ.ID
        End Get
    End Property

    Private wId As UInteger
    Private wOBJ As MidiBand.Event_Class
    ''' <summary>
    ''' Background for an unselected event; UpdateView switches to white while the event is
    ''' selected.
    ''' </summary>
    Private wBackColor As Color = Color.FromArgb(255, 244, 244, 248)


    Public Event EventChanged(ByVal Sender As ctrlMidiBand_Event, ByVal ChangeType As MidiBand.ChangeType_ENUM)
    Public Event Selected(ByVal Sender As ctrlMidiBand_Event, ByVal CtrlDown As Boolean, ByVal ShiftDown As Boolean)
    ''' <summary>
    ''' Raised before each edit with UndoByID set to True and the event's ID, so the owner can
    ''' record the state from before the change.
    ''' </summary>
    Public Event DoUndo(ByVal Caption As String, ByVal UndoByID As Boolean, ByVal ID As UInteger)
    Public Event PlayDrumsPattern(ByVal eventID As UInteger)
    Public Event PlayEvent(ByVal eventID As UInteger)

    ''' <summary>
    ''' True while UpdateView is writing values into the controls. The CheckedChanged and
    ''' SelectedItemChanged handlers check it and exit, so refreshing the view does not record undo
    ''' steps or raise EventChanged.
    ''' </summary>
    Private Updating As Boolean

    ''' <summary>
    ''' Handles the control and its three labels; only the left button selects. ModifierKeys is
    ''' tested for equality, so pressing Ctrl and Shift together matches neither branch and gives a
    ''' plain selection.
    ''' </summary>
    Private Sub ctrlMidiBand_Event_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, Label1.MouseDown, Label2.MouseDown, Label3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Control.ModifierKeys = Keys.Control Then
                RaiseEvent Selected(Me, True, False)
            ElseIf Control.ModifierKeys = Keys.Shift Then
                RaiseEvent Selected(Me, False, True)
            Else
                RaiseEvent Selected(Me, False, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' DrawRectangle draws one pixel past the given width, so the width and height are reduced by
    ''' one to keep the frame inside the client area. A playing event gets a second blue rectangle
    ''' inset by one pixel, which makes a two-pixel frame.
    ''' </summary>
    Private Sub ctrlMidiBand_Event_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If wOBJ Is Nothing = False Then
            If wOBJ.Selected Then
                e.Graphics.DrawRectangle(Pens.Blue, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
            Else
                e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
            End If

            If wOBJ.isPlaying Then
                e.Graphics.DrawRectangle(Pens.Blue, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
                e.Graphics.DrawRectangle(Pens.Blue, 1, 1, Me.ClientRectangle.Width - 3, Me.ClientRectangle.Height - 3)
            End If
        Else
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        End If
    End Sub

    Sub New()
        InitializeComponent()

        ' The text box is placed exactly over Button1 so that typing a chord appears to edit the
        ' button in place.
        TextBox1.Location = Button1.Location
        TextBox1.Size = Button1.Size

        InitTranslation()
    End Sub

    Private Sub InitTranslation()
        Button1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Button1.Text", "A", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Label1.Text", "Chord:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Label2.Text", "Pattern:", "", "", "", "")
        Button2.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Button2.Text", "Button2 - Blues change - Long hihat etc etc", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Label3.Text", "Length: 4 beats", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.CheckBox1.Text", "Crash Cymbal", "", "", "", "")
        ToolTip1.SetToolTip(CheckBox1, MultiLNG_Class.GetCaption("ctrlMidiBand_Event.ToolTip1.Me.CheckBox1", "Add crash Cymbal at first beat", "", "", "", ""))
        ToolTip1.SetToolTip(DomainUpDown1, MultiLNG_Class.GetCaption("ctrlMidiBand_Event.ToolTip1.Me.DomainUpDown1", "Replace HH/Ride hits with the selected option", "", "", "", ""))
    End Sub

    ''' <summary>
    ''' Assigns wOBJ directly and calls UpdateView, which dereferences the event, so SrcEvent must
    ''' not be Nothing here.
    ''' </summary>
    Sub New(ByVal SrcEvent As Global.selviZo.MidiBand.Event_Class)
        InitializeComponent()

        InitTranslation()

        wOBJ = SrcEvent
        UpdateView()

        TextBox1.Location = Button1.Location
        TextBox1.Size = Button1.Size
    End Sub

    Private mnuChordSelection As New ContextMenu
    Private mnuChordEventHandler As New EventHandler(AddressOf MenuChordSelection_Click)
    ''' <summary>
    ''' Builds one submenu per chord in ChordsCollection, each with twelve root notes from 0 to 11,
    ''' captioned in the event's notation. Every item's Tag holds "root:chordName"; for example,
    ''' root 3 of a chord named X gets the tag "3:X". A separator and a None item tagged "-" close
    ''' the menu.
    ''' </summary>
    Private Sub UpdateChordMenu()
        mnuChordSelection.MenuItems.Clear()
        Dim newItm As MenuItem

        For Each chObj As ChordClass In ChordsCollection
            Dim ChordName As String = chObj.TranslatedName
            If chObj.Suffix <> "" Then ChordName = ChordName & " (" & chObj.Suffix & ")"
            newItm = New MenuItem(ChordName)
            For t As Integer = 0 To 11
                ' Submenu captions show the note plus the chord suffix, while the parent item
                ' shows the translated name, with the suffix in brackets when there is one.
                Dim newsubItm As New MenuItem(GetNoteCaption(t, wOBJ.wNotation) & chObj.Suffix, mnuChordEventHandler)
                newsubItm.Tag = t & ":" & chObj.Name
                newItm.MenuItems.Add(newsubItm)
            Next
            mnuChordSelection.MenuItems.Add(newItm)
        Next

        newItm = New MenuItem("-")
        mnuChordSelection.MenuItems.Add(newItm)

        newItm = New MenuItem(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message5", "None", "", "", "", ""), mnuChordEventHandler)
        newItm.Tag = "-"
        mnuChordSelection.MenuItems.Add(newItm)
    End Sub

    Private mnuPatternSelection As New ContextMenu
    Private mnuPatternEventHandler As New EventHandler(AddressOf MenuPatternSelection_Click)
    ''' <summary>
    ''' Lists the "repeat previous" entry, then a separator, then every file in the top level of the
    ''' drums-pattern folder that has the pattern extension. Each file is shown by its name without
    ''' extension, and that name becomes the event's DrumsPattern when clicked.
    ''' </summary>
    Private Sub UpdatePatternsMenu()
        mnuPatternSelection.MenuItems.Clear()
        mnuPatternSelection.MenuItems.Add(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message7", "- Repeat Previous", "", "", "", ""), mnuPatternEventHandler)
        mnuPatternSelection.MenuItems.Add("-")

        Dim filelist As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False), FileIO.SearchOption.SearchTopLevelOnly, "*" & My.Settings.DrumsPatternExtension)
        For Each s As String In filelist
            mnuPatternSelection.MenuItems.Add(IO.Path.GetFileNameWithoutExtension(s), mnuPatternEventHandler)
        Next
    End Sub

    Private Sub MenuPatternSelection_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim senderObj As MenuItem = CType(sender, MenuItem)
        RaiseEvent DoUndo(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message10", "Edit event", "", "", "", ""), True, wOBJ.ID)

        wOBJ.DrumsPattern = senderObj.Text
        ' The "repeat previous" caption is stored as an empty pattern name, which UpdateView shows
        ' in grey using the display text.
        If wOBJ.DrumsPattern = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message11", "- Repeat Previous", "", "", "", "") Then wOBJ.DrumsPattern = ""
        ' A pattern picked from the menu replaces any custom pattern, so both the flag and its XML
        ' are cleared.
        wOBJ.UseCustom_DrumPattern = False
        wOBJ.XML_CustomDrumPattern = ""
        UpdateView()
        RaiseEvent EventChanged(Me, MidiBand.ChangeType_ENUM.DrumPatternChanged)
    End Sub

    Private Sub MenuChordSelection_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim senderObj As MenuItem = CType(sender, MenuItem)
        Dim s() As String

        RaiseEvent DoUndo(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message12", "Edit event", "", "", "", ""), True, wOBJ.ID)

        ' Tag "-" comes from the None item and clears both chord fields. Any other tag is split on
        ' ":", where s(0) is the root and s(1) is the chord name; for example, "7:X" sets
        ' ChordNote to 7 and ChordType to "X".
        If senderObj.Tag = "-" Then
            wOBJ.ChordType = ""
            wOBJ.ChordNote = NotesEnum.None
        Else
            s = Split(senderObj.Tag, ":")
            wOBJ.ChordType = s(1)
            wOBJ.ChordNote = CInt(s(0))
        End If
        UpdateView()

        RaiseEvent EventChanged(Me, MidiBand.ChangeType_ENUM.Other)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The menu is rebuilt on every click so it matches the current notation and chord list. It
        ' then opens at the button's centre; the halved sizes are Doubles converted to Integer, so
        ' a width of 75 becomes 37.5 and rounds to 38.
        UpdateChordMenu()
        Dim aTMP As New System.Drawing.Point
        aTMP.X = Button1.Width / 2
        aTMP.Y = Button1.Height / 2
        mnuChordSelection.Show(sender, aTMP)
    End Sub

    ''' <summary>
    ''' Sets Updating first so control changes made here are not treated as user edits.
    ''' </summary>
    Private Sub UpdateView()
        Updating = True
        If wOBJ.ChordNote <> NotesEnum.None Then
            Dim Suffix As String
            ' A missing chord type, one not in ChordsCollection, or any exception during the
            ' lookup all fall back to an empty suffix, so only the note is shown.
            Try
                If wOBJ.ChordType Is Nothing = False AndAlso ChordsCollection.Contains(wOBJ.ChordType) Then
                    Dim tmpChord As ChordClass = CType(ChordsCollection(wOBJ.ChordType), ChordClass)
                    Suffix = tmpChord.Suffix
                Else
                    Suffix = ""
                End If
            Catch ex As Exception
                Suffix = ""
            End Try

            Button1.Text = GetNoteCaption(wOBJ.ChordNote, wOBJ.wNotation) & Suffix
        Else
            Button1.Text = MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message15", "- None", "", "", "", "")
        End If

        ' CheckDrumPattern runs before the pattern fields are read, because the branch below
        ' depends on DrumsPattern and UseCustom_DrumPattern.
        wOBJ.CheckDrumPattern()

        ' An empty or custom pattern shows the event's display text in grey, regular type, and
        ' disables the hi-hat option. A named pattern is shown in bold black with the option
        ' enabled.
        If wOBJ.DrumsPattern = "" OrElse wOBJ.UseCustom_DrumPattern Then
            Button2.Text = wOBJ.DrumPattern_DisplayText
            Button2.ForeColor = Color.DarkGray
            Button2.Font = New Font(Button2.Font, FontStyle.Regular)
            DomainUpDown1.Enabled = False
        Else
            Button2.Text = wOBJ.DrumsPattern
            Button2.ForeColor = Color.Black
            Button2.Font = New Font(Button2.Font, FontStyle.Bold)
            DomainUpDown1.Enabled = True
        End If

        ' "Default" is not selected as an item; it is shown as blank text.
        If wOBJ.ReplaceHHValue = "Default" Then
            Me.DomainUpDown1.Text = ""
        Else
            Me.DomainUpDown1.SelectedItem = wOBJ.ReplaceHHValue
        End If

        If wOBJ.Selected Then
            ' Focus errors on Button1 are ignored so the rest of the view still updates.
            Try
                Button1.Select()
            Catch

            End Try
            Me.BackColor = Color.White
            Button1.BackColor = Color.Orange
        Else
            Me.BackColor = wBackColor
            Button1.BackColor = Color.Transparent
        End If

        CheckBox1.Checked = wOBJ.CrashHit

        Updating = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Updating Then Exit Sub
        RaiseEvent DoUndo(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message18", "Edit event", "", "", "", ""), True, wOBJ.ID)
        wOBJ.CrashHit = CheckBox1.Checked
        RaiseEvent EventChanged(Me, MidiBand.ChangeType_ENUM.Other)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        UpdatePatternsMenu()
        Dim aTMP As New System.Drawing.Point
        aTMP.X = Button2.Width / 2
        aTMP.Y = Button2.Height / 2
        mnuPatternSelection.Show(sender, aTMP)
    End Sub

    Private Sub DomainUpDown1_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DomainUpDown1.SelectedItemChanged
        If Updating Then Exit Sub
        RaiseEvent DoUndo(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message19", "Edit event", "", "", "", ""), True, wOBJ.ID)
        wOBJ.ReplaceHHValue = CStr(DomainUpDown1.SelectedItem)
        RaiseEvent EventChanged(Me, MidiBand.ChangeType_ENUM.Other)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent PlayDrumsPattern(Me.ID)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        RaiseEvent PlayEvent(Me.ID)
    End Sub

    ''' <summary>
    ''' A right click opens the text box, filled with the current caption. Switching Timer1 off and
    ''' then on restarts its interval, so Timer1_Tick hides the box if no key is released in time.
    ''' </summary>
    Private Sub Button1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            TextBox1.Text = Button1.Text
            TextBox1.Visible = True
            TextBox1.Focus()
            Timer1.Enabled = False
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter with non-empty text tries to apply the chord; on failure a message appears and the box
    ''' stays open for correction. Escape clears the text before hiding the box, so TextBox1_Leave
    ''' finds nothing to apply.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = Chr(13) AndAlso TextBox1.Text <> "" Then
            If UpdateChord_ByTEXT(TextBox1.Text) = False Then
                MsgBox(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message21", "Chord not recognized", "", "", "", ""))
            End If
        End If
        If e.KeyChar = Chr(27) Then
            TextBox1.Text = ""
            TextBox1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Parses the trimmed text box contents into a root and chord type, then looks up the chord
    ''' object. It succeeds only if both steps succeed; otherwise it returns False with no undo step
    ''' and no change to the event.
    ''' </summary>
    Private Function UpdateChord_ByTEXT(ByVal Text As String) As Boolean
        Dim ChordType As String
        Dim ChordNote As NotesEnum
        If GetChord_NameAndType_FromString(Trim(TextBox1.Text), ChordNote, ChordType, False) Then
            Dim tmpChord As ChordClass = GetChordObj_FromType(ChordType)
            If tmpChord Is Nothing = False Then
                ' The text is cleared before the box is hidden, so a Leave caused by the hide does
                ' not parse it a second time.
                TextBox1.Text = ""
                RaiseEvent DoUndo(MultiLNG_Class.GetCaption("ctrlMidiBand_Event.Message20", "Edit event", "", "", "", ""), True, wOBJ.ID)
                wOBJ.ChordType = tmpChord.Name
                wOBJ.ChordNote = ChordNote
                UpdateView()
                RaiseEvent EventChanged(Me, MidiBand.ChangeType_ENUM.Other)
                TextBox1.Visible = False

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Any key release stops the timer, so the box stays open while the user is typing.
    ''' </summary>
    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        Timer1.Enabled = False
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        ' Leaving with pending text applies it silently; an unrecognised chord is dropped without
        ' a message, and the box is hidden either way.
        If TextBox1.Text <> "" Then UpdateChord_ByTEXT(TextBox1.Text)

        TextBox1.Visible = False
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus

    End Sub

    ''' <summary>
    ''' Closes the text box after the timer interval, unless a key release stopped the timer first.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        TextBox1.Visible = False
        Timer1.Enabled = False
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
