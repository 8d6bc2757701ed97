' Runs the exercise manager window: an index of exercises opened by clicking labels, plus a
' monthly history view. The constructor scales the size limits and sets localized captions before
' the form loads. Load then registers the exercise labels and fills the month and year combo
' boxes. Changing either combo box pushes its value into CtrlExerciseHistory1, which the
' Exercise_Finished message also refreshes. Hovering a history block shows that run's score and
' duration.
Imports selviZo.Exercises
Imports selviZo.MessageClasses

Public Class frmExManager

    Private LinkLabelOBJ As New util_LinkLabel
    ''' <summary>
    ''' Declared WithEvents so MsgHandler_MessageReceived can handle its MessageReceived event; each
    ''' form instance gets its own handler from MsgManager.CreateNewHandler when the field is
    ''' initialized.
    ''' </summary>
    Private WithEvents MsgHandler As MsgHandler = MsgManager.CreateNewHandler

    ''' <summary>
    ''' Registers the same thirteen labels that Label9_Click handles, so a new exercise label has to
    ''' be added both here and to that Handles list.
    ''' </summary>
    Private Sub SetupLinkLabels()
        LinkLabelOBJ.AddLabel(Label9, False, False)
        LinkLabelOBJ.AddLabel(Label10, False, False)
        LinkLabelOBJ.AddLabel(Label11, False, False)
        LinkLabelOBJ.AddLabel(Label12, False, False)
        LinkLabelOBJ.AddLabel(Label13, False, False)
        LinkLabelOBJ.AddLabel(Label14, False, False)
        LinkLabelOBJ.AddLabel(Label15, False, False)
        LinkLabelOBJ.AddLabel(Label16, False, False)
        LinkLabelOBJ.AddLabel(Label17, False, False)
        LinkLabelOBJ.AddLabel(Label18, False, False)
        LinkLabelOBJ.AddLabel(Label19, False, False)
        LinkLabelOBJ.AddLabel(Label22, False, False)
        LinkLabelOBJ.AddLabel(Label23, False, False)
    End Sub

    Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent so the designer's size limits exist before they are
        ' passed through DPI.ScaleX and DPI.ScaleY.
        Me.MinimumSize = New System.Drawing.Size(DPI.ScaleX(Me.MinimumSize.Width), DPI.ScaleY(Me.MinimumSize.Height))
        Me.MaximumSize = New System.Drawing.Size(DPI.ScaleX(Me.MaximumSize.Width), DPI.ScaleY(Me.MaximumSize.Height))

        ' Each caption is looked up by the key "frmExManager.<control>.Text", with the English
        ' text passed as the second argument.
        Me.TabPage1.Text = MultiLNG_Class.GetCaption("frmExManager.TabPage1.Text" _
        , "Exercises", "", "", "", "")
        Me.Label22.Text = MultiLNG_Class.GetCaption("frmExManager.Label22.Text" _
        , "- Exercise with Guitar", "", "", "", "")
        Me.Label23.Text = MultiLNG_Class.GetCaption("frmExManager.Label23.Text" _
        , "- Exercise with Guitar", "", "", "", "")
        Me.Label18.Text = MultiLNG_Class.GetCaption("frmExManager.Label18.Text" _
        , "- Keys", "", "", "", "")
        Me.Label12.Text = MultiLNG_Class.GetCaption("frmExManager.Label12.Text" _
        , "- Keys", "", "", "", "")
        Me.Label17.Text = MultiLNG_Class.GetCaption("frmExManager.Label17.Text" _
        , "- Scales", "", "", "", "")
        Me.Label11.Text = MultiLNG_Class.GetCaption("frmExManager.Label11.Text" _
        , "- Scales (exercise 2)", "", "", "", "")
        Me.Label14.Text = MultiLNG_Class.GetCaption("frmExManager.Label14.Text" _
        , "- Exercise 2", "", "", "", "")
        Me.Label16.Text = MultiLNG_Class.GetCaption("frmExManager.Label16.Text" _
        , "- Chords recognition", "", "", "", "")
        Me.Label10.Text = MultiLNG_Class.GetCaption("frmExManager.Label10.Text" _
        , "- Scales (exercise 1)", "", "", "", "")
        Me.Label13.Text = MultiLNG_Class.GetCaption("frmExManager.Label13.Text" _
        , "- Exercise 1", "", "", "", "")
        Me.Label19.Text = MultiLNG_Class.GetCaption("frmExManager.Label19.Text" _
        , "- Fretboard notes", "", "", "", "")
        Me.Label15.Text = MultiLNG_Class.GetCaption("frmExManager.Label15.Text" _
        , "- Intervals", "", "", "", "")
        Me.Label9.Text = MultiLNG_Class.GetCaption("frmExManager.Label9.Text" _
        , "- Intervals", "", "", "", "")
        Me.Label8.Text = MultiLNG_Class.GetCaption("frmExManager.Label8.Text" _
        , "Use these exercises to help you memorize the pitch of notes.", "", "", "", "")
        Me.Label6.Text = MultiLNG_Class.GetCaption("frmExManager.Label6.Text" _
        , "Train your ear with these exercises", "", "", "", "")
        Me.Label7.Text = MultiLNG_Class.GetCaption("frmExManager.Label7.Text" _
        , "Absolute pitch:", "", "", "", "")
        Me.Label5.Text = MultiLNG_Class.GetCaption("frmExManager.Label5.Text" _
        , "Ear Training:", "", "", "", "")
        Me.CtrlGradientFrame1.Text = MultiLNG_Class.GetCaption("frmExManager.CtrlGradientFrame1.Text" _
        , "CtrlGradientFrame1", "", "", "", "")
        Me.Label1.Text = MultiLNG_Class.GetCaption("frmExManager.Label1.Text" _
        , "Theory:", "", "", "", "")
        Me.Label3.Text = MultiLNG_Class.GetCaption("frmExManager.Label3.Text" _
        , "Fretboard:", "", "", "", "")
        Me.Label2.Text = MultiLNG_Class.GetCaption("frmExManager.Label2.Text" _
        , "Practice the basic theory", "", "", "", "")
        Me.Label4.Text = MultiLNG_Class.GetCaption("frmExManager.Label4.Text" _
        , "Learn the notes on the fretboard", "", "", "", "")
        Me.TabPage2.Text = MultiLNG_Class.GetCaption("frmExManager.TabPage2.Text" _
        , "History", "", "", "", "")
        Me.LabelHistoryInfo.Text = MultiLNG_Class.GetCaption("frmExManager.LabelHistoryInfo.Text" _
        , "Label22", "", "", "", "")
        Me.Label21.Text = MultiLNG_Class.GetCaption("frmExManager.Label21.Text" _
        , "Year:", "", "", "", "")
        Me.Label20.Text = MultiLNG_Class.GetCaption("frmExManager.Label20.Text" _
        , "Month:", "", "", "", "")
        Me.Button1.Text = MultiLNG_Class.GetCaption("frmExManager.Button1.Text" _
        , "?", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExManager.Text" _
        , "Exercise manager", "", "", "", "")
        Me.Label22.Text = MultiLNG_Class.GetCaption("frmExManager.Label22.Text" _
        , "- Exercise with Guitar", "", "", "", "")
        Me.Label23.Text = MultiLNG_Class.GetCaption("frmExManager.Label23.Text" _
        , "- Exercise with Guitar", "", "", "", "")
    End Sub

    Private Sub frmExManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetupLinkLabels()

        Dim r, i As Integer

        ' Passing an empty default makes a missing translation for month 1 detectable; in that
        ' case ComboBox1 keeps its designer items untouched.
        If MultiLNG_Class.GetCaption("frmExManager.month.1", "", "", "", "", "") <> "" Then
            ComboBox1.Items.Clear()
            For i = 1 To 12
                ' Any later month without a translation shows "-" rather than an empty entry.
                ComboBox1.Items.Add(MultiLNG_Class.GetCaption("frmExManager.month." & CStr(i), "-", "", "", "", ""))
            Next
        End If


        ' Finds the earliest year to offer: start at the current year and lower it to any earlier
        ' RunYear, skipping zero years. With current year Y and entries from Y-2 and 0, r becomes
        ' Y-2 and three years are listed.
        r = Date.Now.Year
        Dim h As History_Class
        Dim y As Integer
        For Each h In ExModule.History
            y = h.RunYear
            If y <> 0 AndAlso y < r Then r = y
        Next
        For i = r To Date.Now.Year
            ComboBox2.Items.Add(CStr(i))
        Next
        ' Selects the last item, which is the current year; setting SelectedIndex raises
        ' SelectedIndexChanged, which passes the year to the history control.
        ComboBox2.SelectedIndex = ComboBox2.Items.Count - 1
        ' Month runs 1 to 12 and maps to index 0 to 11, so this relies on ComboBox1 holding twelve
        ' items.
        ComboBox1.SelectedIndex = Date.Now.Month - 1

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click, Label17.Click, Label16.Click, Label15.Click, Label14.Click, Label13.Click, Label12.Click, Label11.Click, Label10.Click, Label9.Click, Label19.Click, Label22.Click, Label23.Click

        ' Every handled sender is a Label. Its Tag string names the exercise that
        ' ExModule.GetExerciseForm builds, and the result opens as a child of the main form.
        Dim lbl As Label = DirectCast(sender, Label)
        Global_frmMain.LoadChildForm(ExModule.GetExerciseForm(CStr(lbl.Tag)))

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Converts the 0-based index to a 1-based month, for example index 4 becomes month 5.
        CtrlExerciseHistory1.SelectedMonth = ComboBox1.SelectedIndex + 1
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Skips the update while nothing is selected; the items are year strings added in Load, so
        ' CInt turns them back into numbers.
        If ComboBox2.SelectedItem IsNot Nothing Then
            CtrlExerciseHistory1.SelectedYear = CInt(ComboBox2.SelectedItem)
        End If
    End Sub

    Private Sub MsgHandler_MessageReceived(ByVal Msg As Messages) Handles MsgHandler.MessageReceived
        ' Only a finished exercise changes the history, so the history control is refreshed while
        ' this form stays open.
        If Msg = Messages.Exercise_Finished Then
            CtrlExerciseHistory1.ForceRefresh()
        End If
    End Sub

    Private Sub CtrlExerciseHistory1_Block_MouseOver(ByVal h As Exercises.History_Class) Handles CtrlExerciseHistory1.Block_MouseOver
        ' A Nothing block hides the info label instead of showing stale figures.
        If h Is Nothing Then
            Me.LabelHistoryInfo.Visible = False
        Else
            ' Int drops the fraction of the score, so 87.9 shows as "87%"; RunTimeMinutes is
            ' appended as it is.
            LabelHistoryInfo.Text = "Score: " & CStr(Int(h.ResultSum)) & "%" & "       Duration: " & h.RunTimeMinutes
            Me.LabelHistoryInfo.Visible = True
        End If
    End Sub

    Private Sub frm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' At any DPI other than 96 the width grows by one pixel after the form first appears,
        ' forcing a resize pass at the new size.
        If DPI.GetDpiX <> 96 Then
            Me.Width += 1
        End If

        ' Offers the help topic automatically when the form opens, while Button1 shows the same
        ' topic on demand.
        Global_frmHelp.AutoShowTopic("Exercise manager")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Global_frmHelp.ShowTopic("Exercise manager")
    End Sub
End Class
