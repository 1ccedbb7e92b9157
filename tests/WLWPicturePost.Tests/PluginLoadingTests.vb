Imports System.IO
Imports System.Runtime.CompilerServices

''' <summary>
''' The plug-in as the host installs and loads it (job 12).
''' </summary>
Public Class PluginLoadingTests

    <Fact>
    Public Sub PluginInPlugins_FindsFlickrNetInItsOwnFolder()
        ' The host's folder: the plug-in in Plugins, what it references in Plugins\WLWPicturePost.
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        ' A new folder under the temp path plays the host's install folder, so each run starts
        ' empty and nothing left from an earlier run can be found by accident.
        Dim hostFolder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Dim plugins As String = Path.Combine(hostFolder, "Plugins")
        Directory.CreateDirectory(Path.Combine(plugins, "WLWPicturePost"))
        ' The test assembly and xunit go next to the host folder's root so that the new domain can
        ' load the type whose method DoCallBack runs there.
        For Each file As String In {"WindowsLive.Writer.Api.dll", "WLWPicturePost.Tests.dll", "xunit.core.dll", "xunit.abstractions.dll"}
            System.IO.File.Copy(Path.Combine(bin, file), Path.Combine(hostFolder, file))
        Next
        ' The plug-in and the System assemblies go into Plugins, the domain's PrivateBinPath, so
        ' they are probed. FlickrNet goes only into Plugins\WLWPicturePost, which is never probed,
        ' so the test passes only if the plug-in resolves it from its own folder.
        For Each file As String In Directory.GetFiles(bin, "System.*.dll").Concat({Path.Combine(bin, "WLWPicturePost.dll")})
            System.IO.File.Copy(file, Path.Combine(plugins, Path.GetFileName(file)))
        Next
        System.IO.File.Copy(Path.Combine(bin, "FlickrNet.dll"), Path.Combine(plugins, "WLWPicturePost", "FlickrNet.dll"))

        Dim current As String = Directory.GetCurrentDirectory
        ' The host's folder is made the working folder while the domain runs. Finally puts the old
        ' folder back, because other tests depend on it.
        Directory.SetCurrentDirectory(hostFolder)
        Try
            Dim domain As AppDomain = AppDomain.CreateDomain("Plugins", Nothing, New AppDomainSetup With {.ApplicationBase = hostFolder, .PrivateBinPath = "Plugins"})
            ' The callback runs inside the new domain, and its results come back only as strings
            ' that it stores with SetData.
            domain.DoCallBack(AddressOf OpenPicturePost)
            ' The reported location is passed through GetFullPath so it can be compared with the
            ' path built by Path.Combine, whatever separators it was given in.
            Assert.Equal(Path.Combine(plugins, "WLWPicturePost", "FlickrNet.dll"), Path.GetFullPath(CStr(domain.GetData("FlickrNet")).Replace("\", "/")))
            Assert.Equal(Path.Combine(plugins, "WLWPicturePost.dll"), CStr(domain.GetData("WLWPicturePost")))
            AppDomain.Unload(domain)
        Finally
            Directory.SetCurrentDirectory(current)
        End Try
    End Sub

    ''' <summary>
    ''' In the host's domain: the plug-in's dialog is made, then FlickrNet is needed.
    ''' </summary>
    Private Shared Sub OpenPicturePost()
        ' PicturePost is created before FlickrNet is touched, so the assembly is resolved in the
        ' order the host needs.
        Using post As New PicturePost
            AppDomain.CurrentDomain.SetData("WLWPicturePost", post.GetType.Assembly.Location)
            AppDomain.CurrentDomain.SetData("FlickrNet", FlickrNetLocation())
        End Using
    End Sub

    ''' <summary>
    ''' With inlining off, FlickrNet's type is referenced only when this method is compiled, that
    ''' is, after the dialog exists, and not when OpenPicturePost is compiled.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Shared Function FlickrNetLocation() As String
        Return GetType(FlickrNet.Flickr).Assembly.Location
    End Function

End Class
