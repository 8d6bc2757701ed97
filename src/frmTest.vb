''' <summary>
''' Declares a form whose KeyDown handler is empty and takes no action.
''' </summary>
Public Class frmTest


    Private Sub frmTest_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub
End Class
