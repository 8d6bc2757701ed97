' Splash window: the constructor localizes the fixed labels, Load adds the version text and
' registration details, and Paint draws a one-pixel dark gray frame.
Partial Public Class frmSplash
    Dim Loaded As Boolean

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = MultiLNG_Class.GetCaption("frmSplash.Message1", "version ", "", "", "", "") & "1.2.2"
        ' Label2 holds the Freeware caption, so a registered copy hides it and shows Label7 and
        ' the user name instead.
        If Global_RegVersion Then
            Label2.Visible = False
            Label7.Visible = True
            Label8.Text = Global_UserName
            Label8.Visible = True
        End If
    End Sub

    Private Sub frmSplash_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Subtracting one keeps the pen's right and bottom edges inside the client area; a 400x300
        ' client gets a frame from (0,0) to (399,299).
        e.Graphics.DrawRectangle(System.Drawing.Pens.DarkGray, 0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
    End Sub

    Public Sub New()
        InitializeComponent()
        Label7.Text = MultiLNG_Class.GetCaption("frmSplash.Label7.Text", "Registered to:", "", "", "", "")
        Label5.Text = MultiLNG_Class.GetCaption("frmSplash.Label5.Text", "Loading...", "", "", "", "")
        Label4.Text = MultiLNG_Class.GetCaption("frmSplash.Label4.Text", "Fretted instruments software", "", "", "", "")
        Label2.Text = MultiLNG_Class.GetCaption("frmSplash.Label2.Text", "Freeware", "", "", "", "")
    End Sub
End Class
