Imports System.Net
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.NetworkInformation

''' <summary>
''' Bridges script calls to TCP sessions. Async callbacks run on pool threads, so the Sessions table
''' is locked wherever an id is added, looked up or removed.
''' </summary>
Public NotInheritable Class SocketSessionManager
    ' Stato dei socket
    Public Shared ReadOnly Sessions As Dictionary(Of Integer, Session) = New Dictionary(Of Integer, Session)

   Private Sub New()

   End Sub

    ' Riporta se la connessione potrà essere instaurata oppure no 
    Public Shared Function AreConnectionsEnabled() As Boolean

      Return Win32Methods.ConnectionsEnabled
   End Function

   ' Apre un nuovo socket e ne riporta l'identificativo
   Public Shared Function Open(ByVal st As String) As Integer
      Dim s As Session
      Dim fields() As String
      Dim ip As IPAddress

      '  ST -> [hostname / ip address] ; [porta] ; [ssl] ; [callback connessione] ; [callback dati]
      fields = st.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

      ' RemoveEmptyEntries drops empty fields, so an empty callback name fails here as a wrong
      ' field count.
      If fields.Length <> 5 Then Throw New ArgumentException(StringDecoder.ie(1997117426))

      s = New Session
      With s

         .SetHost(fields(0).Trim)
         ' A non-numeric port throws here, before any id is reserved.
         .SetPort(Integer.Parse(fields(1).Trim))
         ' SSL is on only when the trimmed third field equals this exact string; any other value
         ' means plain TCP.
         .SetSsl(fields(2).Trim = StringDecoder.ie(1997138014))

         .SetConnectCallback(fields(3).Trim)
         .SetDataCallback(fields(4).Trim)

      End With

      If String.IsNullOrEmpty(s.GetHost) Then Throw New ArgumentException(StringDecoder.ie(1997117214))
      If s.GetPort < 1 OrElse s.GetPort > IPEndPoint.MaxPort Then Throw New ArgumentException(StringDecoder.ie(1997117217))
      If String.IsNullOrEmpty(s.GetConnectCallback) Then Throw New ArgumentException(StringDecoder.ie(1997117236))
      If String.IsNullOrEmpty(s.GetDataCallback) Then Throw New ArgumentException(StringDecoder.ie(1997117282))

      ' At most 20 sessions; the limit is checked before an id is reserved.
      If Sessions.Count >= 20 Then Throw New Exception(StringDecoder.ie(1997117085) & 20 & StringDecoder.ie(1997117107))

      ' Riserva un identificativo per il mapping
      SyncLock Sessions
         ' The new id is one above the highest live id, starting at 1. With 1, 2 and 5 open the
         ' next is 6; after 5 closes it is 3.
         s.SetId(If(Sessions.Count > 0, Sessions.Max(Function(e) e.Key) + 1, 1))
         Sessions.Add(s.GetId, s)
      End SyncLock

      Try

         ' Literal addresses skip DNS; host names resolve asynchronously and continue in
         ' OnHostResolved.
         If IPAddress.TryParse(s.GetHost, ip) Then
            Connect(ip, s)
         Else
            ' A synchronous throw here closes the session and reaches the caller; later failures
            ' are reported through Notify.
            Dns.BeginGetHostAddresses(s.GetHost, AddressOf OnHostResolved, s)
         End If
      Catch
         s.Close(True)
         Throw
      End Try

      Return s.GetId
   End Function

   ' Richiesta connessione internet
   Private Shared Sub Connect(ByVal ip As IPAddress, ByVal s As Session)
      Dim checkError As String = Nothing

      'ip.AddressFamily dovrà essere inete.AF_INET se IPv4, inete.AF_INET6 se IPv6
      If s.IsClosed Then Exit Sub

      If ip.AddressFamily <> AddressFamily.InterNetwork AndAlso ip.AddressFamily <> AddressFamily.InterNetworkV6 Then

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, StringDecoder.ie(1997117126))
         Return

      ElseIf AreConnectionsEnabled() = False Then
         ' If the local-target check itself threw, checkError holds its message and the connection
         ' is refused with that text.
         If IsLocalTarget(ip, checkError) OrElse checkError IsNot Nothing Then

            s.Close(True)
            Notify(s, s.GetConnectCallback, s.GetId, If(checkError Is Nothing, StringDecoder.ie(1997117161), checkError))
            Return
         End If
      End If

      Try
         s.SetClient(New TcpClient(ip.AddressFamily))
         ' Connects to the address checked above, not the host name again; continues in
         ' OnConnected with s as the async state.
         s.GetClient.BeginConnect(ip, s.GetPort, AddressOf OnConnected, s)
      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, ex.Message)
      End Try

   End Sub

   ' Accoda un blocco di dati da inviare al server
   ' Il parametro st è in forma: [id socket];[dati base64]
   Public Shared Sub SendData(ByVal st As String)
      Dim parts() As String
      Dim data() As Byte
      Dim base64 As String
      Dim id As Integer
      Dim s As Session

      ' Limit 2 keeps any further ';' inside the data part.
      parts = st.Split(New Char() {";"c}, 2)
      If parts.Length <> 2 Then Throw New ArgumentException(StringDecoder.ie(1997116939))

      ' Recupero il socket dalla tabella
      id = Integer.Parse(parts(0))
      SyncLock Sessions
         If Not Sessions.TryGetValue(id, s) Then Throw New ArgumentException(StringDecoder.ie(1997116975) & id & StringDecoder.ie(1997116981))
      End SyncLock

      ' Verifichiamo che il blocco non superi i 20.000 caratteri base64
      base64 = parts(1)
      ' The length is checked before decoding; 20000 base64 characters decode to at most 15000
      ' bytes.
      If base64.Length > 20000 Then Throw New ArgumentException(StringDecoder.ie(1997116999))

      ' Converte il dato in base64 in byte[]
      ' Se la dimensione non è multipla di 4, genera eccezione
      data = Convert.FromBase64String(base64)

      ' Aggiunge il blocco alla coda in ordine FIFO (FirstInFirstOut)
      SyncLock s.Outgoing
         ' Verifica che gli elementi non superino i 5 MB di memoria allocata
         If s.GetQueuedBytes + data.Length > 5242880 Then Throw New Exception(StringDecoder.ie(1997117052) & 5242880 & StringDecoder.ie(1997105580))

         ' The counter must rise with each queued block and fall in OnDataWritten, so it always
         ' equals the bytes still queued, capped at 5242880 per session.
         s.Outgoing.Add(data)
         s.SetQueuedBytes(s.GetQueuedBytes + data.Length)
         ' Only the first queued block starts a write; the rest are sent one at a time from
         ' OnDataWritten, so writes never overlap on the stream.
         If s.Outgoing.Count = 1 Then SendNext(s)
      End SyncLock

   End Sub

   ' Invia i dati al server tramite stream
   Private Shared Sub SendNext(ByVal s As Session)
      ' Must run with s.Outgoing locked; the block stays at index 0 until its write completes.
      Dim data() As Byte

      ' Esce se il socket è già stato chiuso
      If s.IsClosed Then Exit Sub

      ' Nulla da inviare
      If s.Outgoing.Count < 1 Then Exit Sub

      ' Viene preso il primo elemento in coda da inviare
      data = s.Outgoing(0)

      Try
         ' BeginWrite viene usato per inoltrare gli stream al server
         s.GetStream.BeginWrite(data, 0, data.Length, AddressOf OnDataWritten, s)
      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, ex.Message)
      End Try

   End Sub

   ' Chiude il socket
   Public Shared Sub Close(ByVal st As String)

      ' A non-numeric id throws; unknown ids are ignored.
      Dim id As Integer = Integer.Parse(st.Trim)
      Dim s As Session

      SyncLock Sessions
         If Sessions.TryGetValue(id, s) Then

            ' Removing under the lock makes a later SendData for this id fail its lookup.
            Sessions.Remove(id)
            s.Close(False)
         End If
      End SyncLock

   End Sub

   ' Ritorna il numero di socket aperti
   Public Shared Function GetSessionCount() As Integer
      Return Sessions.Count
   End Function

   ' Chiude tutti i socket
   Public Shared Sub CloseAll(ByVal notifyPage As Boolean)
      ' Se il parametro è True chiama la callback close per informare lo script web chiamante

      SyncLock Sessions
         Dim p As KeyValuePair(Of Integer, Session)

         ' With notifyPage True each session's data callback gets its id and a null value. The table
         ' is cleared only after the loop because For Each must not modify the dictionary.
         For Each p In Sessions

            p.Value.Close(False)

            If notifyPage Then
               CallScript(p.Value.GetDataCallback, p.Key, Nothing)
            End If
         Next

         Sessions.Clear()
      End SyncLock

   End Sub

   ' Riceve il risultato di una Dns.BeginGetHostAddresses
   Private Shared Sub OnHostResolved(ByVal ir As IAsyncResult)

      Dim s As Session = CType(ir.AsyncState, Session)
      Dim addresses() As IPAddress

      Try

         ' A resolution failure throws here and is reported with the same message as an empty
         ' result.
         addresses = Dns.EndGetHostAddresses(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub
      Catch

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, StringDecoder.ie(1997105593))
         Exit Sub
      End Try

      If addresses.Length < 1 Then

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, StringDecoder.ie(1997105593))
      Else

         ' Only the first resolved address is tried.
         Connect(addresses(0), s)
      End If
   End Sub

   ' Riceve il risultato della avvenuta connessione socket
   ' Attiva lo SSL (se necessario) e invia i dati
   Private Shared Sub OnConnected(ByVal ir As IAsyncResult)
      Dim s As Session = CType(ir.AsyncState, Session)
      Dim tls As SslStream
      Try

         ' EndConnect throws on a failed connect, which is reported through the connect callback.
         s.GetClient.EndConnect(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         If s.IsSsl Then

            ' The certificate is accepted only with no policy errors.
            tls = New SslStream(s.GetClient.GetStream, False, Function(sender, certificate, chain, errors) errors = SslPolicyErrors.None)
            s.SetStream(tls)
            ' The host name is the target name the server certificate is validated against.
            tls.BeginAuthenticateAsClient(s.GetHost, AddressOf OnAuthenticated, s)
            ' Reading starts in OnAuthenticated after the handshake, not below.
            Exit Sub
         Else

            s.SetStream(s.GetClient.GetStream)
            ' A questo punto verrà mostrata la libreria come pronta ...
            Notify(s, s.GetConnectCallback, s.GetId)
         End If

      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, ex.Message)
         Exit Sub
      End Try

      ' Reached only on the plain TCP path.
      StartRead(s)

   End Sub

   ' Riceve il risultato dell'autenticazione SSL
   Private Shared Sub OnAuthenticated(ByVal ir As IAsyncResult)

      Dim s As Session = CType(ir.AsyncState, Session)
      Dim tls As SslStream = CType(s.GetStream, SslStream)

      Try

         tls.EndAuthenticateAsClient(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         ' Comunichiamo al Browser che la connessione è pronta....
         Notify(s, s.GetConnectCallback, s.GetId)
         StartRead(s)

      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, ex.Message)
      End Try
   End Sub

   ' Continua a leggere i dati finchè non li scarica tutti
   Private Shared Sub OnDataRead(ByVal ir As IAsyncResult)
      Dim s As Session = CType(ir.AsyncState, Session)
      Dim count As Integer

      Try

         count = s.GetStream.EndRead(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         ' A read of 0 bytes means the server closed the stream; the script receives a null data
         ' value.
         If count < 1 Then

            s.Close(True)
            Notify(s, s.GetDataCallback, s.GetId, Nothing)
            Exit Sub
         End If

         ' Only the first count bytes are encoded, and before the next BeginRead reuses the shared
         ' buffer.
         Notify(s, s.GetDataCallback, s.GetId, Convert.ToBase64String(s.GetBuffer, 0, count))

         ' Continua a leggere in modo asincrono...
         s.GetStream.BeginRead(s.GetBuffer, 0, s.GetBuffer.Length, AddressOf OnDataRead, s)

      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, ex.Message)
      End Try
   End Sub

   ' Rimuove il blocco appena inviato
   Private Shared Sub OnDataWritten(ByVal ir As IAsyncResult)
      Dim s As Session = CType(ir.AsyncState, Session)

      Try

         s.GetStream.EndWrite(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         ' Rimuove l'elemento senza inviare alcun messaggio al chiamante...
         SyncLock s.Outgoing

            ' The written block's length is subtracted before removal, keeping the counter equal
            ' to the queued bytes.
            s.SetQueuedBytes(s.GetQueuedBytes - s.Outgoing(0).Length)
            s.Outgoing.RemoveAt(0)
            ' Se ci sono altri blocchi successivi al primo inviato allora invia...
            SendNext(s)
         End SyncLock
      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, ex.Message)
      End Try
   End Sub

   ' Inoltra lo script al browser chiamante
   Private Shared Sub RunScript(ByVal st As String)

      Try

         ' Errors are swallowed so a failed post never throws on a callback thread.
         Win32Methods.MainForm.PostScript(st)

      Catch ex As Exception

         ' Al momento non necessita di gestione
      End Try
   End Sub

   ' Pare un array di oggetti ed accoda i dati in SB
   Private Shared Sub Notify(ByVal s As Session, ByVal callback As String, ByVal ParamArray values() As Object)

      Debug.Assert(callback IsNot Nothing AndAlso values IsNot Nothing)

      ' No callback is made for a closed session.
      If Not s.IsClosed Then CallScript(callback, values)

   End Sub

   ' Pare un array di oggetti ed accoda i dati in SB
   Private Shared Sub CallScript(ByVal callback As String, ByVal ParamArray values() As Object)

      Dim args As String = String.Empty
      Dim arg As Object

      For Each arg In values

         If args.Length > 0 Then args += StringDecoder.ie(1997116699)

         If TypeOf arg Is String Then

            ' String arguments are wrapped and have these characters replaced before being placed
            ' into the script text.
            args += StringDecoder.ie(1997116784) + arg.ToString.Replace(StringDecoder.ie(1997116552), StringDecoder.ie(1997116544)).Replace(StringDecoder.ie(1997116784), StringDecoder.ie(1997116569)).Replace(StringDecoder.ie(1997116562), StringDecoder.ie(1997116586)) + StringDecoder.ie(1997116784)

         ElseIf arg Is Nothing Then

            args += StringDecoder.ie(1997113193)

         Else

            ' Invariant culture keeps number formatting independent of the user's locale.
            args += Convert.ToString(arg, Globalization.CultureInfo.InvariantCulture)
         End If

      Next

      RunScript(callback + StringDecoder.ie(1997116816) + args + StringDecoder.ie(1997116840))
   End Sub

   ' Ritorna True se è impossibile raggiungere il server remoto
   Private Shared Function IsLocalTarget(ByVal ip As IPAddress, ByRef errorMessage As String) As Boolean
      ' errorMessage is set only when the checks themselves throw; Connect then refuses the target
      ' anyway.
      errorMessage = Nothing

      If IPAddress.IsLoopback(ip) Then Return True

      Try

         ' Verifica se IP del server è assegnato alla macchina Client
         If Dns.GetHostAddresses(Dns.GetHostName).Contains(ip) Then Return True

         ' Verifica se il server è raggiungibile tramite un gateway...
         Dim adapter As NetworkInterface

         For Each adapter In NetworkInterface.GetAllNetworkInterfaces

            If adapter.GetIPProperties.UnicastAddresses.Any(Function(u) u.Address.Equals(ip)) Then Return True
         Next

         ' Verifica se è presente un router 
         Dim subnets() As String = {StringDecoder.ie(1997105614), StringDecoder.ie(1997105631), StringDecoder.ie(1997105635)}

         ' Addresses inside these fixed subnets also count as local.
         If subnets.Any(Function(e) IsInSubnet(ip, e)) Then Return True

      Catch ex As Exception

         errorMessage = ex.Message
         Return False
      End Try

      Return False
   End Function

   ' Ritorna True se ip appartiene alla subnet in formato 192.168.0.0/24
   Private Shared Function IsInSubnet(ByVal ip As IPAddress, ByVal subnet As String) As Boolean
      ' Compares the first four address bytes under a prefix mask. For example, /24 gives -1 << 8,
      ' which in network order is 255.255.255.0.
      Dim parts() As String = subnet.Split(New Char() {"/"c})
      Dim subnetBits, addressBits, mask As Integer

      subnetBits = BitConverter.ToInt32(IPAddress.Parse(parts(0)).GetAddressBytes, 0)
      addressBits = BitConverter.ToInt32(ip.GetAddressBytes, 0)
      mask = IPAddress.HostToNetworkOrder(-1 << (32 - Int32.Parse(parts(1))))

      Return (subnetBits And mask) = (addressBits And mask)

   End Function

   ' Avvia la lettura dal socket / stream rappresentato dall'elemento
   Private Shared Sub StartRead(ByVal s As Session)
      ' Esce se il socket è già stato chiuso
      If s.IsClosed Then Exit Sub

      Try
         s.GetStream.BeginRead(s.GetBuffer, 0, s.GetBuffer.Length, AddressOf OnDataRead, s)
      Catch ex As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, ex.Message)
      End Try

   End Sub

End Class
