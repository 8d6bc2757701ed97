''' <summary>
''' A chord-recognition ear-training form: every selected root note is paired with every selected
''' chord type to make a shuffled stack of questions, each chord is played as MIDI notes, and there
''' is one answer button per checked chord type. Control values reach CurSettings through
''' ValidateSettings, and CreateQuestionsStack and ShowCurrentQuestion read them from there. The
''' preset bar round-trips a Settings_Class object: loading pushes it into the controls and then
''' revalidates, and saving revalidates and hands back CurSettings. A chord-list change message
''' reloads the chord list while keeping the selection by index.
''' </summary>
Public Class frmExEarTraining_ChordTypes1
    Inherits frmExTemplate

    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()

    ''' <summary>
    ''' Delay added between successive notes when they are not hit together, so a three-note chord
    ''' plays at offsets 0, 80 and 160 ms.
    ''' </summary>
    Private Const NotesDistanceMS As Integer = 80

    Private WithEvents PresetsBar As ctrlPresetBar

#Region "Question Class"
    ''' <summary>
    ''' One question: a root note, a chord type and an octave of 0 or 1. The octave is only applied
    ''' when the chord is rendered as piano.
    ''' </summary>
    Public Class Question_Class
        Public ChordType As ChordClass
        Public Note As NotesEnum
        Public Octave As Integer

        Public Sub New(ByVal Note As NotesEnum, ByVal ChordType As ChordClass, ByVal Octave As Integer)
            Me.ChordType = ChordType : Me.Note = Note
            Me.Octave = Octave
        End Sub
        Public Sub New()
        End Sub
    End Class
#End Region

#Region "Setting class"
    ''' <summary>
    ''' Its public fields are what the preset bar receives as a sample object and gets back on save.
    ''' </summary>
    Public Class Settings_Class
        ''' <summary>
        ''' Indexed 0 to 11 in the same order as the CheckedListBox1 note items.
        ''' </summary>
        Public SelectedNotes(11) As Boolean
        ''' <summary>
        ''' ValidateSettings resizes this to the chord list count plus one, so the last element is
        ''' never set by a checked index.
        ''' </summary>
        Public SelectedChordTypes(0) As Boolean
        Public SelectedChannelID As Integer
        Public SimultaneousHit As Boolean
        Public RenderChordType As ChordRenderType_Enum
    End Class
#End Region

    Private CurSettings As New Settings_Class
    Protected Overrides Sub AddResultsToDatabase()
        ' QuestionsCounter - 1 is used as the number of questions asked, so nothing is recorded
        ' when it is zero. For example, 7 correct with QuestionsCounter 11 gives 7 / 10 * 100 =
        ' 70.
        If QuestionsCounter - 1 <= 0 Then Exit Sub
        Dim Datas As New Exercises.History_Class
        Datas.Result = CInt((CorrectAnswersCounter / (QuestionsCounter - 1)) * 100)
        Datas.RunDate = Now.ToString("dd/MM/yyyy")
        Dim RunTime As TimeSpan = Util_GetRunTime()
        Datas.RunTimeSecs = CInt(RunTime.TotalSeconds)
        Datas.Title = Me.Name
        Exercises.ExModule.History.Add(Datas)
        MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.Exercise_Finished)
    End Sub

    Protected Overrides Sub CreateQuestionsStack()
        ' Temp is a 1-based VB Collection. For example, 2 selected notes and 3 selected chord
        ' types give 6 questions.
        Dim Temp As New Microsoft.VisualBasic.Collection, i, j As Integer
        With CurSettings
            For i = 0 To 11
                If .SelectedNotes(i) = True Then
                    For j = 0 To .SelectedChordTypes.GetUpperBound(0)
                        If .SelectedChordTypes(j) = True Then
                            ' Int(Rnd() * 2) yields 0 or 1, which picks the octave at random.
                            Temp.Add(New Question_Class(i, CheckedListBox2.Items(j), CInt(Int(Rnd() * 2))))
                        End If
                    Next
                End If
            Next
        End With
        util_Class.RandomizeCollection(Temp)
        ' Items are shuffled first and then pushed onto the stack, so the pop order is random.
        For i = 1 To Temp.Count : Questions.Push(Temp.Item(i)) : Next
    End Sub

    Protected Overrides Sub StartInitializeControls()
        ' The loop runs backward because disposing a child control removes it from the Controls
        ' collection, which would shift later indices.
        For i As Integer = FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            FlowLayoutPanel1.Controls(i).Dispose()
        Next
        FlowLayoutPanel1.Controls.Clear()
        Dim Current As Button, CurChord As ChordClass
        For Each CurChord In Me.CheckedListBox2.CheckedItems
            Current = New Button
            ' The button text is the chord's ToString, the same string ShowCurrentQuestion stores
            ' in CorrectAnswer, so CheckAnswer can compare the two as text.
            Current.Text = CurChord.ToString
            Current.AutoSize = True
            AddHandler Current.Click, AddressOf Answer_Click
            Me.FlowLayoutPanel1.Controls.Add(Current)
        Next
    End Sub

    Private Sub Answer_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Clicks are ignored unless an exercise is running.
        If Me.isRunning = False Then Exit Sub
        Dim CurButton As Button = CType(sender, Button)
        CheckAnswer(CurButton.Text)
    End Sub

    Protected Overrides Sub ShowCurrentQuestion()
        Dim CurControl As Control
        ' Buttons whose text appears in TriedAnswers are disabled and all others are re-enabled,
        ' so a repeated question cannot be answered twice with the same wrong choice.
        For Each CurControl In Me.FlowLayoutPanel1.Controls
            If TypeOf CurControl Is Button Then
                Dim CurButton As Button = CType(CurControl, Button)
                Dim IsTried As Boolean = False
                For Each Item As String In TriedAnswers
                    If Item = CurButton.Text Then IsTried = True : Exit For
                Next
                If IsTried = True Then
                    CurButton.Enabled = False
                Else
                    CurButton.Enabled = True
                End If
            End If
        Next
        Dim CurQuestion As Question_Class = CType(CurrentQuestion, Question_Class)
        Dim MidiNotesCollection As Microsoft.VisualBasic.Collection = GetChord_MidiNotes(CurQuestion.Note, CurQuestion.ChordType.Suffix, CurSettings.RenderChordType)
        Dim GlobalNoteAdd As Integer = Exercises.ExModule.ExercisesAddNote
        ' For piano rendering, octave 1 subtracts 12 semitones and plays the chord one octave
        ' lower. Guitar rendering ignores the octave.
        If CurSettings.RenderChordType = ChordRenderType_Enum.Piano Then GlobalNoteAdd -= CurQuestion.Octave * 12
        Dim NextTimeAdd As Integer = 0
        For Each TheMidi As Integer In MidiNotesCollection
            ' Simultaneous mode sends every note with delay 0. Otherwise each note's delay grows
            ' by NotesDistanceMS. Velocity is fixed at 100.
            If CurSettings.SimultaneousHit = True Then
                PlayNote(CurSettings.SelectedChannelID, TheMidi + GlobalNoteAdd, 100, 0)
            Else
                PlayNote(CurSettings.SelectedChannelID, TheMidi + GlobalNoteAdd, 100, NextTimeAdd)
                NextTimeAdd += NotesDistanceMS
            End If
        Next
        CorrectAnswer = CurQuestion.ChordType.ToString
    End Sub
    Protected Overrides Sub ValidateSettings()
        ' Item 0 of the note list is checked when no note is checked, so at least one root note is
        ' always available.
        If Me.CheckedListBox1.CheckedItems.Count = 0 Then Me.CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        If Me.CheckedListBox2.CheckedItems.Count = 0 AndAlso Me.CheckedListBox2.Items.Count > 0 Then
            ' When no chord type is checked, items 6 and 10 are checked as the default. A shorter
            ' list uses its last item in place of a missing one.
            Me.CheckedListBox2.SetItemCheckState(Math.Min(6, Me.CheckedListBox2.Items.Count - 1), CheckState.Checked)
            Me.CheckedListBox2.SetItemCheckState(Math.Min(10, Me.CheckedListBox2.Items.Count - 1), CheckState.Checked)
        End If
        Dim i As Integer
        With CurSettings
            ' Cleared first because the loops below only set the checked indices to True.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            ' ReDim without Preserve resets every element to False and makes Items.Count + 1
            ' elements.
            ReDim .SelectedChordTypes(CheckedListBox2.Items.Count)
            For Each i In CheckedListBox1.CheckedIndices
                .SelectedNotes(i) = True
            Next
            For Each i In CheckedListBox2.CheckedIndices
                .SelectedChordTypes(i) = True
            Next
            ' RadioButton1 maps to channel 0 and any other choice to channel 1. The same mapping
            ' is reversed in PresetsBar_LoadPreset.
            If RadioButton1.Checked = True Then
                .SelectedChannelID = 0
            Else
                .SelectedChannelID = 1
            End If
            If RadioButton3.Checked Then
                .RenderChordType = ChordRenderType_Enum.Piano
            Else
                .RenderChordType = ChordRenderType_Enum.Guitar
            End If
            .SimultaneousHit = CheckBox1.Checked
        End With
    End Sub

#Region "Preset bar related functions"
    ''' <summary>
    ''' Fills the note list with 12 captions with only the first one checked, loads the chords, and
    ''' points the preset bar at a folder named after this form before loading the default preset.
    ''' </summary>
    Private Sub frmEarTraining_Intervals1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PresetsBar = Me.CtrlPresetBar1
        Me.AllowRepeatQuestion = True
        For i As Integer = 0 To 11
            Dim CheckState As Boolean = False : If i = 0 Then CheckState = True
            Me.CheckedListBox1.Items.Add(GetNoteCaption(CType(i, NotesEnum), Settings.AppSettings.[Global].DefaultAccidental), CheckState)
        Next
        LoadChords(False)
        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()
    End Sub
    ''' <summary>
    ''' When PreserveSelection is set, the current checks are first captured into CurSettings. The
    ''' list is then rebuilt and the captured state is reapplied by index, so a reordered chord list
    ''' keeps positions rather than chords.
    ''' </summary>
    Private Sub LoadChords(PreserveSelection As Boolean)
        If PreserveSelection Then
            ValidateSettings()
        End If
        CheckedListBox2.Items.Clear()
        For Each CurChord As ChordClass In ChordsCollection
            CheckedListBox2.Items.Add(CurChord, False)
        Next
        If PreserveSelection Then
            PresetsBar_LoadPreset(CurSettings)
        End If
    End Sub
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        ' This local shadows the field. When LoadChords passes the field itself, the loops below
        ' read it before ValidateSettings at the end overwrites it from the controls.
        Dim CurSettings As Settings_Class = CType(wObj, Settings_Class)
        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox1)
        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox2)
        Dim i, j As Integer
        With CurSettings
            ' FixBound keeps the loop inside the 12 note items even if a stored array has a
            ' different size.
            For i = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                Me.CheckedListBox1.SetItemChecked(i, .SelectedNotes(i))
            Next
            ' Clamping to Items.Count - 1 skips the extra trailing element and any stored entries
            ' past the end of a shorter chord list.
            For j = 0 To util_Class.FixBound(.SelectedChordTypes.GetUpperBound(0), 0, CheckedListBox2.Items.Count - 1)
                Me.CheckedListBox2.SetItemChecked(j, .SelectedChordTypes(j))
            Next
            Me.CheckBox1.Checked = .SimultaneousHit
            If .SelectedChannelID = 0 Then
                Me.RadioButton1.Checked = True
            Else
                Me.RadioButton2.Checked = True
            End If
            If .RenderChordType = ChordRenderType_Enum.Piano Then
                Me.RadioButton3.Checked = True
            Else
                Me.RadioButton4.Checked = True
            End If
        End With
        ' Revalidating copies the applied state back into the CurSettings field and fills in
        ' defaults when nothing ended up checked.
        ValidateSettings()
    End Sub
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        ' The preset bar receives the CurSettings field object through the ByRef parameter.
        wObj = CurSettings
    End Sub
#End Region

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        If Msg = MessageClasses.Messages.ChordList_Changed Then
            ' A running exercise gets a BtnRUN_Click call before the chord list is rebuilt, since
            ' the answer buttons and questions refer to the old list.
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
            LoadChords(True)
        ElseIf Msg = MessageClasses.Messages.EnterSetup Then
            If Me.isRunning = True Then BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.Icon = My.Resources.music16
        ' The designer size limits are scaled to the current DPI.
        MinimumSize = New System.Drawing.Size(DPI.ScaleX(MinimumSize.Width), DPI.ScaleY(MinimumSize.Height))
        MaximumSize = New System.Drawing.Size(DPI.ScaleX(MaximumSize.Width), DPI.ScaleY(MaximumSize.Height))

        ' translate the form !
        Me.Label5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message3", "Notes", "", "", "", "")
        Me.Label6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message6", "Chords", "", "", "", "")
        Me.Label7.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message12", "Sound:", "", "", "", "")
        Me.Label4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message19", "What type of chord it is ?", "", "", "", "")
        Me.CheckBox1.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message21", "Simultenous pick", "", "", "", "")
        Me.RadioButton4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message24", "Guitar", "", "", "", "")
        Me.RadioButton3.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message26", "Piano", "", "", "", "")
        Me.Label8.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message28", "Chord type:", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExEarTraining_ChordTypes1.Message30", "Ear training: Chords recognition", "", "", "", "")

    End Sub

    Private Sub frmExEarTraining_ChordTypes1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        With Me.TabPage2
            ' The answer panel is stretched to fill the tab page, leaving 4 pixels on the right
            ' and 2 at the bottom.
            FlowLayoutPanel1.Width = .ClientRectangle.Width - FlowLayoutPanel1.Left - 4
            FlowLayoutPanel1.Height = .ClientRectangle.Height - FlowLayoutPanel1.Top - 2
        End With
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' hack dpi
        If DPI.GetDpiX <> 96 Then Me.Width = Me.Width + 1
    End Sub

    Protected Overrides Sub ShowHelp()
        ' The exercise manager help topic is shown before the base behaviour runs.
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
End Class
