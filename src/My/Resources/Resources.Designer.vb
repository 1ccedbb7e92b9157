Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WLWPicturePost.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BlogURL() As String
            Get
                Return ResourceManager.GetString("BlogURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CodeplexURL() As String
            Get
                Return ResourceManager.GetString("CodeplexURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlickrAPIKey() As String
            Get
                Return ResourceManager.GetString("FlickrAPIKey", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to http://flickrnet.codeplex.com.
        '''</summary>
        Friend ReadOnly Property FlickrNetURL() As String
            Get
                Return ResourceManager.GetString("FlickrNetURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlickrSharedSecret() As String
            Get
                Return ResourceManager.GetString("FlickrSharedSecret", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to http://www.flickr.com/.
        '''</summary>
        Friend ReadOnly Property FlickrURL() As String
            Get
                Return ResourceManager.GetString("FlickrURL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to http://www.23hq.com/.
        '''</summary>
        Friend ReadOnly Property TwentyThreeHQURL() As String
            Get
                Return ResourceManager.GetString("TwentyThreeHQURL", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
