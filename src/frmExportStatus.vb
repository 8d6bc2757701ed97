Public Class frmExportStatus
    Inherits System.Windows.Forms.Form
End Class
