' A fretboard note-naming drill: one fret inside a chosen string and fret area is marked, and the
' user names its note on a piano control. Setup runs from the instrument combo, which fills the
' tuning combo and sizes the area spinners; ValidateSettings then copies the controls into
' CurSettings. CreateQuestionsStack reads CurSettings and the two combos to build a shuffled stack
' of Question_Class items, and ShowCurrentQuestion draws and optionally plays each one. The preset
' bar saves and loads Settings_Class objects, so the controls, CurSettings and presets must stay
' in step.
Imports selviZo.MessageClasses
Imports selviZo.Exercises
Public Class frmEx_FretboardNotes2
    Inherits frmExTemplate

    Private WithEvents MsgHandler As selviZo.MessageClasses.MsgHandler = MsgManager.CreateNewHandler()
    Private WithEvents PresetsBar As ctrlPresetBar
    Private Midi As New Instrument_midi_Class()
    Public ExerciseMode As Integer = 1

    Protected Overrides Sub FormIsClosing()
        ' Releases the MIDI player when the form closes, since Midi lives for the whole form.
        Midi.Free()
    End Sub

    ''' <summary>
    ''' One question: the note at a string and fret position. Only the three-argument constructor
    ''' fills Note, StringN and FretN; Accidental is set separately in CreateQuestionsStack.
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
    ''' Setup snapshot used both for question generation and as the preset object. SelectedNotes has
    ''' indexes 0 to 11, in the same order as the CheckedListBox1 items, and after ValidateSettings
    ''' Fret1 &lt;= Fret2 and String1 &lt;= String2.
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
    ''' Filled only by ValidateSettings; question generation reads this rather than the live
    ''' controls.
    ''' </summary>
    Private CurSettings As New Settings_Class

    Private Sub frmEx_FretboardNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PresetsBar = Me.CtrlPresetBar1
        Me.AllowRepeatQuestion = True

        ' Twelve note entries, with only the first pre-checked, so a fresh form always has at
        ' least one selected note.
        For I As Integer = 0 To 11
            Dim IsChecked As Boolean = (I = 0)
            Me.CheckedListBox1.Items.Add(GetNoteCaption(I, Settings.AppSettings.Global.DefaultAccidental), IsChecked)
        Next

        ' PreserveSelection is False here, so no item is selected until the saved
        ' DefaultInstrumentID is restored on the next line.
        Me.UpdateCombo1(False)
        If DefaultInstrumentID <> "" Then StringObjClass.SelectItem(Me.ComboBox1, "", DefaultInstrumentID)

        ' SampleTypeObject gives the preset bar the type to store, and Path keeps each form's
        ' presets in its own folder under the settings path.
        Me.PresetsBar.SampleTypeObject = New Settings_Class()
        Me.PresetsBar.Path = My.Settings.SettingsPath + "\" + Me.Name
        Me.PresetsBar.LoadDefaultPreset()

        ' Val parses with a "." decimal separator, matching the Str calls that save the zoom, and
        ' ignores the leading space Str adds.
        Dim ZoomFactor As Single = Val(Settings.AppSettings.FormsSettings.GetValue(Me, "ZoomFactor", "1"))
        Me.CtrlAutomatedFretboard1.ZoomFactor = ZoomFactor

        Me.frmEx_FretboardNotes_Resize(Nothing, Nothing)
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As selviZo.MessageClasses.Messages) Handles MsgHandler.MessageReceived
        If Msg = Messages.Instrument_Changed Or Msg = Messages.Tunning_Changed Then
            'we recreate a new tuning collection so all items are different from the past
            'we must update the tunning combobox on resume
            If Me.isRunning Then Me.BtnRUN_Click(Nothing, Nothing)
            Me.UpdateCombo1(True)
        ElseIf Msg = Messages.EnterSetup Then
            If Me.isRunning Then Me.BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub UpdateCombo1(ByVal PreserveSelection As Boolean)
        Dim Tmp As Object
        ' Keeps the current item so it can be reselected after the list is rebuilt; if it no
        ' longer exists the first instrument is selected instead.
        If PreserveSelection Then Tmp = Me.ComboBox1.SelectedItem

        Me.ComboBox1.Items.Clear()

        Dim A(NotesStuffModule.InstrumentsCollection.Count - 1) As StringObjClass
        Dim I As Integer = 0
        Dim W As Instrument_Class

        For Each W In NotesStuffModule.InstrumentsCollection
            A(I) = New StringObjClass(W.TranslatedName, W.ID)
            I = I + 1
        Next

        ' Sorting uses StringObjClass's own ordering, so instruments show in the order of their
        ' translated names.
        Array.Sort(A)

        For I = 0 To NotesStuffModule.InstrumentsCollection.Count - 1
            Me.ComboBox1.Items.Add(A(I))
        Next

        If PreserveSelection Then
            If Tmp Is Nothing OrElse Not Me.ComboBox1.Items.Contains(Tmp) Then
                Me.ComboBox1.SelectedIndex = 0 'select the first item
            Else
                Me.ComboBox1.SelectedItem = Tmp
            End If
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Me.ComboBox1.SelectedItem Is Nothing Then Exit Sub

        ' Each combo item's Tag holds the ID, and the displayed text is the translated name.
        Dim ID As String = CType(Me.ComboBox1.SelectedItem, StringObjClass).Tag
        Me.CtrlGuitarLayout1.InstrumentID = ID
        Me.CtrlAutomatedFretboard1.SetInstrument(ID)
        DefaultInstrumentID = ID

        Dim S_InstrumentID As String = ID
        Me.ComboBox2.Items.Clear()

        Dim A(NotesStuffModule.TuningCollection.Count - 1) As StringObjClass
        Dim I As Integer = 0
        Dim W As Instrument_Tuning_Class

        For Each W In NotesStuffModule.TuningCollection
            If LCase(W.InstrumentID) = LCase(S_InstrumentID) Then
                A(I) = New StringObjClass(W.TranslatedName, W.ID)
                I = I + 1
            End If
        Next

        ReDim Preserve A(I - 1)
        Array.Sort(A)

        For I = 0 To A.GetUpperBound(0)
            Me.ComboBox2.Items.Add(A(I))
        Next

        Dim Instr As Instrument_Class = GetInstrument_ByID(S_InstrumentID, False)
        ' Reselects the tuning last remembered for this instrument, which
        ' ComboBox2_SelectedIndexChanged keeps up to date.
        Dim Tun As Instrument_Tuning_Class = GetInstrumentTuning_ByID(Instr.LastTuningID, Instr.ID, True, False)
        StringObjClass.SelectItem(Me.ComboBox2, "", Tun.ID)

        ' Fret1's maximum is one below Fret2's.
        Me.NumericUpDown1.Maximum = Instr.TotalFretsN - 1
        Me.NumericUpDown2.Maximum = Instr.TotalFretsN
        Me.NumericUpDown3.Maximum = Instr.TotalStringsN
        Me.NumericUpDown4.Maximum = Instr.TotalStringsN

        ' Redraws the single highlighted box so it matches the spinners for the newly chosen
        ' instrument.
        Dim MyBox As New ctrlGuitarLayout.Box_Class
        MyBox.Fret1 = Me.NumericUpDown1.Value
        MyBox.Fret2 = Me.NumericUpDown2.Value
        MyBox.String1 = Me.NumericUpDown3.Value
        MyBox.String2 = Me.NumericUpDown4.Value

        Me.CtrlGuitarLayout1.Boxes.Clear()
        Me.CtrlGuitarLayout1.Boxes.Add(MyBox)

        Me.CtrlGuitarLayout1.Invalidate()
    End Sub

    Private Sub NumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged, NumericUpDown4.ValueChanged
        Dim Ctrl As NumericUpDown = sender
        ' Keeps Fret1 <= Fret2 and a span of at most 11 frets. Setting the other spinner raises
        ' this handler again, which redraws the box, so the first two branches just exit. Example:
        ' with Fret1 at 3, raising Fret2 to 20 gives a span of 17, so Fret1 becomes 9; the nested
        ' call sees a span of exactly 11 and redraws.
        If Ctrl.Name = "NumericUpDown1" AndAlso Me.NumericUpDown1.Value > Me.NumericUpDown2.Value Then
            Me.NumericUpDown2.Value = Me.NumericUpDown1.Value
            Exit Sub
        ElseIf Ctrl.Name = "NumericUpDown2" AndAlso Me.NumericUpDown2.Value < Me.NumericUpDown1.Value Then
            Me.NumericUpDown1.Value = Me.NumericUpDown2.Value
            Exit Sub
        ElseIf Ctrl.Name = "NumericUpDown1" OrElse Ctrl.Name = "NumericUpDown2" Then
            'si il y a trop d'écart entre les 2 fret, il faut ajuster
            If Math.Abs(Me.NumericUpDown2.Value - Me.NumericUpDown1.Value) > 11 Then
                If Ctrl.Name = "NumericUpDown1" Then
                    Me.NumericUpDown2.Value = Me.NumericUpDown1.Value + 11
                Else
                    Me.NumericUpDown1.Value = Me.NumericUpDown2.Value - 11
                End If
            End If
        End If

        ' The box shows the exercise area on the layout control; String values are not reordered
        ' here, ValidateSettings swaps them.
        Dim MyBox As New ctrlGuitarLayout.Box_Class
        MyBox.Fret1 = Me.NumericUpDown1.Value
        MyBox.Fret2 = Me.NumericUpDown2.Value
        MyBox.String1 = Me.NumericUpDown3.Value
        MyBox.String2 = Me.NumericUpDown4.Value

        Me.CtrlGuitarLayout1.Boxes.Clear()
        Me.CtrlGuitarLayout1.Boxes.Add(MyBox)
        Me.CtrlGuitarLayout1.Invalidate()
    End Sub

    Private Sub frmEx_FretboardNotes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize can fire before InitializeComponent has created the fretboard, so nothing is laid
        ' out until it exists.
        If Me.CtrlAutomatedFretboard1 Is Nothing = False Then
            Dim CL As TabPage = Me.TabControl1.SelectedTab
            Dim ClientWidth As Integer = CL.ClientRectangle.Width

            ' The fretboard leaves a 22-pixel margin scaled for DPI, Panel1 is right-aligned with
            ' it and the piano is centred. Example at 96 DPI with an 800-pixel tab: the fretboard
            ' is 778 wide and the piano's left is 389 minus half its width.
            Me.CtrlAutomatedFretboard1.Width = ClientWidth - DPI.ScaleX(22)
            Me.Panel1.Left = Me.CtrlAutomatedFretboard1.Left + Me.CtrlAutomatedFretboard1.Width - Me.Panel1.Width
            Me.CtrlPianoNotes1.Left = (ClientWidth - DPI.ScaleX(22)) \ 2 - Me.CtrlPianoNotes1.Width \ 2
        End If
    End Sub

    Private Sub frmEx_FretboardNotes_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Settings.AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)
    End Sub

    Protected Overrides Sub ValidateSettings()
        ' Forces the first note on when none is checked, so SelectedNotes never ends up all False.
        If Me.CheckedListBox1.CheckedItems.Count = 0 Then Me.CheckedListBox1.SetItemCheckState(0, CheckState.Checked)

        'Notes
        With Me.CurSettings

            Dim I As Integer
            ' Cleared first so notes unchecked since the last call do not stay selected.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            For Each I In Me.CheckedListBox1.CheckedIndices
                .SelectedNotes(I) = True
            Next
            .PlayNotes = Me.CheckBox1.Checked
            .SelectedAccidental = AccidentalsEnum.Both

            'Fret e Strings
            .Fret1 = Me.NumericUpDown1.Value
            .Fret2 = Me.NumericUpDown2.Value
            ' Swapping guards presets or spinner values that arrive in reverse order.
            If .Fret1 > .Fret2 Then util_Class.Swap(.Fret1, .Fret2)
            .String1 = Me.NumericUpDown3.Value
            .String2 = Me.NumericUpDown4.Value
            If .String1 > .String2 Then util_Class.Swap(.String1, .String2)
        End With
    End Sub

    Protected Overrides Sub AddResultsToDatabase()
        If Me.QuestionsCounter - 1 > 0 Then
            'we can safely add the result to the database only if at least one question has been added to the history
            Dim History As New selviZo.Exercises.History_Class
            ' Divides by QuestionsCounter minus one, so the guard above requires at least two.
            ' Example: 8 correct with QuestionsCounter at 11 gives 8 / 10 * 100 = 80; CInt rounds
            ' any fraction.
            History.Result = CInt(Me.CorrectAnswersCounter / (Me.QuestionsCounter - 1) * 100)
            History.RunDate = Date.Now.ToString("dd/MM/yyyy")

            Dim RunTime As TimeSpan = Me.Util_GetRunTime()
            History.RunTimeSecs = RunTime.TotalSeconds

            History.Title = Me.Name
            selviZo.Exercises.ExModule.History.Add(History)
            MsgManager.SendMessage(Messages.Exercise_Finished)
        End If
    End Sub

    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        ' This local shadows the CurSettings field; the field is refreshed by the ValidateSettings
        ' call at the end.
        Dim CurSettings As Settings_Class = wObj

        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox1)

        With CurSettings
            Dim I As Integer
            ' FixBound caps the loop at 11, so a stored array larger than the twelve list items
            ' cannot index past them.
            For I = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                Me.CheckedListBox1.SetItemChecked(I, .SelectedNotes(I))
            Next

            Me.CheckBox1.Checked = .PlayNotes

            ' Clamps the stored values to the current instrument's spinner limits, since a preset
            ' may come from an instrument with more frets or strings.
            Me.NumericUpDown1.Value = util_Class.FixBound(.Fret1, 0, Me.NumericUpDown1.Maximum)
            Me.NumericUpDown2.Value = util_Class.FixBound(.Fret2, 0, Me.NumericUpDown2.Maximum)
            Me.NumericUpDown3.Value = util_Class.FixBound(.String1, 1, Me.NumericUpDown3.Maximum)
            Me.NumericUpDown4.Value = util_Class.FixBound(.String2, 1, Me.NumericUpDown4.Maximum)
        End With

        Me.ValidateSettings()
    End Sub

    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        Me.ValidateSettings()
        ' Gives the preset bar the live CurSettings object, refreshed just above from the
        ' controls.
        wObj = Me.CurSettings
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If Me.ComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Me.ComboBox2.SelectedItem Is Nothing = False Then
            Dim InstrID As String = CType(Me.ComboBox1.SelectedItem, StringObjClass).Tag
            Dim Instr As Instrument_Class = GetInstrument_ByID(InstrID, False)
            ' Remembers the chosen tuning on the instrument, so selecting this instrument again
            ' restores it.
            Instr.LastTuningID = CType(Me.ComboBox2.SelectedItem, StringObjClass).Tag
        End If
    End Sub

    Protected Overrides Sub CreateQuestionsStack()
        ' The ComboBox1 check always runs; on this path no questions are pushed.
        If Me.ComboBox1.SelectedItem Is Nothing Or Me.ComboBox2.SelectedItem Is Nothing Then
            MsgBox(MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message49", "Please select an instrument and a tuning", "", "", "", ""))
            Exit Sub
        End If

        Dim MyStringList As New Collection()
        Dim Instr As Instrument_Class = GetInstrument_ByID(CType(Me.ComboBox1.SelectedItem, StringObjClass).Tag, False)
        Dim Tun As Instrument_Tuning_Class = GetInstrumentTuning_ByID(CType(Me.ComboBox2.SelectedItem, StringObjClass).Tag, CType(Me.ComboBox1.SelectedItem, StringObjClass).Tag, False, False)

        If Tun Is Nothing Then
            MsgBox(MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message50", "Invalid tuning", "", "", "", ""))
            Exit Sub
        End If

        With Me.CurSettings
            Dim I, J As Integer
            For I = .String1 To .String2
                For J = .Fret1 To .Fret2
                    ' Positions the instrument reports as invalid are skipped, so an area can
                    ' yield fewer questions than strings times frets.
                    If Instr.IsValidFret(I, J) Then
                        ' The string's tuning plus the fret number gives a MIDI note, which is
                        ' reduced to a note index used in SelectedNotes; it must fall between 0
                        ' and 11.
                        Dim B As Integer = GetNote_FromMidiNote(Tun.StringTuning(I) + J)
                        If .SelectedNotes(B) Then
                            Dim C As New Question_Class(B, I, J)
                            ' Int(Rnd() * 2) yields 0 or 1, stored as the accidental value for
                            ' that question.
                            C.Accidental = Int(Rnd() * 2)
                            MyStringList.Add(C)
                        End If
                    End If
                Next
            Next
        End With

        ' The collection is shuffled before pushing, so the stack's last-in-first-out order is
        ' still random; Collection indexes start at 1, hence the loop bounds.
        util_Class.RandomizeCollection(MyStringList)

        For I As Integer = 1 To MyStringList.Count
            Me.Questions.Push(MyStringList(I))
        Next
    End Sub

    Protected Overrides Sub ShowCurrentQuestion()
        Dim Ques As Question_Class = Me.CurrentQuestion

        ' With no tried answers every piano key is re-enabled; each wrong answer already tried
        ' stays disabled.
        If Me.TriedAnswers.Count = 0 Then Me.CtrlPianoNotes1.SetAllNotesStatus(True)
        For Each I As Integer In Me.TriedAnswers
            Me.CtrlPianoNotes1.SetNoteStatus(CNote(I), False)
        Next
        If Me.CurSettings.PlayNotes Then
            ' Muting first stops the previous question's note from ringing under the new one; 100
            ' is the velocity.
            Me.Midi.MuteActiveNotes()
            Me.Midi.PlayFret(Ques.StringN, Ques.FretN, 100)
        End If

        Dim Item As New ctrlFretboard_Item_Class
        With Item
            .Text = ""
            .Colors = ctrlFretboard_Item_Colors.DefaultItemColor
            .DrawMode = selviZo.PrivateTypes.ctrlFretboard_DrawMode_Enum.Circle
            .FretObj = New FretInfo_Class(Ques.StringN, Ques.FretN, Ques.Note)
        End With
        ' Clearing first leaves exactly one circle marker on the fretboard.
        Me.CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Clear()
        Me.CtrlAutomatedFretboard1.CtrlFretboard1.ItemList.Add(Item)
        Me.CtrlAutomatedFretboard1.CtrlFretboard1.CenterView(True)

        ' Stored as an integer note so it matches the CInt(Note) that the piano handler passes to
        ' CheckAnswer.
        Me.CorrectAnswer = CInt(Ques.Note)
    End Sub

    Protected Overrides Sub StartInitializeControls()
        If Me.ComboBox1.SelectedItem Is Nothing Or Me.ComboBox2.SelectedItem Is Nothing Then Exit Sub

        Me.Midi.InstrumentID = CType(Me.ComboBox1.SelectedItem, StringObjClass).Tag
        Me.Midi.TuningID = CType(Me.ComboBox2.SelectedItem, StringObjClass).Tag

        ' ExerciseMode starts at 1, so this fret list and the fret-click answers run only if
        ' another caller sets it to 0; then every string and fret in the area becomes clickable.
        If Me.ExerciseMode = 0 Then
            With Me.CtrlAutomatedFretboard1.CtrlFretboard1.FretObjList
                .Clear()
                Dim StringN, FretN As Integer
                For StringN = Me.CurSettings.String1 To Me.CurSettings.String2
                    For FretN = Me.CurSettings.Fret1 To Me.CurSettings.Fret2
                        Dim Item As New FretInfo_Class
                        Item.FretN = FretN
                        Item.StringN = StringN
                        .Add(Item)
                    Next
                Next
            End With
        End If
    End Sub

    Private Sub CtrlAutomatedFretboard1_FretClicked(ByVal fret As FretInfo_Class) Handles CtrlAutomatedFretboard1.FretClicked
        If Me.ExerciseMode = 0 Then
            ' In that mode the answer is a "string;fret" text, for example "3;5", rather than a
            ' note number.
            Me.CheckAnswer(fret.StringN & ";" & fret.FretN)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Zoom moves in 0.25 steps; starting from 1 it can rise to 1.25 and, via Button2, fall to
        ' 0.5. Each change is saved for the next load.
        If Me.CtrlAutomatedFretboard1.ZoomFactor < 1.25 Then
            Me.CtrlAutomatedFretboard1.ZoomFactor += 0.25
            Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(Me.CtrlAutomatedFretboard1.ZoomFactor))
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.CtrlAutomatedFretboard1.ZoomFactor > 0.5 Then
            Me.CtrlAutomatedFretboard1.ZoomFactor -= 0.25
            Settings.AppSettings.FormsSettings.SetValue(Me, "ZoomFactor", Str(Me.CtrlAutomatedFretboard1.ZoomFactor))
        End If
    End Sub

    Private Sub CtrlPianoNotes1_NoteClicked(ByVal Note As NotesEnum) Handles CtrlPianoNotes1.NoteClicked
        Me.CheckAnswer(CInt(Note))
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' The saved size is applied first, then the designer's minimum and maximum sizes are
        ' scaled for the current DPI.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        util_Class.SetSavedWindowsSize(Me)
        Me.MinimumSize = New System.Drawing.Size(DPI.ScaleX(Me.MinimumSize.Width), DPI.ScaleY(Me.MinimumSize.Height))
        Me.MaximumSize = New System.Drawing.Size(DPI.ScaleX(Me.MaximumSize.Width), DPI.ScaleY(Me.MaximumSize.Height))

        'traduzione hardcoded caption
        Me.Label5.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message3", "Notes", "", "", "", "")
        Me.Label4.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message8", "Instrument", "", "", "", "")
        Me.Label6.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message10", "Tuning", "", "", "", "")
        Me.Label7.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message12", "Exercise area:", "", "", "", "")
        Me.Label8.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message14", "Frets", "", "", "", "")
        Me.Label9.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message16", "to", "", "", "", "")
        Me.Label10.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message20", "Strings", "", "", "", "")
        Me.Label11.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message22", "to", "", "", "", "")
        ' Tag holds the fret-click prompt and Text the piano prompt.
        Me.Label12.Tag = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message27", "Where's X in the highlighted string ? (click on the fret)", "", "", "", "")
        Me.Label12.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message28", "Which note is this ? (click the corresponding piano key)", "", "", "", "")
        Me.CheckBox1.Text = MultiLNG_Class.GetCaption("frmEx_FretboardNotes2.Message30", "Play notes", "", "", "", "")
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Away from 96 DPI a one-pixel width change raises Resize; at 96 DPI the layout routine is
        ' called directly.
        If DPI.GetDpiX() <> 96 Then
            Me.Width = Me.Width + 1
        Else
            Me.frmEx_FretboardNotes_Resize(Nothing, Nothing) 'senno non re-disegna i controlli ?!?!?!?!
        End If
    End Sub

    Protected Overrides Sub ShowHelp()
        ' Opens the exercise help topic, then runs the base form's help handling.
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
End Class
