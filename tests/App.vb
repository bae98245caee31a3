Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program once, as its own start does, and drives its main window from the tests.
''' </summary>
Friend Module App

    Private Started As Boolean

    ' La finestra principale, avviata da My.MyApplication al primo uso e di nuovo dopo che un test
    ' l'ha chiusa
    Friend Function MainForm() As PrTest.Form1
        SyncLock GetType(App)
            If Not Started OrElse PrTest.Win32Methods.MainForm.IsDisposed Then
                PrTest.Win32Methods.MainForm = Nothing
                Dim t As New Thread(Sub() Call New PrTest.My.MyApplication().Run(New String() {}))
                t.IsBackground = True
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
                Started = True
            End If
        End SyncLock
        ' Form1_Load sets MainForm first and runs inside the handle's creation; until that ends, Mono
        ' runs Invoke on the calling thread, before Load has added the listeners and the printing
        ' service. So the form counts as started once InvokeRequired, and this is called from the
        ' tests' thread only
        Return Until(Function() If(PrTest.Win32Methods.MainForm IsNot Nothing AndAlso PrTest.Win32Methods.MainForm.IsHandleCreated AndAlso PrTest.Win32Methods.MainForm.InvokeRequired, PrTest.Win32Methods.MainForm, Nothing))
    End Function

    ' Runs f on the window's thread
    Friend Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(MainForm.Invoke(f), T)
    End Function

    ' La pagina chiama una funzione registrata dal programma
    Friend Sub Page(ByVal name As String, ByVal data As String)
        Dim f As PrTest.Form1 = MainForm()

        Ui(Function()
               f.WebView01.DispatchPageMessage(name, data)
               Return True
           End Function)
    End Sub

    ' Waits for the first script posted to the page that starts with callback & "(" and returns
    ' its arguments, up to the closing ")"
    Friend Function Script(ByVal callback As String) As String
        Dim head As String = "javascript:" & callback & PrTest.StringDecoder.ie(1997116816)
        Dim st As String = Until(Function() MainForm.WebView01.GetNavigatedUrls.FirstOrDefault(Function(u) u.StartsWith(head)))

        Return st.Substring(head.Length, st.Length - head.Length - PrTest.StringDecoder.ie(1997116840).Length)
    End Function

    Friend Function Scripts(ByVal callback As String) As Integer
        Return MainForm.WebView01.GetNavigatedUrls.Count(Function(u) u.StartsWith("javascript:" & callback & PrTest.StringDecoder.ie(1997116816)))
    End Function

    ' Polls f until it gives something, for at most ten seconds
    Friend Function Until(Of T As Class)(ByVal f As Func(Of T)) As T
        Dim limit As DateTime = DateTime.Now.AddSeconds(10)

        Do
            Dim v As T = f()
            If v IsNot Nothing Then Return v
            If DateTime.Now > limit Then Throw New TimeoutException
            Thread.Sleep(20)
        Loop
    End Function
End Module
