''' <summary>
''' Runs the message loop with the form that frmmain.Instance gives as the main window.
''' </summary>
Module Startup
    Public Sub Main()
        Application.Run(frmmain.Instance)
    End Sub
End Module
