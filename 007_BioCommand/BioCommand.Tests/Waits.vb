Imports System.Threading
Imports Xunit

''' <summary>Waiting, with the message loop running, for what the program does on its timers and threads; and a control's input, raised.</summary>
Friend Module Waits
    Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim dEnd As Date = Date.Now.AddSeconds(Seconds)
        Do Until Condition() Or Date.Now > dEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(Condition())
    End Sub

    ''' <summary>Raises a control's own protected On... method, as the input that it stands for does.</summary>
    Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {Args.GetType()}, Nothing).Invoke(Target, {Args})
        Application.DoEvents()
    End Sub
End Module
