''' <summary>
''' Stops the P2140Mon service; the options dialog runs this where its own Stop call fails.
''' </summary>
Module StopP2140MonSvc
    Sub Main()
        Call New System.ServiceProcess.ServiceController("P2140Mon").Stop()
    End Sub
End Module
