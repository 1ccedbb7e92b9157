' Lets the user pick an image file and upload it, with a title, description and tags, to Flickr or
' TwentyThreeHQ through FlickrNet. The ShowDialog overload has to be used because it sets
' _Settings, which Load and every later step read. Upload runs the work on a background worker.
' That worker finds a stored auth token or gets one through a browser sign-in, checks the token,
' and uploads through the WithEvents _flickr field. Progress and status reach the form through
' helpers that marshal onto the UI thread. Only a completed upload fills UploadedPicture and
' closes the dialog with OK.
Imports FlickrNet

Public Class UploadPicture
    ''' <summary>
    ''' These let SetProgressValue and SetStatus re-invoke themselves on the UI thread when they are
    ''' called from the worker.
    ''' </summary>
    Public Delegate Sub SetProgressValueDelegate(ByVal Value As Integer)
    Public Delegate Sub SetStatusDelegate(ByVal Message As String)
    ''' <summary>
    ''' WithEvents wires _flickr_OnUploadProgress to whichever instance UploadPictureToService last
    ''' assigned here.
    ''' </summary>
    Private WithEvents _flickr As Flickr
    Private _Settings As Settings
    ''' <summary>
    ''' This stays Nothing until UploadPictureToService finishes, and RunWorkerCompleted reads
    ''' Nothing as "keep the dialog open".
    ''' </summary>
    Private _UploadedPicture As UploadedPicture
    ''' <summary>
    ''' This is True from a valid Upload click until RunWorkerCompleted, and while it is True
    ''' FormClosing refuses to close.
    ''' </summary>
    Private _UploadingPicture As Boolean

    ''' <summary>
    ''' The uploaded picture, with its PhotoId, file name and service
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UploadedPicture() As UploadedPicture
        Get
            Return _UploadedPicture
        End Get
        Set(ByVal value As UploadedPicture)
            _UploadedPicture = value
        End Set
    End Property

    Public Overloads Function ShowDialog(ByVal parent As Object, ByVal pluginSettings As Settings) As DialogResult
        _Settings = pluginSettings
        ' CType throws InvalidCastException if parent does not implement IWin32Window.
        Return ShowDialog(CType(parent, IWin32Window)) 'Show the dialog
    End Function

    Private Sub UploadPicture_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _UploadingPicture Then
            MsgBox("Currently Uploading a Picture... When the upload is complete, this form will close by itself. Thank you", , "Cannot Close While Uploading...")
            ' Cancelling here also covers the Cancel button, because its Close call comes through
            ' this handler.
            e.Cancel = True
        Else
            ' Position and size are saved only on a close that goes ahead, and Load restores them
            ' next time.
            My.Settings.UploadPictureLocation = Me.Location
            My.Settings.UploadPictureDialogSize = Me.Size
            My.Settings.Save()
        End If
    End Sub

    Private Sub UploadPicture_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A setting is restored only when its height is zero or more; otherwise the designer
        ' position and size stay.
        ' Manual, or Mono centres the dialog on its parent again once Load is over.
        If My.Settings.UploadPictureLocation.Height > -1 Then Me.StartPosition = FormStartPosition.Manual : Me.Location = My.Settings.UploadPictureLocation
        If My.Settings.UploadPictureDialogSize.Height > -1 Then Me.Size = My.Settings.UploadPictureDialogSize

        ' If the remembered folder no longer exists, the picker falls back to the user's Pictures
        ' folder.
        If IO.Directory.Exists(_Settings.LastFolderUsed) Then
            Me.FilePicker1.InitialDirectory = _Settings.LastFolderUsed
        Else
            FilePicker1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
        End If

        ' Index 0 is Flickr and index 1 is TwentyThreeHQ, the same mapping SetCurrentPhotoService
        ' reads back. Setting SelectedIndex can raise SelectedIndexChanged, which writes the
        ' service back to the settings.
        Select Case _Settings.CurrentPhotoService
            Case Settings.SupportedServiceList.Flickr
                ServiceComboBox.SelectedIndex = 0
            Case Settings.SupportedServiceList.TwentyThreeHQ
                ServiceComboBox.SelectedIndex = 1
            Case Else
                ServiceComboBox.SelectedIndex = 0
        End Select

        ' The file dialog opens as soon as the form loads, and an empty path afterwards closes the
        ' form before the user sees it.
        Me.FilePicker1.DoSelectFile()
        'If no file was selected, abort the rest of the processing
        If Me.FilePicker1.Filepath.Length = 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub _flickr_OnUploadProgress(ByVal sender As Object, ByVal e As FlickrNet.UploadProgressEventArgs) Handles _flickr.OnUploadProgress
        If Not e.UploadComplete Then
            ' e.Bytes goes to SetProgressValue, which clamps it to the file length set as Maximum
            ' in UploadButton_Click.
            SetProgressValue(e.Bytes)
        Else
            SetStatus("Upload completed. Finishing up...")
            SetProgressValue(0)
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FilePicker1_FilePicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilePicker1.FilePicked
        ' Picking and typing both go through FileSelected, so a typed path that exists also
        ' updates the preview and the remembered folder.
        FileSelected()
    End Sub

    Private Sub FilePicker1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilePicker1.TextChanged
        FileSelected()
    End Sub

    Private Sub ServiceComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ServiceComboBox.SelectedIndexChanged
        SetCurrentPhotoService()
    End Sub

    Private Sub UploadBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UploadBackgroundWorker.DoWork
        SetStatus("Uploading picture")

        'Do the actual upload, with the path and details that UploadButton_Click read on the UI thread
        Dim Details() As String = CType(e.Argument, String())
        ' The array order is path, title, description, tags, as built at the RunWorkerAsync call.
        ' An exception thrown here reaches RunWorkerCompleted as e.Error.
        UploadPictureToService(Details(0), Details(1), Details(2), Details(3))
    End Sub

    Private Sub UploadBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles UploadBackgroundWorker.RunWorkerCompleted
        ' This runs back on the UI thread, so it can safely re-enable controls and clear the busy
        ' flag.
        EnableControls(True)
        SetStatus("")
        _UploadingPicture = False

        ' A failed upload, or one the worker gave up on, leaves the dialog open, so the user can try
        ' again or cancel.
        If e.Error IsNot Nothing Then MsgBox("There was a problem uploading the photo: " & e.Error.Message, , "Problem Uploading")
        ' _UploadedPicture is still Nothing when the worker returned early or threw, so the dialog
        ' stays open.
        If _UploadedPicture Is Nothing Then Exit Sub

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub UploadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadButton.Click
        ' The path is checked in UploadButton_Click as well, because FileSelected never disables
        ' the button when the path later becomes invalid.
        If FilePicker1.Filepath.Length = 0 Then
            MsgBox("A file name is required. Please enter or select a file and try again.", , "File Does Not Exist")
        ElseIf Not System.IO.File.Exists(Me.FilePicker1.Filepath) Then
            MsgBox(Me.FilePicker1.Filepath & " does not appear to exist. Please confirm the file exists and try again", , "File Does Not Exist")
        Else
            _UploadingPicture = True

            Dim MyFileInfo As New System.IO.FileInfo(Me.FilePicker1.Filepath)
            ' Maximum is the file size in bytes, so byte counts from the upload events map
            ' straight onto the bar. For example, a 2,500,000-byte file gives Maximum 2,500,000.
            ToolStripProgressBar1.Maximum = CType(MyFileInfo.Length, Integer)
            MyFileInfo = Nothing

            EnableControls(False)
            ' The worker uses _Settings.CurrentPhotoService, so the current combo choice is copied
            ' there before the worker starts.
            SetCurrentPhotoService()
            UploadBackgroundWorker.RunWorkerAsync(New String() {Me.FilePicker1.Filepath, TitleTextBox.Text, DescriptionTextBox.Text, TagsTextBox.Text})
        End If
    End Sub

    ''' <summary>
    ''' Maps the plugin's service enum to FlickrNet's SupportedService, and any unknown value falls
    ''' back to Flickr.
    ''' </summary>
    Private Function GetPhotoService() As Integer
        Select Case _Settings.CurrentPhotoService
            Case Settings.SupportedServiceList.Flickr
                Return SupportedService.Flickr
            Case Settings.SupportedServiceList.TwentyThreeHQ
                Return SupportedService.TwentyThreeHQ
            Case Else
                Return SupportedService.Flickr
        End Select
    End Function

    ''' <summary>
    ''' This is the interactive sign-in: get a frob, build a write-level auth URL, and let the user
    ''' approve it in a browser. The frob is then exchanged for a token, which is stored under the
    ''' selected service. It blocks while it waits, so it is meant to be called from the background
    ''' worker.
    ''' </summary>
    Private Function GetServiceAuthToken() As String
        Dim MyFlickr As New Flickr(My.Resources.Resources.FlickrAPIKey, My.Resources.Resources.FlickrSharedSecret)
        MyFlickr.CurrentService = GetPhotoService()

        Dim proxy As Net.WebProxy = WindowsLive.Writer.Api.PluginHttpRequest.GetWriterProxy
        If proxy IsNot Nothing Then MyFlickr.Proxy = proxy

        'Get required information for a session key
        Dim myFrob As String = MyFlickr.AuthGetFrob()
        Dim AuthUrl As String = MyFlickr.AuthCalcUrl(myFrob, AuthLevel.Write)

        SetStatus("Requesting Authentication")
        Dim MyProcess As Process = Process.Start("Iexplore.exe", AuthUrl)
        SetStatus("Waiting for Internet Explorer to be closed")
        ' The token request comes after this, so the user has to approve access before closing the
        ' browser window.
        MyProcess.WaitForExit()
        MyProcess.Dispose()
        SetStatus("Getting and saving authentication token")

        Dim MyAuth As Auth = MyFlickr.AuthGetToken(myFrob)
        Select Case _Settings.CurrentPhotoService
            Case Settings.SupportedServiceList.Flickr
                _Settings.FlickrAuthToken = MyAuth.Token
            Case Settings.SupportedServiceList.TwentyThreeHQ
                _Settings.TwentyThreeHQAuthToken = MyAuth.Token
            Case Else
                'Default unsupported services to Flickr
                _Settings.FlickrAuthToken = MyAuth.Token
        End Select
        ' The token has already been written into _Settings here, so the next upload can reuse it
        ' without signing in again.
        Return MyAuth.Token
    End Function

    ''' <summary>
    ''' Validates that the supplied Flickr token is valid
    ''' </summary>
    ''' <param name="Token">Persistent flickr token to validate</param>
    ''' <returns>True if valid. False otherwise.</returns>
    ''' <remarks></remarks>
    Private Function IsAuthTokenValid(ByVal Token As String) As Boolean
        Dim MyFlickr As New Flickr(My.Resources.Resources.FlickrAPIKey, My.Resources.Resources.FlickrSharedSecret)
        MyFlickr.CurrentService = GetPhotoService()

        Dim proxy As Net.WebProxy = WindowsLive.Writer.Api.PluginHttpRequest.GetWriterProxy
        If proxy IsNot Nothing Then MyFlickr.Proxy = proxy

        Try
            ' Only FlickrException counts as a rejected token, and other failures, such as network
            ' errors, propagate to the caller.
            MyFlickr.AuthCheckToken(Token)
        Catch ex As FlickrException
            Return False 'Token is invalid
        End Try
        Return True
    End Function 'IsAuthTokenValid

    Private Sub SetCurrentPhotoService()
        Select Case Me.ServiceComboBox.SelectedIndex
            ' -1 (nothing selected) and any unexpected index all fall back to Flickr.
            Case -1
                _Settings.CurrentPhotoService = Settings.SupportedServiceList.Flickr
            Case 0
                _Settings.CurrentPhotoService = Settings.SupportedServiceList.Flickr
            Case 1
                _Settings.CurrentPhotoService = Settings.SupportedServiceList.TwentyThreeHQ
            Case Else
                _Settings.CurrentPhotoService = Settings.SupportedServiceList.Flickr
        End Select
    End Sub

    ''' <summary>
    ''' The token is resolved in stages: the stored token, a browser sign-in if it is empty, a check
    ''' call, and finally the IsAuthenticated test. The picture is uploaded after that.
    ''' </summary>
    Private Sub UploadPictureToService(ByVal FileName As String, ByVal Title As String, ByVal Description As String, ByVal Tags As String)
        Dim PhotoID As String
        Dim AuthToken As String

        Select Case _Settings.CurrentPhotoService
            Case Settings.SupportedServiceList.Flickr
                AuthToken = _Settings.FlickrAuthToken
            Case Settings.SupportedServiceList.TwentyThreeHQ
                AuthToken = _Settings.TwentyThreeHQAuthToken
            Case Else
                MsgBox("Unsupported photo service selected...")
                Return
        End Select
        ' An empty stored token means the user has never signed in for this service, so the
        ' browser flow runs.
        If String.IsNullOrEmpty(AuthToken) Then AuthToken = GetServiceAuthToken()

        If String.IsNullOrEmpty(AuthToken) Then
            MsgBox("Unable to get your Authentication Token, so we're unable to upload. Don't know why this is happening at this point... Stupid Developer...")
            Exit Sub
        End If

        SetStatus("Checking Authentication Token")
        If Not IsAuthTokenValid(AuthToken) Then
            ' A stale stored token is replaced here, and GetServiceAuthToken also overwrites it in
            ' the settings.
            AuthToken = GetServiceAuthToken()
        End If

        ' Assigning to the WithEvents field hooks this instance's upload progress to
        ' _flickr_OnUploadProgress.
        _flickr = New Flickr(My.Resources.Resources.FlickrAPIKey, My.Resources.Resources.FlickrSharedSecret, AuthToken)
        _flickr.CurrentService = GetPhotoService()

        'Get any proxy information and, if present, set it
        Dim proxy As Net.WebProxy = WindowsLive.Writer.Api.PluginHttpRequest.GetWriterProxy
        If proxy IsNot Nothing Then _flickr.Proxy = proxy

        'Make sure we're still authenticated
        If Not _flickr.IsAuthenticated Then
            'Get the authentication token (will redirect to browser
            AuthToken = GetServiceAuthToken()
            ' The new token is set on the existing instance, which keeps the event wiring in
            ' place.
            _flickr.AuthToken = AuthToken
        End If

        'Upload Picture
        SetStatus("Uploading now...")
        PhotoID = _flickr.UploadPicture(FileName, Title, Description, Tags, True, False, False)
        SetStatus("Uploaded as PhotoID " + PhotoID)
        ' This is set only after UploadPicture returns, so a thrown exception leaves it Nothing
        ' and keeps the dialog open.
        _UploadedPicture = New UploadedPicture(PhotoID, FileName, _Settings.CurrentPhotoService)
    End Sub

    ''' <summary>
    ''' Passing False locks every input and both buttons and shows the uploading label, and passing
    ''' True undoes it.
    ''' </summary>
    Private Sub EnableControls(ByVal enable As Boolean)
        Me.Cancel_Button.Enabled = enable
        Me.UploadButton.Enabled = enable
        Me.UploadingLabel.Visible = Not enable
        ' Disabling the panel locks every input field and the service choice while the upload
        ' runs.
        Me.TableLayoutPanel2.Enabled = enable
    End Sub

    Private Sub FileSelected()
        ' A path that does not exist is ignored, and the preview and remembered folder keep their
        ' previous values.
        If System.IO.File.Exists(FilePicker1.Filepath) Then
            Me.UploadButton.Enabled = True
            _Settings.LastFolderUsed = System.IO.Path.GetDirectoryName(FilePicker1.Filepath)
            Me.PictureBox1.ImageLocation = Me.FilePicker1.Filepath
        End If
    End Sub

    ''' <summary>
    ''' Sets the value of the thumb in the progress bar
    ''' </summary>
    ''' <param name="Value">Integer setting the value to</param>
    ''' <remarks></remarks>
    Private Sub SetProgressValue(ByVal Value As Integer)
        ' Invoke is synchronous, so the worker waits until the UI thread has applied the value.
        If Me.InvokeRequired Then
            Dim d As New SetProgressValueDelegate(AddressOf SetProgressValue)
            Me.Invoke(d, New Object() {Value})
        Else
            ' Clamping keeps the value from going over Maximum. For example, with Maximum 1000 a
            ' reported 1200 sets the bar to 1000.
            If Value <= Me.ToolStripProgressBar1.Maximum Then
                Me.ToolStripProgressBar1.Value = Value
            Else
                Me.ToolStripProgressBar1.Value = Me.ToolStripProgressBar1.Maximum
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the status message shown to the user
    ''' </summary>
    ''' <param name="Message">String containing the Status message</param>
    ''' <remarks></remarks>
    Private Sub SetStatus(ByVal Message As String)
        ' This uses the same marshalling pattern as SetProgressValue, so it can be called from
        ' either thread.
        If Me.InvokeRequired Then
            Dim d As New SetStatusDelegate(AddressOf SetStatus)
            Me.Invoke(d, New Object() {Message})
        Else
            Me.ToolStripStatusLabel1.Text = Message
        End If
    End Sub
End Class
