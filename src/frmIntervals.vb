''' <summary>
''' Lets the user pick a root note and, for each interval number, one interval quality, then shows
''' the spelled note that results and can play it over MIDI. Load walks the sub-panels of Panel1,
''' binds each panel's radio buttons to intervals in top-to-bottom order, and records its result
''' labels in two arrays indexed by the panel's Tag. Changing the root, the direction or the
''' accidental reruns the radio handler for every panel, which rebuilds the labels from the shared
''' SelectedNote, SelectedMode and SelectedAccidental fields. Left-clicking a result label plays its
''' note until Timer1 ticks; other buttons open a note menu that works backwards to a new root.
''' </summary>
Public Class frmIntervals

    ''' <summary>
    ''' Holds the twelve note names, rebuilt by UpdateNotesMenu whenever the accidental changes.
    ''' </summary>
    Private mnuNoteSelection As New ContextMenu
    Private Midi As Midi_Class
    Dim SelectedNote As NotesEnum = NotesEnum.C
    Dim SelectedMode As IntervalTypeENUM = IntervalTypeENUM.Ascending
    Dim SelectedAccidental As AccidentalsEnum = AccidentalsEnum.Both
    Dim BoxVDistance As Integer = 4
    ''' <summary>
    ''' Mouse button recorded on MouseDown of the link labels; IntervalLabel_Click reads it to
    ''' choose between playing the note and opening the note menu.
    ''' </summary>
    Private Interval_MouseUp_Button As MouseButtons
    ''' <summary>
    ''' Interval of the label last clicked; MenuNoteSelection_Click reads it after the menu closes,
    ''' so it must be set before the menu is shown.
    ''' </summary>
    Private Interval_ClickedInterval As IntervalClass
    ''' <summary>
    ''' Last MIDI note sent, kept so it can be switched off before the next note starts or when
    ''' Timer1 ticks; it is 0 before anything has played.
    ''' </summary>
    Private PrevMidiNote As Integer = 0
    ''' <summary>
    ''' Result labels indexed by the panel's Tag (the interval number), so valid tags run from 0 to
    ''' 10; IntervalsLabel2 holds the matching common-note labels.
    ''' </summary>
    Private IntervalsLabel(10) As Label
    Private IntervalsLabel2(10) As Label
    Private WithEvents LinkLabels As New util_LinkLabel

    Private Sub BtnAccidental_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAccidental.Click
        Dim Accidental As AccidentalsEnum

        ' The accidental read from the button text is advanced by one, and any value above 1 wraps
        ' back to Sharp, so repeated clicks cycle through the choices.
        Accidental = GetAccidentalFromName(BtnAccidental.Text)
        Accidental = Accidental + 1
        If Accidental > 1 Then Accidental = AccidentalsEnum.Sharp
        SelectedAccidental = Accidental
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        ' The selected index is kept, so the root stays at the same pitch and is only renamed with
        ' the new accidental.
        UpdateCombo1(True)
        UpdateNotesMenu()
    End Sub

    Private Sub UpdateNotesMenu()
        Dim counter As Integer
        Dim newmenu As MenuItem

        ' Clearing first leaves exactly twelve items, one per semitone from 0 to 11, and each item
        ' carries its index in Tag.
        mnuNoteSelection.MenuItems.Clear()
        For counter = 0 To 11
            newmenu = New MenuItem(GetNoteCaption(counter, SelectedAccidental), AddressOf MenuNoteSelection_Click)
            newmenu.Tag = counter
            mnuNoteSelection.MenuItems.Add(newmenu)
        Next
    End Sub

    Private Sub MenuNoteSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menu As MenuItem
        Dim selNote As NotesEnum
        Dim RootNote As NotesEnum
        Dim SelectedInterval As IntervalClass

        menu = CType(sender, MenuItem)
        ' The picked note is taken as the interval's result, and GetRoot_FromInterval works back
        ' to the root that yields it in the current direction.
        selNote = CType(menu.Tag, NotesEnum)
        SelectedInterval = Interval_ClickedInterval
        RootNote = GetRoot_FromInterval(SelectedInterval, selNote, SelectedAccidental, SelectedMode, Nothing)
        ' Setting the index raises SelectedIndexChanged, which stores the new root and refreshes
        ' all panels; a None result leaves the root unchanged.
        If RootNote <> NotesEnum.None Then ComboBox1.SelectedIndex = RootNote
    End Sub

    Private Sub frmIntervals_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctrl As Control
        Dim ctrl2 As Control
        Dim panel As Panel
        Dim IDX As Integer
        Dim SortedRadioCollection As New List(Of RadioButton)
        Dim lbl As Label
        Dim opt As RadioButton
        Dim InsertItemPos As Integer
        Dim intcoll As IntervalClass
        Dim IntIDX As Integer

        Midi = Global_MidiObj

        'Discover Intervals labels
        For Each ctrl In Panel1.Controls
            ' Only child controls whose name contains "Panel" are interval groups, and each one's
            ' Tag holds its interval number.
            If ctrl.Name.Contains("Panel") Then
                panel = CType(ctrl, Panel)
                SortedRadioCollection = New List(Of RadioButton)
                For Each ctrl2 In panel.Controls
                    'Sort options
                    If TypeOf ctrl2 Is Label Then
                        lbl = CType(ctrl2, Label)
                        ' A label's Tag gives its role: Title gets the numbered heading, Result
                        ' becomes a clickable link label, and CommonNote shows the plain note
                        ' name.
                        Select Case lbl.Tag
                            Case "Title"
                                lbl.Text = GetNumberWithSuffix(panel.Tag, MultiLNG_Class.GetCaption("frmIntervals.NumbersMode", "", "", "", "", ""))
                            Case "Result"
                                IntervalsLabel(panel.Tag) = lbl
                                LinkLabels.AddLabel(lbl, True, False)
                                AddHandler lbl.Click, AddressOf IntervalLabel_Click
                            Case "CommonNote"
                                IntervalsLabel2(panel.Tag) = lbl
                        End Select
                    End If
                    If TypeOf ctrl2 Is RadioButton Then
                        opt = CType(ctrl2, RadioButton)
                        ' Insertion sort by Top: the radio goes before the first one that sits
                        ' lower on screen, and the GoTo skips the append so it is not added twice.
                        ' For example, tops of 40, 10 and 25 end up ordered 10, 25, 40.
                        If SortedRadioCollection.Count > 0 Then
                            For InsertItemPos = 0 To SortedRadioCollection.Count - 1
                                If opt.Top < SortedRadioCollection(InsertItemPos).Top Then
                                    SortedRadioCollection.Insert(InsertItemPos, opt)
                                    GoTo ProssimoLabel
                                End If
                            Next
                            SortedRadioCollection.Add(opt)
                        Else
                            SortedRadioCollection.Add(opt)
                        End If
                    End If
ProssimoLabel:
                Next
                IDX = 0
                ' Intervals with this panel's number are handed to the sorted radios in collection
                ' order, so the panel needs at least as many radios as there are such intervals;
                ' leftover radios are hidden.
                For Each intcoll In IntervalsCollection
                    If intcoll.IntervalN = panel.Tag Then
                        SortedRadioCollection(IDX).Text = intcoll.TranslatedName
                        SortedRadioCollection(IDX).Tag = intcoll
                        ' Only bound radios get the handler, so hidden radios never compute
                        ' results.
                        AddHandler SortedRadioCollection(IDX).CheckedChanged, AddressOf IntRadio_CheckedChanged
                        IDX += 1
                    End If
                Next
                For IntIDX = IDX To SortedRadioCollection.Count - 1
                    SortedRadioCollection(IntIDX).Visible = False
                Next
            End If
        Next

        'Init stuff
        SelectedAccidental = Settings.AppSettings.Global.DefaultAccidental
        ' The default setting is clamped the same way the accidental button wraps.
        If SelectedAccidental > 1 Then SelectedAccidental = AccidentalsEnum.Sharp
        BtnAccidental.Text = AccidentalsTitle(SelectedAccidental)
        UpdateCombo1()

        ' Selecting index 0 fires SelectedIndexChanged, which fills every panel for the first
        ' time.
        ComboBox1.SelectedIndex = 0
        UpdateNotesMenu()
    End Sub


    Private Sub UpdateCombo1(Optional ByVal KeepSelection As Boolean = False)
        ' The index is read before Clear because clearing the items drops the selection.
        Dim prevsel As Integer = ComboBox1.SelectedIndex
        Dim counter As Integer

        ComboBox1.Items.Clear()
        For counter = 0 To 11
            ComboBox1.Items.Add(GetNoteCaption(counter, SelectedAccidental))
        Next

        ' Restoring the index raises SelectedIndexChanged again, which recomputes the panels with
        ' the new note names.
        If KeepSelection Then ComboBox1.SelectedIndex = prevsel
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' An index of -1 shows only the generic title and computes no results.
        If ComboBox1.SelectedIndex >= 0 Then
            Me.Text = MultiLNG_Class.GetCaption("frmIntervals.Message5", "Intervals [", "", "", "", "") & GetNoteCaption(ComboBox1.SelectedIndex, SelectedAccidental) & "]"
            ' The combo index maps directly onto NotesEnum, from 0 to 11.
            SelectedNote = ComboBox1.SelectedIndex
            UpdateIntervals()
        Else
            Me.Text = MultiLNG_Class.GetCaption("frmIntervals.Message7", "Intervals", "", "", "", "")
        End If
    End Sub

    Private Sub IntRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim radio As RadioButton
        Dim RadioInterval As IntervalClass
        Dim result As NotesEnum
        Dim IntervalName As String = ""
        Dim ResultName As String
        Dim NewNote As Integer

        radio = CType(sender, RadioButton)

        ' This handler also runs when a radio is unchecked. Only the checked radio of a panel
        ' writes its results, and Tag is Nothing for radios that were not bound at load.
        If radio.Checked And radio.Tag IsNot Nothing Then
            'Read result
            RadioInterval = CType(radio.Tag, IntervalClass)
            ' Returns the result as a pitch and fills IntervalName with the spelling the interval
            ' requires.
            result = GetInterval_FromRoot(RadioInterval, SelectedNote, SelectedAccidental, SelectedMode, IntervalName)
            IntervalsLabel(RadioInterval.IntervalN).Text = IntervalName

            ResultName = GetNoteCaption(result, SelectedAccidental)
            ' When that spelling differs from the plain note caption, the plain name is shown in
            ' parentheses beside it.
            If ResultName <> IntervalName Then
                IntervalsLabel2(RadioInterval.IntervalN).Text = "(" & ResultName & ")"
                IntervalsLabel2(RadioInterval.IntervalN).Visible = True
            Else
                IntervalsLabel2(RadioInterval.IntervalN).Visible = False
            End If

            'Adjust result if needed
            NewNote = GetNote_FromString(Strings.Left(IntervalName, 2), False)
            If IntervalName.Length = 3 Then
                If IntervalName(1) = "b" Then
                    NewNote = NewNote - 1
                Else
                    NewNote = NewNote + 1
                End If
            End If
            Dim ActualDistance As Integer
            ActualDistance = GetNotesDistance(SelectedNote, CNote(NewNote), SelectedMode)
            Dim IntervalDistance As Integer
            IntervalDistance = RadioInterval.HSteps
            ' A distance of 12 and an interval of 12 half steps both count as 0, so octaves
            ' compare equal to a zero distance.
            If ActualDistance = 12 Then ActualDistance = 0
            If IntervalDistance = 12 Then IntervalDistance = 0

            ' If the spelled note does not lie the interval's half steps from the root, the label
            ' shows "x" instead of the spelling.
            If ActualDistance <> IntervalDistance Then
                IntervalsLabel(RadioInterval.IntervalN).Text = "x"
            End If

            ' The same check is applied to the returned pitch, and the parenthesised name is
            ' hidden if it fails.
            ActualDistance = GetNotesDistance(SelectedNote, result, SelectedMode)
            If ActualDistance = 12 Then ActualDistance = 0
            If ActualDistance <> IntervalDistance Then
                IntervalsLabel2(RadioInterval.IntervalN).Visible = False
            End If
        End If
    End Sub

    Private Sub RadioButton26_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton26.CheckedChanged
        ' Both direction radios store the mode and recompute every panel.
        SelectedMode = IntervalTypeENUM.Descending
        UpdateIntervals()
    End Sub

    Private Sub RadioButton25_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton25.CheckedChanged
        SelectedMode = IntervalTypeENUM.Ascending
        UpdateIntervals()
    End Sub

    Private Sub UpdateIntervals()
        Dim ctrl, ctrl2 As Control
        Dim pnl As Panel

        ' Because the radio handler acts only on checked radios, calling it for every radio
        ' recomputes each panel from the current root, mode and accidental.
        For Each ctrl In Panel1.Controls
            If ctrl.Name.Contains("Panel") Then
                pnl = CType(ctrl, Panel)
                For Each ctrl2 In pnl.Controls
                    If TypeOf ctrl2 Is RadioButton Then
                        IntRadio_CheckedChanged(ctrl2, Nothing)
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub IntervalLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim selinterval As IntervalClass
        Dim lbl As Label
        Dim ctrl, ctrl2 As Control
        Dim pnl As Panel
        Dim FoundParentPanel As Boolean
        Dim radio As RadioButton
        Dim ClickedMidiNote As Integer

        lbl = CType(sender, Label)

        'Find dad control
        For Each ctrl In Panel1.Controls
            If ctrl.Name.Contains("Panel") Then
                pnl = CType(ctrl, Panel)
                FoundParentPanel = False
                For Each ctrl2 In pnl.Controls
                    ' The owning panel is found by matching the label's name, and the same pass
                    ' picks up that panel's checked interval from its radios.
                    If ctrl2.Name = lbl.Name Then
                        FoundParentPanel = True
                    ElseIf TypeOf ctrl2 Is RadioButton Then
                        radio = CType(ctrl2, RadioButton)
                        If radio.Checked Then selinterval = radio.Tag
                    End If
                Next
                If FoundParentPanel Then
                    If SelectedMode = IntervalTypeENUM.Ascending Then
                        ' The note plays from the root above MIDI note 60 shifted by the interval's
                        ' half steps. For example, root D (2) and HSteps 4 give 66 ascending and 58
                        ' descending.
                        ClickedMidiNote = 60 + SelectedNote + selinterval.HSteps
                    Else
                        ClickedMidiNote = 60 + SelectedNote - selinterval.HSteps
                    End If
                    'Play interval
                    Interval_ClickedInterval = selinterval
                    ' A left click stops the previous note, starts the new one on channel 0 at
                    ' velocity 100, and switches Timer1 off and on so the countdown starts again
                    ' from this click.
                    If Interval_MouseUp_Button = Windows.Forms.MouseButtons.Left Then
                        Midi.msgNoteOff(0, PrevMidiNote)
                        Midi.msgNoteOn(0, ClickedMidiNote, 100)
                        PrevMidiNote = ClickedMidiNote
                        Timer1.Enabled = False
                        Timer1.Enabled = True
                    Else
                        ' Any other button opens the note menu, and the menu handler reverses the
                        ' interval stored just above.
                        mnuNoteSelection.Show(pnl, New Point(Label14.Left + 20, Label14.Top + 10))
                    End If
                    ' Only one panel can own the label, so the search stops once it is found.
                    Exit For
                End If
            End If
        Next

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Ends the sounding note and stops the timer, so each click plays for a single timer
        ' interval.
        Midi.msgNoteOff(0, PrevMidiNote)
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Handles MouseDown, which Windows raises before Click, so the button is already known when
    ''' IntervalLabel_Click runs.
    ''' </summary>
    Private Sub LinkLabels_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LinkLabels.MouseDown
        Interval_MouseUp_Button = e.Button
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then Me.Width = Me.Width + 1
        'Help
        Global_frmHelp.AutoShowTopic("intervals")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("intervals")
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The captions are set after InitializeComponent because that call creates these controls.
        Label1.Text = MultiLNG_Class.GetCaption("frmIntervals.Label1.Text", "Root Note:", "", "", "", "")
        RadioButton25.Text = MultiLNG_Class.GetCaption("frmIntervals.RadioButton25.Text", "Ascending", "", "", "", "")
        RadioButton26.Text = MultiLNG_Class.GetCaption("frmIntervals.RadioButton26.Text", "Descending", "", "", "", "")

    End Sub
End Class
