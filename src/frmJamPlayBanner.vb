''' <summary>
''' Shows a banner in the embedded WebBrowser1 control, hooks its underlying ActiveX browser when
''' the form loads, and then catches new-window requests, opening absolute http or https URLs in the
''' system's default handler instead of a popup.
''' </summary>
Public Class frmJamPlayBanner

    Private WithEvents wBrowser As SHDocVw.WebBrowser

    Private Sub wBrowser_NewWindow3(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String) Handles wBrowser.NewWindow3
        Dim urlattribute As String
        If WebBrowser1.Document IsNot Nothing AndAlso WebBrowser1.Document.ActiveElement IsNot Nothing Then
            urlattribute = WebBrowser1.Document.ActiveElement.GetAttribute("href") ' Just to make sure engouh attributes were avalible
        End If

        Dim target As Uri = Nothing
        ' Only absolute URLs with an http or https scheme get through, so relative or javascript:
        ' targets are ignored.
        If Uri.TryCreate(bstrUrl, UriKind.Absolute, target) AndAlso _
            (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(target.AbsoluteUri) ' Open in default browser, or something like that
        End If
        ' This is set whatever the URL check found, so the embedded control never opens a window
        ' of its own.
        Cancel = True
    End Sub

    Private Sub frmJamPlayBanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If this cast throws, the exception is swallowed and wBrowser stays Nothing, so
            ' NewWindow3 is never handled.
            wBrowser = CType(WebBrowser1.ActiveXInstance, SHDocVw.WebBrowser)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmJamPlayBanner_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

End Class
