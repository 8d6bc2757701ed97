Public Class frmEx_Keys1
    Inherits frmExTemplate
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()
    Private CurSettings As New Settings_Class
    ''' <summary>
    ''' Indexed by chord degree 0 to 6, the only degrees CreateQuestionsStack keeps.
    ''' </summary>
    Private Numerals() As String = {"I", "II", "III", "IV", "V", "VI", "VII"}
#Region " Exercise Specific"

#Region " Properties and subs"
    Public Class Settings_Class
        ''' <summary>
        ''' Twelve flags, one per note index 0 to 11, in the same order as the items of
        ''' CheckedListBox1.
        ''' </summary>
        Public SelectedNotes(11) As Boolean
        Public SelectedScales As New List(Of ScaleClass)
        Public SelectedAccidental As AccidentalsEnum
        Public IncludeSevenths As Boolean
    End Class
    Public Class Question_Class
        Public Note As NotesEnum
        Public Scale As ScaleClass
        Public Degree As Integer
        Public Chord As ChordClass_WithNote
        Public Accidental As AccidentalsEnum
        ''' <summary>
        ''' Names of the key's chords of the same size, in the order the answer buttons show them.
        ''' </summary>
        Public Answers As New List(Of String)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Degree comes from the chord's Number, so a question always labels the degree its own
        ''' chord sits on.
        ''' </summary>
        Public Sub New(ByVal Note As NotesEnum, ByVal Scale As ScaleClass, ByVal Chord As ChordClass_WithNote, ByVal Accidental As AccidentalsEnum)
            Me.Note = Note
            Me.Scale = Scale
            Me.Chord = Chord
            Me.Degree = Chord.Number
            Me.Accidental = Accidental
        End Sub
    End Class
#End Region
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label5.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message3", "Notes", "", "", "", "")
        Label6.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message4", "Scales", "", "", "", "")
        Label9.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message5", "Accidentals:", "", "", "", "")
        RadioButton1.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message6", "Sharp (#)", "", "", "", "")
        RadioButton2.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message7", "Flat (b)", "", "", "", "")
        RadioButton3.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message8", "Both", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message9", "Seventh chords", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message10", "Which is the chord ?", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message11", "Keys Exercise", "", "", "", "")
    End Sub
    Private Sub frmEx_Keys1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PresetsBar = CtrlPresetBar1
        AllowRepeatQuestion = False
        ' Only note index 0 starts checked, so a fresh form already passes ValidateSettings.
        For n As Integer = 0 To 11
            CheckedListBox1.Items.Add(GetNoteCaption(n, selviZo.Settings.AppSettings.Global.DefaultAccidental), n = 0)
        Next
        LoadScales()
        PresetsBar.SampleTypeObject = New Settings_Class
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Me.Name
        ' This comes after both lists are filled, because PresetsBar_LoadPreset checks notes by
        ' index and scales by matching names against the listed items.
        PresetsBar.LoadDefaultPreset()
    End Sub
    Private Sub LoadScales(Optional ByVal PreserveSelection As Boolean = False)
        ' The checks are saved into CurSettings first, because Items.Clear below discards them;
        ' the reload then re-checks scales by name, and scales that are gone are dropped.
        If PreserveSelection Then ValidateSettings()
        CheckedListBox2.Items.Clear()
        Dim sc As ScaleClass
        For Each sc In ScalesCollection
            ' Only seven-note scales have a chord on each of the degrees I to VII.
            If sc.TotalNotes = 7 Then CheckedListBox2.Items.Add(sc, False)
        Next
        If PreserveSelection Then Call PresetsBar_LoadPreset(CurSettings)
    End Sub
    Protected Overrides Sub ValidateSettings()
        ' At least one note and one scale are always checked. With none checked, note index 0 is
        ' used, and the Major Scale if it is listed.
        If CheckedListBox1.CheckedItems.Count = 0 Then CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        If CheckedListBox2.CheckedItems.Count = 0 AndAlso CheckedListBox2.Items.Count > 0 Then
            ' The Major Scale is the default, or the first scale listed when there is none.
            Dim m As Integer = 0
            For i As Integer = 0 To CheckedListBox2.Items.Count - 1
                If CType(CheckedListBox2.Items(i), ScaleClass).Name = "Major Scale" Then m = i : Exit For
            Next
            CheckedListBox2.SetItemCheckState(m, CheckState.Checked)
        End If
        Dim n As Integer
        Dim sc As ScaleClass
        With CurSettings
            ' The flags are cleared first, so any note unchecked since the last call becomes False
            ' and doesn't stay set from before.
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
            .IncludeSevenths = CheckBox1.Checked
        End With
    End Sub
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim obj As Settings_Class = wObj

        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox1)
        util_Class.Uncheck_CheckedListBox_Items(CheckedListBox2)
        Dim n, m As Integer
        Dim sc As ScaleClass

        With obj
            ' FixBound keeps the loop within the 12 list items even if a stored preset holds a
            ' different number of notes.
            For n = 0 To util_Class.FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(n, .SelectedNotes(n))
            Next
            For Each sc In .SelectedScales
                For m = 0 To CheckedListBox2.Items.Count - 1
                    ' Scales are matched by their ToString text, not by reference, so a preset
                    ' still finds a scale after the scale list has been rebuilt.
                    If CheckedListBox2.Items.Item(m).ToString = sc.ToString Then CheckedListBox2.SetItemChecked(m, True)
                Next
            Next
            Select Case .SelectedAccidental
                Case AccidentalsEnum.Sharp : RadioButton1.Checked = True
                Case AccidentalsEnum.Flat : RadioButton2.Checked = True
                Case Else : RadioButton3.Checked = True
            End Select
            CheckBox1.Checked = .IncludeSevenths
        End With
        ' Validating again applies the defaults when the preset checked nothing, and copies the
        ' restored controls back into CurSettings.
        ValidateSettings()
    End Sub

    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = CurSettings
    End Sub

    Protected Overrides Sub AddResultsToDatabase()
        ' Example: QuestionsCounter 11 with 8 correct answers stores 8 / 10 * 100 = 80 percent.
        ' Nothing is stored if the count minus one is zero or less.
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
        Dim ColQuestions As New Collection
        With CurSettings
            For n As Integer = 0 To 11
                If .SelectedNotes(n) Then
                    For Each sc As ScaleClass In .SelectedScales
                        Dim acc As AccidentalsEnum = .SelectedAccidental
                        ' With Both, each note and scale pair gets its own random enum value, 0 or
                        ' 1.
                        If .SelectedAccidental = AccidentalsEnum.Both Then acc = Int(Rnd() * 2)
                        ' An accidental the scale rejects for this root is replaced by the scale's
                        ' own choice, starting from Sharp; None is turned into Both.
                        If Not sc.IsvalidAccidental(n, acc) Then acc = sc.GetCorrectAccidental(n, AccidentalsEnum.Sharp)
                        If acc = AccidentalsEnum.None Then acc = AccidentalsEnum.Both

                        ' GetKeyChords also returns power and seventh chords as "triads", so one
                        ' chord of 2 intervals (and one of 3 for sevenths) is kept per degree.
                        Dim Triads(6), Sevenths(6) As ChordClass_WithNote
                        For Each Chord As ChordClass_WithNote In GetKeyChords(n, sc.Name, True, acc)
                            ' Only degrees 0 to 6 are kept, which fit the seven-slot arrays and
                            ' the Numerals table.
                            If Chord.Number <= 6 Then
                                If Chord.TotalIntervals = 2 AndAlso Triads(Chord.Number) Is Nothing Then Triads(Chord.Number) = Chord
                                If Chord.TotalIntervals = 3 AndAlso Sevenths(Chord.Number) Is Nothing Then Sevenths(Chord.Number) = Chord
                            End If
                        Next
                        ' Slots left empty for a degree just give no question. Example: two notes
                        ' with one scale and a chord on every degree give 14 questions, or 28 with
                        ' sevenths.
                        AddKeyQuestions(ColQuestions, n, sc, acc, Triads)
                        If .IncludeSevenths Then AddKeyQuestions(ColQuestions, n, sc, acc, Sevenths)
                    Next
                End If
            Next
        End With
        ' The Collection is 1-based, hence the loop from 1 to Count.
        util_Class.RandomizeCollection(ColQuestions)
        For n As Integer = 1 To ColQuestions.Count
            Me.Questions.Push(ColQuestions.Item(n))
        Next
    End Sub
    ''' <summary>
    ''' One question per degree; each gets the key's chord names in its own random order.
    ''' </summary>
    Private Sub AddKeyQuestions(ByVal ColQuestions As Collection, ByVal Note As NotesEnum, ByVal Scale As ScaleClass, ByVal Accidental As AccidentalsEnum, ByVal Chords() As ChordClass_WithNote)
        ' Names is built once per key and reshuffled for each chord. Each question copies the
        ' current order into its own Answers list, so a later shuffle doesn't change it.
        Dim Names As New Collection
        For Each Chord As ChordClass_WithNote In Chords
            If Not Chord Is Nothing Then Names.Add(GetNoteCaption(Chord.Note, Chord.recommendedAccidental) & Chord.Suffix)
        Next
        For Each Chord As ChordClass_WithNote In Chords
            If Not Chord Is Nothing Then
                Dim Q As New Question_Class(Note, Scale, Chord, Accidental)
                util_Class.RandomizeCollection(Names)
                For Each Name As String In Names
                    Q.Answers.Add(Name)
                Next
                ColQuestions.Add(Q)
            End If
        Next
    End Sub
    Protected Overrides Sub ShowCurrentQuestion()
        Dim Q As Question_Class = Me.CurrentQuestion
        ' The buttons are rebuilt for a new question; tried answers are disabled.
        If TriedAnswers.Count = 0 Then
            FlowLayoutPanel1.Controls.Clear()
            For Each Name As String In Q.Answers
                Dim Current As New Button
                Current.Text = Name
                Current.AutoSize = True
                AddHandler Current.Click, AddressOf Answer_Click
                FlowLayoutPanel1.Controls.Add(Current)
            Next
        End If
        For Each CurButton As Button In FlowLayoutPanel1.Controls
            For Each Item As String In TriedAnswers
                If Item = CurButton.Text Then CurButton.Enabled = False
            Next
        Next
        ' The key's note is spelled with the chord's recommended accidental, so the question text
        ' and the button names use the same spelling.
        Dim KeyName As String = GetNoteCaption(Q.Note, Q.Chord.recommendedAccidental) & " " & Q.Scale.ToString
        If Q.Chord.TotalIntervals = 3 Then
            Label4.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message13", "Which is the %1 seventh chord of %2 ?", Numerals(Q.Degree), KeyName, "", "")
        Else
            Label4.Text = MultiLNG_Class.GetCaption("frmEx_Keys1.Message12", "Which is the %1 chord of %2 ?", Numerals(Q.Degree), KeyName, "", "")
        End If
        ' Built exactly as in AddKeyQuestions, so CheckAnswer can compare it directly with a
        ' button's text.
        Me.CorrectAnswer = GetNoteCaption(Q.Chord.Note, Q.Chord.recommendedAccidental) & Q.Chord.Suffix
    End Sub
    Private Sub Answer_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Buttons from the last question stay on screen after the run ends, so their clicks are
        ' ignored.
        If Me.isRunning = False Then Exit Sub
        CheckAnswer(CType(sender, Button).Text)
    End Sub
    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        If Msg = MessageClasses.Messages.ScaleList_Changed Or Msg = MessageClasses.Messages.ChordList_Changed Then
            ' A running quiz goes through the run button's handler first, because its questions
            ' were built from the old lists.
            If isRunning Then BtnRUN_Click(Nothing, Nothing)
            LoadScales(True)
        ElseIf Msg = MessageClasses.Messages.EnterSetup AndAlso isRunning Then
            BtnRUN_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub frmEx_Keys1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        With Me.TabPage2
            ' Fills TabPage2 to the right and bottom, leaving margins of 4 and 2 pixels.
            FlowLayoutPanel1.Width = .ClientRectangle.Width - FlowLayoutPanel1.Left - 4
            FlowLayoutPanel1.Height = .ClientRectangle.Height - FlowLayoutPanel1.Top - 2
        End With
    End Sub
    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Changing Width raises Resize, so the answer panel is sized again at a non-standard DPI.
        If DPI.GetDpiX <> 96 Then Me.Width += 1
    End Sub
    Protected Overrides Sub ShowHelp()
        Call Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub
#End Region
End Class
