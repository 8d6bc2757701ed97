' Reads a text line by line around a 1-based cursor, curCharPos, which the navigation methods move
' from vbLf to vbLf before GetCurLine extracts the line under it and records its bounds. Only vbLf
' is treated as a break, and Util_FixLineBreaks turns CRLF and lone CR into vbLf.
Option Explicit On
Option Strict On

Public Class TextParser_Class

    Public wText As String
    Public curCharPos As Integer = 1
    ''' <summary>
    ''' These hold the 1-based first and last character of the line GetCurLine last read; for an
    ''' empty line the end is one less than the start.
    ''' </summary>
    Public CurLine_StartCharN As Integer = 0
    Public CurLine_EndCharN As Integer = 0


    Public Function GetPreviousLine(ByRef wLine As String) As Boolean

        ' For "ab" & vbLf & "cd" with the cursor at 4, c is 3, and GetCurLine then returns "ab".
        Dim c As Integer = InStrRev(Left$(wText, curCharPos - 1), vbLf)

        ' When the cursor is past the end, the whole text is searched.
        If curCharPos > Len(wText) Then
            c = InStrRev(wText, vbLf)
        End If
        If c = 0 Then
            wLine = ""
            Return False
        End If

        ' This puts the cursor on the vbLf that ends the previous line.
        curCharPos = c
        Return GetCurLine(wLine)
    End Function


    Public Function GetNextLine(ByRef wLine As String) As Boolean

        Dim c As Integer = InStr(curCharPos, wText, vbLf)

        If c = 0 Then
            wLine = ""
            Return False
        End If

        ' This skips past the vbLf ending the current line; a trailing vbLf leaves the cursor past
        ' the end, so GetCurLine returns False.
        curCharPos = c + 1
        Return GetCurLine(wLine)
    End Function

    Public Sub MoveToNextLine()
        Dim c As Integer = InStr(curCharPos, wText, vbLf)

        If c = 0 Then
            curCharPos = Len(wText) + 1
        Else
            curCharPos = c + 1
        End If
    End Sub

    Public Function GetCurLine(ByRef wLine As String) As Boolean

        If curCharPos < 1 Or curCharPos > Len(wText) Then
            wLine = ""
            Return False
        End If

        If curCharPos = 0 Then curCharPos = 1

        Dim start As Integer = 1 + InStrRev(Left$(wText, curCharPos - 1), vbLf)
        Dim [end] As Integer = InStr(curCharPos, wText, vbLf)

        If [end] = 0 Then [end] = Len(wText) + 1

        ' An empty line gives start equal to [end], so the Else branch also returns an empty string.
        If start = [end] + 1 Then
            wLine = ""
        Else
            wLine = Mid$(wText, start, [end] - start)
        End If

        Me.CurLine_StartCharN = start
        Me.CurLine_EndCharN = [end] - 1

        Return True
    End Function

    Public Shared Function Util_FixLineBreaks(ByVal Text As String) As String
        Text = Replace(Text, vbCrLf, ChrW(3) & ChrW(4))
        Text = Replace(Text, vbCr, ChrW(3) & ChrW(4))
        Text = Replace(Text, ChrW(3) & ChrW(4), vbLf)
        Return Text
    End Function

End Class
