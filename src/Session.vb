Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' One TCP session opened by a page script. Close(False) is a close on request: the caller removes
''' the id and no later callback is made. Close(True) is a close on a failure: the session removes
''' its own entry and stays open to callbacks, so the Notify that follows still reaches the page.
''' </summary>
Public NotInheritable Class Session

   ' Coda dei blocchi da inviare, bloccata da SocketSessionManager
   Public ReadOnly Outgoing As List(Of Byte()) = New List(Of Byte())

   Private Id As Integer
   Private Host As String
   Private Port As Integer
   Private Ssl As Boolean
   Private ConnectCallback As String
   Private DataCallback As String
   Private Client As TcpClient
   Private Stream As Stream
   Private QueuedBytes As Integer
   Private ReadOnly Buffer(8191) As Byte
   Private Closed As Boolean

   Public Sub SetId(ByVal v As Integer)
      Id = v
   End Sub

   Public Function GetId() As Integer
      Return Id
   End Function

   Public Sub SetHost(ByVal v As String)
      Host = v
   End Sub

   Public Function GetHost() As String
      Return Host
   End Function

   Public Sub SetPort(ByVal v As Integer)
      Port = v
   End Sub

   Public Function GetPort() As Integer
      Return Port
   End Function

   ' SSL attivo
   Public Sub SetSsl(ByVal v As Boolean)
      Ssl = v
   End Sub

   Public Function IsSsl() As Boolean
      Return Ssl
   End Function

   ' Nome della callback di connessione
   Public Sub SetConnectCallback(ByVal v As String)
      ConnectCallback = v
   End Sub

   Public Function GetConnectCallback() As String
      Return ConnectCallback
   End Function

   ' Nome della callback dei dati
   Public Sub SetDataCallback(ByVal v As String)
      DataCallback = v
   End Sub

   Public Function GetDataCallback() As String
      Return DataCallback
   End Function

   Public Sub SetClient(ByVal v As TcpClient)
      Client = v
   End Sub

   Public Function GetClient() As TcpClient
      Return Client
   End Function

   Public Sub SetStream(ByVal v As Stream)
      Stream = v
   End Sub

   Public Function GetStream() As Stream
      Return Stream
   End Function

   ' Byte ancora in coda
   Public Sub SetQueuedBytes(ByVal v As Integer)
      QueuedBytes = v
   End Sub

   Public Function GetQueuedBytes() As Integer
      Return QueuedBytes
   End Function

   ' Sempre lo stesso buffer di lettura
   Public Function GetBuffer() As Byte()
      Return Buffer
   End Function

   Public Function IsClosed() As Boolean
      Return Closed
   End Function

   ' Chiude stream e client; su errore toglie la propria voce dalla tabella
   Public Sub Close(ByVal onError As Boolean)
      If onError Then
         SyncLock SocketSessionManager.Sessions
            Dim s As Session = Nothing

            ' A closed id can be given to a new session: only this session's own entry goes.
            If SocketSessionManager.Sessions.TryGetValue(Id, s) AndAlso s Is Me Then SocketSessionManager.Sessions.Remove(Id)
         End SyncLock
      Else
         Closed = True
      End If

      If Stream IsNot Nothing Then Stream.Close()
      If Client IsNot Nothing Then Client.Close()
   End Sub
End Class
