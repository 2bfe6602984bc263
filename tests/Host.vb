Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' Serves a copy of stubs/host on a loopback port of the test's own, its feeds pointed at that
' port; a path in Redirects answers 302 to another path, as some podcast hosts do, and with
' Chunked set files go chunked, without their length.
Public NotInheritable Class Host
    Implements IDisposable

    ''' <summary>
    ''' A fresh temp folder for each host, removed on Dispose.
    ''' </summary>
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cybetor-host-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Url As String
    ''' <summary>
    ''' Keys are request paths with their leading slash, such as /ch2/two.mp3; values are target
    ''' paths, whose leading slash is trimmed before they are joined to Url.
    ''' </summary>
    Public ReadOnly Redirects As New Dictionary(Of String, String)
    ''' <summary>
    ''' Every requested path is recorded under a lock, as the serving thread adds to the list while
    ''' a test reads it.
    ''' </summary>
    Public ReadOnly Fetched As New List(Of String)
    Public Chunked As Boolean
    Private ReadOnly listener As New HttpListener()

    Public Sub New()
        ' Port 0 asks the system for a free loopback port; the probe is stopped so HttpListener
        ' can take that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim stubs As String = Path.Combine(App.AppDir, "host")
        For Each source As String In Directory.GetFiles(stubs, "*", SearchOption.AllDirectories)
            Dim target As String = Dir & source.Substring(stubs.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            ' Each stub is copied as text with the fixed stub address swapped for this host's Url,
            ' so the feeds point here.
            File.WriteAllText(target, File.ReadAllText(source).Replace("http://127.0.0.1:8000/", Url))
        Next
        listener.Prefixes.Add(Url)
        listener.Start()
        Dim serving As New Thread(AddressOf Serve)
        serving.IsBackground = True
        serving.Start()
    End Sub

    Private Sub Serve()
        Do While listener.IsListening
            Dim context As HttpListenerContext
            Try
                ' GetContext throws once Dispose closes the listener, which ends the loop and the
                ' thread.
                context = listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim asked As String = context.Request.Url.AbsolutePath
            Dim file As String = Dir & asked
            SyncLock Fetched
                Fetched.Add(asked)
            End SyncLock
            If Redirects.ContainsKey(asked) Then
                context.Response.Redirect(Url & Redirects(asked).TrimStart("/"c))
            ElseIf IO.File.Exists(file) Then
                Dim body As Byte() = IO.File.ReadAllBytes(file)
                ' Without ContentLength64 the listener sends the body chunked.
                If Not Chunked Then context.Response.ContentLength64 = body.Length
                context.Response.OutputStream.Write(body, 0, body.Length)
            Else
                context.Response.StatusCode = 404
            End If
            ' Closing each response sends it, the 302 and 404 cases included.
            context.Response.Close()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
        Directory.Delete(Dir, True)
    End Sub
End Class
