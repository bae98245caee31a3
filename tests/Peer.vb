Imports System.IO

''' <summary>
''' A server on 127.0.0.1 that a test starts, for one session of the program to talk to.
''' </summary>
Friend NotInheritable Class Peer
    Implements IDisposable

    Private ReadOnly Listener As TcpListener = New TcpListener(IPAddress.Loopback, 0)
    Private Client As TcpClient

    Public Sub New()
        Listener.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ' Waits for the program's connection
    Public Function Accept() As NetworkStream
        Dim t = Listener.AcceptTcpClientAsync()

        Assert.True(t.Wait(10000), "no connection")
        Client = t.Result
        Client.GetStream.ReadTimeout = 10000
        Return Client.GetStream
    End Function

    ' Reads until count bytes, or the end, have come
    Public Function Read(ByVal count As Integer) As Byte()
        Dim data As New MemoryStream
        Dim buf(count - 1) As Byte
        Dim n As Integer

        Do While data.Length < count
            n = Client.GetStream.Read(buf, 0, count - CInt(data.Length))
            If n = 0 Then Exit Do
            data.Write(buf, 0, n)
        Loop
        Return data.ToArray
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Client IsNot Nothing Then Client.Close()
        Listener.Stop()
    End Sub
End Class
