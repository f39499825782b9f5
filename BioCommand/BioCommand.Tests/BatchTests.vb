Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports ControllerStandIn
Imports DbSetup
Imports Xunit

''' <summary>
''' Batches run from the main window as a user runs them: New Batch from a recipe whose loops are TEMP ("Temp")
''' and pH of the controller stand-in Bioreactor_1, its summary, batch control, exit and restart, and Copy Batch.
''' The boxes that open are filled in and answered by a timer, as a user would.
''' </summary>
Public Class BatchTests
    Implements IDisposable

    Private ReadOnly mLog As New QuavovexEventLogger.QUAVOVEXEventLogger(Path.Combine(Path.GetTempPath(), "BioCommandTests.log"), "Error", True)
    Private ReadOnly mDb As New DatabaseSetup(mLog)
    Private ReadOnly mController As New BioController
    Private ReadOnly msBatch As String = "BatchTest" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly msRecipe As String = "BatchRecipe" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly msCopy As String = "BatchCopy" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly mRecipeID As Decimal
    Private WithEvents mAnswer As New System.Windows.Forms.Timer With {.Interval = 200}
    Private ReadOnly mDone As New HashSet(Of Form)
    ''' <summary>The answer to message boxes.</summary>
    Private mReply As DialogResult = DialogResult.OK
    ''' <summary>The value typed into the change dialog: a number is confirmed with OK, other text closes the dialog as its close box does.</summary>
    Private msValue As String = "42"

    ''' <summary>The recipe: Bioreactor_1 with loops Temp (initial set point 33) and pH, and an alarm on Temp that shuts pH down.</summary>
    Public Sub New()
        mController.Start(0)
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(GetType(TCPModbus.clsCfgRdr).Assembly.Location), "TCPModbusOPC.xml"),
            "<DEVICE_TABLE><SYSCONFIG><item key=""logoption"" value=""2""/></SYSCONFIG><TCP_DEVICE><item key=""DeviceName"" value=""Bioreactor_1""/>" &
            "<item key=""DeviceID"" value=""1""/><item key=""HostName"" value=""127.0.0.1""/><item key=""TCPPort"" value=""" & mController.Port & """/>" &
            "<LOOPS><item key=""0"" value=""TEMP""/><item key=""1"" value=""pH""/></LOOPS></TCP_DEVICE></DEVICE_TABLE>")
        mDb.TroubleshootDb("RecipeDatabase", "Recipe")
        mDb.AddDb(New Recipe With {.RecipeName = msRecipe, .Description = "", .Owner = "tester", .DateTime = Date.Now, .FolderID = 0}, "RecipeDatabase", "Recipe")
        mRecipeID = RecipeID(msRecipe)
        mDb.AddDb(New Equipment With {.EquipmentName = "Bioreactor_1", .OPCServerName = "NBS.R320TCPModbus.1", .Description = "NBS Controller", .RecipeID = mRecipeID}, "RecipeDatabase", "Equipment")
        Dim dEquip As Decimal = Table(mRecipeID, "Equipment").Rows(0)("EquipmentID")
        mDb.AddDb(NewLoop("TEMP", "Temp", 33, dEquip, mRecipeID), "RecipeDatabase", "Loops")
        mDb.AddDb(NewLoop("pH", "pH", Nothing, dEquip, mRecipeID), "RecipeDatabase", "Loops")
        Dim dtLoops As DataTable = Table(mRecipeID, "Loops")
        mDb.AddDb(New Alarm With {.LoopID = dtLoops.Select("AliasName = 'Temp'")(0)("LoopID"), .Type = "ABSOLUTE", .LoLim = 0, .HiLim = 1000, .HiHiLim = 0,
            .Enable = False, .Priority = "False", .LoShutDownList = "0," & dtLoops.Select("AliasName = 'pH'")(0)("LoopID").ToString & ",", .RecipeID = mRecipeID}, "RecipeDatabase", "Alarm")
        mAnswer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mAnswer.Stop()
        If bDict.ContainsKey(msBatch) Then
            If bDict(msBatch).BatchRunning Then
                bDict(msBatch).AlarmCheck.alarmT.Abort()
                bDict(msBatch).DataLogger.Dispose()
            End If
            bDict.Remove(msBatch)
        End If
        Dim oMain As BioCommand.MainForm = Global.BioCommand.My.MyProject.Forms.MainForm
        If Not oMain.IsDisposed Then oMain.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
        For Each sTable As String In {"RunningBatches", "Batch"}
            Dim dt As New DataTable
            mDb.GetDb(dt, "RecipeDatabase", sTable)
            For Each oRow As DataRow In dt.Select("BatchName = '" & msBatch & "'")
                oRow.Delete()
            Next
            mDb.UpdateDb(dt, "RecipeDatabase", sTable)
        Next
        mDb.DatabaseDelete(msBatch)
        For Each oRecipe As DataRow In Table("RecipeDatabase", "Recipe").Select("RecipeName IN ('" & msRecipe & "', '" & msCopy & "')")
            Dim dID As Decimal = oRecipe("RecipeID")
            For Each oRow As DataRow In Table(dID, "Alarm").Rows
                mDb.DeleteDb(New Alarm With {.AlarmID = oRow("AlarmID")}, "RecipeDatabase", "Alarm")
            Next
            For Each oRow As DataRow In Table(dID, "Loops").Rows
                mDb.DeleteDb(New Loops With {.LoopID = oRow("LoopID"), .RecipeID = dID}, "RecipeDatabase", "Loops")
            Next
            For Each oRow As DataRow In Table(dID, "Equipment").Rows
                mDb.DeleteDb(New Equipment With {.EquipmentID = oRow("EquipmentID")}, "RecipeDatabase", "Equipment")
            Next
            mDb.DeleteDb(New Recipe With {.RecipeID = dID}, "RecipeDatabase", "Recipe")
        Next
        mController.Dispose()
    End Sub

    ''' <summary>Fills in the dialog that opens and clicks its button once; answers message boxes with mReply.</summary>
    Private Sub mAnswer_Tick(sender As Object, e As EventArgs) Handles mAnswer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not oForm.Modal OrElse mDone.Contains(oForm) Then Continue For
            mDone.Add(oForm)
            Dim oButton As Button = Nothing
            If TypeOf oForm Is BioCommand.NewBatch Then
                Dim oNew As BioCommand.NewBatch = oForm
                oNew.TextBoxBatchName.Text = msBatch
                oNew.TreeViewRecipe.SelectedNode = Find(oNew.TreeViewRecipe.Nodes, Function(n) n.Text = msRecipe)
                oButton = oNew.ButtonStartBatch
            ElseIf TypeOf oForm Is BioCommand.ChangeSetpoint Then
                DirectCast(oForm, BioCommand.ChangeSetpoint).TextBoxSP.Text = msValue
                If IsNumeric(msValue) Then oButton = DirectCast(oForm, BioCommand.ChangeSetpoint).OK_Button Else oForm.Close()
            ElseIf TypeOf oForm Is BioCommand.CopyBatchAsRecipe Then
                Dim oCopy As BioCommand.CopyBatchAsRecipe = oForm
                oCopy.TextBoxRecipeName.Text = msCopy
                Raise(oCopy.TextBoxRecipeName, "OnLeave", EventArgs.Empty)
                oCopy.TreeViewBatch.SelectedNode = Find(oCopy.TreeViewBatch.Nodes, Function(n) n.Text = msBatch)
                oButton = oCopy.ButtonSave
            ElseIf TypeOf oForm IsNot BioCommand.MainForm Then
                oForm.DialogResult = mReply
            End If
            ' Clicked from the message loop, so that this timer answers the boxes the click opens.
            If oButton IsNot Nothing Then oForm.BeginInvoke(New MethodInvoker(AddressOf oButton.PerformClick))
        Next
    End Sub

    Private Shared Function Find(ByVal Nodes As TreeNodeCollection, ByVal Match As Func(Of TreeNode, Boolean)) As TreeNode
        For Each oNode As TreeNode In Nodes
            If Match(oNode) Then Return oNode
            Dim oFound As TreeNode = Find(oNode.Nodes, Match)
            If oFound IsNot Nothing Then Return oFound
        Next
        Return Nothing
    End Function

    Private Function RecipeID(ByVal Name As String) As Decimal
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Recipe")
        Return dt.Select("RecipeName = '" & Name & "'")(0)("RecipeID")
    End Function

    Private Function Table(ByVal Recipe As Decimal, ByVal Name As String) As DataTable
        Dim dt As New DataTable
        mDb.GetDb(Recipe, dt, "RecipeDatabase", Name)
        Return dt
    End Function

    Private Function Table(ByVal Database As String, ByVal Name As String) As DataTable
        Dim dt As New DataTable
        mDb.GetDb(dt, Database, Name)
        Return dt
    End Function

    Private Shared Function NewLoop(ByVal Name As String, ByVal AliasName As String, ByVal InitialSP As Single?, ByVal EquipmentID As Decimal, ByVal RecipeID As Decimal) As Loops
        Dim t As String = "Bioreactor_1." & Name & "."
        Return New Loops With {.LoopName = Name, .AliasName = AliasName, .EquipmentID = EquipmentID, .InitialSetpoint = InitialSP, .RecipeID = RecipeID,
            .OPCServerTagSP = t & "SP", .OPCServerTagPV = t & "PV", .OPCServerTagOUT = t & "OU", .OPCServerTagMODE = t & "Mode", .OPCServerTagUNITS = t & "Units",
            .OPCServerTagProp = t & "PGain", .OPCServerTagIntegral = t & "IGain", .OpcServerTagDerivative = t & "DGain", .OPCServerTagDeadBand = t & "DeadBand",
            .OPCServerTagControlMode = t & "CtrlMode", .OPCServerTagTotalizer = t & "Total", .OPCServerTagSPL = t & "SPLowLim", .OPCServerTagSPH = t & "SPHighLim"}
    End Function

    ''' <summary>Starts the main window as My.MyApplication does.</summary>
    Private Shared Function Start() As BioCommand.MainForm
        Dim oMain As BioCommand.MainForm = Global.BioCommand.My.MyProject.Forms.MainForm
        oMain.Show()
        Application.DoEvents()
        Return oMain
    End Function

    ''' <summary>File > New Batch with the recipe; waits until its summary shows live values.</summary>
    Private Function NewBatch(ByVal oMain As BioCommand.MainForm) As Batches
        oMain.ToolStripMenuItemNewBatch.PerformClick()
        Assert.True(bDict.ContainsKey(msBatch))
        WaitFor(Function() bDict(msBatch).currentstatusDT.Select("Quality = 'Good'").Length = 2)
        Return bDict(msBatch)
    End Function

    ''' <summary>Clicks the node of the batch's tree that has this text.</summary>
    Private Sub ClickNode(ByVal oMain As BioCommand.MainForm, ByVal Text As String)
        Dim oBatch As TreeNode = Find(oMain.TreeViewBatch.Nodes, Function(n) n.Text = msBatch)
        Raise(oMain.TreeViewBatch, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Find(oBatch.Nodes, Function(n) n.Text = Text), MouseButtons.Left, 1, 0, 0))
    End Sub

    <Fact>
    Public Sub NewBatchGetsItsDatabaseLoopsAndRunningRowAndShowsLiveValues()
        Dim oMain As BioCommand.MainForm = Start()
        Dim oBatch As Batches = NewBatch(oMain)

        Assert.Equal({"Temp", "pH"}, Table(msBatch, "Loops").Rows.Cast(Of DataRow)().Select(Function(r) r("AliasName").ToString()).ToArray())
        Assert.Single(Table("RecipeDatabase", "RunningBatches").Select("BatchName = '" & msBatch & "'"))
        Assert.Equal(60, CInt(Table(msBatch, "Batch").Rows(0)("DataLogInterval")))
        Assert.Equal(12, Find(oMain.TreeViewBatch.Nodes, Function(n) n.Text = msBatch).ImageIndex)
        Assert.True(oBatch.BSummaryFrm.Visible)
        Assert.Equal(2, oBatch.BSummaryFrm.dgvSummary.Rows.Count)
        WaitFor(Function() CSng(oBatch.currentstatusDT.Rows(0)("SP")) = 33)
    End Sub

    <Fact>
    Public Sub AlarmRowsEnteredInTheBatchAroundApplyAreSavedAndOneLeftInaudibleRaisesItsAlarm()
        mController.Set(1, "Mode", 0)   ' pH holds the PV the test gives it
        mController.Set(1, "PV", 12.0F)
        Dim oMain As BioCommand.MainForm = Start()
        NewBatch(oMain)
        ClickNode(oMain, "Alarms Setup")
        Dim oSetup As BioCommand.AlarmSetupFrm = bDict(msBatch).AlarmSetup
        EnterAlarm(oSetup, "pH")
        ClickCell(oSetup.dgvAlarms, 1, "Enable")
        oSetup.ButtonApply.PerformClick()
        EnterAlarm(oSetup, "Temp", "SP DEVIATION")
        oSetup.ButtonSaveandclose.PerformClick()
        Assert.Equal({"ABSOLUTE", "ABSOLUTE", "SP DEVIATION"}, Table(msBatch, "Alarm").Rows.Cast(Of DataRow)().Select(Function(r) r("Type").ToString()))
        Dim oPopups = Function() Application.OpenForms.OfType(Of BioCommand.AlarmOccured)().Where(Function(f) f.LabelAlarm.Text.Contains("Batch: " & msBatch & ", Loop: pH")).ToArray()
        WaitFor(Function() oPopups().Length = 1)
        oPopups()(0).Dispose()
    End Sub

    <Fact>
    Public Sub SetpointChangedInTheSummaryReachesTheController()
        Dim oBatch As Batches = NewBatch(Start())
        Raise(oBatch.BSummaryFrm.dgvSummary, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(2, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        WaitFor(Function() CSng(mController.Get(0, "SP")) = 42)
        WaitFor(Function() CSng(oBatch.currentstatusDT.Rows(0)("SP")) = 42)
    End Sub

    <Fact>
    Public Sub SetpointDialogClosedOnTextThatIsNoNumberChangesNothing()
        Dim oBatch As Batches = NewBatch(Start())
        WaitFor(Function() CSng(mController.Get(0, "SP")) = 33)
        msValue = "abc"
        Raise(oBatch.BSummaryFrm.dgvSummary, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(2, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Assert.Equal(33.0F, CSng(mController.Get(0, "SP")))
    End Sub

    <Fact>
    Public Sub EquipmentLockReachesTheControllerWhilePendingShows()
        Dim oMain As BioCommand.MainForm = Start()
        NewBatch(oMain)
        ClickNode(oMain, "Equipment Control")
        Dim dgv As DataGridView = bDict(msBatch).EquipControl.dgvEquipment
        Raise(dgv, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(13, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Assert.Equal(1, mController.Regs(TCPModbus.clsRegMap.LockReg))
        Assert.True(CBool(Table(msBatch, "Equipment").Rows(0)("Locked")))
        Assert.IsAssignableFrom(Of Image)(dgv.Rows(0).Cells(13).FormattedValue) ' the pending image
    End Sub

    <Fact>
    Public Sub RunningBatchIsResumedAfterExitAndAnEndedOneIsNot()
        NewBatch(Start())
        Dim oMain As BioCommand.MainForm = Global.BioCommand.My.MyProject.Forms.MainForm
        oMain.ToolStripMenuItemExit.PerformClick()
        Assert.False(oMain.Visible)
        oMain.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
        bDict.Remove(msBatch) ' the program ends

        oMain = Start()
        Assert.True(bDict(msBatch).BatchRunning)
        WaitFor(Function() bDict(msBatch).currentstatusDT.Select("Quality = 'Good'").Length = 2)

        ClickNode(oMain, "Batch Control")
        mReply = DialogResult.Yes
        bDict(msBatch).BatchInfo.ButtonEndBatch.PerformClick()
        Assert.False(bDict(msBatch).BatchRunning)
        Assert.Empty(Table("RecipeDatabase", "RunningBatches").Select("BatchName = '" & msBatch & "'"))
        ClickNode(oMain, "Event Log") ' newest first
        Assert.Equal({"Batch Ended", "Batch Resumed", "Batch Started"}, bDict(msBatch).EventLogs.dgvEventLogs.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("Description").Value.ToString()).ToArray())

        oMain.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
        bDict.Remove(msBatch)
        oMain = Start()
        Assert.False(bDict.ContainsKey(msBatch))
        Assert.Equal(14, Find(oMain.TreeViewBatch.Nodes, Function(n) n.Text = msBatch).ImageIndex)
    End Sub

    <Fact>
    Public Sub CopiedBatchBecomesARecipeWithItsIDsRemapped()
        Dim oMain As BioCommand.MainForm = Start()
        mDb.AddDb(New Batch With {.BatchName = msBatch, .Description = "", .RecipeID = mRecipeID, .DataLogInterval = 60, .Owner = "tester", .DateTime = Date.Now, .FolderID = 0}, "RecipeDatabase", "Batch")
        oMain.ParentNotify_newBatch(New Batch With {.BatchName = msBatch, .RecipeID = mRecipeID}, "Create", EventArgs.Empty)
        oMain.ToolStripMenuItemCopyBatch.PerformClick()

        Dim dCopy As Decimal = RecipeID(msCopy)
        Dim dtLoops As DataTable = Table(dCopy, "Loops")
        Dim dtEquip As DataTable = Table(dCopy, "Equipment")
        Dim dtAlarm As DataTable = Table(dCopy, "Alarm")
        Dim dTemp As Decimal = dtLoops.Select("AliasName = 'Temp'")(0)("LoopID"), dPH As Decimal = dtLoops.Select("AliasName = 'pH'")(0)("LoopID")
        Assert.DoesNotContain(dTemp, Table(mRecipeID, "Loops").Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("LoopID"))))
        Assert.Single(dtEquip.Rows)
        Assert.All(dtLoops.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(dtEquip.Rows(0)("EquipmentID"), r("EquipmentID")))
        Assert.Equal(dTemp, dtAlarm.Rows(0)("LoopID"))
        Assert.Equal("0," & dPH & ",", dtAlarm.Rows(0)("LoShutdownlist"))
        Assert.Contains(oMain.TreeViewRecipe.Nodes(0).Nodes.Cast(Of TreeNode)(), Function(n) n.Text = msCopy)
    End Sub
End Class
