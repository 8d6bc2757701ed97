' ==============================================================
' Name:             DPI_Class
' Description:  Class for obtaining DPI condition.
'                   Also facilitates for DPI scaling.
' ==============================================================

Class CDPI_Class

    ' API CONSTANTS.
    Const LOGPIXELSX As Short = 88
    ''' <summary>
    ''' Indices passed to GetDeviceCaps (logical pixels per inch) and GetSystemMetrics (primary
    ''' screen size in pixels).
    ''' </summary>
    Const LOGPIXELSY As Short = 90
    Const SM_CXSCREEN As Short = 0
    Const SM_CYSCREEN As Short = 1

    ' DPI RESOLUTION.
    Private dpiX As Integer
    ''' <summary>
    ''' Set once by the constructor through RESETMetrics; they stay zero if the desktop device
    ''' context cannot be obtained.
    ''' </summary>
    Private dpiY As Integer

    ' API DECLARATIONS.
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Private Shared Function MulDiv(ByVal nNumber As Integer, ByVal nNumerator As Integer, ByVal nDenominator As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32")> Private Shared Function GetDC(ByVal hwnd As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("gdi32")> Private Shared Function GetDeviceCaps(ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32")> Private Shared Function ReleaseDC(ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32")> Private Shared Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
    End Function

    Public Function GetDpiX() As Integer
        GetDpiX = dpiX
    End Function

    Public Function GetDpiY() As Integer
        GetDpiY = dpiY
    End Function

    Public Function ScaleX(ByVal X As Integer) As Integer
        ' MulDiv multiplies into a 64-bit intermediate and rounds the quotient, so X=100 at 144
        ' dpi gives 150 with no overflow.
        ScaleX = MulDiv(X, dpiX, 96)
    End Function

    Public Function ScaleX_Float(ByVal X As Integer) As Double
        ' Keeps the fraction that ScaleX rounds away: X=10 at 120 dpi gives 12.5.
        ScaleX_Float = (X * dpiX) / 96
    End Function

    Public Function ScaleY(ByVal Y As Integer) As Integer
        ScaleY = MulDiv(Y, dpiY, 96)
    End Function

    Public Function UnScaleX(ByVal X As Integer) As Integer
        ' Inverse of ScaleX: 150 at 144 dpi gives back 100.
        UnScaleX = MulDiv(X, 96, dpiX)
    End Function

    Public Function UnScaleY(ByVal Y As Integer) As Integer
        UnScaleY = MulDiv(Y, 96, dpiY)
    End Function

    Public Function ScaledScreenWidth() As Integer
        ' Physical screen width converted to 96-dpi units: 2880 pixels at 144 dpi gives 1920.
        ScaledScreenWidth = ScaledSystemMetricX(SM_CXSCREEN)
    End Function

    Public Function ScaledScreenHeight() As Integer
        ScaledScreenHeight = ScaledSystemMetricY(SM_CYSCREEN)
    End Function

    Public Sub ScaleRect()

    End Sub

    Public Function IsResolutionAtLeast(ByVal cxMin As Integer, ByVal cyMin As Integer) As Boolean
        ' And does not short-circuit, so both metrics are always read; if either is too small the
        ' function returns its default False.
        If ScaledScreenWidth() >= cxMin And ScaledScreenHeight() >= cyMin Then
            IsResolutionAtLeast = True
        End If
    End Function

    Public Function PointsToPixels(ByVal pt As Integer) As Double
        ' A point is 1/72 inch, so 12 pt at 96 dpi gives 16 pixels.
        PointsToPixels = pt * dpiY / 72
    End Function

    Private Function RESETMetrics() As Integer
        Dim hdcDesktop As Integer
        ' GetDC(0) returns the whole-screen device context, which must be handed back with
        ' ReleaseDC after the two reads.
        hdcDesktop = GetDC(0)
        If hdcDesktop = 0 Then Exit Function

        dpiX = GetDeviceCaps(hdcDesktop, LOGPIXELSX)
        dpiY = GetDeviceCaps(hdcDesktop, LOGPIXELSY)
        ReleaseDC(0, hdcDesktop)
    End Function

    Private Function ScaledSystemMetricX(ByRef nIndex As Integer) As Integer
        ' Converts a raw system metric from pixels back to 96-dpi units, matching UnScaleX.
        ScaledSystemMetricX = MulDiv(GetSystemMetrics(nIndex), 96, dpiX)
    End Function

    Private Function ScaledSystemMetricY(ByRef nIndex As Integer) As Integer
        ScaledSystemMetricY = MulDiv(GetSystemMetrics(nIndex), 96, dpiY)
    End Function

    Public Sub New()
        Call RESETMetrics()
    End Sub

End Class
