Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports FlickrNet

''' <summary>
''' The Picture Post dialog, as the host opens it (jobs 1, 5 to 10).
''' </summary>
Public Class PicturePostTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so StartPhotoService is called before every one
    ''' of them.
    ''' </summary>
    Public Sub New()
        StartPhotoService()
    End Sub

    ''' <summary>
    ''' Uploads with the choices the upload dialog opened with, so the service is Flickr where a
    ''' test doesn't pick one with Send.
    ''' </summary>
    Private Shared ReadOnly Upload As Action(Of UploadPicture) = Sub(f) f.UploadButton.PerformClick()

    Private Shared Sub Send(ByVal dialog As UploadPicture, ByVal service As Integer)
        dialog.ServiceComboBox.SelectedIndex = service ' 0 Flickr, 1 23HQ
        dialog.UploadButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Each list item's Tag holds the UploadedPicture, whose PhotoInfo gives the addresses the
    ''' inserted HTML is expected to use.
    ''' </summary>
    Private Shared Function Listed(ByVal post As PicturePost, ByVal index As Integer) As PhotoInfo
        Return CType(post.UploadedListView.Items(index).Tag, UploadedPicture).UploadedPhotoInfo
    End Function

    <Fact>
    Public Sub CreateContent_InsertsTheUploadedPictures()
        Dim plugin As New WLWPlugin
        plugin.Initialize(New HostProperties)
        Dim html As String = Nothing
        Dim picture As PhotoInfo = Nothing
        Dim ticked As Boolean
        Using user As New User
            ' The answers are queued in the order the dialogs appear: the file dialog takes the
            ' picture, the upload dialog uploads, then the Picture Post dialog is read and closed
            ' with OK.
            user.PickFile(MakePicture(40, 30)).On(Upload) _
                .On(Of PicturePost)(Sub(f)
                                        ticked = f.UploadedListView.Items(0).Checked
                                        picture = Listed(f, 0)
                                        f.InsertAsComboBox.SelectedIndex = 2 ' Small Image
                                        f.OK_Button.PerformClick()
                                    End Sub)
            Assert.Equal(DialogResult.OK, plugin.CreateContent(Nothing, html))
        End Using
        ' A new upload comes in ticked, and Small Image gives SmallUrl (the _m size) inside a link
        ' to the photo's page.
        Assert.True(ticked)
        Assert.Equal("<a href=""" & picture.WebUrl & """ ><img src=""" & picture.SmallUrl & """ ></a>", html)
        ' No service was chosen, so the picture is stored and served under the photo service's
        ' flickr/ store.
        Assert.StartsWith(ServiceUrl & "flickr/photos/", picture.SmallUrl)
    End Sub

    <Fact>
    Public Sub CreateContent_CancelledOrWithNothingTicked_InsertsNothing()
        Dim plugin As New WLWPlugin
        plugin.Initialize(New HostProperties)
        ' Both buttons must end in Cancel with html left Nothing: Cancel as such, and OK because
        ' nothing is listed to insert.
        For Each button As String In {"Cancel", "OK"}
            Dim html As String = Nothing
            Using user As New User
                ' Cancelling the file dialog closes the upload dialog, and the list stays empty.
                user.PickFile(Nothing).On(Of PicturePost)(Sub(f) User.Click(f, button))
                Assert.Equal(DialogResult.Cancel, plugin.CreateContent(Nothing, html))
            End Using
            Assert.Null(html)
        Next
    End Sub

    <Fact>
    Public Sub AddPicture_ListsFittedThumbnails_AndOnlyTheTickedAreInserted()
        Dim post As New PicturePost
        Dim wide As Bitmap = Nothing, tall As Bitmap = Nothing
        Dim kept As PhotoInfo = Nothing
        Using user As New User
            ' One picture to each service: each item shows its own thumbnail.
            user.PickFile(MakePicture(400, 200)).On(Of UploadPicture)(Sub(f) Send(f, 1)) _
                .On(Of PicturePost)(Sub(f) f.AddPictureButton.PerformClick()) _
                .PickFile(MakePicture(200, 400)).On(Of UploadPicture)(Sub(f) Send(f, 0)) _
                .On(Of PicturePost)(Sub(f)
                                        ' The thumbnails are taken from the shared image list
                                        ' through each item's ImageKey, to check how each picture
                                        ' was fitted.
                                        wide = CType(f.UploadedImageList.Images(f.UploadedListView.Items(0).ImageKey), Bitmap)
                                        tall = CType(f.UploadedImageList.Images(f.UploadedListView.Items(1).ImageKey), Bitmap)
                                        kept = Listed(f, 1)
                                        ' Unticking item 0, the 23HQ picture, leaves only item 1,
                                        ' the Flickr one, in the HTML.
                                        f.UploadedListView.Items(0).Checked = False
                                        f.InsertAsComboBox.SelectedIndex = 2
                                        f.OK_Button.PerformClick()
                                    End Sub)
            post.ShowDialog(Nothing, New Settings(New HostProperties))
        End Using
        Assert.Equal("<a href=""" & kept.WebUrl & """ ><img src=""" & kept.SmallUrl & """ ></a>", post.HTMLResult)
        ' 400x200 becomes 100x50 at Y=25, and 200x400 50x100 at X=25, on a clear ground.
        For Each inside As Integer In {30, 70}
            ' The fitted pictures span 25 to 75 across their short side, so 30 and 70 fall inside,
            ' where the test expects red, and 20 and 80 fall outside, where the alpha must be 0.
            Assert.Equal(Color.Red.ToArgb, wide.GetPixel(50, inside).ToArgb)
            Assert.Equal(Color.Red.ToArgb, tall.GetPixel(inside, 50).ToArgb)
        Next
        For Each outside As Integer In {20, 80}
            Assert.Equal(0, wide.GetPixel(50, outside).A)
            Assert.Equal(0, tall.GetPixel(outside, 50).A)
        Next
    End Sub

    <Fact>
    Public Sub InsertAs_PicksTheImageAddress_AndIsSelectedAgainOnReopening()
        Dim settings As New Settings(New HostProperties)
        Dim picture As String = MakePicture(20, 20)
        ' In the list's order: Thumbnail, Square Thumbnail, Small, Medium and Large Image.
        Dim suffixes() As String = {"_t", "_s", "_m", "", "_b", "_m"}
        ' Runs 0 to 4 pick the item of that index; run 5 picks nothing and instead writes 99 as
        ' the saved InsertAs before the dialog opens.
        For choice As Integer = 0 To 5
            Dim post As New PicturePost
            Dim reopenedWith As Integer
            If choice = 5 Then Global.WLWPicturePost.My.MySettings.Default.InsertAs = 99
            Using user As New User
                user.PickFile(picture).On(Upload) _
                    .On(Of PicturePost)(Sub(f)
                                            ' Read before changing it: all runs share one
                                            ' Settings, so this is what the run before saved,
                                            ' choice - 1, and -1 in run 5; run 0 has no run before
                                            ' it and is not checked.
                                            reopenedWith = f.InsertAsComboBox.SelectedIndex
                                            If choice < 5 Then f.InsertAsComboBox.SelectedIndex = choice
                                            f.OK_Button.PerformClick()
                                        End Sub)
                post.ShowDialog(Nothing, settings)
            End Using
            ' A saved value that matches no item selects nothing, and the small image is used.
            If choice > 0 Then Assert.Equal(If(choice = 5, -1, choice - 1), reopenedWith)
            ' The id is digits and the secret lowercase hex, as the photo service issues them, so
            ' only the size suffix depends on the choice.
            Assert.Matches("<img src=""" & ServiceUrl & "flickr/photos/\d+_[0-9a-f]+" & suffixes(choice) & "\.jpg"" >", post.HTMLResult)
        Next
    End Sub

    <Fact>
    Public Sub Preview_ShowsTheTickedPicturesAtTheChosenSize()
        Dim title As String = Nothing
        Dim shown As New List(Of String)
        Dim kept As PhotoInfo = Nothing
        Using user As New User
            user.PickFile(MakePicture(30, 20)).On(Upload) _
                .On(Of PicturePost)(Sub(f) f.AddPictureButton.PerformClick()) _
                .PickFile(MakePicture(20, 30)).On(Upload) _
                .On(Of PicturePost)(Sub(f)
                                        kept = Listed(f, 1)
                                        f.UploadedListView.Items(0).Checked = False
                                        f.InsertAsComboBox.SelectedIndex = 4 ' Large Image
                                        ' Item 0 is unticked, so the preview must show only item
                                        ' 1, the 20x30 picture, loaded from its Large address.
                                        f.PreviewButton.PerformClick()
                                    End Sub) _
                .On(Of InsertPreview)(Sub(f)
                                          title = f.Text
                                          For Each picture As PictureBox In f.PicturesFlowLayoutPanel.Controls
                                              shown.Add(picture.ImageLocation & " " & picture.Image.Size.ToString)
                                          Next
                                          f.Close_Button.PerformClick()
                                      End Sub) _
                .On(Of PicturePost)(Sub(f) f.Cancel_Button.PerformClick())
            Call New PicturePost().ShowDialog(Nothing, New Settings(New HostProperties))
        End Using
        Assert.Contains("Large Image", title)
        ' The photo service serves the uploaded file for every size, so the Large address loads a
        ' picture of the uploaded 20x30.
        Assert.Equal({kept.LargeUrl & " " & New Size(20, 30).ToString}, shown)
    End Sub

    <Fact>
    Public Sub HelpButton_ShowsTheAboutBoxWithTheVersion()
        ' The handler must open the About box and set Cancel, so that the form's own context-help
        ' mode does not start after the click.
        Dim help As New CancelEventArgs
        Dim version As String = Nothing
        Using user As New User
            user.PickFile(Nothing) _
                .On(Of PicturePost)(Sub(f) User.Raise(f, "OnHelpButtonClicked", help)) _
                .On(Of AboutBox)(Sub(f)
                                     version = f.VersionLabel.Text
                                     f.OK_Button.PerformClick()
                                 End Sub) _
                .On(Of PicturePost)(Sub(f) f.Cancel_Button.PerformClick())
            Call New PicturePost().ShowDialog(Nothing, New Settings(New HostProperties))
        End Using
        ' The label reads "Version " followed by the version, so only its end is compared with the
        ' version of PicturePost's assembly.
        Assert.EndsWith(GetType(PicturePost).Assembly.GetName.Version.ToString, version)
        Assert.True(help.Cancel)
    End Sub

    <Fact>
    Public Sub Links_WhereNoBrowserCanStart_RaiseNothing()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' With PATH empty, no browser program can be found on it; the test passes if no link click
        ' throws out of the dialog.
        Environment.SetEnvironmentVariable("PATH", "")
        Try
            Using user As New User
                user.PickFile(Nothing).On(Of PicturePost)( _
                    Sub(f)
                        For Each link As LinkLabel In {f.FlickrLinkLabel, f.TwentyThreeHQLinkLabel, f.FlickrNetLinkLabel}
                            User.Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                        Next
                        f.Cancel_Button.PerformClick()
                    End Sub)
                Call New PicturePost().ShowDialog(Nothing, New Settings(New HostProperties))
            End Using
        Finally
            ' Restored in Finally so that later tests see the real PATH even when this one fails.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub Dialogs_ReopenAtTheirSavedPlace_AndInTheLastFolder()
        Dim settings As New Settings(New HostProperties)
        Dim picture As String = MakePicture(10, 10)
        Dim myPictures As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        Directory.CreateDirectory(myPictures)
        Dim folders As New List(Of String)
        Dim places As New List(Of Rectangle)
        ' Each handler records the bounds the form opened with, moves it to place, and cancels it,
        ' so the moved bounds are what gets saved.
        Dim move As Func(Of Rectangle, Action(Of Form)) = Function(place) Sub(f)
                                                                              places.Add(f.Bounds)
                                                                              f.Bounds = place
                                                                              User.Click(f, "Cancel")
                                                                          End Sub
        For Each run As Integer In {1, 2, 3}
            ' The third time, the folder of the picture is gone.
            If run = 3 Then Directory.Delete(Path.GetDirectoryName(picture), True)
            Using user As New User
                ' Run 3 cancels the file pick, so no upload dialog opens and only the Picture Post
                ' dialog is moved.
                user.PickFile(If(run = 3, Nothing, picture), AddressOf folders.Add)
                If run < 3 Then user.On(Of UploadPicture)(move(New Rectangle(30 + run, 40, 500, 460 + run)))
                user.On(Of PicturePost)(move(New Rectangle(50 + run, 60, 520, 380 + run)))
                Call New PicturePost().ShowDialog(Nothing, settings)
            End Using
        Next
        ' Run 1 logs places 0 and 1 and saves (31,40,500,461) and (51,60,520,381); run 2 reopens
        ' at those; run 3 logs only the Picture Post dialog, at run 2's (52,60,520,382).
        Assert.Equal({New Rectangle(31, 40, 500, 461), New Rectangle(51, 60, 520, 381)}, places.Skip(2).Take(2))
        Assert.Equal(New Rectangle(52, 60, 520, 382), places(4))
        ' The first folder is whatever the first pick starts in and is skipped; run 2 opens in the
        ' picture's folder, and run 3, with that folder deleted, in My Pictures.
        Assert.Equal({Path.GetFileName(Path.GetDirectoryName(picture)), Path.GetFileName(myPictures)}, folders.Skip(1))
    End Sub

End Class
