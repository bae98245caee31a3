Imports PrTest

''' <summary>
''' Console errors reach the Quick debug log; PrintPromptListener is the printing-prompt service.
''' </summary>
Public Class ConsoleAndPrintTests

    ''' <summary>
    ''' Only the message that begins with StringDecoder.ie(1997138256) is expected in TextBox05; the
    ''' poll waits for it to appear, then the message without that beginning must be absent.
    ''' </summary>
    <Fact>
    Public Sub PrefixedConsoleMessagesReachTheLogAndClearLogEmptiesIt()
        Dim f As Form1 = MainForm()
        Dim shown As String = StringDecoder.ie(1997138256) & " shown"

        Gecko.Services.ConsoleService.LogStringMessage("left out")
        Gecko.Services.ConsoleService.LogStringMessage(shown)

        Dim log As String = Until(Function() Ui(Function() If(f.TextBox05.Text.Contains(shown), f.TextBox05.Text, Nothing)))
        Assert.DoesNotContain("left out", log)

        ' The log tab is selected first because PerformClick raises Click only when the button can
        ' be selected, and a button on a hidden tab page cannot.
        Ui(Function()
               f.TabControl01.SelectedTab = f.TabPage05
               f.Button04.PerformClick()
               Return True
           End Function)
        Assert.Equal("", Ui(Function() f.TextBox05.Text))
    End Sub

    <Fact>
    Public Sub PrintingPromptContractGivesAPrintPromptListener()
        MainForm()

        ' MainForm() waits until Form1_Load has run PrintingPromptFactory.Register, which puts
        ' this contract in the registry the lookup reads.
        Assert.IsType(Of PrintPromptListener)(Gecko.Services.ComponentRegistry.CreateInstance("@mozilla.org/embedcomp/printingprompt-service;1"))
    End Sub
End Class
