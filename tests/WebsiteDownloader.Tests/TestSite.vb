Imports System.IO.Compression
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A small site served on 127.0.0.1 for one test: path to body, 404 for anything else. It also
''' answers as a proxy on ProxyPorts, so every request is recorded as "port target".
''' </summary>
Public Class TestSite
    Implements IDisposable
    Public ReadOnly Root As String
    Public ReadOnly ProxyPorts As New List(Of Integer)
    Public ReadOnly Pages As New Dictionary(Of String, Byte())
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
    Private ReadOnly listener As New HttpListener

    Public Sub New(Optional proxies As Integer = 0)
        Root = "http://127.0.0.1:" & FreePort() & "/"
        listener.Prefixes.Add(Root)
        For i = 1 To proxies
            ProxyPorts.Add(FreePort())
            listener.Prefixes.Add("http://127.0.0.1:" & ProxyPorts.Last & "/")
        Next
        listener.Start()
        listener.BeginGetContext(AddressOf Serve, Nothing)
        Directory.CreateDirectory(Folder)
    End Sub

    Default Public WriteOnly Property Page(path As String) As String
        Set(value As String)
            Pages(path) = Encoding.UTF8.GetBytes(value.Replace("{root}", Root))
        End Set
    End Property

    Public Shared Function Gzip(text As String) As Byte()
        Dim ms As New MemoryStream
        Using z As New GZipStream(ms, CompressionMode.Compress)
            Dim b = Encoding.UTF8.GetBytes(text)
            z.Write(b, 0, b.Length)
        End Using
        Return ms.ToArray
    End Function

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Sub Serve(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
            listener.BeginGetContext(AddressOf Serve, Nothing)
        Catch
            Return
        End Try
        SyncLock Requests
            Requests.Add(ctx.Request.LocalEndPoint.Port & " " & ctx.Request.RawUrl)
        End SyncLock
        Dim body As Byte() = Nothing
        If Pages.TryGetValue(ctx.Request.Url.AbsolutePath, body) Then
            ctx.Response.OutputStream.Write(body, 0, body.Length)
        Else
            ctx.Response.StatusCode = 404
        End If
        ctx.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class

''' <summary>
''' Reaches Form1's private routines and fields the way its own handlers and timers call them.
''' </summary>
Public Module FormAccess
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public Function Run(f As Object, name As String, ParamArray args As Object()) As Object
        Return f.GetType.GetMethod(name, Flags).Invoke(f, args)
    End Function

    Public Function Tick(f As Object, name As String) As Object
        Return Run(f, name, f, EventArgs.Empty)
    End Function

    Public Function Field(f As Object, name As String) As Object
        Return f.GetType.GetField(name, Flags).GetValue(f)
    End Function

    Public Sub SetField(f As Object, name As String, value As Object)
        f.GetType.GetField(name, Flags).SetValue(f, value)
    End Sub

    ''' <summary>
    ''' Prints every queued message into the panes, as Timer_debug does.
    ''' </summary>
    Public Sub Flush(f As Object)
        Do While Field(f, "listof_Debug").Count > 0
            Run(f, "output_debug_text")
        Loop
    End Sub

    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim limit = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > limit
            Thread.Sleep(20)
        Loop
        Assert.True(condition(), "timed out")
    End Sub
End Module
