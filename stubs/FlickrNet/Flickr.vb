' Stand-in for the FlickrNet library, which no registry here serves. Own code written from what
' WLWPicturePost calls, and only that: it signs in, uploads and reads photo info over HTTP against
' the photo service that CurrentService names. The services' address is the setting
' PHOTOSERVICE_URL (an environment variable), http://localhost:8123/ when it is not set; Flickr
' is served under flickr/ and 23HQ under 23hq/ (see stubs/PhotoService).
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Linq

Namespace FlickrNet

    Public Enum SupportedService
        Flickr = 0
        TwentyThreeHQ = 2
    End Enum

    Public Enum AuthLevel
        Write
    End Enum

    Public Class Auth
        Public Token As String
    End Class

    Public Class Owner
        Public UserName As String
    End Class

    Public Class PhotoInfo
        Public PhotoId As String
        Public Title As String
        Public WebUrl As String
        Public Owner As New Owner
        Public SquareThumbnailUrl As String
        Public ThumbnailUrl As String
        Public SmallUrl As String
        Public MediumUrl As String
        Public LargeUrl As String
    End Class

    Public Class UploadProgressEventArgs
        Inherits EventArgs
        ''' <summary>The bytes of the file sent so far.</summary>
        Public Bytes As Integer
        Public UploadComplete As Boolean
    End Class

    ''' <summary>
    ''' An error that the service answered.
    ''' </summary>
    Public Class FlickrException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class Flickr
        Private _apiKey As String
        Private _sharedSecret As String

        Public CurrentService As SupportedService = SupportedService.Flickr
        Public Proxy As IWebProxy
        Public AuthToken As String

        Public Event OnUploadProgress As EventHandler(Of UploadProgressEventArgs)

        Public Sub New(ByVal apiKey As String, ByVal sharedSecret As String)
            Me.New(apiKey, sharedSecret, Nothing)
        End Sub

        Public Sub New(ByVal apiKey As String, ByVal sharedSecret As String, ByVal authToken As String)
            _apiKey = apiKey
            _sharedSecret = sharedSecret
            Me.AuthToken = authToken
        End Sub

        ''' <summary>
        ''' True once a token is held; whether the service still takes it is AuthCheckToken's part.
        ''' </summary>
        Public ReadOnly Property IsAuthenticated() As Boolean
            Get
                Return Not String.IsNullOrEmpty(AuthToken)
            End Get
        End Property

        Public Function AuthGetFrob() As String
            Return CallMethod("flickr.auth.getFrob").Element("frob").Value
        End Function

        ''' <summary>
        ''' The address of the service's page where the user lets this key use the frob.
        ''' </summary>
        Public Function AuthCalcUrl(ByVal frob As String, ByVal level As AuthLevel) As String
            Return ServiceUrl() & "services/auth/?" & Sign("frob", frob, "perms", level.ToString.ToLowerInvariant)
        End Function

        Public Function AuthGetToken(ByVal frob As String) As Auth
            Return ReadAuth(CallMethod("flickr.auth.getToken", "frob", frob))
        End Function

        Public Function AuthCheckToken(ByVal token As String) As Auth
            Return ReadAuth(CallMethod("flickr.auth.checkToken", "auth_token", token))
        End Function

        ''' <summary>
        ''' Sends the file with its details and returns the new photo's id. OnUploadProgress is
        ''' raised as the file goes out, and once more when all of it is sent.
        ''' </summary>
        Public Function UploadPicture(ByVal fileName As String, ByVal title As String, ByVal description As String, ByVal tags As String, _
                                      ByVal isPublic As Boolean, ByVal isFamily As Boolean, ByVal isFriend As Boolean) As String
            Dim query As String = Sign("auth_token", AuthToken, "title", title, "description", description, "tags", tags, _
                                       "is_public", Flag(isPublic), "is_family", Flag(isFamily), "is_friend", Flag(isFriend))
            Dim request As HttpWebRequest = NewRequest(ServiceUrl() & "services/upload/?" & query)
            request.Method = "POST"
            request.ContentType = "application/octet-stream"
            request.AllowWriteStreamBuffering = False
            Using file As FileStream = System.IO.File.OpenRead(fileName)
                request.ContentLength = file.Length
                Using body As Stream = request.GetRequestStream()
                    Dim buffer(8191) As Byte
                    Dim sent As Integer = 0
                    Dim count As Integer = file.Read(buffer, 0, buffer.Length)
                    While count > 0
                        body.Write(buffer, 0, count)
                        sent += count
                        RaiseEvent OnUploadProgress(Me, New UploadProgressEventArgs With {.Bytes = sent})
                        count = file.Read(buffer, 0, buffer.Length)
                    End While
                End Using
            End Using
            RaiseEvent OnUploadProgress(Me, New UploadProgressEventArgs With {.UploadComplete = True})
            Return Answer(request).Element("photoid").Value
        End Function

        Public Function PhotosGetInfo(ByVal photoId As String) As PhotoInfo
            Dim photo As XElement = CallMethod("flickr.photos.getInfo", "photo_id", photoId, "auth_token", AuthToken).Element("photo")
            ' Images are kept at photos/<id>_<secret><size>.jpg, the sizes as Flickr names them.
            Dim image As String = ServiceUrl() & "photos/" & photoId & "_" & photo.Attribute("secret").Value
            Dim info As New PhotoInfo
            info.PhotoId = photo.Attribute("id").Value
            info.Title = photo.Element("title").Value
            info.WebUrl = photo.Element("urls").Element("url").Value
            info.Owner.UserName = photo.Element("owner").Attribute("username").Value
            info.SquareThumbnailUrl = image & "_s.jpg"
            info.ThumbnailUrl = image & "_t.jpg"
            info.SmallUrl = image & "_m.jpg"
            info.MediumUrl = image & ".jpg"
            info.LargeUrl = image & "_b.jpg"
            Return info
        End Function

        Private Function ServiceUrl() As String
            Dim root As String = Environment.GetEnvironmentVariable("PHOTOSERVICE_URL")
            If String.IsNullOrEmpty(root) Then root = "http://localhost:8123/"
            If CurrentService = SupportedService.TwentyThreeHQ Then Return root & "23hq/"
            Return root & "flickr/"
        End Function

        Private Shared Function Flag(ByVal value As Boolean) As String
            Return If(value, "1", "0")
        End Function

        Private Shared Function ReadAuth(ByVal answer As XElement) As Auth
            Return New Auth With {.Token = answer.Element("auth").Element("token").Value}
        End Function

        Private Function CallMethod(ByVal method As String, ByVal ParamArray parameters() As String) As XElement
            Dim all As New List(Of String)(parameters)
            all.InsertRange(0, {"method", method})
            Return Answer(NewRequest(ServiceUrl() & "services/rest/?" & Sign(all.ToArray)))
        End Function

        ''' <summary>
        ''' Builds the query from name, value pairs (empty values left out) with api_key, and signs
        ''' it: api_sig is the MD5 of the shared secret followed by every name and value, by name.
        ''' </summary>
        Private Function Sign(ByVal ParamArray pairs() As String) As String
            Dim parameters As New SortedDictionary(Of String, String)(StringComparer.Ordinal)
            parameters("api_key") = _apiKey
            For i As Integer = 0 To pairs.Length - 2 Step 2
                If Not String.IsNullOrEmpty(pairs(i + 1)) Then parameters(pairs(i)) = pairs(i + 1)
            Next
            Dim signed As New StringBuilder(_sharedSecret)
            Dim query As New StringBuilder
            For Each pair As KeyValuePair(Of String, String) In parameters
                signed.Append(pair.Key).Append(pair.Value)
                query.Append(pair.Key).Append("=").Append(Uri.EscapeDataString(pair.Value)).Append("&")
            Next
            Using md5 As MD5 = MD5.Create()
                Dim hash() As Byte = md5.ComputeHash(Encoding.UTF8.GetBytes(signed.ToString))
                Return query.Append("api_sig=").Append(BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant).ToString
            End Using
        End Function

        Private Function NewRequest(ByVal url As String) As HttpWebRequest
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            If Proxy IsNot Nothing Then request.Proxy = Proxy
            Return request
        End Function

        ''' <summary>
        ''' Reads the service's &lt;rsp&gt;; a failed one is thrown as FlickrException.
        ''' </summary>
        Private Shared Function Answer(ByVal request As HttpWebRequest) As XElement
            Dim rsp As XElement
            Using response As WebResponse = request.GetResponse()
                rsp = XElement.Load(response.GetResponseStream())
            End Using
            If rsp.Attribute("stat").Value <> "ok" Then
                Throw New FlickrException(rsp.Element("err").Attribute("msg").Value)
            End If
            Return rsp
        End Function
    End Class

End Namespace
