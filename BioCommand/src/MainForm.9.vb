' Handles three jobs for the main window: copying a recipe's records into a batch database,
' starting the program up, and shutting it down. Copying goes table by table. Equipment and loops
' are inserted first, then the new IDs they get are read back, so that every later table can swap
' old equipment, loop and record IDs for new ones through parallel Old/New arrays. Load follows a
' fixed order: it sets the culture and strings, then the error logger, then the database, then the
' license tier, then the demo limit and security, and last resumes batches. The tier stored in
' gbls decides which panels show and how FormClosing behaves.
Imports System.Threading
Imports System.Globalization
Imports System.ComponentModel
Imports System.Management
Imports System.Text
Imports SynopticView
Imports ProgramView
Imports System.Data.OleDb
Imports TrendView
Imports NbsEventLogger.NBSEventLogger
Imports BCLicense

Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Localized resource manager for Mainform

    Private Const DemoModeTime As Integer = 180

    ''' <summary>
    ''' The source rows are read from "RecipeDatabase" by recipeID and inserted into the database
    ''' named databaseName. After each insert, the matching GetNew*ID call fills arrays where
    ''' Old*IDList(i) and New*IDList(i) belong to the same record. Any ID with no match in the old
    ''' list is kept as it is. An exception stops the remaining tables and is only logged, so tables
    ''' already copied stay in the batch database.
    ''' </summary>
    Private Sub copyRecipeToBatch(ByVal recipeID As Decimal, ByVal databaseName As String)
        Try
            Dim tmpdt As New DataTable
            Dim objectList As New ArrayList
            Dim tmpObjectList As New ArrayList
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Equipment.ToString)
            ' Equipment goes in first because the loop rows copied next must point at the
            ' equipment IDs given in the batch database.
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Equipment.ToString)

            ' This must come after the equipment insert so the new IDs exist, and before the loops
            ' are remapped.
            GetNewEquipmentID(databaseName, recipeID)

            objectList.Clear()
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Loops.ToString)
            ' Each loop's EquipmentID is swapped for the ID at the same index. With
            ' OldEquipmentIDList = {5, 7} and NewEquipmentIDList = {21, 22}, a loop pointing at 7
            ' is stored pointing at 22.
            For Each tmpLoops As DbSetup.Loops In objectList
                For i = 0 To OldEquipmentIDList.Length - 1
                    If OldEquipmentIDList(i) = tmpLoops.EquipmentID Then
                        tmpLoops.EquipmentID = NewEquipmentIDList(i)
                        Exit For

                    End If
                Next

            Next
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Loops.ToString)
            ' The loop ID lists filled here are shared by the Trend, Alarm, Synoptic and Program
            ' remapping below. That is why loops must be inserted before any of those tables.
            GetNewLoopID(databaseName, recipeID)
            objectList.Clear()
            'Copy Trend and then change the LoopID and update
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Trend.ToString)
            For Each tmpTrend As DbSetup.Trend In objectList
                For j = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(j) = tmpTrend.LoopID Then
                        'Find the corresponding loopid in NewLoopID list which has one to one correspondence to the OldLoopID list
                        tmpTrend.LoopID = NewLoopIDList(j)
                        Exit For
                    End If

                Next

            Next
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Trend.ToString)
            objectList.Clear()
            'Copy Alarm and then change the LoopID and update
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Alarm.ToString)
            For Each tmpAlarm As DbSetup.Alarm In objectList
                For j = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(j) = tmpAlarm.LoopID Then
                        'Find the corresponding loopid in NewLoopID list which has one to one correspondence to the OldLoopID list
                        tmpAlarm.LoopID = NewLoopIDList(j)
                        Exit For
                    End If
                Next
                ' LoShutDownList is a comma-separated list of loop IDs. Each entry that is not "0"
                ' or empty is swapped for its new loop ID. Entries that have no match keep their
                ' old value.
                If tmpAlarm.LoShutDownList <> Nothing Then
                    Dim SplitLoList() As String = Split(tmpAlarm.LoShutDownList, ",")
                    Dim TempList As String = Nothing
                    For j = 0 To SplitLoList.Length - 1
                        If Not (SplitLoList(j) = "0" Or SplitLoList(j) = "") Then
                            For k = 0 To OldLoopIDList.Length - 1
                                If SplitLoList(j) <> "" AndAlso OldLoopIDList(k) = SplitLoList(j) Then
                                    SplitLoList(j) = NewLoopIDList(k)
                                    Exit For
                                End If
                            Next
                        End If

                    Next
                    'Create the LoShutDownList again
                    TempList = "0" & ","
                    ' The rebuilt list always starts with "0," and ends with a comma, and it drops
                    ' "0" and empty entries. With old loops {3, 9} mapped to {11, 12}, "0,3,9,"
                    ' splits into "0", "3", "9", "" and is rebuilt as "0,11,12,".
                    For Each str As String In SplitLoList
                        If Not (str = "0" Or str = "") Then
                            TempList = TempList & str & ","
                        End If
                    Next
                    tmpAlarm.LoShutDownList = TempList
                End If
            Next
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Alarm.ToString)
            objectList.Clear()
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Synoptic.ToString)
            For Each tmpSynoptic As DbSetup.Synoptic In objectList
                For j = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(j) = tmpSynoptic.LoopID Then
                        'Find the corresponding loopid in NewLoopID list which has one to one correspondence to the OldLoopID list
                        tmpSynoptic.LoopID = NewLoopIDList(j)
                        Exit For
                    End If
                Next
            Next
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Synoptic.ToString)
            objectList.Clear()
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Program.ToString)
            ' A program row refers to two loops, and each one is looked up on its own, so either
            ' can stay unmapped.
            For Each Tmpprogram As DbSetup.Program In objectList
                'Find the Corresponding loopid in New  LoopIDList which has one to one correspondence to the OldLoopID list
                For j = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(j) = Tmpprogram.LoopID1 Then
                        Tmpprogram.LoopID1 = NewLoopIDList(j)
                        Exit For
                    End If
                Next
                For j = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(j) = Tmpprogram.LoopID2 Then
                        Tmpprogram.LoopID2 = NewLoopIDList(j)
                        Exit For
                    End If
                Next
            Next
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Program.ToString)
            'copy program table and then change the recordid and update
            GetNewRecordID(databaseName, recipeID)
            ' The Program rows are read back from the batch database rather than the recipe,
            ' because the new record IDs only exist after the insert. Columns 12 to 15 are matched
            ' against OldRecordIDList, remapped in place, and saved with UpdateDb. The read takes
            ' the whole Program table of that database.
            tmpdt = New DataTable
            db.GetDb(tmpdt, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Program.ToString)
            For Each Tmprow As DataRow In tmpdt.Rows
                'Find the corresponding recordid in new recordIDList which has one to one correspondence to the OldrecordIDlist
                For i = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = Tmprow(12) Then
                        Tmprow(12) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = Tmprow(13) Then
                        Tmprow(13) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = Tmprow(14) Then
                        Tmprow(14) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = Tmprow(15) Then
                        Tmprow(15) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
            Next


            db.UpdateDb(tmpdt, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Program.ToString)

            objectList.Clear()
            ' LoopProgramLink, BatchView and Email are copied with no ID remapping.
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.LoopProgramLink.ToString)
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.LoopProgramLink.ToString)

            objectList.Clear()
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.BatchView.ToString)
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.BatchView.ToString)

            objectList.Clear()
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Email.ToString)
            db.AddRecipeToBatchDb(objectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Email.ToString)
            objectList.Clear()

            'Copy Batch Table
            db.GetDb(objectList, recipeID, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Batch.ToString)
            ' All Batch rows of the recipe are read, but only those whose BatchName equals
            ' databaseName are copied. They are gathered in tmpObjectList. If none match, an empty
            ' list is passed to the insert.
            For Each tmpbatch As DbSetup.Batch In objectList
                If tmpbatch.BatchName = databaseName Then
                    tmpObjectList.Add(tmpbatch)
                End If
            Next
            db.AddRecipeToBatchDb(tmpObjectList, databaseName, DbSetup.DatabaseSetup.DatabaseTables.Batch.ToString)
            objectList.Clear()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Errors, LogTargets.File, "MainForm.copyRecipeToBatch -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The wizard opens modally on the recipe database. Its reference stays in the
    ''' recipeWizardEvents field after it closes.
    ''' </summary>
    Private Sub ToolStripButtonRecipeWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRecipeWizard.Click
        Try
            recipeWizardEvents = New RecipeWizardwithtabcontrol("RecipeDatabase", "Recipe", errorLogger, culture, gbls)
            recipeWizardEvents.StartPosition = FormStartPosition.CenterParent
            recipeWizardEvents.ShowDialog()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Errors, LogTargets.File, "MainForm.ToolStripButtonRecipeWizard_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripButtonRecipeClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRecipeClose.Click
        Try
            ' Closing the recipe view only hides the explorer tab control. Nothing is unloaded.
            TabControlExplorer.Visible = False
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Errors, LogTargets.File, "MainForm.ToolStripButtonRecipeClose_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Every tier except none asks for confirmation before closing. The exception is a demo whose
    ''' time is used up, which closes without asking. When closing goes ahead, each running batch
    ''' releases supervisory control, disposes its data logger and aborts its alarm thread; batches
    ''' that are not running are left alone. Type none is set when Load finds no known license and
    ''' closes the form, so that close is never blocked by a prompt.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            'Release supervisory control and stop the data loggers of running batches
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.demo Then
                ' Item(2) of the demo row is the number of minutes already used. Load stores this
                ' row on the first demo run. For example, a stored 180 equals DemoModeTime, so the
                ' window closes without a prompt.
                If BCVersiondt.Rows(0).Item(2) >= DemoModeTime Then
                    For Each tmpbatchkeyvalue As KeyValuePair(Of String, Batches) In bDict
                        Dim tmpbatch As Batches = tmpbatchkeyvalue.Value
                        If tmpbatch.BatchRunning = True Then
                            tmpbatch.DataLogger.ReleaseSupvControl()
                            tmpbatch.DataLogger.Dispose()
                            tmpbatch.AlarmCheck.alarmT.Abort()
                        End If
                    Next

                Else
                    If MsgBox(LocRM.GetString("StrBiocommandClose"),
                        MsgBoxStyle.OkCancel, LocRM.GetString("StrCloseBiocommand")) = MsgBoxResult.Ok Then
                        For Each tmpbatchkeyvalue As KeyValuePair(Of String, Batches) In bDict
                            Dim tmpbatch As Batches = tmpbatchkeyvalue.Value
                            If tmpbatch.BatchRunning = True Then
                                tmpbatch.DataLogger.ReleaseSupvControl()
                                tmpbatch.DataLogger.Dispose()
                                tmpbatch.AlarmCheck.alarmT.Abort()
                            End If
                        Next
                    Else
                        ' Cancelling keeps the form open, and every batch keeps running untouched.
                        e.Cancel = True
                    End If

                End If

            ElseIf gbls.BioCommandType <> GlobalVariables.GlobalVar.Type.none Then
                If MsgBox(LocRM.GetString("StrBiocommandClose"),
                        MsgBoxStyle.OkCancel, LocRM.GetString("StrCloseBiocommand")) = MsgBoxResult.Ok Then
                    For Each tmpbatchkeyvalue As KeyValuePair(Of String, Batches) In bDict
                        Dim tmpbatch As Batches = tmpbatchkeyvalue.Value
                        If tmpbatch.BatchRunning = True Then
                            tmpbatch.DataLogger.ReleaseSupvControl()
                            tmpbatch.DataLogger.Dispose()
                            tmpbatch.AlarmCheck.alarmT.Abort()
                        End If
                    Next
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Errors, LogTargets.File, "MainForm.MainForm_FormClosing -  " & ex.ToString)
        End Try
    End Sub
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim tmpdb As String
            gbls = New GlobalVariables.GlobalVar
            ' The system culture is saved in gbls before the thread's culture is replaced by the
            ' culture field, so the original stays available.
            gbls.SysCulture = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = culture
            ' This must run before the logger is created, because the log file name comes from
            ' LocRM, which is set in LocalizeForm.
            LocalizeForm()

            ' Initialize statusbar time 
            Dim boottime As Date
            boottime = Date.Now
            ' Assigning the Date to Text formats it with the thread culture set just above.
            ToolStripStatusTime.Text = boottime
            'Setup error logger to log program errors and event
            errorLogger = New QuavovexEventLogger.QUAVOVEXEventLogger(LocRM.GetString("StrErrorLogFile"), "Error", True)
            errorLogger.FilterLevel = LogType.All

            'Log start of software

            errorLogger.LogEvent(LogType.Starts, LogTargets.File, "Software revision  " & VersionTracking.RevisionString)

            'Set up the databasesetup object to create and setup the database
            db = New DbSetup.DatabaseSetup(errorLogger)

            'Check if the database exists if not then create it
            db.TroubleshootDb("RecipeDatabase", "Recipe")
            'Check for the right version of the software
            Dim licenseCheck As New clsLicense
            ' The returned tier string drives the Select Case below.
            tmpdb = licenseCheck.GetLicensedVersion()

            'Set the software to demo mode if no license is found
            If tmpdb = "" Or tmpdb = "Demo" Then
                ' An empty or "Demo" result leads to an activation attempt and a second read. The
                ' second read can still return "Demo".
                licenseCheck.ActivateLicense()
                tmpdb = licenseCheck.GetLicensedVersion()
            End If
            ' Each known tier sets BioCommandType and the window title. Any other string sets
            ' none, closes the form and skips the rest of Load, including security and the
            ' resuming of batches.
            Select Case tmpdb
                Case "Demo"

                    gbls.BioCommandType = GlobalVariables.GlobalVar.Type.demo
                    Me.Text = "BioCommand Demo"
                Case "Gold"

                    gbls.BioCommandType = GlobalVariables.GlobalVar.Type.gold
                    Me.Text = "BioCommand Batch Control"
                Case "Silver"

                    gbls.BioCommandType = GlobalVariables.GlobalVar.Type.silver
                    Me.Text = "BioCommand Track and Trend"

                Case "Platinum"

                    gbls.BioCommandType = GlobalVariables.GlobalVar.Type.platinum
                    Me.Text = "BioCommand Batch Control Plus"

                Case Else
                    gbls.BioCommandType = GlobalVariables.GlobalVar.Type.none
                    Me.Close()
                    Exit Sub
            End Select


            'recheck the db if it got changed due to restart of the adodc object
            db.TroubleshootDb("RecipeDatabase", "Recipe")

            ' SetupSecurity reads BioCommandType, so it has to come after the tier is chosen.
            SetupSecurity()
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.demo Then
                ' Demo mode runs for a limited time only
                TimerDemoMode.Enabled = True
                ' The demo table is reloaded here. Its Rows(0).Item(2) holds the minutes used,
                ' which FormClosing also reads.
                BCVersiondt.Clear()
                db.GetDb(BCVersiondt, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.BCDemoVersionTable.ToString)
                If BCVersiondt.Rows.Count > 0 Then
                    ' With 150 minutes stored, the message shows CInt(180 - 150) = 30 minutes
                    ' left. With 180 or more, the form closes, and FormClosing then takes the
                    ' branch without a prompt.
                    If BCVersiondt.Rows(0).Item(2) >= DemoModeTime Then
                        MsgBox("BioCommand Demo mode expired!", MsgBoxStyle.Critical, "BioCommand")
                        Me.Close()
                        Exit Sub
                    Else
                        MsgBox("This application has demonstration license only, it will only run for " & CInt(DemoModeTime - BCVersiondt.Rows(0).Item(2)).ToString & " Minutes. It is not to be used for culturing a batch", MsgBoxStyle.Exclamation, "BioCommand")
                    End If
                Else
                    MsgBox("This application has demonstration license only, it will only run for " & (DemoModeTime).ToString & " Minutes. It is not to be used for culturing a batch", MsgBoxStyle.Exclamation, "BioCommand")

                    ' On the first demo run a row is stored with 0 minutes used. FormClosing reads
                    ' Rows(0) of this table, so that row must exist. It is read back so that the
                    ' timer's updates find it by its ID.
                    If BCVersiondt.Rows.Count() = 0 Then
                        Dim newdr As DataRow
                        newdr = BCVersiondt.NewRow
                        newdr(1) = "Demo"
                        newdr(2) = 0
                        BCVersiondt.Rows.Add(newdr)
                        db.UpdateDb(BCVersiondt, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.BCDemoVersionTable.ToString)
                        BCVersiondt.Clear()
                        db.GetDb(BCVersiondt, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.BCDemoVersionTable.ToString)
                    End If

                End If
            End If

            'Run the setup functions

            RecipeExplorerAdd()
            ' Both explorer trees are built before any batch is resumed.
            BatchExplorerAdd()


            'Resume the last saved batches from the database

            Dim dtrunbatches As DbSetup.RunningBatches
            Dim dtbatches As DataTable
            dtrunbatches = New DbSetup.RunningBatches
            dtbatches = New DataTable

            ' Column 1 of each RunningBatches row is passed to ResumeBatch. If one resume throws,
            ' the rows after it are not resumed.
            db.GetDb(dtbatches, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.RunningBatches.ToString)
            For Each tmprow As DataRow In dtbatches.Rows
                Call ResumeBatch(tmprow(1))
            Next

        Catch ex As Exception
            ' Any exception ends Load at the step that failed. The steps before it keep their
            ' effect.
            errorLogger.LogEvent(LogType.Errors, LogTargets.File, "MainForm.MainForm_Load -  " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the program's language: the UI culture, the string table and the localized node texts
    ''' that the explorer trees are built from and compared with.
    ''' </summary>
    Private Sub LocalizeForm()
        ' The UI culture is set to the same culture so that the resource manager returns strings
        ' in that language.
        Thread.CurrentThread.CurrentUICulture = culture
        LocRM = New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(MainForm).Assembly)
        ' Each array is built from localized strings, so it has to be rebuilt whenever LocRM
        ' changes. The Silver recipe set is the full set without the Program entry.
        childNodesRecipeAll = {LocRM.GetString("StrRecipeInfo"), LocRM.GetString("StrLoops"), LocRM.GetString("StrAlarms"),
            LocRM.GetString("StrProgram"), LocRM.GetString("StrSynoptic"), LocRM.GetString("StrTrend")}
        childNodesRecipeSilver = {LocRM.GetString("StrRecipeInfo"), LocRM.GetString("StrLoops"), LocRM.GetString("StrAlarms"),
            LocRM.GetString("StrSynoptic"), LocRM.GetString("StrTrend")}
        childNodesBatchAll = {LocRM.GetString("StrBatchControl"), LocRM.GetString("StrEquipmentControl"), LocRM.GetString("StrBatchSummary"),
            LocRM.GetString("StrLoops"), LocRM.GetString("StrAlarms"), LocRM.GetString("StrProgram"), LocRM.GetString("StrSynoptic"),
            LocRM.GetString("StrTrend"), LocRM.GetString("StrUserDefinedEventLog"), LocRM.GetString("StrEventLog"), LocRM.GetString("StrDataLog")}
        ' The Gold batch set is the full set without StrEventLog. The Silver batch set further
        ' drops EquipmentControl, Program and UserDefinedEventLog.
        childNodesBatchGold = {LocRM.GetString("StrBatchControl"), LocRM.GetString("StrEquipmentControl"), LocRM.GetString("StrBatchSummary"),
            LocRM.GetString("StrLoops"), LocRM.GetString("StrAlarms"), LocRM.GetString("StrProgram"), LocRM.GetString("StrSynoptic"),
            LocRM.GetString("StrTrend"), LocRM.GetString("StrUserDefinedEventLog"), LocRM.GetString("StrDataLog")}
        childNodesBatchSilver = {LocRM.GetString("StrBatchControl"), LocRM.GetString("StrBatchSummary"), LocRM.GetString("StrLoops"),
            LocRM.GetString("StrAlarms"), LocRM.GetString("StrSynoptic"), LocRM.GetString("StrTrend"), LocRM.GetString("StrDataLog")}
        childNodesAlarm = {LocRM.GetString("StrAlarmsSetup"), LocRM.GetString("StrCurrentAlarms"), LocRM.GetString("StrAlarmLog")}
    End Sub

    Private Sub SetupSecurity()
        Try


            ' Only the platinum tier gets login, groups and the event log panel. Every other tier
            ' hides all of these in the Else branch.
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.platinum Then
                'Initialize Security
                ToolStripButtonLogin.Visible = True
                PanelEventLog.Visible = True
                SetupGroups()
                Dim dt As DataTable = New DataTable
                Dim securityvariables As New DbSetup.SecurityVariables
                db.GetDb(dt, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.SecurityVariables.ToString)
                ' An empty SecurityVariables table means this is the first run. Defaults are
                ' stored: security on and an automatic logoff after 15 minutes.
                If dt.Rows.Count = 0 Then
                    'first time call from here and create default security variable values
                    securityvariables.SecurityEnabled = True
                    gbls.SecurityEnabled = True
                    securityvariables.LogOffTime = "15" '15 minutes
                    GAutoLogOff = "15"
                    db.AddDb(securityvariables, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.SecurityVariables.ToString)
                Else
                    ' After the first run, Item(1) holds the logoff time and Item(2) holds the
                    ' enabled flag.
                    GAutoLogOff = dt.Rows(0).Item(1)
                    gbls.SecurityEnabled = dt.Rows(0).Item(2)

                End If
                ' GetCurrentUser and CheckSecurity run only after GAutoLogOff and
                ' gbls.SecurityEnabled have been loaded above.
                GetCurrentUser()
                CheckSecurity()

                ' The status bar always starts by showing the default user.
                ToolStripStatusLabelCurrentUser.Text = LocRM.GetString("StrCurrentUser") & " : " & LocRM.GetString("StrDefault")

                'Event log
                GdtEventLog.Clear()
                db.GetDb(GdtEventLog, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.EventLog.ToString)
                dgvEventLog.DataSource = GdtEventLog
                With dgvEventLog
                    ' Columns 0 and 3 and the Comments column are hidden. Column 3 is still given
                    ' Fill sizing below while it stays hidden.
                    .Columns.Item(0).Visible = False
                    .Columns.Item(3).Visible = False
                    .Columns.Item("Comments").Visible = False
                    .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End With

                ' The log is sorted descending on column 1, and the selection is cleared so that
                ' no row starts highlighted.
                dgvEventLog.Sort(dgvEventLog.Columns(1), System.ComponentModel.ListSortDirection.Descending)
                dgvEventLog.ClearSelection()
            Else
                ToolStripStatusLabelCurrentUser.Text = "                            "
                ToolStripStatusLabelCurrentUser.DisplayStyle = ToolStripItemDisplayStyle.Text
                ToolStripButtonLogin.Visible = False
                ToolStripMenuBioCommandSecurity.Visible = False
                PanelEventLog.Visible = False
                ToolStripMenuItemEventLog.Visible = False
            End If
            'End Initialize security
        Catch ex As Exception
            errorLogger.LogEvent(LogType.Errors, LogTargets.File, "MainForm.SetupSecurity -  " & ex.ToString)
        End Try
    End Sub

End Class
