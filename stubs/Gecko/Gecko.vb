' Stand-in for the Gecko browser's .NET wrapper, which no package registry here serves. It renders
' nothing and runs no script: it holds only the members PrTest calls, and the engine's side of each
' (a page message, a console message, a contract lookup) so that a run can drive them.

Namespace Gecko.Windows

   ''' <summary>
   ''' A browser view that shows nothing. Page messages reach the listeners added for their name;
   ''' navigations are remembered in order, not run.
   ''' </summary>
   Public Class WebView
      Inherits System.Windows.Forms.Control

      Private ReadOnly Listeners As Dictionary(Of String, Action(Of String)) = New Dictionary(Of String, Action(Of String))
      Private ReadOnly Urls As List(Of String) = New List(Of String)

      ' Registra la funzione chiamata dalla pagina con questo nome
      Public Sub AddMessageEventListener(ByVal name As String, ByVal handler As Action(Of String))
         Listeners(name) = handler
      End Sub

      ' Lato pagina: consegna il messaggio al listener del suo nome, come farebbe uno script
      Public Sub DispatchPageMessage(ByVal name As String, ByVal data As String)
         Dim handler As Action(Of String) = Nothing

         If Listeners.TryGetValue(name, handler) Then handler(data)
      End Sub

      ' Ricorda l'indirizzo senza eseguirlo
      Public Sub Navigate(ByVal url As String)
         SyncLock Urls
            Urls.Add(url)
         End SyncLock
      End Sub

      ' Gli indirizzi ricevuti finora, in ordine
      Public Function GetNavigatedUrls() As String()
         SyncLock Urls
            Return Urls.ToArray
         End SyncLock
      End Function
   End Class
End Namespace

Namespace Gecko.Interfaces

   Public Interface nsIConsoleMessage
      Function GetMessageAttribute() As String
   End Interface

   Public Interface nsIConsoleListener
      Sub Observe(ByVal aMessage As nsIConsoleMessage)
   End Interface

   ' Declares no member: nothing here calls one.
   Public Interface nsIObserver
   End Interface

   ' Declares no member: the stand-in never prints.
   Public Interface nsIPrintingPromptService
   End Interface
End Namespace

Namespace Gecko.Services

   ''' <summary>
   ''' The browser's console: every logged message is handed to each registered listener.
   ''' </summary>
   Public NotInheritable Class ConsoleService

      Private Shared ReadOnly Listeners As List(Of Gecko.Interfaces.nsIConsoleListener) = New List(Of Gecko.Interfaces.nsIConsoleListener)

      Private Sub New()
      End Sub

      Public Shared Sub RegisterListener(ByVal aListener As Gecko.Interfaces.nsIConsoleListener)
         SyncLock Listeners
            Listeners.Add(aListener)
         End SyncLock
      End Sub

      ' Lato motore: registra un messaggio di testo nella console
      Public Shared Sub LogStringMessage(ByVal message As String)
         Dim all() As Gecko.Interfaces.nsIConsoleListener

         SyncLock Listeners
            all = Listeners.ToArray
         End SyncLock
         For Each l As Gecko.Interfaces.nsIConsoleListener In all
            l.Observe(New ConsoleMessage(message))
         Next
      End Sub

      Private NotInheritable Class ConsoleMessage
         Implements Gecko.Interfaces.nsIConsoleMessage

         Private ReadOnly Text As String

         Public Sub New(ByVal message As String)
            Text = message
         End Sub

         Public Function GetMessageAttribute() As String Implements Gecko.Interfaces.nsIConsoleMessage.GetMessageAttribute
            Return Text
         End Function
      End Class
   End Class

   ''' <summary>
   ''' Names the contract under which a factory registers its class.
   ''' </summary>
   <AttributeUsage(AttributeTargets.Class)>
   Public NotInheritable Class ContractIDAttribute
      Inherits Attribute

      Public ReadOnly Property ContractID As String

      Public Sub New(ByVal contractID As String)
         Me.ContractID = contractID
      End Sub
   End Class

   ''' <summary>
   ''' Registers TType under the contract named by TFactory's ContractIDAttribute.
   ''' </summary>
   Public Class GenericOneClassNsFactory(Of TFactory, TType As New)

      Public Shared Sub Register()
         Dim a As ContractIDAttribute = CType(Attribute.GetCustomAttribute(GetType(TFactory), GetType(ContractIDAttribute)), ContractIDAttribute)

         ComponentRegistry.Add(a.ContractID, Function() New TType)
      End Sub
   End Class

   ''' <summary>
   ''' The engine's side of the registered factories: a contract gives a new instance of its class.
   ''' </summary>
   Public NotInheritable Class ComponentRegistry

      Private Shared ReadOnly Factories As Dictionary(Of String, Func(Of Object)) = New Dictionary(Of String, Func(Of Object))

      Private Sub New()
      End Sub

      Friend Shared Sub Add(ByVal contractID As String, ByVal create As Func(Of Object))
         SyncLock Factories
            Factories(contractID) = create
         End SyncLock
      End Sub

      ' Returns Nothing for a contract that nothing registered.
      Public Shared Function CreateInstance(ByVal contractID As String) As Object
         Dim create As Func(Of Object) = Nothing

         SyncLock Factories
            If Not Factories.TryGetValue(contractID, create) Then Return Nothing
         End SyncLock
         Return create()
      End Function
   End Class
End Namespace
