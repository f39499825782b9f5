' Watches one batch database's alarm definitions on a background thread and turns loop readings
' into alarm events. The constructor stores the shared status and active-alarm tables and then
' starts AlarmThread, which reloads the definitions every ten seconds. For each alarm it reads the
' loop's row under a mutex and then does one of two things: if the alarm is not yet active, it
' counts how many passes its limit has been exceeded; if it is active, it either refreshes its
' loop-shutdown list or clears it. Each change is logged to AlarmLog, reported through
' ParentNotify as a "Keyword;payload" string, and for new alarms also shown on the main form.
' AlarmsDeleted then drops active alarms whose definitions have gone, and AlarmsChanged restarts
' the thread so edited definitions load at once.
Imports DbSetup
Imports System.Threading


Public Class AlarmCheck
    ''' <summary>
    ''' Raised with text such as "Alarm Generated;", "Alarm Cleared;", "EMail Alarm;", "Alarm
    ''' Deleted;" or "LoopShutdown Clear;"/"LoopShutdown Generate;", followed by the payload after
    ''' the semicolon.
    ''' </summary>
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Event AlarmMessage(ByVal alrmLog As AlarmLog, ByVal databaseName As String, ByVal text As String)
    Private mainFrm As MainForm
    ''' <summary>
    ''' Holds the same Alarm table as alarmAL, but as a DataTable, so the pass count can be written
    ''' back through UpdateDb and AlarmsDeleted can look definitions up by AlarmID.
    ''' </summary>
    Private alarmsDT As New DataTable
    Private culture As System.Globalization.CultureInfo
    ''' <summary>
    ''' Holds Alarm objects loaded from the Alarm table; the loop runs while this reference is set,
    ''' which means until the thread is aborted.
    ''' </summary>
    Private alarmAL As New ArrayList
    ''' <summary>
    ''' Both tables are passed in by the caller: currentstatusDT holds the live loop readings, and
    ''' currentAlarmsDT holds one row per active alarm, keyed by AlarmID.
    ''' </summary>
    Private currentstatusDT, currentAlarmsDT As DataTable
    Private db As DatabaseSetup
    ''' <summary>
    ''' Created by this instance and held only while the loop's status row is read, so the reading,
    ''' setpoint, name and ID come from one consistent row.
    ''' </summary>
    Private moCSMutex As Mutex      'mutex for the current status DT
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Private dbName As String
    Public alarmT As Thread
    Private gbls As GlobalVariables.GlobalVar


    Private Sub Initialize()
        Try
            moCSMutex = New Mutex
            ' Started last in Initialize, and Initialize runs last in the constructor, because the
            ' thread reads db, dbName, culture and both tables straight away.
            alarmT = New Thread(New ThreadStart(AddressOf AlarmThread))
            alarmT.Start()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.Initialize  -  " & ex.ToString())
        End Try
    End Sub
    '**************************************************************************************
    Private Sub AlarmThread()
        Try
            Dim alarmRows() As DataRow
            ' A new thread does not take the caller's culture, so it is set here; this affects how
            ' the numbers and dates built below are formatted.
            Thread.CurrentThread.CurrentCulture = culture
            alarmAL.Clear()
            db.GetDb(alarmAL, dbName, "Alarm")
            alarmsDT.Clear()
            db.GetDb(alarmsDT, dbName, "Alarm")

            ' Each pass reloads both forms of the alarm definitions, so edits made elsewhere take
            ' effect within one ten-second cycle.
            While Not alarmAL Is Nothing
                alarmAL.Clear()
                db.GetDb(alarmAL, dbName, "Alarm")

                alarmsDT.Clear()
                db.GetDb(alarmsDT, dbName, "Alarm")
                For Each alarm As Alarm In alarmAL

                    Dim alarmlog As New AlarmLog
                    ' An empty result means the alarm is not active yet; exactly one row means it
                    ' is active and must be kept or cleared.
                    alarmRows = currentAlarmsDT.Select("AlarmID = '" & alarm.AlarmID & "'")
                    Dim statusHeld As Boolean = False
                    Try
                        moCSMutex.WaitOne()
                        statusHeld = True
                        ' The row is expected to have its columns in the order ID, name, setpoint,
                        ' value, since they are read by position below.
                        Dim rows() As DataRow = currentstatusDT.Select("LoopID = '" & alarm.LoopID & "'")   'select the loop that triggered the interrupt form the datatable that mirrors the values in the scada database
                        Dim rowCount As Integer = rows.Length
                        ' If no status row matches, rows(0) throws; the catch at the end releases
                        ' the mutex, logs the error and moves on to the next alarm.
                        Dim loopValue As Single = rows(0).Item(3)
                        Dim loopSetpoint As Single = rows(0).Item(2)
                        Dim loopName As String = rows(0).Item(1)
                        Dim loopID As Single = rows(0).Item(0)
                        ' The mutex is released before any database or UI work, so the lock is
                        ' held only for the copy; statusHeld tells the catch whether a release is
                        ' still owed.
                        moCSMutex.ReleaseMutex()
                        statusHeld = False
                        ' A new alarm is considered only when exactly one status row matches the
                        ' loop.
                        If alarmRows.Length = 0 And rowCount = 1 Then
                            If alarm.Enable Then
                                Dim alarmTriggered As Boolean = False
                                Dim mintHigh As Single
                                Dim mintLow As Single

                                ' HiHiLim is used as the number of passes needed before the alarm
                                ' fires, and LoLoLim is the running count saved from earlier
                                ' passes; a missing value counts as 0.
                                If IsNumeric(alarm.HiHiLim) Then
                                    mintHigh = alarm.HiHiLim.Value
                                Else
                                    mintHigh = 0
                                End If
                                If IsNumeric(alarm.LoLoLim) Then
                                    mintLow = alarm.LoLoLim.Value
                                Else
                                    mintLow = 0
                                End If
                                ' The row and log entry are filled in before any check runs, but
                                ' they are only stored if one of the checks below reaches the
                                ' threshold.
                                Dim row As DataRow = currentAlarmsDT.NewRow
                                alarmlog.AlarmID = alarm.AlarmID
                                row.Item("AlarmID") = alarm.AlarmID

                                alarmlog.LoopID = alarm.LoopID
                                row.Item("LoopID") = alarm.LoopID

                                alarmlog.Datetime = System.DateTime.Now

                                row.Item("TimeStamp") = System.DateTime.Now

                                alarmlog.Value = loopValue
                                row.Item("Value") = loopValue
                                row.Item("Loop Name") = loopName
                                row.Item("Type") = alarm.Type
                                row.Item("LoopShutdown") = alarm.LoShutDownList
                                alarmlog.Activity = "Generated"
                                ' The shutdown list goes into the notice so the receiver can act
                                ' on the listed loops; loopID comes from the status row.
                                Dim args As New ChildFormEventArgs("Alarm Generated;" & alarm.LoShutDownList, dbName, loopID)
                                If alarm.Type = "ABSOLUTE" Then
                                    'absolute high/low check
                                    If loopValue < alarm.LoLim Then                              'absolute low alarm check
                                        alarmTriggered = True
                                        ' Each pass that breaks the limit adds 0.166667 to the
                                        ' count. For example, with HiHiLim 0.5 and a saved count
                                        ' of 0, the passes give 0.166667, 0.333334 and then
                                        ' 0.500001, so the alarm fires on the third pass; with
                                        ' HiHiLim 0 it fires on the first.
                                        mintLow += 0.166667
                                        If mintLow >= mintHigh Then
                                            row.Item("Level") = "Absolute Low"
                                            alarmlog.Type = "Absolute Low"

                                            'turn on alarm
                                            currentAlarmsDT.Rows.Add(row)
                                            db.AddDb(alarmlog, dbName, "AlarmLog")
                                            RaiseEvent ParentNotify(Me, args)

                                            Beep()
                                            Dim messageString As String = " Absolute Low Alarm Occurred in Batch: " & dbName &
                                                                ", Loop: " & loopName
                                            ' Control.Invoke runs the main form's delegate on the
                                            ' UI thread and waits, so the banner and sound are
                                            ' handled before this loop goes on.
                                            mainFrm.Invoke(mainFrm.mydelegate, messageString, alarm.Audible, dbName, alarmlog)
                                            ' The e-mail notice is sent only when the Send eMail box
                                            ' (Priority) is ticked. Its third argument is the loop
                                            ' value, not the loop ID.
                                            If alarm.Priority = CStr(True) Then
                                                Dim args2 As New ChildFormEventArgs("EMail Alarm;" & messageString & ";" & alarmlog.Datetime, dbName, loopValue)
                                                RaiseEvent ParentNotify(Me, args2)
                                            End If
                                        End If
                                    End If
                                    If loopValue > alarm.HiLim Then       'absolute high alarm check
                                        alarmTriggered = True
                                        mintLow += 0.166667
                                        If mintLow >= mintHigh Then
                                            row.Item("Level") = "Absolute High"
                                            alarmlog.Type = "Absolute High"
                                            currentAlarmsDT.Rows.Add(row)
                                            db.AddDb(alarmlog, dbName, "AlarmLog")
                                            RaiseEvent ParentNotify(Me, args)

                                            Beep()
                                            Dim messageString As String = " Absolute High Alarm Occurred in Batch: " & dbName &
                                                                ", Loop: " & loopName
                                            mainFrm.Invoke(mainFrm.mydelegate, messageString, alarm.Audible, dbName, alarmlog)
                                            If alarm.Priority = CStr(True) Then
                                                Dim args2 As New ChildFormEventArgs("EMail Alarm;" & messageString & ";" & alarmlog.Datetime, dbName, loopValue)
                                                RaiseEvent ParentNotify(Me, args2)
                                            End If
                                        End If
                                    End If
                                End If
                                ' Deviation limits are measured from the loop's setpoint: with
                                ' setpoint 37, LoLim 2 and HiLim 3, a reading below 35 trips the
                                ' low check and a reading above 40 trips the high check.
                                If alarm.Type = "SP DEVIATION" Then
                                    'setpoint deviation high/low check
                                    If loopValue < loopSetpoint - alarm.LoLim Then      'setpoint deviation low alarm check
                                        alarmTriggered = True
                                        mintLow += 0.166667
                                        If mintLow >= mintHigh Then
                                            row.Item("Level") = "SP Deviation Low"
                                            alarmlog.Type = "SP Deviation Low"
                                            currentAlarmsDT.Rows.Add(row)
                                            db.AddDb(alarmlog, dbName, "AlarmLog")
                                            RaiseEvent ParentNotify(Me, args)

                                            Beep()
                                            Dim messageString As String = " SetPoint Deviation Low Alarm Occurred in Batch: " & dbName &
                                                                ", Loop: " & loopName
                                            mainFrm.Invoke(mainFrm.mydelegate, messageString, alarm.Audible, dbName, alarmlog)
                                            If alarm.Priority = CStr(True) Then
                                                Dim args2 As New ChildFormEventArgs("EMail Alarm;" & messageString & ";" & alarmlog.Datetime, dbName, loopValue)
                                                RaiseEvent ParentNotify(Me, args2)
                                            End If
                                        End If
                                    End If
                                    If loopValue > loopSetpoint + alarm.HiLim Then        'setpoint deviation high alarm check
                                        alarmTriggered = True
                                        mintLow += 0.166667
                                        If mintLow >= mintHigh Then
                                            row.Item("Level") = "SP Deviation High"
                                            alarmlog.Type = "SP Deviation High"
                                            currentAlarmsDT.Rows.Add(row)
                                            db.AddDb(alarmlog, dbName, "AlarmLog")
                                            RaiseEvent ParentNotify(Me, args)

                                            Beep()
                                            Dim messageString As String = " SetPoint Deviation High Alarm Occurred in Batch: " & dbName &
                                                                ", Loop: " & loopName
                                            mainFrm.Invoke(mainFrm.mydelegate, messageString, alarm.Audible, dbName, alarmlog)
                                            If alarm.Priority = CStr(True) Then
                                                Dim args2 As New ChildFormEventArgs("EMail Alarm;" & messageString & ";" & alarmlog.Datetime, dbName, loopValue)
                                                RaiseEvent ParentNotify(Me, args2)
                                            End If
                                        End If
                                    End If
                                End If
                                ' A pass with no broken limit resets the count, so the threshold
                                ' must be reached over consecutive passes.
                                If alarmTriggered = False Then
                                    mintLow = 0
                                End If

                                'save count in the database
                                Try
                                    ' The count is saved in the LoLoLim column of the definition,
                                    ' so the next pass, which reloads it from the database,
                                    ' carries on from this value.
                                    Dim countRows() As DataRow = alarmsDT.Select("AlarmID = '" & alarm.AlarmID & "'")
                                    If countRows.Length > 0 Then
                                        countRows(0).Item("LoLoLim") = mintLow
                                        db.UpdateDb(alarmsDT, dbName, "Alarm")
                                    End If
                                Catch ex As Exception
                                    errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.AlarmThread.InnerTryCatch  -  " & ex.ToString())
                                End Try


                            End If
                        ElseIf alarmRows.Length = 1 Then
                            ' The log entry for the active alarm takes its IDs from the stored
                            ' active row, not from the definition.
                            alarmlog.AlarmID = alarmRows(0)("AlarmID")
                            alarmlog.LoopID = alarmRows(0)("LoopID")
                            alarmlog.Activity = "Cleared"
                            alarmlog.Datetime = System.DateTime.Now
                            alarmlog.Value = loopValue
                            Dim args As New ChildFormEventArgs("Alarm Cleared;" & alarm.LoShutDownList, dbName, alarmRows(0)("LoopID"))
                            ' Level records which check raised the alarm; for that check, the
                            ' alarm stays active only while the definition is enabled, the same
                            ' limit is still broken, and the loop and type still match. Otherwise
                            ' the alarm is cleared.
                            Select Case alarmRows(0)("Level")
                                Case "Absolute Low"
                                    ' While the alarm stays active, only a change in its
                                    ' loop-shutdown list is passed on.
                                    If alarm.Enable = True And loopValue < alarm.LoLim And alarm.LoopID = alarmRows(0)("LoopID") And alarm.Type = alarmRows(0)("Type") Then
                                        CheckLoopShutdown(alarmRows(0), alarm.LoShutDownList)
                                    Else
                                        alarmlog.Type = "Absolute Low"
                                        currentAlarmsDT.Rows.Remove(alarmRows(0))
                                        db.AddDb(alarmlog, dbName, "AlarmLog")
                                        RaiseEvent ParentNotify(Me, args)            'notify main to remove click event
                                        '                       end alarm
                                        If alarm.Audible Then
                                            ' The count of sounding alarms never goes below zero,
                                            ' and the sound stops only when the last audible alarm
                                            ' has cleared.
                                            If AlarmsCount > 0 Then
                                                AlarmsCount = AlarmsCount - 1
                                            End If
                                            If AlarmsCount = 0 Then
                                                My.Computer.Audio.Stop()
                                            End If
                                        End If

                                    End If
                                Case "Absolute High"
                                    If alarm.Enable = True And loopValue > alarm.HiLim And alarm.LoopID = alarmRows(0)("LoopID") And alarm.Type = alarmRows(0)("Type") Then
                                        CheckLoopShutdown(alarmRows(0), alarm.LoShutDownList)
                                    Else
                                        alarmlog.Type = "Absolute High"
                                        currentAlarmsDT.Rows.Remove(alarmRows(0))
                                        db.AddDb(alarmlog, dbName, "AlarmLog")
                                        RaiseEvent ParentNotify(Me, args)            'notify main to remove click event
                                        '                       end alarm
                                        If alarm.Audible Then
                                            If AlarmsCount > 0 Then
                                                AlarmsCount = AlarmsCount - 1
                                            End If
                                            If AlarmsCount = 0 Then
                                                My.Computer.Audio.Stop()
                                            End If
                                        End If

                                    End If
                                Case "SP Deviation Low"
                                    If alarm.Enable = True And loopValue < loopSetpoint - alarm.LoLim And alarm.LoopID = alarmRows(0)("LoopID") And alarm.Type = alarmRows(0)("Type") Then
                                        CheckLoopShutdown(alarmRows(0), alarm.LoShutDownList)
                                    Else
                                        alarmlog.Type = "SP Deviation Low"
                                        currentAlarmsDT.Rows.Remove(alarmRows(0))
                                        db.AddDb(alarmlog, dbName, "AlarmLog")
                                        RaiseEvent ParentNotify(Me, args)            'notify main to remove click event
                                        '                       end alarm
                                        If alarm.Audible Then
                                            If AlarmsCount > 0 Then
                                                AlarmsCount = AlarmsCount - 1
                                            End If
                                            If AlarmsCount = 0 Then
                                                My.Computer.Audio.Stop()
                                            End If
                                        End If
                                    End If
                                Case "SP Deviation High"
                                    If alarm.Enable = True And loopValue > loopSetpoint + alarm.HiLim And alarm.LoopID = alarmRows(0)("LoopID") And alarm.Type = alarmRows(0)("Type") Then
                                        CheckLoopShutdown(alarmRows(0), alarm.LoShutDownList)
                                    Else
                                        alarmlog.Type = "SP Deviation High"
                                        currentAlarmsDT.Rows.Remove(alarmRows(0))
                                        db.AddDb(alarmlog, dbName, "AlarmLog")
                                        RaiseEvent ParentNotify(Me, args)            'notify main to remove click event
                                        '                       end alarm
                                        If alarm.Audible Then
                                            If AlarmsCount > 0 Then
                                                AlarmsCount = AlarmsCount - 1
                                            End If
                                            If AlarmsCount = 0 Then
                                                My.Computer.Audio.Stop()
                                            End If
                                        End If
                                    End If
                            End Select
                        End If
                    Catch ex As Exception
                        If statusHeld Then moCSMutex.ReleaseMutex()
                        errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.AlarmThread.for  -  " & ex.ToString())
                    End Try

                Next
                ' Runs after every alarm is checked, so the definitions it compares against are
                ' the ones loaded in this pass.
                AlarmsDeleted()
                Thread.Sleep(10000)
            End While

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.AlarmThread.main  -  " & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' When the active alarm has a stored shutdown list that differs from the definition's list, it
    ''' sends a clear notice for the loops that were dropped, then a generate notice for the full
    ''' new list. If the alarm has no stored list, it just stores the new one and generates it.
    ''' </summary>
    Private Sub CheckLoopShutdown(ByRef dr As DataRow, ByVal future As String)
        If Not dr.IsNull("LoopShutdown") Then           'there is a current loop shutdown
            If dr.Item("LoopShutdown") <> future Then   'there has been a change, must see if loop shutdown or activate
                Dim current As String = dr.Item("LoopShutdown")
                Dim new_ As String = future

                ' CompareLoops takes current ByRef and changes it in place to hold only the IDs
                ' missing from new_, so the clear notice below leaves untouched the loops that
                ' stay shut down.
                CompareLoops(current, new_)

                dr.Item("LoopShutdown") = new_
                Dim Cargs As New ChildFormEventArgs("LoopShutdown Clear;" & current, dbName, dr.Item("LoopID"))
                RaiseEvent ParentNotify(Me, Cargs)

                Dim args As New ChildFormEventArgs("LoopShutdown Generate;" & new_, dbName, dr.Item("LoopID"))
                RaiseEvent ParentNotify(Me, args)
            End If
        Else            'there is not a current loop shutdown
            ' In VB a String compared to Nothing with = is also equal when it is empty, so an
            ' empty list sends no notice.
            If Not future = Nothing Then
                dr.Item("LoopShutdown") = future

                Dim args As New ChildFormEventArgs("LoopShutdown Generate;" & future, dbName, dr.Item("LoopID"))
                RaiseEvent ParentNotify(Me, args)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes active alarms whose definition no longer exists, or whose definition now points at a
    ''' different loop or type, logging each one as "Deleted" and notifying the parent.
    ''' </summary>
    Private Sub AlarmsDeleted()
        Try
            Dim deletedAlarms As New ArrayList()
            Dim row As DataRow

            For Each row In currentAlarmsDT.Rows
                ' This filter leaves AlarmID unquoted, so it is matched as a number.
                Dim rows() As DataRow = alarmsDT.Select("AlarmID = " & row.Item("AlarmID"))
                If rows.Length = 0 Then     'the alarm got deleted
                    Dim alarmlog As New AlarmLog
                    alarmlog.AlarmID = row("AlarmID")
                    alarmlog.Activity = "Deleted"
                    alarmlog.Datetime = System.DateTime.Now
                    alarmlog.LoopID = row.Item("LoopID")
                    db.AddDb(alarmlog, dbName, "AlarmLog")
                    Dim args As New ChildFormEventArgs("Alarm Deleted;" & row.Item("LoopShutdown"), dbName, row.Item("LoopID"))
                    RaiseEvent ParentNotify(Me, args)
                    deletedAlarms.Add(row.Item("AlarmID"))
                Else
                    ' A definition whose loop or type has changed no longer matches the stored
                    ' row, so that row is retired the same way as a deleted one.
                    If rows(0).Item("LoopID") <> row.Item("LoopID") Or rows(0).Item("Type") <> row.Item("Type") Then       'another alarm has been changed
                        Dim alarmlog As New AlarmLog
                        alarmlog.AlarmID = row("AlarmID")
                        alarmlog.Activity = "Deleted"
                        alarmlog.Datetime = System.DateTime.Now
                        alarmlog.LoopID = row.Item("LoopID")
                        db.AddDb(alarmlog, dbName, "AlarmLog")
                        Dim args As New ChildFormEventArgs("Alarm Deleted;" & row.Item("LoopShutdown"), dbName, row.Item("LoopID"))
                        RaiseEvent ParentNotify(Me, args)
                        deletedAlarms.Add(row.Item("AlarmID"))
                    End If
                End If
            Next
            ' Rows are collected first and deleted afterward, because changing
            ' currentAlarmsDT.Rows during the For Each above would break the enumeration.
            For Each AlarmID As Decimal In deletedAlarms
                Dim rows() As DataRow
                rows = currentAlarmsDT.Select("AlarmID = " & AlarmID)
                rows(0).Delete()
            Next

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.CheckCurrentAlarms  -  " & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' The DataTables are shared with the caller rather than copied, so rows this class adds or
    ''' removes are seen by whoever else holds them.
    ''' </summary>
    Public Sub New(ByVal mFrm As MainForm, ByVal databaseName As String, ByRef currentDataTable As DataTable, _
                   ByRef currentAlarmDT As DataTable, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, _
                   ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        Try
            ' This sets the culture on the calling thread; the stored value is applied to the
            ' alarm thread when that thread starts.
            Thread.CurrentThread.CurrentUICulture = culture
            Me.culture = culture
            dbName = databaseName
            currentstatusDT = currentDataTable
            currentAlarmsDT = currentAlarmDT
            errorLogger = errorLog
            gbls = gbl
            db = New DatabaseSetup(errorLogger)
            mainFrm = mFrm
            Initialize()

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.New -  " & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Aborting and starting a fresh thread reloads the definitions at once instead of after the
    ''' ten-second wait; the new thread keeps the same tables and counts.
    ''' </summary>
    Public Sub AlarmsChanged()
        Try
            alarmT.Abort()
            alarmT = New Thread(New ThreadStart(AddressOf AlarmThread))
            alarmT.Start()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.AlarmsChanged -  " & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites OldLoops as "0," followed by each ID that is in OldLoops but not in NewLoops, each
    ''' ending in a comma. NewLoops is left as it was.
    ''' </summary>
    Private Sub CompareLoops(ByRef OldLoops As String, ByRef NewLoops As String)
        Try
            Dim add_IDs As String = "0,"
            Dim curL() As String = Split(OldLoops, ",", , CompareMethod.Binary)
            Dim nwL() As String = Split(NewLoops, ",", , CompareMethod.Binary)
            ' The first and last split items are skipped, which fits lists written as "0,a,b,".
            ' For example, OldLoops "0,3,5," and NewLoops "0,5,7," give {"0","3","5",""}; item "3"
            ' is not in the new list and "5" is, so the result is "0,3,".
            For i As Integer = 1 To curL.Length - 2
                Dim remove As Boolean = False
                For j As Integer = 1 To nwL.Length - 2
                    If curL(i) = nwL(j) Then
                        remove = True
                        Exit For
                    End If
                Next

                If remove = False Then
                    add_IDs = add_IDs & curL(i) & ","
                End If
            Next
            ' OldLoops is assigned only after both loops finish, so if an exception is thrown
            ' partway the caller's string is left unchanged.
            OldLoops = add_IDs


        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ERR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "AlarmCheck.CompareLoops -  " & ex.ToString())
        End Try
    End Sub
End Class
