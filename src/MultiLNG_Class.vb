' Loads a translated caption file and looks up captions by name, with placeholders and simple
' output filters. LoadCaptions reads each name=text line into a shared list, then resolves each
' text, which can join quoted literals and other caption names with +. A caption whose references
' loop back on themselves keeps no resolved text and is reported. GetCaption fills %1 to %4 into
' the resolved text, or into the caller's default when none exists, then runs RunFilters. Option
' Compare Text makes the = and <> comparisons here case-insensitive, so caption names match
' regardless of case.
Option Compare Text

Imports System.IO
Imports System.Text

Public Class MultiLNG_Class
    ''' <summary>
    ''' Shared by every lookup. It is cleared at the start of each load, so a failed read leaves it
    ''' empty.
    ''' </summary>
    Private Shared Captions As New List(Of Captions_Class)

    Public Shared Function FixControlName(ByVal wName As String) As String
        wName = Replace(wName, " ", "_")
        wName = Replace(wName, "-", "_")
        Return wName
    End Function

    Public Shared Function LoadCaptions(ByVal FilePath As String) As Boolean
        Captions.Clear()

        Dim allLines As String()

        Try
            ' A read failure returns False with no captions loaded. Later GetCaption calls then
            ' fall back to their defaults.
            allLines = File.ReadAllLines(FilePath, System.Text.Encoding.GetEncoding(1252))
        Catch ex As Exception
            Return False
        End Try

        For Each line As String In allLines
            Dim StrVAL As String = line

            StrVAL = Trim(StrVAL)

            If StrVAL <> "" Then
                ' Lines starting with an apostrophe are comments. Lines without = are skipped.
                If Left(StrVAL, 1) <> "'" Then
                    If StrVAL.Contains("=") = True Then
                        Dim ss As String() = Split(StrVAL, "=")
                        ' Only the parts before the first = and between the first and second = are
                        ' kept as name and text.
                        Captions.Add(New Captions_Class(Trim(ss(0)), Trim(ss(1))))
                    End If
                End If
            End If
        Next

        Dim StrErr As String = ""


        For Each wCaption As Captions_Class In Captions
            ' ControlText is passed ByRef and receives the resolved text. On failure it stays
            ' Nothing, which GetCaption treats as undefined.
            If wCaption.ResolveReferences(wCaption.ControlText, Nothing) = False Then
                StrErr &= wCaption.ControlName & vbNewLine
            End If
        Next

        If StrErr <> "" Then
            MsgBox2("Error with the following references: " & vbNewLine & StrErr, MsgBoxStyle.OkOnly, Nothing)
        End If

        ' Reference errors are only shown in a message box. True means the file was read.
        Return True
    End Function

    ''' <summary>
    ''' Example: with no caption named "X", GetCaption("X", "Hi %1", "Bob") returns "Hi Bob".
    ''' </summary>
    Public Shared Function GetCaption(ByVal ControlName As String, ByVal DefaultCaption As String, Optional ByVal Par1 As String = "", Optional ByVal Par2 As String = "", Optional ByVal Par3 As String = "", Optional ByVal Par4 As String = "") As String
        Dim StrVal As String = Replace(DefaultCaption, "%1", Par1)
        StrVal = Replace(StrVal, "%2", Par2)
        StrVal = Replace(StrVal, "%3", Par3)
        StrVal = Replace(StrVal, "%4", Par4)

        If Captions Is Nothing Then Return RunFilters(StrVal)

        For Each wCaption As Captions_Class In Captions
            If wCaption.ControlName = ControlName Then
                ' A caption that failed to resolve falls back to the already filled default.
                If wCaption.ControlText Is Nothing Then Exit For
                StrVal = Replace(wCaption.ControlText, "%1", Par1)
                StrVal = Replace(StrVal, "%2", Par2)
                StrVal = Replace(StrVal, "%3", Par3)
                StrVal = Replace(StrVal, "%4", Par4)
                Return RunFilters(StrVal)
            End If
        Next

        Return RunFilters(StrVal)
    End Function

    ''' <summary>
    ''' Text up to the first &lt; is kept. After that, each &lt;…&gt; group is cut out as a filter,
    ''' and characters outside groups are kept.
    ''' </summary>
    Private Shared Function RunFilters(ByVal wText As String) As String
        '-<remove:xxxxxx> removes xxxxx from the output
        Dim n As Integer = InStr(wText, "<")
        If n > 0 Then
            Dim RetVal As String = Mid(wText, 1, n - 1)
            Dim StrFilter As String

            Dim InParenthesis As Boolean
            Dim inString As Boolean
            Dim Filters As New List(Of String)

            For i As Integer = n To wText.Length
                Dim strVAL As String = Mid(wText, i, 1)
                If strVAL = "<" Then
                    InParenthesis = True
                    StrFilter = ""
                Else
                    ' Inside single quotes a > does not close the group, so a filter argument can
                    ' contain it.
                    If inString = True Then
                        If strVAL = "'" Then inString = False
                        StrFilter &= strVAL
                    ElseIf InParenthesis = True Then
                        If strVAL = ">" Then
                            InParenthesis = False
                            Filters.Add(StrFilter)
                        ElseIf strVAL = "'" Then
                            inString = True
                            StrFilter &= strVAL
                        Else
                            StrFilter &= strVAL
                        End If
                    Else
                        RetVal &= strVAL
                    End If
                End If
            Next

            ' Example: "Total: 5 items<remove:' items'>" leaves "Total: 5 items" plus the filter
            ' "remove:' items'". Removing " items" then gives "Total: 5".
            For Each Flt As String In Filters
                If Left(Flt, 7) = "remove:" Then
                    Dim StrRem As String = Right(Flt, Flt.Length - 7)

                    ' Surrounding single quotes are stripped so the argument can begin or end with
                    ' spaces.
                    If Left(StrRem, 1) = "'" AndAlso Right(StrRem, 1) = "'" Then
                        StrRem = Mid(StrRem, 2, StrRem.Length - 2)
                    End If

                    RetVal = Replace(RetVal, StrRem, "")
                End If
            Next

            Return RetVal
        Else
            Return wText
        End If
    End Function

    Public Class Captions_Class
        Public ControlName As String
        Public ControlText As String
        Public UnresolvedText As String
        Public Sub New(ByVal ControlName As String, ByVal UnresolvedText As String)
            Me.ControlName = ControlName
            Me.UnresolvedText = UnresolvedText
        End Sub

        ''' <summary>
        ''' The text is parts joined by + outside double quotes: quoted parts are literal, the rest
        ''' are other caption names. Unknown names add nothing. Elements grows as parts are found.
        ''' </summary>
        Public Function ResolveReferences(ByRef ResolvedText As String, ByVal ResolvingVars As Stack(Of String)) As Boolean
            ' Every caption being resolved has its name on the stack, so a chain that leads back to
            ' any of them fails.
            If Not ResolvingVars Is Nothing AndAlso ResolvingVars.Contains(LCase(ControlName)) = True Then
                Return False
            End If

            Dim inString As Boolean = False
            Dim TempS As String = ""
            ' Starts with 11 slots and is grown one slot at a time when more parts are found.
            Dim Elements(10) As String
            Dim NElements As Integer

            'Parse
            For m As Integer = 1 To Me.UnresolvedText.Length
                Dim Schar As Char = Me.UnresolvedText.Chars(m - 1)
                If Schar = """" Then
                    inString = Not inString
                End If
                If inString = False And Schar = "+" Then
                    If NElements > Elements.GetUpperBound(0) Then ReDim Preserve Elements(NElements)
                    Elements(NElements) = Trim(TempS)
                    NElements += 1
                    TempS = ""
                Else
                    TempS &= Schar
                End If
            Next

            ' The last part has no trailing + and is added here.
            If TempS <> "" Then
                If NElements > Elements.GetUpperBound(0) Then ReDim Preserve Elements(NElements)
                Elements(NElements) = Trim(TempS)
                NElements += 1
            End If

            'Calculate
            Dim RetVal As String = ""
            Dim SStr As String

            Dim mPushed As Boolean = False

            For i As Integer = 0 To NElements - 1
                Dim wStrings As String = Elements(i)

                If Left(wStrings, 1) = """" AndAlso Right(wStrings, 1) = """" Then
                    ' A part that is just one double quote both starts and ends with a quote. This
                    ' check keeps Mid from getting a negative length.
                    If wStrings.Length - 2 > 0 Then
                        RetVal &= Mid(wStrings, 2, wStrings.Length - 2)
                    End If
                Else
                    If ResolvingVars Is Nothing Then
                        ResolvingVars = New Stack(Of String)
                    End If
                    ' This caption's name is pushed once, before its first reference is followed,
                    ' and popped after all its parts are done.
                    If mPushed = False Then
                        ResolvingVars.Push(LCase(ControlName))
                        mPushed = True
                    End If

                    'This is a reference, we need to resolve it
                    For Each wCaption As Captions_Class In Captions
                        ' Example: with B = "file" and A = "Save " + B, resolving A gives "Save
                        ' file". If B also referred to A, A would already be on the stack, so B
                        ' fails and A fails too.
                        If wCaption.ControlName = wStrings Then
                            If wCaption.ResolveReferences(SStr, ResolvingVars) = False Then
                                ' Failure returns straight up the chain without popping. The stack
                                ' is started by the outermost call and is discarded with it.
                                Return False
                            End If
                            RetVal &= SStr
                            Exit For
                        End If
                    Next
                End If
            Next

            If mPushed = True Then ResolvingVars.Pop()

            ResolvedText = RetVal
            Return True
        End Function


    End Class
End Class
