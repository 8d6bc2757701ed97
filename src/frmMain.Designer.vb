<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewTabToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenTabToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReferenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IntervalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.KeysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommonChordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TabEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.JamBandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.ChordFinderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.KeyFinderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScaleAnalyzerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MetronomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExercisesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExerciseManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AudioInputSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetupWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabsPanel = New System.Windows.Forms.Panel
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ReferenceToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.ExercisesToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.WindowToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.WindowToolStripMenuItem
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewTabToolStripMenuItem, Me.OpenTabToolStripMenuItem, Me.ToolStripMenuItem1, Me.PrintPreviewToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewTabToolStripMenuItem
        '
        Me.NewTabToolStripMenuItem.Name = "NewTabToolStripMenuItem"
        Me.NewTabToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.NewTabToolStripMenuItem.Text = "New tab"
        '
        'OpenTabToolStripMenuItem
        '
        Me.OpenTabToolStripMenuItem.Name = "OpenTabToolStripMenuItem"
        Me.OpenTabToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.OpenTabToolStripMenuItem.Text = "Open tab..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(177, 6)
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print preview"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(177, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ReferenceToolStripMenuItem
        '
        Me.ReferenceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScalesToolStripMenuItem, Me.ChordsToolStripMenuItem, Me.IntervalsToolStripMenuItem, Me.KeysToolStripMenuItem, Me.CommonChordsToolStripMenuItem})
        Me.ReferenceToolStripMenuItem.Name = "ReferenceToolStripMenuItem"
        Me.ReferenceToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ReferenceToolStripMenuItem.Text = "&Reference"
        '
        'ScalesToolStripMenuItem
        '
        Me.ScalesToolStripMenuItem.Name = "ScalesToolStripMenuItem"
        Me.ScalesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ScalesToolStripMenuItem.Text = "Scales"
        '
        'ChordsToolStripMenuItem
        '
        Me.ChordsToolStripMenuItem.Name = "ChordsToolStripMenuItem"
        Me.ChordsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ChordsToolStripMenuItem.Text = "Chords"
        '
        'IntervalsToolStripMenuItem
        '
        Me.IntervalsToolStripMenuItem.Name = "IntervalsToolStripMenuItem"
        Me.IntervalsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.IntervalsToolStripMenuItem.Text = "Intervals"
        '
        'KeysToolStripMenuItem
        '
        Me.KeysToolStripMenuItem.Name = "KeysToolStripMenuItem"
        Me.KeysToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.KeysToolStripMenuItem.Text = "Keys"
        '
        'CommonChordsToolStripMenuItem
        '
        Me.CommonChordsToolStripMenuItem.Name = "CommonChordsToolStripMenuItem"
        Me.CommonChordsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CommonChordsToolStripMenuItem.Text = "Common chords"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TabEditorToolStripMenuItem, Me.JamBandToolStripMenuItem, Me.ToolStripMenuItem3, Me.ChordFinderToolStripMenuItem, Me.KeyFinderToolStripMenuItem, Me.ScaleAnalyzerToolStripMenuItem, Me.MetronomeToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'TabEditorToolStripMenuItem
        '
        Me.TabEditorToolStripMenuItem.Name = "TabEditorToolStripMenuItem"
        Me.TabEditorToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TabEditorToolStripMenuItem.Text = "Tab editor"
        '
        'JamBandToolStripMenuItem
        '
        Me.JamBandToolStripMenuItem.Name = "JamBandToolStripMenuItem"
        Me.JamBandToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.JamBandToolStripMenuItem.Text = "Jam band"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(177, 6)
        '
        'ChordFinderToolStripMenuItem
        '
        Me.ChordFinderToolStripMenuItem.Name = "ChordFinderToolStripMenuItem"
        Me.ChordFinderToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ChordFinderToolStripMenuItem.Text = "Chord finder"
        '
        'KeyFinderToolStripMenuItem
        '
        Me.KeyFinderToolStripMenuItem.Name = "KeyFinderToolStripMenuItem"
        Me.KeyFinderToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.KeyFinderToolStripMenuItem.Text = "Key finder"
        '
        'ScaleAnalyzerToolStripMenuItem
        '
        Me.ScaleAnalyzerToolStripMenuItem.Name = "ScaleAnalyzerToolStripMenuItem"
        Me.ScaleAnalyzerToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ScaleAnalyzerToolStripMenuItem.Text = "Scale analyzer"
        '
        'MetronomeToolStripMenuItem
        '
        Me.MetronomeToolStripMenuItem.Name = "MetronomeToolStripMenuItem"
        Me.MetronomeToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.MetronomeToolStripMenuItem.Text = "Metronome"
        '
        'ExercisesToolStripMenuItem
        '
        Me.ExercisesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExerciseManagerToolStripMenuItem})
        Me.ExercisesToolStripMenuItem.Name = "ExercisesToolStripMenuItem"
        Me.ExercisesToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ExercisesToolStripMenuItem.Text = "&Exercises"
        '
        'ExerciseManagerToolStripMenuItem
        '
        Me.ExerciseManagerToolStripMenuItem.Name = "ExerciseManagerToolStripMenuItem"
        Me.ExerciseManagerToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExerciseManagerToolStripMenuItem.Text = "Exercise manager"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripMenuItem, Me.AudioInputSetupToolStripMenuItem, Me.SetupWizardToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'AudioInputSetupToolStripMenuItem
        '
        Me.AudioInputSetupToolStripMenuItem.Name = "AudioInputSetupToolStripMenuItem"
        Me.AudioInputSetupToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AudioInputSetupToolStripMenuItem.Text = "Audio input setup"
        '
        'SetupWizardToolStripMenuItem
        '
        Me.SetupWizardToolStripMenuItem.Name = "SetupWizardToolStripMenuItem"
        Me.SetupWizardToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SetupWizardToolStripMenuItem.Text = "Setup wizard"
        '
        'WindowToolStripMenuItem
        '
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileToolStripMenuItem})
        Me.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem"
        Me.WindowToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.WindowToolStripMenuItem.Text = "&Window"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CascadeToolStripMenuItem.Text = "Cascade"
        '
        'TileToolStripMenuItem
        '
        Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
        Me.TileToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TileToolStripMenuItem.Text = "Tile"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpIndexToolStripMenuItem, Me.RegisterToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpIndexToolStripMenuItem
        '
        Me.HelpIndexToolStripMenuItem.Name = "HelpIndexToolStripMenuItem"
        Me.HelpIndexToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.HelpIndexToolStripMenuItem.Text = "Help"
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.RegisterToolStripMenuItem.Text = "Register..."
        '
        '
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Location = New System.Drawing.Point(0, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(110, 617)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'TabsPanel
        '
        Me.TabsPanel.Controls.Add(Me.ListBox1)
        Me.TabsPanel.Controls.Add(Me.TextBox1)
        Me.TabsPanel.Controls.Add(Me.Label1)
        Me.TabsPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabsPanel.Location = New System.Drawing.Point(110, 521)
        Me.TabsPanel.Name = "TabsPanel"
        Me.TabsPanel.Size = New System.Drawing.Size(874, 120)
        Me.TabsPanel.TabIndex = 2
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(0, 33)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.ColumnWidth = 250
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(874, 87)
        Me.ListBox1.TabIndex = 2
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TextBox1.Location = New System.Drawing.Point(0, 13)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(874, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tab files (type to filter):"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 641)
        Me.Controls.Add(Me.TabsPanel)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "selviZo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabsPanel.ResumeLayout(False)
        Me.TabsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewTabToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTabToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReferenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntervalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KeysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommonChordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JamBandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChordFinderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KeyFinderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleAnalyzerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MetronomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExercisesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExerciseManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AudioInputSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupWizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabsPanel As System.Windows.Forms.Panel
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
