Imports Xunit

Public Module TestSupport
    ''' <summary>Runs the message loop, where the programs' timers tick, until done holds; 10 s at most.</summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done())
    End Sub
End Module
