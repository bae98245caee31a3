Imports System.Text

''' <summary>
''' Process-wide shared state. When ConnectionsEnabled is False, SocketSessionManager refuses local
''' targets. MainForm must be set before script callbacks or console errors are forwarded; RunScript
''' catches a failed post and the console observer checks for Nothing.
''' </summary>
Friend Module Win32Methods

   Public Declare Function GetWindowTextA Lib "user32" (ByVal p0 As IntPtr, ByVal p1 As StringBuilder, ByVal p2 As Integer) As Integer
   Public Declare Function PostMessageA Lib "user32" (ByVal p0 As Integer, ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer) As Integer
   Public Declare Auto Function FindWindow Lib "user32.dll" (ByVal p0 As String, ByVal p1 As String) As Integer
   Public Declare Auto Function SendMessage Lib "user32" (ByVal p0 As IntPtr, ByVal p1 As UInteger, ByVal p2 As IntPtr, ByVal p3 As IntPtr) As IntPtr
   Public Declare Auto Function FindWindowEx Lib "user32.dll" (ByVal p0 As IntPtr, ByVal p1 As IntPtr, ByVal p2 As String, ByVal p3 As String) As IntPtr
   Public Declare Function mouse_event Lib "user32.dll" (ByVal p0 As Integer, ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer) As Boolean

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
