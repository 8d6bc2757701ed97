Imports System.Threading
Public Class frmExTemplate

    'Holds a note to be played
    Public Class MidiNote_Class
        ''' <summary>
        ''' Only values from 1 to 127 reach this field.
        ''' </summary>
        Public MidiNoteN As Integer
        Public Vol As Integer
        ''' <summary>
        ''' Holds an absolute Environment.TickCount time, not a delay.
        ''' </summary>
        Public StimeMS As Integer
        Public ChannelID As Integer
    End Class

    'The following functions should be overriden in the derived classes

    'Verify setup data and raise error if not valid
    Protected Overridable Sub ValidateSettings()
    End Sub

    'Initialize exercise controls after clicking start button
    Protected Overridable Sub StartInitializeControls()
    End Sub

    'Do actions to unload form elements after clicking stop button
    Protected Overridable Sub UnloadControls()
    End Sub


    'Create NoQuestions questions and store into the Questions stack
    Protected Overridable Sub CreateQuestionsStack()

    End Sub

    'Show current question
    Protected Overridable Sub ShowCurrentQuestion()

    End Sub

    'Add current resuts to database
    Protected Overridable Sub AddResultsToDatabase()
    End Sub

    'Show help on demand
    Protected Overridable Sub ShowHelp()

    End Sub

    'Answer is invalid
    Protected Overridable Sub InvalidAnswer(ByVal Answer As Object)

    End Sub

    'Input variables for the exercise
    Protected l As Midi_Class     'Holds the Midi Object
    Protected CurrentQuestion As Object
    Protected NoQuestionsErrorMessage As String = MultiLNG_Class.GetCaption("frmExTemplate.Message1", "Error generating questions, please change the settings", "", "", "", "") 'Message to show when unable to generate questions
    Protected CorrectAnswer As Object       '? Right Answer
    Protected QuestionsCounter As Integer   'Current question number
    Protected CorrectAnswersCounter As Integer  'Correct answers counter
    Protected AllowRepeatQuestion As Boolean
    Protected AllowInvalidAnswers As Boolean = True
    Protected TriedAnswers As New Collection
    Protected NewQuestion As Boolean
    Protected Questions As New Stack 'Holds the list of remaining questions

    Protected Friend Sub PlayNote(ByVal ChannelID As Integer, ByVal MidiNoteN As Integer, ByVal Vol As Integer, Optional ByVal STimeMS As Integer = 0)
        ' MuteActiveNotes uses l too; before the first PlayNote the active list is empty, so l is
        ' never touched while still Nothing.
        If l Is Nothing Then l = Global_MidiObj
        ' Only MIDI note numbers 1 to 127 are played; 0 and out-of-range values are silently
        ' ignored.
        If MidiNoteN > 0 And MidiNoteN < 128 Then
            Dim x As New MidiNote_Class
            x.MidiNoteN = MidiNoteN
            ' Due time is absolute, in Environment.TickCount milliseconds: a 500 ms delay
            ' requested at tick 10000 becomes due at 10500.
            x.StimeMS = STimeMS + Environment.TickCount
            x.Vol = Vol
            x.ChannelID = ChannelID
            ' A delay of 0 sends note-on at once on the calling thread; any other value queues the
            ' note for the worker thread.
            If STimeMS = 0 Then   'Play note now
                If SingleNotePlayback Then MuteActiveNotes()
                SyncLock ThreadLock
                    l.msgNoteOn(ChannelID, MidiNoteN, Vol)
                    ActiveMidiNotes.Add(x)
                End SyncLock
            Else 'Play not at a later time
                SyncLock ThreadLock
                    PendingMidiNotes.Add(x)
                End SyncLock
                ' The worker thread is created on the first delayed note only and keeps polling
                ' until the form closes and sets endThread.
                If wThread Is Nothing Then
                    wThread = New Thread(AddressOf ThreadPROC)
                    wThread.Start()
                End If
            End If
        End If
    End Sub

    'Thread to start pending notes
    Dim wThread As Thread
    Dim ThreadLock As New Object
    Dim endThread As Boolean = False

    Dim PendingMidiNotes As New List(Of MidiNote_Class) 'Holds a list of pending notes to be played
    Dim ActiveMidiNotes As New List(Of MidiNote_Class) 'Holds a list of notes that are currenctly playing
    Protected SingleNotePlayback As Boolean = False 'Stop previous note when playing a new note

    Private Sub ThreadPROC()
        While Not endThread
            MidiTimer_Tick()
            ' Polling every 10 ms means a delayed note can start up to about 10 ms after its due
            ' time.
            Thread.Sleep(10)
        End While
    End Sub

    Private Sub MidiTimer_Tick()
        Dim i, ThisTick As Integer
        ThisTick = Environment.TickCount
        Dim outer As Boolean
        Do
            outer = False

            ' A note whose due time has passed is started here, and the note is then moved from
            ' PendingMidiNotes to ActiveMidiNotes.
            SyncLock ThreadLock
            For i = 0 To PendingMidiNotes.Count - 1
                If PendingMidiNotes(i).StimeMS <= ThisTick Then
                    If SingleNotePlayback Then MuteActiveNotes()
                    SyncLock ThreadLock
                        With PendingMidiNotes(i)
                            l.msgNoteOn(.ChannelID, .MidiNoteN, .Vol)
                        End With
                        ActiveMidiNotes.Add(PendingMidiNotes(i))
                        PendingMidiNotes.RemoveAt(i)
                        outer = True
                    End SyncLock
                    ' RemoveAt shifts the later items down, so the scan restarts from index 0
                    ' after every note it starts instead of continuing the loop.
                    Exit For
                End If
            Next
            End SyncLock
        Loop While outer


    End Sub

    Protected Sub MuteActiveNotes()
        SyncLock ThreadLock
            For Each NoteItem As MidiNote_Class In ActiveMidiNotes
                l.msgNoteOff(NoteItem.ChannelID, NoteItem.MidiNoteN)
            Next
            ActiveMidiNotes.Clear()
        End SyncLock
    End Sub

    Public isRunning As Boolean 'True if the exercises is running (started and hasn't been stopped by the user yet)
    Dim STime As Date 'Holds the exercise start time

    'Function to run when the user clicks START or STOP
    Protected Sub BtnRUN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRUN.Click
        If Not isRunning Then
            'Build the new set of exercises
            Questions.Clear()
            ' If this throws, isRunning is still False and nothing has been started.
            ValidateSettings() 'This function throws an error if not valid settings were provided
            CreateQuestionsStack()
            If Questions.Count = 0 Then  'Test if any Exercise can be created with the current settings
                MsgBox(NoQuestionsErrorMessage, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            BtnRUN.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message2", "Stop", "", "", "", "")  'Changes Start button to stop button

            BtnRUN.Image = My.Resources.stop_v2
            isRunning = True
            SyncLock ThreadLock
                PendingMidiNotes.Clear()
            End SyncLock

            QuestionsCounter = 0  'Restart questions counter

            CorrectAnswersCounter = 0  'Restart correct answers counter

            STime = Date.Now 'Store start time to calculate elapsed time

            StartInitializeControls()   'Initialize exercise specific controls

            ShowNextQuestion()  'Shows first question 

            TabControl1.SelectedTab = TabPage2

            Timer1.Enabled = True 'Start Elapsed Time Timer

        Else
            'When the user clicks stop this code is executed
            Label3.Visible = False

            AddResultsToDatabase() 'Add results to DB

            'Finishes the module
            btnRepeat.Visible = False

            BtnRUN.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message3", "Start", "", "", "", "") 'Changes stop to start

            BtnRUN.Image = My.Resources.Play

            isRunning = False
            ' Pending notes are cleared before muting so queued notes are not started after the
            ' active ones are silenced.
            SyncLock ThreadLock
                PendingMidiNotes.Clear()
            End SyncLock
            MuteActiveNotes()
            Timer1.Enabled = False
            UnloadControls()
        End If
    End Sub

    'Function is executed every time the user clicks on the piano
    'The function must check if the user clicked on the correct answer
    'Returns true if clicked on the correct answer
    'Return false when incorrect, no more tries are possible or game is not running
    Protected Function CheckAnswer(ByVal UserAnswer As Object) As Boolean

        If Not isRunning Then Exit Function

        CheckAnswer = False

        SyncLock ThreadLock
            PendingMidiNotes.Clear()
        End SyncLock
        MuteActiveNotes()

        ' Answers are compared by their ToString text, so CorrectAnswer must be set (not Nothing)
        ' before any answer arrives while running.
        If UserAnswer.ToString = CorrectAnswer.ToString Then 'Correct answer
            ' Only a correct answer on the first try counts; any wrong try sets NewQuestion to
            ' False for the rest of this question.
            If NewQuestion Then CorrectAnswersCounter += 1
            Label3.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message4", "Correct", "", "", "", "")
            Label3.ForeColor = Color.Green
            Label3.Visible = True
            Timer2.Enabled = False
            ' Disabling then enabling restarts the 5000 ms interval, so feedback stays visible 5 s
            ' after the latest answer.
            Timer2.Enabled = True
            ShowNextQuestion()  'Show next question
            CheckAnswer = True
        Else
            If AllowInvalidAnswers Then
                'Store invalid answer
                Label3.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message5", "Incorrect", "", "", "", "")
                Label3.ForeColor = Color.Red
                Label3.Visible = True
                Timer2.Enabled = False
                Timer2.Enabled = True

                TriedAnswers.Add(UserAnswer)
                InvalidAnswer(UserAnswer)
            End If

            'Shows the current question again 
            ShowCurrentQuestion()

            ' This is reset even when invalid answers are not shown, so a later correct answer
            ' still scores nothing.
            NewQuestion = False
        End If

    End Function

    'Show Next Question
    Protected Sub ShowNextQuestion()

        'Get new set of exercises if needed
        If Questions.Count = 0 Then
            CreateQuestionsStack()
            If Questions.Count = 0 Then
                MsgBox(NoQuestionsErrorMessage)
                ' isRunning is True here, so this call takes the stop branch and ends the
                ' exercise.
                BtnRUN_Click(Nothing, Nothing)
                Exit Sub
            End If
        End If

        'Remove current question from stack
        CurrentQuestion = Questions.Pop

        ' Tried answers belong to the current question only.
        TriedAnswers.Clear()
        NewQuestion = True

        'Show points in Caption
        If QuestionsCounter > 0 Then
            ' QuestionsCounter is incremented only after this text is built, so it counts answered
            ' questions, e.g. 3 of 4 gives 75%; the > 0 test avoids dividing by zero.
            Label1.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message6", "Correct answers: ", "", "", "", "") & CorrectAnswersCounter & MultiLNG_Class.GetCaption("frmExTemplate.Message7", " of ", "", "", "", "") & QuestionsCounter & " (" & CInt(CorrectAnswersCounter / QuestionsCounter * 100) & "%)"
        Else
            Label1.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message10", "Correct answers: ", "", "", "", "")
        End If


        'Shows repeat question button
        If AllowRepeatQuestion Then
            btnRepeat.Visible = True
        End If

        'Increases question counter
        QuestionsCounter += 1

        'Show new question
        ShowCurrentQuestion()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If isRunning Then
            Dim rtime As TimeSpan = Util_GetRunTime() 'Calculate elapsed time since start
            ' Total minutes are shown with seconds padded to two digits, so 65 s shows as 1:05.
            Label2.Text = MultiLNG_Class.GetCaption("frmExTemplate.Message11", "Time running: ", "", "", "", "") & Int(rtime.TotalMinutes) & ":" & rtime.Seconds.ToString("00")
        End If
    End Sub

    Protected Function Util_GetRunTime() As TimeSpan
        Return Date.Now.Subtract(STime)
    End Function

    'Do actions on form closed
    Protected Overridable Sub FormIsClosing()

    End Sub

    Private Sub frmExTemplate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If isRunning Then
            ' Stopping first stores the results and mutes notes before the worker thread is ended.
            BtnRUN_Click(Nothing, Nothing)
        End If

        If Not wThread Is Nothing Then
            endThread = True
            ' The join waits at most 1 s; closing goes on even if the thread has not finished.
            wThread.Join(1000)
        End If
        FormIsClosing()
    End Sub

    Private Sub frmExTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Declare Function PlaceLabelAd Lib "Insoft32.dll" (ByVal parent As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer) As Boolean

    Private Sub frmExTemplate_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Shown

        Dim tmp As Integer = 0

        Dim wTabControlBottom As Integer = 16 + tmp 'Gap between the bottom of the TabControl1 and the bottom of the form
        Dim wGap As Integer = 2
        Dim wGap2 As Integer = 2 + tmp

        ' At 96 DPI the gaps are used unscaled.
        If Not DPI Is Nothing AndAlso DPI.GetDpiX <> 96 Then 'Take into account DPI
            wTabControlBottom = DPI.ScaleY(wTabControlBottom)
            wGap = DPI.ScaleX(wGap)
            wGap2 = DPI.ScaleY(wGap2)
        End If

        'Set control positions and size according to the Form Size
        TabControl1.Width = Me.ClientRectangle.Width - BtnRUN.Width - wGap * 3
        TabControl1.Height = Me.ClientRectangle.Height - TabControl1.Top - wTabControlBottom
        BtnHelp.Top = Me.ClientRectangle.Height - BtnHelp.Height - wGap2
        BtnHelp.Left = Me.ClientRectangle.Width - BtnHelp.Width - wGap
        BtnRUN.Left = Me.ClientRectangle.Width - BtnRUN.Width - wGap
        btnRepeat.Left = Me.ClientRectangle.Width - btnRepeat.Width - wGap
        Label3.Left = Me.ClientRectangle.Width - Label3.Width - wGap

        Label1.Top = Me.ClientRectangle.Height - Label1.Height - wGap2
        Label2.Top = Me.ClientRectangle.Height - Label2.Height - wGap2

    End Sub

    Private Sub btnRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepeat.Click
        'Shows the current question again 
        ShowCurrentQuestion()
    End Sub

    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHelp.Click
        ShowHelp()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Label3.Visible = False
        Timer2.Enabled = False
    End Sub


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TabPage1.Text = MultiLNG_Class.GetCaption("frmExTemplate.TabPage1.Text", "Setup", "", "", "", "")
        TabPage2.Text = MultiLNG_Class.GetCaption("frmExTemplate.TabPage2.Text", "Exercise", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmExTemplate.Label1.Text", "Correct answers:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmExTemplate.Label2.Text", "Time running:", "", "", "", "")
        Label3.Text = MultiLNG_Class.GetCaption("frmExTemplate.Label3.Text", "Incorrect", "", "", "", "")
        btnRepeat.Text = MultiLNG_Class.GetCaption("frmExTemplate.btnRepeat.Text", "Repeat", "", "", "", "")


        ToolTip1.SetToolTip(btnRepeat, MultiLNG_Class.GetCaption("frmExTemplate.ToolTip1.Me.btnRepeat", "Repeat question", "", "", "", ""))
        ToolTip1.SetToolTip(BtnHelp, MultiLNG_Class.GetCaption("frmExTemplate.ToolTip1.Me.BtnHelp", "Show help", "", "", "", ""))
        BtnRUN.Text = MultiLNG_Class.GetCaption("frmExTemplate.BtnRUN.Text", "Start", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExTemplate.Text", "frmExTemplate", "", "", "", "")

    End Sub

End Class
