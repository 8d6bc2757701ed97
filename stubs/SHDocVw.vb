' Stand-in for the ActiveX web browser type (Microsoft Internet Controls) used by the ad banner.
Namespace SHDocVw
    Public Delegate Sub DWebBrowserEvents2_NewWindow3EventHandler(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)
    Public Interface WebBrowser
        Event NewWindow3 As DWebBrowserEvents2_NewWindow3EventHandler
    End Interface
End Namespace
