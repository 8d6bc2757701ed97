Public Class frmEx_Keys1
    Inherits frmExTemplate
End Class
