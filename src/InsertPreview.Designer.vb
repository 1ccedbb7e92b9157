<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InsertPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.PicturesFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.Close_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PicturesFlowLayoutPanel
        '
        Me.PicturesFlowLayoutPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicturesFlowLayoutPanel.AutoScroll = True
        Me.PicturesFlowLayoutPanel.BackColor = System.Drawing.SystemColors.Window
        Me.PicturesFlowLayoutPanel.Location = New System.Drawing.Point(12, 12)
        Me.PicturesFlowLayoutPanel.Name = "PicturesFlowLayoutPanel"
        Me.PicturesFlowLayoutPanel.Size = New System.Drawing.Size(455, 250)
        Me.PicturesFlowLayoutPanel.TabIndex = 0
        '
        'Close_Button
        '
        Me.Close_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close_Button.Location = New System.Drawing.Point(400, 271)
        Me.Close_Button.Name = "Close_Button"
        Me.Close_Button.Size = New System.Drawing.Size(67, 23)
        Me.Close_Button.TabIndex = 1
        Me.Close_Button.Text = "Close"
        '
        'InsertPreview
        '
        Me.AcceptButton = Me.Close_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Button
        Me.ClientSize = New System.Drawing.Size(479, 306)
        Me.Controls.Add(Me.Close_Button)
        Me.Controls.Add(Me.PicturesFlowLayoutPanel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InsertPreview"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preview"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicturesFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Close_Button As System.Windows.Forms.Button

End Class
