''' <summary>
''' Asks for the name of a drum pattern to save in the pattern folder. FileName is the bare name,
''' without folder or extension.
''' </summary>
Public Class frmSavePatternDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, OK asks before accepting a name whose pattern file already exists in the pattern
    ''' folder; when False an existing name is accepted without asking.
    ''' </summary>
    Public ConfirmOverWrite As Boolean
    Public wClock As New ClockClass
    ''' <summary>
    ''' OK_Button_Click sets this only after the name passes every check, so a cancelled dialog
    ''' leaves it at its initial value.
    ''' </summary>
    Public FileName As String = ""

    Public Sub New()
        InitializeComponent()

        OK_Button.Text = MultiLNG_Class.GetCaption("frmSavePatternDialog.OK_Button.Text", "OK", "", "", "", "")
        Cancel_Button.Text = MultiLNG_Class.GetCaption("frmSavePatternDialog.Cancel_Button.Text", "Cancel", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmSavePatternDialog.Label1.Text", "Pattern name:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmSavePatternDialog.Label2.Text", "Existing patterns:", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmSavePatternDialog.Text", "Save pattern as", "", "", "", "")

        ' The list shows the bare names of the files in the pattern folder that end in the pattern
        ' extension; a missing folder leaves the list empty instead of throwing.
        Dim PatternsPath As String = util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False)
        If IO.Directory.Exists(PatternsPath) Then
            For Each wFile As String In IO.Directory.GetFiles(PatternsPath, "*" & My.Settings.DrumsPatternExtension)
                ListBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(wFile))
            Next
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Picking an existing name copies it into the text box, so OK then targets that file and,
        ' with ConfirmOverWrite, asks before overwriting it.
        If ListBox1.SelectedItem IsNot Nothing Then TextBox1.Text = ListBox1.SelectedItem
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim wName As String = Trim(TextBox1.Text)

        ' The name becomes part of a path joined with "\", so no separator or wildcard may appear.
        If wName = "" OrElse wName.IndexOfAny("\/:*?""<>|".ToCharArray()) >= 0 Then
            MsgBox(MultiLNG_Class.GetCaption("frmSavePatternDialog.Message1", "Please enter a valid pattern name", "", "", "", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The path is built from the same folder that New lists, so a name picked from the list is
        ' found here.
        If ConfirmOverWrite AndAlso IO.File.Exists(util_Class.GetAbsolutePath(My.Settings.DrumsPatternsPath, False) & "\" & wName & My.Settings.DrumsPatternExtension) Then
            ' Any answer but Yes keeps the dialog open with the name unchanged.
            If MsgBox(MultiLNG_Class.GetCaption("frmSavePatternDialog.Message2", "This pattern already exists. Overwrite it?", "", "", "", "") & vbCrLf & wName, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        FileName = wName
        ' DialogResult is set before Close so that ShowDialog returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
