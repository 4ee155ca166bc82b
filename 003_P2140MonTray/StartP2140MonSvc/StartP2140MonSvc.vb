''' <summary>
''' Starts the P2140Mon service; the options dialog runs this where its own Start call fails.
''' </summary>
Module StartP2140MonSvc
    Sub Main()
        Call New System.ServiceProcess.ServiceController("P2140Mon").Start()
    End Sub
End Module
