''' <summary>
''' Shows the printable page in the embedded WebBrowser1 and offers three actions on it: the
''' browser's own print dialog, saving PrintObj's content as an HTML file the user picks, and
''' clearing PrintObj. The constructor sets each caption from a MultiLNG_Class key with an English
''' default. A print failure is caught and shown with the exception's message, so the window stays
''' open.
''' </summary>
Public Class frmPrintPreview

    Public Sub New()

        InitializeComponent()

        btnPrint.Text = MultiLNG_Class.GetCaption("frmPrintPreview.btnPrint.Text", "Print...", "", "", "", "")
        btnSaveAs.Text = MultiLNG_Class.GetCaption("frmPrintPreview.btnSaveAs.Text", "Save as HTML...", "", "", "", "")
        btnClear.Text = MultiLNG_Class.GetCaption("frmPrintPreview.btnClear.Text", "Clear", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmPrintPreview.Text", "Print preview", "", "", "", "")
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Me.WebBrowser1.ShowPrintDialog()
        Catch ex As Exception
            MsgBox(MultiLNG_Class.GetCaption("frmPrintPreview.Message1", "Error printing: ", "", "", "", "") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Private Sub btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        SaveFileDialog1.Title = MultiLNG_Class.GetCaption("frmPrintPreview.Message2", "Save as HTML", "", "", "", "")
        If SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Cancelling the dialog saves nothing; the chosen path goes to PrintObj exactly as the
            ' dialog returned it, extension included.
            PrintObj.SaveAsHtml(SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        PrintObj.ClearAll()
    End Sub

End Class
