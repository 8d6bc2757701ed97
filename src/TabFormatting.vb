' Splits a line of tab text into consecutive runs of chord names, dashes, bars, slashes, digits
' and plain text, and renders the runs as coloured RTF or HTML. GetSpecialChars_From_Line does the
' scanning, and PaintText_RTF and PaintText_HTML each call it and cut the text back into pieces
' with Mid by every run's start and length. The RTF colour switches index a colour table written
' in enum order, so a caller that passes AddColorTable as False must supply a table in that same
' order.
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms

Public Module TabFormatting
#Region "Syntax Highlighting"
    ''' <summary>
    ''' AddHeader wraps the result in a full RTF document with a Courier New font table; without it
    ''' the result is a fragment for insertion into other RTF.
    ''' </summary>
    Public Function PaintText_RTF(ByVal Text As String, ByVal AddHeader As Boolean, ByVal AddColorTable As Boolean, ByVal FontSize As String) As String
        ''return RTF string for SyntaxHighlighting

        Dim ColorTable As String = "{\colortbl"
        ' Each pass appends one entry in enum order, so the \cf number written for each run below,
        ' its CharType value, indexes this table; a value with no matching Case still appends an
        ' entry.
        For Char_Enum As Special_Chars_Enum = Special_Chars_Enum.Default To CType(6, Special_Chars_Enum)
            Dim Col As Color
            Select Case Char_Enum
                Case Special_Chars_Enum.Bar
                    Col = Settings.AppSettings.TabColors.Bar
                Case Special_Chars_Enum.Chord
                    Col = Settings.AppSettings.TabColors.Chord
                Case Special_Chars_Enum.Dash
                    Col = Settings.AppSettings.TabColors.Dash
                Case Special_Chars_Enum.Default
                    Col = Settings.AppSettings.TabColors.Default
                Case Special_Chars_Enum.Number
                    Col = Settings.AppSettings.TabColors.Number
                Case Special_Chars_Enum.Slash
                    Col = Settings.AppSettings.TabColors.Slash
            End Select
            ColorTable &= "\red" & Col.R & "\green" & Col.G & "\blue" & Col.B & ";"
        Next
        ColorTable &= "}"
        Dim Result As String = ""
        If AddColorTable Then Result = ColorTable & vbCrLf

        Dim SpecialCharList As Collection = GetSpecialChars_From_Line(Text)

        Dim textString As String
        ' RTF font sizes count half points, so FontSize "12" gives \fs24; a non-numeric FontSize
        ' makes CDbl throw.
        Dim RTFstring As String = "\fs" & Trim(CStr(CDbl(FontSize) * 2))

        For Each Spch As Special_CharList_Class In SpecialCharList
            textString = Mid(Text, Spch.CharN, Spch.Length)
            ' Backslashes are doubled before the braces are escaped, otherwise the backslashes
            ' added for \{ and \} would be doubled too.
            textString = Replace(textString, "\", "\\")
            textString = Replace(textString, "{", "\{")
            textString = Replace(textString, "}", "\}")
            RTFstring &= "\cf" & Int(Spch.CharType) & " " & textString
        Next

        ' CRLF is replaced before lone CR and LF so one CRLF gives one break; the placeholder then
        ' becomes CRLF plus \par, turning "ab" CRLF "cd" into "ab", CRLF, "\par cd".
        RTFstring = Replace(RTFstring, vbCrLf, "\\par ")
        RTFstring = Replace(RTFstring, Chr(13), "\\par ")
        RTFstring = Replace(RTFstring, Chr(10), "\\par ")
        RTFstring = Replace(RTFstring, "\\par ", vbCrLf & "\par ")

        Result &= RTFstring
        If AddHeader Then Result = "{\rtf1\ansi\deff0\deftab720{\fonttbl{\f0\fswiss Courier New;}}" & vbCrLf & Result & "}"
        Return Result
    End Function
    ''' <summary>
    ''' Emits one font element per run, coloured by the run's Color, with &lt; and &gt; in its text
    ''' replaced by entities.
    ''' </summary>
    Public Function PaintText_HTML(ByVal Text As String) As String
        'Return HTML string for SyntaxHighlighting
        Dim SpecialCharList As Collection = GetSpecialChars_From_Line(Text)
        Dim Result As String = ""
        Dim textString As String
        For Each Spch As Special_CharList_Class In SpecialCharList
            textString = Mid(Text, Spch.CharN, Spch.Length)
            textString = Replace(textString, "<", "&lt;")
            textString = Replace(textString, ">", "&gt;")
            Result &= "<font color=" & GetHTMLColor(Spch.Color) & ">" & textString & "</font>"
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Hex gives unpadded uppercase digits, so each component is padded to two: R 10, G 200, B 5
    ''' become #0AC805.
    ''' </summary>
    Private Function GetHTMLColor(ByVal Col As Color) As String
        Dim sC1 As String = Hex(Col.R)
        Dim sC2 As String = Hex(Col.G)
        Dim sC3 As String = Hex(Col.B)
        If Len(sC1) = 1 Then sC1 = "0" & sC1
        If Len(sC2) = 1 Then sC2 = "0" & sC2
        If Len(sC3) = 1 Then sC3 = "0" & sC3
        Return "#" & sC1 & sC2 & sC3
    End Function

    ''' <summary>
    ''' Spch is always the open run, and a new run starts only when the category changes, so
    ''' adjacent characters of one kind merge. "Am |-3-" gives Chord 1-2, Default 3, Bar 4, Dash 5,
    ''' Number 6, Dash 7; empty Text gives an empty Collection.
    ''' </summary>
    Public Function GetSpecialChars_From_Line(ByVal Text As String) As Collection
        ' used for Syntax highlighting

        Dim sChordSyntax() As String = {"sus", "maj", "m", "dim", "aug", "add", ""}

        Dim isSpecial As Boolean
        Dim hadDigit As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim n As Integer
        Dim wChar As String
        Dim nextChar As String
        Dim suffixChar As String
        Dim chordChar As String
        Dim chordSuffix As String
        Dim charType As Special_Chars_Enum

        Dim SpecialCharList As New Collection
        Dim Spch As New Special_CharList_Class
        Spch.CharN = 1
        Spch.CharType = Special_Chars_Enum.Default

        For i = 1 To Len(Text)
            wChar = Mid(Text, i, 1)
            Select Case wChar
                Case "A", "B", "C", "D", "E", "F", "G"
                    n = i + 1
                    nextChar = Mid(Text, n, 1)
                    chordSuffix = ""
                    ' A following b, B or # is skipped as an accidental, so in "Bbm" the suffix
                    ' checked is "m".
                    If LCase(nextChar) = "b" Or nextChar = "#" Then n += 1
                    ' On exit j is the first non-letter after the root, or one past the end of
                    ' Text.
                    For j = n To Len(Text)
                        suffixChar = Mid(Text, j, 1)
                        If Not (Asc(UCase(suffixChar)) >= 65 And Asc(UCase(suffixChar)) <= 90) Then Exit For
                        chordSuffix &= suffixChar
                    Next
                    isSpecial = False
                    For k = sChordSyntax.GetLowerBound(0) To sChordSyntax.GetUpperBound(0)
                        If StrComp(chordSuffix, sChordSyntax(k), CompareMethod.Text) = 0 Then
                            isSpecial = True
                            Exit For
                        End If
                    Next
                    If isSpecial Then
                        hadDigit = False
                        ' Digits extend the chord, and / - + ° do so only right after a digit, so
                        ' "A7/9" is taken whole while "A/B" stops at A; when a character stops it,
                        ' j is backed up to the chord's last position.
                        For j = j To Len(Text)
                            chordChar = Mid(Text, j, 1)
                            If Not IsNumeric(chordChar) Then
                                Select Case chordChar
                                    Case "/", "-", "+", "°"
                                        If Not hadDigit Then
                                            j -= 1
                                            Exit For
                                        End If
                                        hadDigit = False
                                    Case Else
                                        j -= 1
                                        Exit For
                                End Select
                            Else
                                hadDigit = True
                            End If
                        Next
                        ' Closes the open run before the chord unless it is empty; the chord run
                        ' stays open until the next printable character, whose category is never
                        ' Chord, closes it.
                        If Spch.CharN < i Then
                            Spch.EndChar = i - 1
                            SpecialCharList.Add(Spch)
                            Spch = New Special_CharList_Class
                        End If
                        Spch.CharN = i
                        Spch.EndChar = j
                        Spch.CharType = Special_Chars_Enum.Chord
                        i = j
                        Continue For
                    End If
            End Select

            ' Control characters such as tab, CR and LF never start a run and join whichever run
            ' is open.
            If Asc(wChar) >= 32 Then
                charType = Special_Chars_Enum.Default
                Select Case wChar
                    Case "-"
                        charType = Special_Chars_Enum.Dash
                    Case "|"
                        charType = Special_Chars_Enum.Bar
                    Case "/"
                        charType = Special_Chars_Enum.Slash
                End Select
                If IsNumeric(wChar) Then charType = Special_Chars_Enum.Number
                If Spch.CharType <> charType Then
                    ' Skips the empty initial run when the first character is not Default text, as
                    ' in a line starting with "|".
                    If Spch.CharN < i Then
                        Spch.EndChar = i - 1
                        SpecialCharList.Add(Spch)
                    End If
                    Spch = New Special_CharList_Class
                    Spch.CharN = i
                    Spch.CharType = charType
                End If
            End If
        Next
        If Spch.CharN < i Then
            Spch.EndChar = i - 1
            SpecialCharList.Add(Spch)
        End If
        Return SpecialCharList
    End Function
#End Region
End Module
