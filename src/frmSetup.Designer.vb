Partial Class frmSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label32 = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.lblStringColor7 = New System.Windows.Forms.Label
        Me.lblStringColor4 = New System.Windows.Forms.Label
        Me.lblStringColor5 = New System.Windows.Forms.Label
        Me.lblStringColor2 = New System.Windows.Forms.Label
        Me.lblStringColor0 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblStringColor6 = New System.Windows.Forms.Label
        Me.lblStringColor3 = New System.Windows.Forms.Label
        Me.lblStringColor1 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.BtnStringColor7 = New System.Windows.Forms.Button
        Me.BtnStringColor4 = New System.Windows.Forms.Button
        Me.BtnStringColor5 = New System.Windows.Forms.Button
        Me.BtnStringColor2 = New System.Windows.Forms.Button
        Me.BtnStringColor0 = New System.Windows.Forms.Button
        Me.BtnStringColor6 = New System.Windows.Forms.Button
        Me.btnFretColor2 = New System.Windows.Forms.Button
        Me.BtnStringColor3 = New System.Windows.Forms.Button
        Me.BtnStringColor1 = New System.Windows.Forms.Button
        Me.btnStringColorDef0 = New System.Windows.Forms.Button
        Me.btnFretColor1 = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TrackBar4 = New System.Windows.Forms.TrackBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.TrackBar3 = New System.Windows.Forms.TrackBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.TrackBar2 = New System.Windows.Forms.TrackBar
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CtrlFretboard1 = New selviZo.ctrlFretboard
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.RadioButton11 = New System.Windows.Forms.RadioButton
        Me.RadioButton12 = New System.Windows.Forms.RadioButton
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.NoteUpDownCtrl8 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl7 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl6 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl5 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl4 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl3 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl2 = New selviZo.NoteUpDownCtrl
        Me.NoteUpDownCtrl1 = New selviZo.NoteUpDownCtrl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.BtnDel_DLS = New System.Windows.Forms.Button
        Me.BtnAddDLS = New System.Windows.Forms.Button
        Me.Label26 = New System.Windows.Forms.Label
        Me.ListBox4 = New System.Windows.Forms.ListBox
        Me.btnTestS7 = New System.Windows.Forms.Button
        Me.btnTestS6 = New System.Windows.Forms.Button
        Me.btnTestS5 = New System.Windows.Forms.Button
        Me.btnTestS4 = New System.Windows.Forms.Button
        Me.btnTestS3 = New System.Windows.Forms.Button
        Me.btnTestS2 = New System.Windows.Forms.Button
        Me.btnTestS1 = New System.Windows.Forms.Button
        Me.ListBox3 = New System.Windows.Forms.ListBox
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label22 = New System.Windows.Forms.Label
        Me.btn_Delete = New System.Windows.Forms.Button
        Me.btn_Add = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Label27 = New System.Windows.Forms.Label
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.ListBox6 = New System.Windows.Forms.ListBox
        Me.ListBox5 = New System.Windows.Forms.ListBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.ListBox8 = New System.Windows.Forms.ListBox
        Me.ListBox7 = New System.Windows.Forms.ListBox
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.RadioButton10 = New System.Windows.Forms.RadioButton
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialogDLS = New System.Windows.Forms.OpenFileDialog
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(4, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(700, 393)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label36)
        Me.TabPage8.Controls.Add(Me.CheckBox3)
        Me.TabPage8.Controls.Add(Me.Label32)
        Me.TabPage8.Controls.Add(Me.CheckBox2)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(692, 367)
        Me.TabPage8.TabIndex = 8
        Me.TabPage8.Text = "General"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label32.Location = New System.Drawing.Point(49, 52)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(190, 13)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Select this option if you are left handed"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(22, 29)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(153, 17)
        Me.CheckBox2.TabIndex = 0
        Me.CheckBox2.Text = "Left handed fretboard view"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.Button4)
        Me.TabPage1.Controls.Add(Me.ComboBox2)
        Me.TabPage1.Controls.Add(Me.lblStringColor7)
        Me.TabPage1.Controls.Add(Me.lblStringColor4)
        Me.TabPage1.Controls.Add(Me.lblStringColor5)
        Me.TabPage1.Controls.Add(Me.lblStringColor2)
        Me.TabPage1.Controls.Add(Me.lblStringColor0)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.lblStringColor6)
        Me.TabPage1.Controls.Add(Me.lblStringColor3)
        Me.TabPage1.Controls.Add(Me.lblStringColor1)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.BtnStringColor7)
        Me.TabPage1.Controls.Add(Me.BtnStringColor4)
        Me.TabPage1.Controls.Add(Me.BtnStringColor5)
        Me.TabPage1.Controls.Add(Me.BtnStringColor2)
        Me.TabPage1.Controls.Add(Me.BtnStringColor0)
        Me.TabPage1.Controls.Add(Me.BtnStringColor6)
        Me.TabPage1.Controls.Add(Me.btnFretColor2)
        Me.TabPage1.Controls.Add(Me.BtnStringColor3)
        Me.TabPage1.Controls.Add(Me.BtnStringColor1)
        Me.TabPage1.Controls.Add(Me.btnStringColorDef0)
        Me.TabPage1.Controls.Add(Me.btnFretColor1)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.RadioButton3)
        Me.TabPage1.Controls.Add(Me.RadioButton4)
        Me.TabPage1.Controls.Add(Me.RadioButton2)
        Me.TabPage1.Controls.Add(Me.RadioButton1)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.CtrlFretboard1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(692, 367)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Instruments"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(228, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(212, 13)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Press the Save button to save the changes"
        Me.Label21.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(307, 259)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(57, 23)
        Me.Button4.TabIndex = 13
        Me.Button4.Text = "Save"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(184, 260)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(119, 21)
        Me.ComboBox2.TabIndex = 12
        Me.ComboBox2.Text = "(Custom)"
        '
        'lblStringColor7
        '
        Me.lblStringColor7.AutoSize = True
        Me.lblStringColor7.Location = New System.Drawing.Point(424, 333)
        Me.lblStringColor7.Name = "lblStringColor7"
        Me.lblStringColor7.Size = New System.Drawing.Size(22, 13)
        Me.lblStringColor7.TabIndex = 11
        Me.lblStringColor7.Text = "8th"
        '
        'lblStringColor4
        '
        Me.lblStringColor4.AutoSize = True
        Me.lblStringColor4.Location = New System.Drawing.Point(302, 333)
        Me.lblStringColor4.Name = "lblStringColor4"
        Me.lblStringColor4.Size = New System.Drawing.Size(22, 13)
        Me.lblStringColor4.TabIndex = 11
        Me.lblStringColor4.Text = "5th"
        '
        'lblStringColor5
        '
        Me.lblStringColor5.AutoSize = True
        Me.lblStringColor5.Location = New System.Drawing.Point(342, 333)
        Me.lblStringColor5.Name = "lblStringColor5"
        Me.lblStringColor5.Size = New System.Drawing.Size(22, 13)
        Me.lblStringColor5.TabIndex = 11
        Me.lblStringColor5.Text = "6th"
        '
        'lblStringColor2
        '
        Me.lblStringColor2.AutoSize = True
        Me.lblStringColor2.Location = New System.Drawing.Point(221, 333)
        Me.lblStringColor2.Name = "lblStringColor2"
        Me.lblStringColor2.Size = New System.Drawing.Size(22, 13)
        Me.lblStringColor2.TabIndex = 11
        Me.lblStringColor2.Text = "3rd"
        '
        'lblStringColor0
        '
        Me.lblStringColor0.AutoSize = True
        Me.lblStringColor0.Location = New System.Drawing.Point(142, 333)
        Me.lblStringColor0.Name = "lblStringColor0"
        Me.lblStringColor0.Size = New System.Drawing.Size(21, 13)
        Me.lblStringColor0.TabIndex = 11
        Me.lblStringColor0.Text = "1st"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(133, 286)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Color 2"
        '
        'lblStringColor6
        '
        Me.lblStringColor6.AutoSize = True
        Me.lblStringColor6.Location = New System.Drawing.Point(383, 333)
        Me.lblStringColor6.Name = "lblStringColor6"
        Me.lblStringColor6.Size = New System.Drawing.Size(22, 13)
        Me.lblStringColor6.TabIndex = 11
        Me.lblStringColor6.Text = "7th"
        '
        'lblStringColor3
        '
        Me.lblStringColor3.AutoSize = True
        Me.lblStringColor3.Location = New System.Drawing.Point(262, 333)
        Me.lblStringColor3.Name = "lblStringColor3"
        Me.lblStringColor3.Size = New System.Drawing.Size(22, 13)
        Me.lblStringColor3.TabIndex = 11
        Me.lblStringColor3.Text = "4th"
        '
        'lblStringColor1
        '
        Me.lblStringColor1.AutoSize = True
        Me.lblStringColor1.Location = New System.Drawing.Point(181, 333)
        Me.lblStringColor1.Name = "lblStringColor1"
        Me.lblStringColor1.Size = New System.Drawing.Size(25, 13)
        Me.lblStringColor1.TabIndex = 11
        Me.lblStringColor1.Text = "2nd"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(84, 333)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Default"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(84, 286)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Color 1"
        '
        'BtnStringColor7
        '
        Me.BtnStringColor7.Location = New System.Drawing.Point(418, 302)
        Me.BtnStringColor7.Name = "BtnStringColor7"
        Me.BtnStringColor7.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor7.TabIndex = 10
        Me.BtnStringColor7.UseVisualStyleBackColor = True
        '
        'BtnStringColor4
        '
        Me.BtnStringColor4.Location = New System.Drawing.Point(297, 302)
        Me.BtnStringColor4.Name = "BtnStringColor4"
        Me.BtnStringColor4.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor4.TabIndex = 10
        Me.BtnStringColor4.UseVisualStyleBackColor = True
        '
        'BtnStringColor5
        '
        Me.BtnStringColor5.Location = New System.Drawing.Point(337, 302)
        Me.BtnStringColor5.Name = "BtnStringColor5"
        Me.BtnStringColor5.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor5.TabIndex = 10
        Me.BtnStringColor5.UseVisualStyleBackColor = True
        '
        'BtnStringColor2
        '
        Me.BtnStringColor2.Location = New System.Drawing.Point(216, 302)
        Me.BtnStringColor2.Name = "BtnStringColor2"
        Me.BtnStringColor2.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor2.TabIndex = 10
        Me.BtnStringColor2.UseVisualStyleBackColor = True
        '
        'BtnStringColor0
        '
        Me.BtnStringColor0.Location = New System.Drawing.Point(136, 302)
        Me.BtnStringColor0.Name = "BtnStringColor0"
        Me.BtnStringColor0.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor0.TabIndex = 10
        Me.BtnStringColor0.UseVisualStyleBackColor = True
        '
        'BtnStringColor6
        '
        Me.BtnStringColor6.Location = New System.Drawing.Point(378, 302)
        Me.BtnStringColor6.Name = "BtnStringColor6"
        Me.BtnStringColor6.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor6.TabIndex = 10
        Me.BtnStringColor6.UseVisualStyleBackColor = True
        '
        'btnFretColor2
        '
        Me.btnFretColor2.Location = New System.Drawing.Point(136, 255)
        Me.btnFretColor2.Name = "btnFretColor2"
        Me.btnFretColor2.Size = New System.Drawing.Size(34, 29)
        Me.btnFretColor2.TabIndex = 10
        Me.btnFretColor2.UseVisualStyleBackColor = True
        '
        'BtnStringColor3
        '
        Me.BtnStringColor3.Location = New System.Drawing.Point(257, 302)
        Me.BtnStringColor3.Name = "BtnStringColor3"
        Me.BtnStringColor3.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor3.TabIndex = 10
        Me.BtnStringColor3.UseVisualStyleBackColor = True
        '
        'BtnStringColor1
        '
        Me.BtnStringColor1.Location = New System.Drawing.Point(176, 302)
        Me.BtnStringColor1.Name = "BtnStringColor1"
        Me.BtnStringColor1.Size = New System.Drawing.Size(34, 29)
        Me.BtnStringColor1.TabIndex = 10
        Me.BtnStringColor1.UseVisualStyleBackColor = True
        '
        'btnStringColorDef0
        '
        Me.btnStringColorDef0.Location = New System.Drawing.Point(TuningStaff_AddY, 302)
        Me.btnStringColorDef0.Name = "btnStringColorDef0"
        Me.btnStringColorDef0.Size = New System.Drawing.Size(34, 29)
        Me.btnStringColorDef0.TabIndex = 10
        Me.btnStringColorDef0.UseVisualStyleBackColor = True
        '
        'btnFretColor1
        '
        Me.btnFretColor1.Location = New System.Drawing.Point(TuningStaff_AddY, 255)
        Me.btnFretColor1.Name = "btnFretColor1"
        Me.btnFretColor1.Size = New System.Drawing.Size(34, 29)
        Me.btnFretColor1.TabIndex = 10
        Me.btnFretColor1.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(12, 310)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 36)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "String Color:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 263)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 13)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Fretboard:"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(242, 232)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton3.TabIndex = 8
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Banjo"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(304, 232)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(51, 17)
        Me.RadioButton4.TabIndex = 8
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "None"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(170, 232)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton2.TabIndex = 8
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "LP Style"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(TuningStaff_AddY, 232)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(68, 17)
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Standard"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 234)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Marks:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Preview:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.TrackBar4)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.TrackBar3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TrackBar2)
        Me.Panel1.Controls.Add(Me.TrackBar1)
        Me.Panel1.Location = New System.Drawing.Point(502, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(168, 306)
        Me.Panel1.TabIndex = 4
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(6, 276)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(124, 17)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Banjo style last string"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(144, 233)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(14, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "6"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(144, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "6"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(144, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "6"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(144, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "6"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(36, 14)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Frets"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 14)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Fret distance"
        '
        'TrackBar4
        '
        Me.TrackBar4.LargeChange = 4
        Me.TrackBar4.Location = New System.Drawing.Point(6, 225)
        Me.TrackBar4.Maximum = 24
        Me.TrackBar4.Minimum = 12
        Me.TrackBar4.Name = "TrackBar4"
        Me.TrackBar4.Size = New System.Drawing.Size(135, 45)
        Me.TrackBar4.TabIndex = 3
        Me.TrackBar4.Value = 22
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 14)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "String Size"
        '
        'TrackBar3
        '
        Me.TrackBar3.LargeChange = 10
        Me.TrackBar3.Location = New System.Drawing.Point(6, 160)
        Me.TrackBar3.Maximum = 120
        Me.TrackBar3.Minimum = 80
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Size = New System.Drawing.Size(135, 45)
        Me.TrackBar3.SmallChange = 5
        Me.TrackBar3.TabIndex = 3
        Me.TrackBar3.TickFrequency = 10
        Me.TrackBar3.Value = 80
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Strings"
        '
        'TrackBar2
        '
        Me.TrackBar2.LargeChange = 1
        Me.TrackBar2.Location = New System.Drawing.Point(6, 95)
        Me.TrackBar2.Maximum = 4
        Me.TrackBar2.Minimum = 2
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(135, 45)
        Me.TrackBar2.TabIndex = 3
        Me.TrackBar2.Value = 2
        '
        'TrackBar1
        '
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(6, 27)
        Me.TrackBar1.Maximum = 8
        Me.TrackBar1.Minimum = 3
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(135, 45)
        Me.TrackBar1.TabIndex = 3
        Me.TrackBar1.Value = 6
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.Delete
        Me.Button3.Location = New System.Drawing.Point(263, 14)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.Save16
        Me.Button2.Location = New System.Drawing.Point(231, 14)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 23)
        Me.Button2.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Button2, "Save")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(77, 15)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(148, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Instrument:"
        '
        'CtrlFretboard1
        '
        Me.CtrlFretboard1.BackgroundColor1 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.BackgroundColor2 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.DefaultStringColor = System.Drawing.Color.Empty
        Me.CtrlFretboard1.HeadBackgroundColor1 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.HeadBackgroundColor2 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.LeftHanded = False
        Me.CtrlFretboard1.Location = New System.Drawing.Point(17, 64)
        Me.CtrlFretboard1.Name = "CtrlFretboard1"
        Me.CtrlFretboard1.ShowFretNumber = False
        Me.CtrlFretboard1.Size = New System.Drawing.Size(466, 158)
        Me.CtrlFretboard1.TabIndex = 5
        Me.CtrlFretboard1.TooltipsFont = Nothing
        Me.CtrlFretboard1.ZoomFactor = 0.75!
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label35)
        Me.TabPage2.Controls.Add(Me.Label34)
        Me.TabPage2.Controls.Add(Me.NumericUpDown2)
        Me.TabPage2.Controls.Add(Me.RadioButton11)
        Me.TabPage2.Controls.Add(Me.RadioButton12)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.ComboBox3)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.ComboBox4)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        Me.TabPage2.Controls.Add(Me.Button6)
        Me.TabPage2.Controls.Add(Me.Button7)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl8)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl7)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl6)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl5)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl4)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl3)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl2)
        Me.TabPage2.Controls.Add(Me.NoteUpDownCtrl1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(692, 367)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Tuning"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(276, 346)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(TuningStaff_mulX, 13)
        Me.Label35.TabIndex = 16
        Me.Label35.Text = "half step(s)"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(15, 346)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 13)
        Me.Label34.TabIndex = 15
        Me.Label34.Text = "Tune up/down:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(228, 343)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(40, 20)
        Me.NumericUpDown2.TabIndex = 14
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Checked = True
        Me.RadioButton11.Location = New System.Drawing.Point(164, 344)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton11.TabIndex = 13
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.Text = "Down"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(116, 344)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(39, 17)
        Me.RadioButton12.TabIndex = 12
        Me.RadioButton12.Text = "Up"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(447, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(212, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Press the Save button to save the changes"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(49, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(42, 13)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "Strings:"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(77, 15)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(148, 21)
        Me.ComboBox3.TabIndex = 4
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Instrument:"
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(296, 15)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(148, 21)
        Me.ComboBox4.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(237, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(43, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Tuning:"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(607, 250)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Button6
        '
        Me.Button6.Image = My.Resources.Resources.Delete
        Me.Button6.Location = New System.Drawing.Point(482, 14)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(32, 23)
        Me.Button6.TabIndex = 5
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Image = My.Resources.Resources.Save16
        Me.Button7.Location = New System.Drawing.Point(450, 14)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(32, 23)
        Me.Button7.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Button7, "Save")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'NoteUpDownCtrl8
        '
        Me.NoteUpDownCtrl8.Location = New System.Drawing.Point(518, 62)
        Me.NoteUpDownCtrl8.Name = "NoteUpDownCtrl8"
        Me.NoteUpDownCtrl8.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl8.TabIndex = 9
        Me.NoteUpDownCtrl8.Text = "C4"
        Me.NoteUpDownCtrl8.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl7
        '
        Me.NoteUpDownCtrl7.Location = New System.Drawing.Point(460, 62)
        Me.NoteUpDownCtrl7.Name = "NoteUpDownCtrl7"
        Me.NoteUpDownCtrl7.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl7.TabIndex = 9
        Me.NoteUpDownCtrl7.Text = "C4"
        Me.NoteUpDownCtrl7.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl6
        '
        Me.NoteUpDownCtrl6.Location = New System.Drawing.Point(402, 62)
        Me.NoteUpDownCtrl6.Name = "NoteUpDownCtrl6"
        Me.NoteUpDownCtrl6.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl6.TabIndex = 9
        Me.NoteUpDownCtrl6.Text = "C4"
        Me.NoteUpDownCtrl6.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl5
        '
        Me.NoteUpDownCtrl5.Location = New System.Drawing.Point(344, 62)
        Me.NoteUpDownCtrl5.Name = "NoteUpDownCtrl5"
        Me.NoteUpDownCtrl5.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl5.TabIndex = 9
        Me.NoteUpDownCtrl5.Text = "C4"
        Me.NoteUpDownCtrl5.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl4
        '
        Me.NoteUpDownCtrl4.Location = New System.Drawing.Point(286, 62)
        Me.NoteUpDownCtrl4.Name = "NoteUpDownCtrl4"
        Me.NoteUpDownCtrl4.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl4.TabIndex = 9
        Me.NoteUpDownCtrl4.Text = "C4"
        Me.NoteUpDownCtrl4.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl3
        '
        Me.NoteUpDownCtrl3.Location = New System.Drawing.Point(228, 62)
        Me.NoteUpDownCtrl3.Name = "NoteUpDownCtrl3"
        Me.NoteUpDownCtrl3.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl3.TabIndex = 9
        Me.NoteUpDownCtrl3.Text = "C4"
        Me.NoteUpDownCtrl3.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl2
        '
        Me.NoteUpDownCtrl2.Location = New System.Drawing.Point(170, 62)
        Me.NoteUpDownCtrl2.Name = "NoteUpDownCtrl2"
        Me.NoteUpDownCtrl2.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl2.TabIndex = 9
        Me.NoteUpDownCtrl2.Text = "C4"
        Me.NoteUpDownCtrl2.Value = TuningStaff_AddX
        '
        'NoteUpDownCtrl1
        '
        Me.NoteUpDownCtrl1.Location = New System.Drawing.Point(112, 62)
        Me.NoteUpDownCtrl1.Name = "NoteUpDownCtrl1"
        Me.NoteUpDownCtrl1.Size = New System.Drawing.Size(52, 20)
        Me.NoteUpDownCtrl1.TabIndex = 9
        Me.NoteUpDownCtrl1.Text = "C4"
        Me.NoteUpDownCtrl1.Value = TuningStaff_AddX
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Controls.Add(Me.ComboBox5)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(692, 367)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Sounds"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.BtnDel_DLS)
        Me.GroupBox1.Controls.Add(Me.BtnAddDLS)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.ListBox4)
        Me.GroupBox1.Controls.Add(Me.btnTestS7)
        Me.GroupBox1.Controls.Add(Me.btnTestS6)
        Me.GroupBox1.Controls.Add(Me.btnTestS5)
        Me.GroupBox1.Controls.Add(Me.btnTestS4)
        Me.GroupBox1.Controls.Add(Me.btnTestS3)
        Me.GroupBox1.Controls.Add(Me.btnTestS2)
        Me.GroupBox1.Controls.Add(Me.btnTestS1)
        Me.GroupBox1.Controls.Add(Me.ListBox3)
        Me.GroupBox1.Controls.Add(Me.ListBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(652, 292)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sound"
        '
        'Label31
        '
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label31.Location = New System.Drawing.Point(12, 240)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(204, 44)
        Me.Label31.TabIndex = 8
        Me.Label31.Text = "Custom sounds are not available. Change the device in the Audio Tab to Custom eng" & _
            "ine."
        Me.Label31.Visible = False
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Checked = True
        Me.RadioButton6.Location = New System.Drawing.Point(216, 18)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(68, 17)
        Me.RadioButton6.TabIndex = 7
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "Standard"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(12, 18)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(TuningStaff_AddX, 17)
        Me.RadioButton5.TabIndex = 7
        Me.RadioButton5.Text = "Custom"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'BtnDel_DLS
        '
        Me.BtnDel_DLS.Image = My.Resources.Resources.Delete
        Me.BtnDel_DLS.Location = New System.Drawing.Point(608, 148)
        Me.BtnDel_DLS.Name = "BtnDel_DLS"
        Me.BtnDel_DLS.Size = New System.Drawing.Size(32, 24)
        Me.BtnDel_DLS.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.BtnDel_DLS, "Delete selected library")
        Me.BtnDel_DLS.UseVisualStyleBackColor = True
        '
        'BtnAddDLS
        '
        Me.BtnAddDLS.Location = New System.Drawing.Point(512, 148)
        Me.BtnAddDLS.Name = "BtnAddDLS"
        Me.BtnAddDLS.Size = New System.Drawing.Size(TuningStaff_AddX, 24)
        Me.BtnAddDLS.TabIndex = 5
        Me.BtnAddDLS.Text = "Add..."
        Me.ToolTip1.SetToolTip(Me.BtnAddDLS, "Add new sound library")
        Me.BtnAddDLS.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(512, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(46, 13)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Libraries"
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.Location = New System.Drawing.Point(512, 36)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(128, 108)
        Me.ListBox4.TabIndex = 3
        '
        'btnTestS7
        '
        Me.btnTestS7.Location = New System.Drawing.Point(424, 204)
        Me.btnTestS7.Name = "btnTestS7"
        Me.btnTestS7.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS7.TabIndex = 2
        Me.btnTestS7.Tag = "testbtn:6"
        Me.btnTestS7.Text = "Test 7th"
        Me.btnTestS7.UseVisualStyleBackColor = True
        '
        'btnTestS6
        '
        Me.btnTestS6.Location = New System.Drawing.Point(424, 176)
        Me.btnTestS6.Name = "btnTestS6"
        Me.btnTestS6.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS6.TabIndex = 2
        Me.btnTestS6.Tag = "testbtn:5"
        Me.btnTestS6.Text = "Test 6th"
        Me.btnTestS6.UseVisualStyleBackColor = True
        '
        'btnTestS5
        '
        Me.btnTestS5.Location = New System.Drawing.Point(424, 148)
        Me.btnTestS5.Name = "btnTestS5"
        Me.btnTestS5.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS5.TabIndex = 2
        Me.btnTestS5.Tag = "testbtn:4"
        Me.btnTestS5.Text = "Test 5th"
        Me.btnTestS5.UseVisualStyleBackColor = True
        '
        'btnTestS4
        '
        Me.btnTestS4.Location = New System.Drawing.Point(424, 120)
        Me.btnTestS4.Name = "btnTestS4"
        Me.btnTestS4.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS4.TabIndex = 2
        Me.btnTestS4.Tag = "testbtn:3"
        Me.btnTestS4.Text = "Test 4th"
        Me.btnTestS4.UseVisualStyleBackColor = True
        '
        'btnTestS3
        '
        Me.btnTestS3.Location = New System.Drawing.Point(424, 92)
        Me.btnTestS3.Name = "btnTestS3"
        Me.btnTestS3.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS3.TabIndex = 2
        Me.btnTestS3.Tag = "testbtn:2"
        Me.btnTestS3.Text = "Test 3rd"
        Me.btnTestS3.UseVisualStyleBackColor = True
        '
        'btnTestS2
        '
        Me.btnTestS2.Location = New System.Drawing.Point(424, 64)
        Me.btnTestS2.Name = "btnTestS2"
        Me.btnTestS2.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS2.TabIndex = 2
        Me.btnTestS2.Tag = "testbtn:1"
        Me.btnTestS2.Text = "Test 2nd"
        Me.btnTestS2.UseVisualStyleBackColor = True
        '
        'btnTestS1
        '
        Me.btnTestS1.Location = New System.Drawing.Point(424, 36)
        Me.btnTestS1.Name = "btnTestS1"
        Me.btnTestS1.Size = New System.Drawing.Size(80, 24)
        Me.btnTestS1.TabIndex = 2
        Me.btnTestS1.Tag = "testbtn:0"
        Me.btnTestS1.Text = "Test 1st"
        Me.btnTestS1.UseVisualStyleBackColor = True
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.Location = New System.Drawing.Point(216, 36)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(196, 199)
        Me.ListBox3.TabIndex = 1
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(12, 36)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(180, 199)
        Me.ListBox2.TabIndex = 1
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(77, 15)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(198, 21)
        Me.ComboBox5.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(12, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(59, 13)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Instrument:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.btn_Delete)
        Me.TabPage3.Controls.Add(Me.btn_Add)
        Me.TabPage3.Controls.Add(Me.ListBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(692, 367)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Tablature (TAB)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(69, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Scan folders:"
        '
        'btn_Delete
        '
        Me.btn_Delete.Location = New System.Drawing.Point(300, 209)
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.Size = New System.Drawing.Size(77, 26)
        Me.btn_Delete.TabIndex = 6
        Me.btn_Delete.Text = "Delete"
        Me.btn_Delete.UseVisualStyleBackColor = True
        '
        'btn_Add
        '
        Me.btn_Add.Location = New System.Drawing.Point(217, 209)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.Size = New System.Drawing.Size(77, 26)
        Me.btn_Add.TabIndex = 5
        Me.btn_Add.Text = "Add..."
        Me.btn_Add.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(16, 35)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(361, 173)
        Me.ListBox1.TabIndex = 4
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label27)
        Me.TabPage6.Controls.Add(Me.Button9)
        Me.TabPage6.Controls.Add(Me.Button8)
        Me.TabPage6.Controls.Add(Me.ListBox6)
        Me.TabPage6.Controls.Add(Me.ListBox5)
        Me.TabPage6.Controls.Add(Me.Label25)
        Me.TabPage6.Controls.Add(Me.Label24)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(692, 367)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = "Scales/Chords"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 344)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(186, 13)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Only user scales/chords are displayed"
        '
        'Button9
        '
        Me.Button9.Image = My.Resources.Resources.Delete
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.Location = New System.Drawing.Point(428, 260)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(80, 24)
        Me.Button9.TabIndex = 2
        Me.Button9.Text = "Delete"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Image = My.Resources.Resources.Delete
        Me.Button8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button8.Location = New System.Drawing.Point(164, 260)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(80, 24)
        Me.Button8.TabIndex = 2
        Me.Button8.Text = "Delete"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'ListBox6
        '
        Me.ListBox6.FormattingEnabled = True
        Me.ListBox6.Location = New System.Drawing.Point(276, 32)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(232, 225)
        Me.ListBox6.TabIndex = 1
        '
        'ListBox5
        '
        Me.ListBox5.FormattingEnabled = True
        Me.ListBox5.Location = New System.Drawing.Point(8, 32)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(236, 225)
        Me.ListBox5.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(276, 14)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(40, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Chords"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 14)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(39, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Scales"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label30)
        Me.TabPage4.Controls.Add(Me.Label29)
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.Button11)
        Me.TabPage4.Controls.Add(Me.Button10)
        Me.TabPage4.Controls.Add(Me.ListBox8)
        Me.TabPage4.Controls.Add(Me.ListBox7)
        Me.TabPage4.Controls.Add(Me.RadioButton8)
        Me.TabPage4.Controls.Add(Me.RadioButton7)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(692, 367)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Audio"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.Blue
        Me.Label30.Location = New System.Drawing.Point(16, 332)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(281, 13)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "You need to restart the application to use the new settings"
        Me.Label30.Visible = False
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(304, 240)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(216, 44)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Use this setting if you get sound skips, or problems with the custom engine."
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(12, 240)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(216, 44)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "Using this engine will allow you to use custom instruments sounds, at the expense" & _
            " of a higher CPU usage"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(540, 44)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(44, 24)
        Me.Button11.TabIndex = 2
        Me.Button11.Text = "Test"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(244, 44)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(44, 24)
        Me.Button10.TabIndex = 2
        Me.Button10.Text = "Test"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'ListBox8
        '
        Me.ListBox8.Enabled = False
        Me.ListBox8.FormattingEnabled = True
        Me.ListBox8.Location = New System.Drawing.Point(306, 44)
        Me.ListBox8.Name = "ListBox8"
        Me.ListBox8.Size = New System.Drawing.Size(228, 186)
        Me.ListBox8.TabIndex = 1
        '
        'ListBox7
        '
        Me.ListBox7.FormattingEnabled = True
        Me.ListBox7.Location = New System.Drawing.Point(12, 44)
        Me.ListBox7.Name = "ListBox7"
        Me.ListBox7.Size = New System.Drawing.Size(228, 186)
        Me.ListBox7.TabIndex = 1
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Checked = True
        Me.RadioButton8.Location = New System.Drawing.Point(308, 20)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(105, 17)
        Me.RadioButton8.TabIndex = 0
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "Use MIDI device"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(14, 20)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(117, 17)
        Me.RadioButton7.TabIndex = 0
        Me.RadioButton7.Text = "Use Custom engine"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox2)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(692, 367)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "Exercises"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox2.Controls.Add(Me.RadioButton10)
        Me.GroupBox2.Controls.Add(Me.RadioButton9)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(275, 88)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tune Up/down"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(12, 52)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(263, 36)
        Me.Label33.TabIndex = 3
        Me.Label33.Text = "This will affect only ear training exercises"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(128, 19)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(40, 20)
        Me.NumericUpDown1.TabIndex = 2
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Checked = True
        Me.RadioButton10.Location = New System.Drawing.Point(68, 20)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton10.TabIndex = 1
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.Text = "Down"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(16, 20)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(39, 17)
        Me.RadioButton9.TabIndex = 1
        Me.RadioButton9.Text = "Up"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(576, 402)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(61, 26)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.Button1, "Save changes to application settings")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(643, 402)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(57, 26)
        Me.Button5.TabIndex = 2
        Me.Button5.Text = "Cancel"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Select a folder where Tab files are found"
        '
        'OpenFileDialogDLS
        '
        Me.OpenFileDialogDLS.DefaultExt = "dls"
        Me.OpenFileDialogDLS.Filter = "DLS Files|*.dls"
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(21, 100)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(198, 17)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Open Jam band as separate window"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label36.Location = New System.Drawing.Point(49, 120)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(239, 13)
        Me.Label36.TabIndex = 3
        Me.Label36.Text = "Gives you more space to work with the Jam band"
        '
        'frmSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 438)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Setup"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents lblStringColor7 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor4 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor5 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor2 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor0 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor6 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor3 As System.Windows.Forms.Label
    Friend WithEvents lblStringColor1 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BtnStringColor7 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor4 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor5 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor2 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor0 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor6 As System.Windows.Forms.Button
    Friend WithEvents btnFretColor2 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor3 As System.Windows.Forms.Button
    Friend WithEvents BtnStringColor1 As System.Windows.Forms.Button
    Friend WithEvents btnStringColorDef0 As System.Windows.Forms.Button
    Friend WithEvents btnFretColor1 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TrackBar4 As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
