Imports System.Reflection
Imports DbSetup
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A controller stand-in on a free port with loops TEMP and pH, named Bioreactor_1 in the OPC server
''' plug-in's TCPModbusOPC.xml, and the plug-in's ProgID listed as a controller server.
''' </summary>
Public Class ControllerFixture
    Implements IDisposable

    Public Const Server As String = "NBS.R320TCPModbus.1"
    Public ReadOnly Controller As New ControllerStandIn.BioController
    Public ReadOnly Log As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), "SelLoopsTests.log"), "Error", True)
    Public ReadOnly Db As DatabaseSetup
    Private ReadOnly mlBatches As New List(Of String), mlRecipes As New List(Of Decimal)
    ''' <summary>The controller server list beside the program: here, beside the test host.</summary>
    Public ReadOnly ListFile As String = IO.Path.Combine(Application.StartupPath, "NBSServerList.txt")

    Public Sub New()
        Controller.Start(0)
        IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(TCPModbus.clsCfgRdr).Assembly.Location), "TCPModbusOPC.xml"),
            "<DEVICE_TABLE><SYSCONFIG><item key=""logoption"" value=""2""/></SYSCONFIG><TCP_DEVICE><item key=""DeviceName"" value=""Bioreactor_1""/>" &
            "<item key=""DeviceID"" value=""1""/><item key=""HostName"" value=""127.0.0.1""/><item key=""TCPPort"" value=""" & Controller.Port & """/>" &
            "<LOOPS><item key=""0"" value=""TEMP""/><item key=""1"" value=""pH""/></LOOPS></TCP_DEVICE></DEVICE_TABLE>")
        IO.File.WriteAllText(ListFile, Server & vbCrLf)
        Db = New DatabaseSetup(Log)
        Db.TroubleshootDb("RecipeDatabase", "Recipe")
    End Sub

    ''' <summary>A new batch database, started an hour ago.</summary>
    Public Function NewBatch() As String
        Dim sName As String = "SelTest" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.Equal(SqlInformation.SqlExceptionType.Success, Db.CreateDb(sName, "Batch").SqlError)
        Db.AddDb(New EFT With {.StartTime = Date.Now.AddHours(-1), .EndTime = New Date(1753, 1, 1)}, sName, "EFT")
        mlBatches.Add(sName)
        Return sName
    End Function

    ''' <summary>A new recipe whose loops, TEMP and pH unless named, sit on equipment Bioreactor_9 of another server.</summary>
    Public Function NewRecipe(ByVal InUse As Boolean, Optional ByVal LoopNames() As String = Nothing) As Decimal
        Dim sName As String = "SelRecipe" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim arRecipes As New ArrayList, dtEq As New DataTable
        Db.AddDb(New Recipe With {.RecipeName = sName, .Description = "", .Owner = "tester", .DateTime = Date.Now, .UsedInBatch = InUse}, "RecipeDatabase", "Recipe")
        Db.GetDb(arRecipes, "RecipeDatabase", "Recipe")
        Dim dID As Decimal = arRecipes.Cast(Of Recipe)().Single(Function(r) r.RecipeName = sName).RecipeID
        Db.AddDb(New Equipment With {.EquipmentName = "Bioreactor_9", .OPCServerName = "Old.Server.1", .Description = "NBS Controller", .RecipeID = dID}, "RecipeDatabase", "Equipment")
        Db.GetDb(dID, dtEq, "RecipeDatabase", "Equipment")
        For Each sLoop As String In If(LoopNames, {"TEMP", "pH"})
            Db.AddDb(New Loops With {.LoopName = sLoop, .AliasName = sLoop & "_9", .EquipmentID = dtEq.Rows(0)("EquipmentID"), .RecipeID = dID,
                                     .OPCServerTagPV = "Bioreactor_9." & sLoop & ".PV"}, "RecipeDatabase", "Loops")
        Next
        mlRecipes.Add(dID)
        Return dID
    End Function

    Public Function RecipeName(ByVal ID As Decimal) As String
        Dim arRecipes As New ArrayList
        Db.GetDb(arRecipes, "RecipeDatabase", "Recipe")
        Return arRecipes.Cast(Of Recipe)().Single(Function(r) r.RecipeID = ID).RecipeName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(ListFile)
        Controller.Dispose()
        For Each sName As String In mlBatches
            Db.DatabaseDelete(sName)
        Next
        For Each dID As Decimal In mlRecipes
            Dim dtLoops As New DataTable, dtEq As New DataTable
            Db.GetDb(dID, dtLoops, "RecipeDatabase", "Loops")
            Db.GetDb(dID, dtEq, "RecipeDatabase", "Equipment")
            For Each oRow As DataRow In dtLoops.Rows
                Db.DeleteDb(New Loops With {.LoopID = oRow("LoopID"), .RecipeID = dID}, "RecipeDatabase", "Loops")
            Next
            For Each oRow As DataRow In dtEq.Rows
                Db.DeleteDb(New Equipment With {.EquipmentID = oRow("EquipmentID")}, "RecipeDatabase", "Equipment")
            Next
            Db.DeleteDb(New Recipe With {.RecipeID = dID}, "RecipeDatabase", "Recipe")
        Next
    End Sub
End Class

Public Class SelLoopsTests
    Implements IClassFixture(Of ControllerFixture)

    Private ReadOnly mo As ControllerFixture
    Private ReadOnly mlNotices As New List(Of ChildFormEventArgs)

    Public Sub New(ByVal fixture As ControllerFixture)
        mo = fixture
    End Sub

    ''' <summary>Opens the loops window as BioCommand does (an MDI child) and waits for its first browse and fill.</summary>
    Private Function Open(ByVal DBName As String, ByVal DBType As String) As frmSelLoops
        Dim oMain As New Form With {.IsMdiContainer = True}
        Dim oForm As New frmSelLoops(DBName, DBType, mo.Log)
        AddHandler oForm.ParentNotify, Sub(s, e) mlNotices.Add(e)
        AddHandler oForm.FormClosed, Sub() oMain.Close()
        oMain.Show()
        oForm.MdiParent = oMain
        oForm.Show()
        WaitFor(Function() oForm.GroupBox1.Text = "OPC Servers")
        Return oForm
    End Function

    Private Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim dEnd As Date = Date.Now.AddSeconds(20)
        Do Until Condition() Or Date.Now > dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(Condition())
    End Sub

    Private Shared Sub Raise(ByVal oCtrl As Control, ByVal sEvent As String, ByVal oArgs As EventArgs)
        GetType(Control).GetMethod(sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oCtrl, New Object() {oArgs})
    End Sub

    ''' <summary>Expands the controller server's node, as a click on its plus sign does.</summary>
    Private Shared Function ExpandServer(ByVal Tree As TreeView) As TreeNode
        Dim oServer As TreeNode = Tree.Nodes(0).Nodes(ControllerFixture.Server)
        If oServer Is Nothing Then oServer = Tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = ControllerFixture.Server)
        oServer.Expand()
        Return oServer.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Bioreactor_1")
    End Function

    ''' <summary>Presses the mouse on a node, as a user selects it before Add, a double-click or a drag.</summary>
    Private Shared Sub Press(ByVal Tree As TreeView, ByVal Node As TreeNode)
        Node.EnsureVisible()
        Raise(Tree, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Node.Bounds.X + 2, Node.Bounds.Y + 2, 0))
    End Sub

    Private Function Child(ByVal Node As TreeNode, ByVal Text As String) As TreeNode
        Return Node.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = Text)
    End Function

    ''' <summary>Adds a controller loop by selecting it and clicking Add.</summary>
    Private Sub AddLoop(ByVal oForm As frmSelLoops, ByVal LoopName As String)
        Dim oCtrl As TreeNode = ExpandServer(oForm.tvOPC)
        oCtrl.Expand()
        Press(oForm.tvOPC, Child(oCtrl, LoopName))
        oForm.btnAddNBS.PerformClick()
    End Sub

    Private Function LoopRows(ByVal DBName As String) As DataTable
        Dim dt As New DataTable
        mo.Db.GetDb(True, dt, DBName, "Loops")
        Return dt
    End Function

    <Fact>
    Public Sub AddingAControllerLoopWritesItsEquipmentAndLoopRows()
        Dim sBatch As String = mo.NewBatch()
        Dim oForm As frmSelLoops = Open(sBatch, "Batch")
        Dim dtEq As New DataTable

        AddLoop(oForm, "TEMP")
        oForm.Close()

        mo.Db.GetDb(dtEq, sBatch, "Equipment")
        Assert.Equal({"Bioreactor_1", ControllerFixture.Server, "NBS Controller"},
                     {dtEq.Rows(0)("EquipmentName"), dtEq.Rows(0)("OPCServer"), dtEq.Rows(0)("Description")})
        Dim oRow As DataRow = LoopRows(sBatch).Rows.Cast(Of DataRow)().Single()
        Assert.Equal("TEMP_1", oRow("AliasName"))
        Assert.Equal(dtEq.Rows(0)("EquipmentID"), oRow("EquipmentID"))
        Dim aTags() As String = {"PV", "SP", "OUT", "MODE", "UNITS", "P", "I", "D", "DB", "CM", "Total", "SPL", "SPH"}
        Dim aItems() As String = {"PV", "SP", "OU", "Mode", "Units", "PGain", "IGain", "DGain", "DeadBand", "CtrlMode", "Total", "SPLowLim", "SPHighLim"}
        For i As Integer = 0 To aTags.Length - 1
            Assert.Equal("Bioreactor_1.TEMP." & aItems(i), oRow("OPCServerTagID" & aTags(i)))
        Next
        Assert.Equal("Bioreactor_1.TEMP.Primary", oRow("Unused1"))
        Assert.Contains(mlNotices, Function(e) e.Text = "Loops Table Changed" And e.BatchName = sBatch)
    End Sub

    <Fact>
    Public Sub AliasAndInitialSetpointEditsAreSaved()
        Dim sBatch As String = mo.NewBatch()
        Dim oForm As frmSelLoops = Open(sBatch, "Batch")
        AddLoop(oForm, "pH")

        oForm.dgvLoops.Rows(0).Cells("AliasName").Value = "Acidity"
        oForm.dgvLoops.Rows(0).Cells("InitialSetpoint").Value = 7.2
        oForm.Close()

        Dim oRow As DataRow = LoopRows(sBatch).Rows(0)
        Assert.Equal("Acidity", oRow("AliasName"))
        Assert.Equal(7.2, CDbl(oRow("InitialSetpoint")), 3)
        Assert.Contains(mlNotices, Function(e) e.Text = "Loops Table Edit")
    End Sub

    <Fact>
    Public Sub RemovingABatchLoopMarksItInActiveAndNotifiesItsID()
        Dim sBatch As String = mo.NewBatch()
        Dim oForm As frmSelLoops = Open(sBatch, "Batch")
        AddLoop(oForm, "TEMP")

        oForm.dgvLoops.Rows(0).Selected = True
        Raise(oForm.dgvLoops, "OnKeyDown", New KeyEventArgs(Keys.Delete))
        Assert.Equal(0, oForm.dgvLoops.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        oForm.Close()

        Dim oRow As DataRow = LoopRows(sBatch).Rows.Cast(Of DataRow)().Single()
        Assert.True(CBool(oRow("InActive")))
        Assert.Contains(mlNotices, Function(e) e.Text = "Deactivate Loop" And e.X = CSng(oRow("LoopID")))
    End Sub

    <Fact>
    Public Sub AddingARemovedLoopAgainReactivatesItsRow()
        Dim sBatch As String = mo.NewBatch()
        Dim oForm As frmSelLoops = Open(sBatch, "Batch")
        AddLoop(oForm, "TEMP")
        oForm.dgvLoops.Rows(0).Cells("AliasName").Value = "Temperature"
        oForm.dgvLoops.Rows(0).Selected = True
        Raise(oForm.dgvLoops, "OnKeyDown", New KeyEventArgs(Keys.Delete))

        AddLoop(oForm, "TEMP")
        oForm.Close()

        Dim oRow As DataRow = LoopRows(sBatch).Rows.Cast(Of DataRow)().Single()
        Assert.False(CBool(oRow("InActive")))
        Assert.Equal("Temperature", oRow("AliasName"))
    End Sub

    <Fact>
    Public Sub AddingALoopAgainKeepsItsInitialSetpoint()
        Dim sBatch As String = mo.NewBatch()
        Dim oForm As frmSelLoops = Open(sBatch, "Batch")
        AddLoop(oForm, "TEMP")
        oForm.dgvLoops.Rows(0).Cells("InitialSetpoint").Value = 37.5
        Application.DoEvents()

        AddLoop(oForm, "TEMP")
        oForm.Close()

        Assert.Equal(37.5, CDbl(LoopRows(sBatch).Rows.Cast(Of DataRow)().Single()("InitialSetpoint")), 3)
    End Sub

    <Fact>
    Public Sub AssigningEquipmentRebindsTheRecipesLoops()
        Dim dID As Decimal = mo.NewRecipe(False)
        Dim oForm As frmSelLoops = Open(mo.RecipeName(dID), "Recipe")
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    Dim oDlg As frmAsgnEq = Application.OpenForms.OfType(Of frmAsgnEq)().FirstOrDefault()
                                    If oDlg Is Nothing Then Exit Sub
                                    oTimer.Stop()
                                    ' Double-clicking a controller assigns each of its loops to the recipe's loop of that name.
                                    Dim oCtrl As TreeNode = ExpandServer(oDlg.tvOPC)
                                    Press(oDlg.tvOPC, oCtrl)
                                    Raise(oDlg.tvOPC, "OnDoubleClick", EventArgs.Empty)
                                    oDlg.Close()
                                End Sub
        oTimer.Start()
        oForm.btnAsEq.PerformClick()
        WaitFor(Function() CStr(oForm.dgvLoops.Rows(0).Cells("Equipment").Value) = "Bioreactor_1")
        oForm.Close()

        Dim dtLoops As New DataTable, dtEq As New DataTable
        mo.Db.GetDb(dID, dtLoops, "RecipeDatabase", "Loops")
        mo.Db.GetDb(dID, dtEq, "RecipeDatabase", "Equipment")
        Dim oEq As DataRow = dtEq.Select("EquipmentName = 'Bioreactor_1'").Single()
        Assert.Equal(ControllerFixture.Server, oEq("OPCServer"))
        For Each oRow As DataRow In dtLoops.Rows
            Dim sLoop As String = CStr(oRow("LoopName"))
            Assert.Equal(oEq("EquipmentID"), oRow("EquipmentID"))
            Assert.Equal(sLoop & "_1", oRow("AliasName"))
            Assert.Equal("Bioreactor_1." & sLoop & ".PV", oRow("OPCServerTagIDPV"))
            Assert.Equal("Bioreactor_1." & sLoop & ".Primary", oRow("Unused1"))
        Next
    End Sub

    <Fact>
    Public Sub ReturnAfterEditingTheLastRowsSetpointSavesItAndKeepsTheGrid()
        Dim sBatch As String = mo.NewBatch()
        Dim oForm As frmSelLoops = Open(sBatch, "Batch")
        AddLoop(oForm, "TEMP")

        oForm.dgvLoops.CurrentCell = oForm.dgvLoops.Rows(0).Cells("InitialSetpoint")
        oForm.dgvLoops.BeginEdit(True)
        oForm.dgvLoops.EditingControl.Text = "37.5"
        ' Return in the cell's editor goes up to the grid, as the key does in the program.
        GetType(Control).GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm.dgvLoops.EditingControl, New Object() {Keys.Enter})
        Application.DoEvents()
        oForm.dgvLoops.DrawToBitmap(New Bitmap(oForm.dgvLoops.Width, oForm.dgvLoops.Height), oForm.dgvLoops.ClientRectangle)

        Assert.Equal("TEMP_1 37.5", oForm.dgvLoops.Rows(0).Cells("AliasName").Value & " " & oForm.dgvLoops.Rows(0).Cells("InitialSetpoint").Value)
        oForm.Close()
        Assert.Equal(37.5, CDbl(LoopRows(sBatch).Rows(0)("InitialSetpoint")), 3)
    End Sub

    <Fact>
    Public Sub RemovingTheNewRowLineKeepsTheLoopsAndTheGrid()
        Dim dID As Decimal = mo.NewRecipe(False)
        Dim oForm As frmSelLoops = Open(mo.RecipeName(dID), "Recipe")
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    Dim oBox As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "BioCommand")
                                    If oBox Is Nothing Then Exit Sub
                                    oTimer.Stop()
                                    oBox.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                                End Sub
        oTimer.Start()

        ' A click on the empty last line's Loop Name, then "< Remove" answered Yes.
        Dim oCell As Rectangle = oForm.dgvLoops.GetCellDisplayRectangle(oForm.dgvLoops.Columns("LoopName").Index, 2, False)
        oForm.dgvLoops.Focus()
        For Each sEvent As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            Raise(oForm.dgvLoops, sEvent, New MouseEventArgs(MouseButtons.Left, 1, oCell.X + 2, oCell.Y + 2, 0))
        Next
        oForm.btnRemove.Focus()
        oForm.btnRemove.PerformClick()
        Application.DoEvents()
        oForm.dgvLoops.DrawToBitmap(New Bitmap(oForm.dgvLoops.Width, oForm.dgvLoops.Height), oForm.dgvLoops.ClientRectangle)

        Assert.Equal({"TEMP_9", "pH_9", ""}, oForm.dgvLoops.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("AliasName").FormattedValue)).ToArray())
        oForm.Close()
        Dim dtLoops As New DataTable
        mo.Db.GetDb(dID, dtLoops, "RecipeDatabase", "Loops")
        Assert.Equal(2, dtLoops.Rows.Count)
    End Sub

    <Fact>
    Public Sub AssignEquipmentsSaveAndCloseShowsInsideTheDialogAsItOpens()
        Dim oDlg As New frmAsgnEq(mo.RecipeName(mo.NewRecipe(False)), "Recipe", mo.Log)
        oDlg.Show()
        Dim oAt As New Point(oDlg.Width - 150, oDlg.Height - 55), oBounds As Rectangle = oDlg.btnClose.Bounds, oClient As Size = oDlg.ClientSize
        oDlg.Close()

        Assert.Equal(oAt, oBounds.Location)
        Assert.True(New Rectangle(Point.Empty, oClient).Contains(oBounds))
    End Sub

    <Fact>
    Public Sub AThirdPartyItemGoesToItsOwnLoopNotToAnEarlierLoopWhoseNameItContains()
        ' Loop TEM comes first in the grid; TEMP's PV is double-clicked on a server that is not on the controller list.
        Dim dID As Decimal = mo.NewRecipe(False, {"TEM", "TEMP"})
        Dim oDlg As New frmAsgnEq(mo.RecipeName(dID), "Recipe", mo.Log)
        IO.File.WriteAllText(mo.ListFile, "")
        Try
            oDlg.Show()
            Press(oDlg.tvOPC, Child(Child(ExpandServer(oDlg.tvOPC), "TEMP"), "PV"))
            Raise(oDlg.tvOPC, "OnDoubleClick", EventArgs.Empty)
            oDlg.Close()
        Finally
            IO.File.WriteAllText(mo.ListFile, ControllerFixture.Server & vbCrLf)
        End Try

        Dim dtLoops As New DataTable
        mo.Db.GetDb(dID, dtLoops, "RecipeDatabase", "Loops")
        Assert.Equal("Bioreactor_9.TEM.PV", dtLoops.Rows(0)("OPCServerTagIDPV"))
        Assert.StartsWith("Bioreactor_1.TEMP", CStr(dtLoops.Rows(1)("OPCServerTagIDPV")))
    End Sub

    <Fact>
    Public Sub RecipeUsedInABatchCannotBeUnlocked()
        Dim oForm As frmSelLoops = Open(mo.RecipeName(mo.NewRecipe(True)), "Recipe")
        oForm.ReadOnlyMode = False
        Assert.True(oForm.ReadOnlyMode)
        Assert.False(oForm.btnAsEq.Enabled)
        Assert.True(oForm.dgvLoops.ReadOnly)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub ServerManagersListDecidesWhichServersAreBrowsedAsControllers()
        Dim oMgr As New frmSvrMgr
        Try
            oMgr.Show()
            Assert.Equal({ControllerFixture.Server}, oMgr.clbServers.CheckedItems.Cast(Of String)().ToArray())
            oMgr.clbServers.SetItemChecked(oMgr.clbServers.Items.IndexOf(ControllerFixture.Server), False)
            oMgr.btnSave.PerformClick()
            oMgr.Close()

            ' A plain server shows its whole address space: the loop's items are leaves under it.
            Dim oForm As frmSelLoops = Open(mo.NewBatch(), "Batch")
            Dim oCtrl As TreeNode = ExpandServer(oForm.tvOPC)
            Assert.Contains(Child(oCtrl, "TEMP").Nodes.Cast(Of TreeNode)(), Function(n) n.Text = "PV")
            Press(oForm.tvOPC, oCtrl)
            Assert.True(oForm.GroupBox2.Visible)
            oForm.Close()
        Finally
            IO.File.WriteAllText(mo.ListFile, ControllerFixture.Server & vbCrLf)
        End Try
    End Sub
End Class
