' Runs a fretboard-note exercise in which the player is asked to play a named note on a given
' string, and the pitch heard by the audio input is checked against the expected MIDI note.
' Control values are copied into CurSettings by ValidateSettings, and CreateQuestionsStack,
' StartInitializeControls and ShowCurrentQuestion then read from it. CreateQuestionsStack assigns
' the form-level wTuning that ShowCurrentQuestion reads later, so questions must be built before
' any question is shown. Choosing an instrument sets the fret and string limits, and a preset
' loaded afterwards is clamped to those limits. Instrument, tuning and setup messages end a
' running exercise through the run button handler.
Option Strict On
Option Explicit On

Imports selviZo.util_Class
Imports selviZo.MessageClasses
Imports selviZo.NotesStuffModule
Imports selviZo.NotesEnum

Public Class frmEx_FretboardNotes_Guitar
    Inherits frmExTemplate

#Region "Windows designer"
    ''' <summary>
    ''' Receives application-wide messages, which are handled in MsgHandler_MessageReceived.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler
    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' Assigned only in CreateQuestionsStack and read in ShowCurrentQuestion.
    ''' ComboBox1_SelectedIndexChanged declares a local of the same name that hides this field, so
    ''' picking an instrument leaves it unchanged.
    ''' </summary>
    Dim wTuning As Instrument_Tuning_Class
    ''' <summary>
    ''' Gets its instrument and tuning IDs in StartInitializeControls before any fret is played, and
    ''' is released in FormIsClosing.
    ''' </summary>
    Dim Midi As New Instrument_midi_Class
    ''' <summary>
    ''' Only value 0 rebuilds the fret object list at start and accepts notes from the audio input
    ''' as answers.
    ''' </summary>
    Public ExerciseMode As Integer = 0

    Protected Overrides Sub FormIsClosing()
        Midi.Free()
    End Sub

#End Region

#Region "Main code"

    ''' <summary>
    ''' The order matters here. Note names are listed first, then instruments are listed without a
    ''' selection. Selecting the default instrument sets the NumericUpDown maxima, and only then is
    ''' the default preset loaded and clamped to them.
    ''' </summary>
    Private Sub frmEx_FretboardNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim zMidinote As NotesEnum
        Dim wNoteName As String

        PresetsBar = CtrlPresetBar1

        Me.AllowRepeatQuestion = True
        Me.AllowInvalidAnswers = False

        For cnt As Integer = 0 To 11
            zMidinote = CType(cnt, NotesEnum)
            wNoteName = GetNoteCaption(zMidinote, Settings.AppSettings.Global.DefaultAccidental)
            ' Only index 0 starts checked, so at least one note is selected before a preset is
            ' applied.
            CheckedListBox1.Items.Add(wNoteName, cnt = 0)
        Next

        UpdateCombo1(False)

        ' Selecting the item raises ComboBox1_SelectedIndexChanged, which fills the tunings and
        ' sets the fret and string maxima.
        If DefaultInstrumentID <> "" Then StringObjClass.SelectItem(ComboBox1, "", DefaultInstrumentID)

        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Name
        PresetsBar.LoadDefaultPreset()

        ' The zoom is stored as text written with Str, and Val parses it with a period decimal
        ' separator whatever the culture. The default is 0.5.
        Dim wZoomFactor As Single = CSng(Val(Settings.AppSettings.FormsSettings.GetValue(Me, "ZoomFactor", "0.5")))
        CtrlAutomatedFretboard1.ZoomFactor = wZoomFactor

        ' Called directly so the fretboard is fitted to the tab before the form is first shown.
        frmEx_FretboardNotes_Resize(Nothing, Nothing)


    End Sub


    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived

        If Msg = Messages.Instrument_Changed Or Msg = Messages.Tunning_Changed Then
            ' While an exercise is running, the run button handler is invoked before the
            ' instrument list is rebuilt.
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
            UpdateCombo1(True)
        ElseIf Msg = Messages.EnterSetup Then
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the instrument list in the sort order given by StringObjClass. With
    ''' PreserveSelection the previous item is restored if the list still contains it, otherwise the
    ''' first item is selected. Without it, no item is selected, which is how Load calls it.
    ''' </summary>
    Private Sub UpdateCombo1(ByVal PreserveSelection As Boolean)

        Dim wSelected As Object = Nothing
        Dim cnt As Integer

        If PreserveSelection Then wSelected = ComboBox1.SelectedItem

        ComboBox1.Items.Clear()
        ' Sized to the collection so that each instrument fills exactly one slot in the loop
        ' below.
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
    ''' Pushes the chosen instrument ID to the layout and fretboard controls and records it as
    ''' DefaultInstrumentID. It then refills the tunings for that instrument, selects the
    ''' instrument's last-used tuning, sets the area limits and redraws the area box.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If ComboBox1.SelectedItem Is Nothing Then Exit Sub

        Dim wInstrumentID As String = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        Dim coll() As StringObjClass
        Dim cnt As Integer
        Dim wInstrument As Instrument_Class
        Dim wTuning As Instrument_Tuning_Class
        Dim wInstrumentIDFixed, wInstrumentID_Check As String

        CtrlGuitarLayout1.InstrumentID = wInstrumentID
        CtrlAutomatedFretboard1.SetInstrument(wInstrumentID)
        DefaultInstrumentID = wInstrumentID
        wInstrumentIDFixed = wInstrumentID

        wInstrumentID_Check = wInstrumentIDFixed
        ComboBox2.Items.Clear()
        ' Oversized to every tuning and trimmed to the matched count below. With no match, cnt is
        ' 0 and the array becomes empty.
        ReDim coll(TuningCollection.Count - 1)

        cnt = 0
        For Each wTuning In TuningCollection
            ' The IDs are compared without regard to case.
            If LCase(wTuning.InstrumentID) = LCase(wInstrumentID_Check) Then
                coll(cnt) = New StringObjClass(wTuning.TranslatedName, wTuning.ID)
                cnt += 1
            End If
        Next

        ReDim Preserve coll(cnt - 1)
        Array.Sort(Of StringObjClass)(coll)

        For cnt = 0 To coll.GetUpperBound(0)
            ComboBox2.Items.Add(coll(cnt))
        Next

        wInstrument = GetInstrument_ByID(wInstrumentID_Check, False)
        ' LastTuningID is written back by ComboBox2_SelectedIndexChanged, so each instrument
        ' reopens on the tuning that was last chosen for it.
        wTuning = GetInstrumentTuning_ByID(wInstrument.LastTuningID, wInstrument.ID, True, False)

        StringObjClass.SelectItem(ComboBox2, "", wTuning.ID)

        ' The start fret's maximum is one less than the end fret's. For example, with TotalFretsN
        ' = 22 the start fret ranges from 0 to 21 and the end fret from 0 to 22.
        NumericUpDown1.Maximum = wInstrument.TotalFretsN - 1
        NumericUpDown2.Maximum = wInstrument.TotalFretsN

        NumericUpDown3.Maximum = wInstrument.TotalStringsN
        NumericUpDown4.Maximum = wInstrument.TotalStringsN

        ' Lowering a Maximum below the current Value clamps the Value and raises ValueChanged. The
        ' box is rebuilt here anyway from the final values.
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
    ''' Keeps the start fret at or below the end fret and the fret span at 11 or less. Changing the
    ''' other control re-enters this handler. For example, with frets 2 to 13, raising the end fret
    ''' to 14 gives a difference of 12, so the start fret is set to 3. The nested call then draws
    ''' the box for 3 to 14, and the outer call draws it again. String order is not enforced here;
    ''' ValidateSettings swaps it instead.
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

            If Math.Abs(NumericUpDown2.Value - NumericUpDown1.Value) > 11 Then
                If wNumericUpDown.Name = "NumericUpDown1" Then
                    NumericUpDown2.Value = NumericUpDown1.Value + 11
                Else
                    NumericUpDown1.Value = NumericUpDown2.Value - 11
                End If
            End If

        End If

        Dim wBox As New ctrlGuitarLayout.Box_Class

        wBox.Fret1 = CType(NumericUpDown1.Value, Integer)
        wBox.Fret2 = CType(NumericUpDown2.Value, Integer)
        wBox.String1 = CType(NumericUpDown3.Value, Integer)
        wBox.String2 = CType(NumericUpDown4.Value, Integer)
        CtrlGuitarLayout1.Boxes.Clear()
        CtrlGuitarLayout1.Boxes.Add(wBox)
        CtrlGuitarLayout1.Invalidate()

    End Sub

    Private Sub frmEx_FretboardNotes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Resize can be raised before the designer has created this control.
        If CtrlAutomatedFretboard1 Is Nothing Then Exit Sub

        With TabControl1.SelectedTab
            Dim wWidth As Integer
            wWidth = .ClientRectangle.Width
            ' Fits the fretboard to the selected tab, leaving DPI-scaled margins, and right-aligns
            ' Panel1 with the fretboard's right edge.
            CtrlAutomatedFretboard1.Width = wWidth - DPI.ScaleX(22)
            CtrlAutomatedFretboard1.Height = .ClientRectangle.Height - CtrlAutomatedFretboard1.Top - DPI.ScaleY(12)
            Panel1.Left = CtrlAutomatedFretboard1.Left + CtrlAutomatedFretboard1.Width - Panel1.Width
        End With


    End Sub

    Private Sub frmEx_FretboardNotes_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' The size is saved only once the user finishes resizing, not on every Resize event.
        Settings.AppSettings.WindowsSize.SetWindowsSize(Name, Width, Height)
    End Sub

#End Region

#Region "Exercise code"


    ''' <summary>
    ''' Holds a snapshot of the exercise settings. The presets bar stores it, and the question code
    ''' reads it. SelectedNotes has 12 flags indexed like the note list.
    ''' </summary>
    Public Class Settings_Class
        Public SelectedNotes(11) As Boolean
        Public SelectedAccidental As AccidentalsEnum
        Public PlayNotes As Boolean
        Public Fret1 As Integer
        Public Fret2 As Integer
        Public String1 As Integer
        Public String2 As Integer
    End Class


    ''' <summary>
    ''' Holds one question: the expected note, the string and fret where it lies, and the accidental
    ''' used to spell the prompt.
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

#Region " My code"

    ''' <summary>
    ''' Filled only by ValidateSettings. Saving a preset hands out this same instance.
    ''' </summary>
    Dim CurSettings As New Settings_Class

    ''' <summary>
    ''' Copies the controls into CurSettings. It forces at least one checked note, fixes the
    ''' accidental to Both, and puts frets and strings in ascending order so the area loops run from
    ''' low to high.
    ''' </summary>
    Protected Overrides Sub ValidateSettings()

        Dim wIndex As Integer

        If CheckedListBox1.CheckedItems.Count = 0 Then
            CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        End If

        With CurSettings
            ' Cleared first because the loop below only sets the checked indices to True.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            For Each wIndex In CheckedListBox1.CheckedIndices
                .SelectedNotes(wIndex) = True
            Next
            .PlayNotes = CheckBox1.Checked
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
    ''' Closes the audio input and hides Next. The score is correct answers divided by
    ''' QuestionsCounter minus one, as a percentage. For example, 6 correct with QuestionsCounter at
    ''' 9 gives CInt(6 / 8 * 100) = 75. When that divisor is 0 or less, nothing is recorded and no
    ''' message is sent.
    ''' </summary>
    Protected Overrides Sub AddResultsToDatabase()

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
    ''' Applies a stored preset to the controls and then re-syncs CurSettings. Setting the fret
    ''' values raises ValueChanged, so the fret-order and span rules also apply to loaded values.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim wSettings As Settings_Class = CType(wObj, Settings_Class)

        Uncheck_CheckedListBox_Items(CheckedListBox1)

        With wSettings
            ' FixBound limits the loop to the 12 list items even if the saved array is longer.
            For wIndex As Integer = 0 To FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(wIndex, .SelectedNotes(wIndex))
            Next
            CheckBox1.Checked = .PlayNotes
            ' Values are clamped to the current instrument's maxima, and strings to a minimum of
            ' 1, so stale presets do not throw.
            NumericUpDown1.Value = CDec(FixBound(CDbl(.Fret1), 0, CDbl(NumericUpDown1.Maximum)))
            NumericUpDown2.Value = CDec(FixBound(CDbl(.Fret2), 0, CDbl(NumericUpDown2.Maximum)))
            NumericUpDown3.Value = CDec(FixBound(CDbl(.String1), 1, CDbl(NumericUpDown3.Maximum)))
            NumericUpDown4.Value = CDec(FixBound(CDbl(.String2), 1, CDbl(NumericUpDown4.Maximum)))
        End With

        ValidateSettings()
    End Sub

    ''' <summary>
    ''' Syncs CurSettings first and then returns that object through the ByRef parameter.
    ''' </summary>
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = CurSettings
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        If ComboBox1.SelectedItem Is Nothing Then Exit Sub
        If ComboBox2.SelectedItem Is Nothing Then Exit Sub

        Dim wInstrumentID As String
        Dim wInstrument As Instrument_Class

        wInstrumentID = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        wInstrument = GetInstrument_ByID(wInstrumentID, False)
        ' Remembers the tuning per instrument. ComboBox1_SelectedIndexChanged reselects it later.
        wInstrument.LastTuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag

    End Sub

    ''' <summary>
    ''' Walks every string and fret in the area and keeps the valid frets whose note is among the
    ''' selected ones. Each kept fret becomes a question with a random spelling. The questions are
    ''' shuffled and then pushed onto Questions. This method also sets the form-level wTuning that
    ''' ShowCurrentQuestion relies on.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()

        Dim wNote As Question_Class
        Dim wQuestionsColl As New Collection
        Dim wInstrument As Instrument_Class

        If ComboBox1.SelectedItem Is Nothing Or ComboBox2.SelectedItem Is Nothing Then
            MsgBox(MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message52", "Please select an instrument and tuning"))
            Exit Sub
        End If

        wInstrument = GetInstrument_ByID(CType(ComboBox1.SelectedItem, StringObjClass).Tag, False)
        With CurSettings
            wTuning = GetInstrumentTuning_ByID(CType(ComboBox2.SelectedItem, StringObjClass).Tag, CType(ComboBox1.SelectedItem, StringObjClass).Tag, False, False)
            If wTuning Is Nothing Then
                MsgBox(MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message53", "Invalid tuning"))
                Exit Sub
            End If
            For cnt1 As Integer = .String1 To .String2
                For cnt2 As Integer = .Fret1 To .Fret2
                    If wInstrument.IsValidFret(cnt1, cnt2) Then
                        ' Adds the string's tuning value to the fret number. GetNote_FromMidiNote
                        ' then reduces the sum to the index used in the 12 SelectedNotes flags.
                        Dim wNoteN As Integer = CInt(GetNote_FromMidiNote(wTuning.StringTuning(cnt1) + cnt2))
                        If .SelectedNotes(wNoteN) Then
                            wNote = New Question_Class(CType(wNoteN, NotesEnum), cnt1, cnt2)
                            ' Int(Rnd() * 2) is 0 or 1 with equal chance, so only the first two
                            ' AccidentalsEnum values are picked.
                            wNote.Accidental = CType(Int(Rnd() * 2), AccidentalsEnum)
                            wQuestionsColl.Add(wNote)
                        End If
                    End If
                Next
            Next
        End With

        RandomizeCollection(wQuestionsColl)

        ' Collection is 1-based, so the loop starts at 1.
        For cnt As Integer = 1 To wQuestionsColl.Count
            Questions.Push(wQuestionsColl.Item(cnt))

        Next
    End Sub

    ''' <summary>
    ''' Clears earlier marks, draws the answer box and optionally plays the fret. It then writes the
    ''' prompt and sets CorrectAnswer to the full note number expected from the player.
    ''' </summary>
    Protected Overrides Sub ShowCurrentQuestion()

        Dim wQuestionClass As Question_Class = CType(CurrentQuestion, Question_Class)
        Dim wAnswer As String

        CtrlAudioInput1.ResetCurrentNote()

        If TriedAnswers.Count = 0 Then
            CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        Else
            CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
            For Each wAnswer In TriedAnswers
            Next
        End If


        CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Clear()
        Dim wBox As New ctrlFretboard.Box_Class
        wBox.Fret1 = CurSettings.Fret1
        wBox.Fret2 = CurSettings.Fret2
        ' Over a multi-fret range the box covers only the asked string. On a single fret it widens
        ' from the asked string in both directions and stops before the first string whose note
        ' at that fret equals the asked note. Downward it goes as far as string 1, upward only to
        ' String2.
        If CurSettings.Fret1 <> CurSettings.Fret2 Then
            wBox.String1 = wQuestionClass.StringN
            wBox.String2 = wQuestionClass.StringN
        Else
            Dim wS1, wS2 As Integer
            wS1 = wQuestionClass.StringN
            wS2 = wS1
            ' Walking down, wS1 ends at the lowest string passed. For example, if the asked string
            ' is 4 and string 2 holds the same note at that fret, wS1 becomes 3.
            For cnt As Integer = wQuestionClass.StringN - 1 To 1 Step -1
                If GetNote_FromMidiNote(wTuning.StringTuning(cnt) + wQuestionClass.FretN) = wQuestionClass.Note Then
                    Exit For
                Else
                    wS1 = cnt
                End If
            Next
            For cnt As Integer = wS2 + 1 To CurSettings.String2
                If GetNote_FromMidiNote(wTuning.StringTuning(cnt) + wQuestionClass.FretN) = wQuestionClass.Note Then
                    Exit For
                Else
                    wS2 = cnt
                End If
            Next
            wBox.String1 = wS1
            wBox.String2 = wS2
        End If

        CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Add(wBox)

        CtrlAutomatedFretboard1.CtrlFretboard1.Invalidate()


        If CurSettings.PlayNotes Then
            ' Earlier notes are muted first so they don't overlap the new one.
            Midi.MuteActiveNotes()
            Midi.PlayFret(wQuestionClass.StringN, wQuestionClass.FretN, 100)
        End If


        Label12.Visible = True
        Label13.Visible = True
        Label14.Visible = True
        Label13.Text = GetNoteCaption_Translated(wQuestionClass.Note, wQuestionClass.Accidental)
        Label14.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes_WithGuitar.label14", "in the %1 string ? (play on instrument)", GetNumberWithSuffix(wQuestionClass.StringN, MultiLNG_Class.GetCaption("frmTuner.NumbersMode", "")))
        ' The labels are chained left to right with DPI-scaled 8-pixel gaps after their texts have
        ' been set.
        Label14.Left = Label13.Left + Label13.Width
        Label13.Left = Label12.Right + DPI.ScaleX(8)
        Label14.Left = Label13.Right + DPI.ScaleX(8)

        ' Adds wTuning.AddNote here, which the pitch-class test in CreateQuestionsStack does not.
        ' The result is the note number that CtrlAudioInput1_NewNoteDetected passes to
        ' CheckAnswer.
        CorrectAnswer = CInt(wTuning.StringTuning(wQuestionClass.StringN) + wQuestionClass.FretN + wTuning.AddNote)

    End Sub

    ''' <summary>
    ''' Gives Midi the chosen instrument and tuning, then shows Next and starts listening. In mode 0
    ''' it first lists every string and fret of the area, strings outermost. For example, strings 1
    ''' to 2 and frets 3 to 5 give 6 entries.
    ''' </summary>
    Protected Overrides Sub StartInitializeControls()

        ' Or evaluates both sides. Either missing selection skips all initialization.
        If ComboBox1.SelectedItem Is Nothing Or ComboBox2.SelectedItem Is Nothing Then Exit Sub

        Midi.InstrumentID = CType(ComboBox1.SelectedItem, StringObjClass).Tag
        Midi.TuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag

        If ExerciseMode = 0 Then
            With CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList
                .Clear()

                Dim wFretinfo As FretInfo_Class

                For cnt1 As Integer = CurSettings.String1 To CurSettings.String2
                    For cnt2 As Integer = CurSettings.Fret1 To CurSettings.Fret2
                        wFretinfo = New FretInfo_Class
                        wFretinfo.FretN = cnt2
                        wFretinfo.StringN = cnt1
                        .Add(wFretinfo)
                    Next
                Next
            End With

        End If

        BtnNext.Visible = True

        CtrlAudioInput1.StartInput()

    End Sub

    Private Sub CtrlAutomatedFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlAutomatedFretboard1.FretClicked
    End Sub


    ''' <summary>
    ''' Zooms in by 0.25 up to 1.25, so starting from 0.5 it takes three clicks to reach the limit.
    ''' The value is saved with Str so that Load can read it back with Val.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        If CtrlAutomatedFretboard1.ZoomFactor < 1.25 Then
            CtrlAutomatedFretboard1.ZoomFactor += 0.25!
            Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(CtrlAutomatedFretboard1.ZoomFactor))
        End If


    End Sub


    ''' <summary>
    ''' Zooms out by 0.25, stopping at 0.5.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click

        If CtrlAutomatedFretboard1.ZoomFactor > 0.5 Then
            CtrlAutomatedFretboard1.ZoomFactor -= 0.25!
            Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(CtrlAutomatedFretboard1.ZoomFactor))
        End If

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Restores the saved window size, scales the minimum and maximum sizes for the current DPI,
    ''' and loads the translated captions.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        SetSavedWindowsSize(Me)

        ' Add any initialization after the InitializeComponent() call.
        MinimumSize = New System.Drawing.Size(DPI.ScaleX(MinimumSize.Width), DPI.ScaleY(MinimumSize.Height))
        MaximumSize = New System.Drawing.Size(DPI.ScaleX(MaximumSize.Width), DPI.ScaleY(MaximumSize.Height))

        'Changes for Multi Language.
        BtnNext.Text = MultiLNG_Class.GetCaption("frmExTemplate.BtnNext.Text", "Next")
        Label5.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message3", "Notes")
        Label4.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message8", "Instrument")
        Label6.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message10", "Tuning")
        Label7.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message12", "Exercise area:")
        Label8.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message14", "Frets")
        Label9.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message16", "to")
        Label10.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message20", "Strings")
        Label11.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message22", "to")

        Label12.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message27", "Where's ")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message29", "Play notes")
        Label14.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message41", "in the highlighted string ? (play on your guitar)")
        Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes.Message43", "Fretboard notes exercise (with Guitar)")

    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'When Opening the form during run, the form doesn't get invalidated before calling the Resize Event

        If DPI.GetDpiX <> 96 Then
            ' Growing the width by one pixel raises Resize, which lays the controls out again at
            ' the non-standard DPI.
            Width += 1
        Else
            frmEx_FretboardNotes_Resize(Nothing, Nothing)
        End If

    End Sub

    Protected Overrides Sub ShowHelp()
        ' Opens the help topic before running the base help behaviour.
        MainModule.Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub

    Private Sub CtrlAudioInput1_NewNoteDetected(ByVal NoteNumber As Integer) Handles CtrlAudioInput1.NewNoteDetected
        ' Notes detected by the audio input count as answers only in mode 0.
        If ExerciseMode = 0 Then CheckAnswer(CStr(NoteNumber))
    End Sub

    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        ' Next submits the expected answer itself through CheckAnswer, the same path a detected
        ' note takes.
        If Me.isRunning Then CheckAnswer(CorrectAnswer)
    End Sub
End Class
