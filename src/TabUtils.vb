''' <summary>
''' Decides whether a line of text holds a tab staff, a stretch of dashes, bars and digits, and
''' reports where that stretch starts and ends.
''' </summary>
Friend Module TabUtils
    Private Const MinTabLineLENGTH As Integer = 4

    Private Function isLetter(ByVal wString As String) As Boolean
        If wString = "" Then Return False
        Dim CharCode As Integer = Asc(Mid(wString, 1, 1))
        If (CharCode >= 65 AndAlso CharCode <= 90) OrElse (CharCode >= 97 AndAlso CharCode <= 122) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' StartCharN becomes the first - or | of the latest segment, which a space or three ASCII
    ''' letters in a row end; the result is True only when the last -, | or digit seen inside a
    ''' segment lies at least MinTabLineLENGTH positions later, and only then is EndCharN set.
    ''' "e|--3--|" gives 2 and 8.
    ''' </summary>
    Public Function IsTabLine(ByVal wLine As String, ByRef StartCharN As Integer, ByRef EndCharN As Integer) As Boolean
        Dim wChar As String
        Dim i As Integer
        Dim LastTabCharN As Integer = 0
        Dim InTab As Boolean = False
        Dim FoundTab As Boolean = False
        Dim prevChar As String = Nothing
        Dim prevChar2 As String = Nothing

        For i = 1 To Len(wLine)
            wChar = Mid(wLine, i, 1)
            If Not InTab Then
                If wChar = "-" Or wChar = "|" Then
                    InTab = True
                    FoundTab = True
                    StartCharN = i
                    prevChar2 = ""
                    prevChar = ""
                End If
            Else
                If wChar = "-" Or wChar = "|" Or IsNumeric(wChar) Then LastTabCharN = i
                If wChar = " " Then InTab = False
                If isLetter(wChar) And isLetter(prevChar) And isLetter(prevChar2) Then InTab = False
                prevChar2 = prevChar
                prevChar = wChar
            End If
        Next
        If FoundTab AndAlso LastTabCharN - StartCharN >= MinTabLineLENGTH Then
            EndCharN = LastTabCharN
            Return True
        End If
        Return False
    End Function
End Module
