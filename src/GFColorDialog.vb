Option Strict Off
Option Explicit On

Public Class GFColorDialog
    Inherits ColorDialog
    'UPGRADE_NOTE: Declaración de tipo definido por el usuario modificada. Haga clic aquí para obtener más información. 
    Private OwnerRect As Rectangle

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal owner As Form)
        MyBase.New()
        OwnerRect = owner.Bounds
    End Sub

    Private Const WM_SETFOCUS As Integer = &H7
    Private Const WM_INITDIALOG As Integer = &H110
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_MOVE As Integer = &H3

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, name:="FullTrust")> _
    Protected Overrides Function HookProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        'UPGRADE_NOTE: wrct se actualizó a wrct_Renamed. Haga clic aquí para obtener más información.
        Dim wrct_Renamed As winApi_RECT
        Dim x, y, Width As Integer

        Select Case msg
            Case WM_MOVE
                If OwnerRect.Width > 0 Then
                    GetWindowRect(hWnd.ToInt32, wrct_Renamed)
                    Width = (wrct_Renamed.Right - wrct_Renamed.Left)
                    ' y holds the dialog height here, not a coordinate.
                    y = wrct_Renamed.Bottom - wrct_Renamed.Top
                    ' Owner Left 100, Width 800 with dialog Width 400 gives Left 100 + (800 - 400)
                    ' \ 2 = 300.
                    MoveWindow(hWnd.ToInt32, OwnerRect.Left + (OwnerRect.Width - Width) \ 2, OwnerRect.Top + (OwnerRect.Height - y) \ 2, Width, y, 1)
                    ' Clearing the width makes the centering run once; the WM_MOVE raised by
                    ' MoveWindow itself and any later moves pass through unchanged.
                    OwnerRect.Width = 0
                End If
        End Select

        'hook back into the default proceedure
        Return MyBase.HookProc(hWnd, msg, wParam, lParam)
    End Function
End Class
