<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExTemplate))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.CtrlPresetBar1 = New selviZo.ctrlPresetBar
        Me.btnRepeat = New System.Windows.Forms.Button
        Me.BtnHelp = New System.Windows.Forms.Button
        Me.BtnRUN = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(2, 29)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(473, 232)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(465, 206)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Setup"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(465, 206)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Exercise"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 263)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Correct answers:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(256, 263)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Time running:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(481, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 29)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Incorrect"
        Me.Label3.Visible = False
        '
        'CtrlPresetBar1
        '
        Me.CtrlPresetBar1.AllowSave = False
        Me.CtrlPresetBar1.AskOverwrite = False
        Me.CtrlPresetBar1.BackColor = System.Drawing.Color.Transparent
        Me.CtrlPresetBar1.CreatePath = True
        Me.CtrlPresetBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CtrlPresetBar1.Location = New System.Drawing.Point(0, 0)
        Me.CtrlPresetBar1.Name = "CtrlPresetBar1"
        Me.CtrlPresetBar1.Path = Nothing
        Me.CtrlPresetBar1.Size = New System.Drawing.Size(562, 25)
        Me.CtrlPresetBar1.TabIndex = 0
        '
        'btnRepeat
        '
        Me.btnRepeat.Location = New System.Drawing.Point(477, 78)
        Me.btnRepeat.Name = "btnRepeat"
        Me.btnRepeat.Size = New System.Drawing.Size(84, 31)
        Me.btnRepeat.TabIndex = 21
        Me.btnRepeat.Text = "Repeat"
        Me.ToolTip1.SetToolTip(Me.btnRepeat, "Repeat question")
        Me.btnRepeat.UseVisualStyleBackColor = True
        Me.btnRepeat.Visible = False
        '
        'BtnHelp
        '
        Me.BtnHelp.Image = My.Resources.Resources.help
        Me.BtnHelp.Location = New System.Drawing.Point(528, 250)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(30, 25)
        Me.BtnHelp.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.BtnHelp, "Show help")
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnRUN
        '
        Me.BtnRUN.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRUN.Image = My.Resources.Resources.Play
        Me.BtnRUN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnRUN.Location = New System.Drawing.Point(477, 31)
        Me.BtnRUN.Name = "BtnRUN"
        Me.BtnRUN.Size = New System.Drawing.Size(84, 41)
        Me.BtnRUN.TabIndex = 18
        Me.BtnRUN.Text = "Start"
        Me.BtnRUN.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 5000
        '
        'frmExTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 279)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.btnRepeat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnRUN)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CtrlPresetBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmExTemplate"
        Me.Text = "frmExTemplate"
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents CtrlPresetBar1 As ctrlPresetBar
    Protected Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Protected Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Protected Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BtnRUN As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnRepeat As System.Windows.Forms.Button
    Friend WithEvents BtnHelp As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
End Class
