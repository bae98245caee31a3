Friend NotInheritable Class ConsoleMessageObserver
    Implements Gecko.Interfaces.nsIConsoleListener
    Implements Gecko.Interfaces.nsIObserver

   'Costruttore
   Public Sub New()
    End Sub

    ''' <summary>
    ''' Intercetta tutte le console.error e console.warning
    ''' </summary>
    ''' <param name="aMessage">Javascript Error</param>
    ''' <remarks></remarks>
    Public Sub Observe(ByVal aMessage As Gecko.Interfaces.nsIConsoleMessage) Implements Gecko.Interfaces.nsIConsoleListener.Observe
        Dim sError As String = aMessage.GetMessageAttribute()
        ' Only messages with this prefix reach the form, and only once MainForm is set; all others
        ' are dropped.
        If sError.StartsWith(StringDecoder.ie(1997138256)) AndAlso Win32Methods.MainForm IsNot Nothing Then
            Win32Methods.MainForm.WSJavaScriptErrorHandler(sError)
        End If
    End Sub
End Class
