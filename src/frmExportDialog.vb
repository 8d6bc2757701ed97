Public Class frmExportDialog
    Inherits System.Windows.Forms.Form
End Class
