Public Class MB_BassRenderer
End Class
