Imports selviZo.MessageClasses

''' <summary>
''' The main window as a new user meets it: the first start, every menu entry, the tab-file list
''' and the exit, which writes the settings the next start reads.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Answers what opens modally while Action runs: the wizard is finished with Next, and any other
    ''' dialog is closed. Returns the names of the modal windows seen.
    ''' </summary>
    Private Shared Function AnsweringDialogs(ByVal Action As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Using T As New Timer With {.Interval = 50}
            AddHandler T.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If Not f.Modal Then Continue For
                                       If Not Seen.Contains(f.Name) Then Seen.Add(f.Name)
                                       If TypeOf f Is frmWizard Then
                                           CType(f, frmWizard).btnNext.PerformClick()
                                       ElseIf f.GetType.Name = "MessageBoxForm" Then
                                           f.Controls.OfType(Of Button).First.PerformClick()
                                       Else
                                           f.Close()
                                       End If
                                   Next
                               End Sub
            T.Start()
            Action()
            Pump(300)
        End Using
        Return Seen
    End Function

    <Fact>
    Public Sub FirstStartMenusTabListAndExit()
        EnsureStarted()
        Dim Main As frmMain = Global_frmMain
        StopAudio()
        Global_frmHelp = Nothing

        ' First start: language window, then the main window and the setup wizard.
        Assert.True(LanguageWindowShown)
        Assert.Equal("eng", Settings.AppSettings.FormsSettings.GetValue("frmMain", "Language"))
        Dim Dialogs As List(Of String) = AnsweringDialogs(Sub()
                                                              Main.Show()
                                                              Pump(3000, Function() Not Settings.AppSettings.Global.FirstRun)
                                                          End Sub)
        Assert.Contains("frmWizard", Dialogs)
        Assert.False(Settings.AppSettings.Global.FirstRun)
        Assert.NotNull(Global_Synth)
        ' Help starts hidden, with its settings loaded: "Update to window" is on at a first start.
        Assert.False(Global_frmHelp.Visible)
        Assert.True(Global_frmHelp.CheckBox1.Checked)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is frmSplash)

        ' Every menu entry opens its window.
        Dim Entries() As ToolStripMenuItem = {Main.NewTabToolStripMenuItem, Main.PrintPreviewToolStripMenuItem, Main.ScalesToolStripMenuItem, _
            Main.ChordsToolStripMenuItem, Main.IntervalsToolStripMenuItem, Main.KeysToolStripMenuItem, Main.CommonChordsToolStripMenuItem, _
            Main.TabEditorToolStripMenuItem, Main.JamBandToolStripMenuItem, Main.ChordFinderToolStripMenuItem, Main.KeyFinderToolStripMenuItem, _
            Main.ScaleAnalyzerToolStripMenuItem, Main.MetronomeToolStripMenuItem, Main.ExerciseManagerToolStripMenuItem, Main.HelpIndexToolStripMenuItem}
        Dim Expected() As String = {"frmTabViewer", "frmPrintPreview", "frmRefScales", "frmRefChords", "frmIntervals", "frmKeySignatures", "frmCommonChords", _
            "frmTabViewer", "frmMidiBand", "frmChordFinder", "frmKeyFinder", "frmScaleAnalyzer", "frmMetronome", "frmExManager", "frmHelp"}
        For i As Integer = 0 To Entries.Length - 1
            Entries(i).PerformClick()
            Pump(200)
            Assert.Equal(Expected(i), Main.ActiveMdiChild.Name)
        Next
        Dim DialogEntries() As ToolStripMenuItem = {Main.SetupToolStripMenuItem, Main.AudioInputSetupToolStripMenuItem, Main.SetupWizardToolStripMenuItem, Main.RegisterToolStripMenuItem}
        For Each Entry As ToolStripMenuItem In DialogEntries
            Assert.NotEmpty(AnsweringDialogs(AddressOf Entry.PerformClick))
        Next
        For Each Child As Form In Main.MdiChildren
            If Not TypeOf Child Is frmHelp And Not TypeOf Child Is frmJamPlayBanner Then Child.Close()
        Next
        Pump(300)

        ' Tab files of a tab folder appear in the list; the filter narrows them; a double click opens one.
        Dim Folder As String = IO.Path.Combine(SettingsFolder, "Tabs")
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "Rock"))
        IO.File.WriteAllText(IO.Path.Combine(Folder, "Blues riff.tab"), "e|--0--|" & vbLf & "B|--1--|" & vbLf)
        IO.File.WriteAllText(IO.Path.Combine(Folder, "Rock", "Power chords.txt"), "E|--3--|" & vbLf & "A|--5--|" & vbLf)
        Settings.AppSettings.TabFileFoldersCOL.Add(Folder)
        LoadTabFileList()
        MsgManager.SendMessage(Messages.TabFolderList_Changed)
        Assert.Equal(2, Main.ListBox1.Items.Count)
        Main.TextBox1.Text = "power"
        Assert.Equal(1, Main.ListBox1.Items.Count)
        Assert.Equal("Power chords (Rock)", Main.ListBox1.Items(0).ToString)
        Main.ListBox1.SelectedIndex = 0
        Main.GetType.GetMethod("ListBox1_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, {Main.ListBox1, EventArgs.Empty})
        Pump(300)
        Assert.Contains("Power chords", Main.ActiveMdiChild.Text)

        ' Exit: the children close, the settings are written and the note thread ends.
        AnsweringDialogs(AddressOf Main.Close)
        Assert.True(Main.IsDisposed)
        Assert.Contains("<FirstRun>false</FirstRun>", IO.File.ReadAllText(IO.Path.Combine(SettingsFolder, "Global.xml")))
        Assert.Contains("<Value>eng</Value>", IO.File.ReadAllText(IO.Path.Combine(SettingsFolder, "FormsSettings.xml")))
        Assert.Contains(Folder, IO.File.ReadAllText(IO.Path.Combine(SettingsFolder, "TabFolders.xml")))
        Dim NoteThread As Threading.Thread = CType(GetType(Instrument_midi_Class).GetField("wThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Threading.Thread)
        Assert.False(NoteThread IsNot Nothing AndAlso NoteThread.IsAlive)
    End Sub

End Class
