Imports System.Threading
Imports Xunit

''' <summary>Waiting, with the message loop running, for what the program does on its timers and threads.</summary>
Friend Module Waits
    Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim dEnd As Date = Date.Now.AddSeconds(Seconds)
        Do Until Condition() Or Date.Now > dEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(Condition())
    End Sub
End Module
