''' <summary>
''' A small box that shows one line of text: a wait notice while work runs on the UI thread, or a
''' notice that closes itself after the given number of seconds (0 = stays until closed).
''' </summary>
Public Class message
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger

    Public Sub New(ByVal text As String, ByVal seconds As Integer, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger)
        InitializeComponent()
        errorLogger = errorLog
        LabelMessage.Text = text
        If seconds > 0 Then
            TimerClose.Interval = seconds * 1000
            TimerClose.Enabled = True
        End If
    End Sub

    Private Sub TimerClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
        Try
            TimerClose.Enabled = False
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "message.TimerClose_Tick -  " & ex.ToString)
        End Try
    End Sub
End Class
