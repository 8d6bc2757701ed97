Partial Class frmMidiBand
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMidiBand))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnIncTEMPO = New System.Windows.Forms.Button
        Me.BtnDecTEMPO = New System.Windows.Forms.Button
        Me.BtnSmallZoomIN = New System.Windows.Forms.Button
        Me.BtnSmallZoomOUT = New System.Windows.Forms.Button
        Me.btnTap = New System.Windows.Forms.Button
        Me.BtnRepeat = New System.Windows.Forms.Button
        Me.BtnStop = New System.Windows.Forms.Button
        Me.BtnPlay = New System.Windows.Forms.Button
        Me.btnDrumPattern_FirstChord = New System.Windows.Forms.Button
        Me.chk_DrumsCompress = New System.Windows.Forms.CheckBox
        Me.chk_DrumsRealSamples = New System.Windows.Forms.CheckBox
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.lblTranspose = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnNew = New System.Windows.Forms.ToolStripButton
        Me.btnOpen = New System.Windows.Forms.ToolStripButton
        Me.btnSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSaveAs = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btnUndo = New System.Windows.Forms.ToolStripButton
        Me.btnRedo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnCut = New System.Windows.Forms.ToolStripButton
        Me.btnCopy = New System.Windows.Forms.ToolStripButton
        Me.btnPaste = New System.Windows.Forms.ToolStripButton
        Me.btnInsertEvent = New System.Windows.Forms.ToolStripButton
        Me.btnDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.btnMoveUp = New System.Windows.Forms.ToolStripButton
        Me.btnMoveDown = New System.Windows.Forms.ToolStripButton
        Me.btnIncSize = New System.Windows.Forms.ToolStripButton
        Me.btnDecSize = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.ChordEditModeButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuWholeN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHalfN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuarterN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEighthN = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTriplet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHalfNTriplet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuarterNTriplet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEighthNTriplet = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuTimeSig1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeSig2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeSig3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TrkBar_GuitarReverb = New System.Windows.Forms.TrackBar
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.ComboGtrHit = New System.Windows.Forms.ComboBox
        Me.TrkBar_GuitarVOL = New System.Windows.Forms.TrackBar
        Me.ListBox4 = New System.Windows.Forms.ListBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBassHit = New System.Windows.Forms.ComboBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TrkBar_BassVOL = New System.Windows.Forms.TrackBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TrkBar_DrumsReverb = New System.Windows.Forms.TrackBar
        Me.btnDrumPattern_SelChord = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TrkBar_DrumsVOL = New System.Windows.Forms.TrackBar
        Me.Label9 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.btnDP_Delete = New System.Windows.Forms.Button
        Me.btnDP_Edit = New System.Windows.Forms.Button
        Me.btnDP_CreateNew = New System.Windows.Forms.Button
        Me.btnDP_Play = New System.Windows.Forms.Button
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.DPatternEditorControl1 = New DPatternEditorControl
        Me.Timer_Playback = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.CheckCount = New System.Windows.Forms.CheckBox
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnSmallView_Edit = New System.Windows.Forms.ToolStripButton
        Me.EventListSmallView = New ctrlMidiBand_SmallList
        Me.EventListView = New ctrlMidiBand_EventList
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.TrkBar_GuitarReverb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBar_GuitarVOL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TrkBar_BassVOL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.TrkBar_DrumsReverb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBar_DrumsVOL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnIncTEMPO
        '
        Me.BtnIncTEMPO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnIncTEMPO.Location = New System.Drawing.Point(690, 35)
        Me.BtnIncTEMPO.Name = "BtnIncTEMPO"
        Me.BtnIncTEMPO.Size = New System.Drawing.Size(34, 23)
        Me.BtnIncTEMPO.TabIndex = 12
        Me.BtnIncTEMPO.Text = "+"
        Me.ToolTip1.SetToolTip(Me.BtnIncTEMPO, "Increment BPM")
        Me.BtnIncTEMPO.UseVisualStyleBackColor = True
        '
        'BtnDecTEMPO
        '
        Me.BtnDecTEMPO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDecTEMPO.Location = New System.Drawing.Point(728, 35)
        Me.BtnDecTEMPO.Name = "BtnDecTEMPO"
        Me.BtnDecTEMPO.Size = New System.Drawing.Size(34, 23)
        Me.BtnDecTEMPO.TabIndex = 12
        Me.BtnDecTEMPO.Text = "-"
        Me.ToolTip1.SetToolTip(Me.BtnDecTEMPO, "Decrease BPM")
        Me.BtnDecTEMPO.UseVisualStyleBackColor = True
        '
        'BtnSmallZoomIN
        '
        Me.BtnSmallZoomIN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSmallZoomIN.Location = New System.Drawing.Point(757, 518)
        Me.BtnSmallZoomIN.Name = "BtnSmallZoomIN"
        Me.BtnSmallZoomIN.Size = New System.Drawing.Size(23, 26)
        Me.BtnSmallZoomIN.TabIndex = 18
        Me.BtnSmallZoomIN.Text = "+"
        Me.ToolTip1.SetToolTip(Me.BtnSmallZoomIN, "Zoom in")
        Me.BtnSmallZoomIN.UseVisualStyleBackColor = True
        '
        'BtnSmallZoomOUT
        '
        Me.BtnSmallZoomOUT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSmallZoomOUT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSmallZoomOUT.Location = New System.Drawing.Point(757, 546)
        Me.BtnSmallZoomOUT.Name = "BtnSmallZoomOUT"
        Me.BtnSmallZoomOUT.Size = New System.Drawing.Size(23, 26)
        Me.BtnSmallZoomOUT.TabIndex = 18
        Me.BtnSmallZoomOUT.Text = "-"
        Me.ToolTip1.SetToolTip(Me.BtnSmallZoomOUT, "Zoom out")
        Me.BtnSmallZoomOUT.UseVisualStyleBackColor = True
        '
        'btnTap
        '
        Me.btnTap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTap.Location = New System.Drawing.Point(595, 35)
        Me.btnTap.Name = "btnTap"
        Me.btnTap.Size = New System.Drawing.Size(34, 23)
        Me.btnTap.TabIndex = 19
        Me.btnTap.Text = "Tap"
        Me.ToolTip1.SetToolTip(Me.btnTap, "Click to tap the tempo")
        Me.btnTap.UseVisualStyleBackColor = True
        '
        'BtnRepeat
        '
        Me.BtnRepeat.BackColor = System.Drawing.Color.Transparent
        Me.BtnRepeat.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnRepeat.Image = CType(resources.GetObject("BtnRepeat.Image"), System.Drawing.Image)
        Me.BtnRepeat.Location = New System.Drawing.Point(448, 65)
        Me.BtnRepeat.Name = "BtnRepeat"
        Me.BtnRepeat.Size = New System.Drawing.Size(60, 25)
        Me.BtnRepeat.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.BtnRepeat, "Repeat")
        Me.BtnRepeat.UseVisualStyleBackColor = False
        '
        'BtnStop
        '
        Me.BtnStop.Enabled = False
        Me.BtnStop.Image = CType(resources.GetObject("BtnStop.Image"), System.Drawing.Image)
        Me.BtnStop.Location = New System.Drawing.Point(381, 60)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(61, 62)
        Me.BtnStop.TabIndex = 15
        Me.BtnStop.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.BtnStop, "Stop")
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'BtnPlay
        '
        Me.BtnPlay.Image = CType(resources.GetObject("BtnPlay.Image"), System.Drawing.Image)
        Me.BtnPlay.Location = New System.Drawing.Point(314, 60)
        Me.BtnPlay.Name = "BtnPlay"
        Me.BtnPlay.Size = New System.Drawing.Size(61, 62)
        Me.BtnPlay.TabIndex = 15
        Me.BtnPlay.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.BtnPlay, "Play from the beginning")
        Me.BtnPlay.UseVisualStyleBackColor = True
        '
        'btnDrumPattern_FirstChord
        '
        Me.btnDrumPattern_FirstChord.Location = New System.Drawing.Point(182, 60)
        Me.btnDrumPattern_FirstChord.Name = "btnDrumPattern_FirstChord"
        Me.btnDrumPattern_FirstChord.Size = New System.Drawing.Size(85, 46)
        Me.btnDrumPattern_FirstChord.TabIndex = 59
        Me.btnDrumPattern_FirstChord.Text = "Use in first chord"
        Me.ToolTip1.SetToolTip(Me.btnDrumPattern_FirstChord, "Useful for setting a pattern for the whole song")
        Me.btnDrumPattern_FirstChord.UseVisualStyleBackColor = True
        '
        'chk_DrumsCompress
        '
        Me.chk_DrumsCompress.AutoSize = True
        Me.chk_DrumsCompress.Location = New System.Drawing.Point(286, 144)
        Me.chk_DrumsCompress.Name = "chk_DrumsCompress"
        Me.chk_DrumsCompress.Size = New System.Drawing.Size(72, 17)
        Me.chk_DrumsCompress.TabIndex = 62
        Me.chk_DrumsCompress.Text = "Compress"
        Me.ToolTip1.SetToolTip(Me.chk_DrumsCompress, "Increases the level of the drums, reducing dynamics")
        Me.chk_DrumsCompress.UseVisualStyleBackColor = True
        '
        'chk_DrumsRealSamples
        '
        Me.chk_DrumsRealSamples.AutoSize = True
        Me.chk_DrumsRealSamples.Location = New System.Drawing.Point(285, 167)
        Me.chk_DrumsRealSamples.Name = "chk_DrumsRealSamples"
        Me.chk_DrumsRealSamples.Size = New System.Drawing.Size(102, 17)
        Me.chk_DrumsRealSamples.TabIndex = 63
        Me.chk_DrumsRealSamples.Text = "Use real sounds"
        Me.ToolTip1.SetToolTip(Me.chk_DrumsRealSamples, "Uses custom samples for the drums. Improves quality, but some sounds are not pres" & _
                "ent")
        Me.chk_DrumsRealSamples.UseVisualStyleBackColor = True
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(595, 62)
        Me.HScrollBar1.Maximum = 11
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(129, 20)
        Me.HScrollBar1.TabIndex = 6
        '
        'lblTranspose
        '
        Me.lblTranspose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTranspose.AutoSize = True
        Me.lblTranspose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranspose.Location = New System.Drawing.Point(735, 65)
        Me.lblTranspose.Name = "lblTranspose"
        Me.lblTranspose.Size = New System.Drawing.Size(27, 16)
        Me.lblTranspose.TabIndex = 7
        Me.lblTranspose.Text = "= 0"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpen, Me.btnSave, Me.ToolStripSeparator10, Me.btnSaveAs, Me.ToolStripSeparator5, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator6, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.btnInsertEvent, Me.btnDelete, Me.ToolStripSeparator7, Me.btnMoveUp, Me.btnMoveDown, Me.btnIncSize, Me.btnDecSize, Me.ToolStripLabel2, Me.ChordEditModeButton, Me.ToolStripSeparator8, Me.ToolStripLabel1, Me.ToolStripDropDownButton1, Me.ToolStripButton15})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(781, 25)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(23, 22)
        Me.btnNew.Text = "New"
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(23, 22)
        Me.btnOpen.Text = "Open"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        Me.btnSave.Text = "Save"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Image = CType(resources.GetObject("btnSaveAs.Image"), System.Drawing.Image)
        Me.btnSaveAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(77, 22)
        Me.btnSaveAs.Text = "Save as..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        Me.btnUndo.Text = "Undo"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        Me.btnRedo.Text = "Redo"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnCut
        '
        Me.btnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCut.Image = CType(resources.GetObject("btnCut.Image"), System.Drawing.Image)
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(23, 22)
        Me.btnCut.Text = "Cut"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy.Text = "Copy"
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPaste.Image = CType(resources.GetObject("btnPaste.Image"), System.Drawing.Image)
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(23, 22)
        Me.btnPaste.Text = "Paste"
        '
        'btnInsertEvent
        '
        Me.btnInsertEvent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertEvent.Image = CType(resources.GetObject("btnInsertEvent.Image"), System.Drawing.Image)
        Me.btnInsertEvent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInsertEvent.Name = "btnInsertEvent"
        Me.btnInsertEvent.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertEvent.Text = "Insert chord"
        Me.btnInsertEvent.ToolTipText = "Insert chord (next to selected)"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 22)
        Me.btnDelete.Text = "Delete selected chord"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'btnMoveUp
        '
        Me.btnMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMoveUp.Image = CType(resources.GetObject("btnMoveUp.Image"), System.Drawing.Image)
        Me.btnMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(23, 22)
        Me.btnMoveUp.Text = "Move chord up"
        '
        'btnMoveDown
        '
        Me.btnMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMoveDown.Image = CType(resources.GetObject("btnMoveDown.Image"), System.Drawing.Image)
        Me.btnMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(23, 22)
        Me.btnMoveDown.Text = "Move chord down"
        '
        'btnIncSize
        '
        Me.btnIncSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIncSize.Image = CType(resources.GetObject("btnIncSize.Image"), System.Drawing.Image)
        Me.btnIncSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIncSize.Name = "btnIncSize"
        Me.btnIncSize.Size = New System.Drawing.Size(23, 22)
        Me.btnIncSize.Text = "Increase chord length"
        '
        'btnDecSize
        '
        Me.btnDecSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDecSize.Image = CType(resources.GetObject("btnDecSize.Image"), System.Drawing.Image)
        Me.btnDecSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDecSize.Name = "btnDecSize"
        Me.btnDecSize.Size = New System.Drawing.Size(23, 22)
        Me.btnDecSize.Text = "Decrease chord length"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(69, 22)
        Me.ToolStripLabel2.Text = "Work length:"
        Me.ToolStripLabel2.ToolTipText = "Chord edit length, for Increase/Decrease buttons"
        '
        'ChordEditModeButton
        '
        Me.ChordEditModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChordEditModeButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWholeN, Me.mnuHalfN, Me.mnuQuarterN, Me.mnuEighthN, Me.ToolStripSeparator9, Me.mnuTriplet})
        Me.ChordEditModeButton.Image = CType(resources.GetObject("ChordEditModeButton.Image"), System.Drawing.Image)
        Me.ChordEditModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChordEditModeButton.Name = "ChordEditModeButton"
        Me.ChordEditModeButton.Size = New System.Drawing.Size(29, 22)
        Me.ChordEditModeButton.ToolTipText = "Chord edit length, for Increase/Decrease buttons"
        '
        'mnuWholeN
        '
        Me.mnuWholeN.Image = CType(resources.GetObject("mnuWholeN.Image"), System.Drawing.Image)
        Me.mnuWholeN.Name = "mnuWholeN"
        Me.mnuWholeN.Size = New System.Drawing.Size(148, 22)
        Me.mnuWholeN.Tag = "4"
        Me.mnuWholeN.Text = "Whole note"
        '
        'mnuHalfN
        '
        Me.mnuHalfN.Image = CType(resources.GetObject("mnuHalfN.Image"), System.Drawing.Image)
        Me.mnuHalfN.Name = "mnuHalfN"
        Me.mnuHalfN.Size = New System.Drawing.Size(148, 22)
        Me.mnuHalfN.Tag = "2"
        Me.mnuHalfN.Text = "Half note"
        '
        'mnuQuarterN
        '
        Me.mnuQuarterN.Image = CType(resources.GetObject("mnuQuarterN.Image"), System.Drawing.Image)
        Me.mnuQuarterN.Name = "mnuQuarterN"
        Me.mnuQuarterN.Size = New System.Drawing.Size(148, 22)
        Me.mnuQuarterN.Tag = "1"
        Me.mnuQuarterN.Text = "Quarter note"
        '
        'mnuEighthN
        '
        Me.mnuEighthN.Image = CType(resources.GetObject("mnuEighthN.Image"), System.Drawing.Image)
        Me.mnuEighthN.Name = "mnuEighthN"
        Me.mnuEighthN.Size = New System.Drawing.Size(148, 22)
        Me.mnuEighthN.Tag = "1/2"
        Me.mnuEighthN.Text = "Eighth note"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(145, 6)
        '
        'mnuTriplet
        '
        Me.mnuTriplet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHalfNTriplet, Me.mnuQuarterNTriplet, Me.mnuEighthNTriplet})
        Me.mnuTriplet.Image = CType(resources.GetObject("mnuTriplet.Image"), System.Drawing.Image)
        Me.mnuTriplet.Name = "mnuTriplet"
        Me.mnuTriplet.Size = New System.Drawing.Size(148, 22)
        Me.mnuTriplet.Text = "Triplets"
        '
        'mnuHalfNTriplet
        '
        Me.mnuHalfNTriplet.Image = CType(resources.GetObject("mnuHalfNTriplet.Image"), System.Drawing.Image)
        Me.mnuHalfNTriplet.Name = "mnuHalfNTriplet"
        Me.mnuHalfNTriplet.Size = New System.Drawing.Size(148, 22)
        Me.mnuHalfNTriplet.Tag = "4/3"
        Me.mnuHalfNTriplet.Text = "Half note"
        '
        'mnuQuarterNTriplet
        '
        Me.mnuQuarterNTriplet.Image = CType(resources.GetObject("mnuQuarterNTriplet.Image"), System.Drawing.Image)
        Me.mnuQuarterNTriplet.Name = "mnuQuarterNTriplet"
        Me.mnuQuarterNTriplet.Size = New System.Drawing.Size(148, 22)
        Me.mnuQuarterNTriplet.Tag = "2/3"
        Me.mnuQuarterNTriplet.Text = "Quarter note"
        '
        'mnuEighthNTriplet
        '
        Me.mnuEighthNTriplet.Image = CType(resources.GetObject("mnuEighthNTriplet.Image"), System.Drawing.Image)
        Me.mnuEighthNTriplet.Name = "mnuEighthNTriplet"
        Me.mnuEighthNTriplet.Size = New System.Drawing.Size(148, 22)
        Me.mnuEighthNTriplet.Tag = "1/3"
        Me.mnuEighthNTriplet.Text = "Eighth note"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(81, 22)
        Me.ToolStripLabel1.Text = "Time signature:"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTimeSig1, Me.mnuTimeSig2, Me.mnuTimeSig3})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripDropDownButton1.Text = "4/4"
        '
        'mnuTimeSig1
        '
        Me.mnuTimeSig1.Name = "mnuTimeSig1"
        Me.mnuTimeSig1.Size = New System.Drawing.Size(101, 22)
        Me.mnuTimeSig1.Text = "2/4"
        '
        'mnuTimeSig2
        '
        Me.mnuTimeSig2.Name = "mnuTimeSig2"
        Me.mnuTimeSig2.Size = New System.Drawing.Size(101, 22)
        Me.mnuTimeSig2.Text = "3/4"
        '
        'mnuTimeSig3
        '
        Me.mnuTimeSig3.Name = "mnuTimeSig3"
        Me.mnuTimeSig3.Size = New System.Drawing.Size(101, 22)
        Me.mnuTimeSig3.Text = "4/4"
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        Me.ToolStripButton15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripButton15.Text = "Help"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 21)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(635, 36)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(49, 21)
        Me.TextBox1.TabIndex = 9
        Me.TextBox1.Text = "100"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(521, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Tempo:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(521, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Transpose:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(312, 96)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(466, 379)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.Panel1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(458, 353)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Guitar"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel1.Controls.Add(Me.TrkBar_GuitarReverb)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.ComboGtrHit)
        Me.Panel1.Controls.Add(Me.TrkBar_GuitarVOL)
        Me.Panel1.Controls.Add(Me.ListBox4)
        Me.Panel1.Location = New System.Drawing.Point(92, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(272, 295)
        Me.Panel1.TabIndex = 7
        '
        'TrkBar_GuitarReverb
        '
        Me.TrkBar_GuitarReverb.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TrkBar_GuitarReverb.LargeChange = 10
        Me.TrkBar_GuitarReverb.Location = New System.Drawing.Point(68, 91)
        Me.TrkBar_GuitarReverb.Maximum = 100
        Me.TrkBar_GuitarReverb.Name = "TrkBar_GuitarReverb"
        Me.TrkBar_GuitarReverb.Size = New System.Drawing.Size(179, 45)
        Me.TrkBar_GuitarReverb.SmallChange = 2
        Me.TrkBar_GuitarReverb.TabIndex = 5
        Me.TrkBar_GuitarReverb.TickFrequency = 5
        Me.TrkBar_GuitarReverb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(19, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Hit:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(19, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Sound:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(19, 97)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(45, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Reverb:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(19, 61)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Volume:"
        '
        'ComboGtrHit
        '
        Me.ComboGtrHit.FormattingEnabled = True
        Me.ComboGtrHit.Items.AddRange(New Object() {"Strums", "Strums (Power chord)", "Finger Pick (all strings)"})
        Me.ComboGtrHit.Location = New System.Drawing.Point(68, 16)
        Me.ComboGtrHit.Name = "ComboGtrHit"
        Me.ComboGtrHit.Size = New System.Drawing.Size(179, 21)
        Me.ComboGtrHit.TabIndex = 0
        '
        'TrkBar_GuitarVOL
        '
        Me.TrkBar_GuitarVOL.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TrkBar_GuitarVOL.LargeChange = 10
        Me.TrkBar_GuitarVOL.Location = New System.Drawing.Point(68, 57)
        Me.TrkBar_GuitarVOL.Maximum = 100
        Me.TrkBar_GuitarVOL.Name = "TrkBar_GuitarVOL"
        Me.TrkBar_GuitarVOL.Size = New System.Drawing.Size(179, 45)
        Me.TrkBar_GuitarVOL.SmallChange = 2
        Me.TrkBar_GuitarVOL.TabIndex = 2
        Me.TrkBar_GuitarVOL.TickFrequency = 5
        Me.TrkBar_GuitarVOL.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.Location = New System.Drawing.Point(22, 142)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(225, 147)
        Me.ListBox4.TabIndex = 3
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.Panel2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(458, 353)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Bass"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel2.Controls.Add(Me.CheckBox2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.ComboBassHit)
        Me.Panel2.Controls.Add(Me.ListBox1)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.TrkBar_BassVOL)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(116, 44)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(264, 284)
        Me.Panel2.TabIndex = 14
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CheckBox2.Location = New System.Drawing.Point(110, 102)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(126, 17)
        Me.CheckBox2.TabIndex = 13
        Me.CheckBox2.Text = "Use 5 strings (Low B)"
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(16, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Sound:"
        '
        'ComboBassHit
        '
        Me.ComboBassHit.FormattingEnabled = True
        Me.ComboBassHit.Items.AddRange(New Object() {"Kick drum", "Whole Note", "Half note", "Quarter note", "Eighth note", "Sixteenth note", "Half note (triplet)", "Quarter note (triplet)", "Eighth note (triplet)"})
        Me.ComboBassHit.Location = New System.Drawing.Point(65, 16)
        Me.ComboBassHit.Name = "ComboBassHit"
        Me.ComboBassHit.Size = New System.Drawing.Size(179, 21)
        Me.ComboBassHit.TabIndex = 5
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(19, 119)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(225, 147)
        Me.ListBox1.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(16, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Hit:"
        '
        'TrkBar_BassVOL
        '
        Me.TrkBar_BassVOL.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TrkBar_BassVOL.LargeChange = 10
        Me.TrkBar_BassVOL.Location = New System.Drawing.Point(65, 43)
        Me.TrkBar_BassVOL.Maximum = 100
        Me.TrkBar_BassVOL.Name = "TrkBar_BassVOL"
        Me.TrkBar_BassVOL.Size = New System.Drawing.Size(179, 45)
        Me.TrkBar_BassVOL.SmallChange = 2
        Me.TrkBar_BassVOL.TabIndex = 8
        Me.TrkBar_BassVOL.TickFrequency = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(16, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Volume:"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(458, 353)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Drums"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel3.Controls.Add(Me.chk_DrumsRealSamples)
        Me.Panel3.Controls.Add(Me.chk_DrumsCompress)
        Me.Panel3.Controls.Add(Me.TrkBar_DrumsReverb)
        Me.Panel3.Controls.Add(Me.btnDrumPattern_SelChord)
        Me.Panel3.Controls.Add(Me.btnDrumPattern_FirstChord)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.TrkBar_DrumsVOL)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.CheckBox1)
        Me.Panel3.Controls.Add(Me.btnDP_Delete)
        Me.Panel3.Controls.Add(Me.btnDP_Edit)
        Me.Panel3.Controls.Add(Me.btnDP_CreateNew)
        Me.Panel3.Controls.Add(Me.btnDP_Play)
        Me.Panel3.Controls.Add(Me.ListBox2)
        Me.Panel3.Location = New System.Drawing.Point(18, 50)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(420, 260)
        Me.Panel3.TabIndex = 61
        '
        'TrkBar_DrumsReverb
        '
        Me.TrkBar_DrumsReverb.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TrkBar_DrumsReverb.LargeChange = 10
        Me.TrkBar_DrumsReverb.Location = New System.Drawing.Point(345, 60)
        Me.TrkBar_DrumsReverb.Maximum = 100
        Me.TrkBar_DrumsReverb.Name = "TrkBar_DrumsReverb"
        Me.TrkBar_DrumsReverb.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrkBar_DrumsReverb.Size = New System.Drawing.Size(45, 112)
        Me.TrkBar_DrumsReverb.SmallChange = 2
        Me.TrkBar_DrumsReverb.TabIndex = 61
        Me.TrkBar_DrumsReverb.TickFrequency = 10
        '
        'btnDrumPattern_SelChord
        '
        Me.btnDrumPattern_SelChord.Location = New System.Drawing.Point(182, 112)
        Me.btnDrumPattern_SelChord.Name = "btnDrumPattern_SelChord"
        Me.btnDrumPattern_SelChord.Size = New System.Drawing.Size(85, 46)
        Me.btnDrumPattern_SelChord.TabIndex = 60
        Me.btnDrumPattern_SelChord.Text = "Use in selected chord"
        Me.btnDrumPattern_SelChord.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(342, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Reverb:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(282, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "Volume:"
        '
        'TrkBar_DrumsVOL
        '
        Me.TrkBar_DrumsVOL.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TrkBar_DrumsVOL.LargeChange = 10
        Me.TrkBar_DrumsVOL.Location = New System.Drawing.Point(285, 60)
        Me.TrkBar_DrumsVOL.Maximum = 100
        Me.TrkBar_DrumsVOL.Name = "TrkBar_DrumsVOL"
        Me.TrkBar_DrumsVOL.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrkBar_DrumsVOL.Size = New System.Drawing.Size(45, 112)
        Me.TrkBar_DrumsVOL.SmallChange = 2
        Me.TrkBar_DrumsVOL.TabIndex = 57
        Me.TrkBar_DrumsVOL.TickFrequency = 10
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(282, 180)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(135, 58)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "To change the speed of the selected pattern, change the Tempo in the top bar of th" & _
            "e window"
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CheckBox1.Location = New System.Drawing.Point(18, 191)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(231, 22)
        Me.CheckBox1.TabIndex = 52
        Me.CheckBox1.Text = "Automatically play selected pattern"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'btnDP_Delete
        '
        Me.btnDP_Delete.Image = My.Resources.Resources.Delete
        Me.btnDP_Delete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDP_Delete.Location = New System.Drawing.Point(201, 228)
        Me.btnDP_Delete.Name = "btnDP_Delete"
        Me.btnDP_Delete.Size = New System.Drawing.Size(66, 26)
        Me.btnDP_Delete.TabIndex = 55
        Me.btnDP_Delete.Text = "Delete"
        Me.btnDP_Delete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDP_Delete.UseVisualStyleBackColor = True
        '
        'btnDP_Edit
        '
        Me.btnDP_Edit.Location = New System.Drawing.Point(109, 228)
        Me.btnDP_Edit.Name = "btnDP_Edit"
        Me.btnDP_Edit.Size = New System.Drawing.Size(67, 26)
        Me.btnDP_Edit.TabIndex = 54
        Me.btnDP_Edit.Text = "Edit"
        Me.btnDP_Edit.UseVisualStyleBackColor = True
        '
        'btnDP_CreateNew
        '
        Me.btnDP_CreateNew.Image = My.Resources.Resources.New16
        Me.btnDP_CreateNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDP_CreateNew.Location = New System.Drawing.Point(18, 228)
        Me.btnDP_CreateNew.Name = "btnDP_CreateNew"
        Me.btnDP_CreateNew.Size = New System.Drawing.Size(85, 26)
        Me.btnDP_CreateNew.TabIndex = 53
        Me.btnDP_CreateNew.Text = "Create new"
        Me.btnDP_CreateNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDP_CreateNew.UseVisualStyleBackColor = True
        '
        'btnDP_Play
        '
        Me.btnDP_Play.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDP_Play.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDP_Play.Image = CType(resources.GetObject("btnDP_Play.Image"), System.Drawing.Image)
        Me.btnDP_Play.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDP_Play.Location = New System.Drawing.Point(182, 12)
        Me.btnDP_Play.Name = "btnDP_Play"
        Me.btnDP_Play.Size = New System.Drawing.Size(85, 26)
        Me.btnDP_Play.TabIndex = 51
        Me.btnDP_Play.Text = "Play"
        Me.btnDP_Play.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(18, 12)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(158, 173)
        Me.ListBox2.Sorted = True
        Me.ListBox2.TabIndex = 50
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.LinkLabel1)
        Me.TabPage2.Controls.Add(Me.PictureBox4)
        Me.TabPage2.Controls.Add(Me.DPatternEditorControl1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(458, 353)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pattern Editor"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(21, 353)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(393, 16)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "- Right click on ony of the buttons on the left to select a new sound."
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(30, 319)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(394, 46)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Then click on the event, and use the volume bar on top to change its volume"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(21, 303)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(360, 16)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "- Select the Edit mode to change an event volume/intensity - "
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(21, 283)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(194, 16)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "- Right click an event to delete it"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(21, 262)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(244, 16)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "- Click on the grid to add a new hit/event."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(9, 243)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "How to use:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(381, 372)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(63, 13)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "More help..."
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(3, 239)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(441, 146)
        Me.PictureBox4.TabIndex = 1
        Me.PictureBox4.TabStop = False
        '
        'DPatternEditorControl1
        '
        Me.DPatternEditorControl1.AllowEdit = True
        Me.DPatternEditorControl1.AllowPlayback = True
        Me.DPatternEditorControl1.AllowSave = True
        Me.DPatternEditorControl1.BPM = CType(60, Single)
        Me.DPatternEditorControl1.CloseButtonVisible = False
        Me.DPatternEditorControl1.DefaultName = Nothing
        Me.DPatternEditorControl1.Location = New System.Drawing.Point(3, 6)
        Me.DPatternEditorControl1.Name = "DPatternEditorControl1"
        Me.DPatternEditorControl1.Size = New System.Drawing.Size(444, 227)
        Me.DPatternEditorControl1.SliderBackcolor = System.Drawing.SystemColors.Control
        Me.DPatternEditorControl1.TabIndex = 0
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "jamband"
        Me.SaveFileDialog1.Filter = "Jam band files|*.jamband|WMA file (export only)|*.wma|Midi file (export only)|*.mid"
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "jamband"
        Me.OpenFileDialog1.Filter = "Jam band files|*.jamband"
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'CheckCount
        '
        Me.CheckCount.AutoSize = True
        Me.CheckCount.Location = New System.Drawing.Point(448, 35)
        Me.CheckCount.Name = "CheckCount"
        Me.CheckCount.Size = New System.Drawing.Size(54, 17)
        Me.CheckCount.TabIndex = 17
        Me.CheckCount.Text = "Count"
        Me.CheckCount.UseVisualStyleBackColor = True
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "ToolStripButton5"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "ToolStripButton6"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "ToolStripButton7"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton9.Text = "ToolStripButton9"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton10.Text = "ToolStripButton10"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton11.Text = "ToolStripButton11"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton12.Text = "ToolStripButton12"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton13.Text = "ToolStripButton13"
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton14.Text = "ToolStripButton14"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.ToolStrip2)
        Me.Panel4.Location = New System.Drawing.Point(0, 477)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(60, 118)
        Me.Panel4.TabIndex = 20
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSmallView_Edit})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(60, 34)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnSmallView_Edit
        '
        Me.btnSmallView_Edit.CheckOnClick = True
        Me.btnSmallView_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSmallView_Edit.Image = CType(resources.GetObject("btnSmallView_Edit.Image"), System.Drawing.Image)
        Me.btnSmallView_Edit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSmallView_Edit.Name = "btnSmallView_Edit"
        Me.btnSmallView_Edit.Size = New System.Drawing.Size(26, 20)
        Me.btnSmallView_Edit.Text = "Edit"
        '
        'EventListSmallView
        '
        Me.EventListSmallView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EventListSmallView.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.EventListSmallView.EditMode = False
        Me.EventListSmallView.Location = New System.Drawing.Point(31, 477)
        Me.EventListSmallView.Name = "EventListSmallView"
        Me.EventListSmallView.Size = New System.Drawing.Size(723, 119)
        Me.EventListSmallView.TabIndex = 1
        Me.EventListSmallView.Zoom = 1
        '
        'EventListView
        '
        Me.EventListView.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.EventListView.Location = New System.Drawing.Point(0, 60)
        Me.EventListView.Name = "EventListView"
        Me.EventListView.Selected = False
        Me.EventListView.Size = New System.Drawing.Size(303, 447)
        Me.EventListView.TabIndex = 0
        '
        'frmMidiBand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 598)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.btnTap)
        Me.Controls.Add(Me.BtnSmallZoomOUT)
        Me.Controls.Add(Me.BtnSmallZoomIN)
        Me.Controls.Add(Me.CheckCount)
        Me.Controls.Add(Me.BtnRepeat)
        Me.Controls.Add(Me.BtnStop)
        Me.Controls.Add(Me.BtnPlay)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.BtnDecTEMPO)
        Me.Controls.Add(Me.BtnIncTEMPO)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lblTranspose)
        Me.Controls.Add(Me.EventListSmallView)
        Me.Controls.Add(Me.EventListView)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(787, 590)
        Me.Name = "frmMidiBand"
        Me.Text = "Jam Band"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.TrkBar_GuitarReverb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBar_GuitarVOL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TrkBar_BassVOL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.TrkBar_DrumsReverb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBar_DrumsVOL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
