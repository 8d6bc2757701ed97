Public Class frmExEarTraining_KeyChords
    Inherits frmExTemplate
End Class
