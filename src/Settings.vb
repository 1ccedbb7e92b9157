' Keeps the plugin's per-service auth tokens, last-used photo service and last-used folder in the
' host's IProperties store, each under its own fixed key. Every getter reads the store and falls
' back to the matching private field when the key has no value; every setter writes only to the
' store.
Imports WindowsLive.Writer.Api

Public Class Settings
    ''' <summary>
    ''' Supplied by the host through the constructor; all reads and writes go through it, so an
    ''' instance holds no copy of saved values.
    ''' </summary>
    Private _Settings As IProperties

#Region "Enums"
    Public Enum SupportedServiceList
        Flickr
        TwentyThreeHQ
    End Enum
#End Region

#Region "Private Constants"
    Private Const PROPERTYKEY_FlickrAuthToken As String = "PicturePostFlickrAuthToken"
    Private Const PROPERTYKEY_ZooomrAuthToken As String = "PicturePostZoomrAuthToken"
    Private Const PROPERTYKEY_TwentyThreeHQAuthToken As String = "PicturePostTwentyThreeHQAuthToken"
    Private Const PROPERTYKEY_LastServiceUsed As String = "PicturePostLastServiceUsed"
    Private Const PROPERTYKEY_LastFolderUsed As String = "PicturePostLastFolderUsed"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' These fields serve only as fallback values and are assigned nowhere else, so the tokens
    ''' default to Nothing, the service to Flickr and the folder to the current user's Pictures
    ''' directory.
    ''' </summary>
    Private _FlickrAuthToken As String
    Private _ZooomrAuthToken As String
    Private _TwentyThreeHQAuthToken As String
    Private _LastServiceUsed As SupportedServiceList = SupportedServiceList.Flickr
    Private _LastFolderUsed As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
#End Region

#Region "Constructor"
    Public Sub New(ByVal settings As IProperties)
        _Settings = settings
    End Sub
#End Region

#Region "Public Properties"

    Public Property CurrentPhotoService() As SupportedServiceList
        Get
            ' The enum passes through string storage: the setter hands Value to SetString, and the
            ' string read back is converted to the enum, with Flickr used when nothing is saved.
            Return _Settings.GetString(PROPERTYKEY_LastServiceUsed, _LastServiceUsed)
        End Get
        Set(ByVal Value As SupportedServiceList)
            _Settings.SetString(PROPERTYKEY_LastServiceUsed, Value)
        End Set
    End Property

    Public Property FlickrAuthToken() As String
        Get
            Return _Settings.GetString(PROPERTYKEY_FlickrAuthToken, _FlickrAuthToken)
        End Get
        Set(ByVal Value As String)
            _Settings.SetString(PROPERTYKEY_FlickrAuthToken, Value)
        End Set
    End Property

    Public Property ZooomrAuthToken() As String
        Get
            Return _Settings.GetString(PROPERTYKEY_ZooomrAuthToken, _ZooomrAuthToken)
        End Get
        Set(ByVal Value As String)
            _Settings.SetString(PROPERTYKEY_ZooomrAuthToken, Value)
        End Set
    End Property

    Public Property TwentyThreeHQAuthToken() As String
        Get
            Return _Settings.GetString(PROPERTYKEY_TwentyThreeHQAuthToken, _TwentyThreeHQAuthToken)
        End Get
        Set(ByVal Value As String)
            _Settings.SetString(PROPERTYKEY_TwentyThreeHQAuthToken, Value)
        End Set
    End Property

    Public Property LastFolderUsed() As String
        Get
            Return _Settings.GetString(PROPERTYKEY_LastFolderUsed, _LastFolderUsed)
        End Get
        Set(ByVal value As String)
            _Settings.SetString(PROPERTYKEY_LastFolderUsed, value)
        End Set
    End Property

#End Region
End Class
