' Runs a fretboard exercise in which the user picks an instrument, a tuning, a fret and string
' area and a set of notes, then clicks the fret where the named note lies on the highlighted
' string or strings. CreateQuestionsStack turns every valid fret in the area whose note is checked
' into a question, shuffles the list and pushes it onto the template's Questions stack.
' ShowCurrentQuestion draws the hint box and the earlier wrong tries, and stores the expected
' answer as a "string;fret" text that CheckAnswer later compares with the clicked fret. Question
' building and display read CurSettings, which only ValidateSettings fills from the controls, and
' ShowCurrentQuestion also relies on wTuning, which CreateQuestionsStack sets. Instrument or
' tuning messages stop a running exercise and rebuild the instrument list.
Imports selviZo.Settings
Imports selviZo.Exercises
Imports selviZo.MessageClasses

Partial Public Class frmEx_FretboardNotes
    Inherits frmExTemplate
    ''' <summary>
    ''' Receives application-wide messages, used to stop a running exercise when the instrument, the
    ''' tuning or the setup changes.
    ''' </summary>
    Private WithEvents MsgHandler As MsgHandler = MsgManager.CreateNewHandler
    ''' <summary>
    ''' Declared WithEvents so the LoadPreset and SavePreset handlers below fire; it points at
    ''' CtrlPresetBar1 once the form loads.
    ''' </summary>
    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' Tuning resolved when the question stack is built; ShowCurrentQuestion reads its string
    ''' tunings to work out notes on neighbouring strings.
    ''' </summary>
    Private wTuning As Instrument_Tuning_Class
    ''' <summary>
    ''' MIDI player for question notes; it gets its instrument and tuning IDs in
    ''' StartInitializeControls and is released in FormIsClosing.
    ''' </summary>
    Private Midi As New Instrument_midi_Class
    ''' <summary>
    ''' Only mode 0 is handled: it builds the clickable fret list and checks fret clicks as answers.
    ''' </summary>
    Public ExerciseMode As Integer = 0
    Protected Overrides Sub FormIsClosing()
        Midi.Free()
    End Sub
    ''' <summary>
    ''' Snapshot of the controls taken by ValidateSettings; question building and display read this
    ''' object, not the controls.
    ''' </summary>
    Private CurSettings As New Settings_Class
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        util_Class.SetSavedWindowsSize(Me)
        ' Designer minimum and maximum sizes are passed through the DPI helper so the limits scale
        ' with the screen.
        Me.MinimumSize = New Size(DPI.ScaleX(MinimumSize.Width), DPI.ScaleY(MinimumSize.Height))
        Me.MaximumSize = New Size(DPI.ScaleX(MaximumSize.Width), DPI.ScaleY(MaximumSize.Height))

        ' Add any initialization after the InitializeComponent() call.
        Label5.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message3", "Notes")
        ' Each caption is looked up by key, with the English text as fallback.
        Label4.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message8", "Instrument")
        Label6.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message10", "Tuning")
        Label7.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message12", "Exercise area:")
        Label8.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message14", "Frets")
        Label9.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message16", "to")
        Label10.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message20", "Strings")
        Label11.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message22", "to")
        Label12.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message27", "Where's ")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message29", "Play notes")
        Label14.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message40", "in the highlighted string ? (click on the fret)")
        Me.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message42", "Fretboard notes exercise 1")
    End Sub
    Private Sub frmEx_FretboardNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim wSelected As Boolean
        Dim i As Integer
        Dim SavedInstrumentID As String

        'set settings bar object
        PresetsBar = Me.CtrlPresetBar1

        Me.AllowRepeatQuestion = True

        ' Twelve note items are added, whose indices 0 to 11 match Settings_Class.SelectedNotes;
        ' only the first starts checked.
        For i = 0 To 11
            wSelected = i = 0
            Me.CheckedListBox1.Items.Add(GetNoteCaption(i, AppSettings.Global.DefaultAccidental), wSelected)

        Next
        ' The list is filled without restoring a selection, because the saved default instrument
        ' is selected right after.
        UpdateCombo1(False)

        'init strings stuff
        SavedInstrumentID = DefaultInstrumentID
        ' An empty saved ID leaves the instrument list unselected, so the tuning list and fret
        ' limits stay unset.
        If SavedInstrumentID <> "" Then
            Call StringObjClass.SelectItem(Me.ComboBox1, "", SavedInstrumentID)
        End If

        ' The preset bar is configured and the default preset loaded after the instrument is
        ' chosen, since loading clamps fret and string values to the maxima that the instrument
        ' selection sets.
        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()

        'load zoom value
        Dim wZoom As Single
        ' The zoom is stored as text and read with Val, which ignores culture; the default is "1".
        wZoom = Val(AppSettings.FormsSettings.GetValue(Me, "ZoomFactor", "1"))
        CtrlAutomatedFretboard1.ZoomFactor = wZoom

        ' Runs the layout once so the fretboard and Panel1 fit the selected tab page.
        Call frmEx_FretboardNotes_Resize(Nothing, Nothing)

    End Sub
    Private Sub MsgHandler_MessageReceived(ByVal Msg As Messages) Handles MsgHandler.MessageReceived
        ' Instrument or tuning changes stop a running exercise first, through the run button
        ' handler, and then rebuild the instrument list.
        If Msg = Messages.Instrument_Changed Or _
           Msg = Messages.Tunning_Changed Then

            If Me.isRunning Then
                'stop evaluation loop
                BtnRUN_Click(Nothing, Nothing)
            End If

            UpdateCombo1(True)
        ElseIf Msg = Messages.EnterSetup Then

            If Me.isRunning Then 'stop evaluation loop
                BtnRUN_Click(Nothing, Nothing)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the instrument list sorted by translated name. With PreserveSelection False nothing
    ''' is selected afterwards.
    ''' </summary>
    Private Sub UpdateCombo1(ByVal PreserveSelection As Boolean)

        'save previous selection
        Dim wCurSel As Object = Nothing
        If PreserveSelection Then wCurSel = ComboBox1.SelectedItem
        ComboBox1.Items.Clear()

        ' Sized to the collection; with no instruments the bounds 0 To -1 give an empty array and
        ' nothing is added.
        Dim instruments(0 To InstrumentsCollection.Count - 1) As StringObjClass

        Dim index As Integer = 0
        For Each instrument As Instrument_Class In InstrumentsCollection
            instruments(index) = New StringObjClass(instrument.TranslatedName, instrument.ID)
            index += 1
        Next

        ' Sorting uses StringObjClass's own comparison.
        Array.Sort(instruments)

        For i As Integer = 0 To InstrumentsCollection.Count - 1
            ComboBox1.Items.Add(instruments(i))
        Next

        If PreserveSelection Then

            ' Falls back to the first entry when there was no previous selection or the previous
            ' item is not in the rebuilt list.
            If wCurSel Is Nothing Then
                ComboBox1.SelectedIndex = 0
            ElseIf ComboBox1.Items.Contains(wCurSel) = False Then
                ComboBox1.SelectedIndex = 0

            Else
                ComboBox1.SelectedItem = wCurSel
            End If
        End If

    End Sub
    ''' <summary>
    ''' Pushes the chosen instrument to both fretboard controls and stores it as the default. It
    ''' then refills the tuning list with that instrument's tunings and selects its last-used
    ''' tuning. Finally it sets the fret and string limits and redraws the preview box.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedItem Is Nothing Then Exit Sub

        Dim wID As String = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        Me.CtrlGuitarLayout1.InstrumentID = wID
        Me.CtrlAutomatedFretboard1.SetInstrument(wID)

        'salva valore scelto come scelta di default
        DefaultInstrumentID = wID

        'get name
        Dim instrumentID_name As String
        instrumentID_name = wID

        'update tuning lists
        ComboBox2.Items.Clear()
        Dim tunings(0 To TuningCollection.Count - 1) As StringObjClass
        Dim index As Integer = 0

        For Each TuningElement As Instrument_Tuning_Class In TuningCollection
            ' Tunings are matched to the instrument case-insensitively.
            If LCase(TuningElement.InstrumentID) = LCase(instrumentID_name) Then
                tunings(index) = New StringObjClass(TuningElement.TranslatedName, TuningElement.ID)
                index += 1
            End If
        Next

        ' Trims the array to the matched count; with no match the bounds 0 To -1 give an empty
        ' array and the loop adds nothing.
        ReDim Preserve tunings(0 To index - 1)
        Array.Sort(tunings)
        For i As Integer = 0 To tunings.GetUpperBound(0)
            ComboBox2.Items.Add(tunings(i))
        Next

        'seleziona ultima accordatura usata
        Dim instrument As Instrument_Class = GetInstrument_ByID(instrumentID_name, False)
        Dim tuning As Instrument_Tuning_Class = GetInstrumentTuning_ByID(instrument.LastTuningID, instrument.ID, True, False)
        Call StringObjClass.SelectItem(ComboBox2, "", tuning.ID)

        'update maximum values
        NumericUpDown1.Maximum = instrument.TotalFretsN - 1
        ' The start fret tops out one below the end fret's limit: with TotalFretsN = 22,
        ' NumericUpDown1 goes up to 21 and NumericUpDown2 up to 22.
        NumericUpDown2.Maximum = instrument.TotalFretsN
        NumericUpDown3.Maximum = instrument.TotalStringsN
        NumericUpDown4.Maximum = instrument.TotalStringsN

        'draw box
        Dim wBox = New ctrlGuitarLayout.Box_Class
        ' The preview box on the layout control shows the chosen exercise area.
        wBox.Fret1 = NumericUpDown1.Value
        wBox.Fret2 = NumericUpDown2.Value
        wBox.String1 = NumericUpDown3.Value
        wBox.String2 = NumericUpDown4.Value

        Me.CtrlGuitarLayout1.Boxes.Clear()
        Me.CtrlGuitarLayout1.Boxes.Add(wBox)
        Me.CtrlGuitarLayout1.Invalidate()

    End Sub
    ''' <summary>
    ''' Keeps the start fret no higher than the end fret and the span at most 11 frets, which is 12
    ''' frets inclusive. After a correction it exits early, because assigning the other control
    ''' raises this handler again and that second call redraws the box.
    ''' </summary>
    Private Sub NumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged, _
                                                                                                        NumericUpDown2.ValueChanged, _
                                                                                                        NumericUpDown3.ValueChanged, _
                                                                                                        NumericUpDown4.ValueChanged
        Dim cc As NumericUpDown = sender
        If cc.Name = "NumericUpDown1" Then
            If NumericUpDown1.Value > NumericUpDown2.Value Then
                NumericUpDown2.Value = NumericUpDown1.Value
                Exit Sub
            End If
        End If
        If cc.Name = "NumericUpDown2" Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                NumericUpDown1.Value = NumericUpDown2.Value
                Exit Sub
            End If
        End If
        ' Example: with Fret1 = 3, raising Fret2 to 20 gives a span of 17, so Fret1 is moved to 9.
        ' Raising Fret1 past Fret2 - 11 drags Fret2 along instead.
        If cc.Name = "NumericUpDown1" OrElse cc.Name = "NumericUpDown2" Then
            If Math.Abs(NumericUpDown2.Value - NumericUpDown1.Value) > 11 Then
                If cc.Name = "NumericUpDown1" Then
                    NumericUpDown2.Value = NumericUpDown1.Value + 11
                Else
                    NumericUpDown1.Value = NumericUpDown2.Value - 11
                End If
            End If
        End If

        'draw box
        Dim wBox = New ctrlGuitarLayout.Box_Class
        wBox.Fret1 = NumericUpDown1.Value
        wBox.Fret2 = NumericUpDown2.Value
        wBox.String1 = NumericUpDown3.Value
        wBox.String2 = NumericUpDown4.Value

        Me.CtrlGuitarLayout1.Boxes.Clear()
        Me.CtrlGuitarLayout1.Boxes.Add(wBox)
        Me.CtrlGuitarLayout1.Invalidate()


    End Sub
    Private Sub frmEx_FretboardNotes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize can fire during InitializeComponent, before the fretboard control exists.
        If Me.CtrlAutomatedFretboard1 Is Nothing Then Exit Sub
        Dim p As TabPage = Me.TabControl1.SelectedTab
        Dim wWidth As Integer = p.ClientRectangle.Width
        ' The fretboard fills the selected tab page minus scaled margins, and Panel1 is
        ' right-aligned to the fretboard's right edge.
        CtrlAutomatedFretboard1.Width = wWidth - DPI.ScaleX(22)
        CtrlAutomatedFretboard1.Height = p.ClientRectangle.Height - Me.CtrlAutomatedFretboard1.Top - DPI.ScaleY(12)
        Panel1.Left = CtrlAutomatedFretboard1.Left + CtrlAutomatedFretboard1.Width - Panel1.Width
    End Sub
    Private Sub frmEx_FretboardNotes_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ' The size is saved only when the user finishes a resize, not on every Resize event.
        AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub
    ''' <summary>
    ''' Copies the controls into CurSettings and normalises them. If no note is checked, the first
    ''' note is checked so the question set can still be built.
    ''' </summary>
    Protected Overrides Sub ValidateSettings()

        'set a default note
        If CheckedListBox1.CheckedItems.Count = 0 Then CheckedListBox1.SetItemCheckState(0, CheckState.Checked)

        With CurSettings
            Dim index As Integer
            ' Clears the array before marking checked indices, so notes unchecked since the last
            ' call do not stay selected.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            For Each index In CheckedListBox1.CheckedIndices
                .SelectedNotes(index) = True
            Next
            .PlayNotes = CheckBox1.Checked
            ' Accidentals are fixed to Both; each question picks its own spelling in
            ' CreateQuestionsStack.
            .SelectedAccidental = AccidentalsEnum.Both

            .Fret1 = NumericUpDown1.Value
            .Fret2 = NumericUpDown2.Value
            ' Swaps reversed ranges so the For loops in CreateQuestionsStack and
            ' StartInitializeControls always run upward.
            If .Fret1 > .Fret2 Then util_Class.Swap(.Fret1, .Fret2)

            .String1 = NumericUpDown3.Value
            .String2 = NumericUpDown4.Value
            If .String1 > .String2 Then util_Class.Swap(.String1, .String2)
        End With

    End Sub
    Protected Overrides Sub AddResultsToDatabase()
        ' QuestionsCounter - 1 is used as the number of questions asked; at zero or below nothing
        ' is recorded.
        If Me.QuestionsCounter - 1 <= 0 Then Exit Sub

        'evalutare risultato
        Dim NewOBJ As New Exercises.History_Class
        ' Percentage of correct answers; with 8 correct and QuestionsCounter 11 the result is
        ' CInt(8 / 10 * 100) = 80. CInt rounds 2 of 3 to 67.
        NewOBJ.Result = CInt(Me.CorrectAnswersCounter / (Me.QuestionsCounter - 1) * 100)
        ' In .NET custom formats, "/" is replaced by the current culture's date separator.
        NewOBJ.RunDate = Date.Now.ToString("dd/MM/yyyy")
        Dim wRunTime As TimeSpan = Util_GetRunTime()
        NewOBJ.RunTimeSecs = CInt(wRunTime.TotalSeconds)
        NewOBJ.Title = Me.Name
        ExModule.History.Add(NewOBJ)

        'notify listeners that a new exercise has been run
        MsgManager.SendMessage(Messages.Exercise_Finished)

    End Sub
    ''' <summary>
    ''' Applies a preset: it clears all note checks, sets the saved notes, limits the fret and
    ''' string values to the current control ranges, and then syncs CurSettings.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim wSettings As Settings_Class = wObj

        'clear checked list box
        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox1)

        'load aux notes
        With wSettings
            ' The upper bound is limited to 0–11 through FixBound so a longer saved array cannot
            ' index past the twelve list items.
            For i As Integer = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(i, .SelectedNotes(i))
            Next

            'load play notes
            CheckBox1.Checked = .PlayNotes

            'load frets
            NumericUpDown1.Value = util_Class.FixBound(.Fret1, 0, NumericUpDown1.Maximum)
            ' Order matters because each assignment runs the range handler. Example: with Fret2 at
            ' 3, loading Fret1 = 5 first pushes Fret2 to 5, and then Fret2 = 12 is set, a span of
            ' 7.
            NumericUpDown2.Value = util_Class.FixBound(.Fret2, 0, NumericUpDown2.Maximum)

            'load strings
            NumericUpDown3.Value = util_Class.FixBound(.String1, 1, NumericUpDown3.Maximum)
            NumericUpDown4.Value = util_Class.FixBound(.String2, 1, NumericUpDown4.Maximum)

        End With

        'save settings
        Call ValidateSettings()
    End Sub
    ''' <summary>
    ''' Validates first so the saved object matches the controls, then returns CurSettings itself
    ''' through the ByRef parameter.
    ''' </summary>
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        Call ValidateSettings()
        wObj = CurSettings
    End Sub
    ''' <summary>
    ''' Records the chosen tuning as the instrument's LastTuningID, which
    ''' ComboBox1_SelectedIndexChanged reselects when that instrument is picked again.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox1.SelectedItem Is Nothing Then Exit Sub

        If ComboBox2.SelectedItem IsNot Nothing Then
            Dim instrumentID As String = CType(ComboBox1.SelectedItem, StringObjClass).Tag
            Dim instrument As Instrument_Class = GetInstrument_ByID(instrumentID, False)
            instrument.LastTuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag
        End If
    End Sub
    ''' <summary>
    ''' Preset and run settings; SelectedNotes is indexed like CheckedListBox1's items.
    ''' </summary>
    Public Class Settings_Class
        Public SelectedNotes(0 To 11) As Boolean
        Public SelectedAccidental As AccidentalsEnum
        Public PlayNotes As Boolean
        Public Fret1 As Integer
        Public Fret2 As Integer
        Public String1, String2 As Integer
    End Class
    ''' <summary>
    ''' One question: the asked note, the string and fret of the correct answer, and the accidental
    ''' used to name the note.
    ''' </summary>
    Public Class Question_Class
        Public Note As NotesEnum
        Public StringN As Integer
        Public FretN As Integer
        Public Accidental As AccidentalsEnum
        Public Sub New(ByVal Note As NotesEnum, ByVal StringN As Integer, ByVal FretN As Integer)
            Me.StringN = StringN
            Me.Note = Note
            Me.FretN = FretN
        End Sub
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Builds the shuffled question stack from CurSettings. If no instrument or tuning is selected,
    ''' or the tuning cannot be resolved, it shows a message and leaves the stack unchanged.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()
        If ComboBox1.SelectedItem Is Nothing _
        Or ComboBox2.SelectedItem Is Nothing Then
            MsgBox(MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message52", "Please select an instrument and tuning"))
            Exit Sub
        End If
        Dim objCollection As New Collection
        Dim instrument As Instrument_Class = GetInstrument_ByID(CType(ComboBox1.SelectedItem, StringObjClass).Tag, False)

        With CurSettings
            ' Sets the form-level wTuning that ShowCurrentQuestion uses later.
            wTuning = GetInstrumentTuning_ByID(CType(ComboBox2.SelectedItem, StringObjClass).Tag, CType(ComboBox1.SelectedItem, StringObjClass).Tag, False, False)
            If wTuning Is Nothing Then
                MsgBox(MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message53", "Invalid tuning"))
                Exit Sub
            End If

            Dim StringN, FretN As Integer
            For StringN = .String1 To .String2
                For FretN = .Fret1 To .Fret2
                    ' Frets the instrument marks as invalid for a string are skipped, so they
                    ' never become questions.
                    If instrument.IsValidFret(StringN, FretN) Then
                        ' The open string's MIDI number plus the fret number, one semitone per
                        ' fret, is reduced to a note index that is checked against SelectedNotes.
                        Dim noteN As Integer = GetNote_FromMidiNote(wTuning.StringTuning(StringN) + FretN)
                        If .SelectedNotes(noteN) Then

                            Dim q As New Question_Class(noteN, StringN, FretN)
                            ' Int(Rnd() * 2) gives 0 or 1, so the note's spelling is chosen at
                            ' random between the first two AccidentalsEnum values.
                            q.Accidental = Int(Rnd() * 2)
                            objCollection.Add(q)

                        End If
                    End If
                Next
            Next
        End With

        ' Shuffles before pushing; Collection indices start at 1.
        util_Class.RandomizeCollection(objCollection)

        For i As Integer = 1 To objCollection.Count
            Questions.Push(objCollection.Item(i))
        Next

    End Sub
    Protected Overrides Sub ShowCurrentQuestion()
        ' The question object the template has made current.
        Dim wQ As Question_Class = CurrentQuestion

        'visualizza tentativi passati
        If TriedAnswers.Count = 0 Then
            CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        Else
            CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
            Dim str As String
            Dim wElement() As String
            ' Each earlier wrong try is stored as "string;fret" and is drawn as a bold X at that
            ' position.
            For Each str In TriedAnswers
                wElement = Split(str, ";")
                Dim wItem As New ctrlFretboard_Item_Class
                wItem.Text = "X"
                wItem.FontBold = True
                wItem.Colors = ctrlFretboard_Item_Colors.TextOnlyItemColor
                wItem.FretObj = New FretInfo_Class(CInt(wElement(0)), CInt(wElement(1)), NotesEnum.None)
                wItem.DrawMode = PrivateTypes.ctrlFretboard_DrawMode_Enum.TextOnly
                CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(wItem)
            Next
        End If

        'disegna rettangolo per evidenziare area contenente nota e finestra
        CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Clear()
        Dim wBox As New ctrlFretboard.Box_Class
        wBox.Fret1 = CurSettings.Fret1
        wBox.Fret2 = CurSettings.Fret2
        ' A single-fret area would make a one-string box point straight at the answer. The box is
        ' instead widened over neighbouring strings, stopping before any string whose note at that
        ' fret equals the asked note. It grows up to string 1 and down to String2.
        If CurSettings.Fret1 <> CurSettings.Fret2 Then
            ' With several frets in the area, the box covers only the asked string across the
            ' whole fret range, and the user must find the fret.
            wBox.String1 = wQ.StringN
            wBox.String2 = wQ.StringN
        Else
            Dim topString As Integer = wQ.StringN
            Dim bottomString As Integer = topString

            ' Example: asked string 3, fret 5. If string 2 holds a different note there, topString
            ' becomes 2; if string 1 holds the asked note, the loop stops and the box starts at
            ' string 2.
            For i As Integer = topString - 1 To 1 Step -1
                If GetNote_FromMidiNote(wTuning.StringTuning(i) + wQ.FretN) = wQ.Note Then Exit For
                topString = i
            Next

            For i As Integer = bottomString + 1 To CurSettings.String2
                If GetNote_FromMidiNote(wTuning.StringTuning(i) + wQ.FretN) = wQ.Note Then Exit For
                bottomString = i
            Next
            wBox.String1 = topString
            wBox.String2 = bottomString

        End If
        Me.CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Add(wBox)

        'visualizza
        CtrlAutomatedFretboard1.CtrlFretboard1.Invalidate()

        'play notes
        If CurSettings.PlayNotes Then
            ' Active notes are muted first so consecutive questions do not overlap.
            Midi.MuteActiveNotes()
            Midi.PlayFret(wQ.StringN, wQ.FretN, 100)
        End If

        'show answer
        Me.Label12.Visible = True
        Me.Label13.Visible = True
        Me.Label14.Visible = True
        ' The note is named with the question's randomly chosen accidental.
        Me.Label13.Text = GetNoteCaption_Translated(wQ.Note, wQ.Accidental)
        Me.Label14.Left = Me.Label13.Left + Me.Label13.Width
        ' Places the note label 8 scaled pixels after "Where's", then places the trailing text 8
        ' scaled pixels after the note.
        Me.Label13.Left = Me.Label12.Right + DPI.ScaleX(8)
        Me.Label14.Left = Me.Label13.Right + DPI.ScaleX(8)

        ' Same "string;fret" format that FretClicked sends to CheckAnswer and that TriedAnswers is
        ' parsed from.
        CorrectAnswer = wQ.StringN & ";" & wQ.FretN

    End Sub
    ''' <summary>
    ''' Prepares a run: it gives the MIDI player the selected instrument and tuning, and in mode 0
    ''' makes every fret of every string in the area clickable. The frets are not filtered by
    ''' IsValidFret.
    ''' </summary>
    Protected Overrides Sub StartInitializeControls()
        If ComboBox1.SelectedItem Is Nothing _
        Or ComboBox2.SelectedItem Is Nothing Then
            Exit Sub
        End If
        Midi.InstrumentID = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        Midi.TuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag

        If Me.ExerciseMode = 0 Then
            Dim obList As List(Of FretInfo_Class) = CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList
            obList.Clear()
            With CurSettings
                For StringN As Integer = .String1 To .String2
                    For FretN As Integer = .Fret1 To .Fret2
                        Dim wFretObj As New FretInfo_Class
                        wFretObj.FretN = FretN
                        wFretObj.StringN = StringN
                        obList.Add(wFretObj)
                    Next
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' A clicked fret is turned into the "string;fret" answer text and handed to the template's
    ''' CheckAnswer.
    ''' </summary>
    Private Sub CtrlAutomatedFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlAutomatedFretboard1.FretClicked
        Select Case ExerciseMode
            Case 0
                Me.CheckAnswer(fret.StringN & ";" & fret.FretN)
        End Select
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Zoom steps by 0.25 between 0.5 and 1.25. It is saved with Str, which is
        ' culture-invariant like the Val used to read it back in Load.
        If CtrlAutomatedFretboard1.ZoomFactor >= 1.25 Then Exit Sub
        CtrlAutomatedFretboard1.ZoomFactor += 0.25
        AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(CtrlAutomatedFretboard1.ZoomFactor))
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If CtrlAutomatedFretboard1.ZoomFactor <= 0.5 Then Exit Sub
        CtrlAutomatedFretboard1.ZoomFactor -= 0.25
        AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(CtrlAutomatedFretboard1.ZoomFactor))
    End Sub
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' At non-96 DPI the width is nudged by one pixel so that the Resize event lays the
        ' controls out; at 96 DPI the layout runs directly.
        If DPI.GetDpiX <> 96 Then
            Me.Width = Me.Width + 1
        Else
            frmEx_FretboardNotes_Resize(Nothing, Nothing)
        End If
    End Sub
    Protected Overrides Sub ShowHelp()
        ' Opens the exercise manager help topic before the base handling.
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
End Class
