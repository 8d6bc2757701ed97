Public Class frmPrintPreview
    Inherits System.Windows.Forms.Form
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
