Imports System.Diagnostics
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports PrTest

''' <summary>
''' Page scripts open, use and close TCP sessions through the main window.
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' Text the program puts between a callback's arguments, such as between the id and what
    ''' follows it.
    ''' </summary>
    Private Shared ReadOnly Sep As String = StringDecoder.ie(1997116699)

    ' Opens a session from the page to the peer and returns its id once the page is told
    Private Shared Function Connect(ByVal p As Peer, ByVal name As String) As Integer
        ' Open takes five semicolon fields: host, port, SSL flag, connect callback, data callback.
        ' Script returns the first matching script ever posted, so each test uses callback names
        ' of its own.
        Page("Open", "127.0.0.1;" & p.Port & ";no;" & name & "Conn;" & name & "Data")
        Return Integer.Parse(Script(name & "Conn"))
    End Function

    <Fact>
    Public Sub OpenCallsBackWithTheIdForAnAddressOrAHostName()
        Using p As New Peer, q As New Peer
            Dim a As Integer = Connect(p, "onOpenA")
            ' The connection already sits in the listener's backlog when the id comes, so
            ' accepting afterwards is enough.
            p.Accept()

            ' Spaces around the fields are expected to be trimmed, and a host name to be resolved.
            Page("Open", " localhost ; " & q.Port & " ;no; onOpenB ; onDataB")
            q.Accept()
            Dim b As Integer = Integer.Parse(Script("onOpenB"))

            ' An IPv6 address connects through a client of its own family
            Dim v6 As New TcpListener(IPAddress.IPv6Loopback, 0)
            v6.Start()
            Page("Open", "::1;" & CType(v6.LocalEndpoint, IPEndPoint).Port & ";no;onOpenC;onDataC")
            Dim c As Integer = Integer.Parse(Script("onOpenC"))
            ' The IPv6 listener is stopped without ever accepting; the connect callback came while
            ' the connection sat in its backlog.
            v6.Stop()

            ' Sessions are closed by id so they do not stay in the table that later tests count.
            SocketSessionManager.Close(a.ToString)
            SocketSessionManager.Close(b.ToString)
            SocketSessionManager.Close(c.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub OpenReportsARefusedPortAndDropsTheId()
        Dim port As Integer

        ' Disposing the Peer frees the port, so nothing listens on it and the connection is
        ' refused.
        Using p As New Peer
            port = p.Port
        End Using
        Dim before As Integer = SocketSessionManager.GetSessionCount

        Page("Open", "127.0.0.1;" & port & ";no;onRefused;onDataR")

        ' A failed Open still calls the connect callback, but with Sep in its arguments, whereas a
        ' success gives an id alone that parses as an integer.
        Assert.Contains(Sep, Script("onRefused"))
        Assert.Equal(before, SocketSessionManager.GetSessionCount)
    End Sub

    <Fact>
    Public Sub OpenThrowsOnBadInputBeforeAnIdIsKept()
        Dim before As Integer = SocketSessionManager.GetSessionCount

        ' In order: four fields, six fields, an empty connect callback, a non-numeric port, port
        ' 0, port 65536 (one above 65535), and a blank host.
        For Each st As String In {"127.0.0.1;80;no;onBad", "127.0.0.1;80;no;onBad;onBad;x", "127.0.0.1;80;no;;onBad",
                                  "127.0.0.1;x;no;onBad;onBad", "127.0.0.1;0;no;onBad;onBad", "127.0.0.1;65536;no;onBad;onBad",
                                  " ;80;no;onBad;onBad"}
            ' Page runs through Control.Invoke, which rethrows the handler's exception on this
            ' thread.
            Assert.ThrowsAny(Of Exception)(Sub() Page("Open", st))
        Next
        Assert.Equal(before, SocketSessionManager.GetSessionCount)
        Assert.Equal(0, Scripts("onBad"))
    End Sub

    <Fact>
    Public Sub OpenGivesOneAboveTheHighestLiveId()
        ' With ids a and b live, closing a leaves b as the highest; c must be b + 1 (for example
        ' 5, 6, then 7 rather than 5 again).
        Using p As New Peer, q As New Peer, r As New Peer
            Dim a As Integer = Connect(p, "onIdA")
            Dim b As Integer = Connect(q, "onIdB")
            SocketSessionManager.Close(a.ToString)
            Dim c As Integer = Connect(r, "onIdC")

            Assert.Equal(b + 1, c)
            SocketSessionManager.Close(b.ToString)
            SocketSessionManager.Close(c.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub SslRefusesACertificateWithPolicyErrors()
        Using p As New Peer
            Dim cert As X509Certificate2 = SelfSigned()

            ' This third field replaces "no" and turns on SSL.
            Page("Open", "localhost;" & p.Port & ";" & StringDecoder.ie(1997138014) & ";onSsl;onDataS")
            ' The handshake task is never awaited: the test waits only for the program's connect
            ' callback.
            Dim tls As New SslStream(p.Accept())
            Dim handshake = tls.AuthenticateAsServerAsync(cert)

            ' The certificate is untrusted, so the connect callback carries an error and the data
            ' callback never fires.
            Assert.Contains(Sep, Script("onSsl"))
            Assert.Equal(0, Scripts("onDataS"))
        End Using
    End Sub

    ' A certificate for localhost that nobody trusts, made by openssl
    Private Shared Function SelfSigned() As X509Certificate2
        ' A directory with a random name keeps the files of separate runs apart.
        Dim dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName

        ' The subject CN=localhost matches the host passed to Open; the PKCS#12 file uses an empty
        ' password, which the load below repeats.
        For Each args As String In {"req -x509 -newkey rsa:2048 -nodes -keyout key.pem -out cert.pem -days 2 -subj /CN=localhost",
                                    "pkcs12 -export -in cert.pem -inkey key.pem -out cert.pfx -passout pass: -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1"}
            Dim psi As New ProcessStartInfo("openssl", args) With {.WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardError = True}
            Using pr As Process = Process.Start(psi)
                ' Standard error is read to its end before waiting, so a full pipe cannot stall
                ' the child process.
                pr.StandardError.ReadToEnd()
                pr.WaitForExit()
            End Using
        Next
        Return New X509Certificate2(IO.Path.Combine(dir, "cert.pfx"), "")
    End Function

    <Fact>
    Public Sub SendDataWritesEachBlockInOrder()
        Using p As New Peer
            Dim id As Integer = Connect(p, "onSend")
            p.Accept()

            ' The semicolon inside "first;" travels in base64, so it does not split the message; 6
            ' + 7 bytes give the 13 read below.
            Page("SendData", id & ";" & Convert.ToBase64String(Encoding.ASCII.GetBytes("first;")))
            Page("SendData", id & ";" & Convert.ToBase64String(Encoding.ASCII.GetBytes("second;")))
            Page("SendData", id & ";" & Convert.ToBase64String(New Byte(9999) {}))

            Assert.Equal("first;second;", Encoding.ASCII.GetString(p.Read(13)))
            Assert.Equal(10000, p.Read(10000).Length)
            SocketSessionManager.Close(id.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub SendDataThrowsOnAnUnknownIdAnOversizedBlockOrBadInput()
        Using p As New Peer
            Dim id As Integer = Connect(p, "onSendBad")
            p.Accept()

            ' The calls use, in order, an unknown id, 20004 characters (15003 bytes), "QUJ" (not a
            ' whole base64 group) and a missing separator.
            Assert.ThrowsAny(Of Exception)(Sub() Page("SendData", (id + 100) & ";QUJD"))
            Assert.ThrowsAny(Of Exception)(Sub() Page("SendData", id & ";" & New String("A"c, 20004)))
            Assert.ThrowsAny(Of Exception)(Sub() Page("SendData", id & ";QUJ"))
            Assert.ThrowsAny(Of Exception)(Sub() Page("SendData", id & "QUJD"))
            ' 20000 characters decode to 20000 / 4 * 3 = 15000 bytes, which is accepted.
            Page("SendData", id & ";" & New String("A"c, 20000))
            Assert.Equal(15000, p.Read(15000).Length)
            SocketSessionManager.Close(id.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub ReceivedDataReachesThePageThenTheServersEnd()
        Using p As New Peer
            Dim id As Integer = Connect(p, "onRecv")
            Dim net As NetworkStream = p.Accept()

            net.Write(Encoding.ASCII.GetBytes("hello"), 0, 5)
            ' The data callback gets the id, Sep, then the base64 of the bytes with
            ' StringDecoder.ie(1997116784) on both sides.
            Assert.Equal(id & Sep & StringDecoder.ie(1997116784) & Convert.ToBase64String(Encoding.ASCII.GetBytes("hello")) & StringDecoder.ie(1997116784), Script("onRecvData"))
            ' When the peer closes its end, the data callback gets the id, Sep and
            ' StringDecoder.ie(1997113193); the session is then looked up by callback name, since
            ' ids can be reused.
            p.Dispose()

            Assert.NotNull(Until(Function() MainForm.WebView01.GetNavigatedUrls.FirstOrDefault(Function(u) u.EndsWith(id & Sep & StringDecoder.ie(1997113193) & StringDecoder.ie(1997116840)) AndAlso u.Contains("onRecvData"))))
            Assert.False(SocketSessionManager.Sessions.Values.Any(Function(s) s.GetDataCallback = "onRecvData"))
        End Using
    End Sub

    <Fact>
    Public Sub CloseEndsTheSessionWithNoFurtherCallback()
        Using p As New Peer
            Dim id As Integer = Connect(p, "onClose")
            p.Accept()

            Page("Close", id.ToString)

            ' An empty read shows that the program's end was closed.
            Assert.Empty(p.Read(1))
            ' The pause gives a late data callback time to arrive; a close on request must post
            ' none, and the id is gone, so SendData throws.
            Threading.Thread.Sleep(300)
            Assert.Equal(0, Scripts("onCloseData"))
            Assert.ThrowsAny(Of Exception)(Sub() Page("SendData", id & ";QUJD"))
        End Using
    End Sub

    <Fact>
    Public Sub CloseAllTellsEachDataCallbackAndEmptiesTheTable()
        Using p As New Peer, q As New Peer
            Dim a As Integer = Connect(p, "onAllA")
            Dim b As Integer = Connect(q, "onAllB")

            ' The peers never accept; each pending session still gets the same ending as a peer
            ' close, and the table empties.
            SocketSessionManager.CloseAll(True)

            Assert.Equal(a & Sep & StringDecoder.ie(1997113193), Script("onAllAData"))
            Assert.Equal(b & Sep & StringDecoder.ie(1997113193), Script("onAllBData"))
            Assert.Equal(0, SocketSessionManager.GetSessionCount)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesAllSessions()
        Using p As New Peer
            Connect(p, "onWindow")
            p.Accept()

            ' Close has to run on the window's thread; afterwards the form is disposed, so
            ' App.MainForm starts a new one for later tests.
            MainForm.Invoke(New Action(AddressOf MainForm.Close))

            Assert.Empty(p.Read(1))
            Assert.Equal(0, SocketSessionManager.GetSessionCount)
        End Using
    End Sub

    <Fact>
    Public Sub LocalTargetsAreRefusedWhenConnectionsAreDisabled()
        Using p As New Peer
            ' The flag is shared program state, so Finally turns connections back on for the tests
            ' that follow.
            Win32Methods.ConnectionsEnabled = False
            Try
                Page("Open", "127.0.0.1;" & p.Port & ";no;onLocal;onDataL")

                ' The second Sep-separated argument of the connect callback holds the reason,
                ' wrapped in StringDecoder.ie(1997116784).
                Assert.Equal(StringDecoder.ie(1997116784) & StringDecoder.ie(1997117161) & StringDecoder.ie(1997116784), Script("onLocal").Split(New String() {Sep}, StringSplitOptions.None)(1))
            Finally
                Win32Methods.ConnectionsEnabled = True
            End Try
        End Using
    End Sub
End Class
