Imports System.Runtime.InteropServices
Imports Gecko.Services

''' <summary>
''' Registers PrintPromptListener as the browser's printing-prompt service under this contract ID.
''' </summary>
<Guid("65C1D9B6-1F47-4C94-A04F-146C18F6FD68"), ComVisible(True), ContractIDAttribute("@mozilla.org/embedcomp/printingprompt-service;1")>
Friend NotInheritable Class PrintingPromptFactory
    Inherits GenericOneClassNsFactory(Of PrintingPromptFactory, PrintPromptListener)
End Class
