' Stand-in for the Writer host's plug-in API (namespace WindowsLive.Writer.Api), which no registry
' serves. It holds only what WLWPicturePost calls; the host itself is not rebuilt here.
Imports System.Net
Imports System.Windows.Forms

Namespace WindowsLive.Writer.Api

    ''' <summary>
    ''' Marks a class as a Writer plug-in, with the name and details the host shows for it.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public NotInheritable Class WriterPluginAttribute
        Inherits Attribute

        Public ReadOnly Id As String
        Public ReadOnly Name As String
        Public ImagePath As String
        Public HasEditableOptions As Boolean
        Public PublisherUrl As String
        Public Description As String

        Public Sub New(ByVal id As String, ByVal name As String)
            Me.Id = id
            Me.Name = name
        End Sub
    End Class

    ''' <summary>
    ''' Puts the content source on the host's Insert menu under MenuText.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public NotInheritable Class InsertableContentSourceAttribute
        Inherits Attribute

        Public ReadOnly MenuText As String

        Public Sub New(ByVal menuText As String)
            Me.MenuText = menuText
        End Sub
    End Class

    ''' <summary>
    ''' The plug-in's saved options, kept by the host.
    ''' </summary>
    Public Interface IProperties
        Function GetString(ByVal key As String, ByVal defaultValue As String) As String
        Sub SetString(ByVal key As String, ByVal value As String)
    End Interface

    ''' <summary>
    ''' A plug-in that makes new content for a post.
    ''' </summary>
    Public MustInherit Class ContentSource

        Private _options As IProperties

        Public ReadOnly Property Options() As IProperties
            Get
                Return _options
            End Get
        End Property

        Public Overridable Sub Initialize(ByVal pluginOptions As IProperties)
            _options = pluginOptions
        End Sub

        Public MustOverride Function CreateContent(ByVal dialogOwner As IWin32Window, ByRef newContent As String) As DialogResult

        Public Overridable Sub EditOptions(ByVal dialogOwner As IWin32Window)
        End Sub
    End Class

    Public NotInheritable Class PluginHttpRequest

        ''' <summary>
        ''' The proxy set in the host's options. This stand-in host has no proxy option, so none
        ''' is ever set.
        ''' </summary>
        Public Shared Function GetWriterProxy() As IWebProxy
            Return Nothing
        End Function
    End Class

End Namespace
