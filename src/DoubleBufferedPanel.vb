''' <summary>
''' Panel that turns on double buffering and user painting when it is created, so it repaints fully
''' and without flicker whenever it is resized.
''' </summary>
Public Class DoubleBufferedPanel
    Inherits Panel
    Public Sub New()
        ' Set class to turn on double buffering.
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.UpdateStyles()
    End Sub
End Class
