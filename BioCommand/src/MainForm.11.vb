' Handles the notices that child windows and the alarm thread send back to the main form, and
' picks the action by the notice's text. Running batches are kept in bDict and recipes in rDict.
' Both are keyed by batch name, and every handler reads or clears entries there. Ending a batch
' releases the data logger and disposes every per-batch form before it stops the alarm thread,
' stamps the EFT table, updates the tree and removes the RunningBatches row. Alarm notices carry a
' semicolon-separated payload whose comma lists of loop IDs drive DataLogger.ChangeShutdown.
' Deactivating a loop deletes the Alarm, Program and Synoptic rows that point at it.
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel.Design
Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports BioCommand.SelLoops.ChildFormEventArgs
Imports System.IO
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports BioCommand.BCLogger
Imports System.Data.SqlClient
Imports BioCommand.GlobalsVariables.GlobalVar
Imports BioCommand.Globals
Imports BioCommand.SynopBCTypes
Imports BioCommand.DbSetup.DatabaseSetup
Imports System.Management
Imports System.Net.Mail
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports QuavovexEventLogger.QUAVOVEXEventLogger.LogType
Imports BioCommand.PrintingPD

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ' when a Loop is deleted from config file (Loops), all the entries in tables alarm, program and synoptic 
    ' pertaining to that loop MUST be removed because otherwise the system WILL crash
    ' hence the use of the parent notification 
    Private Sub LoopRemoved(ByVal e As SelLoops.ChildFormEventArgs)
        Dim selStr As String
        Dim dtAlarmList As DataTable
        Dim dtprogramList As DataTable
        Dim dtsynopticList As DataTable
        Dim dataRowAlarms As DataRow
        Dim DataRowProgram As DataRow
        Dim DataRowSynoptic As DataRow

        Try
            ' e.X is the ID of the loop being deactivated. Each of the three tables is read for
            ' the batch's database, its matching rows are marked deleted, and the table is written
            ' back. One Try covers all three, so a failure on Alarm also skips Program and
            ' Synoptic.
            selStr = "Select * from Alarm where LoopID = " & CStr(e.X)
            dtAlarmList = New DataTable
            db.GetDb(selStr, dtAlarmList, e.BatchName)
            For Each dataRowAlarms In dtAlarmList.Rows
                ' Delete only marks a fetched row as Deleted and leaves it in Rows, so the For
                ' Each walks an unchanged collection. The deletions reach the database only
                ' through the UpdateDb call after the loop.
                dataRowAlarms.Delete()
            Next
            db.UpdateDb(dtAlarmList, e.BatchName, "Alarm")


            ' A program can refer to two loops, so it goes if either LoopID1 or LoopID2 names the
            ' removed loop.
            selStr = "Select * from Program where LoopID1 = " & CStr(e.X) & " or LoopID2 = " & CStr(e.X)
            dtprogramList = New DataTable
            db.GetDb(selStr, dtprogramList, e.BatchName)
            For Each DataRowProgram In dtprogramList.Rows
                DataRowProgram.Delete()
            Next
            db.UpdateDb(dtprogramList, e.BatchName, "Program")

            selStr = "Select * from Synoptic where LoopID = " & CStr(e.X)
            dtsynopticList = New DataTable
            db.GetDb(selStr, dtsynopticList, e.BatchName)
            For Each DataRowSynoptic In dtsynopticList.Rows
                DataRowSynoptic.Delete()
            Next
            db.UpdateDb(dtsynopticList, e.BatchName, "Synoptic")
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.LoopRemoved -  " & ex.ToString)
        End Try
    End Sub


    Private Sub Parentnotify_LF(ByVal sender As Object, ByVal e As SelLoops.ChildFormEventArgs)
        Try
            ' Both "Loops Table Edit" and "Loops Table Changed" get the same handling: rebuild the
            ' logger and flag the alarm setup form.
            If ((e.Text = "Loops Table Edit") Or (e.Text = "Loops Table Changed")) Then
                ' rebuild the datalogger to reflect the change (a loop change with a running batch is to be reflected in the datalogger immediately)
                If bDict(e.BatchName).BatchRunning = True Then
                    bDict(e.BatchName).DataLogger.Rebuild()
                End If

                ' rebuild the alarm setup data tables to reflect the change.
                ' the loop configuration can change (adding or deleting loops) which will effect the alarm setup form
                ' so if the alarm setup form is currently active, refresh it
                If Not bDict(e.BatchName).AlarmSetup Is Nothing Then
                    ' Only a flag is set here, which leaves the actual refresh to the open alarm
                    ' setup form.
                    bDict(e.BatchName).AlarmSetup.RefreshAlarmSetup = True
                End If
            ElseIf e.Text = "Loops Closing" Then
                ' Clearing the reference on close keeps the batch entry from pointing at a form
                ' that has gone away.
                bDict(e.BatchName).LoopFrm = Nothing
            ElseIf e.Text = "Deactivate Loop" Then    ' when a Loop is deleted from config file (Loops), all the entries in tables alarm,
                LoopRemoved(e)                        ' pertaining to that loop MUST be removed
            End If

        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.Parentnotify_LF -  " & ex.ToString)
        End Try
    End Sub

    Private Sub Parentnotify_BC(ByVal sender As Object, ByVal e As ChildFormEventArgs)
        Try
            ' "Start Batch", "Datalog Interval Changed" and "End Batch" are recognised by
            ' sender.ToString, while "Reset EFT" and "BatchinfoFrm Closing" are recognised by
            ' e.Text. A new notice must match whichever of the two its raiser fills in.
            If sender.ToString = "Start Batch" Then
                StartBatch(e.batchName)
            ElseIf sender.ToString = "Datalog Interval Changed" Then
                ' The inner Try logs a failed interval change under its own name and keeps it out
                ' of the outer handler.
                Try
                    bDict(e.batchName).DataLogger.LogInterval = e.value

                    ' Only CIP installations record the new interval in the batch event log.
                    If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.CIP Then
                        Dim evStrDLIntChange As String = "Data Log Interval Changed to - " & e.value.ToString
                        LogEvent(evStrDLIntChange, e.batchName, False)
                    End If

                Catch ex As Exception
                    errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.Parentnotify_BC.Datalogintervalchanged -  " & ex.ToString)
                End Try
            ElseIf sender.ToString = "End Batch" Then
                ' Supervisory control is released, and on secured CIP systems the controllers are
                ' unlocked, while the data logger still exists. Both steps go through the logger,
                ' so they must come before Dispose.
                bDict(e.batchName).DataLogger.ReleaseSupvControl()

                If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.CIP And gbls.SecurityEnabled) Then
                    bDict(e.batchName).DataLogger.LockAllControllers(False)
                End If
                bDict(e.batchName).DataLogger.Dispose()
                ' Each per-batch form is disposed and its reference set to Nothing, so the batch
                ' entry keeps no disposed form. The Nothing checks skip forms that were never
                ' opened.
                If Not bDict(e.batchName).BSummaryFrm Is Nothing Then
                    bDict(e.batchName).BSummaryFrm.Dispose()
                    bDict(e.batchName).BSummaryFrm = Nothing
                End If
                If Not bDict(e.batchName).BatchInfo Is Nothing Then
                    bDict(e.batchName).BatchInfo.Dispose()
                    bDict(e.batchName).BatchInfo = Nothing
                End If
                If Not bDict(e.batchName).AlarmLog Is Nothing Then
                    bDict(e.batchName).AlarmLog.Dispose()
                    bDict(e.batchName).AlarmLog = Nothing
                End If
                If Not bDict(e.batchName).AlarmSetup Is Nothing Then
                    bDict(e.batchName).AlarmSetup.Dispose()
                    bDict(e.batchName).AlarmSetup = Nothing
                End If
                If Not bDict(e.batchName).CurrentAlarm Is Nothing Then
                    bDict(e.batchName).CurrentAlarm.Dispose()
                    bDict(e.batchName).CurrentAlarm = Nothing
                End If
                If Not bDict(e.batchName).LoopFrm Is Nothing Then
                    bDict(e.batchName).LoopFrm.Dispose()
                    bDict(e.batchName).LoopFrm = Nothing
                End If
                If Not bDict(e.batchName).DataLogFrm Is Nothing Then
                    bDict(e.batchName).DataLogFrm.Dispose()
                    bDict(e.batchName).DataLogFrm = Nothing
                End If
                If Not bDict(e.batchName).EquipControl Is Nothing Then
                    bDict(e.batchName).EquipControl.Dispose()
                    bDict(e.batchName).EquipControl = Nothing
                End If
                If Not bDict(e.batchName).EventLogs Is Nothing Then
                    bDict(e.batchName).EventLogs.Dispose()
                    bDict(e.batchName).EventLogs = Nothing
                End If

                Dim diToRemove As New List(Of String)
                Dim frmKeyToDispose As String
                Dim diToRemove1 As New List(Of String)
                Dim diToRemove2 As New List(Of String)

                'Dispose of any currently open Program form(s) for the batch that ended
                If Not bDict(e.batchName).ProgramViewDict Is Nothing Then
                    ' Forms are disposed during the enumeration, but their keys are only
                    ' collected. Assigning to the dictionary while enumerating it would break the
                    ' For Each, so the entries are set to Nothing in a second loop. The keys stay
                    ' in the dictionary with Nothing values.
                    For Each item As KeyValuePair(Of String, ProgramView.frmProgram) In bDict(e.batchName).ProgramViewDict
                        bDict(e.batchName).ProgramViewDict(item.Key).Dispose()
                        diToRemove.Add(item.Key)
                    Next

                    For Each frmKeyToDispose In diToRemove
                        bDict(e.batchName).ProgramViewDict(frmKeyToDispose) = Nothing
                    Next
                End If

                'Dispose of any currently open Synoptic form(s) for the batch that ended
                If Not bDict(e.batchName).synopticViewDict Is Nothing Then
                    ' Synoptic forms follow the same two-pass pattern: dispose and collect keys
                    ' first, then set each entry to Nothing.
                    For Each item As KeyValuePair(Of String, SynopticView.frmSynoptic) In bDict(e.batchName).synopticViewDict
                        bDict(e.batchName).synopticViewDict(item.Key).Dispose()
                        diToRemove1.Add(item.Key)
                    Next

                    For Each frmKeyToDispose In diToRemove1
                        bDict(e.batchName).synopticViewDict(frmKeyToDispose) = Nothing
                    Next
                End If

                'Dispose of any currently open Trend form(s) for the batch that ended
                If Not bDict(e.batchName).trendViewDict Is Nothing Then
                    ' Trend forms follow the same two-pass pattern as the program and synoptic
                    ' forms above.
                    For Each item As KeyValuePair(Of String, TrendView.frmTrend) In bDict(e.batchName).trendViewDict
                        bDict(e.batchName).trendViewDict(item.Key).Dispose()
                        diToRemove2.Add(item.Key)
                    Next

                    For Each frmKeyToDispose In diToRemove2
                        bDict(e.batchName).trendViewDict(frmKeyToDispose) = Nothing
                    Next
                End If

                ' The batch is marked as not running before the alarm thread is aborted. Abort
                ' raises a ThreadAbortException inside that thread to stop it.
                bDict(e.batchName).BatchRunning = False
                bDict(e.batchName).AlarmCheck.alarmT.Abort()

                'Reset EFT for the batch that ended
                Dim efT As New DbSetup.EFT
                Dim maxdT2 As New DataTable

                ' Every row of the batch's EFT table gets its column at index 2 stamped with the
                ' moment the batch ended, and the table is then written back.
                db.GetDb(maxdT2, e.batchName, "EFT")
                For Each dr As DataRow In maxdT2.Rows
                    dr.Item(2) = System.DateTime.Now
                Next
                db.UpdateDb(maxdT2, e.batchName, "EFT")

                Try
                    ' Nodes.Find with searchAllChildren True matches node names anywhere in the
                    ' tree. The Text and Tag test narrows that to the batch node itself, which
                    ' then gets image index 14 and a white background. The empty Catch keeps a
                    ' tree failure from stopping the rest of the end sequence.
                    Dim tnarray As TreeNode() = TreeViewBatch.Nodes.Find(e.batchName, True)
                    For Each tn As TreeNode In tnarray
                        If tn.Text = e.batchName And tn.Tag = "Batch" Then
                            tn.SelectedImageIndex = 14
                            tn.ImageIndex = 14
                            tn.BackColor = Color.White
                        End If
                    Next

                Catch ex As Exception

                End Try

                Dim evStr As String = "Batch Ended"

                ' The end is logged before the RunningBatches cleanup, so the event is recorded
                ' even if that cleanup fails.
                LogEvent(evStr, e.batchName, False)

                'remove the just ended batch from the running batches so that it is not resumed
                Dim dtbl As New DataTable
                db.GetDb(dtbl, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.RunningBatches.ToString)
                ' DataTable.Select quotes strings with single quotes, so any quote in the name is
                ' doubled. For example, Run'1 becomes 'Run''1'.
                Dim drarr As DataRow() = dtbl.Select("BatchName = '" & Replace(e.batchName, "'", "''") & "'")
                ' Every matching row is deleted, so duplicate RunningBatches entries for the same
                ' name are all removed.
                For i = 0 To drarr.Length - 1
                    drarr(i).Delete()
                Next
                db.UpdateDb(dtbl, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.RunningBatches.ToString)
            ElseIf e.Text = "Reset EFT" Then
                Dim evStr As String = "EFT Reset"

                ' The reset is logged first. Then DateTime.MinValue is pushed into the start time
                ' of each open batch form; the data log form uses startTimeEFT instead of
                ' startTime.
                LogEvent(evStr, e.batchName, False)
                If Not bDict(e.batchName).BatchInfo Is Nothing Then
                    bDict(e.batchName).BatchInfo.startTime = DateTime.MinValue
                End If
                If Not bDict(e.batchName).AlarmLog Is Nothing Then
                    bDict(e.batchName).AlarmLog.startTime = DateTime.MinValue
                End If
                If Not bDict(e.batchName).AlarmSetup Is Nothing Then
                    bDict(e.batchName).AlarmSetup.startTime = DateTime.MinValue
                End If
                If Not bDict(e.batchName).BSummaryFrm Is Nothing Then
                    bDict(e.batchName).BSummaryFrm.startTime = DateTime.MinValue
                End If
                If Not bDict(e.batchName).CurrentAlarm Is Nothing Then
                    bDict(e.batchName).CurrentAlarm.startTime = DateTime.MinValue
                End If
                If Not bDict(e.batchName).DataLogFrm Is Nothing Then
                    bDict(e.batchName).DataLogFrm.startTimeEFT = DateTime.MinValue
                End If
                If Not bDict(e.batchName).EquipControl Is Nothing Then
                    bDict(e.batchName).EquipControl.startTime = DateTime.MinValue
                End If
                If Not bDict(e.batchName).EventLogs Is Nothing Then
                    bDict(e.batchName).EventLogs.startTime = DateTime.MinValue
                End If
            ElseIf e.Text = "BatchinfoFrm Closing" Then
                ' Only the reference is dropped here; the closing form has already handled itself.
                bDict(e.batchName).BatchInfo = Nothing
            End If


        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.Parentnotify_BC -  " & ex.ToString)
        End Try
    End Sub

    Public Sub DisplayAlarmMethod(ByVal displayText As String, ByVal audible As Boolean, ByVal batchName As String, ByVal alarmLog As DbSetup.AlarmLog)
        Try
            ' Each alarm gets its own non-modal window, centred and kept on top. Show returns at
            ' once, so several alarms can be open together.
            Dim alarmOcc As New AlarmOccured(displayText, audible, alarmLog, batchName, errorLogger, culture, gbls)
            alarmOcc.StartPosition = FormStartPosition.CenterScreen
            alarmOcc.TopMost = True
            alarmOcc.Show()

        Catch ex As Exception
            ' Failures here are logged under the name AlarmCheck.DisplayAlarm rather than
            ' MainForm.
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "AlarmCheck.DisplayAlarm -  " & ex.ToString)
        End Try
    End Sub

    Private Sub Parentnotify_alarmCheck(ByVal sender As Object, ByVal e As ChildFormEventArgs)
        Try
            ' The alarm thread raises these notices. All but the e-mail are handed to the UI thread,
            ' which owns the windows and tables they change.
            If InvokeRequired AndAlso Not e.Text.StartsWith("EMail Alarm") Then
                ' BeginInvoke queues this same method on the UI thread and returns without
                ' waiting. The second call sees InvokeRequired as False and runs the body. E-mail
                ' notices skip the hop and run on the alarm thread.
                BeginInvoke(New Action(Of Object, ChildFormEventArgs)(AddressOf Parentnotify_alarmCheck), sender, e)
                Exit Sub
            End If
            ' e.Text has the form name;payload[;...]. It is overwritten with the name alone, so
            ' the comparisons below use plain names and the args object keeps only the name
            ' afterwards.
            Dim splitStr As String() = Split(e.Text, ";")
            e.Text = splitStr(0)
            If e.Text = "EMail Alarm" Then
                ' An e-mail notice needs two more fields after its name. If there are fewer,
                ' indexing throws and the outer Catch logs it.
                HandleEMailAlarm(e.batchName, splitStr(1), splitStr(2), e.value)
                Exit Sub
            End If

            If e.Text = "Alarm Generated" Then
                ' Only newly generated alarms redraw the trend alarm markers; cleared and deleted
                ' alarms leave them as they are.
                If Not bDict(e.batchName).trendViewDict Is Nothing Then
                    For Each item As KeyValuePair(Of String, TrendView.frmTrend) In bDict(e.batchName).trendViewDict
                        item.Value.RefreshAlarmMarkers()
                    Next
                End If
            End If
            If (e.Text = "Alarm Generated" Or e.Text = "Alarm Cleared" Or e.Text = "Alarm Deleted") Then
                ' If LogFrm is open, refresh the log and set the selected row
                If Not bDict(e.batchName).BSummaryFrm Is Nothing Then
                    bDict(e.batchName).BSummaryFrm.HighLight_AlarmRow(e)
                End If

                If Not bDict(e.batchName).AlarmLog Is Nothing Then
                    bDict(e.batchName).AlarmLog.AlarmLog_Refresh()
                End If

                ' The loop range skips the first and last parts of the comma list. For example,
                ' ",3,7," splits into four parts and only loops 3 and 7 are processed. A generated
                ' alarm shuts those loops down, and a cleared or deleted alarm releases them.
                If splitStr.Length > 1 Then

                    Dim splitstr2 As String() = Split(splitStr(1), ",")
                    For i = 1 To splitstr2.Length - 2
                        If e.Text = "Alarm Generated" Then
                            bDict(e.batchName).DataLogger.ChangeShutdown(CInt(splitstr2(i)), True)
                        ElseIf (e.Text = "Alarm Cleared" Or e.Text = "Alarm Deleted") Then
                            bDict(e.batchName).DataLogger.ChangeShutdown(CInt(splitstr2(i)), False)
                        End If
                    Next
                End If
            ElseIf e.Text = "LoopShutdown Clear" Then

                If (splitStr.Length > 1) Then

                    Dim splitstr2 As String() = Split(splitStr(1), ",")

                    ' A loop stays shut down while any current alarm row still lists it in
                    ' LoopShutdown. Such loops are blanked out of the clear list. For example,
                    ' clearing ",3,7," while a current alarm holds ",7," releases only loop 3.
                    ' Rows with a null LoopShutdown are skipped.
                    For Each dr As DataRow In bDict(e.batchName).CurrentAlarmDT.Rows
                        If Not dr.IsNull("Loopshutdown") Then
                            Dim splitstr3 As String() = Split(dr.Item("LoopShutdown"), ",")
                            For j = 1 To splitstr2.Length - 2
                                For k = 1 To splitstr3.Length - 2
                                    If splitstr2(j) = splitstr3(k) Then
                                        splitstr2(j) = ""
                                    End If
                                Next
                            Next
                        End If
                    Next
                    ' Blanked entries are loops that other alarms still hold, so only the
                    ' remaining IDs are released.
                    For i = 1 To splitstr2.Length - 2
                        If Not splitstr2(i) = "" Then
                            bDict(e.batchName).DataLogger.ChangeShutdown(CInt(splitstr2(i)), False)
                        End If
                    Next
                End If
            ElseIf e.Text = "LoopShutdown Generate" Then

                If splitStr.Length > 1 Then
                    Dim splitstr2 As String() = Split(splitStr(1), ",")
                    ' Every listed loop is shut down with no check against other alarms, because
                    ' shutting a loop down twice is harmless to this logic.
                    For i = 1 To splitstr2.Length - 2
                        bDict(e.batchName).DataLogger.ChangeShutdown(CInt(splitstr2(i)), True)
                    Next
                End If
            End If

        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.Parentnotify_AlarmCheck -  " & ex.ToString)
        End Try
    End Sub

    ' when closing the recipeInfo, the .NET framework seems to call the RecipeLoops form closing because they have a Parent child relationship
    ' then child form closing calls this function to raise the parent notification which also closes the recipeInfo form again.
    ' for now we will just make sure the recipeInfo is called first, then the recipeLoops.
    Private Sub ParentNotify_RecipeInfo(ByVal sender As Object, ByVal e As ChildFormEventArgs)
        Try
            ' Only the recipe's reference is cleared. The comment above explains the order in
            ' which the recipe forms close.
            rDict(e.batchName).RecipeInfo = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_RecipeInfo -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ParentNotify_RecipeLoops(ByVal sender As Object, ByVal e As SelLoops.ChildFormEventArgs)
        Try
            ' Only the closing notice matters here; other loop notices for a recipe are ignored.
            If e.Text <> "Loops Closing" Then Exit Sub
            rDict(e.BatchName).LoopFrm = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_RecipeLoops -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ParentNotify_RecipeSynoptic(ByVal sender As Object, ByVal e As SynopticView.ChildFormEventArgs)
        Try
            Dim synView As SynopticView.frmSynoptic = sender
            Dim key As String = Nothing

            ' The closing form is found by comparing it with each stored form; the last match
            ' wins. The entry is removed after the loop because removing during enumeration would
            ' break it. If no form matches, nothing is removed. Unlike the program handler, this
            ' one acts on any notice text.
            For Each item As KeyValuePair(Of String, SynopticView.frmSynoptic) In rDict(e.BatchName).synopticViewDict
                If synView.Equals(rDict(e.BatchName).synopticViewDict(item.Key)) Then
                    key = item.Key
                End If
            Next

            If key IsNot Nothing Then
                rDict(e.BatchName).synopticViewDict.Remove(key)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_RecipeSynoptic -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ParentNotify_RecipeProgram(ByVal sender As Object, ByVal e As ProgramView.ChildFormEventArgs)
        Try
            If e.Text <> "Program Closing" Then Exit Sub
            Dim progView As ProgramView.frmProgram = sender
            Dim key As String = Nothing

            ' The same search as for synoptic forms, but it runs only for the "Program Closing"
            ' notice.
            For Each item As KeyValuePair(Of String, ProgramView.frmProgram) In rDict(e.BatchName).ProgramViewDict
                If progView.Equals(rDict(e.BatchName).ProgramViewDict(item.Key)) Then
                    key = item.Key
                End If
            Next

            If key IsNot Nothing Then
                rDict(e.BatchName).ProgramViewDict.Remove(key)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_RecipeProgram -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ParentNotify_RecipeTrend(ByVal sender As Object, ByVal e As TrendView.ChildFormEventArgs)
        Try
            Dim trendFrm As TrendView.frmTrend = sender
            Dim key As String = Nothing

            ' Trend forms are matched and removed like synoptic forms, with no check on the notice
            ' text.
            For Each item As KeyValuePair(Of String, TrendView.frmTrend) In rDict(e.BatchName).trendViewDict
                If trendFrm.Equals(rDict(e.BatchName).trendViewDict(item.Key)) Then
                    key = item.Key
                End If
            Next

            If key IsNot Nothing Then
                rDict(e.BatchName).trendViewDict.Remove(key)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_RecipeTrend -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ParentNotify_RecipeAlarmSetup(ByVal sender As Object, ByVal e As ChildFormEventArgs)
        Try
            ' Clears the recipe's alarm setup reference on any notice from that form.
            rDict(e.batchName).AlarmSetup = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_RecipeAlarmSetup -  " & ex.ToString)
        End Try
    End Sub

    Public Sub ParentNotify_newBatch(sender As Object, type As Object, e As EventArgs)
        Try
            Dim batch As DbSetup.Batch = sender
            Dim statusSql As New DbSetup.SqlInformation

            ' When the first CreateDb reports TableAlreadyExist, the same call is made once more.
            ' Any other result goes straight on to the steps below.
            statusSql = db.CreateDb(batch.BatchName, "Batch")

            If statusSql.SqlError = DbSetup.SqlInformation.SqlExceptionType.TableAlreadyExist Then
                statusSql = db.CreateDb(batch.BatchName, "Batch")
            End If

            ' The batch is added to the explorer tree and the recipe is copied in. It is started
            ' only when type's text is "Start", after the copy has finished.
            BatchExplorerAdd(batch.BatchName)
            copyRecipeToBatch(batch.RecipeID, batch.BatchName)

            If type.ToString = "Start" Then
                StartBatch(batch.BatchName)
            End If


        Catch ex As Exception
            errorLogger.LogEvent(LogType.Error, LogTargets.Any, "MainForm.ParentNotify_newBatch -  " & ex.ToString)
        End Try
    End Sub


End Class
