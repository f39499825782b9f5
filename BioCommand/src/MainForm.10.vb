' Manages access control for the main form through local Windows groups for operator, supervisor
' and administrator. It creates those groups, maps the current Windows user to one of them,
' enables or hides toolbar and menu functions by group, and records login and logout rows in the
' event log table. GetCurrentUser fills gbls.UserName and gbls.UserGroup, and CheckSecurity turns
' that group into control states and the Globals.GUserLoggedIn flag. UserLogin and UserLogout then
' write events and unlock or lock the open screens held in Globals.bDict and Globals.rDict. A
' timer compares system idle time with the auto-logoff setting and logs the user out once it is
' reached.
Imports GlobalVariables
Imports System.Globalization
Imports System.Threading
Imports System.Security.Principal
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data
Imports System.DirectoryServices
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO.IsolatedStorage
Imports SelLoops
Imports SystemSetupRg
Imports AlarmRg
Imports ProgramView
Imports DbSetup
Imports System.Management
Imports System.IO.Ports
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the operator, supervisor and administrator local groups on this machine and makes
    ''' sure the administrator group has at least one member. Each group gets its own Try, so a
    ''' failure creating one group does not stop the others from being attempted.
    ''' </summary>
    Private Sub SetupGroups()
        ' The WinNT provider path addresses the local machine's account database. The Using block
        ' keeps this entry open for all three creations and the member check, and disposes it at
        ' the end.
        Using mc As New DirectoryEntry("WinNT://" + Environment.MachineName + ",computer")
        Try
            ' Children.Add only stages the new group, and nothing is written until CommitChanges.
            ' The group name comes from the same resource string that GetCurrentUser and
            ' CheckSecurity later compare against.
            Using newGroup As DirectoryEntry = mc.Children.Add(LocRM.GetString("StrBioCommandOperator"), "group")
            ' Marks the entry as a machine-local group rather than a domain group.
            newGroup.Properties("groupType").Value = ActiveDs.ADS_GROUP_TYPE_ENUM.ADS_GROUP_TYPE_LOCAL_GROUP
            newGroup.Properties("description").Add(LocRM.GetString("StrOperatorDescription"))
            newGroup.CommitChanges()
            newGroup.Close()
            End Using
        Catch ex As System.Exception
            ' A group that is already there is the normal case on every start after the first, so
            ' that exception is recognised by its exact message text and is not logged. Any other
            ' failure is written to the log file.
            If Not ex.Message = "The specified local group already exists. (Exception from HRESULT: 0x80070563)" Then
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "UserAccounts.ButtonOK_Click, Add group BioCommand Operator -  " & ex.ToString)
            End If
        End Try

        ' The supervisor group is handled the same way as the operator group, so an existing group
        ' is skipped silently.
        Try
            Using newGroup As DirectoryEntry = mc.Children.Add(LocRM.GetString("StrBioCommandSupervisor"), "group")
            newGroup.Properties("groupType").Value = ActiveDs.ADS_GROUP_TYPE_ENUM.ADS_GROUP_TYPE_LOCAL_GROUP
            newGroup.Properties("description").Add(LocRM.GetString("StrSupervisorDescription"))
            newGroup.CommitChanges()
            newGroup.Close()
            End Using
        Catch ex As System.Exception
            If Not ex.Message = "The specified local group already exists. (Exception from HRESULT: 0x80070563)" Then
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "UserAccounts.ButtonOK_Click, Add group BioCommand Supervisor -  " & ex.ToString)
            End If

        End Try
        ' The administrator group step differs from the other two because the user accounts dialog
        ' is opened inside the same Try.
        Try
            Using newGroup As DirectoryEntry = mc.Children.Add(LocRM.GetString("StrBioCommandAdministrator"), "group")
            newGroup.Properties("groupType").Value = ActiveDs.ADS_GROUP_TYPE_ENUM.ADS_GROUP_TYPE_LOCAL_GROUP
            newGroup.Properties("description").Add(LocRM.GetString("StrAdministratorDescription"))
            newGroup.CommitChanges()
            newGroup.Close()
            End Using

            ' This line is reached only when the administrator group was newly created, because an
            ' existing group throws at CommitChanges and jumps to the Catch. A fresh install
            ' therefore goes straight to user setup.
            Dim newUserLogin As New UserAccounts(errorLogger, culture, gbls)
            newUserLogin.StartPosition = FormStartPosition.CenterParent
            newUserLogin.ShowDialog()
        Catch ex As System.Exception
            If Not ex.Message = "The specified local group already exists. (Exception from HRESULT: 0x80070563)" Then
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "UserAccounts.ButtonOK_Click, Add group BioCommand Administrator -  " & ex.ToString)
            End If
        End Try

        'Needs to have atleast one user in the administrator account 
        Try
            ' Looks up the group by the StrBioCommandAdministrator resource used to create it.
            If UserAccounts.GetGroupMembers(LocRM.GetString("StrBioCommandAdministrator")) = 0 Then
                ' This runs on every call, not only on first install. If the administrator group
                ' has no members, the user is told and the accounts dialog is opened again.
                MsgBox("Please create atleast one user in the group 'BioCommand Administrator', you will not be able to access the system with out administrator account", , "BioCommand Security")
                Dim newUserLogin As New UserAccounts(errorLogger, culture, gbls)
                newUserLogin.StartPosition = FormStartPosition.CenterParent
                newUserLogin.ShowDialog()
            End If
        Catch ex As System.Exception
            ' A failure while counting members is only logged, and the form carries on without
            ' prompting.
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "UserAccounts.ButtonOK_Click, check users in admin group -  " & ex.ToString)
        End Try
        End Using

    End Sub

    ''' <summary>
    ''' Fills gbls.UserName and gbls.UserGroup from the Windows identity running the process.
    ''' CheckSecurity then uses these values to pick which functions to enable.
    ''' </summary>
    Public Sub GetCurrentUser()
        ' Set the current user  
        Dim currentWindowsIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent
        Dim currentWindowsPrincipal As New System.Security.Principal.WindowsPrincipal(currentWindowsIdentity)
        Globals.GUserNameFullPath = currentWindowsIdentity.Name

        ' Splitting on the backslash keeps the user part. For example, MACHINE\jsmith gives the
        ' array {MACHINE, jsmith}, and index 1 becomes the display name.
        Dim userNameArray As String() = Split(Globals.GUserNameFullPath, "\")

        gbls.UserName = userNameArray(1)

        ' The checks run in a fixed order: supervisor, then administrator, then operator. A user
        ' who belongs to both the supervisor and administrator groups is therefore treated as a
        ' supervisor.
        If currentWindowsPrincipal.IsInRole(LocRM.GetString("StrBioCommandSupervisor")) Then
            gbls.UserGroup = LocRM.GetString("StrBioCommandSupervisor")

        ElseIf currentWindowsPrincipal.IsInRole(LocRM.GetString("StrBioCommandAdministrator")) Then
            gbls.UserGroup = LocRM.GetString("StrBioCommandAdministrator")

        ElseIf currentWindowsPrincipal.IsInRole(LocRM.GetString("StrBioCommandOperator")) Then
            gbls.UserGroup = LocRM.GetString("StrBioCommandOperator")

        Else
            ' A user in none of the groups gets a Nothing group, which CheckSecurity treats as not
            ' logged in, and the default display name from resources.
            gbls.UserGroup = Nothing
            gbls.UserName = LocRM.GetString("StrDefault")
        End If

    End Sub

    ''' <summary>
    ''' Applies the current group to the UI. With security enabled, it sets each function's Enabled
    ''' state by group and sets GUserLoggedIn. With security disabled, it logs out any logged-in
    ''' user and opens every function to all users.
    ''' </summary>
    Public Sub CheckSecurity()

        Try
            ' These four controls are shown for every group, including an unknown one, so the
            ' login button is always reachable while security is on.
            If gbls.SecurityEnabled = True Then

                ToolStripButtonLogin.Visible = True
                PanelEventLog.Visible = True
                ToolStripStatusLabelCurrentUser.Visible = True
                ToolStripMenuItemEventLog.Visible = True

                ' Each Case compares against the resource string that GetCurrentUser stored. If a
                ' resource text changes, both the creation and the matching stay in step, because
                ' they read the same key.
                Select Case gbls.UserGroup
                    Case LocRM.GetString("StrBioCommandAdministrator")

                        ToolStripButtonRecipeWizard.Enabled = True
                        ToolStripButtonNewBatch.Enabled = True
                        ToolStripButtonCopyRecipe.Enabled = True
                        ToolStripButtonSavebatchasrecipe.Enabled = True
                        ToolStripMenuItemUserAccounts.Enabled = True
                        ToolStripMenuItemOptions.Enabled = True
                        BackupDatabaseToolStripMenuItem.Enabled = True
                        ReToolStripMenuItem.Enabled = True

                        ToolStripMenuItemNewBatch.Enabled = True
                        ToolStripMenuItemNewRecipe.Enabled = True
                        ToolStripMenuItemCopyBatch.Enabled = True
                        ToolStripMenuItemCopyRecipe.Enabled = True

                        ToolStripButtonLogin.Visible = True
                        ToolStripMenuItemUserAccounts.Enabled = True
                        ToolStripStatusLabelCurrentUser.Visible = True
                        ' Setting the flag here is what lets UserLogin record the login event and
                        ' the idle timer start.
                        Globals.GUserLoggedIn = True

                    Case LocRM.GetString("StrBioCommandSupervisor")

                        ToolStripButtonRecipeWizard.Enabled = True
                        ToolStripButtonNewBatch.Enabled = True
                        ToolStripButtonSavebatchasrecipe.Enabled = True
                        ToolStripButtonCopyRecipe.Enabled = True

                        ToolStripMenuItemNewBatch.Enabled = True
                        ToolStripMenuItemNewRecipe.Enabled = True
                        ToolStripMenuItemCopyBatch.Enabled = True
                        ToolStripMenuItemCopyRecipe.Enabled = True

                        ToolStripMenuItemOptions.Enabled = False
                        ToolStripMenuItemUserAccounts.Enabled = False

                        BackupDatabaseToolStripMenuItem.Enabled = False
                        ReToolStripMenuItem.Enabled = False

                        ToolStripButtonLogin.Visible = True
                        ToolStripStatusLabelCurrentUser.Visible = True
                        Globals.GUserLoggedIn = True

                    ' Operators can start a new batch but cannot design, copy or save recipes, and
                    ' have no access to options, user accounts, backup or restore.
                    Case LocRM.GetString("StrBioCommandOperator")
                        ToolStripButtonRecipeWizard.Enabled = False
                        ToolStripButtonSavebatchasrecipe.Enabled = False
                        ToolStripButtonCopyRecipe.Enabled = False
                        ToolStripButtonNewBatch.Enabled = True
                        ToolStripMenuItemUserAccounts.Enabled = False
                        ToolStripMenuItemOptions.Enabled = False

                        BackupDatabaseToolStripMenuItem.Enabled = False
                        ReToolStripMenuItem.Enabled = False

                        ToolStripMenuItemNewBatch.Enabled = True
                        ToolStripMenuItemNewRecipe.Enabled = False
                        ToolStripMenuItemCopyBatch.Enabled = False
                        ToolStripMenuItemCopyRecipe.Enabled = False

                        ToolStripButtonLogin.Visible = True
                        ToolStripStatusLabelCurrentUser.Visible = True
                        Globals.GUserLoggedIn = True

                    ' A Nothing or unrecognised group disables every function and clears the
                    ' logged-in flag.
                    Case Else

                        ToolStripButtonRecipeWizard.Enabled = False
                        ToolStripButtonNewBatch.Enabled = False
                        ToolStripButtonCopyRecipe.Enabled = False
                        ToolStripButtonSavebatchasrecipe.Enabled = False
                        ToolStripMenuItemUserAccounts.Enabled = False
                        ToolStripMenuItemOptions.Enabled = False

                        BackupDatabaseToolStripMenuItem.Enabled = False
                        ReToolStripMenuItem.Enabled = False

                        ToolStripMenuItemNewBatch.Enabled = False
                        ToolStripMenuItemNewRecipe.Enabled = False
                        ToolStripMenuItemCopyBatch.Enabled = False
                        ToolStripMenuItemCopyRecipe.Enabled = False

                        ToolStripButtonLogin.Visible = True
                        ToolStripStatusLabelCurrentUser.Visible = True
                        Globals.GUserLoggedIn = False
                End Select

                ' When auto-logoff is set to the Never text, the timer is left in whatever state
                ' it already had. Otherwise the setting is a number of minutes.
                If Not Globals.GAutoLogOff = LocRM.GetString("StrNever") Then
                    ' The timer ticks every second despite its name, so logoff happens within
                    ' about one second of the idle limit being reached.
                    TimerMinute.Interval = 1000 ' 1000 = 1 seconds
                    ' The timer runs only for a positive minute count while someone is logged in.
                    ' A value of 0 turns auto-logoff off, and a non-numeric value makes CInt
                    ' throw, which the outer Catch logs.
                    If CInt(Globals.GAutoLogOff) > 0 And Globals.GUserLoggedIn Then
                        TimerMinute.Enabled = True
                    Else
                        TimerMinute.Enabled = False
                    End If
                End If

            Else
                'Reset the screen even though the user is logged out but has not done so manually
                If gbls.UserGroup Is Nothing Then

                ElseIf gbls.UserGroup = LocRM.GetString("StrBioCommandOperator") Or _
                    gbls.UserGroup = LocRM.GetString("StrBioCommandSupervisor") Or _
                    gbls.UserGroup = LocRM.GetString("StrBioCommandAdministrator") Then

                    ' Only a session that was actually logged in gets a logout row, so calling
                    ' this repeatedly with security off does not write duplicate events.
                    If Globals.GUserLoggedIn = True Then
                        Dim newEvent As New DbSetup.EventLog
                        newEvent.TimeStamp = Date.Now
                        newEvent.UserName = gbls.UserName
                        newEvent.Description = LocRM.GetString("StrUserLoggedOut")
                        ' The event row is written first, and then the cached table is cleared and
                        ' reloaded, so the on-screen event log includes the new row.
                        db.AddDb(newEvent, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLogTable.ToString)
                        Globals.GdtEventLog.Clear()
                        db.GetDb(Globals.GdtEventLog, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLogTable.ToString)

                        ' Re-reads the Windows identity so gbls matches the account running the
                        ' process after the forced logout.
                        GetCurrentUser()
                        Globals.GUserLoggedIn = False

                        MsgBox(LocRM.GetString("StrLoggedout"), vbInformation, "BioCommand")

                        ToolStripButtonLogin.Text = LocRM.GetString("StrLogin")
                        ToolStripButtonLogin.Image = My.Resources.Userlogin
                        ToolStripStatusLabelCurrentUser.Text = LocRM.GetString("StrCurrentUser") & " : " & LocRM.GetString("StrDefault")

                    End If
                End If

                ' With security off there is nothing to time out, so the idle timer stops and
                ' every recipe, batch and backup function is enabled.
                TimerMinute.Enabled = False

                ToolStripButtonRecipeWizard.Enabled = True
                ToolStripButtonNewBatch.Enabled = True
                ToolStripButtonSavebatchasrecipe.Enabled = True
                ToolStripButtonCopyRecipe.Enabled = True

                BackupDatabaseToolStripMenuItem.Enabled = True
                ReToolStripMenuItem.Enabled = True

                ToolStripMenuItemNewBatch.Enabled = True
                ToolStripMenuItemNewRecipe.Enabled = True
                ToolStripMenuItemCopyBatch.Enabled = True
                ToolStripMenuItemCopyRecipe.Enabled = True
                ToolStripStatusLabelCurrentUser.Visible = False
                ToolStripButtonLogin.Visible = False
                PanelEventLog.Visible = False
                ToolStripMenuItemUserAccounts.Enabled = False
                ToolStripMenuItemEventLog.Visible = False

                ' Unlocks the open screens to match the now fully permissive state, as far as the
                ' access checks allow.
                CheckOpenScreens()

            End If
        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.CheckSecurity -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Records a login and updates the login button and status label. It does nothing unless
    ''' GUserLoggedIn is already True, which CheckSecurity sets for a recognised group.
    ''' </summary>
    Public Sub UserLogin()
        Try
            ' The login button becomes a logout button while a session is active.
            If Globals.GUserLoggedIn Then
                ToolStripButtonLogin.Text = LocRM.GetString("StrLogout")
                ToolStripButtonLogin.Image = My.Resources.Userlogout
                ToolStripStatusLabelCurrentUser.Text = LocRM.GetString("StrCurrentUser") & " : " & gbls.UserName

                ' Open screens are unlocked before the event is written, so a failure in the
                ' database call does not leave them read-only.
                CheckOpenScreens()

                Dim newEvent As New DbSetup.EventLog
                newEvent.TimeStamp = Date.Now
                newEvent.UserName = gbls.UserName
                newEvent.Description = LocRM.GetString("StrUserLogged")
                newEvent.Comments = Globals.GComments
                ' The comment text from Globals.GComments is stored with the login event. The
                ' cached event table is then reloaded, as in CheckSecurity.
                db.AddDb(newEvent, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLogTable.ToString)
                Globals.GdtEventLog.Clear()
                db.GetDb(Globals.GdtEventLog, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLogTable.ToString)
            End If

        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.UserLogin -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Unlocks open screens after a login. It only ever clears ReadOnlyMode and never sets it, so
    ''' when an access check returns False the screens keep their current state. Locking is done by
    ''' MakeOpenScreensReadonly.
    ''' </summary>
    Public Sub CheckOpenScreens()
        'Every time a user logs in this sub is called
        'If any batches or recipe design screens and open make sure that screen only has access if it is 
        'setup for them to do so.
        'be very careful is the screen uses shared members with other screens.....
        Dim accessb As Boolean
        Try
            ' Access is evaluated once for all batches rather than per screen.
            accessb = HasAccess_Batch()
            ' Check all batch screens have the correct accesses 
            For Each batchNode As KeyValuePair(Of String, Batches) In Globals.bDict
                Dim tb As Batches = batchNode.Value
                ' Only running batches are unlocked, so a stopped batch screen stays as it was.
                If tb.BatchRunning Then
                    If Not IsNothing(tb.BatchInfo) And accessb Then tb.BatchInfo.ReadOnlyMode = False
                    If Not IsNothing(tb.EquipControl) And accessb Then tb.EquipControl.ReadOnlyMode = False
                    If Not IsNothing(tb.BSummaryFrm) And accessb Then tb.BSummaryFrm.ReadOnlyMode = False
                    If Not IsNothing(tb.LoopFrm) And accessb Then tb.LoopFrm.ReadOnlyMode = True
                    If Not IsNothing(tb.AlarmSetup) And accessb Then tb.AlarmSetup.ReadOnlyMode = False
                    If Not IsNothing(tb.ProgramViewDict) And accessb Then
                        For Each pv As KeyValuePair(Of String, frmProgram) In tb.ProgramViewDict
                            pv.Value.ReadOnlyMode = False
                        Next
                    End If
                    If Not IsNothing(tb.synopticViewDict) And accessb Then
                        For Each pv As KeyValuePair(Of String, SynopticView.frmSynoptic) In tb.synopticViewDict
                            pv.Value.ReadOnlyMode = False
                        Next
                    End If
                    If Not IsNothing(tb.trendViewDict) And accessb Then
                        For Each pv As KeyValuePair(Of String, TrendView.frmTrend) In tb.trendViewDict
                            pv.Value.ReadOnlyMode = False
                        Next
                    End If

                End If
            Next
            'Check through all the recipe screens that are open. 
            Dim accessr As Boolean
            ' Recipe access is checked separately from batch access, so a user may be allowed one
            ' and not the other.
            accessr = HasAccess_Recipe()
            For Each recipeNode As KeyValuePair(Of String, Batches) In Globals.rDict
                Dim tb As Batches = recipeNode.Value
                ' A recipe that is already used in a batch is skipped and stays locked.
                If tb.RecipeUsedInBatch = False Then
                    If Not IsNothing(tb.RecipeInfo) And accessr Then tb.RecipeInfo.ReadOnlyMode = False
                    If Not IsNothing(tb.LoopFrm) And accessr Then tb.LoopFrm.ReadOnlyMode = False
                    If Not IsNothing(tb.AlarmSetup) And accessr Then tb.AlarmSetup.ReadOnlyMode = False
                    If Not IsNothing(tb.ProgramViewDict) And accessr Then
                        For Each pv As KeyValuePair(Of String, frmProgram) In tb.ProgramViewDict
                            pv.Value.ReadOnlyMode = False
                        Next
                    End If

                    If Not IsNothing(tb.synopticViewDict) And accessr Then
                        For Each pv As KeyValuePair(Of String, SynopticView.frmSynoptic) In tb.synopticViewDict
                            pv.Value.ReadOnlyMode = False
                        Next
                    End If
                    If Not IsNothing(tb.trendViewDict) And accessr Then
                        For Each pv As KeyValuePair(Of String, TrendView.frmTrend) In tb.trendViewDict
                            pv.Value.ReadOnlyMode = False
                        Next
                    End If
                End If
            Next

        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.UserLogout -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Logs the current user out. It writes the logout event, drops back to the process identity
    ''' with no group, reapplies CheckSecurity, and then locks every open screen.
    ''' </summary>
    Public Sub UserLogout()
        Try
            ' Update the Event log table
            Dim newEvent As New DbSetup.EventLog
            newEvent.TimeStamp = Date.Now
            newEvent.UserName = gbls.UserName
            newEvent.Description = LocRM.GetString("StrUserLoggedOut")
            ' The event uses gbls.UserName before GetCurrentUser overwrites it, so the row names
            ' the user who is leaving.
            db.AddDb(newEvent, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLogTable.ToString)
            Globals.GdtEventLog.Clear()
            db.GetDb(Globals.GdtEventLog, "RecipeDatabase", DatabaseSetup.DatabaseTables.EventLogTable.ToString)

            GetCurrentUser()
            ' The group is cleared so CheckSecurity applies the logged-out state, and the next
            ' line keeps the flag False.
            gbls.UserGroup = Nothing
            CheckSecurity()
            Globals.GUserLoggedIn = False

            ' The button and label are reset here as well as in CheckSecurity, because the
            ' security-enabled path does not change their text.
            ToolStripButtonLogin.Text = LocRM.GetString("StrLogin")
            ToolStripButtonLogin.Image = My.Resources.Userlogin
            ToolStripStatusLabelCurrentUser.Text = LocRM.GetString("StrCurrentUser") & " : " & LocRM.GetString("StrDefault")

            ' Locking comes last, so screens end read-only even if CheckSecurity unlocked them
            ' when security is disabled.
            MakeOpenScreensReadonly()

        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.UserLogout -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets ReadOnlyMode to True on every open batch and recipe screen. Unlike CheckOpenScreens, it
    ''' ignores whether a batch is running or a recipe is used in a batch, so nothing stays editable
    ''' after logout.
    ''' </summary>
    Public Sub MakeOpenScreensReadonly()

        'if a user logs out then all the current batch and designer screen should no longer be allowed access
        Try
            ' set all the batch screens opening in read only mode 
            For Each batchNode As KeyValuePair(Of String, Batches) In Globals.bDict
                Dim tb As Batches = batchNode.Value

                ' Each form reference is checked for Nothing because a batch only holds the
                ' screens that have been opened.
                If Not IsNothing(tb.BatchInfo) Then tb.BatchInfo.ReadOnlyMode = True
                If Not IsNothing(tb.EquipControl) Then tb.EquipControl.ReadOnlyMode = True
                If Not IsNothing(tb.BSummaryFrm) Then tb.BSummaryFrm.ReadOnlyMode = True
                If Not IsNothing(tb.AlarmSetup) Then tb.AlarmSetup.ReadOnlyMode = True
                If Not IsNothing(tb.ProgramViewDict) Then
                    For Each pv As KeyValuePair(Of String, frmProgram) In tb.ProgramViewDict
                        pv.Value.ReadOnlyMode = True
                    Next
                End If
                If Not IsNothing(tb.synopticViewDict) Then
                    For Each pv As KeyValuePair(Of String, SynopticView.frmSynoptic) In tb.synopticViewDict
                        pv.Value.ReadOnlyMode = True
                    Next
                End If
                If Not IsNothing(tb.trendViewDict) Then
                    For Each pv As KeyValuePair(Of String, TrendView.frmTrend) In tb.trendViewDict
                        pv.Value.ReadOnlyMode = True
                    Next
                End If

            Next
            'Check through all the recipe screens that are open. 
            For Each recipeNode As KeyValuePair(Of String, Batches) In Globals.rDict
                ' Recipe entries lock the recipe info, loop, alarm, program, synoptic and trend
                ' screens.
                Dim tb As Batches = recipeNode.Value
                If Not IsNothing(tb.RecipeInfo) Then tb.RecipeInfo.ReadOnlyMode = True
                If Not IsNothing(tb.LoopFrm) Then tb.LoopFrm.ReadOnlyMode = True
                If Not IsNothing(tb.AlarmSetup) Then tb.AlarmSetup.ReadOnlyMode = True
                If Not IsNothing(tb.ProgramViewDict) Then
                    For Each pv As KeyValuePair(Of String, frmProgram) In tb.ProgramViewDict
                        pv.Value.ReadOnlyMode = True
                    Next
                End If
                If Not IsNothing(tb.synopticViewDict) Then
                    For Each pv As KeyValuePair(Of String, SynopticView.frmSynoptic) In tb.synopticViewDict
                        pv.Value.ReadOnlyMode = True
                    Next
                End If
                If Not IsNothing(tb.trendViewDict) Then
                    For Each pv As KeyValuePair(Of String, TrendView.frmTrend) In tb.trendViewDict
                        pv.Value.ReadOnlyMode = True
                    Next
                End If
            Next
        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.UserLogout -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the minutes since the last keyboard or mouse input anywhere in the session. It
    ''' subtracts the last input tick from the current tick count and converts milliseconds to
    ''' minutes.
    ''' </summary>
    Private Shared Function GetIdleTime() As Single

        ' Fills LASTINPUTINFO Structure with the GetLastInputInfo function
        Dim info As LASTINPUTINFO = New LASTINPUTINFO
        ' GetLastInputInfo requires the structure size to be set before the call.
        info.cbsize = CType(Marshal.SizeOf(info), UInt32)
        GetLastInputInfo(info)

        ' Both tick counts wrap around, so take the elapsed time modulo 2^32
        Dim elapsed As Long = (CLng(Environment.TickCount) And &HFFFFFFFFL) - CLng(info.dwtime)
        ' Both counters are 32-bit and wrap. For example, a current masked tick of 5000 and a last
        ' input of 4294962296 give -4294957296, and adding 2^32 yields 10000 ms. The divisions
        ' then give 10000/1000/60 ≈ 0.167 minutes, and 90000 ms would give 1.5.
        If elapsed < 0 Then elapsed += &H100000000L

        ' Returns number of minutes since last input
        Return (elapsed / CType(1000, Double)) / CType(60, Double)

    End Function

    ''' <summary>
    ''' Runs every second while auto-logoff is active and logs the user out once the idle time
    ''' reaches the configured number of minutes.
    ''' </summary>
    Private Sub TimerMinute_Tick(sender As Object, e As EventArgs) Handles TimerMinute.Tick
        Try
            ' Checks to see how long the computer has been idle for
            If Globals.GAutoLogOff = LocRM.GetString("StrNever") Then
                TimerMinute.Enabled = False
            Else
                ' The setting is in whole minutes. For example, "5" logs out after five minutes
                ' with no input at all.
                Dim idleT As Single = CInt(Globals.GAutoLogOff)
                ' The idle time is system-wide, so activity in any window keeps the session alive.
                If GetIdleTime() >= idleT Then

                    ' Any exception from UserLogout is discarded here, and the timer keeps
                    ' ticking.
                    Try
                        UserLogout()

                    Catch ex As System.Exception

                    End Try

                End If
            End If

        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.TimerMinute_Tick -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Called when the recipe wizard raises ParentNotify. The sender's string form is the entry
    ''' added to the recipe explorer.
    ''' </summary>
    Public Sub ParentNotify_recipewizard(sender As Object, e As System.EventArgs) Handles recipeWizardEvents.ParentNotify

        Try
            ' Any failure while adding to the explorer is logged and does not propagate back to
            ' the wizard.
            RecipeExplorerAdd(sender.ToString)
        Catch ex As System.Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.MSG_ERROR, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LOGFILE, "MainForm.ParentNotify_recipewizard -  " & ex.ToString)
        End Try

    End Sub

End Class
