Imports System.IO.Compression
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A small site served on 127.0.0.1 for one test: path to body, 404 for anything else. Proxies on
''' ProxyPorts answer "GET http://host/path" from the same pages. Every request is recorded as
''' "port target".
''' </summary>
Public Class TestSite
    Implements IDisposable
    Public ReadOnly Root As String
    Public ReadOnly ProxyPorts As New List(Of Integer)
    Public ReadOnly Pages As New Dictionary(Of String, Byte())
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
    Private ReadOnly listener As New HttpListener
    Private ReadOnly proxyListeners As New List(Of TcpListener)

    Public Sub New(Optional proxies As Integer = 0)
        Root = "http://127.0.0.1:" & FreePort() & "/"
        listener.Prefixes.Add(Root)
        listener.Start()
        listener.BeginGetContext(AddressOf Serve, Nothing)
        For i = 1 To proxies
            Dim proxy As New TcpListener(IPAddress.Loopback, 0)
            proxy.Start()
            proxyListeners.Add(proxy)
            ProxyPorts.Add(CType(proxy.LocalEndpoint, IPEndPoint).Port)
            proxy.BeginAcceptTcpClient(AddressOf Relay, proxy)
        Next
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' The folder the program names after the domain: "127.0.0.1:port/" becomes "127.0.0.1port".
    ''' </summary>
    Public ReadOnly Property DomainName As String
        Get
            Return Root.Substring(7).Replace(":", "").TrimEnd("/"c)
        End Get
    End Property

    Public Function Saved(ParamArray parts As String()) As String
        Return Path.Combine({Folder, DomainName}.Concat(parts).ToArray)
    End Function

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
        Dim body As Byte() = Find(ctx.Request.LocalEndPoint.Port, ctx.Request.RawUrl)
        If body Is Nothing Then
            ctx.Response.StatusCode = 404
        Else
            ctx.Response.OutputStream.Write(body, 0, body.Length)
        End If
        ctx.Response.Close()
    End Sub

    Private Sub Relay(ar As IAsyncResult)
        Dim proxy As TcpListener = ar.AsyncState
        Dim client As TcpClient
        Try
            client = proxy.EndAcceptTcpClient(ar)
            proxy.BeginAcceptTcpClient(AddressOf Relay, proxy)
        Catch
            Return
        End Try
        Using client
            Dim reader As New StreamReader(client.GetStream)
            Dim target As String = reader.ReadLine.Split(" "c)(1)
            Do While reader.ReadLine <> ""
            Loop
            Dim body As Byte() = Find(CType(proxy.LocalEndpoint, IPEndPoint).Port, target)
            Dim head As Byte() = Encoding.ASCII.GetBytes(If(body Is Nothing, "HTTP/1.1 404 Not Found", "HTTP/1.1 200 OK") & vbCrLf &
                "Content-Length: " & If(body Is Nothing, 0, body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            client.GetStream.Write(head, 0, head.Length)
            If body IsNot Nothing Then client.GetStream.Write(body, 0, body.Length)
        End Using
    End Sub

    Private Function Find(port As Integer, target As String) As Byte()
        SyncLock Requests
            Requests.Add(port & " " & target)
        End SyncLock
        Dim body As Byte() = Nothing
        Pages.TryGetValue(New Uri(New Uri(Root), target).AbsolutePath, body)
        Return body
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
        proxyListeners.ForEach(Sub(p) p.Stop())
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

    Public Function Fire(f As Object, name As String) As Object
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

''' <summary>
''' Answers the message boxes and dialogs that open while it lives, in order, by clicking the
''' button with the given caption, from a timer on the UI thread (a modal loop still runs it).
''' Shown holds each message box's text, or a dialog's title.
''' </summary>
Public Class Answers
    Implements IDisposable
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly buttons As Queue(Of String)
    Private ReadOnly answered As New List(Of Form) ' still open after their click; a dialog's form is shown again
    Private WithEvents clock As New Windows.Forms.Timer With {.Interval = 50}

    Public Sub New(ParamArray buttons As String())
        Me.buttons = New Queue(Of String)(buttons)
        clock.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs) Handles clock.Tick
        answered.RemoveAll(Function(closed) Not closed.Visible)
        For Each open In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf open Is Form1 OrElse Not open.Visible OrElse answered.Contains(open) OrElse buttons.Count = 0 Then Continue For
            answered.Add(open)
            Dim text As FieldInfo = open.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Shown.Add(If(text Is Nothing, open.Text, text.GetValue(open)))
            Dim caption As String = buttons.Dequeue
            Dim controls As New Stack(Of Control)({open})
            Do
                Dim c As Control = controls.Pop
                If TypeOf c Is Button AndAlso c.Text = caption Then
                    CType(c, Button).PerformClick()
                    Exit Do
                End If
                For Each child As Control In c.Controls
                    controls.Push(child)
                Next
            Loop
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Dispose()
    End Sub
End Class
