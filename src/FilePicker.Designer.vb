<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilePicker
    Friend WithEvents EllipsisButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FilepathTextbox As System.Windows.Forms.TextBox


    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EllipsisButton = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FilepathTextbox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'EllipsisButton
        '
        Me.EllipsisButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EllipsisButton.Location = New System.Drawing.Point(177, 1)
        Me.EllipsisButton.Name = "EllipsisButton"
        Me.EllipsisButton.Size = New System.Drawing.Size(24, 20)
        Me.EllipsisButton.TabIndex = 27
        Me.EllipsisButton.Text = "..."
        Me.EllipsisButton.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.EllipsisButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FilepathTextbox
        '
        Me.FilepathTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.FilepathTextbox.Location = New System.Drawing.Point(0, 0)
        Me.FilepathTextbox.MaxLength = 250
        Me.FilepathTextbox.Name = "FilepathTextbox"
        Me.FilepathTextbox.Size = New System.Drawing.Size(177, 20)
        Me.FilepathTextbox.TabIndex = 28
        '
        'FilePicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FilepathTextbox)
        Me.Controls.Add(Me.EllipsisButton)
        Me.Name = "FilePicker"
        Me.Size = New System.Drawing.Size(201, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
