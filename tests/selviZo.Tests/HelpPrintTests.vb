Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Help pages, print preview, caption files and registration, as a user meets them.
''' </summary>
Public Class HelpPrintTests

    ' Closes every message box shown while Action runs and returns their texts.
    Private Shared Function MessagesDuring(ByVal Action As Action) As List(Of String)
        ' Each tick closes at most one box. Boxes are recognised by the type name MessageBoxForm,
        ' and each text is read from that form's private msgbox_text field through reflection. The
        ' list is empty when no box opened.
        Dim Texts As New List(Of String)
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick, Sub()
                                    Dim Box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.GetType.Name = "MessageBoxForm")
                                    If Box IsNot Nothing Then
                                        Texts.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                                        Box.Close()
                                    End If
                                End Sub
        Closer.Start()
        Try
            Action()
        Finally
            ' The timer is disposed even when Action throws, so it cannot close boxes shown by a
            ' later test.
            Closer.Dispose()
        End Try
        Return Texts
    End Function

    ' The file as Linux names it: the program joins paths with "\", and letter case counts.
    Private Shared Function ExactFileExists(ByVal ProgramPath As String) As Boolean
        ' After backslashes become slashes, the file name is compared with plain string equality
        ' against the folder's listing, so a difference in letter case fails even on a file system
        ' that ignores case.
        Dim FilePath As String = ProgramPath.Replace("\", "/")
        Dim Folder As String = Path.GetDirectoryName(FilePath)
        Return Directory.Exists(Folder) AndAlso Directory.GetFiles(Folder).Select(Function(F) Path.GetFileName(F)).Contains(Path.GetFileName(FilePath))
    End Function

    <Fact>
    Public Sub EveryHelpTopicTheWindowsCallHasItsPageAndEveryLinkWorks()
        EnsureStarted()
        Dim Src As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Climbs from the test binaries' folder to the first ancestor that holds a src folder.
        Do Until Directory.Exists(Path.Combine(Src.FullName, "src"))
            Src = Src.Parent
        Loop
        Dim Topics As New List(Of String) From {frmHelp.Help_IndexFile}
        For Each Code As String In Directory.GetFiles(Path.Combine(Src.FullName, "src"), "*.vb", SearchOption.AllDirectories)
            ' Only literal calls of the form ShowTopic("...") are collected. A topic passed in a
            ' variable is not seen.
            For Each Call1 As Match In Regex.Matches(File.ReadAllText(Code), "ShowTopic\(""([^""]+)""\)")
                Topics.Add(Call1.Groups(1).Value)
            Next
        Next
        ' Guards against the scan finding nothing and passing trivially.
        Assert.Contains("Common Chords", Topics)

        ' The help folder is HelpPath followed by the current language's help.extension caption.
        Dim HelpFolder As String = Global.selviZo.My.Settings.HelpPath & MultiLNG_Class.GetCaption("help.extension", "", "", "", "", "")
        For Each Topic As String In Topics.Distinct
            Assert.True(ExactFileExists(util_Class.GetPath(HelpFolder, Topic & ".htm")), Topic)
        Next
        For Each Page As String In Directory.GetFiles(util_Class.GetAbsolutePath(HelpFolder).Replace("\", "/"), "*.htm")
            For Each Link As Match In Regex.Matches(File.ReadAllText(Page), "href=""([^""]+)""")
                ' Links are percent-decoded before lookup, so "%20" in an href matches a space in
                ' the file name.
                Assert.True(ExactFileExists(util_Class.GetPath(HelpFolder, Uri.UnescapeDataString(Link.Groups(1).Value))), Page & ": " & Link.Groups(1).Value)
            Next
        Next
    End Sub

    ' Saves the print page as the "Save as HTML" button does and returns the saved page.
    Private Shared Function SavedPage(ByVal FilePath As String) As String
        Dim Saved As Boolean
        ' Saving must show no message box at all, and it must report success.
        Assert.Empty(MessagesDuring(Sub() Saved = PrintObj.SaveAsHtml(FilePath)))
        Assert.True(Saved)
        Return File.ReadAllText(FilePath)
    End Function

    <Fact>
    Public Sub FretboardAndTabPrintAreSavedAsHtmlWithTheirPicturesAndClearEmptiesThePage()
        EnsureStarted()
        ' The main-window test sets Global_frmHelp to Nothing, so one is created here when it is
        ' missing.
        If Global_frmHelp Is Nothing Then Global_frmHelp = New frmHelp
        ' The process id keeps the folder apart from the folders of other test runs.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "selviZo.PrintTests." & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Folder)
        Using Frm As New frmRefChords
            Frm.Show()
            Application.DoEvents()
            Frm.CtrlAutomatedFretboard1.Button3.PerformClick()
            ' The picture goes into a "<page name> - files" folder beside the page, and the page
            ' refers to it by that relative path.
            Assert.Contains("<img src=""one - files/image1.png""", SavedPage(Path.Combine(Folder, "one.html")))
            Assert.True(File.Exists(Path.Combine(Folder, "one - files", "image1.png")))

            ' After Clear, the saved page must contain no picture.
            Global_frmMain.GetPrintPreviewForm().btnClear.PerformClick()
            Assert.DoesNotContain("<img", SavedPage(Path.Combine(Folder, "empty.html")))

            ' The first picture after Clear is kept in the saved page.
            Frm.CtrlAutomatedFretboard1.Button3.PerformClick()
            Assert.Contains("<img src=""again - files/image1.png""", SavedPage(Path.Combine(Folder, "again.html")))
            Assert.True(File.Exists(Path.Combine(Folder, "again - files", "image1.png")))
        End Using

        ' A tab replaces the page, after the user agrees.
        Assert.Single(MessagesDuring(Sub() PrintObj.AddTabFile("<Pre>e|---0---|</Pre>")))
        Dim Page As String = SavedPage(Path.Combine(Folder, "tab.html"))
        Assert.Contains("<Pre>e|---0---|</Pre>", Page)
        Assert.DoesNotContain("<img", Page)
    End Sub

    <Fact>
    Public Sub SpanishCaptionFileGivesSpanishCaptionsAndBothFilesLoadWithoutErrors()
        EnsureStarted()
        Try
            ' Both caption files must load without any message box. Every key they define must
            ' then resolve, because GetCaption returns the default "?" only for an unknown key.
            For Each Lang As String In {"esp", "por"}
                Dim FilePath As String = util_Class.GetAbsolutePath("{AppEXE}\Data\Languages\" & Lang & ".lng")
                Dim Loaded As Boolean
                Assert.Empty(MessagesDuring(Sub() Loaded = MultiLNG_Class.LoadCaptions(FilePath)))
                Assert.True(Loaded)
                For Each Line As String In File.ReadAllLines(FilePath.Replace("\", "/"), Text.Encoding.GetEncoding(1252))
                    If Line.Trim <> "" AndAlso Not Line.StartsWith("'") Then
                        ' The key is the text before the first "=". Lines starting with an
                        ' apostrophe are comments in the caption file.
                        Assert.NotEqual("?", MultiLNG_Class.GetCaption(Line.Split("="c)(0).Trim, "?", "", "", "", ""))
                    End If
                Next
            Next

            ' The loop ended with the Portuguese file, so the Spanish one is loaded again before
            ' the windows' captions are checked.
            MultiLNG_Class.LoadCaptions(util_Class.GetAbsolutePath("{AppEXE}\Data\Languages\esp.lng"))
            Using Splash As New frmSplash
                Assert.Equal("Cargando...", Splash.Label5.Text)
            End Using
            Using Help As New frmHelp
                Assert.Equal("Ayuda", Help.Text)
            End Using
        Finally
            ' Loading an empty path runs after the checks, even when they fail.
            MultiLNG_Class.LoadCaptions("")
        End Try
    End Sub

    <Fact>
    Public Sub CaptionFileWithALongJoinAndAReferenceLoopLoads()
        EnsureStarted()
        Dim FilePath As String = Path.GetTempFileName()
        Try
            ' Line one joins twelve quoted parts with "+". The other three lines make t.A point to
            ' t.B, which sits in a loop between t.B and t.C.
            File.WriteAllLines(FilePath, {"t.Long = ""a""+""b""+""c""+""d""+""e""+""f""+""g""+""h""+""i""+""j""+""k""+""l""", "t.A = t.B", "t.B = t.C", "t.C = t.B"}, Text.Encoding.GetEncoding(1252))
            ' Any boxes the loader shows are closed and ignored. Loading must still return.
            MessagesDuring(Sub() MultiLNG_Class.LoadCaptions(FilePath))
            Assert.Equal("abcdefghijkl", MultiLNG_Class.GetCaption("t.Long", "?", "", "", "", ""))
            ' A key whose reference chain loops yields the caller's default instead of a value.
            Assert.Equal("default", MultiLNG_Class.GetCaption("t.A", "default", "", "", "", ""))
        Finally
            MultiLNG_Class.LoadCaptions("")
            File.Delete(FilePath)
        End Try
    End Sub

    <Fact>
    Public Sub RegisterWithEmptyOrWrongKeySaysInvalidKeyKeepsTheDialogAndWritesNoFile()
        EnsureStarted()
        Dim RegFile As String = util_Class.GetPath(Global.selviZo.My.Settings.SettingsPath, "reg.dat")
        Using Frm As New frmKeyDialog
            Frm.Show()
            ' The empty entry and a wrong key must each give one "Invalid Key" box, leave the
            ' dialog open, and write no reg.dat.
            For Each Entry As String() In {New String() {"", ""}, New String() {"A User", "1234-5678-9012"}}
                Frm.TextBox1.Text = Entry(0)
                Frm.TextBox2.Text = Entry(1)
                Assert.Equal({"Invalid Key"}, MessagesDuring(Sub() Frm.OK_Button.PerformClick()))
                Assert.True(Frm.Visible)
                Assert.False(File.Exists(RegFile))
            Next
        End Using
    End Sub

End Class
