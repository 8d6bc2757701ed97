Public Class PatchListITEM
End Class
