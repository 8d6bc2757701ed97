<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlPianoNotes
    Inherits System.Windows.Forms.UserControl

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
        Me.d1 = New System.Windows.Forms.Button
        Me.d2 = New System.Windows.Forms.Button
        Me.d3 = New System.Windows.Forms.Button
        Me.d4 = New System.Windows.Forms.Button
        Me.d5 = New System.Windows.Forms.Button
        Me.d6 = New System.Windows.Forms.Button
        Me.d7 = New System.Windows.Forms.Button
        Me.d8 = New System.Windows.Forms.Button
        Me.c1 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.c2 = New System.Windows.Forms.Button
        Me.c4 = New System.Windows.Forms.Button
        Me.c5 = New System.Windows.Forms.Button
        Me.c6 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'd1
        '
        Me.d1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d1.Location = New System.Drawing.Point(4, 80)
        Me.d1.Name = "d1"
        Me.d1.Size = New System.Drawing.Size(32, 80)
        Me.d1.TabIndex = 0
        Me.d1.Tag = "0"
        Me.d1.Text = "C"
        Me.d1.UseVisualStyleBackColor = True
        '
        'd2
        '
        Me.d2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d2.Location = New System.Drawing.Point(40, 80)
        Me.d2.Name = "d2"
        Me.d2.Size = New System.Drawing.Size(32, 80)
        Me.d2.TabIndex = 0
        Me.d2.Tag = "2"
        Me.d2.Text = "D"
        Me.d2.UseVisualStyleBackColor = True
        '
        'd3
        '
        Me.d3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d3.Location = New System.Drawing.Point(80, 80)
        Me.d3.Name = "d3"
        Me.d3.Size = New System.Drawing.Size(32, 80)
        Me.d3.TabIndex = 0
        Me.d3.Tag = "4"
        Me.d3.Text = "E"
        Me.d3.UseVisualStyleBackColor = True
        '
        'd4
        '
        Me.d4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d4.Location = New System.Drawing.Point(116, 80)
        Me.d4.Name = "d4"
        Me.d4.Size = New System.Drawing.Size(32, 80)
        Me.d4.TabIndex = 0
        Me.d4.Tag = "5"
        Me.d4.Text = "F"
        Me.d4.UseVisualStyleBackColor = True
        '
        'd5
        '
        Me.d5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d5.Location = New System.Drawing.Point(156, 80)
        Me.d5.Name = "d5"
        Me.d5.Size = New System.Drawing.Size(32, 80)
        Me.d5.TabIndex = 0
        Me.d5.Tag = "7"
        Me.d5.Text = "G"
        Me.d5.UseVisualStyleBackColor = True
        '
        'd6
        '
        Me.d6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d6.Location = New System.Drawing.Point(196, 80)
        Me.d6.Name = "d6"
        Me.d6.Size = New System.Drawing.Size(32, 80)
        Me.d6.TabIndex = 0
        Me.d6.Tag = "9"
        Me.d6.Text = "A"
        Me.d6.UseVisualStyleBackColor = True
        '
        'd7
        '
        Me.d7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d7.Location = New System.Drawing.Point(232, 80)
        Me.d7.Name = "d7"
        Me.d7.Size = New System.Drawing.Size(32, 80)
        Me.d7.TabIndex = 0
        Me.d7.Tag = "11"
        Me.d7.Text = "B"
        Me.d7.UseVisualStyleBackColor = True
        '
        'd8
        '
        Me.d8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d8.Location = New System.Drawing.Point(268, 80)
        Me.d8.Name = "d8"
        Me.d8.Size = New System.Drawing.Size(32, 80)
        Me.d8.TabIndex = 0
        Me.d8.Tag = "0"
        Me.d8.Text = "C"
        Me.d8.UseVisualStyleBackColor = True
        '
        'c1
        '
        Me.c1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.c1.Location = New System.Drawing.Point(24, 0)
        Me.c1.Name = "c1"
        Me.c1.Size = New System.Drawing.Size(32, 80)
        Me.c1.TabIndex = 0
        Me.c1.Tag = "1"
        Me.ToolTip1.SetToolTip(Me.c1, "C#/Db")
        Me.c1.UseVisualStyleBackColor = False
        '
        'c2
        '
        Me.c2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.c2.Location = New System.Drawing.Point(60, 0)
        Me.c2.Name = "c2"
        Me.c2.Size = New System.Drawing.Size(32, 80)
        Me.c2.TabIndex = 0
        Me.c2.Tag = "3"
        Me.ToolTip1.SetToolTip(Me.c2, "D#/Eb")
        Me.c2.UseVisualStyleBackColor = False
        '
        'c4
        '
        Me.c4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.c4.Location = New System.Drawing.Point(136, 0)
        Me.c4.Name = "c4"
        Me.c4.Size = New System.Drawing.Size(32, 80)
        Me.c4.TabIndex = 0
        Me.c4.Tag = "6"
        Me.ToolTip1.SetToolTip(Me.c4, "F#/Gb")
        Me.c4.UseVisualStyleBackColor = False
        '
        'c5
        '
        Me.c5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.c5.Location = New System.Drawing.Point(176, 0)
        Me.c5.Name = "c5"
        Me.c5.Size = New System.Drawing.Size(32, 80)
        Me.c5.TabIndex = 0
        Me.c5.Tag = "8"
        Me.ToolTip1.SetToolTip(Me.c5, "G#/Ab")
        Me.c5.UseVisualStyleBackColor = False
        '
        'c6
        '
        Me.c6.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.c6.Location = New System.Drawing.Point(216, 0)
        Me.c6.Name = "c6"
        Me.c6.Size = New System.Drawing.Size(32, 80)
        Me.c6.TabIndex = 0
        Me.c6.Tag = "10"
        Me.ToolTip1.SetToolTip(Me.c6, "A#/Bb")
        Me.c6.UseVisualStyleBackColor = False
        '
        'ctrlPianoNotes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.d8)
        Me.Controls.Add(Me.d7)
        Me.Controls.Add(Me.d6)
        Me.Controls.Add(Me.d5)
        Me.Controls.Add(Me.d4)
        Me.Controls.Add(Me.d3)
        Me.Controls.Add(Me.c6)
        Me.Controls.Add(Me.c5)
        Me.Controls.Add(Me.c4)
        Me.Controls.Add(Me.c2)
        Me.Controls.Add(Me.c1)
        Me.Controls.Add(Me.d2)
        Me.Controls.Add(Me.d1)
        Me.Name = "ctrlPianoNotes"
        Me.Size = New System.Drawing.Size(466, 163)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents d1 As System.Windows.Forms.Button
    Friend WithEvents d2 As System.Windows.Forms.Button
    Friend WithEvents d3 As System.Windows.Forms.Button
    Friend WithEvents d4 As System.Windows.Forms.Button
    Friend WithEvents d5 As System.Windows.Forms.Button
    Friend WithEvents d6 As System.Windows.Forms.Button
    Friend WithEvents d7 As System.Windows.Forms.Button
    Friend WithEvents d8 As System.Windows.Forms.Button
    Friend WithEvents c1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents c2 As System.Windows.Forms.Button
    Friend WithEvents c4 As System.Windows.Forms.Button
    Friend WithEvents c5 As System.Windows.Forms.Button
    Friend WithEvents c6 As System.Windows.Forms.Button

End Class
