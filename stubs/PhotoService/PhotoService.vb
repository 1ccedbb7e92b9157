' Stand-in for the Flickr and 23HQ web services, which can't be reached from here: a small HTTP
' server on this machine, one store per service (flickr/ and 23hq/), kept in memory. It answers
' what the FlickrNet stand-in asks (stubs/FlickrNet): frobs, the authorization page, tokens,
' uploads, photo info, photo pages and the photos' bytes. Settings: PHOTOSERVICE_URL, the address
' it listens on (http://localhost:8123/); PHOTOSERVICE_USER, the signed-in user (writer).
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Linq

Module PhotoService

    ' The key and secret the plug-in's resources hold (src/My/Resources/Resources.resx).
    Private Const ApiKey As String = "standin-api-key"
    Private Const SharedSecret As String = "standin-shared-secret"

    Private Class Photo
        Public Id, Secret, Owner, Title, Description, Tags As String
        Public Bytes() As Byte
    End Class

    Private Class Store
        ''' <summary>Each frob handed out, with the user who approved it, or Nothing.</summary>
        Public Frobs As New Dictionary(Of String, String)
        ''' <summary>Each token issued, with its user.</summary>
        Public Tokens As New Dictionary(Of String, String)
        Public Photos As New Dictionary(Of String, Photo)
    End Class

    Private ReadOnly Stores As New Dictionary(Of String, Store) From {{"flickr", New Store}, {"23hq", New Store}}
    ''' <summary>The last photo id given out by either service, started from the clock so that ids don't repeat after a restart.</summary>
    Private LastPhotoId As Long = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds
    Private UserName As String
    Private Root As String

    Sub Main()
        Root = If(Environment.GetEnvironmentVariable("PHOTOSERVICE_URL"), "http://localhost:8123/")
        UserName = If(Environment.GetEnvironmentVariable("PHOTOSERVICE_USER"), "writer")
        Dim listener As New HttpListener
        listener.Prefixes.Add(Root)
        listener.Start()
        Console.WriteLine("Photo service on " & Root & ", signed in as " & UserName)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Serve(context)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Serve(ByVal context As HttpListenerContext)
        ' <service>/<what>/...: the path after the address listened on.
        Dim parts() As String = context.Request.Url.AbsolutePath.Substring(New Uri(Root).AbsolutePath.Length).Split("/"c)
        Dim service As String = parts(0)
        Dim query As Specialized.NameValueCollection = context.Request.QueryString
        If Not Stores.ContainsKey(service) OrElse parts.Length < 3 Then
            context.Response.StatusCode = 404
            Return
        End If
        Dim store As Store = Stores(service)

        If parts(1) = "photos" AndAlso parts.Length = 3 Then
            ServePhoto(context, store, parts(2))
        ElseIf parts(1) = "photos" Then
            ServePage(context, store, parts(3))
        ElseIf parts(1) = "services" AndAlso Not IsSigned(query) Then
            Reply(context, Fail(96, "Invalid signature"))
        ElseIf parts(2) = "auth" Then
            ' The user, signed in, lets the key use this frob.
            If Not store.Frobs.ContainsKey(query("frob")) Then
                Reply(context, Fail(108, "Invalid frob"))
            Else
                ' Any GET of this page with a known frob approves it for UserName at once, where
                ' Flickr first asks the user to sign in and to confirm the permission.
                store.Frobs(query("frob")) = UserName
                Write(context, "text/html", Encoding.UTF8.GetBytes("<html><body>Picture Post may now upload to the photos of " & UserName & ".</body></html>"))
            End If
        ElseIf parts(2) = "upload" Then
            Reply(context, Upload(context.Request, store, query))
        ElseIf parts(2) = "rest" Then
            Reply(context, CallMethod(store, service, query))
        Else
            context.Response.StatusCode = 404
        End If
    End Sub

    Private Function CallMethod(ByVal store As Store, ByVal service As String, ByVal query As Specialized.NameValueCollection) As XElement
        Select Case query("method")
            Case "flickr.auth.getFrob"
                Dim frob As String = NewSecret()
                store.Frobs.Add(frob, Nothing)
                Return Ok(New XElement("frob", frob))
            Case "flickr.auth.getToken"
                Dim frob As String = If(query("frob"), "")
                If Not store.Frobs.ContainsKey(frob) OrElse store.Frobs(frob) Is Nothing Then Return Fail(108, "Invalid frob")
                Dim token As String = NewSecret()
                store.Tokens.Add(token, store.Frobs(frob))
                store.Frobs.Remove(frob)
                Return AuthAnswer(token)
            Case "flickr.auth.checkToken"
                Dim token As String = If(query("auth_token"), "")
                If Not store.Tokens.ContainsKey(token) Then Return Fail(98, "Invalid auth token")
                ' Only the token is answered; Flickr's checkToken also returns the permissions and
                ' the user's id and name.
                Return AuthAnswer(token)
            Case "flickr.photos.getInfo"
                Dim photo As Photo = Nothing
                If Not store.Photos.TryGetValue(If(query("photo_id"), ""), photo) Then Return Fail(1, "Photo not found")
                ' Only the id, secret, owner, title and one page address are answered; Flickr's
                ' getInfo also gives the description, tags, dates and more.
                Return Ok(New XElement("photo", New XAttribute("id", photo.Id), New XAttribute("secret", photo.Secret), _
                                       New XElement("owner", New XAttribute("username", photo.Owner)), _
                                       New XElement("title", photo.Title), _
                                       New XElement("urls", New XElement("url", PageUrl(service, photo)))))
            Case Else
                Return Fail(112, "Method not found")
        End Select
    End Function

    Private Function Upload(ByVal request As HttpListenerRequest, ByVal store As Store, ByVal query As Specialized.NameValueCollection) As XElement
        Dim owner As String = Nothing
        If Not store.Tokens.TryGetValue(If(query("auth_token"), ""), owner) Then Return Fail(98, "Invalid auth token")
        ' The whole request body is kept as the picture, and its details come from the query
        ' string; Flickr takes an upload as a multipart form post, with the file and the signed
        ' fields in the body.
        Dim body As New MemoryStream
        request.InputStream.CopyTo(body)
        LastPhotoId += 1
        Dim photo As New Photo With {.Id = LastPhotoId.ToString, .Secret = NewSecret().Substring(0, 10), .Owner = owner, _
                                     .Title = query("title"), .Description = query("description"), .Tags = query("tags"), .Bytes = body.ToArray}
        store.Photos.Add(photo.Id, photo)
        Console.WriteLine("Stored photo " & photo.Id & " (" & photo.Bytes.Length & " bytes) for " & owner)
        Return Ok(New XElement("photoid", photo.Id))
    End Function

    ''' <summary>
    ''' photos/&lt;id&gt;_&lt;secret&gt;&lt;size&gt;.jpg: every size serves the file as it was uploaded.
    ''' </summary>
    Private Sub ServePhoto(ByVal context As HttpListenerContext, ByVal store As Store, ByVal name As String)
        Dim parts() As String = name.Split("_"c, "."c)
        Dim photo As Photo = Nothing
        If store.Photos.TryGetValue(parts(0), photo) AndAlso parts.Length > 2 AndAlso parts(1) = photo.Secret Then
            Write(context, "image/jpeg", photo.Bytes)
        Else
            context.Response.StatusCode = 404
        End If
    End Sub

    ''' <summary>
    ''' photos/&lt;user&gt;/&lt;id&gt;/: the photo's page, with its title, description and tags.
    ''' </summary>
    Private Sub ServePage(ByVal context As HttpListenerContext, ByVal store As Store, ByVal id As String)
        Dim photo As Photo = Nothing
        If Not store.Photos.TryGetValue(id, photo) Then
            context.Response.StatusCode = 404
            Return
        End If
        Dim page As New XElement("html", New XElement("body", New XElement("h1", photo.Title), New XElement("p", photo.Description), _
                                                      New XElement("p", "Tags: " & photo.Tags)))
        Write(context, "text/html", Encoding.UTF8.GetBytes(page.ToString))
    End Sub

    Private Function PageUrl(ByVal service As String, ByVal photo As Photo) As String
        Return Root & service & "/photos/" & photo.Owner & "/" & photo.Id & "/"
    End Function

    ''' <summary>
    ''' A call is signed when api_key is the plug-in's and api_sig is the MD5 of the shared secret
    ''' followed by every other name and value, by name.
    ''' </summary>
    Private Function IsSigned(ByVal query As Specialized.NameValueCollection) As Boolean
        If query("api_key") <> ApiKey Then Return False
        Dim names As New List(Of String)(query.AllKeys)
        names.Remove("api_sig")
        names.Sort(StringComparer.Ordinal)
        Dim signed As New StringBuilder(SharedSecret)
        For Each name As String In names
            signed.Append(name).Append(query(name))
        Next
        Using md5 As MD5 = MD5.Create()
            Dim hash() As Byte = md5.ComputeHash(Encoding.UTF8.GetBytes(signed.ToString))
            Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant = query("api_sig")
        End Using
    End Function

    Private Function AuthAnswer(ByVal token As String) As XElement
        Return Ok(New XElement("auth", New XElement("token", token)))
    End Function

    Private Function NewSecret() As String
        Return Guid.NewGuid.ToString("N")
    End Function

    Private Function Ok(ByVal content As XElement) As XElement
        Return New XElement("rsp", New XAttribute("stat", "ok"), content)
    End Function

    Private Function Fail(ByVal code As Integer, ByVal message As String) As XElement
        Return New XElement("rsp", New XAttribute("stat", "fail"), New XElement("err", New XAttribute("code", code), New XAttribute("msg", message)))
    End Function

    Private Sub Reply(ByVal context As HttpListenerContext, ByVal rsp As XElement)
        Write(context, "text/xml", Encoding.UTF8.GetBytes(rsp.ToString))
    End Sub

    Private Sub Write(ByVal context As HttpListenerContext, ByVal contentType As String, ByVal bytes() As Byte)
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

End Module
