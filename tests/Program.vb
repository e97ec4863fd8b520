''' <summary>
''' Runs the tests with xunit's console runner. Mono's own shutdown at times aborts or hangs the
''' process after a run (xunit's watch for foreground threads, libgdiplus finalizers), so the
''' process ends at once with the run's result.
''' </summary>
Friend Module Program
    Private Declare Sub ExitNow Lib "libc" Alias "_exit" (ByVal status As Integer)

    Function Main(ByVal args As String()) As Integer
        Dim result As Integer = 0
        ' In its child role (CommandLine.Start) it opens the form with the arguments it was given
        ' and prints the dialogs answered and the source with its history.
        If Environment.GetEnvironmentVariable("FONTORG3_CHILD") IsNot Nothing Then
            Using s As New Session(restart:=True)
                For Each dialog As String In s.Dialogs
                    Console.WriteLine("Dialog " & dialog)
                Next
                Console.WriteLine("Visible " & s.Form.Visible)
                Console.WriteLine("Source " & s.Form.cboSource.Text)
                Console.WriteLine("History " & String.Join(";", s.Form.cboSource.Items.Cast(Of Object)))
            End Using
        Else
            result = Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        End If
        Console.Out.Flush()
        ExitNow(result)
        Return result
    End Function
End Module
