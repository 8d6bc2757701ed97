''' <summary>
''' Runs an ear-training drill in which a fret on the chosen instrument and tuning is played through
''' MIDI and the user must click the fret that sounded. Picking an instrument fills the tuning list
''' and bounds the fret and string pickers. ValidateSettings copies the pickers into the shared
''' CurSettings, which CreateQuestionsStack, StartInitializeControls and ShowCurrentQuestion then
''' read. CreateQuestionsStack builds one question per valid fret in the area whose note is
''' selected, shuffles them onto Questions, and stores wTuning for ShowCurrentQuestion. Answers are
''' compared as "string;fret" text: ShowCurrentQuestion writes CorrectAnswer in that form and fret
''' clicks pass the same form to CheckAnswer.
''' </summary>
Public Class frmExEarTraining_Fretboard
    Inherits frmExTemplate

    ''' <summary>
    ''' Handles application-wide messages so a running drill can be stopped and the instrument list
    ''' rebuilt when instruments or tunings change elsewhere.
    ''' </summary>
    Private WithEvents MsgHandler As selviZo.MessageClasses.MsgHandler = selviZo.MessageClasses.MsgManager.CreateNewHandler
    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' Tuning of the current drill, set by CreateQuestionsStack and read by ShowCurrentQuestion to
    ''' find strings that give the same note, so questions must be built before one is shown.
    ''' </summary>
    Private wTuning As Instrument_Tuning_Class
    ''' <summary>
    ''' Its InstrumentID and TuningID are set in StartInitializeControls before any fret is played,
    ''' and it is freed when the form closes.
    ''' </summary>
    Private Midi As New Instrument_midi_Class
    ''' <summary>
    ''' Only mode 0 has code here: it fills the clickable fret list and turns fret clicks into
    ''' answers.
    ''' </summary>
    Public ExerciseMode As Integer = 0 '0 questions are generated randomically, you click on the fret you read 
    'the question

    Protected Overrides Sub FormIsClosing()
        '*** must free the midi handler before the connection to the midi port gets closed
        Midi.Free()
    End Sub

    ''' <summary>
    ''' Snapshot of the exercise options, also used as the object the preset bar saves and loads.
    ''' SelectedNotes is indexed 0 to 11 by the note value from GetNote_FromMidiNote, and after
    ''' ValidateSettings Fret1 &lt;= Fret2 and String1 &lt;= String2.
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
    ''' The preset bar's save handler hands out this same instance, so later calls to
    ''' ValidateSettings change the object it received.
    ''' </summary>
    Private CurSettings As New Settings_Class

    ''' <summary>
    ''' One drill item: the string and fret to find, the note that fret gives, and a random
    ''' accidental.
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
    ''' Restores the saved window size, scales the designer's size limits for the current DPI, and
    ''' sets each caption from the language file with the English text as fallback.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.music16

        selviZo.util_Class.SetSavedWindowsSize(Me)
        Me.MinimumSize = New Size(DPI.ScaleX(Me.MinimumSize.Width), DPI.ScaleY(Me.MinimumSize.Height))
        Me.MaximumSize = New Size(DPI.ScaleX(Me.MaximumSize.Width), DPI.ScaleY(Me.MaximumSize.Height))

        Label5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message3", "Notes", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message8", "Instrument", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message10", "Tuning", "", "", "", "")
        Label7.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message12", "Exercise area:", "", "", "", "")
        Label8.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message14", "Frets", "", "", "", "")
        Label9.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message16", "to", "", "", "", "")
        Label10.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message20", "Strings", "", "", "", "")
        Label11.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message22", "to", "", "", "", "")
        Label12.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message27", "Which fret is pressed/playing ? (click on the fret)", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message35", "Ear training: Fretboard notes", "", "", "", "")
    End Sub

    ''' <summary>
    ''' Fills the 12-note list with only the first note checked, lists the instruments, reselects
    ''' the last used one, loads the default preset and restores the saved zoom.
    ''' </summary>
    Private Sub frmEx_FretboardNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim State As Boolean
        Dim TmpZoom As Single

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

        Me.PresetsBar = CtrlPresetBar1

        AllowRepeatQuestion = True

        For i = 0 To 11
            ' Index 0 alone starts checked, so a drill started without a preset still has one note
            ' to ask about.
            State = (i = 0)
            CheckedListBox1.Items.Add(GetNoteCaption(i, Settings.AppSettings.Global.DefaultAccidental), State)
        Next

        UpdateCombo1(False)

        If DefaultInstrumentID <> "" Then
            StringObjClass.SelectItem(Me.ComboBox1, "", DefaultInstrumentID)
        End If

        ' The preset bar is given a Settings_Class sample and a folder named after this form, so
        ' its presets stay separate from other forms' presets.
        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()

        ' Zoom is written with Str and read back with Val, and both use a period as decimal
        ' separator whatever the culture, so "1.25" round-trips the same on every locale.
        TmpZoom = Val(selviZo.Settings.AppSettings.FormsSettings.GetValue(Me, "ZoomFactor", "1"))
        Me.CtrlAutomatedFretboard1.ZoomFactor = TmpZoom
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As selviZo.MessageClasses.Messages) Handles MsgHandler.MessageReceived
        ' A running drill is stopped first by calling the run button handler, because its
        ' questions and wTuning belong to the old instrument or tuning; the list is then rebuilt
        ' keeping the current choice when it still exists.
        If Msg = selviZo.MessageClasses.Messages.Instrument_Changed Or Msg = selviZo.MessageClasses.Messages.Tunning_Changed Then
            If isRunning = True Then
                BtnRUN_Click(Nothing, Nothing)
            End If

            UpdateCombo1(True)
        ElseIf Msg = selviZo.MessageClasses.Messages.EnterSetup Then
            If isRunning = True Then
                BtnRUN_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the instrument list as StringObjClass items (translated name, ID as Tag), ordered
    ''' by Array.Sort. Without PreserveSelection nothing is selected after Clear; with it the old
    ''' item is restored, or the first entry is taken when the old one is gone.
    ''' </summary>
    Private Sub UpdateCombo1(ByVal PreserveSelection As Boolean)
        Dim OldItem As Object, Tmp() As StringObjClass
        Dim i As Integer
        Dim Inst As Instrument_Class

        If PreserveSelection = True Then
            OldItem = ComboBox1.SelectedItem
        End If

        ComboBox1.Items.Clear()
        ReDim Tmp(InstrumentsCollection.Count - 1)

        i = 0
        For Each Inst In InstrumentsCollection
            Tmp(i) = New StringObjClass(Inst.TranslatedName, Inst.ID)
            i = i + 1
        Next

        Array.Sort(Tmp)

        For i = 0 To InstrumentsCollection.Count - 1
            ComboBox1.Items.Add(Tmp(i))
        Next


        If PreserveSelection = True Then
            If OldItem Is Nothing OrElse ComboBox1.Items.Contains(OldItem) = False Then
                'old instrument has been deleted
                ComboBox1.SelectedIndex = 0
            Else
                ComboBox1.SelectedItem = OldItem
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching instrument updates the preview layout and the drill fretboard, remembers the
    ''' choice as the default, lists only the tunings of that instrument, reselects its last tuning,
    ''' and bounds the pickers by its fret and string counts.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim Tmp() As StringObjClass
        Dim i As Integer
        Dim Item As Instrument_Tuning_Class
        Dim SelectedInstrumentID As String
        Dim Inst As Instrument_Class

        If ComboBox1.SelectedItem Is Nothing Then Exit Sub

        SelectedInstrumentID = DirectCast(ComboBox1.SelectedItem, StringObjClass).Tag
        CtrlGuitarLayout1.InstrumentID = SelectedInstrumentID

        CtrlAutomatedFretboard1.SetInstrument(SelectedInstrumentID)
        DefaultInstrumentID = SelectedInstrumentID

        'should force to use LCase() if upper case have been used
        ComboBox2.Items.Clear()

        ' Sized for every tuning, then trimmed to the i matches; with no match ReDim Preserve to
        ' -1 leaves an empty array and the loop below adds nothing.
        ReDim Tmp(TuningCollection.Count - 1)

        i = 0
        For Each Item In TuningCollection
            ' IDs are compared in lower case, so a tuning stored as "Guitar" still matches an
            ' instrument ID "guitar".
            If LCase(Item.InstrumentID) = LCase(SelectedInstrumentID) Then
                Tmp(i) = New StringObjClass(Item.TranslatedName, Item.ID)

                i = i + 1
            End If
        Next

        ReDim Preserve Tmp(i - 1)

        Array.Sort(Tmp)

        For i = 0 To Tmp.GetUpperBound(0)
            ComboBox2.Items.Add(Tmp(i))
        Next
        Inst = GetInstrument_ByID(SelectedInstrumentID, False)
        Dim TmpTuning As Instrument_Tuning_Class = GetInstrumentTuning_ByID(Inst.LastTuningID, Inst.ID, True, False)


        StringObjClass.SelectItem(Me.ComboBox2, "", TmpTuning.ID)


        '*** What kind of instrument do we have now ?
        NumericUpDown1.Maximum = Inst.TotalFretsN - 1
        ' The start-fret picker stops one below the end-fret picker's maximum; lowering a Maximum
        ' under the current Value clamps that Value.
        NumericUpDown2.Maximum = Inst.TotalFretsN
        NumericUpDown3.Maximum = Inst.TotalStringsN
        NumericUpDown4.Maximum = Inst.TotalStringsN

        ' The preview box is redrawn from the pickers as they stand after clamping.
        Dim Box As New ctrlGuitarLayout.Box_Class
        Box.Fret1 = NumericUpDown1.Value
        Box.Fret2 = NumericUpDown2.Value
        Box.String1 = NumericUpDown3.Value
        Box.String2 = NumericUpDown4.Value


        CtrlGuitarLayout1.Boxes.Clear()
        CtrlGuitarLayout1.Boxes.Add(Box)
        CtrlGuitarLayout1.Invalidate()
    End Sub

    ''' <summary>
    ''' Keeps Fret1 &lt;= Fret2 and the fret span at most 11, then redraws the preview box. When it
    ''' changes the other picker it exits at once, because that assignment raises this handler again
    ''' and the nested call redraws. Example: with Fret2 = 5, raising Fret1 to 7 sets Fret2 to 7;
    ''' with Fret1 = 3, setting Fret2 to 20 gives a span of 17 and moves Fret1 to 9.
    ''' </summary>
    Private Sub NumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown3.ValueChanged, NumericUpDown4.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown1.ValueChanged
        Dim CurControl As NumericUpDown

        CurControl = sender

        If CurControl.Name = "NumericUpDown1" Then
            If NumericUpDown1.Value > NumericUpDown2.Value Then
                NumericUpDown2.Value = NumericUpDown1.Value
                Exit Sub
            End If
        ElseIf CurControl.Name = "NumericUpDown2" Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                NumericUpDown1.Value = NumericUpDown2.Value
                Exit Sub
            End If
        End If

        ' The string pickers are not ordered here; ValidateSettings swaps them when reversed.
        If CurControl.Name = "NumericUpDown1" OrElse CurControl.Name = "NumericUpDown2" Then
            If Math.Abs(NumericUpDown2.Value - NumericUpDown1.Value) > 11 Then
                If CurControl.Name = "NumericUpDown1" Then
                    NumericUpDown2.Value = NumericUpDown1.Value + 11
                Else
                    NumericUpDown1.Value = NumericUpDown2.Value - 11
                End If
            End If
        End If


        Dim Box As New ctrlGuitarLayout.Box_Class
        Box.Fret1 = NumericUpDown1.Value
        Box.Fret2 = NumericUpDown2.Value
        Box.String1 = NumericUpDown3.Value
        Box.String2 = NumericUpDown4.Value


        CtrlGuitarLayout1.Boxes.Clear()
        CtrlGuitarLayout1.Boxes.Add(Box)
        CtrlGuitarLayout1.Invalidate()
    End Sub

    ''' <summary>
    ''' Sizes the fretboard to the selected tab, less fixed margins, and right-aligns Panel1 with
    ''' it. The Nothing check covers Resize firing before the designer has created the fretboard.
    ''' </summary>
    Private Sub frmEx_FretboardNotes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim CurTab As TabPage
        Dim NewWidth As Integer

        If Not CtrlAutomatedFretboard1 Is Nothing Then
            CurTab = Me.TabControl1.SelectedTab
            NewWidth = CurTab.ClientRectangle.Width
            CtrlAutomatedFretboard1.Width = NewWidth - 22

            CtrlAutomatedFretboard1.Height = CurTab.ClientRectangle.Height - CtrlAutomatedFretboard1.Top - 12
            Panel1.Left = CtrlAutomatedFretboard1.Left + CtrlAutomatedFretboard1.Width - Panel1.Width
        End If
    End Sub

    ''' <summary>
    ''' Saves the size once at the end of a drag, under the form's name, rather than on every Resize
    ''' step.
    ''' </summary>
    Private Sub frmEx_FretboardNotes_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        Settings.AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub

    ''' <summary>
    ''' Forces at least one checked note (the first) so the note filter cannot reject every fret.
    ''' SelectedNotes is cleared before the checked indices are copied, so notes unchecked since the
    ''' last call do not stay selected.
    ''' </summary>
    Protected Overrides Sub ValidateSettings()
        If CheckedListBox1.CheckedItems.Count = 0 Then
            CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        End If

        Dim WSettings As Settings_Class = CurSettings
        Dim i As Integer

        Array.Clear(WSettings.SelectedNotes, 0, WSettings.SelectedNotes.Length)

        For Each i In CheckedListBox1.CheckedIndices
            WSettings.SelectedNotes(i) = True
        Next

        WSettings.SelectedAccidental = AccidentalsEnum.Both

        WSettings.Fret1 = NumericUpDown1.Value
        WSettings.Fret2 = NumericUpDown2.Value

        ' Swapping puts the range in ascending order, which the For loops in CreateQuestionsStack
        ' and StartInitializeControls need.
        If WSettings.Fret1 > WSettings.Fret2 Then
            util_Class.Swap(WSettings.Fret1, WSettings.Fret2)
        End If

        WSettings.String1 = NumericUpDown3.Value
        WSettings.String2 = NumericUpDown4.Value

        If WSettings.String1 > WSettings.String2 Then
            util_Class.Swap(WSettings.String1, WSettings.String2)
        End If
    End Sub

    ''' <summary>
    ''' Stores a history entry only when Total is above 0, so an empty run neither divides by zero
    ''' nor sends Exercise_Finished.
    ''' </summary>
    Protected Overrides Sub AddResultsToDatabase()
        Dim NewExercise As selviZo.Exercises.History_Class
        Dim Total As Long
        Dim Res As Integer
        Dim RunTime As TimeSpan

        Total = (QuestionsCounter - 1)
        If Total > 0 Then
            NewExercise = New selviZo.Exercises.History_Class
            ' "/" divides as Double, and the assignment to Integer rounds. Example: 7 correct out
            ' of Total 9 gives 77.78, stored as 78.
            Res = (CorrectAnswersCounter / Total) * 100
            NewExercise.Result = Res
            NewExercise.RunDate = Now.ToString("dd/MM/yyyy")
            RunTime = Util_GetRunTime()
            NewExercise.RunTimeSecs = RunTime.TotalSeconds
            NewExercise.Title = Me.Name
            selviZo.Exercises.ExModule.History.Add(NewExercise)

            selviZo.MessageClasses.MsgManager.SendMessage(selviZo.MessageClasses.Messages.Exercise_Finished)
        End If
    End Sub

    ''' <summary>
    ''' Applies a loaded preset to the controls, then runs ValidateSettings so CurSettings matches
    ''' them.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim Item As Settings_Class = DirectCast(wObj, Settings_Class)
        Dim i As Integer

        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox1)

        With Item
            ' FixBound caps the loop at index 11, so a longer stored array cannot index past the
            ' 12 list items.
            For i = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(i, .SelectedNotes.GetValue(i))
            Next

            ' Stored frets are clamped to 0..Maximum and strings to 1..Maximum, so a preset from
            ' an instrument with more frets or strings does not raise an out-of-range error. Each
            ' assignment also runs the picker handler's ordering and span rules.
            NumericUpDown1.Value = util_Class.FixBound(.Fret1, 0, NumericUpDown1.Maximum)
            NumericUpDown2.Value = util_Class.FixBound(.Fret2, 0, NumericUpDown2.Maximum)

            NumericUpDown3.Value = util_Class.FixBound(.String1, 1, NumericUpDown3.Maximum)
            NumericUpDown4.Value = util_Class.FixBound(.String2, 1, NumericUpDown4.Maximum)
        End With

        ValidateSettings()
    End Sub

    ''' <summary>
    ''' Settings are validated first, so the saved object matches the controls.
    ''' </summary>
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()

        wObj = CurSettings
    End Sub

    ''' <summary>
    ''' Records the chosen tuning as the instrument's LastTuningID, which the instrument handler
    ''' reselects the next time this instrument is chosen.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim selectedInstrumentID As String
        Dim selectedTuning As String
        Dim SelectedInstrument As Instrument_Class

        If ComboBox1.SelectedItem Is Nothing Then Exit Sub

        If ComboBox2.SelectedItem Is Nothing = False Then
            selectedInstrumentID = CType(ComboBox1.SelectedItem, StringObjClass).Tag
            selectedTuning = CType(ComboBox2.SelectedItem, StringObjClass).Tag
            SelectedInstrument = GetInstrument_ByID(selectedInstrumentID, False)
            SelectedInstrument.LastTuningID = selectedTuning
        End If
    End Sub

    ''' <summary>
    ''' Builds the question stack from CurSettings and shows a message and leaves the stack
    ''' untouched when no instrument or tuning is chosen or the tuning is not found.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()
        If ComboBox1.SelectedItem Is Nothing Or ComboBox2.SelectedItem Is Nothing Then
            MsgBox(MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message45", "Please select an instrument and tuning", "", "", "", ""))
            Exit Sub
        End If

        Dim colAll As New Collection
        Dim SelectedInstrument As Instrument_Class
        Dim selectedInstrumentID As String
        Dim i, j As Integer
        Dim NoteValue As Integer
        Dim NewQuestion As Question_Class
        Dim k As Integer
        With CurSettings
            selectedInstrumentID = CType(ComboBox1.SelectedItem, StringObjClass).Tag
            SelectedInstrument = GetInstrument_ByID(selectedInstrumentID, False)


            wTuning = GetInstrumentTuning_ByID(CType(ComboBox2.SelectedItem, StringObjClass).Tag, CType(ComboBox1.SelectedItem, StringObjClass).Tag, False, False)

            If wTuning Is Nothing Then
                MsgBox(MultiLNG_Class.GetCaption("frmExEarTraining_Fretboard.Message46", "Invalid tuning", "", "", "", ""))
                Exit Sub
            End If

            ' Both bounds are inclusive. Each fret accepted by IsValidFret whose note is checked
            ' gives one question, so when no fret qualifies the stack stays empty.
            For i = .String1 To .String2
                For j = .Fret1 To .Fret2
                    If SelectedInstrument.IsValidFret(i, j) = True Then

                        ' The note is taken from the string's tuning value plus the fret number.
                        ' Example: a value of 40 at fret 5 gives 45, and GetNote_FromMidiNote
                        ' reduces that to the 0..11 index used to look up SelectedNotes.
                        NoteValue = GetNote_FromMidiNote(wTuning.StringTuning(i) + j)
                        If .SelectedNotes(NoteValue) = True Then

                            NewQuestion = New Question_Class(NoteValue, i, j)

                            ' Rnd returns values in [0, 1), so Int(Rnd() * 2) is 0 or 1 and picks
                            ' one of the first two AccidentalsEnum values.
                            NewQuestion.Accidental = CType(Int(Rnd() * 2), AccidentalsEnum)

                            colAll.Add(NewQuestion)
                        End If

                    End If
                Next
            Next
        End With

        ' Shuffled before pushing, so popping gives a random order. The Collection is 1-based,
        ' hence k starts at 1.
        util_Class.RandomizeCollection(colAll)

        'tutti i valori random sullo stack
        For k = 1 To colAll.Count
            Questions.Push(colAll.Item(k))
        Next
    End Sub

    ''' <summary>
    ''' Redraws the board for the current question: clears the boxes, marks each tried answer with
    ''' an X, draws the hint box, plays the fret and sets CorrectAnswer.
    ''' </summary>
    Protected Overrides Sub ShowCurrentQuestion()
        Dim WQuestion As Question_Class
        Dim WExercise As String
        Dim WExerciseSpecs() As String
        Dim Box As ctrlFretboard.Box_Class
        Dim TmpItem As ctrlFretboard_Item_Class

        WQuestion = CurrentQuestion

        Me.CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Clear()

        If Me.TriedAnswers.Count = 0 Then
            Me.CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        Else
            'tried answers become X marks
            Me.CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
            For Each WExercise In TriedAnswers
                ' Tried answers use the "string;fret" form of CorrectAnswer, so field 0 is the
                ' string and field 1 is the fret.
                WExerciseSpecs = Split(WExercise, ";")

                TmpItem = New ctrlFretboard_Item_Class()
                TmpItem.Text = "X"
                TmpItem.FontBold = True
                TmpItem.Colors = ctrlFretboard_Item_Colors.TextOnlyItemColor
                TmpItem.FretObj = New FretInfo_Class(WExerciseSpecs(0), WExerciseSpecs(1), NotesEnum.None)

                TmpItem.DrawMode = PrivateTypes.ctrlFretboard_DrawMode_Enum.TextOnly

                Me.CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(TmpItem)
            Next
        End If


        Box = New ctrlFretboard.Box_Class()


        Box.Fret1 = CurSettings.Fret1
        Box.Fret2 = CurSettings.Fret2

        ' With a range of frets the box covers that range on the question's string only, so the
        ' user picks the fret along one string.
        If CurSettings.Fret1 <> CurSettings.Fret2 Then
            Box.String1 = WQuestion.StringN
            Box.String2 = WQuestion.StringN
        Else
            ' With a single fret the box instead widens from the question's string in both
            ' directions, stopping before the first string whose note at that fret equals the
            ' question note; downwards it may reach string 1, upwards only CurSettings.String2.
            Dim x As Integer

            Dim val1 As Integer
            Dim val2 As Integer


            ' Both ends start at the question's string, so the box always covers it even when both
            ' scans stop at once.
            val1 = WQuestion.StringN
            val2 = WQuestion.StringN


            'searching a string with a fret
            'with the same note on which to draw the box
            'on the left
            For x = WQuestion.StringN - 1 To 1 Step -1
                ' Exit For comes before the assignment, so the matching string is left outside the
                ' box and no other string inside it gives the question note at this fret. Example:
                ' question on string 3 at fret 5, and string 1 gives the same note: the box spans
                ' strings 2 to 3.
                If GetNote_FromMidiNote(wTuning.StringTuning(x) + WQuestion.FretN) = WQuestion.Note Then Exit For

                val1 = x
            Next

            For x = WQuestion.StringN + 1 To CurSettings.String2
                If GetNote_FromMidiNote(wTuning.StringTuning(x) + WQuestion.FretN) = WQuestion.Note Then Exit For

                val2 = x
            Next

            Box.String1 = val1
            Box.String2 = val2
        End If

        Me.CtrlAutomatedFretboard1.CtrlFretboard1.Boxes.Add(Box)

        Me.CtrlAutomatedFretboard1.CtrlFretboard1.Invalidate()


        ' Sounding notes are muted first so the new fret is heard alone.
        Me.Midi.MuteActiveNotes()
        Me.Midi.PlayFret(WQuestion.StringN, WQuestion.FretN, 100)

        ' Same "string;fret" form as the fret-click handler sends to CheckAnswer.
        CorrectAnswer = WQuestion.StringN & ";" & WQuestion.FretN
    End Sub

    ''' <summary>
    ''' Points the MIDI player at the chosen instrument and tuning. In mode 0 the fretboard's fret
    ''' list is rebuilt to hold exactly the cells of the exercise area, string by string.
    ''' </summary>
    Protected Overrides Sub StartInitializeControls()
        If Me.ComboBox1.SelectedItem Is Nothing Or ComboBox2.SelectedItem Is Nothing Then Exit Sub

        Midi.InstrumentID = CType(Me.ComboBox1.SelectedItem, StringObjClass).Tag
        Midi.TuningID = CType(ComboBox2.SelectedItem, StringObjClass).Tag

        If ExerciseMode = 0 Then
            Dim FretList As Generic.List(Of FretInfo_Class)
            Dim i As Integer
            Dim j As Integer
            Dim TmpObj As FretInfo_Class

            FretList = Me.CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList

            FretList.Clear()

            For i = CurSettings.String1 To CurSettings.String2
                For j = CurSettings.Fret1 To CurSettings.Fret2
                    TmpObj = New FretInfo_Class()
                    TmpObj.FretN = j
                    TmpObj.StringN = i
                    FretList.Add(TmpObj)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clicks count as answers only in mode 0, in the same text form as CorrectAnswer.
    ''' </summary>
    Private Sub CtrlAutomatedFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlAutomatedFretboard1.FretClicked
        If ExerciseMode = 0 Then
            CheckAnswer(fret.StringN & ";" & fret.FretN)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Zoom moves in steps of 0.25 up to 1.25, and each change is stored so the Load handler
        ' restores it.
        If Me.CtrlAutomatedFretboard1.ZoomFactor >= 1.25 Then Exit Sub

        Me.CtrlAutomatedFretboard1.ZoomFactor = Me.CtrlAutomatedFretboard1.ZoomFactor + 0.25

        selviZo.Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(Me.CtrlAutomatedFretboard1.ZoomFactor))
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The lower limit is 0.5, reached two steps below the default of 1.
        If Me.CtrlAutomatedFretboard1.ZoomFactor <= 0.5 Then Exit Sub

        Me.CtrlAutomatedFretboard1.ZoomFactor = Me.CtrlAutomatedFretboard1.ZoomFactor - 0.25

        selviZo.Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(Me.CtrlAutomatedFretboard1.ZoomFactor))
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then
            'if dpi is different from 96 form does not resize correctly and bottom of browser shell
            'is not visible

            'this could be disabled if the browser shell object is not used but a normal html component (textbox with html disabled)
            'will be used instead
            Me.Width = Me.Width + 1
        Else
            ' At 96 DPI the layout is done at once by running the resize handler directly.
            frmEx_FretboardNotes_Resize(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the help topic for the exercise manager, then runs the base help behavior.
    ''' </summary>
    Protected Overrides Sub ShowHelp()
        Global_frmHelp.ShowTopic("Exercise manager")

        MyBase.ShowHelp()
    End Sub

End Class
