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
      Dim ad() As String
      Dim ip As IPAddress

      '  ST -> [hostname / ip address] ; [porta] ; [ssl] ; [callback connessione] ; [callback dati]
      ad = st.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

      ' RemoveEmptyEntries drops empty fields, so an empty callback name fails here as a wrong
      ' field count.
      If ad.Length <> 5 Then Throw New ArgumentException(StringDecoder.ie(1997117426))

      s = New Session
      With s

         .SetHost(ad(0).Trim)
         ' A non-numeric port throws here, before any id is reserved.
         .SetPort(Integer.Parse(ad(1).Trim))
         ' SSL is on only when the trimmed third field equals this exact string; any other value
         ' means plain TCP.
         .SetSsl(ad(2).Trim = StringDecoder.ie(1997138014))

         .SetConnectCallback(ad(3).Trim)
         .SetDataCallback(ad(4).Trim)

      End With

      If String.IsNullOrEmpty(s.GetHost) Then Throw New ArgumentException(StringDecoder.ie(1997117214))
      If s.GetPort < 1 OrElse s.GetPort > 65535 Then Throw New ArgumentException(StringDecoder.ie(1997117217))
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
      Dim por As String = Nothing

      'ip.AddressFamily dovrà essere inete.AF_INET se IPv4, inete.AF_INET6 se IPv6
      If s.IsClosed Then Exit Sub

      If ip.AddressFamily <> AddressFamily.InterNetwork AndAlso ip.AddressFamily <> AddressFamily.InterNetworkV6 Then

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, StringDecoder.ie(1997117126))
         Return

      ElseIf AreConnectionsEnabled() = False Then
         ' If the local-target check itself threw, por holds its message and the connection is
         ' refused with that text.
         If IsLocalTarget(ip, por) OrElse por IsNot Nothing Then

            s.Close(True)
            Notify(s, s.GetConnectCallback, s.GetId, If(por Is Nothing, StringDecoder.ie(1997117161), por))
            Return
         End If
      End If

      Try
         s.SetClient(New TcpClient(ip.AddressFamily))
         ' Connects to the address checked above, not the host name again; continues in
         ' OnConnected with s as the async state.
         s.GetClient.BeginConnect(ip, s.GetPort, AddressOf OnConnected, s)
      Catch vl As Exception

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, vl.Message)
      End Try

   End Sub

   ' Accoda un blocco di dati da inviare al server
   ' Il parametro st è in forma: [id socket];[dati base64]
   Public Shared Sub SendData(ByVal st As String)
      Dim par() As String
      Dim dat() As Byte
      Dim sb As String
      Dim d As Integer
      Dim s As Session

      ' Limit 2 keeps any further ';' inside the data part.
      par = st.Split(New Char() {";"c}, 2)
      If par.Length <> 2 Then Throw New ArgumentException(StringDecoder.ie(1997116939))

      ' Recupero il socket dalla tabella
      d = Integer.Parse(par(0))
      SyncLock Sessions
         If Not Sessions.TryGetValue(d, s) Then Throw New ArgumentException(StringDecoder.ie(1997116975) & d & StringDecoder.ie(1997116981))
      End SyncLock

      ' Verifichiamo che il blocco non superi i 20.000 caratteri base64
      sb = par(1)
      ' The length is checked before decoding; 20000 base64 characters decode to at most 15000
      ' bytes.
      If sb.Length > 20000 Then Throw New ArgumentException(StringDecoder.ie(1997116999))

      ' Converte il dato in base64 in byte[]
      ' Se la dimensione non è multipla di 4, genera eccezione
      dat = Convert.FromBase64String(sb)

      ' Aggiunge il blocco alla coda in ordine FIFO (FirstInFirstOut)
      SyncLock s.Outgoing
         ' Verifica che gli elementi non superino i 5 MB di memoria allocata
         If s.GetQueuedBytes + dat.Length > 5242880 Then Throw New Exception(StringDecoder.ie(1997117052) & 5242880 & StringDecoder.ie(1997105580))

         ' The counter must rise with each queued block and fall in OnDataWritten, so it always
         ' equals the bytes still queued, capped at 5242880 per session.
         s.Outgoing.Add(dat)
         s.SetQueuedBytes(s.GetQueuedBytes + dat.Length)
         ' Only the first queued block starts a write; the rest are sent one at a time from
         ' OnDataWritten, so writes never overlap on the stream.
         If s.Outgoing.Count = 1 Then SendNext(s)
      End SyncLock

   End Sub

   ' Invia i dati al server tramite stream
   Private Shared Sub SendNext(ByVal s As Session)
      ' Must run with s.Outgoing locked; the block stays at index 0 until its write completes.
      Dim dat() As Byte

      ' Esce se il socket è già stato chiuso
      If s.IsClosed Then Exit Sub

      ' Nulla da inviare
      If s.Outgoing.Count < 1 Then Exit Sub

      ' Viene preso il primo elemento in coda da inviare
      dat = s.Outgoing(0)

      Try
         ' BeginWrite viene usato per inoltrare gli stream al server
         s.GetStream.BeginWrite(dat, 0, dat.Length, AddressOf OnDataWritten, s)
      Catch eq As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, eq.Message)
      End Try

   End Sub

   ' Chiude il socket
   Public Shared Sub Close(ByVal st As String)

      ' A non-numeric id throws; unknown ids are ignored.
      Dim d As Integer = Integer.Parse(st.Trim)
      Dim s As Session

      SyncLock Sessions
         If Sessions.TryGetValue(d, s) Then

            ' Removing under the lock makes a later SendData for this id fail its lookup.
            Sessions.Remove(d)
            s.Close(False)
         End If
      End SyncLock

   End Sub

   ' Ritorna il numero di socket aperti
   Public Shared Function GetSessionCount() As Integer
      Return Sessions.Count
   End Function

   ' Chiude tutti i socket
   Public Shared Sub CloseAll(ByVal qm As Boolean)
      ' Se il parametro è True chiama la callback close per informare lo script web chiamante

      SyncLock Sessions
         Dim p As KeyValuePair(Of Integer, Session)

         ' With qm True each session's data callback gets its id and a null value. The table is
         ' cleared only after the loop because For Each must not modify the dictionary.
         For Each p In Sessions

            p.Value.Close(False)

            If qm Then
               CallScript(p.Value.GetDataCallback, p.Key, Nothing)
            End If
         Next

         Sessions.Clear()
      End SyncLock

   End Sub

   ' Riceve il risultato di una Dns.BeginGetHostAddresses
   Private Shared Sub OnHostResolved(ByVal ir As IAsyncResult)

      Dim s As Session = CType(ir.AsyncState, Session)
      Dim ilp() As IPAddress

      Try

         ' A resolution failure throws here and is reported with the same message as an empty
         ' result.
         ilp = Dns.EndGetHostAddresses(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub
      Catch

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, StringDecoder.ie(1997105593))
         Exit Sub
      End Try

      If ilp.Length < 1 Then

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, StringDecoder.ie(1997105593))
      Else

         ' Only the first resolved address is tried.
         Connect(ilp(0), s)
      End If
   End Sub

   ' Riceve il risultato della avvenuta connessione socket
   ' Attiva lo SSL (se necessario) e invia i dati
   Private Shared Sub OnConnected(ByVal ir As IAsyncResult)
      Dim s As Session = CType(ir.AsyncState, Session)
      Dim da As SslStream
      Try

         ' EndConnect throws on a failed connect, which is reported through the connect callback.
         s.GetClient.EndConnect(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         If s.IsSsl Then

            ' The certificate is accepted only with no policy errors; Assign also stores the
            ' SslStream in da for the handshake call.
            s.SetStream(Assign(Of SslStream)(da, New SslStream(s.GetClient.GetStream, False, Function(sender, certificate, chain, errors) errors = SslPolicyErrors.None)))
            ' The host name is the target name the server certificate is validated against.
            da.BeginAuthenticateAsClient(s.GetHost, AddressOf OnAuthenticated, s)
            ' Reading starts in OnAuthenticated after the handshake, not below.
            Exit Sub
         Else

            s.SetStream(s.GetClient.GetStream)
            ' A questo punto verrà mostrata la libreria come pronta ...
            Notify(s, s.GetConnectCallback, s.GetId)
         End If

      Catch vl As Exception

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, vl.Message)
         Exit Sub
      End Try

      ' Reached only on the plain TCP path.
      StartRead(s)

   End Sub

   ' Riceve il risultato dell'autenticazione SSL
   Private Shared Sub OnAuthenticated(ByVal ir As IAsyncResult)

      Dim s As Session = CType(ir.AsyncState, Session)
      Dim da As SslStream = CType(s.GetStream, SslStream)

      Try

         da.EndAuthenticateAsClient(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         ' Comunichiamo al Browser che la connessione è pronta....
         Notify(s, s.GetConnectCallback, s.GetId)
         StartRead(s)

      Catch vl As Exception

         s.Close(True)
         Notify(s, s.GetConnectCallback, s.GetId, vl.Message)
      End Try
   End Sub

   ' Continua a leggere i dati finchè non li scarica tutti
   Private Shared Sub OnDataRead(ByVal ir As IAsyncResult)
      Dim s As Session = CType(ir.AsyncState, Session)
      Dim nr As Integer

      Try

         nr = s.GetStream.EndRead(ir)
         ' La connessione è stata interrotta...
         If s.IsClosed Then Exit Sub

         ' A read of 0 bytes means the server closed the stream; the script receives a null data
         ' value.
         If nr < 1 Then

            s.Close(True)
            Notify(s, s.GetDataCallback, s.GetId, Nothing)
            Exit Sub
         End If

         ' Only the first nr bytes are encoded, and before the next BeginRead reuses the shared
         ' buffer.
         Notify(s, s.GetDataCallback, s.GetId, Convert.ToBase64String(s.GetBuffer, 0, nr))

         ' Continua a leggere in modo asincrono...
         s.GetStream.BeginRead(s.GetBuffer, 0, s.GetBuffer.Length, AddressOf OnDataRead, s)

      Catch vl As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, vl.Message)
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
      Catch vl As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, vl.Message)
      End Try
   End Sub

   ' Inoltra lo script al browser chiamante
   Private Shared Sub RunScript(ByVal st As String)

      Try

         ' Errors are swallowed so a failed post never throws on a callback thread.
         Win32Methods.MainForm.PostScript(st)

      Catch vl As Exception

         ' Al momento non necessita di gestione
      End Try
   End Sub

   ' Pare un array di oggetti ed accoda i dati in SB
   Private Shared Sub Notify(ByVal s As Session, ByVal ss As String, ByVal ParamArray a() As Object)

      Debug.Assert(ss IsNot Nothing AndAlso a IsNot Nothing)

      ' No callback is made for a closed session.
      If Not s.IsClosed Then CallScript(ss, a)

   End Sub

   ' Pare un array di oggetti ed accoda i dati in SB
   Private Shared Sub CallScript(ByVal ss As String, ByVal ParamArray a() As Object)

      Dim sa As String = String.Empty
      Dim ao As Object

      For Each ao In a

         If sa.Length > 0 Then sa += StringDecoder.ie(1997116699)

         If TypeOf ao Is String Then

            ' String arguments are wrapped and have these characters replaced before being placed
            ' into the script text.
            sa += StringDecoder.ie(1997116784) + ao.ToString.Replace(StringDecoder.ie(1997116552), StringDecoder.ie(1997116544)).Replace(StringDecoder.ie(1997116784), StringDecoder.ie(1997116569)).Replace(StringDecoder.ie(1997116562), StringDecoder.ie(1997116586)) + StringDecoder.ie(1997116784)

         ElseIf ao Is Nothing Then

            sa += StringDecoder.ie(1997113193)

         Else

            ' Invariant culture keeps number formatting independent of the user's locale.
            sa += Convert.ToString(ao, Globalization.CultureInfo.InvariantCulture)
         End If

      Next

      RunScript(ss + Convert.ToString(StringDecoder.ie(1997116816)) + sa + StringDecoder.ie(1997116840))
   End Sub

   ' Ritorna True se è impossibile raggiungere il server remoto
   Private Shared Function IsLocalTarget(ByVal ip As IPAddress, ByRef sEr As String) As Boolean
      ' sEr is set only when the checks themselves throw; Connect then refuses the target anyway.
      sEr = Nothing

      If IPAddress.IsLoopback(ip) Then Return True

      Try

         ' Verifica se IP del server è assegnato alla macchina Client
         If Dns.GetHostAddresses(Dns.GetHostName).Contains(ip) Then Return True

         ' Verifica se il server è raggiungibile tramite un gateway...
         Dim ii As NetworkInterface

         For Each ii In NetworkInterface.GetAllNetworkInterfaces

            If ii.GetIPProperties.UnicastAddresses.Any(Function(u) u.Address.Equals(ip)) Then Return True
         Next

         ' Verifica se è presente un router 
         Dim s() As String = {StringDecoder.ie(1997105614), StringDecoder.ie(1997105631), StringDecoder.ie(1997105635)}

         ' Addresses inside these fixed subnets also count as local.
         If s.Any(Function(e) IsInSubnet(ip, e)) Then Return True

      Catch eq As Exception

         sEr = eq.Message
         Return False
      End Try

      Return False
   End Function

   ' Ritorna True se ip appartiene alla subnet in formato 192.168.0.0/24
   Private Shared Function IsInSubnet(ByVal ip As IPAddress, ByVal s As String) As Boolean
      ' Compares the first four address bytes under a prefix mask. For example, /24 gives -1 << 8,
      ' which in network order is 255.255.255.0.
      Dim y() As String = s.Split(New Char() {"/"c})
      Dim ipsub, ip1, msk As Integer

      ipsub = BitConverter.ToInt32(IPAddress.Parse(y(0)).GetAddressBytes, 0)
      ip1 = BitConverter.ToInt32(ip.GetAddressBytes, 0)
      msk = IPAddress.HostToNetworkOrder(-1 << (32 - Int32.Parse(y(1))))

      Return (ipsub And msk) = (ip1 And msk)

   End Function

   ' Avvia la lettura dal socket / stream rappresentato dall'elemento
   Private Shared Sub StartRead(ByVal s As Session)
      ' Esce se il socket è già stato chiuso
      If s.IsClosed Then Exit Sub

      Try
         s.GetStream.BeginRead(s.GetBuffer, 0, s.GetBuffer.Length, AddressOf OnDataRead, s)
      Catch vl As Exception

         s.Close(True)
         Notify(s, s.GetDataCallback, s.GetId, Nothing, vl.Message)
      End Try

   End Sub

   ' Attribuisce il valore di ritorno alla variabile e ritorna il valore
   Private Shared Function Assign(Of T)(ByRef a As T, ByVal b As T) As T
      ' Stores b into a ByRef variable and returns it, so one expression can both assign and pass
      ' the value.
      a = b
      Return b
   End Function

End Class
