Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' One TCP session opened by a page script. Close2(False) is a close on request: the caller removes
''' the id and no later callback is made. Close2(True) is a close on a failure: the session removes
''' its own entry and stays open to callbacks, so the Notify that follows still reaches the page.
''' </summary>
Public NotInheritable Class Session

   ' Coda dei blocchi da inviare, bloccata da SocketSessionManager
   Public ReadOnly Outgoing As List(Of Byte()) = New List(Of Byte())

   Private Id As Integer
   Private Host As String
   Private Port As Integer
   Private Active As Boolean
   Private UserName As String
   Private Token As String
   Private Client As TcpClient
   Private Stream As Stream
   Private Counter As Integer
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
   Public Sub SetActive(ByVal v As Boolean)
      Active = v
   End Sub

   Public Function IsActive() As Boolean
      Return Active
   End Function

   ' Nome della callback di connessione
   Public Sub SetUserName(ByVal v As String)
      UserName = v
   End Sub

   Public Function GetUserName() As String
      Return UserName
   End Function

   ' Nome della callback dei dati
   Public Sub SetToken(ByVal v As String)
      Token = v
   End Sub

   Public Function GetToken() As String
      Return Token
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
   Public Sub SetCounter(ByVal v As Integer)
      Counter = v
   End Sub

   Public Function GetCounter() As Integer
      Return Counter
   End Function

   ' Sempre lo stesso buffer di lettura
   Public Function GetBuffer() As Byte()
      Return Buffer
   End Function

   Public Function IsClosed() As Boolean
      Return Closed
   End Function

   ' Chiude stream e client; su errore toglie la propria voce dalla tabella
   Public Sub Close2(ByVal onError As Boolean)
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
