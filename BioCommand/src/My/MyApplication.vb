' Writes application lifecycle events to a file log through one shared logger. Startup creates the
' logger and reads its file name from resources, so the exception and shutdown handlers rely on
' Startup having run first.
Imports System.Resources

Namespace My
Partial Class MyApplication
    Private errorLogger As NbsEventLogger.NBSEventLogger
    ''' <summary>
    ''' Strings come from the BioCommand.MainStrings resources in the assembly that contains
    ''' MainForm.
    ''' </summary>
    Private LocRM As New ResourceManager("BioCommand.MainStrings", GetType(MainForm).Assembly)

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

        'create a new error logging instance
        errorLogger = New QuavovexEventLogger.QUAVOVEXEventLogger(LocRM.GetString("StrErrorLogFile"), "Error", True)
        ' Filter level All lets every log type through to the file.
        errorLogger.FilterLevel = NbsEventLogger.NBSEventLogger.LogType.All
        'log at startup
        errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Startup, NbsEventLogger.NBSEventLogger.LogTargets.File, "Application started ")
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

        'log that there was an unhandled program exception
        errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "Application shutdown - crashed- " & e.Exception.ToString())
        ' Environment.StackTrace gives the stack of this handler, not the stack at the point where
        ' the exception was thrown.
        errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "Application shutdown - crashed- " & Environment.StackTrace & "")

        ' The full exception text is shown to the user only after both entries are written.
        MessageBox.Show(e.Exception.ToString())
    End Sub

    ''' <summary>
    ''' Shutdown is logged with the same Startup log type used at launch.
    ''' </summary>
    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown

        'Log a shutdown
        errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Startup, NbsEventLogger.NBSEventLogger.LogTargets.File, "Application shutdown ")

    End Sub
End Class
End Namespace
