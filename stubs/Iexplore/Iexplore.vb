' Stand-in for the web browser that the plug-in starts as "Iexplore.exe" to sign in: it visits
' the address it is given (an HTTP GET), prints it, and exits, as a user who approves the page
' and closes the browser would. Mono runs it by its bare name from the working folder, so it
' is kept there.
Imports System.Net

Module Iexplore

    Function Main(ByVal args() As String) As Integer
        Console.WriteLine("Visiting " & args(0))
        Using client As New WebClient
            Console.WriteLine(client.DownloadString(args(0)))
        End Using
        Return 0
    End Function

End Module
