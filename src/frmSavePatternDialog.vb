Public Class frmSavePatternDialog
    Inherits System.Windows.Forms.Form
End Class
