Public Class HitEventClass
End Class
