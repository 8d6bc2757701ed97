''' <summary>
''' Runs an interval ear-training exercise on top of frmExTemplate: the user ticks root notes and
''' intervals, ValidateSettings copies those ticks into CurSettings, CreateQuestionsStack turns each
''' ticked note and interval pair into one shuffled question, and ShowCurrentQuestion plays the two
''' notes. Answer buttons built from the ticked intervals pass their caption to CheckAnswer, which
''' is compared with the interval text stored in CorrectAnswer. CurSettings is the shared state read
''' by question building and playback, and it is swapped in and out through the preset bar. At the
''' end of a run, AddResultsToDatabase stores a percentage score in the exercise history.
''' </summary>
Public Class frmExEarTraining_Intervals1
    Inherits frmExTemplate

    ''' <summary>
    ''' Passed as the last PlayNote argument for the second note only when SimultaneousHit is off;
    ''' both notes otherwise get 0 there.
    ''' </summary>
    Const NotesDistanceMS As Integer = 800

    ''' <summary>
    ''' Its MessageReceived handler below stops a running exercise when EnterSetup is broadcast.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()

    Public Class Settings_Class 'Intervals
        ''' <summary>
        ''' Indexed like CheckedListBox1, which Load fills with 12 notes at positions 0 to 11.
        ''' </summary>
        Public SelectedNotes(11) As Boolean
        ''' <summary>
        ''' Indexed by position in CheckedListBox2, and CreateQuestionsStack reads the interval at
        ''' that same position.
        ''' </summary>
        Public SelectedIntervals(20) As Boolean
        Public SelectedChannelID As Integer
        Public SimultaneousHit As Boolean
    End Class

    Public Class Question_Class 'Intervals
        ''' <summary>
        ''' Octave is 0 or 1, and each unit lowers the played notes by 12 semitones.
        ''' </summary>
        Public Interval As IntervalClass
        Public Note As NotesEnum
        Public Octave As Integer

        Sub New(ByVal Note As NotesEnum, ByVal Interval As IntervalClass, ByVal Octave As Integer)
            Me.Interval = Interval
            Me.Note = Note
            Me.Octave = Octave
        End Sub

        Sub New()

        End Sub
    End Class

    Protected Overrides Sub AddResultsToDatabase()
        ' QuestionsCounter - 1 is the divisor, so nothing is stored and no message is sent when it
        ' is zero. For example, 7 correct answers with QuestionsCounter 11 gives 7 / 10 * 100 =
        ' 70.
        If Me.QuestionsCounter - 1 > 0 Then
            Dim tmpHist As New Exercises.History_Class
            tmpHist.Result = Math.Round((Me.CorrectAnswersCounter / (Me.QuestionsCounter - 1)) * 100)
            ' Stored as text in day/month/year order, not as a Date.
            tmpHist.RunDate = Date.Now().ToString("dd/MM/yyyy")
            Dim tmpTimeSpan As TimeSpan = Util_GetRunTime()
            tmpHist.RunTimeSecs = tmpTimeSpan.TotalSeconds()
            tmpHist.Title = Name
            Exercises.ExModule.History.Add(tmpHist)

            MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.Exercise_Finished)
        End If
    End Sub

    Protected Overrides Sub CreateQuestionsStack()
        Dim tmpCol As New Collection
        Dim i, j As Integer

        With CurSettings
            'Add Fix Question to the collection
            For i = 0 To 11
                If .SelectedNotes(i) = True Then
                    For j = 0 To .SelectedIntervals.GetUpperBound(0)
                        If .SelectedIntervals(j) Then
                            ' i becomes the note and j picks the interval item at the same index.
                            ' Rnd() * 2 truncated gives octave 0 or 1. For example, 2 notes and 3
                            ' intervals give 6 questions.
                            tmpCol.Add(New Question_Class(i, CheckedListBox2.Items(j), CInt(Int(Rnd() * (2)))))
                        End If
                    Next
                End If
            Next
        End With

        'Mix collection
        util_Class.RandomizeCollection(tmpCol)

        'Shift to Questions Array
        For i = 1 To tmpCol.Count
            ' Collection indexes start at 1, hence the 1 To Count loop.
            Questions.Push(tmpCol(i))
        Next
    End Sub

    Protected Overrides Sub StartInitializeControls()
        'Init Questions box
        For i As Integer = FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            FlowLayoutPanel1.Controls(i).Dispose()
        Next
        FlowLayoutPanel1.Controls.Clear()
        Dim ThisBtn As Button
        ' Button text is IntervalClass.ToString(), the same string ShowCurrentQuestion puts in
        ' CorrectAnswer, so answers are matched by caption.
        For Each ThisInt As IntervalClass In Me.CheckedListBox2.CheckedItems
            ThisBtn = New Button
            With ThisBtn
                .Text = ThisInt.ToString()
                .AutoSize = True
                AddHandler .Click, AddressOf Answer_Click
                FlowLayoutPanel1.Controls.Add(ThisBtn)
            End With
        Next
    End Sub

    Private Sub Answer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clicks outside a run are ignored.
        If isRunning = True Then
            Dim tmpBtn As Button = CType(sender, Button)
            Me.CheckAnswer(tmpBtn.Text)
        End If
    End Sub

    Protected Overrides Sub ShowCurrentQuestion()
        Dim ThisControl As Control
        For Each ThisControl In FlowLayoutPanel1.Controls
            If TypeOf (ThisControl) Is Button Then
                Dim ThisButton As Button = CType(ThisControl, Button)
                Dim IsTried As Boolean = False
                ' Buttons whose caption is already in TriedAnswers are disabled, so an answer
                ' already tried cannot be chosen again for this question. All others are
                ' re-enabled.
                For Each Str As String In Me.TriedAnswers
                    If Str = ThisButton.Text Then
                        IsTried = True : Exit For
                    End If
                Next

                If IsTried Then
                    ThisButton.Enabled = False
                Else
                    ThisButton.Enabled = True
                End If
            End If
        Next

        With CType(Me.CurrentQuestion, Question_Class)
            ' Example: Octave 1, ExercisesAddNote 0 and Note 2 give 60 - 12 + 0 + 2 = 50. The
            ' second note is then 50 plus the interval's HSteps.
            Dim NoteNR As Integer = (60 - .Octave * 12) + Exercises.ExModule.ExercisesAddNote + CType(.Note, Integer)

            PlayNote(CurSettings.SelectedChannelID, NoteNR, 100, 0)
            ' Both calls use the same channel, so only the last argument decides whether the
            ' second note sounds with the first or after NotesDistanceMS.
            If CurSettings.SimultaneousHit = True Then
                PlayNote(CurSettings.SelectedChannelID, NoteNR + .Interval.HSteps, 100, 0)
            Else
                PlayNote(CurSettings.SelectedChannelID, NoteNR + .Interval.HSteps, 100, NotesDistanceMS)
            End If

            Me.CorrectAnswer = .Interval.ToString()
        End With
    End Sub

    Protected Overrides Sub ValidateSettings()
        ' Empty selections fall back to the first note and to the intervals at positions 6 and 10,
        ' so CreateQuestionsStack still has pairs to build.
        If Me.CheckedListBox1.CheckedItems.Count = 0 Then
            Me.CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        End If
        If Me.CheckedListBox2.CheckedItems.Count = 0 Then
            Me.CheckedListBox2.SetItemCheckState(6, CheckState.Checked)
            Me.CheckedListBox2.SetItemCheckState(10, CheckState.Checked)
        End If


        Dim i As Integer
        With CurSettings
            ' Both arrays are cleared first, so entries that are no longer ticked do not stay true
            ' from an earlier call.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            Array.Clear(.SelectedIntervals, 0, .SelectedIntervals.Length)
            For Each i In CheckedListBox1.CheckedIndices()
                .SelectedNotes(i) = True
            Next

            For Each i In CheckedListBox2.CheckedIndices()
                .SelectedIntervals(i) = True
            Next

            If RadioButton1.Checked Then
                .SelectedChannelID = 0
            Else
                .SelectedChannelID = 1
            End If
            .SimultaneousHit = CheckBox1.Checked
        End With
    End Sub

    'Settings Presets Events
    Dim CurSettings As New Settings_Class
    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' All items are unticked, then the preset's flags are copied by index. Each loop's upper bound
    ''' goes through util_Class.FixBound with the list's range. ValidateSettings then rebuilds
    ''' CurSettings from the controls, including its fallbacks.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim TmpSettings As Settings_Class = wObj
        With TmpSettings
            util_Class.Uncheck_CheckedListBox_Items(CheckedListBox1)
            util_Class.Uncheck_CheckedListBox_Items(CheckedListBox2)
            Dim i As Integer
            For i = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                Me.CheckedListBox1.SetItemChecked(i, .SelectedNotes(i))
            Next
            For i = 0 To util_Class.FixBound(.SelectedIntervals.GetUpperBound(0), 0, Me.CheckedListBox2.Items.Count - 1)
                Me.CheckedListBox2.SetItemChecked(i, .SelectedIntervals(i))
            Next
            If .SelectedChannelID = 0 Then
                Me.RadioButton1.Checked = True
            Else
                Me.RadioButton2.Checked = True
            End If
            Me.CheckBox1.Checked = .SimultaneousHit
        End With
        ValidateSettings()
    End Sub
    ''' <summary>
    ''' CurSettings is a class instance, so wObj receives a reference to the same object, refreshed
    ''' from the controls first.
    ''' </summary>
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = CurSettings

    End Sub


    ''' <summary>
    ''' The lists must be filled before LoadDefaultPreset runs, because the LoadPreset handler ticks
    ''' items by index. Only the note at index 0 starts ticked.
    ''' </summary>
    Private Sub frmEarTraining_Intervals1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PresetsBar = CtrlPresetBar1
        Me.AllowRepeatQuestion = True
        Dim f As Boolean
        For i As Integer = 0 To 11
            f = (i = 0)
            CheckedListBox1.Items.Add(GetNoteCaption(CType(i, NotesEnum), Settings.AppSettings.Global.DefaultAccidental), f)
        Next

        Dim ThisInterval As IntervalClass
        For Each ThisInterval In Exercises.ExModule.IntervalsCollection
            CheckedListBox2.Items.Add(ThisInterval, False)
        Next


        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        ' Reuses the run button's click handler, with no sender or args, when EnterSetup arrives
        ' during a run.
        If Msg = MessageClasses.Messages.EnterSetup AndAlso isRunning = True Then
            Me.BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.music16
        ' Each caption is looked up by a form-specific key, with the English text passed
        ' alongside.
        Label5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Intervals1.Message3", "Notes", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Intervals1.Message6", "Intervals", "", "", "", "")
        Label7.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Intervals1.Message12", "Sound:", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Intervals1.Message19", "What's the interval between both notes ?", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Intervals1.Message21", "Simultenous pick", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Intervals1.Message23", "Ear Training: Intervals", "", "", "", "")

    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Fix 120 DPI Fonts Problem
        If DPI.GetDpiX <> 96 Then
            ' Changing Width by one pixel makes the form resize once after it is shown, whenever
            ' the horizontal DPI is not 96.
            Me.Width += 1
        End If
    End Sub

    Protected Overrides Sub ShowHelp()
        ' Opens the exercise manager help topic, then runs the base help behaviour.
        MainModule.Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub

End Class
