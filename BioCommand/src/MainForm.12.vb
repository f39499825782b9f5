#Region "Imports"

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Resources
Imports System.Text
Imports System.IO.Path
Imports System.Management
Imports GlobalVariables
Imports System.Threading

Imports Microsoft.Win32

Imports DbSetup
Imports TrendView
Imports SynopticView
Imports ProgramView
Imports QuavovexEventLogger
Imports DataLog
Imports BCDataLogger
Imports BioCommandReports

Imports BCLicense

#End Region ' Imports

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Enums, constants, and fields"

#End Region


#Region "ParentNotify and FormRenamed handlers for Child Windows"

#Region "Unload for closed form of Batch Trend"
    Public Sub ParentNotify_Trend(ByVal sender As System.Object, ByVal e As TrendView.ChildFormEventArgs)
        Try
            Dim WorkingFrm As frmTrend
            WorkingFrm = CType(sender, frmTrend)

            Dim matchKey As String
            matchKey = Nothing
            'search the w'space dict for the recently closed workspace
            For Each kvp As KeyValuePair(Of String, frmTrend) _
         In Globals.bDict(e.BatchName).trendViewDict

                ' Matches on the form instance, not the key, because the key is the view's name
                ' and the form carries no link back to it. If one form sits under several keys,
                ' the last key enumerated is kept.
                If WorkingFrm.Equals(Globals.bDict(e.BatchName).trendViewDict(kvp.Key)) Then
                    matchKey = kvp.Key
                End If
            Next

            ' The removal happens after the loop because changing a dictionary while enumerating
            ' it throws.
            If matchKey IsNot Nothing Then

                Globals.bDict(e.BatchName).trendViewDict.Remove(matchKey)
            End If
        Catch ex As Exception
            ' Errors are written to the log file only and swallowed, so a failed cleanup leaves
            ' the closed view in the dictionary.
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_Trend -  " & ex.ToString)
        End Try
    End Sub

    Public Sub FormRenamed_Trend(ByVal sender As System.Object, ByVal e As TrendView.ChildFormEventArgs)
        Try
            Dim workingFrm As frmTrend
            workingFrm = CType(sender, frmTrend)

            Dim oldName As String
            oldName = Nothing

            'search the w'space dict for the recently renamed workspace
            For Each kvp As KeyValuePair(Of String, frmTrend) _
         In Globals.bDict(e.BatchName).trendViewDict

                ' The old key is found by form instance, since the renamed form only reports its
                ' new text.
                If workingFrm.Equals(Globals.bDict(e.BatchName).trendViewDict(kvp.Key)) Then
                    oldName = kvp.Key
                End If
            Next

            'update the dictionary 
            If oldName IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Text) AndAlso Not Globals.bDict(e.BatchName).trendViewDict.ContainsKey(e.Text) Then
                ' The rename happens only when the old key was found and the new name is non-empty
                ' and unused. This keeps keys unique so Add cannot throw. Renaming to the current
                ' name is also skipped, because that key already exists.
                Globals.bDict(e.BatchName).trendViewDict.Remove(oldName)
                Globals.bDict(e.BatchName).trendViewDict.Add(e.Text, workingFrm)
            End If

            'update the tree
            Dim oldnode As String = oldName
            Dim newnode As String = e.Text
            RenameNode(TreeViewBatch, oldnode, newnode, e.BatchName)

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.FormRenamed_Trend -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Recipe views are held in rDict and shown in the recipe tree. Here e.BatchName is used as the
    ''' recipe key.
    ''' </summary>
    Public Sub FormRenamed_RecipeTrend(ByVal sender As System.Object, ByVal e As TrendView.ChildFormEventArgs)
        Try
            Dim workingFrm As frmTrend
            workingFrm = CType(sender, frmTrend)

            Dim oldName As String
            oldName = Nothing

            'search the w'space dict for the recently renamed workspace
            For Each kvp As KeyValuePair(Of String, frmTrend) _
         In Globals.rDict(e.BatchName).trendViewDict

                ' Same search as the batch version, but in the recipe's own trend dictionary.
                If workingFrm.Equals(Globals.rDict(e.BatchName).trendViewDict(kvp.Key)) Then
                    oldName = kvp.Key
                End If
            Next

            'update the dictionary 
            If oldName IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Text) AndAlso Not Globals.rDict(e.BatchName).trendViewDict.ContainsKey(e.Text) Then
                Globals.rDict(e.BatchName).trendViewDict.Remove(oldName)
                Globals.rDict(e.BatchName).trendViewDict.Add(e.Text, workingFrm)
            End If

            'update the tree
            Dim oldnode As String = oldName
            Dim newnode As String = e.Text
            RenameNode(TreeViewRecipe, oldnode, newnode, e.BatchName)


        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.FormRenamed_RecipeTrend -  " & ex.ToString)
        End Try

    End Sub
#End Region
#Region "Unload for closed form of Batch AlarmLog, AlarmSetup, CurrentAlarm and Loops"
    ''' <summary>
    ''' Closing a single-instance batch view clears the batch's slot for it. Code that uses the slot
    ''' later must check for Nothing.
    ''' </summary>
    Public Sub ParentNotify_AlLog(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try

            Globals.bDict(e.batchName).AlarmLog = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_AlLog -  " & ex.ToString)
        End Try
    End Sub
    Public Sub ParentNotify_AlSetup(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try

            Globals.bDict(e.batchName).AlarmSetup = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_AlSetup -  " & ex.ToString)
        End Try
    End Sub

    Public Sub ParentNotify_CurrentAl(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try

            Globals.bDict(e.batchName).CurrentAlarm = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_CurrentAl -  " & ex.ToString)
        End Try
    End Sub

    Public Sub ParentNotify_loops(ByVal sender As System.Object, ByVal e As SelLoops.ChildFormEventArgs)
        Try

            Globals.bDict(e.BatchName).LoopFrm = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_loops -  " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "Unload for closed form of Batch Synoptic and Program"
    Public Sub ParentNotify_Synoptic(ByVal sender As System.Object, ByVal e As SynopticView.ChildFormEventArgs)
        Try
            Dim WorkingFrm As frmSynoptic
            WorkingFrm = CType(sender, frmSynoptic)

            Dim matchKey As String
            matchKey = Nothing
            'search the w'space dict for the recently closed workspace
            For Each kvp As KeyValuePair(Of String, frmSynoptic) _
         In Globals.bDict(e.BatchName).synopticViewDict

                If WorkingFrm.Equals(Globals.bDict(e.BatchName).synopticViewDict(kvp.Key)) Then
                    matchKey = kvp.Key
                End If
            Next

            If matchKey IsNot Nothing Then

                Globals.bDict(e.BatchName).synopticViewDict.Remove(matchKey)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_Synoptic -  " & ex.ToString)
        End Try
    End Sub

    Public Sub ParentNotify_Program(ByVal sender As System.Object, ByVal e As ProgramView.ChildFormEventArgs)
        Try
            Dim WorkingFrm As frmProgram
            WorkingFrm = CType(sender, frmProgram)

            Dim matchKey As String
            matchKey = Nothing
            'search the w'space dict for the recently closed workspace
            For Each kvp As KeyValuePair(Of String, frmProgram) _
         In Globals.bDict(e.BatchName).ProgramViewDict

                If WorkingFrm.Equals(Globals.bDict(e.BatchName).ProgramViewDict(kvp.Key)) Then
                    matchKey = kvp.Key
                End If
            Next

            ' Nothing happens unless the sender is a program view registered for this batch.
            If matchKey IsNot Nothing Then
                ' The same notification carries two meanings. A loops table change rebuilds the
                ' data logger and keeps the view registered. Only "Program Closing" drops it from
                ' the dictionary. Any other text is ignored.
                If e.Text = "Loops Table Changed" Then

                    ' Rebuilds the logger after the program view changed the loops table, so
                    ' logging follows the new loop set.
                    Globals.bDict(e.BatchName).DataLogger.Rebuild()
                ElseIf e.Text = "Program Closing" Then
                    Globals.bDict(e.BatchName).ProgramViewDict.Remove(matchKey)
                End If
            End If

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_Program - " & ex.ToString)
        End Try
    End Sub

    Public Sub ParentNotify_DataLog(ByVal sender As System.Object, ByVal e As DataLog.ChildFormEventArgs)
        Try

            Globals.bDict(e.batchName).DataLogFrm = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_DataLog -  " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "Unload form event logs"
    Public Sub ParentNotify_EventLogs(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            Globals.bDict(e.batchName).EventLogs = Nothing

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_EventLog -  " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "Unload form User defined event logs"
    Public Sub ParentNotify_UserDefinedEventLogs(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            Globals.bDict(e.batchName).UserDefinedEventLogs = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_UserDefinedEventLogs -  " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "Unload form Copy Batch As Recipe"
    Public Sub ParentNotify_CopyBatchAsRecipe(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            ' The sender's string form is taken as the name to add to the recipe explorer.
            RecipeExplorerAdd(sender.ToString())
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_CopyBatchAsRecipe -  " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "Unload form Copy recipe to edit"
    Public Sub ParentNotify_CopyRecipeToEdit(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            ' As with copy batch as recipe, the sender's string form is the recipe name added.
            RecipeExplorerAdd(sender.ToString())
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_CopyRecipeToEdit -  " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "UnLoad form equip control"
    Public Sub ParentNotify_equipControl(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try

            Globals.bDict(e.batchName).EquipControl = Nothing
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_equipControl -  " & ex.ToString)
        End Try
    End Sub
#End Region

    Public Sub FormRenamed_Synoptic(ByVal sender As System.Object, ByVal e As SynopticView.ChildFormEventArgs)
        Try
            Dim workingFrm As frmSynoptic
            workingFrm = CType(sender, frmSynoptic)

            Dim oldName As String
            oldName = Nothing

            'search the w'space dict for the recently renamed workspace
            For Each kvp As KeyValuePair(Of String, frmSynoptic) _
         In Globals.bDict(e.BatchName).synopticViewDict

                If workingFrm.Equals(Globals.bDict(e.BatchName).synopticViewDict(kvp.Key)) Then
                    oldName = kvp.Key
                End If
            Next

            'update the dictionary 
            If oldName IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Text) AndAlso Not Globals.bDict(e.BatchName).synopticViewDict.ContainsKey(e.Text) Then
                Globals.bDict(e.BatchName).synopticViewDict.Remove(oldName)
                Globals.bDict(e.BatchName).synopticViewDict.Add(e.Text, workingFrm)
            End If

            'update the tree
            Dim oldnode As String = oldName
            Dim newnode As String = e.Text
            RenameNode(TreeViewBatch, oldnode, newnode, e.BatchName)

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.FormRenamed_Trend -  " & ex.ToString)
        End Try
    End Sub
    Public Sub FormRenamed_RecipeSynoptic(ByVal sender As System.Object, ByVal e As SynopticView.ChildFormEventArgs)
        Try
            Dim workingFrm As frmSynoptic
            workingFrm = CType(sender, frmSynoptic)

            Dim oldName As String
            oldName = Nothing

            'search the w'space dict for the recently renamed workspace
            For Each kvp As KeyValuePair(Of String, frmSynoptic) _
         In Globals.rDict(e.BatchName).synopticViewDict

                If workingFrm.Equals(Globals.rDict(e.BatchName).synopticViewDict(kvp.Key)) Then
                    oldName = kvp.Key
                End If
            Next

            'update the dictionary 
            If oldName IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Text) AndAlso Not Globals.rDict(e.BatchName).synopticViewDict.ContainsKey(e.Text) Then
                Globals.rDict(e.BatchName).synopticViewDict.Remove(oldName)
                Globals.rDict(e.BatchName).synopticViewDict.Add(e.Text, workingFrm)
            End If

            'update the tree
            Dim oldnode As String = oldName
            Dim newnode As String = e.Text
            RenameNode(TreeViewRecipe, oldnode, newnode, e.BatchName)

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.FormRenamed_RecipeSynoptic -  " & ex.ToString)
        End Try
    End Sub

    Public Sub FormRenamed_Program(ByVal sender As System.Object, ByVal e As ProgramView.ChildFormEventArgs)
        Try
            Dim workingFrm As frmProgram
            workingFrm = CType(sender, frmProgram)

            Dim oldName As String
            oldName = Nothing

            'search the w'space dict for the recently renamed workspace
            For Each kvp As KeyValuePair(Of String, frmProgram) _
         In Globals.bDict(e.BatchName).ProgramViewDict

                If workingFrm.Equals(Globals.bDict(e.BatchName).ProgramViewDict(kvp.Key)) Then
                    oldName = kvp.Key
                End If
            Next

            'update the dictionary 
            If oldName IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Text) AndAlso Not Globals.bDict(e.BatchName).ProgramViewDict.ContainsKey(e.Text) Then
                Globals.bDict(e.BatchName).ProgramViewDict.Remove(oldName)
                Globals.bDict(e.BatchName).ProgramViewDict.Add(e.Text, workingFrm)
            End If

            'update the tree
            Dim oldnode As String = oldName
            Dim newnode As String = e.Text
            RenameNode(TreeViewBatch, oldnode, newnode, e.BatchName)

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.FormRenamed_RecipeSynoptic -  " & ex.ToString)
        End Try
    End Sub
    Public Sub FormRenamed_RecipeProgram(ByVal sender As System.Object, ByVal e As ProgramView.ChildFormEventArgs)
        Try
            Dim workingFrm As frmProgram
            workingFrm = CType(sender, frmProgram)

            Dim oldName As String
            oldName = Nothing

            'search the w'space dict for the recently renamed workspace
            For Each kvp As KeyValuePair(Of String, frmProgram) _
         In Globals.rDict(e.BatchName).ProgramViewDict

                If workingFrm.Equals(Globals.rDict(e.BatchName).ProgramViewDict(kvp.Key)) Then
                    oldName = kvp.Key
                End If
            Next

            'update the dictionary 
            If oldName IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Text) AndAlso Not Globals.rDict(e.BatchName).ProgramViewDict.ContainsKey(e.Text) Then
                Globals.rDict(e.BatchName).ProgramViewDict.Remove(oldName)
                Globals.rDict(e.BatchName).ProgramViewDict.Add(e.Text, workingFrm)
            End If

            'update the tree
            Dim oldnode As String = oldName
            Dim newnode As String = e.Text
            RenameNode(TreeViewRecipe, oldnode, newnode, e.BatchName)

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.FormRenamed_RecipeSynoptic -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tells the batch's alarm checker that the alarm setup changed, so it picks up the edited
    ''' limits.
    ''' </summary>
    Public Sub AlarmSetupChanged_AlarmSetup(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            Globals.bDict(e.batchName).AlarmCheck.AlarmsChanged()

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.AlarmSetupChanged_AlarmSetup -  " & ex.ToString)
        End Try
    End Sub
    Public Sub ParentNotify_batchSmry(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            If e.Text = "Setpoint Changed" Then
                Dim dataRow1 As DataRow = CType(sender, DataRow)
                ' The sender is the edited DataRow, not a form. Column 0 is the loop number passed
                ' to the data logger, column 1 is the loop name and column 2 the previous setpoint
                ' used in the audit text.
                Globals.bDict(e.batchName).DataLogger.ChangeSetpoint(CType(dataRow1(0), Integer), e.value)
                ' Log Setpoint changed event
                Dim descText As String = dataRow1(1) & " Setpoint changed from " & dataRow1(2) & " to " & e.value
                ' Only Administrator and Supervisor setpoint changes are written to the event log.
                ' Changes by other groups still reach the data logger but leave no audit entry.
                ' Group names come from the resource file, so they must match gbls.UserGroup in
                ' the current culture.
                If (gbls.UserGroup = LocRM.GetString("StrBioCommandAdministrator")) Or (gbls.UserGroup = LocRM.GetString("StrBioCommandSupervisor")) Then
                    Dim logEntry As New DbSetup.EventLog()
                    logEntry.TimeStamp = DateTime.Now
                    logEntry.UserName = gbls.UserName
                    logEntry.Description = descText
                    logEntry.Comments = Globals.GComments
                    db.AddDb(logEntry, e.batchName, DatabaseSetup.DatabaseTables.EventLogs.ToString())
                    ' UpdateTable asks an open event log view to reload so the new entry shows.
                    ' When no view is open there is nothing to refresh.
                    If Not (Globals.bDict(e.batchName).EventLogs Is Nothing) Then
                        Globals.bDict(e.batchName).EventLogs.UpdateTable = True
                    End If
                End If
            ElseIf e.Text = "PGain Changed" Then
                Dim dataRow1 As DataRow = CType(sender, DataRow)
                Globals.bDict(e.batchName).DataLogger.ChangePGain(CType(dataRow1(0), Integer), e.value)

            ElseIf e.Text = "IGain Changed" Then
                Dim dataRow1 As DataRow = CType(sender, DataRow)
                Globals.bDict(e.batchName).DataLogger.ChangeIGain(CType(dataRow1(0), Integer), e.value)

            ElseIf e.Text = "DGain Changed" Then
                Dim dataRow1 As DataRow = CType(sender, DataRow)
                Globals.bDict(e.batchName).DataLogger.ChangeDGain(CType(dataRow1(0), Integer), e.value)

            ElseIf e.Text = "DBGain Changed" Then
                Dim dataRow1 As DataRow = CType(sender, DataRow)
                Globals.bDict(e.batchName).DataLogger.ChangeDBGain(CType(dataRow1(0), Integer), e.value)

            ElseIf e.Text = "CntrlMode Changed" Then
                Dim dataRow1 As DataRow = CType(sender, DataRow)
                Globals.bDict(e.batchName).DataLogger.ChangeCntrlMode(CType(dataRow1(0), Integer), e.value)

            Else
                Globals.bDict(e.batchName).BSummaryFrm = Nothing
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.ParentNotify_batchSmry -  " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "RequestUnlock for Prg,Equip and Alrm"
    ''' <summary>
    ''' Writes one event log entry for the batch. With Unlock set, it first shows the login dialog.
    ''' Failures are logged to file and not raised.
    ''' </summary>
    Private Sub LogEvent(ByVal description As String, ByVal batchName As String, ByVal Unlock As Boolean)
        Dim logEntry As DbSetup.EventLog
        Try
            If Unlock = True Then
                ' The login dialog is modal. The entry below is written only after a successful
                ' logon closes it, and it takes gbls.UserName as it stands at that point.
                Using lfLogin As New LoginForm1(errorLogger, culture, True)
                    lfLogin.StartPosition = FormStartPosition.CenterParent
                    If lfLogin.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End If
            logEntry = New DbSetup.EventLog
            logEntry.TimeStamp = DateTime.Now
            logEntry.UserName = gbls.UserName
            logEntry.Description = description
            logEntry.Comments = Globals.GComments
            db.AddDb(logEntry, batchName, DatabaseSetup.DatabaseTables.EventLogs.ToString())
            ' Refreshes an open event log view. Skipped when none is open for this batch.
            If Not (Globals.bDict(batchName).EventLogs Is Nothing) Then
                Globals.bDict(batchName).EventLogs.UpdateTable = True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.LogEvent - " & ex.ToString)
        End Try
    End Sub
    Public Sub RequestUnlock_Prg(ByVal sender As System.Object, ByVal e As ProgramView.ChildFormEventArgs)
        Try
            ' Any text other than the lock message is treated as an unlock request and opens the
            ' login dialog.
            If e.Text = "ProgramView Lock" Then
                LogEvent(LocRM.GetString("StrUserLockedPrgm"), e.BatchName, False)
            Else
                LogEvent(LocRM.GetString("StrUserLoggedinPrograms"), e.BatchName, True)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.RequestUnlock_Prg - " & ex.ToString)
        End Try
    End Sub
    Public Sub RequestUnlock_Equip(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            ' Only the exact texts "Unlock" and "Lock" are handled. Any other text writes no
            ' entry.
            If e.Text = "Unlock" Then
                LogEvent(LocRM.GetString("StrUserLoggedinEquipment"), e.batchName, True)
            ElseIf e.Text = "Lock" Then
                LogEvent(LocRM.GetString("StrUserLockedEquip"), e.batchName, False)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.RequestUnlock_Equip - " & ex.ToString)
        End Try
    End Sub
    Public Sub RequestUnlock_Alrm(ByVal sender As System.Object, ByVal e As ChildFormEventArgs)
        Try
            ' Same rule as equipment: only "Unlock" and "Lock" are acted on.
            If e.Text = "Unlock" Then
                LogEvent(LocRM.GetString("StrUserLoggedinAlarm"), e.batchName, True)
            ElseIf e.Text = "Lock" Then
                LogEvent(LocRM.GetString("StrUserLockedAlarm"), e.batchName, False)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.RequestUnlock_Alrm - " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "Tab TabPage Click"
    Private Sub TabPageBatch_Click(sender As System.Object, e As System.EventArgs) Handles TabPageBatch.Click
        Try
            'Switching to the Batch tab
            TabControlExplorer.SelectedTab = TabControlExplorer.TabPages(0)
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.TabPageBatch_Click -  " & ex.ToString)
        End Try
    End Sub
    Private Sub TabPageRecipe_Click(sender As System.Object, e As System.EventArgs) Handles TabPageRecipe.Click
        Try
            'Switching to the Recipe tab
            TabControlExplorer.SelectedTab = TabControlExplorer.TabPages(1)
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.TabPageRecipe_Click -  " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "New Recipe click method and NewBatch Class"
    'This submenu is the submenu of recipe tab in explorerview
    Private Sub NewRecipeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemNewRecipe.Click
        Try
            ' The wizard is stored in a WithEvents field so its events reach this form's handlers.
            ' Each menu click replaces any earlier instance.
            recipeWizardEvents = New RecipeWizardwithtabcontrol("RecipeDatabase", "Recipe", errorLogger, culture, gbls)
            recipeWizardEvents.StartPosition = FormStartPosition.CenterParent
            ' ShowDialog blocks until the wizard closes.
            recipeWizardEvents.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.NewRecipeToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub NewBatchToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemNewBatch.Click
        Try
            ' The new batch dialog reports back through ParentNotify_newBatch, so the handler must
            ' be attached before ShowDialog.
            Using dbt As New NewBatch("RecipeDatabase", "Batch", errorLogger, culture, gbls)
                AddHandler dbt.ParentNotify, AddressOf ParentNotify_newBatch
                dbt.StartPosition = FormStartPosition.CenterParent
                ' Modal: the handler attached above fires while this call is still waiting.
                dbt.ShowDialog()
            End Using
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.ErrorMsg, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "MainForm.NewBatchToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub

#End Region

End Class
