' Runs a scale-spelling drill: the user picks root notes, scales and an accidental mode, and each
' question asks which piano keys belong to one scale built on one root. Control values are copied
' into CurSettings by ValidateSettings, which preset loading and saving both go through.
' CreateQuestionsStack turns CurSettings into shuffled questions on the inherited Questions stack.
' Each piano click is logged in TriedAnswers, and each correct key adds its scale-degree index to
' PartialAnswer until every degree is found. ShowCurrentQuestion redraws the keys and the revealed
' degree labels from those two lists.
Imports selviZo.MessageClasses

Public Class frmEx_Scales1
    Inherits selviZo.frmExTemplate

    ''' <summary>
    ''' Receives application-wide messages, handled in MsgHandler_MessageReceived, so a changed
    ''' scale list or entering setup can stop a running exercise.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()

#Region "Classes"
    Public Class Settings_Class
        ''' <summary>
        ''' Upper bound 11 gives twelve flags, indices 0 to 11, one per row of CheckedListBox1 and
        ''' one per NotesEnum value used as a root.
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
        ''' Not set by either constructor; CreateQuestionsStack fills it from the scale and root,
        ''' and the degree labels and click checks index into it.
        ''' </summary>
        Public ScaleNotes As List(Of NotesEnum)

        Public Sub New(ByVal Note As NotesEnum, ByVal Scale As ScaleClass, ByVal Accidental As AccidentalsEnum)
            Me.Scale = Scale
            Me.Note = Note
            Me.Accidental = Accidental
        End Sub

        Public Sub New()

        End Sub
    End Class
#End Region

#Region "Variables"
    Dim CurSettings As New Settings_Class
    ''' <summary>
    ''' Indexes into the current question's ScaleNotes for keys already found; it is cleared
    ''' whenever TriedAnswers is empty, which marks a fresh question.
    ''' </summary>
    Private PartialAnswer As New List(Of Integer)
#End Region

#Region "Form Events"
    Private Sub frm_ExScales1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PresetsBar = Me.CtrlPresetBar1
        AllowRepeatQuestion = False
        ' Only the first note starts checked, so by default a single root is selected.
        For I As Integer = 0 To 11
            Dim Checked As Boolean = (I = 0)
            CheckedListBox1.Items.Add(GetNoteCaption(CType(I, NotesEnum), selviZo.Settings.AppSettings.Global.DefaultAccidental), Checked)
        Next

        LoadScales(False)

        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        PresetsBar.LoadDefaultPreset()

    End Sub

    ''' <summary>
    ''' The scale list is rebuilt with new items, so with PreserveSelection the current choices are
    ''' read into CurSettings first and then re-applied by name.
    ''' </summary>
    Private Sub LoadScales(ByVal PreserveSelection As Boolean)
        If PreserveSelection Then ValidateSettings()

        CheckedListBox2.Items.Clear()

        For Each Scale As ScaleClass In ScalesCollection
            ' Only scales with fewer than 10 notes are offered.
            If Scale.TotalNotes < 10 Then CheckedListBox2.Items.Add(Scale, False)
        Next

        If PreserveSelection = True Then PresetsBar_LoadPreset(CurSettings)

    End Sub

    Protected Overrides Sub ValidateSettings()
        ' Forces at least one root note. Zero scales can still pass, which leaves the question
        ' stack empty.
        If CheckedListBox1.CheckedItems.Count = 0 Then
            CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        End If
        With CurSettings
            ' Cleared before refilling, so items unchecked since the last call do not stay
            ' selected.
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            .SelectedScales.Clear()
            For Each Note As Integer In CheckedListBox1.CheckedIndices
                .SelectedNotes(Note) = True
            Next

            For Each Scale As ScaleClass In CheckedListBox2.CheckedItems
                .SelectedScales.Add(Scale)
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
        Dim Settings As Settings_Class = CType(wObj, Settings_Class)
        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox1)
        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox2)
        With Settings
            For I As Integer = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(I, .SelectedNotes(I))
            Next
            For Each ScaleX As ScaleClass In .SelectedScales
                For J As Integer = 0 To CheckedListBox2.Items.Count - 1
                    ' Matched by ToString because scales from a saved preset are not the same
                    ' objects as the list items; a preset scale missing from the list is skipped.
                    If CheckedListBox2.Items(J).ToString = ScaleX.ToString Then
                        CheckedListBox2.SetItemChecked(J, True)
                    End If
                Next
            Next

            Select Case .SelectedAccidental
                Case AccidentalsEnum.Sharp
                    RadioButton1.Checked = True
                Case AccidentalsEnum.Flat
                    RadioButton2.Checked = True
                Case Else
                    RadioButton3.Checked = True
            End Select
        End With
        ' Re-reads the controls so CurSettings holds what was really applied: dropped scales, and
        ' the first note if the preset had none set.
        ValidateSettings()
    End Sub


    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        ' wObj is ByRef, so the preset bar receives the CurSettings object itself.
        wObj = CurSettings
    End Sub

#End Region

#Region "Overrides"
    Protected Overrides Sub AddResultsToDatabase()
        ' QuestionsCounter - 1 is used as the number answered, so nothing is stored below 2. For
        ' example, 3 correct with a counter of 5 gives CInt(3 / 4 * 100) = 75.
        If QuestionsCounter - 1 > 0 Then
            Dim hRec As New Exercises.History_Class
            hRec.Result = CInt(CorrectAnswersCounter / (QuestionsCounter - 1) * 100)
            hRec.RunDate = DateTime.Now.ToString("dd/MM/yyyy")
            Dim T As TimeSpan = Util_GetRunTime()
            hRec.RunTimeSecs = CInt(T.TotalSeconds)
            hRec.Title = Me.Name
            Exercises.ExModule.History.Add(hRec)
            MessageClasses.MsgManager.SendMessage(Messages.Exercise_Finished)
        End If
    End Sub


    Protected Overrides Sub CreateQuestionsStack()
        Dim Coll As New Collection
        With CurSettings
            'Create Questions
            For I As Integer = 0 To 11
                If .SelectedNotes(I) Then
                    'we transform notes so I can be used as NotesEnum value
                    For Each Scale As ScaleClass In .SelectedScales

                        Dim Accid As AccidentalsEnum = .SelectedAccidental
                        ' Int(Rnd() * 2) is 0 or 1, so each question draws enum value 0 or 1
                        ' independently.
                        If .SelectedAccidental = AccidentalsEnum.Both Then Accid = CType(Int(Rnd() * 2), AccidentalsEnum)

                        ' An accidental that does not suit this root and scale is replaced by the
                        ' scale's own choice, starting from Sharp. A None result is then widened
                        ' to Both.
                        If Not Scale.IsvalidAccidental(CType(I, NotesEnum), Accid) Then
                            Accid = Scale.GetCorrectAccidental(CType(I, NotesEnum), AccidentalsEnum.Sharp)
                        End If
                        If Accid = AccidentalsEnum.None Then Accid = AccidentalsEnum.Both
                        ' One question per selected root and scale pair, so 2 roots and 3 scales
                        ' give 6 questions.
                        Dim Q As New Question_Class(CType(I, NotesEnum), Scale, Accid)
                        Q.ScaleNotes = Scale.GetScaleNotes(CType(I, NotesEnum))
                        Coll.Add(Q)
                    Next
                End If
            Next
        End With

        ' Shuffled before pushing; Collection is 1-based, hence the loop from 1 to Count.
        util_Class.RandomizeCollection(Coll)

        For I As Integer = 1 To Coll.Count
            Questions.Push(Coll(I))
        Next

    End Sub


    Protected Overrides Sub ShowCurrentQuestion()

        Dim Q As Question_Class = CType(CurrentQuestion, Question_Class)

        ' An empty TriedAnswers means a new question, so all keys are re-enabled, found degrees
        ' are forgotten and the feedback label is hidden.
        If TriedAnswers.Count = 0 Then
            'reset checks
            CtrlPianoNotes1.SetAllNotesStatus(True)
            PartialAnswer.Clear()
            Label18.Visible = False

        End If

        'Uncheck tried answer
        For Each Count As Integer In TriedAnswers
            ' Every tried key, right or wrong, is set false on the piano.
            CtrlPianoNotes1.SetNoteStatus(CNote(Count), False)
        Next

        'Uncheck correspondant label
        For Each Ctrl As Control In Panel1.Controls
            ' Each label in Panel1 holds a degree index in Tag and shows only once that degree is
            ' found. For example, Tag 2 shows the ordinal for 3, then the note spelled with the
            ' question's accidental.
            If TypeOf Ctrl Is Label Then
                Dim lbl As Label = CType(Ctrl, Label)
                If PartialAnswer.Contains(CInt(lbl.Tag)) Then
                    lbl.Text = GetNumberWithSuffix(CInt(lbl.Tag) + 1, MultiLNG_Class.GetCaption("frmEx_Scales1.NumbersMode", "")) & "- " & _
                    GetNoteCaption(Q.ScaleNotes(CInt(lbl.Tag)), Q.Accidental)
                    lbl.Visible = True
                Else
                    lbl.Visible = False
                End If
            End If
        Next

        Label16.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message57", "%1 ?", GetNoteCaption_Translated(Q.Note, Q.Accidental) & " " & Q.Scale.ToString)
        ' The scale name is the value NoteClicked passes to CheckAnswer once all degrees are
        ' found.
        CorrectAnswer = Q.Scale.ToString
    End Sub

    Private Sub CtrlPianoNotes1_NoteClicked(ByVal Note As NotesEnum) Handles CtrlPianoNotes1.NoteClicked
        If Not isRunning Then Exit Sub

        Dim Q As Question_Class = CType(Me.CurrentQuestion, Question_Class)

        ' Logged before the check, so the next redraw sets this key false whether it was right or
        ' wrong.
        TriedAnswers.Add(Note)


        If Q.ScaleNotes.Contains(Note) Then
            Dim Index As Integer = Q.ScaleNotes.IndexOf(Note)
            PartialAnswer.Add(Index)

            ' The question ends when the count of found degrees reaches TotalNotes; a 7-note scale
            ' needs 7 correct clicks. The early exit skips the redraw below.
            If PartialAnswer.Count = Q.Scale.TotalNotes Then
                CheckAnswer(Q.Scale.ToString)
                Exit Sub
            Else
                Label18.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message66", "Correct")
                Label18.ForeColor = System.Drawing.Color.Green
                Label18.Visible = True
            End If

        Else
            Label18.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message67", "Incorrect")
            Label18.ForeColor = System.Drawing.Color.Red
            Label18.Visible = True
            NewQuestion = False
        End If

        ' Redraws so the clicked key changes state and any newly found degree label appears.
        ShowCurrentQuestion()

    End Sub

#End Region

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        If Msg = Messages.ScaleList_Changed Then
            ' A running exercise is stopped through the run button handler before the scale list
            ' is rebuilt.
            If isRunning = True Then
                BtnRUN_Click(Nothing, Nothing)
            End If
            LoadScales(True)
        ElseIf Msg = Messages.EnterSetup Then
            If isRunning Then BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label5.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message3", "Notes")
        RadioButton3.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message5", "Both")
        RadioButton2.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message7", "Flat (b)")
        RadioButton1.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message9", "Sharp (#)")
        Label9.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message11", "Accidentals:")
        Label6.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message14", "Scales")
        Label4.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message54", "Which notes belong to the ")
        Label16.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message57", "C Major Scale ?")
        Me.Text = MultiLNG_Class.GetCaption("frmEx_Scales1.Message62", "Scales Exercise 1")
        ' Places the translated question text directly after the translated lead-in, whatever its
        ' length.
        Label16.Left = Label4.Right
    End Sub

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If DPI.GetDpiX <> 96 Then Me.Width = Me.Width + 1
    End Sub

    Protected Overrides Sub ShowHelp()
        ' Opens the help topic and then runs the base behaviour.
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
End Class
