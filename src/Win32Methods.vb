Imports System.Text

''' <summary>
''' Process-wide shared state. When ConnectionsEnabled is False, SocketSessionManager refuses local
''' targets. MainForm must be set before script callbacks or console errors are forwarded; RunScript
''' catches a failed post and the console observer checks for Nothing.
''' </summary>
Friend Module Win32Methods

   Public Declare Function GetWindowTextA Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
   Public Declare Function PostMessageA Lib "user32" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
   Public Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
   Public Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
   Public Declare Auto Function FindWindowEx Lib "user32.dll" (ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
   Public Declare Function mouse_event Lib "user32.dll" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal dwData As Integer, ByVal dwExtraInfo As Integer) As Boolean

   Public LabelOne As String
   Public LabelTwo As String
   Public LabelThree As String
   Public LabelFour As String
   Public TextOne As String = StringDecoder.ie(1997119078)
   Public TextTwo As String = StringDecoder.ie(1997115783)
   Public TextThree As String = StringDecoder.ie(1997115866)
   Public ByteFlagOne As Byte
   Public ByteFlagTwo As Byte
   Public ByteFlagThree As Byte
   Public ByteFlagFour As Byte
   Public ByteFlagFive As Byte
   Public MainForm As PrTest.Form1
   Public TransferCount As Long = 0
   Public TextBufferOne As String = String.Empty
   Public AppState As EmptyMarker = New EmptyMarker
   Public ConnectionsEnabled As Boolean = True
   Public TextBufferTwo As String = String.Empty
   Public TextBufferThree As String = String.Empty
End Module
