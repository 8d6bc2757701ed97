Public Class frmExEarTraining_FretboardNotes_Guitar
    Inherits frmExTemplate
End Class
