''' <summary>
''' Export options for the Jam band song: repeat count (ComboBox1), WMA bitrate (ComboBox2) and
''' count-in (CheckBox1). The caller fills and reads the controls.
''' </summary>
Public Class frmExportDialog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()

        OK_Button.Text = MultiLNG_Class.GetCaption("frmExportDialog.OK_Button.Text", "OK", "", "", "", "")
        Cancel_Button.Text = MultiLNG_Class.GetCaption("frmExportDialog.Cancel_Button.Text", "Cancel", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmExportDialog.Label1.Text", "Repeat the song:", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmExportDialog.Label2.Text", "Audio bitrate (bit/s):", "", "", "", "")
        CheckBox1.Text = MultiLNG_Class.GetCaption("frmExportDialog.CheckBox1.Text", "Count before the song", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmExportDialog.Text", "Export", "", "", "", "")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
