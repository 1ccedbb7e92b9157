Imports System.IO
Imports System.Text
Imports FlickrNet

''' <summary>
''' The upload dialog and signing in to the photo service (jobs 2 to 4).
''' </summary>
Public Class UploadPictureTests

    Public Sub New()
        ' Each test gets a new instance, but StartPhotoService returns at once after its first
        ' call, so every test shares one running service.
        StartPhotoService()
    End Sub

    ''' <summary>
    ''' Uploads the picture through the upload dialog, as Picture Post opens it.
    ''' </summary>
    Private Shared Function Upload(ByVal settings As Settings, ByVal picture As String, Optional ByVal act As Action(Of UploadPicture) = Nothing) As UploadPicture
        Dim dialog As New UploadPicture
        Using user As New User
            ' Steps are queued before ShowDialog, in the order the dialogs come up: first the file
            ' dialog that the upload dialog opens, then the upload dialog itself, where act runs
            ' before Upload is pressed.
            user.PickFile(picture).On(Of UploadPicture)(Sub(f)
                                                            If act IsNot Nothing Then act(f)
                                                            f.UploadButton.PerformClick()
                                                        End Sub)
            ' Disposing the User afterwards throws if a step failed or was never taken.
            Assert.Equal(DialogResult.OK, dialog.ShowDialog(Nothing, settings))
        End Using
        Return dialog
    End Function

    <Fact>
    Public Sub Upload_SendsThePictureWithItsDetails_AndReportsProgress()
        Dim settings As New Settings(New HostProperties)
        Dim picture As String = MakePicture(300, 200)
        Dim previewed As Boolean
        Dim sentWhenComplete As Integer
        Dim dialog As UploadPicture = Upload(settings, picture, _
            Sub(f)
                previewed = f.PictureBox1.Image IsNot Nothing
                f.TitleTextBox.Text = "Red"
                f.DescriptionTextBox.Text = "A red picture"
                f.TagsTextBox.Text = "red square"
                AddHandler f.ToolStripStatusLabel1.TextChanged, _
                    Sub()
                        If f.ToolStripStatusLabel1.Text.StartsWith("Upload completed") Then sentWhenComplete = f.ToolStripProgressBar1.Value
                    End Sub
            End Sub)
        Assert.True(previewed)
        Assert.Equal(New FileInfo(picture).Length, sentWhenComplete)
        ' The token that the upload saved in settings is used to look the photo up on the service.
        Dim info As PhotoInfo = New Flickr(Global.WLWPicturePost.My.Resources.FlickrAPIKey, Global.WLWPicturePost.My.Resources.FlickrSharedSecret, _
                                           settings.FlickrAuthToken).PhotosGetInfo(dialog.UploadedPicture.UploadedPhotoID)
        ' The large picture must match the file byte for byte.
        Assert.Equal(File.ReadAllBytes(picture), Download(info.LargeUrl))
        Dim page As String = Encoding.UTF8.GetString(Download(info.WebUrl))
        Assert.Contains("<h1>Red</h1>", page)
        Assert.Contains("<p>A red picture</p>", page)
        Assert.Contains("Tags: red square", page)
    End Sub

    <Fact>
    Public Sub FirstUpload_SignsInThroughTheBrowser_AndLaterUploadsReuseTheToken()
        Dim host As New HostProperties
        Dim settings As New Settings(host)
        Dim picture As String = MakePicture(10, 10)
        ' There is no token yet, so this first upload signs in through the browser and saves the
        ' token it gets.
        Upload(settings, picture)
        Dim token As String = settings.FlickrAuthToken
        Assert.False(String.IsNullOrEmpty(token))
        ' With the default service, only Flickr's token key is written.
        Assert.False(host.Values.ContainsKey("PicturePostTwentyThreeHQAuthToken"))
        Upload(settings, picture)
        Assert.Equal(token, settings.FlickrAuthToken)
    End Sub

    <Fact>
    Public Sub RejectedToken_IsReplacedThroughSignIn()
        Dim settings As New Settings(New HostProperties)
        settings.FlickrAuthToken = "not-a-token"
        Dim dialog As UploadPicture = Upload(settings, MakePicture(10, 10))
        Assert.NotNull(dialog.UploadedPicture.UploadedPhotoID)
        Assert.NotEqual("not-a-token", settings.FlickrAuthToken)
        Assert.False(String.IsNullOrEmpty(settings.FlickrAuthToken))
    End Sub

    <Fact>
    Public Sub Upload_WithNoPathOrAMissingFile_GivesItsMessage()
        Dim missing As String = Path.Combine(Path.GetTempPath, "no-such-picture.png")
        Dim messages As New List(Of String)
        Dim dialog As New UploadPicture
        Dim type As Func(Of String, Action(Of UploadPicture)) = Function(text) Sub(f)
                                                                                ' The step writes the text into the TextBox inside
                                                                                ' the first FilePicker, then presses Upload.
                                                                                User.Find(Of TextBox)(f, Function(t) t.Parent Is User.Find(Of FilePicker)(f, Function(p) True)).Text = text
                                                                                f.UploadButton.PerformClick()
                                                                            End Sub
        Using user As New User
            ' A real picture is picked first, then the path is emptied and then set to a missing
            ' file. Each attempt gives one message and leaves the dialog open for the next step,
            ' and the last step cancels.
            user.PickFile(MakePicture(10, 10)).On(type("")).ReadMessage(messages) _
                .On(type(missing)).ReadMessage(messages) _
                .On(Of UploadPicture)(Sub(f) f.Cancel_Button.PerformClick())
            Assert.Equal(DialogResult.Cancel, dialog.ShowDialog(Nothing, New Settings(New HostProperties)))
        End Using
        Assert.Equal({"A file name is required. Please enter or select a file and try again.", _
                      missing & " does not appear to exist. Please confirm the file exists and try again"}, messages)
        ' After a cancel, no UploadedPicture is set.
        Assert.Null(dialog.UploadedPicture)
    End Sub

    <Fact>
    Public Sub FailedUpload_SaysWhy_AndTheDialogStaysOpenToTryAgain()
        Dim messages As New List(Of String)
        Dim dialog As New UploadPicture
        Dim upload As Func(Of String, Action(Of UploadPicture)) = Function(service) Sub(f)
                                                                                   ' The service address is changed just before Upload
                                                                                   ' is pressed, so the attempt goes to whatever
                                                                                   ' address is set at that moment. Finally restores it
                                                                                   ' for the tests that run later.
                                                                                   Environment.SetEnvironmentVariable("PHOTOSERVICE_URL", service)
                                                                                   f.UploadButton.PerformClick()
                                                                               End Sub
        Try
            Using user As New User
                ' Nothing answers on port 8125: the photo service can't be reached.
                user.PickFile(MakePicture(10, 10)).On(upload("http://localhost:8125/")).ReadMessage(messages).On(upload(ServiceUrl))
                Assert.Equal(DialogResult.OK, dialog.ShowDialog(Nothing, New Settings(New HostProperties)))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PHOTOSERVICE_URL", ServiceUrl)
        End Try
        ' The unreachable port gives exactly one message. The second attempt, against the working
        ' service, then succeeds and closes the dialog with OK.
        Assert.StartsWith("There was a problem uploading the photo: ", Assert.Single(messages))
        Assert.NotNull(dialog.UploadedPicture.UploadedPhotoID)
    End Sub

    <Fact>
    Public Sub TwentyThreeHQ_IsRemembered_AndItsPicturesLinkToTheirPage()
        Dim host As New HostProperties
        Dim picture As String = MakePicture(10, 10)
        Dim post As New PicturePost
        Dim listed As PhotoInfo = Nothing
        Dim reopenedWith As Integer
        Using user As New User
            user.PickFile(picture).On(Of UploadPicture)(Sub(f)
                                                            f.ServiceComboBox.SelectedIndex = 1 ' 23HQ
                                                            f.UploadButton.PerformClick()
                                                        End Sub) _
                .On(Of PicturePost)(Sub(f) f.AddPictureButton.PerformClick()) _
                .PickFile(picture).On(Of UploadPicture)(Sub(f)
                                                            reopenedWith = f.ServiceComboBox.SelectedIndex
                                                            f.Cancel_Button.PerformClick()
                                                        End Sub) _
                .On(Of PicturePost)(Sub(f)
                                        listed = CType(f.UploadedListView.Items(0).Tag, UploadedPicture).UploadedPhotoInfo
                                        f.InsertAsComboBox.SelectedIndex = 2
                                        f.OK_Button.PerformClick()
                                    End Sub)
            post.ShowDialog(Nothing, New Settings(host))
        End Using
        Assert.Equal(1, reopenedWith)
        ' Choosing 23HQ saves it as "1" and stores its token under its own key only, leaving
        ' Flickr's key unwritten.
        Assert.Equal("1", host.Values("PicturePostLastServiceUsed"))
        Assert.True(host.Values.ContainsKey("PicturePostTwentyThreeHQAuthToken"))
        Assert.False(host.Values.ContainsKey("PicturePostFlickrAuthToken"))
        ' The small image is served from the local service's 23hq path.
        Assert.StartsWith(ServiceUrl & "23hq/photos/", listed.SmallUrl)
        Assert.Equal("<a href=""http://www.23hq.com/writer/photo/" & listed.PhotoId & """ ><img src=""" & listed.SmallUrl & """ ></a>", post.HTMLResult)
    End Sub

End Class
