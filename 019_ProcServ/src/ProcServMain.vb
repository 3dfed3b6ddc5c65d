Option Compare Text

''' <summary>
''' The start: the setup window first (Start Process Server closes it with OK; any other close
''' ends the program), then the Process Server window, which runs the server.
''' </summary>
Module ProcServMain
    Sub Main()
        Application.EnableVisualStyles()
        Dim theSetup As New SetupFrm()
        theSetup.ShowDialog()
        Application.Run(New RunningWindow())
    End Sub
End Module
