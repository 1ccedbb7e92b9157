<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PicturePost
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PicturePost))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.UploadedImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.UploadedListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UploadBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.AddPictureButton = New System.Windows.Forms.Button()
        Me.FlickrLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.TwentyThreeHQLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.InsertAsComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PreviewButton = New System.Windows.Forms.Button()
        Me.FlickrNetLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(321, 265)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'UploadedImageList
        '
        Me.UploadedImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.UploadedImageList.ImageSize = New System.Drawing.Size(100, 100)
        Me.UploadedImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'UploadedListView
        '
        Me.UploadedListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UploadedListView.CheckBoxes = True
        Me.UploadedListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.UploadedListView.LargeImageList = Me.UploadedImageList
        Me.UploadedListView.Location = New System.Drawing.Point(12, 52)
        Me.UploadedListView.Name = "UploadedListView"
        Me.UploadedListView.ShowItemToolTips = True
        Me.UploadedListView.Size = New System.Drawing.Size(455, 210)
        Me.UploadedListView.TabIndex = 6
        Me.UploadedListView.TileSize = New System.Drawing.Size(150, 150)
        Me.UploadedListView.UseCompatibleStateImageBehavior = False
        '
        'ColumnHeader1
        '
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Uploaded Photos:"
        '
        'UploadBackgroundWorker
        '
        '
        'AddPictureButton
        '
        Me.AddPictureButton.Location = New System.Drawing.Point(15, 12)
        Me.AddPictureButton.Name = "AddPictureButton"
        Me.AddPictureButton.Size = New System.Drawing.Size(74, 21)
        Me.AddPictureButton.TabIndex = 17
        Me.AddPictureButton.Text = "Add Picture"
        Me.AddPictureButton.UseVisualStyleBackColor = True
        '
        'FlickrLinkLabel
        '
        Me.FlickrLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlickrLinkLabel.AutoSize = True
        Me.FlickrLinkLabel.Location = New System.Drawing.Point(226, 16)
        Me.FlickrLinkLabel.Name = "FlickrLinkLabel"
        Me.FlickrLinkLabel.Size = New System.Drawing.Size(77, 13)
        Me.FlickrLinkLabel.TabIndex = 18
        Me.FlickrLinkLabel.TabStop = True
        Me.FlickrLinkLabel.Text = "Visit Flickr.com"
        '
        'TwentyThreeHQLinkLabel
        '
        Me.TwentyThreeHQLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TwentyThreeHQLinkLabel.AutoSize = True
        Me.TwentyThreeHQLinkLabel.Location = New System.Drawing.Point(309, 16)
        Me.TwentyThreeHQLinkLabel.Name = "TwentyThreeHQLinkLabel"
        Me.TwentyThreeHQLinkLabel.Size = New System.Drawing.Size(76, 13)
        Me.TwentyThreeHQLinkLabel.TabIndex = 19
        Me.TwentyThreeHQLinkLabel.TabStop = True
        Me.TwentyThreeHQLinkLabel.Text = "Visit 23hq.com"
        '
        'InsertAsComboBox
        '
        Me.InsertAsComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InsertAsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.InsertAsComboBox.FormattingEnabled = True
        Me.InsertAsComboBox.Location = New System.Drawing.Point(68, 270)
        Me.InsertAsComboBox.Name = "InsertAsComboBox"
        Me.InsertAsComboBox.Size = New System.Drawing.Size(132, 21)
        Me.InsertAsComboBox.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 273)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Insert as:"
        '
        'PreviewButton
        '
        Me.PreviewButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PreviewButton.Location = New System.Drawing.Point(206, 269)
        Me.PreviewButton.Name = "PreviewButton"
        Me.PreviewButton.Size = New System.Drawing.Size(67, 23)
        Me.PreviewButton.TabIndex = 21
        Me.PreviewButton.Text = "Preview"
        '
        'FlickrNetLinkLabel
        '
        Me.FlickrNetLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlickrNetLinkLabel.AutoSize = True
        Me.FlickrNetLinkLabel.Location = New System.Drawing.Point(388, 16)
        Me.FlickrNetLinkLabel.Name = "FlickrNetLinkLabel"
        Me.FlickrNetLinkLabel.Size = New System.Drawing.Size(71, 13)
        Me.FlickrNetLinkLabel.TabIndex = 22
        Me.FlickrNetLinkLabel.TabStop = True
        Me.FlickrNetLinkLabel.Text = "Visit FlickrNet"
        '
        'PicturePost
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(479, 306)
        Me.Controls.Add(Me.FlickrNetLinkLabel)
        Me.Controls.Add(Me.PreviewButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.InsertAsComboBox)
        Me.Controls.Add(Me.TwentyThreeHQLinkLabel)
        Me.Controls.Add(Me.FlickrLinkLabel)
        Me.Controls.Add(Me.AddPictureButton)
        Me.Controls.Add(Me.UploadedListView)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(495, 340)
        Me.Name = "PicturePost"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Picture Post"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents UploadedImageList As System.Windows.Forms.ImageList
    Friend WithEvents UploadedListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UploadBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents AddPictureButton As System.Windows.Forms.Button
    Friend WithEvents FlickrLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents TwentyThreeHQLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents InsertAsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PreviewButton As System.Windows.Forms.Button
    Friend WithEvents FlickrNetLinkLabel As System.Windows.Forms.LinkLabel

End Class
