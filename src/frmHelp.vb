''' <summary>
''' Help window that stays alive by hiding rather than closing, except when the MDI parent closes,
''' and saves its size, visibility, auto-update choice and position on every close. Navigation is
''' deferred: Load and AutoShowTopic only store a URL in LastUrl and arm Timer1, and the tick
''' navigates once and disarms the timer. ShowTopic navigates at once and disarms the timer, so a
''' pending deferred URL cannot replace the chosen topic. The constructor puts the language-specific
''' help extension into the news URL and sets localized captions before Load runs.
''' </summary>
Public Class frmHelp
    Public Shared Help_IndexFile As String = "index"
    Dim NewsURL As String = "http://www.helpdesk.example/links/gab%1/news.html"

    Private Sub frmHelp_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the form; the form really closes only when the MDI parent
        ' closes, and settings are saved in both cases.
        If e.CloseReason <> CloseReason.MdiFormClosing Then
            e.Cancel = True
            Me.Hide()
        End If
        Settings.AppSettings.WindowsSize.SetWindowsSize(Me.Name, Me.Width, Me.Height)

        ' An empty string stands for false; Load reads "" as unchecked and defaults to "True" when
        ' nothing is saved.
        Settings.AppSettings.FormsSettings.SetValue(Me, "Visible", IIf(Me.Visible, "True", ""))
        Settings.AppSettings.FormsSettings.SetValue(Me, "AutoUpdateTopic", IIf(Me.CheckBox1.Checked, "True", ""))
        Settings.AppSettings.FormsSettings.SetValue(Me, "Top", Me.Top)
        Settings.AppSettings.FormsSettings.SetValue(Me, "Left", Me.Left)
    End Sub

    Public Sub AutoShowTopic(ByVal file As String)
        If Me.CheckBox1.Checked Then
            Me.Timer1.Enabled = True
            ' Only records the URL; if this is called several times before the timer ticks, only
            ' the last topic is loaded.
            LastUrl = "file://" & util_Class.GetPath(My.Settings.HelpPath & MultiLNG_Class.GetCaption("help.extension", "", "", "", "", ""), file & ".htm")
        End If

    End Sub
    Public Sub ShowTopic(ByVal file As String)
        If Not Me.Visible Then Me.Visible = True

        Me.WebBrowser1.Navigate("file://" & util_Class.GetPath(My.Settings.HelpPath & MultiLNG_Class.GetCaption("help.extension", "", "", "", "", ""), file & ".htm"))
        ' Disarms the timer so a pending AutoShowTopic or news URL does not overwrite this topic
        ' on the next tick.
        Me.Timer1.Enabled = False


    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim f As frmMain = MainModule.Global_frmMain
        With Me
            ' Default place near the bottom right of the main form, left of PictureBox1 and above
            ' TabsPanel; util_UpdatePosition then overrides it with any saved Top and Left.
            .Left = f.ClientRectangle.Width - f.PictureBox1.Width - .Width - 10
            .Top = f.ClientRectangle.Height - f.TabsPanel.Height - .Height - 40
        End With
        f = Nothing

        Me.CheckBox1.Left = PANEL1.ClientRectangle.Width - CheckBox1.Width
        Me.CheckBox1.Checked = Not (Settings.AppSettings.FormsSettings.GetValue(Me, "AutoUpdateTopic", "True") = "")

        util_Class.SetSavedWindowsSize(Me)
        util_UpdatePosition()

        ' The news page loads on the first tick instead of inside Load.
        Me.Timer1.Enabled = True
        LastUrl = NewsURL
    End Sub

    Private Sub util_UpdatePosition()
        ' The current position is passed as the fallback, so the form stays where it is when
        ' nothing is saved.
        Me.Top = Settings.AppSettings.FormsSettings.GetValue(Me, "Top", Me.Top)
        Me.Left = Settings.AppSettings.FormsSettings.GetValue(Me, "Left", Me.Left)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ShowTopic(Help_IndexFile)
    End Sub

    ''' <summary>
    ''' Shared by Load and AutoShowTopic, which write it, and by Timer1_Tick, which reads it.
    ''' </summary>
    Dim LastUrl As String

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disarmed first, so each arming results in exactly one navigation.
        Me.Timer1.Enabled = False
        Me.WebBrowser1.Navigate(LastUrl)
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Me.WebBrowser1.Navigate(NewsURL)
    End Sub

    Private Sub frmHelp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Settings.AppSettings.Global.LastHelpRun = Settings.AppSettings.Global.RunCounter
    End Sub

    Public Sub New()


        InitializeComponent()

        ' The %1 placeholder takes the same language extension that ShowTopic appends to the help
        ' folder path.
        NewsURL = Replace(NewsURL, "%1", MultiLNG_Class.GetCaption("help.extension", "", "", "", "", ""))


        CheckBox1.Text = MultiLNG_Class.GetCaption("frmHelp.CheckBox1.Text", "Update to window", "", "", "", "")
        ToolTip1.SetToolTip(CheckBox1, MultiLNG_Class.GetCaption("frmHelp.ToolTip1.Me.CheckBox1", "Sets if the topic is automatically updated when a new window is opened", "", "", "", ""))
        LinkLabel2.Text = MultiLNG_Class.GetCaption("frmHelp.LinkLabel2.Text", "News", "", "", "", "")
        LinkLabel1.Text = MultiLNG_Class.GetCaption("frmHelp.LinkLabel1.Text", "Index", "", "", "", "")
        Me.Text = MultiLNG_Class.GetCaption("frmHelp.Text", "Help", "", "", "", "")
    End Sub

End Class
