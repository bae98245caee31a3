''' <summary>
''' The browser's printing-prompt service, registered by PrintingPromptFactory.
''' </summary>
Friend NotInheritable Class PrintPromptListener
    Implements Gecko.Interfaces.nsIPrintingPromptService

End Class
