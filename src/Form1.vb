Public Class Form1

    'Costruttore
    Public Sub New()
        InitializeComponent()
    End Sub

    ' Collega la pagina, la console e la stampa al caricamento della finestra
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Win32Methods.MainForm = Me

        WebView01.AddMessageEventListener("Open", Sub(st) SocketSessionManager.Open(st))
        WebView01.AddMessageEventListener("SendData", Sub(st) SocketSessionManager.SendData(st))
        WebView01.AddMessageEventListener("Close", Sub(st) SocketSessionManager.Close(st))

        Gecko.Services.ConsoleService.RegisterListener(New ConsoleMessageObserver)
        PrintingPromptFactory.Register()
    End Sub

    ' Chiude tutti i socket alla chiusura della finestra
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SocketSessionManager.CloseAll(False)
    End Sub

    ' Esegue lo script nella pagina; le callback arrivano da altri thread
    Public Sub PostScript(ByVal st As String)
        BeginInvoke(Sub() WebView01.Navigate("javascript:" & st))
    End Sub

    ' Aggiunge l'errore javascript al Quick debug log
    Public Sub WSJavaScriptErrorHandler(ByVal sError As String)
        BeginInvoke(Sub() TextBox05.AppendText(sError & Environment.NewLine))
    End Sub

    ' Clear log
    Private Sub Button04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button04.Click
        TextBox05.Clear()
    End Sub
End Class
