<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
    Inherits System.Windows.Forms.Form

    'Form must override dispose to clean up the component list.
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
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.DPatternEditorControl1 = New selviZo.DPatternEditorControl
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(594, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(65, 33)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DPatternEditorControl1
        '
        Me.DPatternEditorControl1.AllowEdit = True
        Me.DPatternEditorControl1.AllowPlayback = True
        Me.DPatternEditorControl1.AllowSave = True
        Me.DPatternEditorControl1.BPM = 60.0!
        Me.DPatternEditorControl1.CloseButtonVisible = True
        Me.DPatternEditorControl1.DefaultName = Nothing
        Me.DPatternEditorControl1.Location = New System.Drawing.Point(26, 41)
        Me.DPatternEditorControl1.Name = "DPatternEditorControl1"
        Me.DPatternEditorControl1.Size = New System.Drawing.Size(564, 316)
        Me.DPatternEditorControl1.SliderBackcolor = System.Drawing.SystemColors.Control
        Me.DPatternEditorControl1.TabIndex = 0
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 381)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DPatternEditorControl1)
        Me.KeyPreview = True
        Me.Name = "frmTest"
        Me.Text = "frmTest"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DPatternEditorControl1 As selviZo.DPatternEditorControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
