<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeySignatures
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeySignatures))
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LabelChords14 = New System.Windows.Forms.Label
        Me.LabelChords6 = New System.Windows.Forms.Label
        Me.LabelChords10 = New System.Windows.Forms.Label
        Me.LabelChords2 = New System.Windows.Forms.Label
        Me.LabelChords16 = New System.Windows.Forms.Label
        Me.LabelChords12 = New System.Windows.Forms.Label
        Me.LabelChords4 = New System.Windows.Forms.Label
        Me.LabelChords8 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LabelChords13 = New System.Windows.Forms.Label
        Me.LabelChords5 = New System.Windows.Forms.Label
        Me.LabelChords9 = New System.Windows.Forms.Label
        Me.LabelChords1 = New System.Windows.Forms.Label
        Me.LabelChords15 = New System.Windows.Forms.Label
        Me.LabelChords11 = New System.Windows.Forms.Label
        Me.LabelChords3 = New System.Windows.Forms.Label
        Me.LabelChords7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnAccidental = New System.Windows.Forms.Button
        Me.Label29 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(132, 5)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(158, 21)
        Me.ComboBox2.Sorted = True
        Me.ComboBox2.TabIndex = 4
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(66, 5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Key:"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LabelChords14)
        Me.Panel1.Controls.Add(Me.LabelChords6)
        Me.Panel1.Controls.Add(Me.LabelChords10)
        Me.Panel1.Controls.Add(Me.LabelChords2)
        Me.Panel1.Controls.Add(Me.LabelChords16)
        Me.Panel1.Controls.Add(Me.LabelChords12)
        Me.Panel1.Controls.Add(Me.LabelChords4)
        Me.Panel1.Controls.Add(Me.LabelChords8)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.LabelChords13)
        Me.Panel1.Controls.Add(Me.LabelChords5)
        Me.Panel1.Controls.Add(Me.LabelChords9)
        Me.Panel1.Controls.Add(Me.LabelChords1)
        Me.Panel1.Controls.Add(Me.LabelChords15)
        Me.Panel1.Controls.Add(Me.LabelChords11)
        Me.Panel1.Controls.Add(Me.LabelChords3)
        Me.Panel1.Controls.Add(Me.LabelChords7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(5, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 221)
        Me.Panel1.TabIndex = 6
        '
        'LabelChords14
        '
        Me.LabelChords14.BackColor = System.Drawing.Color.White
        Me.LabelChords14.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords14.Location = New System.Drawing.Point(162, 168)
        Me.LabelChords14.Name = "LabelChords14"
        Me.LabelChords14.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords14.TabIndex = 1
        Me.LabelChords14.Tag = "Chord7Label: 6"
        Me.LabelChords14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords6
        '
        Me.LabelChords6.BackColor = System.Drawing.Color.White
        Me.LabelChords6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelChords6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords6.Location = New System.Drawing.Point(162, 72)
        Me.LabelChords6.Name = "LabelChords6"
        Me.LabelChords6.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords6.TabIndex = 1
        Me.LabelChords6.Tag = "Chord7Label: 2"
        Me.LabelChords6.Text = "Dsus4"
        Me.LabelChords6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords10
        '
        Me.LabelChords10.BackColor = System.Drawing.Color.White
        Me.LabelChords10.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords10.Location = New System.Drawing.Point(162, 120)
        Me.LabelChords10.Name = "LabelChords10"
        Me.LabelChords10.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords10.TabIndex = 1
        Me.LabelChords10.Tag = "Chord7Label: 4"
        Me.LabelChords10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords2
        '
        Me.LabelChords2.BackColor = System.Drawing.Color.White
        Me.LabelChords2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords2.Location = New System.Drawing.Point(162, 24)
        Me.LabelChords2.Name = "LabelChords2"
        Me.LabelChords2.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords2.TabIndex = 1
        Me.LabelChords2.Tag = "Chord7Label: 0"
        Me.LabelChords2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords16
        '
        Me.LabelChords16.BackColor = System.Drawing.Color.White
        Me.LabelChords16.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords16.Location = New System.Drawing.Point(162, 192)
        Me.LabelChords16.Name = "LabelChords16"
        Me.LabelChords16.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords16.TabIndex = 1
        Me.LabelChords16.Tag = "Chord7Label: 7"
        Me.LabelChords16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords12
        '
        Me.LabelChords12.BackColor = System.Drawing.Color.White
        Me.LabelChords12.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords12.Location = New System.Drawing.Point(162, 144)
        Me.LabelChords12.Name = "LabelChords12"
        Me.LabelChords12.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords12.TabIndex = 1
        Me.LabelChords12.Tag = "Chord7Label: 5"
        Me.LabelChords12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords4
        '
        Me.LabelChords4.BackColor = System.Drawing.Color.White
        Me.LabelChords4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords4.Location = New System.Drawing.Point(162, 48)
        Me.LabelChords4.Name = "LabelChords4"
        Me.LabelChords4.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords4.TabIndex = 1
        Me.LabelChords4.Tag = "Chord7Label: 1"
        Me.LabelChords4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords8
        '
        Me.LabelChords8.BackColor = System.Drawing.Color.White
        Me.LabelChords8.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords8.Location = New System.Drawing.Point(162, 96)
        Me.LabelChords8.Name = "LabelChords8"
        Me.LabelChords8.Size = New System.Drawing.Size(111, 21)
        Me.LabelChords8.TabIndex = 1
        Me.LabelChords8.Tag = "Chord7Label: 3"
        Me.LabelChords8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Location = New System.Drawing.Point(162, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 21)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "7"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords13
        '
        Me.LabelChords13.BackColor = System.Drawing.Color.White
        Me.LabelChords13.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords13.Location = New System.Drawing.Point(63, 168)
        Me.LabelChords13.Name = "LabelChords13"
        Me.LabelChords13.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords13.TabIndex = 1
        Me.LabelChords13.Tag = "ChordLabel: 6"
        Me.LabelChords13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords5
        '
        Me.LabelChords5.BackColor = System.Drawing.Color.White
        Me.LabelChords5.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords5.Location = New System.Drawing.Point(63, 72)
        Me.LabelChords5.Name = "LabelChords5"
        Me.LabelChords5.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords5.TabIndex = 1
        Me.LabelChords5.Tag = "ChordLabel: 2"
        Me.LabelChords5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords9
        '
        Me.LabelChords9.BackColor = System.Drawing.Color.White
        Me.LabelChords9.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords9.Location = New System.Drawing.Point(63, 120)
        Me.LabelChords9.Name = "LabelChords9"
        Me.LabelChords9.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords9.TabIndex = 1
        Me.LabelChords9.Tag = "ChordLabel: 4"
        Me.LabelChords9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords1
        '
        Me.LabelChords1.BackColor = System.Drawing.Color.White
        Me.LabelChords1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords1.Location = New System.Drawing.Point(63, 24)
        Me.LabelChords1.Name = "LabelChords1"
        Me.LabelChords1.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords1.TabIndex = 1
        Me.LabelChords1.Tag = "ChordLabel: 0"
        Me.LabelChords1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords15
        '
        Me.LabelChords15.BackColor = System.Drawing.Color.White
        Me.LabelChords15.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords15.Location = New System.Drawing.Point(63, 192)
        Me.LabelChords15.Name = "LabelChords15"
        Me.LabelChords15.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords15.TabIndex = 1
        Me.LabelChords15.Tag = "ChordLabel: 7"
        Me.LabelChords15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords11
        '
        Me.LabelChords11.BackColor = System.Drawing.Color.White
        Me.LabelChords11.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords11.Location = New System.Drawing.Point(63, 144)
        Me.LabelChords11.Name = "LabelChords11"
        Me.LabelChords11.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords11.TabIndex = 1
        Me.LabelChords11.Tag = "ChordLabel: 5"
        Me.LabelChords11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords3
        '
        Me.LabelChords3.BackColor = System.Drawing.Color.White
        Me.LabelChords3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords3.Location = New System.Drawing.Point(63, 48)
        Me.LabelChords3.Name = "LabelChords3"
        Me.LabelChords3.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords3.TabIndex = 1
        Me.LabelChords3.Tag = "ChordLabel: 1"
        Me.LabelChords3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChords7
        '
        Me.LabelChords7.BackColor = System.Drawing.Color.White
        Me.LabelChords7.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LabelChords7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelChords7.Location = New System.Drawing.Point(63, 96)
        Me.LabelChords7.Name = "LabelChords7"
        Me.LabelChords7.Size = New System.Drawing.Size(93, 21)
        Me.LabelChords7.TabIndex = 1
        Me.LabelChords7.Tag = "ChordLabel: 3"
        Me.LabelChords7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(63, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 21)
        Me.Label3.TabIndex = 1
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.DarkRed
        Me.Label17.Location = New System.Drawing.Point(0, 168)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(59, 21)
        Me.Label17.TabIndex = 0
        Me.Label17.Tag = "NumeralLabel: 6"
        Me.Label17.Text = "VII"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DarkRed
        Me.Label9.Location = New System.Drawing.Point(0, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 21)
        Me.Label9.TabIndex = 0
        Me.Label9.Tag = "NumeralLabel: 2"
        Me.Label9.Text = "III"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.White
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.DarkRed
        Me.Label16.Location = New System.Drawing.Point(0, 120)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 21)
        Me.Label16.TabIndex = 0
        Me.Label16.Tag = "NumeralLabel: 4"
        Me.Label16.Text = "V"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkRed
        Me.Label5.Location = New System.Drawing.Point(0, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 21)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "NumeralLabel: 0"
        Me.Label5.Text = "I"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.White
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.DarkRed
        Me.Label26.Location = New System.Drawing.Point(0, 192)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(59, 21)
        Me.Label26.TabIndex = 0
        Me.Label26.Tag = "NumeralLabel: 7"
        Me.Label26.Text = "VIII"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.White
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.DarkRed
        Me.Label15.Location = New System.Drawing.Point(0, 144)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(59, 21)
        Me.Label15.TabIndex = 0
        Me.Label15.Tag = "NumeralLabel: 5"
        Me.Label15.Text = "VI"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DarkRed
        Me.Label8.Location = New System.Drawing.Point(0, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 21)
        Me.Label8.TabIndex = 0
        Me.Label8.Tag = "NumeralLabel: 1"
        Me.Label8.Text = "II"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.White
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.DarkRed
        Me.Label14.Location = New System.Drawing.Point(0, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 21)
        Me.Label14.TabIndex = 0
        Me.Label14.Tag = "NumeralLabel: 3"
        Me.Label14.Text = "IV"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkRed
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 21)
        Me.Label2.TabIndex = 0
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnAccidental
        '
        Me.BtnAccidental.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAccidental.BackColor = System.Drawing.SystemColors.ControlLight
        Me.BtnAccidental.Location = New System.Drawing.Point(252, 256)
        Me.BtnAccidental.Name = "BtnAccidental"
        Me.BtnAccidental.Size = New System.Drawing.Size(37, 22)
        Me.BtnAccidental.TabIndex = 7
        Me.BtnAccidental.Text = "b/#"
        Me.BtnAccidental.UseVisualStyleBackColor = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label29.Location = New System.Drawing.Point(7, 260)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(126, 13)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "Click on a chord to play it"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(227, 256)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(22, 22)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "?"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmKeySignatures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 281)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.BtnAccidental)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKeySignatures"
        Me.Text = "Keys"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelChords6 As System.Windows.Forms.Label
    Friend WithEvents LabelChords2 As System.Windows.Forms.Label
    Friend WithEvents LabelChords4 As System.Windows.Forms.Label
    Friend WithEvents LabelChords5 As System.Windows.Forms.Label
    Friend WithEvents LabelChords1 As System.Windows.Forms.Label
    Friend WithEvents LabelChords3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelChords14 As System.Windows.Forms.Label
    Friend WithEvents LabelChords10 As System.Windows.Forms.Label
    Friend WithEvents LabelChords12 As System.Windows.Forms.Label
    Friend WithEvents LabelChords8 As System.Windows.Forms.Label
    Friend WithEvents LabelChords13 As System.Windows.Forms.Label
    Friend WithEvents LabelChords9 As System.Windows.Forms.Label
    Friend WithEvents LabelChords11 As System.Windows.Forms.Label
    Friend WithEvents LabelChords7 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LabelChords16 As System.Windows.Forms.Label
    Friend WithEvents LabelChords15 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents BtnAccidental As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
