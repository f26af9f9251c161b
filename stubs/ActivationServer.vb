' Stand-in for the add-on maker's activation server, which can't be had here: an HTTP server on
' loopback that answers a GET (the registration form's connection checks) and refuses every
' activation POST. It never answers SEAT_ACTIVATED.
Imports System.Net

Public Class ActivationServer
    Implements IDisposable

    Private ReadOnly listener As New HttpListener

    ''' <summary>The server's address on this machine, ending with "/".</summary>
    Public ReadOnly Property Address As String
    ''' <summary>The bodies of the activation requests received, oldest first.</summary>
    Public ReadOnly Property Requests As New List(Of String)

    Public Sub New()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Address = "http://127.0.0.1:" & port & "/"
        listener.Prefixes.Add(Address)
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = listener.EndGetContext(result)
        Catch ex As Exception
            Return
        End Try
        listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim reply As String = "OK"
        If context.Request.HttpMethod = "POST" Then
            Dim body As String = New IO.StreamReader(context.Request.InputStream).ReadToEnd()
            SyncLock Requests
                Requests.Add(body)
            End SyncLock
            Dim licenseCode As String = ""
            For Each field As String In body.Split("&"c)
                If field.StartsWith("license_code=") Then licenseCode = Uri.UnescapeDataString(field.Substring(13))
            Next
            reply = If(licenseCode = "", "EMPTY_LICENSE_CODE", "LICENSE_CODE_NOT_VALID")
        End If
        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(reply)
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class
