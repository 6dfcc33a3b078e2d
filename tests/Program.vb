''' <summary>
''' Right after the run the xUnit runner starts a timer on the thread pool to look for threads left
''' running. Mono aborts when that timer is made while the runtime shuts down, so Main gives it a
''' moment to start before it returns.
''' </summary>
Module Program

    Function Main(ByVal astrArgs() As String) As Integer
        Dim intResult As Integer = Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(astrArgs).GetAwaiter().GetResult()

        Threading.Thread.Sleep(500)

        Return intResult
    End Function
End Module
