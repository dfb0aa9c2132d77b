' The tests share the program's static state (connections, the open project): one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens the program's databases once, as the splash does at the start.</summary>
Friend Module Ambiente
    Private pronto As Boolean

    Public Sub Prepara()
        If pronto Then Exit Sub
        ZenvozoIO.ImpostaDB()
        pronto = True
    End Sub
End Module
