' Registers a Windows Live Writer content-source plugin. When the user inserts content, it opens
' the PicturePost dialog with the stored settings and returns that dialog's HTML to the editor.
' Initialize must run first so that _Settings wraps the plugin's option store before CreateContent
' uses it.
Imports WindowsLive.Writer.Api

<WriterPlugin("8FEFDED4-5D79-4925-85DE-65181856BE36", "Picture Post", ImagePath:="picture.png", HasEditableOptions:=False, PublisherUrl:="http://publisher.example/", Description:="Upload and post pictures")> _
<InsertableContentSource("Picture Post")> _
Public Class WLWPlugin
    Inherits ContentSource
    Dim _Settings As Settings

    Public Overrides Sub Initialize(ByVal pluginOptions As WindowsLive.Writer.Api.IProperties)
        MyBase.Initialize(pluginOptions)
        _Settings = New Settings(pluginOptions)
    End Sub

    Public Overrides Function CreateContent(ByVal dialogOwner As System.Windows.Forms.IWin32Window, ByRef newContent As String) As System.Windows.Forms.DialogResult
        Dim picNew As New PicturePost
        Dim dlgReturn As DialogResult = picNew.ShowDialog(dialogOwner, _Settings)
        If dlgReturn = DialogResult.OK Then
            ' An OK with empty HTML is reported as Cancel so nothing is inserted; on every path
            ' the dialog is disposed, and only after HTMLResult has been read.
            If picNew.HTMLResult.Length > 0 Then
                newContent = picNew.HTMLResult
                picNew.Dispose()
                Return (dlgReturn)
            Else
                picNew.Dispose()
                Return (DialogResult.Cancel)
            End If
        Else
            picNew.Dispose()
            Return (dlgReturn)
        End If
    End Function

    Public Overrides Sub EditOptions(ByVal dialogOwner As System.Windows.Forms.IWin32Window)
        'Do Nothing
    End Sub
End Class
