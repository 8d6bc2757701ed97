<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlAutomatedFretboard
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
        Me.components = New System.ComponentModel.Container
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WhiteBackgroundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CtrlFretboard1 = New ctrlFretboard
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(399, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 21)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Standard"
        Me.ToolTip1.SetToolTip(Me.Button1, "Tuning")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(276, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(117, 21)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Guitar (6 String)"
        Me.ToolTip1.SetToolTip(Me.Button2, "Instrument")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.print_printer_color
        Me.Button3.Location = New System.Drawing.Point(245, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(25, 21)
        Me.Button3.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Button3, "Save fretboard picture for printing")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColorToolStripMenuItem, Me.WhiteBackgroundToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(173, 48)
        '
        'ColorToolStripMenuItem
        '
        Me.ColorToolStripMenuItem.Name = "ColorToolStripMenuItem"
        Me.ColorToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ColorToolStripMenuItem.Text = "Color background"
        '
        'WhiteBackgroundToolStripMenuItem
        '
        Me.WhiteBackgroundToolStripMenuItem.Name = "WhiteBackgroundToolStripMenuItem"
        Me.WhiteBackgroundToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.WhiteBackgroundToolStripMenuItem.Text = "White background"
        '
        'CtrlFretboard1
        '
        Me.CtrlFretboard1.BackgroundColor1 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.BackgroundColor2 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.DefaultStringColor = System.Drawing.Color.Empty
        Me.CtrlFretboard1.HeadBackgroundColor1 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.HeadBackgroundColor2 = System.Drawing.Color.Empty
        Me.CtrlFretboard1.LeftHanded = False
        Me.CtrlFretboard1.Location = New System.Drawing.Point(0, 24)
        Me.CtrlFretboard1.Name = "CtrlFretboard1"
        Me.CtrlFretboard1.ShowFretNumber = True
        Me.CtrlFretboard1.Size = New System.Drawing.Size(336, 143)
        Me.CtrlFretboard1.TabIndex = 0
        Me.CtrlFretboard1.TooltipsFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrlFretboard1.ZoomFactor = 1.0!
        '
        'ctrlAutomatedFretboard
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CtrlFretboard1)
        Me.DoubleBuffered = True
        Me.Name = "ctrlAutomatedFretboard"
        Me.Size = New System.Drawing.Size(499, 244)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtrlFretboard1 As selviZo.ctrlFretboard
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhiteBackgroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
