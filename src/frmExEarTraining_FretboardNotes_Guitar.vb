Option Strict On
Option Explicit On

Imports selviZo.util_Class
Imports selviZo.MessageClasses
Imports selviZo.NotesStuffModule
Imports selviZo.NotesEnum

Public Class frmExEarTraining_FretboardNotes_Guitar
    Inherits frmExTemplate

#Region "Windows designer"
    ''' <summary>
    ''' The handler delivers application-wide messages to MsgHandler_MessageReceived, which reacts
    ''' to instrument or tuning changes and to entering setup.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler
    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' CreateQuestionsStack sets this tuning and ShowCurrentQuestion reads it to compute the
    ''' expected note, so a question can be shown only after the stack was built.
    ''' ComboBox1_SelectedIndexChanged declares a local with the same name, which hides this field
    ''' there.
    ''' </summary>
    Dim wTuning As Instrument_Tuning_Class
    ''' <summary>
    ''' StartInitializeControls gives the player its instrument and tuning IDs, ShowCurrentQuestion
    ''' and Timer3_Tick play and mute notes through it, and FormIsClosing frees it.
    ''' </summary>
    Dim Midi As New Instrument_midi_Class

    ''' <summary>
    ''' The timer is stopped before the player is freed, so no later Timer3_Tick calls
    ''' MuteActiveNotes on a freed player.
    ''' </summary>
    Protected Overrides Sub FormIsClosing()
        Timer3.Enabled = False
        Midi.Free()
    End Sub

#End Region

#Region "Main code"

    ''' <summary>
    ''' The order matters here. Notes and instruments are listed first, then the stored instrument
    ''' is selected, and only then is the default preset loaded. This way the preset's fret and
    ''' string values meet the maximums already set for that instrument.
    ''' </summary>
    Private Sub frmExEarTraining_FretboardNotes_Guitar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PresetsBar = CtrlPresetBar1

        Me.AllowRepeatQuestion = True
        Me.AllowInvalidAnswers = False

        For cnt As Integer = 0 To 11
            ' Item index equals the NotesEnum value 0 to 11, and ValidateSettings relies on that
            ' when it maps checked indices to SelectedNotes. Only the first note starts checked.
            CheckedListBox1.Items.Add(GetNoteCaption(CType(cnt, NotesEnum), Settings.AppSettings.Global.DefaultAccidental), cnt = 0)
        Next

        ' There is no selection yet to keep, so the list is only filled.
        UpdateCombo1(False)

        ' When the stored ID is selected, ComboBox1_SelectedIndexChanged fills the tunings and
        ' sets the range limits.
        If DefaultInstrumentID <> "" Then StringObjClass.SelectItem(ComboBox1, "", DefaultInstrumentID)

        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Name
        PresetsBar.LoadDefaultPreset()

        ' The zoom is stored as text. Val always parses a period as the decimal point, matching
        ' the Str calls that write it, and a missing value falls back to 0.5.
        Dim wZoomFactor As Single = CSng(Val(Settings.AppSettings.FormsSettings.GetValue(Me, "ZoomFactor", "0.5")))
        CtrlAutomatedFretboard1.ZoomFactor = wZoomFactor

        frmExEarTraining_FretboardNotes_Guitar_Resize(Nothing, Nothing)

    End Sub


    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived

        If Msg = Messages.Instrument_Changed Or Msg = Messages.Tunning_Changed Then
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
            UpdateCombo1(True)
        ElseIf Msg = Messages.EnterSetup Then
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the instrument list sorted by StringObjClass's own ordering. With PreserveSelection
    ''' the earlier item is reselected if the list still contains it, otherwise the first item is.
    ''' Without PreserveSelection nothing is selected here.
    ''' </summary>
    Private Sub UpdateCombo1(ByVal PreserveSelection As Boolean)

        Dim wSelected As Object = Nothing
        Dim cnt As Integer

        If PreserveSelection Then wSelected = ComboBox1.SelectedItem

        ComboBox1.Items.Clear()
        ' The array is sized to the collection count and filled by a running counter. The loop at
        ' the end reads the same count back.
        Dim coll(InstrumentsCollection.Count - 1) As StringObjClass

        cnt = 0
        For Each wInstrument As Instrument_Class In InstrumentsCollection
            coll(cnt) = New StringObjClass(wInstrument.TranslatedName, wInstrument.ID)
            cnt += 1
        Next

        Array.Sort(Of StringObjClass)(coll)

        For cnt = 0 To InstrumentsCollection.Count - 1
            ComboBox1.Items.Add(coll(cnt))
        Next

        If PreserveSelection Then
            If wSelected Is Nothing OrElse Not ComboBox1.Items.Contains(wSelected) Then
                ComboBox1.SelectedIndex = 0
            Else
                ComboBox1.SelectedItem = wSelected
            End If
        End If

    End Sub


    ''' <summary>
    ''' Pushes the chosen instrument to both fretboard controls and remembers it as the default. It
    ''' then lists only that instrument's tunings, selects its last-used tuning and caps the range
    ''' controls. For example, with 22 frets the start fret can reach 21 and the end fret 22, while
    ''' both string controls stop at the string count.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If ComboBox1.SelectedItem Is Nothing Then Exit Sub

        Dim wInstrumentID As String = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        Dim coll() As StringObjClass
        Dim cnt As Integer
        Dim wInstrument As Instrument_Class
        Dim wTuning As Instrument_Tuning_Class

        CtrlGuitarLayout1.InstrumentID = wInstrumentID
        CtrlAutomatedFretboard1.SetInstrument(wInstrumentID)
        DefaultInstrumentID = wInstrumentID

        ComboBox2.Items.Clear()
        ' The array is first sized for every tuning and trimmed below to the cnt matches. With no
        ' match, ReDim Preserve to -1 leaves an empty array and the fill loop does not run.
        ReDim coll(TuningCollection.Count - 1)

        cnt = 0
        For Each wTuning In TuningCollection
            ' Instrument IDs are compared without regard to case.
            If LCase(wTuning.InstrumentID) = LCase(wInstrumentID) Then
                coll(cnt) = New StringObjClass(wTuning.TranslatedName, wTuning.ID)
                cnt += 1
            End If
        Next

        ReDim Preserve coll(cnt - 1)
        Array.Sort(Of StringObjClass)(coll)

        For cnt = 0 To coll.GetUpperBound(0)
            ComboBox2.Items.Add(coll(cnt))
        Next

        wInstrument = GetInstrument_ByID(wInstrumentID, False)
        wTuning = GetInstrumentTuning_ByID(wInstrument.LastTuningID, wInstrument.ID, True, False)

        StringObjClass.SelectItem(ComboBox2, "", wTuning.ID)

        NumericUpDown1.Maximum = wInstrument.TotalFretsN - 1
        NumericUpDown2.Maximum = wInstrument.TotalFretsN

        NumericUpDown3.Maximum = wInstrument.TotalStringsN
        NumericUpDown4.Maximum = wInstrument.TotalStringsN

        UpdateLayoutBox()

    End Sub


    ''' <summary>
    ''' Keeps the start fret at or below the end fret and the fret span at most 11 (12 frets).
    ''' Assigning the other control raises this handler again, so Exit Sub lets that nested call
    ''' finish the work. For example, with start 0 the end is raised to 15: the span is over 11, so
    ''' start becomes 4, the nested call finds 4 to 15 valid and redraws, and this call redraws
    ''' again. String order is not enforced here; ValidateSettings swaps it instead.
    ''' </summary>
    Private Sub NumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged, NumericUpDown4.ValueChanged

        Dim wNumericUpDown As NumericUpDown = CType(sender, NumericUpDown)

        If wNumericUpDown.Name = "NumericUpDown1" AndAlso NumericUpDown1.Value > NumericUpDown2.Value Then
            NumericUpDown2.Value = NumericUpDown1.Value
            Exit Sub
        ElseIf wNumericUpDown.Name = "NumericUpDown2" AndAlso NumericUpDown2.Value < NumericUpDown1.Value Then
            NumericUpDown1.Value = NumericUpDown2.Value
            Exit Sub
        End If

        If wNumericUpDown.Name = "NumericUpDown1" OrElse wNumericUpDown.Name = "NumericUpDown2" Then
            ' The exercise area is at most 12 frets wide.
            If Math.Abs(NumericUpDown2.Value - NumericUpDown1.Value) > 11 Then
                If wNumericUpDown.Name = "NumericUpDown1" Then
                    NumericUpDown2.Value = NumericUpDown1.Value + 11
                Else
                    NumericUpDown1.Value = NumericUpDown2.Value - 11
                End If
            End If
        End If

        UpdateLayoutBox()

    End Sub

    ''' <summary>
    ''' Replaces any earlier box with a single box for the current fret and string range, then
    ''' repaints the layout control.
    ''' </summary>
    Private Sub UpdateLayoutBox()
        Dim wBox As New ctrlGuitarLayout.Box_Class

        wBox.Fret1 = CType(NumericUpDown1.Value, Integer)
        wBox.Fret2 = CType(NumericUpDown2.Value, Integer)
        wBox.String1 = CType(NumericUpDown3.Value, Integer)
        wBox.String2 = CType(NumericUpDown4.Value, Integer)
        CtrlGuitarLayout1.Boxes.Clear()
        CtrlGuitarLayout1.Boxes.Add(wBox)
        CtrlGuitarLayout1.Invalidate()
    End Sub

    ''' <summary>
    ''' Resize can fire while InitializeComponent is still building the form, before the fretboard
    ''' exists, so that case is skipped. The fretboard fills the selected tab minus DPI-scaled
    ''' margins, and Panel1 is kept flush with its right edge.
    ''' </summary>
    Private Sub frmExEarTraining_FretboardNotes_Guitar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        If CtrlAutomatedFretboard1 Is Nothing Then Exit Sub

        With TabControl1.SelectedTab
            CtrlAutomatedFretboard1.Width = .ClientRectangle.Width - DPI.ScaleX(22)
            CtrlAutomatedFretboard1.Height = .ClientRectangle.Height - CtrlAutomatedFretboard1.Top - DPI.ScaleY(12)
            Panel1.Left = CtrlAutomatedFretboard1.Left + CtrlAutomatedFretboard1.Width - Panel1.Width
        End With

    End Sub

    ''' <summary>
    ''' The size is saved once, after the user finishes dragging, rather than on every Resize.
    ''' </summary>
    Private Sub frmExEarTraining_FretboardNotes_Guitar_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Settings.AppSettings.WindowsSize.SetWindowsSize(Name, Width, Height)
    End Sub

#End Region

#Region "Exercise code"

    ''' <summary>
    ''' Preset data that the preset bar saves and loads, and that ValidateSettings fills from the
    ''' controls. SelectedNotes is indexed by NotesEnum value. After validation Fret1 &lt;= Fret2
    ''' and String1 &lt;= String2, and SelectedAccidental is always Both.
    ''' </summary>
    Public Class Settings_Class
        Public SelectedNotes(11) As Boolean
        Public SelectedAccidental As AccidentalsEnum
        Public Fret1 As Integer
        Public Fret2 As Integer
        Public String1 As Integer
        Public String2 As Integer
    End Class

    ''' <summary>
    ''' One question is one fretboard position. Note is the pitch class found at StringN and FretN,
    ''' and CreateQuestionsStack sets Accidental at random to 0 or 1.
    ''' </summary>
    Public Class Question_Class
        Public Note As NotesEnum
        Public StringN, FretN As Integer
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
    ''' This one object is both read by the question code and handed to the preset bar on save, so
    ''' the preset bar receives it directly.
    ''' </summary>
    Dim CurSettings As New Settings_Class

    ''' <summary>
    ''' Forces note 0 on when nothing is checked. SelectedNotes is cleared before refilling, because
    ''' otherwise notes unchecked since the last call would stay selected. The ranges are swapped
    ''' into ascending order so the question loops run.
    ''' </summary>
    Protected Overrides Sub ValidateSettings()

        Dim wIndex As Integer

        If CheckedListBox1.CheckedItems.Count = 0 Then
            CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        End If

        With CurSettings
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            For Each wIndex In CheckedListBox1.CheckedIndices
                .SelectedNotes(wIndex) = True
            Next
            .SelectedAccidental = AccidentalsEnum.Both
            .Fret1 = CType(NumericUpDown1.Value, Integer)
            .Fret2 = CType(NumericUpDown2.Value, Integer)
            If .Fret1 > .Fret2 Then Swap(.Fret1, .Fret2)
            .String1 = CType(NumericUpDown3.Value, Integer)
            .String2 = CType(NumericUpDown4.Value, Integer)
            If .String1 > .String2 Then Swap(.String1, .String2)
        End With
    End Sub

    ''' <summary>
    ''' Ends the run's audio handling. The timer stops, input events are turned back on in case the
    ''' run ended while a note was sounding, the input closes, and Next is hidden. History is
    ''' written only when QuestionsCounter - 1 is above 0. For example, 8 correct with
    ''' QuestionsCounter 11 gives 8 / 10 * 100 = 80, and CInt rounds 66.67 to 67.
    ''' </summary>
    Protected Overrides Sub AddResultsToDatabase()

        Timer3.Enabled = False
        CtrlAudioInput1.RaiseEvents = True
        CtrlAudioInput1.CloseInput()
        BtnNext.Visible = False

        If (QuestionsCounter - 1) > 0 Then
            Dim wTmp As New selviZo.Exercises.History_Class

            wTmp.Result = CInt((CorrectAnswersCounter / (QuestionsCounter - 1)) * 100)
            wTmp.RunDate = Date.Now.ToString("dd/MM/yyyy")
            wTmp.RunTimeSecs = CInt(Util_GetRunTime().TotalSeconds)
            wTmp.Title = Name
            Exercises.ExModule.History.Add(wTmp)

            MessageClasses.MsgManager.SendMessage(Messages.Exercise_Finished)
        End If

    End Sub

    ''' <summary>
    ''' Setting each NumericUpDown raises NumericUpDown_ValueChanged, so the span rule can change a
    ''' preset's range. For example, start 0 and end 15 load as 4 to 15. Each value first passes
    ''' through FixBound with a floor (0 for frets, 1 for strings) and the control's Maximum.
    ''' ValidateSettings then copies the result into CurSettings.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim wSettings As Settings_Class = CType(wObj, Settings_Class)

        Uncheck_CheckedListBox_Items(CheckedListBox1)

        With wSettings
            For wIndex As Integer = 0 To FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(wIndex, .SelectedNotes(wIndex))
            Next
            NumericUpDown1.Value = CDec(FixBound(CDbl(.Fret1), 0, CDbl(NumericUpDown1.Maximum)))
            NumericUpDown2.Value = CDec(FixBound(CDbl(.Fret2), 0, CDbl(NumericUpDown2.Maximum)))
            NumericUpDown3.Value = CDec(FixBound(CDbl(.String1), 1, CDbl(NumericUpDown3.Maximum)))
            NumericUpDown4.Value = CDec(FixBound(CDbl(.String2), 1, CDbl(NumericUpDown4.Maximum)))
        End With

        ValidateSettings()
    End Sub

    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = CurSettings
    End Sub

    ''' <summary>
    ''' The chosen tuning is stored on the instrument as LastTuningID, which
    ''' ComboBox1_SelectedIndexChanged reselects when that instrument is picked again.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        If ComboBox1.SelectedItem Is Nothing Then Exit Sub
        If ComboBox2.SelectedItem Is Nothing Then Exit Sub

        Dim wInstrument As Instrument_Class = GetInstrument_ByID(CType(ComboBox1.SelectedItem, StringObjClass).Tag, False)
        wInstrument.LastTuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag

    End Sub

    ''' <summary>
    ''' Walks every string and fret in the validated range, inclusive at both ends, and asks the
    ''' instrument whether the position is valid. The pitch is the open string's number plus the
    ''' fret; for example, 40 + 3 gives 43. That pitch's note class must be checked in SelectedNotes
    ''' for a question to be made. A missing selection or an unknown tuning leaves the stack empty.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()

        Dim wNote As Question_Class
        Dim wQuestionsColl As New Collection
        Dim wInstrument As Instrument_Class

        If ComboBox1.SelectedItem Is Nothing Or ComboBox2.SelectedItem Is Nothing Then
            MsgBox(MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message1", "Please select an instrument and tuning"))
            Exit Sub
        End If

        wInstrument = GetInstrument_ByID(CType(ComboBox1.SelectedItem, StringObjClass).Tag, False)
        With CurSettings
            wTuning = GetInstrumentTuning_ByID(CType(ComboBox2.SelectedItem, StringObjClass).Tag, CType(ComboBox1.SelectedItem, StringObjClass).Tag, False, False)
            If wTuning Is Nothing Then
                MsgBox(MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message2", "Invalid tuning"))
                Exit Sub
            End If
            For cnt1 As Integer = .String1 To .String2
                For cnt2 As Integer = .Fret1 To .Fret2
                    If wInstrument.IsValidFret(cnt1, cnt2) Then
                        Dim wNoteN As Integer = CInt(GetNote_FromMidiNote(wTuning.StringTuning(cnt1) + cnt2))
                        If .SelectedNotes(wNoteN) Then
                            wNote = New Question_Class(CType(wNoteN, NotesEnum), cnt1, cnt2)
                            wNote.Accidental = CType(Int(Rnd() * 2), AccidentalsEnum)
                            wQuestionsColl.Add(wNote)
                        End If
                    End If
                Next
            Next
        End With

        ' The collection is shuffled before pushing, so the stack yields the positions in random
        ' order.
        RandomizeCollection(wQuestionsColl)

        For cnt As Integer = 1 To wQuestionsColl.Count
            Questions.Push(wQuestionsColl.Item(cnt))
        Next
    End Sub

    ''' <summary>
    ''' The box spans the whole fret range on the asked string, so the string is shown but the fret
    ''' is not.
    ''' </summary>
    Protected Overrides Sub ShowCurrentQuestion()

        Dim wQuestionClass As Question_Class = CType(CurrentQuestion, Question_Class)

        CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Clear()

        ' Only the string is shown; the note is heard.
        Dim wBox As New ctrlFretboard.Box_Class
        wBox.Fret1 = CurSettings.Fret1
        wBox.Fret2 = CurSettings.Fret2
        wBox.String1 = wQuestionClass.StringN
        wBox.String2 = wQuestionClass.StringN
        CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Add(wBox)
        CtrlAutomatedFretboard1.CtrlFretboard1.Invalidate()

        ' The input reports nothing while the note sounds, so the played note does not answer
        ' itself; Timer3 stops the note and listens again.
        CtrlAudioInput1.RaiseEvents = False
        Midi.MuteActiveNotes()
        Midi.PlayFret(wQuestionClass.StringN, wQuestionClass.FretN, 100)
        ' Disabling and then enabling the timer restarts its countdown, so each question gets a
        ' full interval even if the previous one was still counting.
        Timer3.Enabled = False
        Timer3.Enabled = True

        Label12.Visible = True

        ' The expected answer is the exact pitch: open string plus fret plus the tuning's AddNote
        ' offset. It is compared through CheckAnswer with the number the audio input reports, or
        ' submitted directly by BtnNext_Click.
        CorrectAnswer = CInt(wTuning.StringTuning(wQuestionClass.StringN) + wQuestionClass.FretN + wTuning.AddNote)

    End Sub

    ''' <summary>
    ''' Runs once per question. It silences the note, and if the exercise is still running it drops
    ''' whatever note the input last detected so the prompt cannot answer itself, then lets
    ''' detections through again.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Timer3.Enabled = False
        Midi.MuteActiveNotes()
        If Not isRunning Then Exit Sub
        CtrlAudioInput1.ResetCurrentNote()
        CtrlAudioInput1.RaiseEvents = True
    End Sub

    ''' <summary>
    ''' Nothing starts unless both an instrument and a tuning are selected.
    ''' </summary>
    Protected Overrides Sub StartInitializeControls()

        If ComboBox1.SelectedItem Is Nothing Or ComboBox2.SelectedItem Is Nothing Then Exit Sub

        Midi.InstrumentID = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        Midi.TuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag

        BtnNext.Visible = True

        CtrlAudioInput1.StartInput()

    End Sub

    ''' <summary>
    ''' Zoom rises in 0.25 steps up to 1.25 (0.5, 0.75, 1.0, 1.25). Str writes a leading space for
    ''' positive values, which Val ignores when reading it back on load.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        If CtrlAutomatedFretboard1.ZoomFactor < 1.25 Then
            CtrlAutomatedFretboard1.ZoomFactor += 0.25!
            Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(CtrlAutomatedFretboard1.ZoomFactor))
        End If

    End Sub


    ''' <summary>
    ''' Zoom drops in 0.25 steps down to 0.5, the same floor as the load default.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click

        If CtrlAutomatedFretboard1.ZoomFactor > 0.5 Then
            CtrlAutomatedFretboard1.ZoomFactor -= 0.25!
            Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(CtrlAutomatedFretboard1.ZoomFactor))
        End If

    End Sub

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Icon = My.Resources.music16
        FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        SetSavedWindowsSize(Me)

        ' The designer's size limits are scaled after InitializeComponent, so they match the
        ' DPI-scaled controls.
        MinimumSize = New System.Drawing.Size(DPI.ScaleX(MinimumSize.Width), DPI.ScaleY(MinimumSize.Height))
        MaximumSize = New System.Drawing.Size(DPI.ScaleX(MaximumSize.Width), DPI.ScaleY(MaximumSize.Height))

        BtnNext.Text = MultiLNG_Class.GetCaption("frmExTemplate.BtnNext.Text", "Next")
        Label5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message3", "Notes")
        Label4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message8", "Instrument")
        Label6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message10", "Tuning")
        Label7.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message12", "Exercise area:")
        Label8.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message14", "Frets")
        Label9.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message16", "to")
        Label10.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message20", "Strings")
        Label11.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message22", "to")
        Label12.Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message27", "Which note is playing in the highlighted string ? (play it on your guitar)")
        Text = MultiLNG_Class.GetCaption("frmExEarTraining_FretboardNotes_Guitar.Message43", "Ear training: Fretboard notes (with Guitar)")

    End Sub

    ''' <summary>
    ''' At a DPI other than 96, widening by one pixel raises Resize so the layout uses scaled sizes.
    ''' At 96 the layout is run directly.
    ''' </summary>
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If DPI.GetDpiX <> 96 Then
            Width += 1
        Else
            frmExEarTraining_FretboardNotes_Guitar_Resize(Nothing, Nothing)
        End If

    End Sub

    Protected Overrides Sub ShowHelp()
        MainModule.Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub

    ''' <summary>
    ''' The detected note number is passed to CheckAnswer as text.
    ''' </summary>
    Private Sub CtrlAudioInput1_NewNoteDetected(ByVal NoteNumber As Integer) Handles CtrlAudioInput1.NewNoteDetected
        CheckAnswer(CStr(NoteNumber))
    End Sub

    ''' <summary>
    ''' While running, Next submits the expected answer on the user's behalf.
    ''' </summary>
    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        If Me.isRunning Then CheckAnswer(CorrectAnswer)
    End Sub
End Class
