' The Writer host's part for the Picture Post plug-in, and no more: it loads the plug-ins from its
' Plugins folder in an AppDomain of their own, as the host does, opens the one on its Insert menu,
' and prints what that plug-in would insert into the post.
Imports System.IO
Imports System.Reflection
Imports WindowsLive.Writer.Api

Module WriterHost

    ''' <summary>
    ''' The plug-in's options, kept for this run.
    ''' </summary>
    Private Class RunProperties
        Implements IProperties

        Private ReadOnly _values As New Dictionary(Of String, String)

        Public Function GetString(ByVal key As String, ByVal defaultValue As String) As String Implements IProperties.GetString
            Dim value As String = Nothing
            Return If(_values.TryGetValue(key, value), value, defaultValue)
        End Function

        Public Sub SetString(ByVal key As String, ByVal value As String) Implements IProperties.SetString
            _values(key) = value
        End Sub
    End Class

    Sub Main()
        ' Paths in Plugins are taken from the host's folder.
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        Dim setup As New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .PrivateBinPath = "Plugins"}
        AppDomain.CreateDomain("Plugins", Nothing, setup).DoCallBack(AddressOf InsertContent)
    End Sub

    Private Sub InsertContent()
        For Each file As String In Directory.GetFiles("Plugins", "*.dll")
            For Each source As Type In Assembly.Load(AssemblyName.GetAssemblyName(file)).GetExportedTypes
                Dim plugin As WriterPluginAttribute = CType(Attribute.GetCustomAttribute(source, GetType(WriterPluginAttribute)), WriterPluginAttribute)
                Dim menu As InsertableContentSourceAttribute = CType(Attribute.GetCustomAttribute(source, GetType(InsertableContentSourceAttribute)), InsertableContentSourceAttribute)
                If plugin Is Nothing OrElse menu Is Nothing OrElse Not GetType(ContentSource).IsAssignableFrom(source) Then Continue For

                Console.WriteLine("Plug-in: " & plugin.Name & "; Insert menu: " & menu.MenuText)
                Dim content As ContentSource = CType(Activator.CreateInstance(source), ContentSource)
                content.Initialize(New RunProperties)
                Dim html As String = Nothing
                Console.WriteLine(content.CreateContent(Nothing, html).ToString)
                Console.WriteLine(html)
            Next
        Next
    End Sub

End Module
