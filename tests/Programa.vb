''' <summary>
''' Runs the tests as xunit's generated entry point does, but without the one-second wait that it
''' leaves on the thread pool, which Mono 6.8 aborts on at exit.
''' </summary>
Module Programa

    Function Main(args As String()) As Integer
        Using runner As New Xunit.Runner.InProc.SystemConsole.ConsoleRunner(args)
            Return runner.EntryPoint().GetAwaiter().GetResult()
        End Using
    End Function

End Module
