''' <summary>
''' Runs a scale-recognition drill: each question shows a scale name and that scale's notes in
''' shuffled order, and the user clicks the matching root on the piano control. Note, scale and
''' accidental choices flow from the two checked lists and three radio buttons into CurSettings
''' through ValidateSettings, which the preset bar's load and save handlers also rely on.
''' CreateQuestionsStack builds one question for each checked root and each checked scale, shuffles
''' them and pushes them onto the inherited Questions stack. ShowCurrentQuestion then displays the
''' question and sets CorrectAnswer, and piano clicks are passed to CheckAnswer. A scale-list change
''' message stops a running exercise and reloads the scales while keeping the current checks.
''' </summary>
Public Class frmEx_Scales2
    Inherits frmExTemplate
    ''' <summary>
    ''' Messages from MsgManager arrive in MsgHandler_MessageReceived.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()
    ''' <summary>
    ''' Filled only by ValidateSettings from the controls; CreateQuestionsStack and
    ''' PresetsBar_SavePreset read it.
    ''' </summary>
    Private CurSettings As New Settings_Class
#Region " Exercise Specific"

#Region " Properties and subs"
    Public Class Settings_Class
        ''' <summary>
        ''' Bounds 0 to 11 give twelve flags, matching by index the twelve root notes added to
        ''' CheckedListBox1 in Load.
        ''' </summary>
        Public SelectedNotes(11) As Boolean
        Public SelectedScales As New List(Of ScaleClass)
        Public SelectedAccidental As AccidentalsEnum

    End Class
    Public Class Question_Class
        Public Scale As ScaleClass
        Public Note As NotesEnum
        Public Accidental As AccidentalsEnum
        ''' <summary>
        ''' Built once in CreateQuestionsStack as the scale's note captions in random order, each
        ''' followed by two spaces.
        ''' </summary>
        Public DisplayNotes As String
        Public Sub New()

        End Sub
        Public Sub New(ByVal Note As NotesEnum, ByVal Scale As ScaleClass, ByVal Accidental As AccidentalsEnum)
            Me.Scale = Scale
            Me.Note = Note
            Me.Accidental = Accidental
        End Sub
    End Class
#End Region
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label5.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message3", "Notes", "", "", "", "")
        RadioButton3.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message5", "Both", "", "", "", "")
        RadioButton2.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message7", "Flat (b)", "", "", "", "")
        RadioButton1.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message9", "Sharp (#)", "", "", "", "")
        Label9.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message11", "Accidentals:", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message14", "Scales", "", "", "", "")
        Label4.Tag = MultiLNG_Class.GetCaption("frmEx_Scales2.Message17", "To which", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message18", "To which", "", "", "", "")
        Label8.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message25", "scale", "", "", "", "")
        Label10.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message28", "belong this notes ?", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmEx_Scales2.Message30", "Scales Exercise 2", "", "", "", "")
        ' Places the three labels in a row, four DPI-scaled pixels apart, so they read as one
        ' sentence.
        Label8.Left = Label4.Right + DPI.ScaleX(4)
        Label10.Left = Label8.Right + DPI.ScaleX(4)
    End Sub
    Private Sub frm_ExScales1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PresetsBar = CtrlPresetBar1
        AllowRepeatQuestion = False
        For n As Integer = 0 To 11
            ' The second argument is true only for n = 0, so only the first root starts checked.
            CheckedListBox1.Items.Add(GetNoteCaption(n, selviZo.Settings.AppSettings.Global.DefaultAccidental), n = 0)
        Next
        LoadScales()
        PresetsBar.SampleTypeObject = New Settings_Class
        ' Appending the form name gives this exercise its own preset folder.
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()
    End Sub
    Private Sub LoadScales(Optional ByVal PreserveSelection As Boolean = False)
        ' Clearing the items drops their checks, so the current checks are first copied into
        ' CurSettings and reapplied below.
        If PreserveSelection Then ValidateSettings()
        CheckedListBox2.Items.Clear()
        Dim sc As ScaleClass
        For Each sc In ScalesCollection
            ' Only scales with fewer than 10 notes are offered.
            If sc.TotalNotes < 10 Then CheckedListBox2.Items.Add(sc, False)
        Next
        If PreserveSelection Then Call PresetsBar_LoadPreset(CurSettings)
    End Sub
    Protected Overrides Sub ValidateSettings()
        ' At least one root is kept: if none is checked, the first item is checked.
        If CheckedListBox1.CheckedItems.Count = 0 Then CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        Dim n As Integer
        Dim sc As ScaleClass
        With CurSettings
            ' Resets every flag so a root unchecked since the last call does not stay true.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            .SelectedScales.Clear()
            For Each n In CheckedListBox1.CheckedIndices
                .SelectedNotes(n) = True
            Next
            For Each sc In CheckedListBox2.CheckedItems
                .SelectedScales.Add(CType(sc, ScaleClass))
            Next
            If RadioButton1.Checked Then
                .SelectedAccidental = AccidentalsEnum.Sharp
            ElseIf RadioButton2.Checked Then
                .SelectedAccidental = AccidentalsEnum.Flat
            Else
                .SelectedAccidental = AccidentalsEnum.Both
            End If
        End With
    End Sub
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim obj As Settings_Class = wObj

        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox1)
        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox2)
        Dim n, m As Integer
        Dim sc As ScaleClass

        With obj
            For n = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(n, .SelectedNotes(n))
            Next
            For Each sc In .SelectedScales
                For m = 0 To CheckedListBox2.Items.Count - 1
                    ' Scales are matched by ToString, not by reference. A saved scale whose text
                    ' matches no listed item stays unchecked.
                    If CheckedListBox2.Items.Item(m).ToString = sc.ToString Then CheckedListBox2.SetItemChecked(m, True)
                Next
            Next
            Select Case .SelectedAccidental
                Case AccidentalsEnum.Sharp : RadioButton1.Checked = True
                Case AccidentalsEnum.Flat : RadioButton2.Checked = True
                Case Else : RadioButton3.Checked = True
            End Select
        End With
        ' Copies the restored control state back into CurSettings, including the forced first root
        ' if the preset had none.
        ValidateSettings()
    End Sub

    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = CurSettings
    End Sub

    Protected Overrides Sub AddResultsToDatabase()
        ' QuestionsCounter - 1 is used as the count of answered questions. For example, 6 correct
        ' with a counter of 9 stores 6 / 8 * 100 = 75.
        If QuestionsCounter - 1 > 0 Then
            Dim obj As New Exercises.History_Class
            obj.Result = CorrectAnswersCounter / (QuestionsCounter - 1) * 100
            obj.RunDate = Date.Now.ToString("dd/MM/yyyy")
            Dim tspan As TimeSpan = Util_GetRunTime()
            obj.RunTimeSecs = tspan.TotalSeconds
            obj.Title = Me.Name
            Exercises.History.Add(obj)
            MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.Exercise_Finished)
        End If
    End Sub


    Protected Overrides Sub CreateQuestionsStack()
        Dim ColNotes As New Collection
        With CurSettings

            For n As Integer = 0 To 11
                If .SelectedNotes(n) Then
                    For Each sc As ScaleClass In .SelectedScales
                        Dim acc As AccidentalsEnum = .SelectedAccidental
                        ' Int(Rnd() * 2) gives 0 or 1, converted to an AccidentalsEnum value. This
                        ' draw is repeated for every question.
                        If .SelectedAccidental = AccidentalsEnum.Both Then acc = Int(Rnd() * 2)
                        ' If the scale rejects that spelling for this root, its own accidental is
                        ' used instead, with Sharp passed as the preference. A result of None
                        ' becomes Both.
                        If Not sc.IsvalidAccidental(n, acc) Then acc = sc.GetCorrectAccidental(n, AccidentalsEnum.Sharp)
                        If acc = AccidentalsEnum.None Then acc = AccidentalsEnum.Both

                        Dim qst As New Question_Class(n, sc, acc)
                        ColNotes.Add(qst)
                        Dim Tmp As List(Of NotesEnum) = sc.GetScaleNotes(n)
                        Dim col As New Collection
                        For Each nn As NotesEnum In Tmp
                            col.Add(nn)
                        Next
                        ' Shuffling the notes keeps their order from showing which one is the
                        ' root.
                        util_Class.RandomizeCollection(col)
                        qst.DisplayNotes = ""
                        For Each px As NotesEnum In col
                            qst.DisplayNotes &= GetNoteCaption(px, acc) & "  "
                        Next
                    Next
                End If
            Next
        End With
        ' Collection is 1-based, hence the loop from 1 to Count. Pushing onto a stack means
        ' questions come out in the reverse of this shuffled order.
        util_Class.RandomizeCollection(ColNotes)
        For n As Integer = 1 To ColNotes.Count
            Me.Questions.Push(ColNotes.Item(n))
        Next
    End Sub
    Protected Overrides Sub ShowCurrentQuestion()
        Dim Q As Question_Class = Me.CurrentQuestion
        ' With no tries yet on this question all keys are re-enabled. Otherwise each wrong answer
        ' already tried is disabled.
        If Me.TriedAnswers.Count = 0 Then CtrlPianoNotes1.SetAllNotesStatus(True)
        For Each Wrongnote As Integer In Me.TriedAnswers
            CtrlPianoNotes1.SetNoteStatus(CNote(Wrongnote), False)
        Next
        ' The scale name's width changes, so the labels are laid out again.
        Label8.Left = Label4.Right + DPI.ScaleX(4)
        Label8.Text = Q.Scale.ToString
        Label10.Left = Label8.Right + DPI.ScaleX(4)
        Label7.Text = Q.DisplayNotes
        ' The answer is the root note index that the question was built from.
        Me.CorrectAnswer = Q.Note
    End Sub
    Private Sub CtrlPianoNotes1_NoteClicked(ByVal Note As NotesEnum) Handles CtrlPianoNotes1.NoteClicked
        CheckAnswer(Note)
    End Sub
    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        If Msg = MessageClasses.Messages.ScaleList_Changed Then
            ' BtnRUN_Click is called while running before the scale list is rebuilt, as for
            ' EnterSetup below.
            If isRunning Then BtnRUN_Click(Nothing, Nothing)
            LoadScales(True)
        ElseIf Msg = MessageClasses.Messages.EnterSetup AndAlso isRunning Then
            BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then
            Me.Width += 1
        End If
    End Sub
    Protected Overrides Sub ShowHelp()
        ' Opens the help topic, then runs the base help behaviour.
        Call Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
#End Region
End Class
