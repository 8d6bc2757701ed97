' Gathers shared helpers for the rest of the program: character counting, list and collection
' handling, colour arithmetic, clamping, path building from placeholder tokens, file-name
' cleaning, and XML serialization for saving, loading and deep-copying objects. Option Strict Off
' lets the implicit narrowing in RandomizeCollection and the late-bound casts in CloneOBJ compile.
' The colour helpers rely on FixBound, GetPath relies on GetAbsolutePath, and CloneOBJ calls
' itself to copy an instrument's visual setup.
Option Strict Off

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


Public Class util_Class


    ''' <summary>
    ''' Set by GetAbsolutePath when a path holds no known token; it only ever goes from False to
    ''' True.
    ''' </summary>
    Private Shared AbsolutePathWarning As Boolean = False
    '***************************************************************
    '                       Get CHAR Count
    '  Find in a wString how many times wChar appears in the string
    '***************************************************************
    Private Shared Function Util_GetCharCountInString(ByVal wString As String, ByVal wChar As String) As Integer
        ' Compares one character at a time, so a wChar longer than one character never matches and
        ' the count is 0; an empty wString also gives 0.
        Dim CharFound As Integer = 0
        For i As Integer = 1 To Len(wString)
            If Mid(wString, i, 1) = wChar Then
                CharFound = CharFound + 1
            End If
        Next i
        Return CharFound
    End Function

    '***************************************************************
    '               Uncheck a CheckListBox Items
    '  get a CheckedListBox control and set all items to UNCHECKED
    '***************************************************************
    Public Shared Sub Uncheck_CheckedListBox_Items(ByVal ctrl As CheckedListBox)
        For i As Integer = 0 To ctrl.Items.Count - 1
            ctrl.SetItemChecked(i, False)
        Next
    End Sub

    '***************************************************************
    '                  Collection Randomize
    '  Creates a random Collection from a Source
    '***************************************************************
    Public Shared Sub RandomizeCollection(ByRef wCol As Collection)

        Dim NewCol As New Collection
        Dim RemainingCards As Integer
        Dim RndNumber As Single
        Dim RndCard As Integer
        RemainingCards = wCol.Count
        For I As Integer = 1 To wCol.Count
            RndNumber = Rnd()
            ' Rnd lies in [0,1), so RndCard runs from 0 to RemainingCards-1, and the +1 maps it
            ' onto the 1-based Collection; e.g. 5 items left and Rnd 0.73 give Int(3.65)=3, taking
            ' item 4.
            RndCard = Int(RemainingCards * RndNumber)
            NewCol.Add(wCol(RndCard + 1))
            ' Removing the picked item shrinks the source so each item is drawn once; the caller's
            ' original collection ends empty and the ByRef variable is pointed at the new one.
            wCol.Remove(RndCard + 1)
            RemainingCards = RemainingCards - 1
        Next I
        wCol = NewCol
    End Sub

    '***************************************************************
    '                  Color Functions
    '  AddRGB merge color1 with color2 with a merge factor
    '***************************************************************
    Public Shared Function AddRGB(ByVal color As Color, ByVal addR As Integer, ByVal addG As Integer, ByVal addB As Integer) As Color
        ' Each channel is summed and clamped through the Integer FixBound, e.g. R 250 plus 20
        ' gives 255 and 10 minus 30 gives 0; alpha is always set to 255.
        Dim rr As Integer = FixBound(color.R + addR, 0, 255)
        Dim gg As Integer = FixBound(color.G + addG, 0, 255)
        Dim bb As Integer = FixBound(color.B + addB, 0, 255)
        Return Color.FromArgb(255, rr, gg, bb)
    End Function
    Public Shared Function MergeColors(ByVal color1 As Color, ByVal color2 As Color, ByVal Factor As Double) As Color
        ' Factor, clamped to 0..1, weights color1 and the rest weights color2; e.g. Factor 0.25
        ' with R 200 and 100 gives 50+75=125. Input alpha is ignored.
        Factor = FixBound(Factor, 0, 1)
        Dim r1 As Double = Factor
        Dim r2 As Double = 1 - Factor
        Return Drawing.Color.FromArgb(255, _
                         FixBound(CInt(color1.R * r1 + color2.R * r2), 0, 255), _
                         FixBound(CInt(color1.G * r1 + color2.G * r2), 0, 255), _
                         FixBound(CInt(color1.B * r1 + color2.B * r2), 0, 255))
    End Function

    Public Shared Sub Swap(ByRef obj1 As Object, ByRef obj2 As Object)
        ' GetType is called on both arguments, so neither may be Nothing; values of different
        ' runtime types are left as they are.
        If obj1.GetType Is obj2.GetType Then
            Dim Obj As Object
            Obj = obj1
            obj1 = obj2
            obj2 = Obj
        End If
    End Sub

    Public Shared Sub Swap(ByRef obj1 As Integer, ByRef obj2 As Integer)
        ' Two Integers always share one type, so this overload always swaps.
        If obj1.GetType Is obj2.GetType Then
            Dim Obj As Integer
            Obj = obj1
            obj1 = obj2
            obj2 = Obj
        End If
    End Sub
    Public Shared Sub SetSavedWindowsSize(ByVal wForm As Form)
        Dim wWdws As Settings.WindowSizeSettings_Class.WindowSize
        ' Sizes are looked up by the form's Name; a missing entry changes nothing, and each saved
        ' dimension below the form's MinimumSize is skipped on its own.
        wWdws = Settings.AppSettings.WindowsSize.GetWindowsSize(wForm.Name)
        If Not wWdws Is Nothing Then
            If wWdws.Height >= wForm.MinimumSize.Height Then wForm.Height = wWdws.Height
            If wWdws.Width >= wForm.MinimumSize.Width Then wForm.Width = wWdws.Width
        End If
    End Sub

    Public Shared Function CloneCollection(ByVal Src As Collection) As Collection
        Dim ret As Collection
        If Not Src Is Nothing Then
            ret = New Collection
            ' Items are added without keys, so keyed lookups fail on the copy, and the items are
            ' shared rather than cloned; a Nothing source returns Nothing.
            For Each obj As Object In Src
                ret.Add(obj)
            Next
            Return ret
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Both overloads clamp the same way, and a value equal to a bound comes back unchanged.
    ''' </summary>
    Public Shared Function FixBound(ByVal value As Double, ByVal minValue As Double, ByVal maxValue As Double) As Double
        If value < minValue Then
            Return minValue
        ElseIf value > maxValue Then
            Return maxValue
        Else
            Return value
        End If
    End Function

    Public Shared Function FixBound(ByVal value As Integer, ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        If value < minValue Then
            Return minValue
        ElseIf value > maxValue Then
            Return maxValue
        Else
            Return value
        End If
    End Function

    '==============================================================================
    '
    '                            GetAbsolutePath
    ' Converter an Absolute Path.
    '{AppEXE}                          =  My.Application.Info.DirectoryPath
    '{MyDocuments}                     = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    '{ApplicationData}                 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) 'Returns c\Documents and Settings\<user name>\Application Data
    '{CommonApplicationData}           = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) 'Returns c\Documents and Settings\All Users\Application Data
    '{LocalApplicationData}            = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) 'Returns  c:\Documents and Settings\<user name>\Local Settings\Application Data
    '{Sys}                             = Environment.GetFolderPath(Environment.SpecialFolder.System) 'Returns The Windows\System folder.
    '==============================================================================
    Public Shared Function GetAbsolutePath(ByVal RelativePath As String, Optional ByVal IgnoreWarning As Boolean = False) As String
        Dim ret As String = RelativePath
        ' The last argument 1 selects text comparison, so tokens match case-insensitively, and
        ' count -1 replaces every occurrence; e.g. "{appexe}\Data" becomes the program folder
        ' followed by \Data.
        ret = Replace(ret, "{AppEXE}", My.Application.Info.DirectoryPath, 1, -1, 1)
        ret = Replace(ret, "{MyDocuments}", Environment.GetFolderPath(Environment.SpecialFolder.Personal), 1, -1, 1)
        ret = Replace(ret, "{ApplicationData}", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), 1, -1, 1)
        ret = Replace(ret, "{CommonApplicationData}", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), 1, -1, 1)
        ret = Replace(ret, "{LocalApplicationData}", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), 1, -1, 1)
        ret = Replace(ret, "{Sys}", Environment.GetFolderPath(Environment.SpecialFolder.System), 1, -1, 1)
        ' The result equals the input only when no token was found; the flag is then set whenever
        ' the executable path does not start with a fixed prefix.
        If ret = RelativePath Then
            If LCase(Left(Application.ExecutablePath, 11)) <> "d:\program\" And (Not AbsolutePathWarning Or Not IgnoreWarning) Then
                AbsolutePathWarning = True
            End If
        End If
        Return ret
    End Function

    '==============================================================================
    '
    '                               GetPath
    ' Convert Folder Path and File Name to a complete path.
    '==============================================================================
    Public Shared Function GetPath(ByVal Folder As String, ByVal File As String) As String

        ' One trailing backslash is cut from the folder and one leading backslash from the file
        ' before joining, so "{AppEXE}\Data\" with "\a.txt" gives the program folder plus
        ' \Data\a.txt.
        Dim P1 As String = GetAbsolutePath(Folder, False)
        If Right(P1, 1) = "\" Then
            P1 = Left(P1, Len(P1) - 1)
        End If
        Dim P2 As String = File
        If Left(P2, 1) = "\" Then
            P2 = Right(P2, Len(P2) - 1)
        End If
        Return P1 + "\" + P2
    End Function

    '==============================================================================
    '
    '                               FixFileName
    ' Remove unacceptable chars in the File Name string
    '==============================================================================
    Public Shared Function FixFileName(ByVal filename As String) As String
        Dim wstring As String = Trim(filename)
        Dim wchar As String
        Dim ret As String = ""
        For i As Integer = 1 To Len(wstring)
            wchar = Mid(wstring, i, 1)
            ' Characters outside Asc codes 32 to 126 and reserved file-name characters become
            ' spaces, so the result keeps the trimmed length; e.g. "a:b?" gives "a b ".
            If Asc(wchar) >= 32 And Asc(wchar) <= 126 Then
                Select Case wchar
                    Case "\", "/", ":", "*", "?", "<", ">", "|", Chr(34)
                        ' replace with space
                        wchar = " "
                End Select
            Else
                wchar = " "
            End If
            ret = ret + wchar
        Next i
        Return ret
    End Function

    '*********************************************************
    '               Use Serialization to save an object
    ' Save
    '*********************************************************
    Public Shared Function SerializeOBJ_ToFile(ByVal FilePath As String, ByVal Obj As Object) As Boolean
        Try
            Dim XMLsettings As New XmlWriterSettings
            XMLsettings.Indent = True
            ' The Using block disposes the writer even when Serialize throws; any failure,
            ' including a Nothing Obj or a non-serializable type, returns False instead of
            ' throwing.
            Using XW1 As XmlWriter = XmlWriter.Create(FilePath, XMLsettings)
            Dim serializer As XmlSerializer = New XmlSerializer(Obj.GetType())
            serializer.Serialize(XW1, Obj)
            XW1.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '*********************************************************
    '               Use Serialization to load an object
    ' Load
    '*********************************************************
    Public Shared Function DeSerializeOBJ_FromFile(ByVal FilePath As String, ByRef Obj As Object) As Boolean
        ' Obj must hold an instance on entry because its runtime type picks the serializer;
        ' success replaces it with the loaded instance, while a missing file or read error returns
        ' False and leaves Obj unchanged.
        If System.IO.File.Exists(FilePath) Then
            Try
                Using wXR As XmlReader = XmlReader.Create(FilePath)
                Dim serializer As XmlSerializer = New XmlSerializer(Obj.GetType())
                Obj = serializer.Deserialize(wXR)
                wXR.Close()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
        Return False
    End Function

    '*********************************************************
    '               Copy is not possid for Classes
    '  This is a little hack to clone an Object
    '*********************************************************
    Public Shared Function CloneOBJ(ByVal SrcObject As Object) As Object
        Dim serializer As XmlSerializer = New XmlSerializer(SrcObject.GetType())
        Dim wSW As New StringWriter()

        ' Serialization runs before the type check, so an unsupported type that cannot be
        ' serialized throws here instead of reaching the message box.
        serializer.Serialize(wSW, SrcObject)
        ' Types are matched by their full name as text, so renaming a class or its namespace sends
        ' it to Case Else.
        Select Case SrcObject.GetType().ToString
            Case "selviZo.Instrument_Class"
                Dim SrcInstr, DestInstr As Instrument_Class
                SrcInstr = SrcObject
                Dim wSR As New StringReader(wSW.ToString)
                DestInstr = serializer.Deserialize(wSR)
                ' VisualSetup is recopied through a recursive call that lands in the generic
                ' branch below; when the source has none, the copy gets a clone of
                ' DefaultVisualSetupOBJ.
                If SrcInstr.VisualSetup Is Nothing Then
                    DestInstr.VisualSetup = CloneOBJ(DefaultVisualSetupOBJ)
                Else
                    DestInstr.VisualSetup = CloneOBJ(SrcInstr.VisualSetup)
                End If
                Return DestInstr
            Case "selviZo.PrivateClasses.Instrument_VisualSetup_Class", _
                "selviZo.Instrument_Tuning_Class", _
                "selviZo.Settings.AudioSettings_Class"
                ' Generic Structure return value as an object no specialization on that
                Dim wSR As New StringReader(wSW.ToString)
                Dim wObj As Object = serializer.Deserialize(wSR)
                Return wObj
            ' Unsupported types show a message box and the function returns Nothing.
            Case Else
                ' Not managed Types
                MsgBox("CloneObj: SrcObj type not supported" + vbNewLine + SrcObject.GetType.ToString)
        End Select
        Return Nothing
    End Function

End Class
