Public Class frmExEarTraining_KeyChords
    Inherits frmExTemplate

    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()

    ''' <summary>
    ''' The gap between notes when a chord is arpeggiated, in milliseconds.
    ''' </summary>
    Private Const NotesDistanceMS As Integer = 80
    ''' <summary>
    ''' The pause between the end of the tonic chord and the start of the asked chord.
    ''' </summary>
    Private Const ChordsDistanceMS As Integer = 1000

    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' The index equals the chord's degree Number, 0 to 6. The button captions and CorrectAnswer
    ''' both come from this array, so answers match by text.
    ''' </summary>
    Private Numerals() As String = {"I", "II", "III", "IV", "V", "VI", "VII"}

#Region "Question Class"
    ''' <summary>
    ''' Note is the key's tonic, not the asked chord's root. Octave is 0 or 1 and lowers piano
    ''' voicings by 12 per step.
    ''' </summary>
    Public Class Question_Class
        Public Note As NotesEnum
        Public Scale As ScaleClass
        Public Chord As ChordClass_WithNote
        Public Tonic As ChordClass_WithNote
        Public Octave As Integer

        Public Sub New(ByVal Note As NotesEnum, ByVal Scale As ScaleClass, ByVal Chord As ChordClass_WithNote, ByVal Tonic As ChordClass_WithNote, ByVal Octave As Integer)
            Me.Note = Note : Me.Scale = Scale
            Me.Chord = Chord : Me.Tonic = Tonic
            Me.Octave = Octave
        End Sub
        Public Sub New()
        End Sub
    End Class
#End Region

#Region "Setting class"
    ''' <summary>
    ''' SelectedChannelID is 0 or 1 from the two channel radio buttons. SimultaneousHit plays chord
    ''' notes together instead of NotesDistanceMS apart.
    ''' </summary>
    Public Class Settings_Class
        Public SelectedNotes(11) As Boolean
        Public SelectedScales As New List(Of ScaleClass)
        Public SelectedChannelID As Integer
        Public SimultaneousHit As Boolean
        Public RenderChordType As ChordRenderType_Enum
    End Class
#End Region

    Private CurSettings As New Settings_Class
    ''' <summary>
    ''' Nothing is recorded unless QuestionsCounter - 1 is positive. For example, 3 correct with
    ''' QuestionsCounter 5 records 3 / 4 * 100 = 75.
    ''' </summary>
    Protected Overrides Sub AddResultsToDatabase()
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

    ''' <summary>
    ''' One question per degree of each selected key; the key's tonic chord is played first.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()
        ' Temp is a one-based VB Collection, so the push loop below runs from 1 to Count.
        Dim Temp As New Microsoft.VisualBasic.Collection, i, j As Integer
        With CurSettings
            For i = 0 To 11
                If .SelectedNotes(i) = True Then
                    For Each CurScale As ScaleClass In .SelectedScales
                        ' GetKeyChords also returns power and seventh chords, so one three-note
                        ' chord is kept per degree.
                        Dim Triads(6) As ChordClass_WithNote
                        For Each CurChord As ChordClass_WithNote In GetKeyChords(CType(i, NotesEnum), CurScale.Name, True, AccidentalsEnum.Both)
                            ' Only the first chord found for each degree is kept. Numbers above 6
                            ' are ignored, since Numerals has no entry for them.
                            If CurChord.Number <= 6 AndAlso CurChord.TotalIntervals = 2 AndAlso Triads(CurChord.Number) Is Nothing Then Triads(CurChord.Number) = CurChord
                        Next
                        If Not Triads(0) Is Nothing Then
                            For j = 0 To 6
                                ' Each question draws Octave at random as 0 or 1.
                                If Not Triads(j) Is Nothing Then Temp.Add(New Question_Class(CType(i, NotesEnum), CurScale, Triads(j), Triads(0), CInt(Int(Rnd() * 2))))
                            Next
                        End If
                    Next
                End If
            Next
        End With
        util_Class.RandomizeCollection(Temp)
        For i = 1 To Temp.Count : Questions.Push(Temp.Item(i)) : Next
    End Sub

    Protected Overrides Sub StartInitializeControls()
        ' Disposing a control removes it from its parent's Controls, so the loop runs from the end
        ' to avoid skipping items.
        For i As Integer = FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            FlowLayoutPanel1.Controls(i).Dispose()
        Next
        FlowLayoutPanel1.Controls.Clear()
        Dim Current As Button
        For Each Numeral As String In Numerals
            Current = New Button
            Current.Text = Numeral
            Current.AutoSize = True
            AddHandler Current.Click, AddressOf Answer_Click
            Me.FlowLayoutPanel1.Controls.Add(Current)
        Next
    End Sub

    Private Sub Answer_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.isRunning = False Then Exit Sub
        Dim CurButton As Button = CType(sender, Button)
        CheckAnswer(CurButton.Text)
    End Sub

    Protected Overrides Sub ShowCurrentQuestion()
        Dim CurControl As Control
        ' Buttons whose caption is already in TriedAnswers are disabled, and all others are
        ' re-enabled for the new question.
        For Each CurControl In Me.FlowLayoutPanel1.Controls
            If TypeOf CurControl Is Button Then
                Dim CurButton As Button = CType(CurControl, Button)
                Dim IsTried As Boolean = False
                For Each Item As String In TriedAnswers
                    If Item = CurButton.Text Then IsTried = True : Exit For
                Next
                CurButton.Enabled = Not IsTried
            End If
        Next
        Dim CurQuestion As Question_Class = CType(CurrentQuestion, Question_Class)
        Dim GlobalNoteAdd As Integer = Exercises.ExModule.ExercisesAddNote
        ' Piano voicings drop 12 per Octave, so Octave 1 plays everything 12 lower. Guitar
        ' voicings are never shifted.
        If CurSettings.RenderChordType = ChordRenderType_Enum.Piano Then GlobalNoteAdd -= CurQuestion.Octave * 12
        Dim NextTimeAdd As Integer = 0
        PlayChord(CurQuestion.Tonic, GlobalNoteAdd, NextTimeAdd)
        ' The asked chord follows the tonic after a pause, above it on the piano.
        NextTimeAdd += ChordsDistanceMS
        ' On the piano, a chord whose note value is below the tonic's is raised 12 so that it
        ' sounds above the tonic. For example, tonic note 7 and chord note 0 give +12.
        If CurSettings.RenderChordType = ChordRenderType_Enum.Piano AndAlso CurQuestion.Chord.Note < CurQuestion.Tonic.Note Then GlobalNoteAdd += 12
        PlayChord(CurQuestion.Chord, GlobalNoteAdd, NextTimeAdd)
        CorrectAnswer = Numerals(CurQuestion.Chord.Number)
    End Sub

    ''' <summary>
    ''' TimeMS is ByRef so the caller continues after the chord. For example, three notes
    ''' arpeggiated from 0 sound at 0, 80 and 160 and leave TimeMS at 240, which puts the second
    ''' chord at 1240. Played simultaneously, all three sound at 0 and the second chord starts at
    ''' 1000.
    ''' </summary>
    Private Sub PlayChord(ByVal Chord As ChordClass_WithNote, ByVal NoteAdd As Integer, ByRef TimeMS As Integer)
        For Each TheMidi As Integer In GetChord_MidiNotes(Chord.Note, Chord.Suffix, CurSettings.RenderChordType)
            PlayNote(CurSettings.SelectedChannelID, TheMidi + NoteAdd, 100, TimeMS)
            If CurSettings.SimultaneousHit = False Then TimeMS += NotesDistanceMS
        Next
    End Sub

    ''' <summary>
    ''' When nothing is checked, the first note is forced on, and the first "Major Scale" item is
    ''' checked if present, otherwise item 0.
    ''' </summary>
    Protected Overrides Sub ValidateSettings()
        If Me.CheckedListBox1.CheckedItems.Count = 0 Then Me.CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        If Me.CheckedListBox2.CheckedItems.Count = 0 AndAlso Me.CheckedListBox2.Items.Count > 0 Then
            ' The Major Scale is the default, or the first scale listed when there is none.
            Dim m As Integer = 0
            For i As Integer = 0 To CheckedListBox2.Items.Count - 1
                If CType(CheckedListBox2.Items(i), ScaleClass).Name = "Major Scale" Then m = i : Exit For
            Next
            Me.CheckedListBox2.SetItemCheckState(m, CheckState.Checked)
        End If
        Dim n As Integer
        With CurSettings
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            .SelectedScales.Clear()
            For Each n In CheckedListBox1.CheckedIndices
                .SelectedNotes(n) = True
            Next
            ' The ScaleClass items themselves are stored, so saving a preset keeps the scale
            ' objects and not only their names.
            For Each CurScale As ScaleClass In CheckedListBox2.CheckedItems
                .SelectedScales.Add(CurScale)
            Next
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
    ''' Scales are listed before the default preset loads, so the preset's scales can be checked.
    ''' </summary>
    Private Sub frmExEarTraining_KeyChords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PresetsBar = Me.CtrlPresetBar1
        Me.AllowRepeatQuestion = True
        For i As Integer = 0 To 11
            Me.CheckedListBox1.Items.Add(GetNoteCaption(CType(i, NotesEnum), Settings.AppSettings.[Global].DefaultAccidental), i = 0)
        Next
        LoadScales(False)
        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()
    End Sub
    ''' <summary>
    ''' Only seven-note scales are listed, matching the seven numerals. With PreserveSelection the
    ''' current checks are first captured into CurSettings and then reapplied to the rebuilt list.
    ''' </summary>
    Private Sub LoadScales(ByVal PreserveSelection As Boolean)
        If PreserveSelection Then ValidateSettings()
        CheckedListBox2.Items.Clear()
        For Each CurScale As ScaleClass In ScalesCollection
            If CurScale.TotalNotes = 7 Then CheckedListBox2.Items.Add(CurScale, False)
        Next
        If PreserveSelection Then PresetsBar_LoadPreset(CurSettings)
    End Sub
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim wSettings As Settings_Class = CType(wObj, Settings_Class)
        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox1)
        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox2)
        Dim i, j As Integer
        With wSettings
            For i = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                Me.CheckedListBox1.SetItemChecked(i, .SelectedNotes(i))
            Next
            For Each CurScale As ScaleClass In .SelectedScales
                For j = 0 To CheckedListBox2.Items.Count - 1
                    ' Scales are matched by ToString, so scale objects from a loaded preset still
                    ' match the listed items.
                    If CheckedListBox2.Items.Item(j).ToString = CurScale.ToString Then CheckedListBox2.SetItemChecked(j, True)
                Next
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
        ValidateSettings()
    End Sub
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = CurSettings
    End Sub
#End Region

    ''' <summary>
    ''' A running exercise is passed to BtnRUN_Click before the scale list is rebuilt. Entering
    ''' setup only does that.
    ''' </summary>
    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        If Msg = MessageClasses.Messages.ScaleList_Changed Or Msg = MessageClasses.Messages.ChordList_Changed Then
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
            LoadScales(True)
        ElseIf Msg = MessageClasses.Messages.EnterSetup Then
            If Me.isRunning = True Then BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.Icon = My.Resources.music16
        MinimumSize = New System.Drawing.Size(DPI.ScaleX(MinimumSize.Width), DPI.ScaleY(MinimumSize.Height))
        MaximumSize = New System.Drawing.Size(DPI.ScaleX(MaximumSize.Width), DPI.ScaleY(MaximumSize.Height))

        Me.Label5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message3", "Notes", "", "", "", "")
        Me.Label6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message6", "Scales", "", "", "", "")
        Me.Label7.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message12", "Sound:", "", "", "", "")
        Me.Label4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message19", "The key's I chord is played first. Which degree is the second chord ?", "", "", "", "")
        Me.CheckBox1.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message21", "Simultenous pick", "", "", "", "")
        Me.RadioButton4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message24", "Guitar", "", "", "", "")
        Me.RadioButton3.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message26", "Piano", "", "", "", "")
        Me.Label8.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message28", "Chord type:", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExEarTraining_KeyChords.Message30", "Ear training: Keys", "", "", "", "")

    End Sub

    ''' <summary>
    ''' The answer panel fills TabPage2 from its own top-left corner, less a small right and bottom
    ''' margin.
    ''' </summary>
    Private Sub frmExEarTraining_KeyChords_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        With Me.TabPage2
            FlowLayoutPanel1.Width = .ClientRectangle.Width - FlowLayoutPanel1.Left - 4
            FlowLayoutPanel1.Height = .ClientRectangle.Height - FlowLayoutPanel1.Top - 2
        End With
    End Sub

    ''' <summary>
    ''' A one-pixel width change at non-96 DPI raises Resize so the answer panel is laid out again.
    ''' </summary>
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then Me.Width = Me.Width + 1
    End Sub

    Protected Overrides Sub ShowHelp()
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
End Class
