Option Strict Off
Option Explicit On

Imports DbSetup
Imports DbSetup.DatabaseSetup
Imports System.Math
Imports GlobalVariables

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region "Variables and declarations"

#End Region

#Region "NewBatch Procedures"
    Public Sub StartBatch(ByVal batchName As String)

        Try


            ' An existing Batches entry is reused, but its tables, logger, summary and alarm check
            ' are replaced on every start.
            If bDict.ContainsKey(batchName) = False Then
                Dim bObj As New Batches
                bObj.BatchName = batchName
                bDict.Add(batchName, bObj)
            End If

            Dim tDb As New EFT
            tDb.StartTime = Date.Now
            ' 1/1/1753 is the earliest value the SQL Server datetime type accepts, so this end
            ' time is stored before the run has actually ended.
            tDb.EndTime = "1/1/1753 12:00:00 AM"

            db.AddDb(tDb, batchName, "EFT")
            bDict.Item(batchName).currentstatusDT = New DataTable
            bDict.Item(batchName).CurrentAlarmDT = New DataTable
            bDict.Item(batchName).BatchName = batchName
            ' The status and alarm tables get their schema here, before the logger, summary and
            ' alarm check are built. All three share these same DataTable instances.
            db.CreateCurrentStatusDT(bDict.Item(batchName).currentstatusDT)
            db.CreateCurrentAlarmsDT(bDict.Item(batchName).CurrentAlarmDT)
            bDict.Item(batchName).DataLogger = New BCDataLogger.clsBatchDataLogger(batchName, bDict.Item(batchName).currentstatusDT, errorLogger, gbls)
            bDict.Item(batchName).DataLogger.SendInitialSetpoints()
            If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.BioCommandRO) And (gbls.SecurityEnabled = True) Then
                bDict.Item(batchName).DataLogger.LockAllControllers(True)
            End If
            bDict.Item(batchName).BatchRunning = True
            bDict.Item(batchName).BSummaryFrm = New BatchSummary(bDict.Item(batchName).BatchName, bDict.Item(batchName).currentstatusDT,
                                                                 bDict.Item(batchName).CurrentAlarmDT, bDict.Item(batchName).DataLogger,
                                                                 errorLogger, culture, gbls)
            AddHandler bDict.Item(batchName).BSummaryFrm.ParentNotify, AddressOf Me.ParentNotify_batchSmry
            ' MdiParent has to be set before Show so the summary opens as a child of this form.
            bDict.Item(batchName).BSummaryFrm.MdiParent = Me
            bDict.Item(batchName).BSummaryFrm.Show()
            If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.BioCommandRO) And (gbls.SecurityEnabled = True) Then
                bDict.Item(batchName).BSummaryFrm.ReadOnlyMode = True
            End If
            bDict.Item(batchName).AlarmCheck = New AlarmCheck(Me, batchName, bDict.Item(batchName).currentstatusDT,
                                                              bDict.Item(batchName).CurrentAlarmDT, errorLogger, culture, gbls)
            AddHandler bDict.Item(batchName).AlarmCheck.ParentNotify, AddressOf Me.Parentnotify_alarmCheck
            Dim x As New DataTable
            db.GetDb(x, "RecipeDatabase", DatabaseSetup.DatabaseTables.BatchDB.ToString)
            ' Apostrophes are doubled so the DataTable filter stays valid. For example, Run's 2
            ' becomes 'Run''s 2'.
            Dim y = x.Select("BatchName = '" & Replace(batchName, "'", "''") & "'")
            ' This throws if no BatchDB row matches the name. The outer Catch then only logs it,
            ' and the summary window and alarm check stay open with BatchRunning already True.
            ' Column 7 is read by position, so it depends on the table's column order.
            bDict.Item(batchName).DisplayDecimalHours = CBool(y(0).Item(7))
            Dim runningB As New DbSetup.RunningBatches
            runningB.BatchID = CDec(y(0).Item(0))
            runningB.BatchName = CStr(y(0).Item(1))
            runningB.Running = True
            db.AddDb(runningB, "RecipeDatabase", DatabaseTables.RunningBatches.ToString)
            ' Tree highlighting errors are swallowed so they cannot skip the "Batch Started" log
            ' entry below.
            Try
                For Each n As TreeNode In TreeViewBatch.Nodes.Find(batchName, True)
                    ' Find matches on node key. The text and tag checks restrict the change to
                    ' batch nodes with exactly this name.
                    If n.Text = batchName And n.Tag = "Batch" Then
                        n.SelectedImageIndex = 12
                        n.ImageIndex = 12
                        n.BackColor = Color.GreenYellow
                    End If
                Next
            Catch ex As Exception

            End Try
            Dim strDescription As String = "Batch Started"

            LogEvent(strDescription, batchName, False)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Local, "MainForm.StartBatch -  " & ex.ToString)

        End Try
    End Sub
#End Region

    Public Sub ResumeBatch(ByVal batchName As String)

        Try
            If bDict.ContainsKey(batchName) = False Then
                Dim bObj As New Batches
                bObj.BatchName = batchName
                bDict.Add(batchName, bObj)
            End If
            Dim sqlinfo As New SqlInformation

            ' Resume stops silently unless the batch database check succeeds. This happens before
            ' any tables, logger or windows are created.
            sqlinfo = db.TroubleshootDb(batchName, "Batch")
            If (sqlinfo.SqlError = SqlInformation.SqlExceptionType.Successful) Then

            Else
                Exit Sub
            End If
            bDict.Item(batchName).currentstatusDT = New DataTable
            bDict.Item(batchName).CurrentAlarmDT = New DataTable
            bDict.Item(batchName).BatchName = batchName
            db.CreateCurrentStatusDT(bDict.Item(batchName).currentstatusDT)
            db.CreateCurrentAlarmsDT(bDict.Item(batchName).CurrentAlarmDT)
            bDict.Item(batchName).DataLogger = New BCDataLogger.clsBatchDataLogger(batchName, bDict.Item(batchName).currentstatusDT,
                                                                                   errorLogger, gbls)
            If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.BioCommandRO) And (gbls.SecurityEnabled = True) Then
                bDict.Item(batchName).DataLogger.LockAllControllers(True)
            End If


            bDict.Item(batchName).BatchRunning = True
            bDict.Item(batchName).BSummaryFrm = New BatchSummary(bDict.Item(batchName).BatchName, bDict.Item(batchName).currentstatusDT,
                                                                 bDict.Item(batchName).CurrentAlarmDT, bDict.Item(batchName).DataLogger, errorLogger, culture, gbls)
            AddHandler bDict.Item(batchName).BSummaryFrm.ParentNotify, AddressOf Me.ParentNotify_batchSmry
            bDict.Item(batchName).BSummaryFrm.MdiParent = Me
            bDict.Item(batchName).BSummaryFrm.Show()
            ' Under the read-only type with security enabled, controllers are locked and the
            ' summary is also switched to read-only.
            If (gbls.BioCommandType = GlobalVariables.GlobalVar.Type.BioCommandRO) And (gbls.SecurityEnabled = True) Then
                bDict.Item(batchName).BSummaryFrm.ReadOnlyMode = True
            End If
            bDict.Item(batchName).AlarmCheck = New AlarmCheck(Me, batchName, bDict.Item(batchName).currentstatusDT,
                                                              bDict.Item(batchName).CurrentAlarmDT, errorLogger, culture, gbls)
            AddHandler bDict.Item(batchName).AlarmCheck.ParentNotify, AddressOf Me.Parentnotify_alarmCheck

            Dim x As New DataTable
            db.GetDb(x, "RecipeDatabase", DatabaseSetup.DatabaseTables.BatchDB.ToString)
            Dim y = x.Select("BatchName = '" & Replace(batchName, "'", "''") & "'")
            bDict.Item(batchName).DisplayDecimalHours = CBool(y(0).Item(7))
            Try
                For Each n As TreeNode In TreeViewBatch.Nodes.Find(batchName, True)
                    If n.Text = batchName And n.Tag = "Batch" Then
                        n.SelectedImageIndex = 12
                        n.ImageIndex = 12
                        n.BackColor = Color.GreenYellow
                        n.Expand()
                        ' Every ancestor is expanded so the resumed batch node is visible in the
                        ' tree.
                        While n.Parent IsNot Nothing
                            n = n.Parent
                            n.Expand()
                        End While
                    End If
                Next
            Catch ex As Exception

            End Try
            Dim strDescription As String = "Batch Resumed"
            ' The event row records the current user and GComments together with the description.
            Dim logObj As New DbSetup.EventLog
            logObj.TimeStamp = Date.Now()
            logObj.UserName = gbls.UserName
            logObj.Description = strDescription
            logObj.Comments = GComments
            db.AddDb(logObj, batchName, DatabaseTables.EventLog.ToString)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Local, "MainForm.StartBatch -  " & ex.ToString)

        End Try
    End Sub

#Region "GetNewLoopID/GetNewRecordID"
    ''' <summary>
    ''' Fills parallel arrays: OldLoopIDList(i) holds a recipe LoopID and NewLoopIDList(i) holds the
    ''' batch LoopID with the same AliasName. For example, recipe loop 5 "pH" and batch loop 42 "pH"
    ''' give Old(0)=5 and New(0)=42.
    ''' </summary>
    Private Sub GetNewLoopID(ByVal batchName As String, ByVal RecipeID As Decimal)

        Try
            Dim BatchTable As New DataTable
            Dim RecipeTable As New DataTable
            db.GetDb(False, BatchTable, batchName, DatabaseTables.LoopDatabase.ToString)
            db.GetDb(RecipeID, RecipeTable, "RecipeDatabase", DatabaseTables.LoopDatabase.ToString)

            ' The arrays are resized to the recipe row count before the count check. If the counts
            ' differ, they keep their earlier contents at the new size. With zero recipe rows they
            ' become empty.
            ReDim Preserve OldLoopIDList(RecipeTable.Rows.Count - 1)
            ReDim Preserve NewLoopIDList(RecipeTable.Rows.Count - 1)
            Dim count As Integer = 0
            If BatchTable.Rows.Count <> RecipeTable.Rows.Count Then
                MsgBox("All loops are not copied from Recipe to Batch,please try to create a different batch this batch")

                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Warning, NbsEventLogger.NBSEventLogger.LogTargets.Local, "MainForm.GetNewLoopID -  All loops are not copied from source to destination")
                Exit Sub
            End If
            For Each row As DataRow In RecipeTable.Rows
                OldLoopIDList(count) = CDec(row.Item("LoopID"))
                For Each row2 As DataRow In BatchTable.Rows
                    ' The first batch row with the same alias wins. If a recipe alias has no
                    ' match, its New entry keeps whatever it held before.
                    If row.Item("AliasName") = row2.Item("AliasName") Then
                        NewLoopIDList(count) = CDec(row2.Item("LoopID"))
                        Exit For
                    End If
                Next
                count = count + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Local, "CopyRecipeToEdit.GetNewLoopID -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Pairs recipe and batch RecordIDs by index, the same way GetNewLoopID does.
    ''' </summary>
    Private Sub GetNewRecordID(ByVal batchName As String, ByVal RecipeID As Decimal)

        Try
            Dim BatchTable As New DataTable
            Dim RecipeTable As New DataTable
            db.GetDb(BatchTable, batchName, DatabaseTables.ProgramDatabase.ToString)
            db.GetDb(RecipeID, RecipeTable, "RecipeDatabase", DatabaseTables.ProgramDatabase.ToString)
            ReDim Preserve OldRecordIDList(RecipeTable.Rows.Count - 1)
            ReDim Preserve NewRecordIDList(RecipeTable.Rows.Count - 1)
            Dim count As Integer = 0
            If BatchTable.Rows.Count <> RecipeTable.Rows.Count Then
                MsgBox("Programs did not get copied over correctly")
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Local, "CopyBatch.GetNewRecordID -  Programs did not get copied over correctly")
                Exit Sub
            End If
            For Each row As DataRow In RecipeTable.Rows
                OldRecordIDList(count) = CDec(row.Item("RecordID"))
                For Each row2 As DataRow In BatchTable.Rows
                    ' A program record matches only when its view name and both corner coordinates
                    ' (X1, Y1, X2, Y2) are equal.
                    If row.Item("ProgramViewName") = row2.Item("ProgramViewName") And
                        row.Item("X1") = row2.Item("X1") And
                        row.Item("Y1") = row2.Item("Y1") And
                        row.Item("X2") = row2.Item("X2") And
                        row.Item("Y2") = row2.Item("Y2") Then
                        NewRecordIDList(count) = CDec(row2.Item("RecordID"))
                        Exit For
                    End If
                Next
                count = count + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Local, "CopyRecipeToEdit.GetNewRecordID -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Pairs recipe and batch EquipmentIDs by index, matching on EquipmentName.
    ''' </summary>
    Private Sub GetNewEquipmentID(ByVal batchName As String, ByVal RecipeID As Decimal)

        Try
            Dim BatchTable As New DataTable
            Dim RecipeTable As New DataTable
            db.GetDb(BatchTable, batchName, DatabaseTables.EquipmentDatabase.ToString)
            db.GetDb(RecipeID, RecipeTable, "RecipeDatabase", DatabaseTables.EquipmentDatabase.ToString)
            ReDim Preserve OldEquipmentIDList(RecipeTable.Rows.Count - 1)
            ReDim Preserve NewEquipmentIDList(RecipeTable.Rows.Count - 1)
            Dim count As Integer = 0
            If BatchTable.Rows.Count <> RecipeTable.Rows.Count Then
                MsgBox("All EquipmentIDs are not copied from source to destination")
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Warning, NbsEventLogger.NBSEventLogger.LogTargets.Local, "CopyBatch.GetNewEquipmentID -  All EquipmentIDs are not copied from source to destination")
                Exit Sub
            End If
            For Each row As DataRow In RecipeTable.Rows
                OldEquipmentIDList(count) = CDec(row.Item("EquipmentID"))
                For Each row2 As DataRow In BatchTable.Rows
                    If row.Item("EquipmentName") = row2.Item("EquipmentName") Then
                        NewEquipmentIDList(count) = CDec(row2.Item("EquipmentID"))
                        Exit For
                    End If
                Next
                count = count + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Local, "CopyRecipeToEdit.GetNewLoopID -  " & ex.ToString)
        End Try
    End Sub
#End Region

End Class
