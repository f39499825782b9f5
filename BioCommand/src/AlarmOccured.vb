Imports System.Windows.Forms
Imports System.Windows.Forms.Form
Imports GlobalVariables
Imports DbSetup
Imports QuavovexEventLogger.QUAVOVEXEventLogger
''' <summary>
''' Red pop-up for a single alarm. The close button is removed from the system menu, so Acknowledge
''' is the only way to close it, and acknowledging always writes the log entry first.
''' </summary>
Public Class AlarmOccured
    Dim errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Dim labelText, bn, ln As String
    Const MF_BYPOSITION = &H400
    Const MF_REMOVE = &H1000
    Const MF_DISABLED = &H2

    Private Declare Function RemoveMenu Lib "user32" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As Integer) As IntPtr
    Private Declare Function GetSystemMenu Lib "user32" (ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    Private Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As IntPtr) As Integer
    Private Declare Function DrawMenuBar Lib "user32" (ByVal hwnd As IntPtr) As Boolean
    Dim db As DatabaseSetup
    Dim gbls As GlobalVar
    Dim alrmLog As New AlarmLog
    Dim dbName As String
    Dim audible As Boolean
    Public Sub New(ByVal displayText As String, ByVal audib As Boolean, ByVal alarmLog As AlarmLog, ByVal batchName As String, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVar)
        Try
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture
            'This call is required by the designer.
            InitializeComponent()
            labelText = displayText
            errorLogger = errorLog
            db = New DatabaseSetup(errorLogger)
            gbls = gbl
            alrmLog = alarmLog
            dbName = batchName
            audible = audib
        Catch ex As Exception
            errorLogger.LogEvent(LogType.SystemError, LogTargets.MsgboxandFile, "AlarmOccured.New -  " + ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the last two system-menu items by position, taken to be Close and the separator
    ''' above it. The last item goes first: with 7 items, position 6 is removed, then position 5 is
    ''' the new last item. Reversing the order would shift Close down, leaving position 6 out of
    ''' range.
    ''' </summary>
    Public Sub DisableCloseButton(ByVal hwnd As IntPtr)
        Try
            Dim hMenu As IntPtr
            Dim intCount As Integer
            hMenu = GetSystemMenu(hwnd, False)
            intCount = GetMenuItemCount(hMenu)
            ' remove close button and separator
            RemoveMenu(hMenu, intCount - 1, MF_DISABLED + MF_BYPOSITION)
            RemoveMenu(hMenu, intCount - 2, MF_DISABLED + MF_BYPOSITION)
            ' Redraws so the change shows at once.
            DrawMenuBar(hwnd)
        Catch ex As Exception
            errorLogger.LogEvent(LogType.SystemError, LogTargets.MsgboxandFile, "AlarmOccured.DisableCloseButton  -  " + ex.ToString)
        End Try
    End Sub
    Private Sub AlarmOccured_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Called from Load, where Me.Handle already refers to the window being shown.
            DisableCloseButton(Me.Handle)
            Me.Text = "Alarm"
            Me.Location = New System.Drawing.Point(300, 200)
            LabelAlarm.Text = labelText
            If audible Then
                ' AlarmsCount is shared by all open audible alarms, and only the first one starts
                ' the loop. With three open, the count is 3 and the sound keeps playing until the
                ' third is acknowledged.
                AlarmsCount += 1
                If AlarmsCount = 1 Then
                    My.Computer.Audio.Play(AlarmSound, AudioPlayMode.BackgroundLoop)
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.SystemError, LogTargets.MsgboxandFile, "AlarmOccured.AlarmOccured_Load  -  " + ex.ToString)
        End Try
    End Sub
    Private Sub ButtonAcknowledge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAcknowledge.Click
        Try
            ' Logged before the refresh so the refreshed history includes this acknowledgement. If
            ' any step throws, Close is skipped and the pop-up stays open.
            AlarmAckLog(alrmLog)
            If Not bDict(dbName).AlarmLog Is Nothing Then bDict(dbName).AlarmLog.AlarmLog_Refresh()
            If audible Then
                ' Guarded so the shared count never goes below zero.
                If AlarmsCount > 0 Then AlarmsCount -= 1
                If AlarmsCount = 0 Then
                    My.Computer.Audio.Stop()
                End If
            End If
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.SystemError, LogTargets.MsgboxandFile, "AlarmOccured.ButtonAcknowledge_Click  -  " + ex.ToString)
        End Try
    End Sub
    Sub AlarmAckLog(ByVal aLog As AlarmLog)
        Try
            ' Mutates the AlarmLog passed to the constructor. AcknowledgeBy is filled only for
            ' Enterprise with security enabled, and is cleared after the save so the same object
            ' does not carry the user name into later entries.
            aLog.Datetime = DateTime.Now
            aLog.Activity = "Acknowledge"
            If gbls.BioCommandType = GlobalVar.Type.Enterprise And gbls.SecurityEnabled = True Then
                aLog.AcknowledgeBy = gbls.UserName
            End If
            Dim sqlInfo As SqlInformation = db.AddDb(aLog, dbName, "AlarmLog")
            aLog.AcknowledgeBy = Nothing
            If sqlInfo.SqlError <> SqlInformation.SqlExceptionType.NoError Then Throw New Exception(sqlInfo.ExceptionMessage)
        Catch ex As Exception
            errorLogger.LogEvent(LogType.SystemError, LogTargets.MsgboxandFile, "AlarmCheck.AlarmAckLog -  " + ex.ToString)
            ' The caller keeps the pop-up open and the sound on when the entry was not written.
            Throw
        End Try
    End Sub

End Class
