<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DPatternEditorControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DPatternEditorControl))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.evPanel = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSplitButton4 = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.DivMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DivMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DivMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DivMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DivMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DivMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripUNDO = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripREDO = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripPLAY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSTOP = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSplitButton3 = New System.Windows.Forms.ToolStripSplitButton()
        Me.MnuLength2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLength3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLength4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuSound5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSound1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuSound2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSound3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuSound4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sndPanel = New System.Windows.Forms.Panel()
        Me.btnCancelSndChange = New System.Windows.Forms.Button()
        Me.btnSetSound = New System.Windows.Forms.Button()
        Me.btnTestNewSound = New System.Windows.Forms.Button()
        Me.btnPlayCurSound = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Timer_Player = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.sndPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(332, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Volume:"
        Me.Label1.Visible = False
        '
        'TrackBar1
        '
        Me.TrackBar1.LargeChange = 10
        Me.TrackBar1.Location = New System.Drawing.Point(335, 0)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(77, 45)
        Me.TrackBar1.TabIndex = 0
        Me.TrackBar1.TickFrequency = 10
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.TrackBar1, "Volume")
        Me.TrackBar1.Value = 80
        '
        'evPanel
        '
        Me.evPanel.Location = New System.Drawing.Point(98, 28)
        Me.evPanel.Name = "evPanel"
        Me.evPanel.Size = New System.Drawing.Size(567, 165)
        Me.evPanel.TabIndex = 2
        Me.evPanel.TabStop = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(331, 28)
        Me.Panel2.TabIndex = 4
        '
        'ToolStrip1
        '
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSplitButton4, Me.ToolStripSeparator2, Me.ToolStripSplitButton1, Me.ToolStripSplitButton2, Me.ToolStripSeparator1, Me.ToolStripUNDO, Me.ToolStripREDO, Me.ToolStripSeparator3, Me.ToolStripPLAY, Me.ToolStripSTOP, Me.ToolStripSeparator4, Me.ToolStripLabel1, Me.ToolStripSplitButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(331, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSplitButton4
        '
        Me.ToolStripSplitButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.ToolStripSeparator5, Me.mnuSaveAs})
        Me.ToolStripSplitButton4.Image = CType(resources.GetObject("ToolStripSplitButton4.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton4.Name = "ToolStripSplitButton4"
        Me.ToolStripSplitButton4.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripSplitButton4.Text = "Save"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(135, 22)
        Me.mnuSave.Text = "Save """""
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(132, 6)
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(135, 22)
        Me.mnuSaveAs.Text = "Save as..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripSplitButton1.Text = "Mode"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ToolStripSplitButton2
        '
        Me.ToolStripSplitButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DivMenuItem2, Me.DivMenuItem3, Me.DivMenuItem4, Me.DivMenuItem5, Me.DivMenuItem7, Me.DivMenuItem8})
        Me.ToolStripSplitButton2.Image = My.Resources.Resources.mb_sixteenth
        Me.ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton2.Name = "ToolStripSplitButton2"
        Me.ToolStripSplitButton2.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripSplitButton2.Text = "1/4"
        Me.ToolStripSplitButton2.ToolTipText = "Division"
        '
        'DivMenuItem2
        '
        Me.DivMenuItem2.Image = My.Resources.Resources.mb_eighth
        Me.DivMenuItem2.Name = "DivMenuItem2"
        Me.DivMenuItem2.Size = New System.Drawing.Size(107, 22)
        Me.DivMenuItem2.Tag = "2"
        Me.DivMenuItem2.Text = "1/2"
        '
        'DivMenuItem3
        '
        Me.DivMenuItem3.Image = My.Resources.Resources.mb_eighth_triplet
        Me.DivMenuItem3.Name = "DivMenuItem3"
        Me.DivMenuItem3.Size = New System.Drawing.Size(107, 22)
        Me.DivMenuItem3.Tag = "3"
        Me.DivMenuItem3.Text = "1/3"
        '
        'DivMenuItem4
        '
        Me.DivMenuItem4.Image = My.Resources.Resources.mb_sixteenth
        Me.DivMenuItem4.Name = "DivMenuItem4"
        Me.DivMenuItem4.Size = New System.Drawing.Size(107, 22)
        Me.DivMenuItem4.Tag = "4"
        Me.DivMenuItem4.Text = "1/4"
        '
        'DivMenuItem5
        '
        Me.DivMenuItem5.Image = My.Resources.Resources.mb_sixteenth_triplet
        Me.DivMenuItem5.Name = "DivMenuItem5"
        Me.DivMenuItem5.Size = New System.Drawing.Size(107, 22)
        Me.DivMenuItem5.Tag = "6"
        Me.DivMenuItem5.Text = "1/6"
        '
        'DivMenuItem7
        '
        Me.DivMenuItem7.Name = "DivMenuItem7"
        Me.DivMenuItem7.Size = New System.Drawing.Size(107, 22)
        Me.DivMenuItem7.Tag = "8"
        Me.DivMenuItem7.Text = "1/8"
        Me.DivMenuItem7.Visible = False
        '
        'DivMenuItem8
        '
        Me.DivMenuItem8.Name = "DivMenuItem8"
        Me.DivMenuItem8.Size = New System.Drawing.Size(107, 22)
        Me.DivMenuItem8.Tag = "12"
        Me.DivMenuItem8.Text = "1/12"
        Me.DivMenuItem8.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripUNDO
        '
        Me.ToolStripUNDO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripUNDO.Image = CType(resources.GetObject("ToolStripUNDO.Image"), System.Drawing.Image)
        Me.ToolStripUNDO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripUNDO.Name = "ToolStripUNDO"
        Me.ToolStripUNDO.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripUNDO.Text = "Undo"
        '
        'ToolStripREDO
        '
        Me.ToolStripREDO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripREDO.Image = CType(resources.GetObject("ToolStripREDO.Image"), System.Drawing.Image)
        Me.ToolStripREDO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripREDO.Name = "ToolStripREDO"
        Me.ToolStripREDO.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripREDO.Text = "Redo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripPLAY
        '
        Me.ToolStripPLAY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripPLAY.Image = CType(resources.GetObject("ToolStripPLAY.Image"), System.Drawing.Image)
        Me.ToolStripPLAY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripPLAY.Name = "ToolStripPLAY"
        Me.ToolStripPLAY.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripPLAY.Text = "Play"
        '
        'ToolStripSTOP
        '
        Me.ToolStripSTOP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSTOP.Image = CType(resources.GetObject("ToolStripSTOP.Image"), System.Drawing.Image)
        Me.ToolStripSTOP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSTOP.Name = "ToolStripSTOP"
        Me.ToolStripSTOP.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripSTOP.Text = "Stop"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripLabel1.Text = "TS:"
        Me.ToolStripLabel1.ToolTipText = "Time signature"
        '
        'ToolStripSplitButton3
        '
        Me.ToolStripSplitButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuLength2, Me.MnuLength3, Me.MnuLength4})
        Me.ToolStripSplitButton3.Image = CType(resources.GetObject("ToolStripSplitButton3.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton3.Name = "ToolStripSplitButton3"
        Me.ToolStripSplitButton3.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripSplitButton3.Text = "4/4"
        '
        'MnuLength2
        '
        Me.MnuLength2.Name = "MnuLength2"
        Me.MnuLength2.Size = New System.Drawing.Size(101, 22)
        Me.MnuLength2.Text = "2/4"
        '
        'MnuLength3
        '
        Me.MnuLength3.Name = "MnuLength3"
        Me.MnuLength3.Size = New System.Drawing.Size(101, 22)
        Me.MnuLength3.Text = "3/4"
        '
        'MnuLength4
        '
        Me.MnuLength4.Name = "MnuLength4"
        Me.MnuLength4.Size = New System.Drawing.Size(101, 22)
        Me.MnuLength4.Text = "4/4"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Maroon
        Me.Button1.Location = New System.Drawing.Point(0, 34)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'BtnClose
        '
        Me.BtnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BtnClose.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClose.ForeColor = System.Drawing.Color.Brown
        Me.BtnClose.Location = New System.Drawing.Point(500, 0)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(28, 25)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "X"
        Me.ToolTip1.SetToolTip(Me.BtnClose, "Close")
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSound5, Me.MnuSound1, Me.ToolStripSeparator6, Me.MnuSound2, Me.MnuSound3, Me.ToolStripSeparator7, Me.MnuSound4})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(168, 126)
        Me.ContextMenuStrip1.Text = "Texto"
        '
        'MnuSound5
        '
        Me.MnuSound5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.MnuSound5.Enabled = False
        Me.MnuSound5.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuSound5.Name = "MnuSound5"
        Me.MnuSound5.Size = New System.Drawing.Size(167, 22)
        Me.MnuSound5.Text = "Title"
        '
        'MnuSound1
        '
        Me.MnuSound1.Name = "MnuSound1"
        Me.MnuSound1.Size = New System.Drawing.Size(167, 22)
        Me.MnuSound1.Text = "Change Sound..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(164, 6)
        '
        'MnuSound2
        '
        Me.MnuSound2.Image = My.Resources.Resources.v2_arrow_Up
        Me.MnuSound2.Name = "MnuSound2"
        Me.MnuSound2.Size = New System.Drawing.Size(167, 22)
        Me.MnuSound2.Text = "Move Up"
        '
        'MnuSound3
        '
        Me.MnuSound3.Image = My.Resources.Resources.v2_arrow_Down
        Me.MnuSound3.Name = "MnuSound3"
        Me.MnuSound3.Size = New System.Drawing.Size(167, 22)
        Me.MnuSound3.Text = "Move Down"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(164, 6)
        '
        'MnuSound4
        '
        Me.MnuSound4.Image = My.Resources.Resources.v2_delete
        Me.MnuSound4.Name = "MnuSound4"
        Me.MnuSound4.Size = New System.Drawing.Size(167, 22)
        Me.MnuSound4.Text = "Delete"
        '
        'sndPanel
        '
        Me.sndPanel.Controls.Add(Me.btnCancelSndChange)
        Me.sndPanel.Controls.Add(Me.btnSetSound)
        Me.sndPanel.Controls.Add(Me.btnTestNewSound)
        Me.sndPanel.Controls.Add(Me.btnPlayCurSound)
        Me.sndPanel.Controls.Add(Me.Label3)
        Me.sndPanel.Controls.Add(Me.Label2)
        Me.sndPanel.Controls.Add(Me.ListBox1)
        Me.sndPanel.Location = New System.Drawing.Point(101, 205)
        Me.sndPanel.Name = "sndPanel"
        Me.sndPanel.Size = New System.Drawing.Size(346, 159)
        Me.sndPanel.TabIndex = 6
        Me.sndPanel.Visible = False
        '
        'btnCancelSndChange
        '
        Me.btnCancelSndChange.Location = New System.Drawing.Point(266, 129)
        Me.btnCancelSndChange.Name = "btnCancelSndChange"
        Me.btnCancelSndChange.Size = New System.Drawing.Size(72, 22)
        Me.btnCancelSndChange.TabIndex = 5
        Me.btnCancelSndChange.Text = "Cancel"
        Me.btnCancelSndChange.UseVisualStyleBackColor = True
        '
        'btnSetSound
        '
        Me.btnSetSound.Location = New System.Drawing.Point(191, 129)
        Me.btnSetSound.Name = "btnSetSound"
        Me.btnSetSound.Size = New System.Drawing.Size(72, 22)
        Me.btnSetSound.TabIndex = 5
        Me.btnSetSound.Text = "Set"
        Me.btnSetSound.UseVisualStyleBackColor = True
        '
        'btnTestNewSound
        '
        Me.btnTestNewSound.Location = New System.Drawing.Point(6, 129)
        Me.btnTestNewSound.Name = "btnTestNewSound"
        Me.btnTestNewSound.Size = New System.Drawing.Size(82, 22)
        Me.btnTestNewSound.TabIndex = 4
        Me.btnTestNewSound.Text = "Test"
        Me.btnTestNewSound.UseVisualStyleBackColor = True
        '
        'btnPlayCurSound
        '
        Me.btnPlayCurSound.Location = New System.Drawing.Point(191, 16)
        Me.btnPlayCurSound.Name = "btnPlayCurSound"
        Me.btnPlayCurSound.Size = New System.Drawing.Size(111, 24)
        Me.btnPlayCurSound.TabIndex = 3
        Me.btnPlayCurSound.Text = "Snare (Play)"
        Me.btnPlayCurSound.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(193, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Current sound:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "New sound:"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(6, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(179, 108)
        Me.ListBox1.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(412, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "80%"
        '
        'DPatternEditorControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.sndPanel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.evPanel)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TrackBar1)
        Me.Name = "DPatternEditorControl"
        Me.Size = New System.Drawing.Size(680, 400)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.sndPanel.ResumeLayout(False)
        Me.sndPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents evPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents DivMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DivMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DivMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DivMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DivMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DivMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents MnuLength2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuLength3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuLength4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton4 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripUNDO As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripREDO As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripPLAY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSTOP As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MnuSound1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuSound2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSound3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuSound4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSound5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sndPanel As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnCancelSndChange As System.Windows.Forms.Button
    Friend WithEvents btnSetSound As System.Windows.Forms.Button
    Friend WithEvents btnTestNewSound As System.Windows.Forms.Button
    Friend WithEvents btnPlayCurSound As System.Windows.Forms.Button
    Friend WithEvents Timer_Player As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
