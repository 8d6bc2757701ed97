Imports System.IO
Imports selviZo.MessageClasses

''' <summary>
''' MDI main window: runs the start and exit sequences and opens every feature window.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Handles TabFolderList_Changed; it is removed from the manager in FormClosed.
    ''' </summary>
    Private WithEvents MsgHandler As MsgHandler = MsgManager.CreateNewHandler
    ''' <summary>
    ''' Replaced on every full refill by util_FillTabList; typing in the filter box only reapplies
    ''' the filter text.
    ''' </summary>
    Private TabFilter As New Util_FilterClass
    ''' <summary>
    ''' Set in Load and cleared by disableSplash. The Nothing check makes further calls do nothing.
    ''' </summary>
    Private Splash As frmSplash
    ''' <summary>
    ''' One shared preview window, created again once the old one has been disposed.
    ''' </summary>
    Private PrintPreview As frmPrintPreview
    ''' <summary>
    ''' The left bar lists these menu items, one row each.
    ''' </summary>
    Private BarItems() As ToolStripMenuItem
    ''' <summary>
    ''' Pixel height of one left-bar row. Painting and hit testing both use it with the same 10
    ''' pixel top offset.
    ''' </summary>
    Private Const BarRowHeight As Integer = 32

    ''' <summary>
    ''' Settings and captions are loaded before InitializeComponent, because every form
    ''' constructor, this one included, reads its captions.
    ''' </summary>
    Public Sub New()
        ' CreateDirectory does nothing when the folder already exists, so the settings folder is
        ' there before any settings are read or written.
        IO.Directory.CreateDirectory(util_Class.GetAbsolutePath(My.Settings.SettingsPath))
        InitDefaultObjs()
        AppSettings.LoadAppSettings()

        Dim Lang As String = AppSettings.FormsSettings.GetValue("frmMain", "Language")
        ' An empty value means no language has been chosen yet. The user is asked once, and the
        ' choice is stored for later runs.
        If Lang = "" Then
            Dim frm As New frmLanguageSelection
            frm.ShowDialog()
            Lang = frm.langSelected
            AppSettings.FormsSettings.SetValue("frmMain", "Language", Lang)
        End If
        ' The code "eng" keeps the built-in English captions; any other code loads its .lng file
        ' from Data\Languages.
        If Lang <> "eng" Then MultiLNG_Class.LoadCaptions(util_Class.GetAbsolutePath("{AppEXE}\Data\Languages\" & Lang & ".lng"))

        Dim RegFile As String = util_Class.GetPath(My.Settings.SettingsPath, "reg.dat")
        If IO.File.Exists(RegFile) Then
            Dim RegLines() As String = IO.File.ReadAllLines(RegFile)
            ' The file needs at least two lines. Its first line becomes Global_UserName only when
            ' one of the two checks accepts it.
            If RegLines.Length >= 2 AndAlso (user_Class.ValidKey_AGP2(RegLines(0), RegLines(1)) OrElse user_Class.ValidKey(RegLines(1))) Then
                Global_RegVersion = True
                Global_UserName = RegLines(0)
            End If
        End If

        ' Exercises are loaded before InitializeComponent, together with the settings and
        ' captions.
        Exercises.ExModule.LoadExercises()

        InitializeComponent()

        Me.Text = MultiLNG_Class.GetCaption("frmMain.Text", "selviZo", "", "", "", "")
        Label1.Text = MultiLNG_Class.GetCaption("frmMain.Label1.Text", "Tab files (type to filter):", "", "", "", "")
        ' Only menus and their direct items are captioned; separators and other non-menu items are
        ' skipped. Each key is "frmMain." plus the item name plus ".Text", with the designer text
        ' as the fallback.
        For Each Menu As ToolStripMenuItem In MenuStrip1.Items
            Menu.Text = MultiLNG_Class.GetCaption("frmMain." & Menu.Name & ".Text", Menu.Text, "", "", "", "")
            For Each Item As ToolStripItem In Menu.DropDownItems
                If TypeOf Item Is ToolStripMenuItem Then Item.Text = MultiLNG_Class.GetCaption("frmMain." & Item.Name & ".Text", Item.Text, "", "", "", "")
            Next
        Next
        ' The array order is the row order of the left bar: row i opens BarItems(i).
        BarItems = New ToolStripMenuItem() {TabEditorToolStripMenuItem, JamBandToolStripMenuItem, ChordsToolStripMenuItem, ScalesToolStripMenuItem, _
                                            CommonChordsToolStripMenuItem, KeysToolStripMenuItem, IntervalsToolStripMenuItem, ChordFinderToolStripMenuItem, _
                                            KeyFinderToolStripMenuItem, ScaleAnalyzerToolStripMenuItem, MetronomeToolStripMenuItem, ExerciseManagerToolStripMenuItem}
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set first, so everything created later in startup can reach the main window.
        Global_frmMain = Me
        Splash = New frmSplash
        Splash.Show()
        ' Refresh paints the splash at once, since the rest of Load runs on the same thread before
        ' the screen can update.
        Splash.Refresh()

        ' InitAudio reports its own errors; a missing audio library leaves the program silent.
        Try
            InitAudio(Me.Handle.ToInt32)
        Catch ex As Exception
            MsgBox2(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        LoadTabFileList()
        util_FillTabList()
        ' Counted on each start and written out in FormClosed through SaveAppSettings.
        AppSettings.Global.RunCounter += 1

        Global_frmHelp = New frmHelp
        Global_frmHelp.MdiParent = Me
        ' Shown once so its Load restores the saved settings, hidden again unless it was visible.
        Global_frmHelp.Show()
        If AppSettings.FormsSettings.GetValue("frmHelp", "Visible") <> "True" Then Global_frmHelp.Hide()

        Dim Banner As New frmJamPlayBanner
        Banner.MdiParent = Me
        Banner.Show()
        ' The banner fills the height above the tabs panel and sits at the top right, just left of
        ' PictureBox1.
        Banner.Height = Me.ClientSize.Height - MenuStrip1.Height - TabsPanel.Height - 4
        Banner.Location = New Point(Me.ClientSize.Width - PictureBox1.Width - Banner.Width - 4, 0)

        ' Closing the splash comes last, after all startup work in Load has finished.
        disableSplash()
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If AppSettings.Global.FirstRun Then
            Dim frm As New frmWizard
            frm.ShowDialog(Me)
            ' The flag is cleared only after the wizard closes, so the wizard runs once. It is
            ' saved with the other settings at exit.
            AppSettings.Global.FirstRun = False
        End If
    End Sub

    ''' <summary>
    ''' Runs after the child windows have closed and written their own settings.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        AppSettings.SaveAppSettings()
        ' Errors while unloading audio are ignored, so shutdown always goes on to stop the MIDI
        ' thread and remove the handler.
        Try
            UnloadAudio()
        Catch ex As Exception
        End Try
        Instrument_midi_Class.EndThread()
        MsgManager.RemoveHandler(MsgHandler)
    End Sub

    Public Sub disableSplash()
        If Splash IsNot Nothing Then
            Splash.Close()
            Splash = Nothing
        End If
    End Sub

    Public Sub LoadChildForm(ByVal ChildForm As Form)
        ' MdiParent is set before Show, so the window opens inside the main window; a Nothing
        ' argument is ignored.
        If ChildForm Is Nothing Then Exit Sub
        ChildForm.MdiParent = Me
        ChildForm.Show()
        ChildForm.Activate()
    End Sub

    Public Function GetPrintPreviewForm() As frmPrintPreview
        ' Returns the existing preview unless it was never made or has been closed and disposed.
        If PrintPreview Is Nothing OrElse PrintPreview.IsDisposed Then
            PrintPreview = New frmPrintPreview
            PrintPreview.MdiParent = Me
        End If
        PrintPreview.Show()
        PrintPreview.BringToFront()
        Return PrintPreview
    End Function

    Private Sub MsgHandler_MessageReceived(ByVal Msg As Messages) Handles MsgHandler.MessageReceived
        If Msg = Messages.TabFolderList_Changed Then util_FillTabList()
    End Sub

#Region "Tab files"
    Private Sub util_FillTabList()
        TabFilter = New Util_FilterClass
        TabFilter.FilterString = TextBox1.Text
        For Each TabFile As TabFileITEM_Struct In TabFileList
            ' Files in subfolders show their relative path in parentheses; the full path is stored
            ' as the item data used by ListBox1_DoubleClick.
            TabFilter.AddItem(IIf(TabFile.RelativePath = "", TabFile.Name, TabFile.Name & " (" & TabFile.RelativePath & ")"), TabFile.FullPath)
        Next
        TabFilter.LoadListbox(ListBox1)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        TabFilter.FilterString = TextBox1.Text
        TabFilter.LoadListbox(ListBox1)
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim Item As Util_FilterClass.ListboxItem_Class = CType(ListBox1.SelectedItem, Util_FilterClass.ListboxItem_Class)
        If Item Is Nothing Then Exit Sub
        Dim frm As New frmTabViewer
        LoadChildForm(frm)
        ' The viewer is shown first, then given the selected file's full path.
        frm.LoadFile(CStr(Item.Data))
    End Sub

    Private Sub TabsPanel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabsPanel.Enter
        ' The flag and the message both follow keyboard focus entering and leaving the tab list
        ' panel.
        Global_MainFrmGOTFOCUS = True
        MsgManager.SendMessage(Messages.MainForm_Focus)
    End Sub

    Private Sub TabsPanel_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabsPanel.Leave
        Global_MainFrmGOTFOCUS = False
        MsgManager.SendMessage(Messages.MainForm_LostFocus)
    End Sub
#End Region

#Region "Left bar"
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        For i As Integer = 0 To BarItems.Length - 1
            ' The & signs are removed because they only mark menu shortcut keys and would
            ' otherwise be drawn as text.
            e.Graphics.DrawString(Replace(BarItems(i).Text, "&", ""), Me.Font, Brushes.White, New RectangleF(6, i * BarRowHeight + 10, PictureBox1.Width - 8, BarRowHeight))
        Next
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        ' Example: a click at Y = 75 gives (75 - 10) \ 32 = 2, the chords item. The e.Y >= 10 test
        ' is needed because \ truncates toward zero, so clicks above row 0 would also give 0.
        Dim Row As Integer = (e.Y - 10) \ BarRowHeight
        If e.Y >= 10 And Row < BarItems.Length Then BarItems(Row).PerformClick()
    End Sub
#End Region

#Region "Menu"
    ''' <summary>
    ''' Handles both the File menu's new item and the left bar's tab editor row.
    ''' </summary>
    Private Sub NewTabToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewTabToolStripMenuItem.Click, TabEditorToolStripMenuItem.Click
        LoadChildForm(New frmTabViewer)
    End Sub

    Private Sub OpenTabToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenTabToolStripMenuItem.Click
        Dim frm As New frmTabViewer
        LoadChildForm(frm)
        ' The open dialog runs from the new viewer, after it is already shown.
        frm.btnOpen_Click(frm, e)
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        GetPrintPreviewForm()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ScalesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScalesToolStripMenuItem.Click
        LoadChildForm(New frmRefScales)
    End Sub

    Private Sub ChordsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordsToolStripMenuItem.Click
        LoadChildForm(New frmRefChords)
    End Sub

    Private Sub IntervalsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IntervalsToolStripMenuItem.Click
        LoadChildForm(New frmIntervals)
    End Sub

    Private Sub KeysToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeysToolStripMenuItem.Click
        LoadChildForm(New frmKeySignatures)
    End Sub

    Private Sub CommonChordsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommonChordsToolStripMenuItem.Click
        LoadChildForm(New frmCommonChords)
    End Sub

    Private Sub JamBandToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles JamBandToolStripMenuItem.Click
        ' A setting chooses whether the Jam band window opens inside the main window or on its
        ' own.
        If AppSettings.Global.JamBandinsideMDI Then
            LoadChildForm(New frmMidiBand)
        Else
            Dim frm As New frmMidiBand
            frm.Show()
        End If
    End Sub

    Private Sub ChordFinderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordFinderToolStripMenuItem.Click
        LoadChildForm(New frmChordFinder)
    End Sub

    Private Sub KeyFinderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyFinderToolStripMenuItem.Click
        LoadChildForm(New frmKeyFinder)
    End Sub

    Private Sub ScaleAnalyzerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScaleAnalyzerToolStripMenuItem.Click
        LoadChildForm(New frmScaleAnalyzer)
    End Sub

    Private Sub MetronomeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MetronomeToolStripMenuItem.Click
        LoadChildForm(New frmMetronome)
    End Sub

    Private Sub ExerciseManagerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExerciseManagerToolStripMenuItem.Click
        LoadChildForm(New frmExManager)
    End Sub

    Private Sub SetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupToolStripMenuItem.Click
        Dim frm As New frmSetup
        ' Centers the setup dialog over the main window before it opens.
        frm.Location = New Point(Me.Left + (Me.Width - frm.Width) \ 2, Me.Top + (Me.Height - frm.Height) \ 2)
        frm.ShowDialog(Me)
    End Sub

    Private Sub AudioInputSetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AudioInputSetupToolStripMenuItem.Click
        Dim frm As New frmAudioInputSetup
        frm.ShowDialog(Me)
    End Sub

    Private Sub SetupWizardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupWizardToolStripMenuItem.Click
        Dim frm As New frmWizard
        frm.ShowDialog(Me)
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TileToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub HelpIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpIndexToolStripMenuItem.Click
        Global_frmHelp.ShowTopic(frmHelp.Help_IndexFile)
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        Dim frm As New frmKeyDialog
        ' Only sets Global_RegVersion for this session, and only when the key dialog closes with
        ' OK.
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Global_RegVersion = True
    End Sub
#End Region

End Class
