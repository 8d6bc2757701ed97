' Runs an interval exercise in which the user picks the note a given interval away from a root
' note. ValidateSettings copies the two checked lists and the radio buttons into CurSettings, and
' CreateQuestionsStack builds one question per selected direction, note and interval, shuffles
' them and pushes them onto Questions. ShowCurrentQuestion writes the prompt and sets
' CorrectAnswer, and the answer buttons on TabPage2 send their Text to CheckAnswer. Presets pass
' through the controls: loading sets the controls and then runs ValidateSettings, and saving runs
' ValidateSettings before handing over CurSettings.
Imports selviZo.util_Class

Public Class frmEx_Intervals1

#Region "Constants"
    Const NotesDistanceMS As Integer = 800
#End Region

#Region "Declarations and Properties"

    Private WithEvents PresetsBar As ctrlPresetBar
    ''' <summary>
    ''' Created when the form is constructed so that setup messages can end a running exercise.
    ''' </summary>
    Private WithEvents MsgHandler As MessageClasses.MsgHandler = MessageClasses.MsgManager.CreateNewHandler()
#End Region

#Region "Used classes"

    ''' <summary>
    ''' This object is what presets load and save. Each array slot matches the item at the same
    ''' index in its list box, so the order of the list items must not change.
    ''' </summary>
    Public Class Settings_Class
        Public SelectedNotes(11) As Boolean
        ''' <summary>
        ''' Holds 41 slots (indexes 0 to 40), filled from the CheckedListBox2 indices.
        ''' </summary>
        Public SelectedIntervals(40) As Boolean
        Public SelectedChannelID As Integer
        Public SelectedAccidental As AccidentalsEnum
        Public IntervalType As IntervalTypeENUM
    End Class

    ''' <summary>
    ''' One question of the exercise. Answer is the expected button text, worked out when the stack
    ''' is built.
    ''' </summary>
    Public Class Question_Class
        Public Interval As IntervalClass
        Public Note As NotesEnum
        Public Accidental As AccidentalsEnum
        Public Answer As String
        Public IntervalType As IntervalTypeENUM
        Public Sub New(ByVal Note As NotesEnum, ByVal Interval As IntervalClass, ByVal Accidental As AccidentalsEnum)
            Me.Interval = Interval
            Me.Note = Note
            Me.Accidental = Accidental
        End Sub
        Public Sub New()
        End Sub
    End Class

#End Region

#Region "Initialization"
    Dim CurSettings As New Settings_Class
    ''' <summary>
    ''' The answered count is taken as QuestionsCounter - 1. For example, 7 correct out of
    ''' QuestionsCounter 11 gives CInt(7 / 10 * 100) = 70. Nothing is recorded when no question was
    ''' answered, which also avoids a division by zero.
    ''' </summary>
    Protected Overrides Sub AddResultsToDatabase()
        'aggiunge i risultati delle ultime domande al database 
        If QuestionsCounter - 1 > 0 Then
            Dim h As New Exercises.History_Class
            h.Result = CInt(CorrectAnswersCounter / CDbl(QuestionsCounter - 1) * 100)
            ' The date is stored as text in a fixed day/month/year pattern.
            h.RunDate = Date.Now.ToString("dd/MM/yyyy")
            Dim TimeSpan As TimeSpan = Util_GetRunTime()
            h.RunTimeSecs = CInt(TimeSpan.TotalSeconds)
            h.Title = Name
            Exercises.ExModule.History.Add(h)
            MessageClasses.MsgManager.SendMessage(MessageClasses.Messages.Exercise_Finished)
        End If
    End Sub

    ''' <summary>
    ''' Loops over direction, then note, then interval. With 2 notes, 3 intervals and both
    ''' directions, up to 2 * 2 * 3 = 12 questions are built.
    ''' </summary>
    Protected Overrides Sub CreateQuestionsStack()
        Dim colTemp As New Collection()
        With CurSettings
            Dim FirstType As Integer = .IntervalType
            Dim LastType As Integer = FirstType
            ' With both directions selected, the loop runs over the enum values 0 and 1. Otherwise
            ' it runs once, using the selected value.
            If .IntervalType = IntervalTypeENUM.Both Then
                FirstType = 0
                LastType = 1
            End If
            For intervalTypeNo As Integer = FirstType To LastType
                For h As Integer = 0 To 11
                    If .SelectedNotes(h) Then
                        For y As Integer = 0 To .SelectedIntervals.GetUpperBound(0)
                            If .SelectedIntervals(y) Then
                                Dim SelectedAccidental As AccidentalsEnum = .SelectedAccidental
                                ' With both accidentals selected, each question gets enum value 0
                                ' or 1 with equal chance.
                                If .SelectedAccidental = AccidentalsEnum.Both Then
                                    'seleziona un accidente a caso nel caso sia opzione "BOTH"
                                    SelectedAccidental = CType(Int(Rnd() * 2), AccidentalsEnum)
                                End If
                                ' The item at index y of CheckedListBox2 is itself the
                                ' IntervalClass, so SelectedIntervals has to follow the list
                                ' order.
                                Dim Q As New Question_Class(CType(h, NotesEnum), CType(CheckedListBox2.Items(y), IntervalClass), SelectedAccidental)
                                Q.IntervalType = CType(intervalTypeNo, IntervalTypeENUM)
                                Dim temp As String
                                ' A combination whose result is None is dropped. Otherwise the
                                ' text left in temp becomes the expected answer.
                                Dim Ris As NotesEnum = GetInterval_FromRoot(Q.Interval, Q.Note, SelectedAccidental, CType(intervalTypeNo, IntervalTypeENUM), temp)
                                If Ris <> NotesEnum.None Then
                                    Q.Answer = temp
                                    colTemp.Add(Q)
                                End If
                            End If
                        Next y
                    End If
                Next h
            Next intervalTypeNo
        End With
        ' The questions are shuffled before they are pushed, so the order of the loops above does
        ' not decide the order in which they are asked.
        RandomizeCollection(colTemp)
        For h As Integer = 1 To colTemp.Count
            Questions.Push(colTemp.Item(h))
        Next h
    End Sub

    ''' <summary>
    ''' The Static flag lives with this form instance, so the handlers are attached only once.
    ''' Attaching them again would make one click call CheckAnswer more than once.
    ''' </summary>
    Protected Overrides Sub StartInitializeControls()
        'collega gli Handlers agli eventi degli altri controls
        Static EarsPanel_Allreadydone As Boolean = False
        If Not EarsPanel_Allreadydone Then
            'collega l'evento click ai bottoni delle note
            For Each ctrl As Control In TabPage2.Controls
                ' Only Buttons directly on TabPage2 are wired. Their Text must match the answer
                ' strings exactly.
                If TypeOf (ctrl) Is Button Then
                    Dim b As Button = CType(ctrl, Button)
                    AddHandler b.Click, AddressOf Answer_Click
                End If
            Next
            EarsPanel_Allreadydone = True
        End If
    End Sub

    Private Sub Answer_Click(ByVal sender As Object, ByVal e As EventArgs)
        'la domanda è in esecuzione ?
        If isRunning Then
            Dim b As Button = CType(sender, Button)
            CheckAnswer(b.Text)
        End If
    End Sub

    Protected Overrides Sub ShowCurrentQuestion()
        Dim Q As Question_Class = CType(CurrentQuestion, Question_Class)
        Label4.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message2", "Which is the %1 of %2 ?", Q.Interval.TranslatedName, GetNoteCaption_Translated(Q.Note, Q.Accidental), "", "")
        ' Any direction other than Ascending gets the descending wording. The %1 and %2
        ' placeholders take the interval name and the root note caption.
        If Q.IntervalType = IntervalTypeENUM.Ascending Then
            Label4.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message5", "Which is the %1 of %2 (ascending) ?", Q.Interval.TranslatedName, GetNoteCaption_Translated(Q.Note, Q.Accidental), "", "")
        Else
            Label4.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message8", "Which is the %1 of %2 (descending) ?", Q.Interval.TranslatedName, GetNoteCaption_Translated(Q.Note, Q.Accidental), "", "")
        End If
        'seleziona la risposta giusta per questa domanda
        CorrectAnswer = Q.Answer
    End Sub

    ''' <summary>
    ''' If nothing is checked, defaults are forced in: the first note and the items at indexes 6 and
    ''' 10. The arrays are then cleared and rebuilt, so selections unchecked since the last call do
    ''' not remain.
    ''' </summary>
    Protected Overrides Sub ValidateSettings()
        If CheckedListBox1.CheckedItems.Count = 0 Then CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
        If CheckedListBox2.CheckedItems.Count = 0 Then
            'seleziona una terza per impostazione predefinita
            CheckedListBox2.SetItemCheckState(6, CheckState.Checked)
            CheckedListBox2.SetItemCheckState(10, CheckState.Checked)
        End If
        With CurSettings
            Array.Clear(.SelectedNotes, 0, .SelectedNotes.Length)
            Array.Clear(.SelectedIntervals, 0, .SelectedIntervals.Length)
            For Each i As Integer In CheckedListBox1.CheckedIndices
                .SelectedNotes(i) = True
            Next
            For Each i As Integer In CheckedListBox2.CheckedIndices
                .SelectedIntervals(i) = True
            Next
            ' The third button of each radio group is the fallback when neither of the first two
            ' is checked.
            If RadioButton1.Checked Then
                .SelectedAccidental = AccidentalsEnum.Sharp
            ElseIf RadioButton2.Checked Then
                .SelectedAccidental = AccidentalsEnum.Flat
            Else
                .SelectedAccidental = AccidentalsEnum.Both
            End If

            If RadioButton4.Checked Then
                .IntervalType = IntervalTypeENUM.Ascending
            ElseIf RadioButton5.Checked Then
                .IntervalType = IntervalTypeENUM.Descending
            Else
                .IntervalType = IntervalTypeENUM.Both
            End If
        End With
    End Sub

#End Region

#Region "PresetsBar"
    ''' <summary>
    ''' The lists must be filled before the default preset loads, because LoadPreset checks items by
    ''' index. Only the first note starts checked.
    ''' </summary>
    Private Sub frmEarTraining_Intervals1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PresetsBar = CtrlPresetBar1
        AllowRepeatQuestion = True

        'popola i listviews
        For h As Integer = 0 To 11
            Dim selected As Boolean = h = 0
            CheckedListBox1.Items.Add(GetNoteCaption(CType(h, NotesEnum), selviZo.Settings.AppSettings.Global.DefaultAccidental), selected)
        Next
        For Each o As IntervalClass In IntervalsCollection
            CheckedListBox2.Items.Add(o, False)
        Next
        PresetsBar.SampleTypeObject = New Settings_Class
        ' Presets are kept in a folder named after this form.
        PresetsBar.Path = My.Settings.SettingsPath & "\" & Name
        PresetsBar.LoadDefaultPreset()
    End Sub

    ''' <summary>
    ''' Both lists are cleared first, so an item unchecked in the preset does not stay checked. Each
    ''' loop's upper limit comes from FixBound applied to the saved array's bound and the list's
    ''' range.
    ''' </summary>
    Private Sub PresetsBar_LoadPreset(ByVal wObj As Object) Handles PresetsBar.LoadPreset
        Dim oCurSettings As Settings_Class = CType(wObj, Settings_Class)
        Uncheck_CheckedListBox_Items(CheckedListBox1)
        Uncheck_CheckedListBox_Items(CheckedListBox2)
        With oCurSettings
            For h As Integer = 0 To FixBound(.SelectedNotes.GetUpperBound(0), 0, 11)
                CheckedListBox1.SetItemChecked(h, .SelectedNotes(h))
            Next
            For h As Integer = 0 To FixBound(.SelectedIntervals.GetUpperBound(0), 0, CheckedListBox2.Items.Count - 1)
                CheckedListBox2.SetItemChecked(h, .SelectedIntervals(h))
            Next
            Select Case .SelectedAccidental
                Case AccidentalsEnum.Sharp : RadioButton1.Checked = True
                Case AccidentalsEnum.Flat : RadioButton2.Checked = True
                Case Else : RadioButton3.Checked = True
            End Select
            ' There is no Case Else here, so any other value leaves the direction radios as they
            ' were.
            Select Case .IntervalType
                Case IntervalTypeENUM.Ascending : RadioButton4.Checked = True
                Case IntervalTypeENUM.Descending : RadioButton5.Checked = True
                Case IntervalTypeENUM.Both : RadioButton6.Checked = True
            End Select
        End With
        ' Copies the controls back into CurSettings, including any defaults forced in when a list
        ' is empty.
        ValidateSettings()
    End Sub

    ''' <summary>
    ''' Validating first makes the saved object match the controls. The live CurSettings instance
    ''' itself is handed out through the ByRef argument.
    ''' </summary>
    Private Sub PresetsBar_SavePreset(ByRef wObj As Object) Handles PresetsBar.SavePreset
        ValidateSettings()
        wObj = Me.CurSettings
    End Sub

#End Region

#Region "Messages"

    Private Sub MsgHandler_MessageReceived(ByVal Msg As MessageClasses.Messages) Handles MsgHandler.MessageReceived
        ' Only EnterSetup is handled. Every other message is ignored.
        Select Case Msg
            Case MessageClasses.Messages.EnterSetup
                If isRunning Then
                    'termina l'esercizio
                    BtnRUN_Click(Nothing, Nothing)
                End If
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' The captions depend on the controls created by InitializeComponent, so they are set after
    ''' it. Each key has an English fallback.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Label5.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message12", "Notes", "", "", "", "")
        Me.Label6.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message15", "Intervals", "", "", "", "")
        Me.Label4.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message19", "What's the interval between both notes ?", "", "", "", "")
        Me.Label9.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message121", "Accidentals:", "", "", "", "")
        Me.RadioButton1.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message123", "Sharp (#)", "", "", "", "")
        Me.RadioButton2.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message125", "Flat (b)", "", "", "", "")
        Me.RadioButton3.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message127", "Both", "", "", "", "")

        Me.RadioButton6.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message130", "Both", "", "", "", "")
        Me.RadioButton5.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message132", "Descending", "", "", "", "")
        Me.RadioButton4.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message134", "Ascending", "", "", "", "")
        Me.Label10.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message136", "Type:", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmEx_Intervals1.Message138", "Intervals Exercise 1", "", "", "", "")
    End Sub

#Region "DPI"

    Private Sub frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'allarga il form in caso di impostazioni particolari del dpi di windows
        If DPI.GetDpiX <> 96 Then Me.Width = Me.Width + 1
    End Sub

#End Region

    ''' <summary>
    ''' Opens the exercise-manager help topic and then runs the base behaviour.
    ''' </summary>
    Protected Overrides Sub ShowHelp()
        Global_frmHelp.ShowTopic("Exercise manager")
        MyBase.ShowHelp()
    End Sub


End Class
