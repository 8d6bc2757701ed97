Public Class DPatternPlayerClass
End Class
