Namespace DLS
    Public Class DLS_Synth
    End Class
End Namespace
