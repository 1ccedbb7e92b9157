''' <summary>
''' What the plug-in keeps in the host's options.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub Settings_KeepTheServiceAsItsNumber_AndFallBackWhenNothingIsSaved()
        Dim host As New HostProperties
        Dim settings As New Settings(host)
        ' With nothing saved, the service falls back to Flickr and the folder to My Pictures.
        Assert.Equal(Settings.SupportedServiceList.Flickr, settings.CurrentPhotoService)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), settings.LastFolderUsed)
        settings.CurrentPhotoService = Settings.SupportedServiceList.TwentyThreeHQ
        ' The enum is stored as its number, so TwentyThreeHQ is saved as "1", and a new Settings
        ' on the same host reads it back.
        Assert.Equal("1", host.Values("PicturePostLastServiceUsed"))
        Assert.Equal(Settings.SupportedServiceList.TwentyThreeHQ, New Settings(host).CurrentPhotoService)
    End Sub

End Class
