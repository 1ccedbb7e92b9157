' Implements a dialog that uploads pictures to Flickr or 23hq and turns them into linked image
' HTML for insertion into a post. Each upload goes from the upload dialog through AddPicture,
' which fetches the photo's details, then through downloadImage, which adds a scaled thumbnail to
' the list with the UploadedPicture kept in the item's Tag. BuildHTML later reads the checked
' items and the saved InsertAs setting to emit one link and image per picture. Settings must be
' supplied through the ShowDialog overload before the form loads, because Load starts the first
' upload at once.
Option Strict On
Option Explicit On
Option Infer Off

Imports FlickrNet
Imports WindowsLive.Writer.Api
Imports System.IO
Imports System.Net

Public Class PicturePost

    ''' <summary>
    ''' Starts empty so HTMLResult returns an empty string unless OK was pressed and OkClose stored
    ''' the built HTML.
    ''' </summary>
    Private _htmlResult As String = String.Empty
    ''' <summary>
    ''' Set only by the ShowDialog overload; AddPicture and GetPhotoService read it, so it must be
    ''' assigned before the form loads.
    ''' </summary>
    Private _Settings As Settings

    ''' <summary>
    ''' Lets downloadImage call itself again on the UI thread when it is invoked from another
    ''' thread.
    ''' </summary>
    Public Delegate Sub downloadImageDelegate(ByVal UploadedPictureInfo As UploadedPicture)
    ''' <summary>
    ''' Returns the HTML built from the uploaded pictures
    ''' </summary>
    ''' <value>The HTML to insert</value>
    ''' <returns>HTML to insert, if any</returns>
    Public Property HTMLResult() As String
        Get
            Return _htmlResult
        End Get
        Set(ByVal Value As String)
            _htmlResult = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the picture post dialog form
    ''' </summary>
    ''' <param name="parent">The parent Window of the dialog</param>
    ''' <param name="pluginSettings">A valid Settings object to store information</param>
    ''' <returns>Dialog result</returns>
    Public Overloads Function ShowDialog(ByVal parent As Object, _
                                         ByVal pluginSettings As Settings) As System.Windows.Forms.DialogResult

        ' Stored before the base ShowDialog runs, because that call raises Load, which calls
        ' AddPicture and needs the settings.
        _Settings = pluginSettings
        Return ShowDialog(CType(parent, System.Windows.Forms.IWin32Window))

    End Function

    ''' <summary>
    ''' Registers the assembly resolver so the plugin's referenced libraries can be found in its own
    ''' folder.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolveEventHandler

    End Sub

    Private Sub PicturePost_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Point is converted to Size for storage and back to Point in Load.
        My.Settings.MainDialogLocation = CType(Me.Location, Size)
        My.Settings.MainDialogSize = Me.Size
        My.Settings.Save()

    End Sub

    Private Sub PicturePost_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        Dim frmHelp As New AboutBox
        frmHelp.ShowDialog(Me)
        frmHelp.Dispose()
        ' Cancelling stops the form from entering its default context-help mode after the about
        ' box closes.
        e.Cancel = True

    End Sub

    Private Sub PicturePost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim appAssembly As System.Reflection.Assembly

        ' A saved Height of -1 or less means nothing was stored, so the designer's default
        ' location and size are kept.
        If My.Settings.MainDialogLocation.Height > -1 Then Me.Location = CType(My.Settings.MainDialogLocation, Point)
        If My.Settings.MainDialogSize.Height > -1 Then Me.Size = My.Settings.MainDialogSize

        appAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Me.Text = Me.Text & " (" & appAssembly.GetName.Version.ToString & ")"

        'Set the display and value member
        Me.InsertAsComboBox.DisplayMember = "Title"
        ' Each item is an InsertAsComboBoxItem, and its InsertAs value is what gets saved to and
        ' compared with My.Settings.InsertAs.
        Me.InsertAsComboBox.ValueMember = "InsertAs"
        Me.InsertAsComboBox.Items.Add(New InsertAsComboBoxItem("Thumbnail", InsertAsComboBoxItem.InsertAsOptionList.Thumbnail))
        Me.InsertAsComboBox.Items.Add(New InsertAsComboBoxItem("Square Thumbnail", InsertAsComboBoxItem.InsertAsOptionList.SquareThumbnail))
        Me.InsertAsComboBox.Items.Add(New InsertAsComboBoxItem("Small Image", InsertAsComboBoxItem.InsertAsOptionList.SmallURL))
        Me.InsertAsComboBox.Items.Add(New InsertAsComboBoxItem("Medium Image", InsertAsComboBoxItem.InsertAsOptionList.MedimumURL))
        Me.InsertAsComboBox.Items.Add(New InsertAsComboBoxItem("Large Image", InsertAsComboBoxItem.InsertAsOptionList.LargeURL))

        'Sets the selected item on the combobox.  
        For Each item As Object In InsertAsComboBox.Items
            ' Restores the last choice; setting SelectedItem raises SelectedIndexChanged, which
            ' writes the same value back to the settings.
            If CType(item, InsertAsComboBoxItem).InsertAs = My.Settings.InsertAs Then
                InsertAsComboBox.SelectedItem = item
                Exit For
            End If
        Next

        ' Opens the upload dialog as soon as the form loads, so the user starts with one picture;
        ' cancelling there leaves the list empty.
        AddPicture()
       
    End Sub

    Private Sub AddPictureButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddPictureButton.Click

        AddPicture()

    End Sub

    Private Sub FlickrLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles FlickrLinkLabel.LinkClicked

        Try
            ' A failure to open the browser is swallowed so a missing handler cannot crash the
            ' dialog.
            System.Diagnostics.Process.Start(My.Resources.FlickrURL)

        Catch ex As Exception
            'Do Nothing.

        End Try

    End Sub

    Private Sub FlickrNetLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles FlickrNetLinkLabel.LinkClicked
        Try
            System.Diagnostics.Process.Start(My.Resources.FlickrNetURL)

        Catch ex As Exception
            'Do Nothing.

        End Try
    End Sub

    Private Sub InsertAsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertAsComboBox.SelectedIndexChanged

        ' A SelectedIndex of -1 means nothing is selected, so the stored choice is left unchanged;
        ' BuildHTML reads this setting, not the combo box.
        If InsertAsComboBox.SelectedIndex > -1 Then _
           My.Settings.InsertAs = CType(CType(InsertAsComboBox.SelectedItem, InsertAsComboBoxItem).InsertAs, Integer)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        OkClose()

    End Sub

    Private Sub PreviewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewButton.Click

        ' Only an empty list is skipped; if every item is unchecked, the preview gets an empty
        ' HTML string.
        If UploadedListView.Items.Count = 0 Then Exit Sub
        Dim ShowPreviewDialog As New InsertPreview

        Try

            'Show the picture to insert
            ShowPreviewDialog.ShowDialog(Me, BuildHTML, InsertAsComboBox.Text)
        Catch ex As Exception
            ' Err.Description reports the same exception that was caught.
            MsgBox("Error showing the Preview " & Err.Description)
        End Try

        ' Disposed after both success and failure, because the Catch does not leave the method.
        ShowPreviewDialog.Dispose()

    End Sub

    Private Sub TwentyThreeHQLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles TwentyThreeHQLinkLabel.LinkClicked

        Try
            System.Diagnostics.Process.Start(My.Resources.TwentyThreeHQURL)

        Catch ex As Exception
            'Do Nothing.

        End Try

    End Sub

    ''' <summary>
    ''' Loads the plugin's referenced assemblies from the plugin's own folder
    ''' under the host's private bin path.
    ''' </summary>
    Public Function AssemblyResolveEventHandler(ByVal sender As Object, ByVal args As ResolveEventArgs) As System.Reflection.Assembly

        ' Resolves a failed load by matching the requested simple name, the text before the first
        ' comma, against this assembly's references. For "FlickrNet, Version=..." the path becomes
        ' the private bin path plus \WLWPicturePost\FlickrNet.dll. Names that are not references
        ' return Nothing, so the runtime's normal failure still applies.
        Dim DLL As System.Reflection.Assembly
        Dim ReferencedAssemblies() As System.Reflection.AssemblyName

        DLL = System.Reflection.Assembly.GetExecutingAssembly

        ReferencedAssemblies = DLL.GetReferencedAssemblies
        For Each RefAssembly As System.Reflection.AssemblyName In ReferencedAssemblies
            ' Both sides compare only the part before the first comma, so version, culture and key
            ' token are ignored in the match.
            If RefAssembly.FullName.Substring(0, RefAssembly.FullName.IndexOf(",")) = args.Name.Split(","c)(0) Then
                Dim DLLPath As String = System.AppDomain.CurrentDomain.SetupInformation.PrivateBinPath & "\WLWPicturePost\" & args.Name.Split(","c)(0) & ".dll"
                Return System.Reflection.Assembly.LoadFrom(DLLPath)
            End If
        Next

        Return Nothing

    End Function

    Private Sub downloadImage(ByVal UploadedPictureInfo As UploadedPicture)

        'This is a threaded call to the listview
        If Me.InvokeRequired Then
            ' When called off the UI thread, the same method runs again through Invoke, so all
            ' list view and image list changes happen on the UI thread.
            Dim delImageDelegate As New downloadImageDelegate(AddressOf downloadImage)
            Me.Invoke(delImageDelegate, UploadedPictureInfo)
        Else


            'Create a new WebClient to download the image
            Dim objWC As New Net.WebClient
            ' The host's proxy, when it returns one, is used so the download follows the same
            ' network route as the host.
            Dim objWP As WebProxy = CType(PluginHttpRequest.GetWriterProxy, WebProxy)
            If objWP IsNot Nothing Then objWC.Proxy = objWP
            ' Always uses the square thumbnail for the list icon, whatever size will be inserted.
            Dim tmpUploadedImageURL As String = GetDownloadURL(UploadedPictureInfo.UploadedPhotoInfo.SquareThumbnailUrl, UploadedPictureInfo.PhotoServiceUsed)

            'Get the data
            Dim ms As New System.IO.MemoryStream(objWC.DownloadData(tmpUploadedImageURL))

            'Read the image stream and make it a .net image
            Dim OriginalImage As System.Drawing.Image = System.Drawing.Image.FromStream(ms)

            'Create a new ListViewItem 
            Dim listPic As New ListViewItem()

            ' Reduces the downloaded thumbnail into a 100×100 bitmap; the original image and
            ' stream are released once the copy exists.
            Dim tmpImage As System.Drawing.Image = ScaleBitmap(OriginalImage, 100, 100)
            OriginalImage.Dispose()
            ms.Dispose()
            objWC.Dispose()

            'Add the images to the images lists
            UploadedImageList.Images.Add(UploadedPictureInfo.UploadedPhotoInfo.PhotoId, tmpImage)
            ' The Tag carries the full upload record that BuildHTML reads back; the ImageKey
            ' matches the key used to add the image just above.
            listPic.Tag = UploadedPictureInfo
            listPic.Text = UploadedPictureInfo.UploadedPhotoInfo.Title
            listPic.ImageKey = UploadedPictureInfo.UploadedPhotoInfo.PhotoId
            ' New items start checked, so each picture is included in the HTML unless the user
            ' unchecks it.
            listPic.Checked = True
            listPic.ToolTipText = UploadedPictureInfo.OriginalFileName
            UploadedListView.Items.Add(listPic)

        End If

    End Sub

    ''' <summary>
    ''' Flickr URLs are returned unchanged. For 23hq, the Flickr static or www host in the URL is
    ''' replaced with the 23hq host, and the rest of the path is kept. Unknown services also get the
    ''' URL unchanged.
    ''' </summary>
    Private Function GetDownloadURL(ByVal SourceURL As String, _
                                    ByVal ServiceUsed As Settings.SupportedServiceList) As String

        Dim tmpURL As String = SourceURL

        Select Case ServiceUsed
            Case Settings.SupportedServiceList.Flickr
                Return tmpURL

            Case Settings.SupportedServiceList.TwentyThreeHQ
                If SourceURL.Contains("http://static.flickr.com") Then _
                tmpURL = SourceURL.Replace("static.flickr.com", "www.23hq.com")
                If SourceURL.Contains("http://www.flickr.com") Then _
                tmpURL = SourceURL.Replace("www.flickr.com", "www.23hq.com")

                Return tmpURL

            Case Else
                Return SourceURL

        End Select

    End Function

    ''' <summary>
    ''' For 23hq, the page link is built as the 23hq site, the owner's user name, "/photo/" and the
    ''' photo id, instead of using the reported WebUrl.
    ''' </summary>
    Private Function GetWebURL(ByVal UploadedPhoto As UploadedPicture) As String

        Dim tmpURL As String = UploadedPhoto.UploadedPhotoInfo.WebUrl

        Select Case UploadedPhoto.PhotoServiceUsed

            Case Settings.SupportedServiceList.Flickr
                Return tmpURL

            Case Settings.SupportedServiceList.TwentyThreeHQ
                Return "http://www.23hq.com/" & UploadedPhoto.UploadedPhotoInfo.Owner.UserName & "/photo/" & UploadedPhoto.UploadedPhotoInfo.PhotoId


            Case Else
                Return tmpURL

        End Select

    End Function

    ''' <summary>
    ''' The result is cast to FlickrNet.SupportedService. Unknown services get the same value as
    ''' Flickr.
    ''' </summary>
    Private Function GetPhotoService() As Integer

        ' Maps the plugin's service choice onto the FlickrNet enum; AddPicture casts the Integer
        ' back before assigning it to CurrentService.
        Select Case _Settings.CurrentPhotoService
            Case Settings.SupportedServiceList.Flickr
                Return SupportedService.Flickr

            Case Settings.SupportedServiceList.TwentyThreeHQ
                Return SupportedService.TwentyThreeHQ

            Case Else
                Return SupportedService.Flickr

        End Select

    End Function

    Private Sub AddPicture()

        ' Each call shows a new upload dialog, and it is disposed on every path before the method
        ' continues.
        Dim UploadMyPicture As New UploadPicture
        Dim tmpUploadedPicture As UploadedPicture
        Dim tmpFlickrID As String
        Dim tmpPhotoInfo As FlickrNet.PhotoInfo
        Dim objWP As System.Net.WebProxy
        ' A local, not a field: a field of a FlickrNet type makes Mono load FlickrNet with this
        ' class, before New has added the resolve handler.
        Dim _flickr As Flickr

        'Display upload dialog box - 'Show the add picture dialog box 
        ' If Cancel is chosen, nothing is added.
        If UploadMyPicture.ShowDialog(Me, _Settings) = System.Windows.Forms.DialogResult.Cancel Then
            UploadMyPicture.Dispose()
            Exit Sub
        End If

        ' The result is read before Dispose so the uploaded picture survives the dialog.
        tmpUploadedPicture = UploadMyPicture.UploadedPicture
        UploadMyPicture.Dispose()

        ' Chooses the stored token of the service the picture was actually uploaded to; any other
        ' service stops here with a message and nothing is added.
        Select Case tmpUploadedPicture.PhotoServiceUsed
            Case Settings.SupportedServiceList.Flickr
                tmpFlickrID = _Settings.FlickrAuthToken

            Case Settings.SupportedServiceList.TwentyThreeHQ
                tmpFlickrID = _Settings.TwentyThreeHQAuthToken

            Case Else
                MsgBox("Unsupported photo service selected...")
                Exit Sub

        End Select

        ' The API key and shared secret come from resources, and the per-service token
        ' authenticates the calls.
        _flickr = New Flickr(My.Resources.FlickrAPIKey, My.Resources.FlickrSharedSecret, tmpFlickrID)
        _flickr.CurrentService = CType(GetPhotoService, FlickrNet.SupportedService)
        objWP = CType(PluginHttpRequest.GetWriterProxy, WebProxy)
        If objWP IsNot Nothing Then _flickr.Proxy = objWP

        ' A missing photo id means the upload failed, so no info is requested and no item is
        ' added.
        If Not (tmpUploadedPicture.UploadedPhotoID Is Nothing) Then

            'Get information about the uploaded file
            tmpPhotoInfo = _flickr.PhotosGetInfo(tmpUploadedPicture.UploadedPhotoID)
            tmpUploadedPicture.UploadedPhotoInfo = tmpPhotoInfo
            ' Runs on the calling thread here, so downloadImage takes its direct branch when
            ' called from the UI.
            downloadImage(tmpUploadedPicture)

        Else
            MsgBox("There was a problem uploading the photo... Please try again.", MsgBoxStyle.OkOnly, "Problem Uploading")
        End If

    End Sub

    ''' <summary>
    ''' Builds one anchor and image pair per checked item, in list order, for example &lt;a
    ''' href="page" &gt;&lt;img src="image" &gt;&lt;/a&gt;. Returns an empty string when nothing is
    ''' checked.
    ''' </summary>
    Private Function BuildHTML() As String
        Dim tmpHTML As New System.Text.StringBuilder
        Dim tmpUploadedPicture As UploadedPicture
        Dim tmpFileURL As String

        For Each listPic As ListViewItem In UploadedListView.Items

            ' Unchecked items are skipped, which is how the user leaves a picture out without
            ' removing it.
            If Not listPic.Checked Then Continue For

            tmpUploadedPicture = CType(listPic.Tag, UploadedPicture)


            'Build the HTML to insert into the blog
            'Add the code to link to the Flickr or enlargment page for the image
            tmpHTML.Append("<a href=" & Chr(34) & GetWebURL(tmpUploadedPicture) & Chr(34) & " >")

            'Add the image source
            Select Case My.Settings.InsertAs

                Case InsertAsComboBoxItem.InsertAsOptionList.LargeURL

                    tmpFileURL = tmpUploadedPicture.UploadedPhotoInfo.LargeUrl

                Case InsertAsComboBoxItem.InsertAsOptionList.MedimumURL

                    tmpFileURL = tmpUploadedPicture.UploadedPhotoInfo.MediumUrl

                Case InsertAsComboBoxItem.InsertAsOptionList.SmallURL

                    tmpFileURL = tmpUploadedPicture.UploadedPhotoInfo.SmallUrl

                Case InsertAsComboBoxItem.InsertAsOptionList.SquareThumbnail

                    tmpFileURL = tmpUploadedPicture.UploadedPhotoInfo.SquareThumbnailUrl

                Case InsertAsComboBoxItem.InsertAsOptionList.Thumbnail

                    tmpFileURL = tmpUploadedPicture.UploadedPhotoInfo.ThumbnailUrl

                ' Any stored value outside the five options falls back to the small image URL.
                Case Else
                    tmpFileURL = tmpUploadedPicture.UploadedPhotoInfo.SmallUrl

            End Select

            ' The image URL goes through GetDownloadURL so 23hq pictures point at the 23hq host.
            tmpHTML.Append("<img src=" & Chr(34) & GetDownloadURL(tmpFileURL, tmpUploadedPicture.PhotoServiceUsed) & Chr(34) & " >")
            tmpHTML.Append("</a>")

        Next

        Return tmpHTML.ToString

    End Function

    Private Sub OkClose()

        'Build the HTML to insert into the post
        '------------------------------------------------------------------------------------------------------
        _htmlResult = BuildHTML()

        'Set the dialog result to true if the complete process is done 
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Close raises FormClosing, which saves the window position and size after the result has
        ' been stored.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Letterboxes src into a width×height bitmap while keeping its aspect ratio, then centres it.
    ''' For a 400×300 source into 100×100, xAspect 1.333 exceeds yAspect 1, so the target is 100×75
    ''' at Y = CInt(12.5) = 12. A 300×400 source gives 75×100 at X = 12. A Nothing source returns
    ''' Nothing.
    ''' </summary>
    Private Shared Function ScaleBitmap(ByVal src As Image, _
                                      ByVal width As Integer, _
                                      ByVal height As Integer) As Bitmap

        Dim xAspect As Double
        Dim yAspect As Double
        If (src Is Nothing) Then Return Nothing

        'create answer bitmap
        Dim bmpAnswer As New Bitmap(width, height)

        'sourceRectangle is the portion of the source image that we are pulling pixels from
        'targetRectangle is where the image is being pulled to

        Dim SourceRectangle As New Rectangle()
        Dim TargetRectangle As New Rectangle()

        TargetRectangle.Width = (bmpAnswer.Width)
        TargetRectangle.Height = (bmpAnswer.Height)

        Dim g As Graphics = Graphics.FromImage(bmpAnswer)
        Try

            ' The brush is built from the new bitmap itself and fills the whole target area before
            ' the drawing rectangles change.
            Dim brush As New TextureBrush(bmpAnswer) 'for background


            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g.FillRectangle(brush, TargetRectangle)

            SourceRectangle.Width = src.Width
            SourceRectangle.Height = src.Height


            ' Compares the source's width-to-height ratio with the target's; the wider one decides
            ' which side fills the bitmap completely.
            xAspect = (CDbl(src.Width) / src.Height)
            yAspect = (CDbl(bmpAnswer.Width) / bmpAnswer.Height)


            If xAspect > yAspect Then
                TargetRectangle.Width = (bmpAnswer.Width)
                TargetRectangle.Height = CInt(CDbl(bmpAnswer.Width) / xAspect)
                TargetRectangle.X = 0
                TargetRectangle.Y = CInt(CDbl(bmpAnswer.Height - TargetRectangle.Height) / 2)
            Else
                TargetRectangle.Height = (bmpAnswer.Height)
                TargetRectangle.Width = CInt(CDbl(bmpAnswer.Height) * xAspect)
                TargetRectangle.X = CInt(CDbl(bmpAnswer.Width - TargetRectangle.Width) / 2)
                TargetRectangle.Y = 0
            End If
            'make note that DrawImage is the slow part, even when resizing
            Dim imageAttributes As New System.Drawing.Imaging.ImageAttributes()

            ' TileFlipXY mirrors pixels beyond the source edge during bicubic sampling, so the
            ' border of the scaled image does not blend with empty pixels.
            imageAttributes.SetWrapMode(System.Drawing.Drawing2D.WrapMode.TileFlipXY)


            g.DrawImage(src, _
                        TargetRectangle, _
                        SourceRectangle.X, _
                        SourceRectangle.Y, _
                        SourceRectangle.Width, _
                        SourceRectangle.Height, _
                        GraphicsUnit.Pixel, _
                        imageAttributes)

            imageAttributes.Dispose()
            brush.Dispose()
        Finally
            ' The Graphics object is released even if drawing throws; the returned bitmap is owned
            ' by the caller.
            If g IsNot Nothing Then g.Dispose()

        End Try

        Return bmpAnswer

    End Function

End Class
