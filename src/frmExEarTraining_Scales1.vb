' Runs an ear-training exercise that plays a scale from a chosen root note and asks which scale it
' was. The user's choices of root notes, scales and play direction are gathered by
' ValidateSettings into CurSettings, which is the state shared by preset saving, preset loading
' and question building. CreateQuestionsStack turns that state into a shuffled stack of
' note-and-scale questions. StartInitializeControls builds one answer button per checked scale.
' ShowCurrentQuestion plays the current question and stores the scale's text as the answer that
' the buttons' text is compared against.
Imports selviZo.MessageClasses
Imports selviZo.Exercises
Imports selviZo.Settings

Public Class frmExEarTraining_Scales1

    ''' <summary>
    ''' Gap in milliseconds between the start offsets of successive notes, so the offsets run 0,
    ''' 250, 500 and so on.
    ''' </summary>
    Private Const NotesDistanceMS As Integer = 250
    Private WithEvents MsgHandler As MsgHandler = MsgManager.CreateNewHandler()
    ''' <summary>
    ''' Written only by ValidateSettings and read when questions are built, so it mirrors the
    ''' controls only after ValidateSettings has run.
    ''' </summary>
    Private CurSettings As New Settings_Class

    Private WithEvents PresetsBar As ctrlPresetBar

    Private Sub frm_ExScales1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.PresetsBar = CtrlPresetBar1

        Me.AllowRepeatQuestion = True
        Me.SingleNotePlayback = True

        Dim firstItem As Boolean
        ' Adds twelve note captions and checks only index 0, so a new form starts with at least
        ' one root note selected.
        For Note As Integer = 0 To 11
            firstItem = (Note = 0)
            Me.CheckedListBox1.Items.Add(GetNoteCaption(Note, AppSettings.Global.DefaultAccidental), firstItem)
        Next

        Call Me.LoadScales(False)
        Me.PresetsBar.SampleTypeObject = New Settings_Class
        Me.PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name

        Me.PresetsBar.LoadDefaultPreset()

    End Sub

    ''' <summary>
    ''' With PreserveSelection, the current checks are first copied into CurSettings, because
    ''' clearing the list drops them; they are then reapplied through the preset loader. Only scales
    ''' with fewer than 10 notes are listed.
    ''' </summary>
    Private Sub LoadScales(ByVal PreserveSelection As Boolean)
        If PreserveSelection Then Me.ValidateSettings()

        Me.CheckedListBox2.Items.Clear()
        For Each Sc As ScaleClass In ScalesCollection
            If Sc.TotalNotes < 10 Then
                Me.CheckedListBox2.Items.Add(Sc, False)
            End If
        Next

        If PreserveSelection Then
            Call Me.PresetsBar_LoadPreset(Me.CurSettings)
        End If

    End Sub

    Protected Overrides Sub ValidateSettings()
        ' Keeps at least one root note selected by checking index 0 when nothing is checked. The
        ' scale list has no such guard and may stay empty, which yields no questions.
        If Me.CheckedListBox1.CheckedItems.Count = 0 Then
            Me.CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        End If

        With Me.CurSettings
            ' The note flags and scale list are rebuilt from scratch, so earlier selections never
            ' linger.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            .SelectedScales.Clear()

            Dim Ni As Integer
            For Each Ni In Me.CheckedListBox1.CheckedIndices
                .SelectedNotes(Ni) = True
            Next

            Dim Sc As ScaleClass
            For Each Sc In Me.CheckedListBox2.CheckedItems
                .SelectedScales.Add(Sc)
            Next

            If Me.RadioButton4.Checked Then
                .PlayMode = PlayModeEnum.Ascending
            ElseIf Me.RadioButton5.Checked Then
                .PlayMode = PlayModeEnum.Descending
            Else
                .PlayMode = PlayModeEnum.Both
            End If

        End With
    End Sub
    ''' <summary>
    ''' Clears every check and then applies the preset. A final ValidateSettings call makes
    ''' CurSettings match the controls again.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim wSettings As Settings_Class = DirectCast(wObj, Settings_Class)

        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox1)
        util_Class.Uncheck_CheckedListBox_Items(Me.CheckedListBox2)

        With wSettings
            ' The loop's upper index is passed through util_Class.FixBound with the limits 0 and
            ' 11 before any item is checked.
            For I As Integer = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                Me.CheckedListBox1.SetItemChecked(I, .SelectedNotes(I))
            Next

            Dim J As Integer
            For Each ScPattern As ScaleClass In .SelectedScales
                For J = 0 To Me.CheckedListBox2.Items.Count - 1
                    ' Scales are matched by their text rather than by object, because the list
                    ' holds the entries added by the latest LoadScales call.
                    If Me.CheckedListBox2.Items(J).ToString = ScPattern.ToString Then Me.CheckedListBox2.SetItemChecked(J, True)
                Next
            Next

            Select Case .PlayMode
                Case PlayModeEnum.Ascending : Me.RadioButton4.Checked = True
                Case PlayModeEnum.Descending : Me.RadioButton5.Checked = True
                Case Else : Me.RadioButton6.Checked = True
            End Select

        End With

        Call Me.ValidateSettings()
    End Sub

    ''' <summary>
    ''' Hands back the CurSettings object itself after refreshing it from the controls.
    ''' </summary>
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        Call Me.ValidateSettings()
        wObj = CurSettings
    End Sub
    Protected Overrides Sub AddResultsToDatabase()
        ' QuestionsCounter minus one is used as the number of questions asked. For example, 8
        ' correct with a counter of 11 gives 8 / 10 * 100 = 80. Nothing is recorded when that
        ' count is zero.
        If (Me.QuestionsCounter - 1) > 0 Then
            Dim H As New History_Class

            H.Result = CInt(Math.Round(CorrectAnswersCounter / (Me.QuestionsCounter - 1) * 100))

            H.RunDate = Date.Now.ToString("dd/MM/yyyy")
            H.RunTimeSecs = CInt(Util_GetRunTime.TotalSeconds)
            H.Title = Me.Name

            History.Add(H)
            MsgManager.SendMessage(Messages.Exercise_Finished)
        End If
    End Sub
    ''' <summary>
    ''' Makes one question for every pair of selected note and selected scale. For example, 3 notes
    ''' and 4 scales give 12 questions.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()
        Dim tColl As New Collection
        Dim Q As Question_Class

        With Me.CurSettings
            For n As Integer = 0 To 11
                If .SelectedNotes(n) Then
                    For Each Sc As ScaleClass In .SelectedScales
                        Q = New Question_Class(n, Sc)
                        tColl.Add(Q)
                        If .PlayMode = PlayModeEnum.Both Then
                            ' Int(Rnd() * 2) gives 0 or 1, which is Ascending or Descending, so
                            ' each question gets its own direction.
                            Q.PlayMode = Int(Rnd() * 2)
                        Else
                            Q.PlayMode = .PlayMode
                        End If
                    Next
                End If
            Next
        End With

        Call util_Class.RandomizeCollection(tColl)

        ' A VB Collection is indexed from 1, which is why this loop starts at 1.
        For I As Integer = 1 To tColl.Count
            Me.Questions.Push(tColl(I))
        Next

    End Sub
    Protected Overrides Sub StartInitializeControls()
        ' Runs backwards because a disposed WinForms control leaves its parent's Controls
        ' collection, which would shift the indexes of a forward loop.
        For I As Integer = Me.FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            Me.FlowLayoutPanel1.Controls(I).Dispose()
        Next
        Me.FlowLayoutPanel1.Controls.Clear()
        Dim tBtn As Button
        For Each Sc As ScaleClass In Me.CheckedListBox2.CheckedItems
            tBtn = New Button
            tBtn.Text = Sc.ToString
            tBtn.AutoSize = True
            ' Each button's text is the same string ShowCurrentQuestion stores as CorrectAnswer,
            ' and CheckAnswer receives that text.
            AddHandler tBtn.Click, AddressOf Answer_Click
            Me.FlowLayoutPanel1.Controls.Add(tBtn)
        Next
    End Sub

    Private Sub Answer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Button = DirectCast(sender, Button)
        Call CheckAnswer(btn.Text)
    End Sub

    Protected Overrides Sub ShowCurrentQuestion()
        Dim Q As Question_Class
        Dim tNotes As List(Of Integer)
        Dim NN As Integer
        Dim uBound As Integer
        Dim lBound As Integer = 0
        Dim step_ As Integer = 1

        Dim V As Integer

        ' Disables the buttons whose text is already in TriedAnswers, so an answer can't be picked
        ' twice for the same question.
        For Each ctrl As Control In Me.FlowLayoutPanel1.Controls
            If TypeOf (ctrl) Is Button Then
                Dim btn As Button = DirectCast(ctrl, Button)
                Dim Found As Boolean = False
                For Each Sx As String In TriedAnswers
                    If Sx = btn.Text Then
                        Found = True
                        Exit For
                    End If
                Next
                If Found Then
                    btn.Enabled = False
                Else
                    btn.Enabled = True
                End If
            End If
        Next

        Q = DirectCast(Me.CurrentQuestion, Question_Class)
        tNotes = New List(Of Integer)

        ' The root pitch is 60 plus the note index plus ExercisesAddNote. Each character of the
        ' pattern is then added as a single-digit step. For example, pattern "2212221" from note 0
        ' with no offset gives 60, 62, 64, 65, 67, 69, 71, 72.
        NN = 60 + Q.Note + ExercisesAddNote
        tNotes.Add(NN)

        For I As Integer = 1 To Q.Scale.TotalNotes
            NN += CInt(Mid(Q.Scale.Pattern, I, 1))
            tNotes.Add(NN)
        Next

        uBound = tNotes.Count - 1

        ' For Descending, the same list is walked from its last item to its first instead of being
        ' rebuilt.
        If Q.PlayMode = PlayModeEnum.Descending Then
            lBound = uBound
            uBound = 0
            step_ = -1
        End If

        V = 0
        For I As Integer = lBound To uBound Step step_
            ' V grows by NotesDistanceMS for each note and is passed to PlayNote as that note's
            ' offset.
            PlayNote(0, tNotes(I), 100, V)
            V += NotesDistanceMS
        Next

        Me.CorrectAnswer = Q.Scale.ToString()
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived

        If Msg = Messages.ScaleList_Changed Then

            ' A running exercise is stopped before the scale list is rebuilt, because its
            ' questions and answer buttons were built from the old list.
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
            Call Me.LoadScales(True)

        ElseIf Msg = Messages.EnterSetup Then
            If Me.isRunning Then BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub

    Public Enum PlayModeEnum
        Ascending = 0
        Descending = 1
        Both = 2
    End Enum
    Public Class Settings_Class
        ''' <summary>
        ''' Twelve flags, indexed 0 to 11 and matching the items of the note list.
        ''' </summary>
        Public SelectedNotes(11) As Boolean
        Public SelectedScales As New List(Of ScaleClass)
        Public PlayMode As PlayModeEnum
    End Class
    Public Class Question_Class
        Public Scale As ScaleClass
        Public Note As NotesEnum
        Public PlayMode As PlayModeEnum
        Public Sub New(ByVal Note As NotesEnum, ByVal Scale As ScaleClass)
            Me.Scale = Scale
            Me.Note = Note
        End Sub
        Public Sub New()
        End Sub
    End Class

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        Me.InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione. 
        Me.Icon = My.Resources.music16
        ' Captions are looked up by key, with the English text given as the fallback.
        Me.Label5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message3", "Notes", "", "", "", "")
        Me.Label6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message6", "Scales", "", "", "", "")
        Me.RadioButton6.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message8", "Both", "", "", "", "")
        Me.RadioButton5.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message10", "Descending", "", "", "", "")
        Me.RadioButton4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message12", "Ascending", "", "", "", "")
        Me.Label4.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message14", "Play mode:", "", "", "", "")
        Me.Label7.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message16", "Which scale is playing ?", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExEarTraining_Scales1.Message20", "Ear training: Scales", "", "", "", "")
    End Sub

    Private Sub frm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then Me.Width = Me.Width + 1
    End Sub

    Protected Overrides Sub ShowHelp()
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub

End Class
