Public Class UndoClass
End Class
