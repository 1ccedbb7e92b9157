Imports System.Drawing
Imports System.IO
Imports System.Net
Imports WindowsLive.Writer.Api

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the host: the plug-in's options, kept for one test.
''' </summary>
Friend Class HostProperties
    Implements IProperties

    Public ReadOnly Values As New Dictionary(Of String, String)

    Public Function GetString(ByVal key As String, ByVal defaultValue As String) As String Implements IProperties.GetString
        Return If(Values.ContainsKey(key), Values(key), defaultValue)
    End Function

    Public Sub SetString(ByVal key As String, ByVal value As String) Implements IProperties.SetString
        Values(key) = value
    End Sub
End Class

''' <summary>
''' What the tests share: the stand-in photo service, and pictures made for them.
''' </summary>
Friend Module TestHost

    Public Const ServiceUrl As String = "http://localhost:8124/"
    Private _service As Process

    ''' <summary>
    ''' Starts the stand-in photo service once, and makes the test's folder, which holds the
    ''' stand-in browser, the working folder: Mono's Process.Start finds Iexplore.exe there.
    ''' </summary>
    Public Sub StartPhotoService()
        If _service IsNot Nothing Then Return
        Environment.SetEnvironmentVariable("PHOTOSERVICE_URL", ServiceUrl)
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        _service = Process.Start(New ProcessStartInfo(Path.GetFullPath("PhotoService.exe")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        _service.StandardOutput.ReadLine()
        _service.StandardOutput.BaseStream.CopyToAsync(Stream.Null)
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() _service.Kill()
    End Sub

    ''' <summary>
    ''' Saves a picture of that size, in one colour, in a new folder, and returns its path.
    ''' </summary>
    Public Function MakePicture(ByVal width As Integer, ByVal height As Integer) As String
        Dim folder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, "picture.png")
        Using picture As New Bitmap(width, height), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.Red)
            picture.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    Public Function Download(ByVal url As String) As Byte()
        Using client As New WebClient
            Return client.DownloadData(url)
        End Using
    End Function

End Module

''' <summary>
''' Plays the user: each step waits until the form it is for is the one on top, then acts on it.
''' The steps run on the test's thread, inside the dialogs that the test opens. A dialog that no
''' step answers in time is closed, so that the test fails instead of waiting for ever.
''' </summary>
Friend Class User
    Implements IDisposable

    Private ReadOnly _steps As New Queue(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))
    Private WithEvents _timer As New Timer With {.Interval = 50}
    Private _waitingSince As Date = Date.Now
    Private _failure As Exception
    Private _pending As Boolean
    Private ReadOnly _acting As New HashSet(Of Form)
    Private _lastTop As Form

    Public Sub New()
        _timer.Start()
    End Sub

    ''' <summary>
    ''' When a form of type T is on top, does what the user does there.
    ''' </summary>
    Public Function [On](Of T As Form)(ByVal action As Action(Of T)) As User
        Return Add(Function(f) TypeOf f Is T, Sub(f) action(CType(f, T)))
    End Function

    ''' <summary>
    ''' Answers the file dialog: types the file's name and opens it, or cancels with Nothing.
    ''' Before that, sees the folder it opened in.
    ''' </summary>
    Public Function PickFile(ByVal file As String, Optional ByVal seeFolder As Action(Of String) = Nothing) As User
        Return Add(Function(f) f.GetType.Name = "DialogForm", _
            Sub(f)
                If seeFolder IsNot Nothing Then seeFolder(Find(Of Control)(f, Function(c) c.GetType.Name = "DirComboBox").Text)
                If file Is Nothing Then
                    Click(f, "Cancel")
                Else
                    Find(Of ComboBox)(f, Function(c) c.Focused).Text = file
                    Click(f, "Open")
                End If
            End Sub)
    End Function

    ''' <summary>
    ''' Reads the message box that comes up into messages, and presses OK.
    ''' </summary>
    Public Function ReadMessage(ByVal messages As List(Of String)) As User
        Return Add(Function(f) f.GetType.Name = "MessageBoxForm", _
            Sub(f)
                messages.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                Click(f, "OK")
            End Sub)
    End Function

    Private Function Add(ByVal match As Func(Of Form, Boolean), ByVal action As Action(Of Form)) As User
        _steps.Enqueue(Tuple.Create(match, action))
        Return Me
    End Function

    ''' <summary>
    ''' A step runs from the dialog's own message loop, not from the timer's tick, so that the
    ''' dialogs it opens are answered by the steps after it; the next step for the same form
    ''' waits until it is over. A form is acted on once it has stayed on top for a tick, so that
    ''' a dialog that has just closed has handed back to the form under it.
    ''' </summary>
    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
        Dim settled As Boolean = top Is _lastTop
        _lastTop = top
        If top Is Nothing OrElse Not settled OrElse _pending OrElse _acting.Contains(top) Then Return
        If _steps.Count > 0 AndAlso _steps.Peek.Item1.Invoke(top) Then
            _pending = True
            Dim action As Action(Of Form) = _steps.Dequeue.Item2
            top.BeginInvoke(New MethodInvoker(Sub() Act(action, top)))
        ElseIf (Date.Now - _waitingSince).TotalSeconds > 30 Then
            top.Close()
        End If
    End Sub

    Private Sub Act(ByVal action As Action(Of Form), ByVal top As Form)
        _pending = False
        _acting.Add(top)
        Try
            action(top)
        Catch ex As Exception
            _failure = If(_failure, ex)
            top.Close()
        End Try
        _acting.Remove(top)
        _waitingSince = Date.Now
    End Sub

    ''' <summary>
    ''' Raises what a click on the title bar's help button or on a link raises.
    ''' </summary>
    Public Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType.GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Public Shared Sub Click(ByVal parent As Control, ByVal text As String)
        Find(Of Button)(parent, Function(b) b.Text = text).PerformClick()
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso match(CType(child, T)) Then Return CType(child, T)
            Dim found As T = Find(child, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Fails when a step failed, or was never taken.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
        If _failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(_failure).Throw()
        Assert.Equal(0, _steps.Count)
    End Sub
End Class
