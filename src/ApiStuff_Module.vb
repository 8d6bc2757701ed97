''' <summary>
''' Declares the user32 entry points the program calls to lock window redraw, find dialog child
''' controls, move, retitle and measure windows, and send messages. It also declares the RECT layout
''' that GetWindowRect fills by reference. Handles are passed as Integers, and SetWindowText and
''' SendMessage are bound to their ANSI "A" exports by alias.
''' </summary>
Module ApiStuff_Module
    Structure winApi_RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure


    Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As Integer) As Boolean
    Declare Function GetDlgItem Lib "user32" (ByVal hDlg As Integer, ByVal nIDDlgItem As Integer) As Integer
    Declare Function MoveWindow Lib "user32" (ByVal hwnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
    Declare Function SetWindowText Lib "user32" Alias "SetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String) As Integer
    Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As winApi_RECT) As Integer
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

End Module
