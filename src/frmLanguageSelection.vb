''' <summary>
''' Stores a language code ("eng", "esp" or "por") in langSelected when one of three buttons is
''' clicked, then closes the form. Any other close attempt is cancelled until a code is set, except
''' during Windows shutdown.
''' </summary>
Public Class frmLanguageSelection

    ''' <summary>
    ''' Callers read this after the form closes.
    ''' </summary>
    Public langSelected As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        langSelected = "eng"
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        langSelected = "esp"
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        langSelected = "por"
        Me.Close()
    End Sub

    Private Sub frmLanguageSelection_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' In VB, comparing Nothing with "" gives True, so a field that was never set also blocks
        ' closing.
        If langSelected = "" Then

            ' Shutdown is exempt so that this form cannot stop Windows from ending the session.
            If e.CloseReason <> CloseReason.WindowsShutDown Then
                e.Cancel = True 'Keep the form open
            End If

        End If

    End Sub
End Class
