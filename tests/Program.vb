''' <summary>
''' Runs the tests with xunit's console runner. At its end the runner queues a watch for
''' foreground threads; the pause lets that watch start before Mono shuts down, which otherwise
''' at times aborts the process.
''' </summary>
Friend Module Program
    Function Main(ByVal args As String()) As Integer
        Dim result As Integer = Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        Threading.Thread.Sleep(500)
        Return result
    End Function
End Module
