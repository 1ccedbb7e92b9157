<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox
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
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.BlogLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.CodeplexLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabel.Location = New System.Drawing.Point(12, 12)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(98, 20)
        Me.NameLabel.TabIndex = 0
        Me.NameLabel.Text = "Picture Post"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Location = New System.Drawing.Point(13, 40)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(42, 13)
        Me.VersionLabel.TabIndex = 1
        Me.VersionLabel.Text = "Version"
        '
        'BlogLinkLabel
        '
        Me.BlogLinkLabel.AutoSize = True
        Me.BlogLinkLabel.Location = New System.Drawing.Point(13, 66)
        Me.BlogLinkLabel.Name = "BlogLinkLabel"
        Me.BlogLinkLabel.Size = New System.Drawing.Size(90, 13)
        Me.BlogLinkLabel.TabIndex = 2
        Me.BlogLinkLabel.TabStop = True
        Me.BlogLinkLabel.Text = "Visit the blog"
        '
        'CodeplexLinkLabel
        '
        Me.CodeplexLinkLabel.AutoSize = True
        Me.CodeplexLinkLabel.Location = New System.Drawing.Point(13, 88)
        Me.CodeplexLinkLabel.Name = "CodeplexLinkLabel"
        Me.CodeplexLinkLabel.Size = New System.Drawing.Size(137, 13)
        Me.CodeplexLinkLabel.TabIndex = 3
        Me.CodeplexLinkLabel.TabStop = True
        Me.CodeplexLinkLabel.Text = "Visit the project on CodePlex"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(205, 115)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'AboutBox
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(284, 150)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.CodeplexLinkLabel)
        Me.Controls.Add(Me.BlogLinkLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.NameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Picture Post"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents BlogLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents CodeplexLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents OK_Button As System.Windows.Forms.Button

End Class
