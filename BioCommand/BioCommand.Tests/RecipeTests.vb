Imports System.Reflection
Imports System.Threading
Imports DbSetup
Imports Xunit

''' <summary>
''' The recipe explorer used as a user does: clicks on the recipe tree's nodes, its context menus, drag and drop,
''' and File > Copy Recipe, against the SQL Server stand-in. Each test makes a recipe of its own and removes it.
''' </summary>
Public Class RecipeTests
    Implements IDisposable

    Private ReadOnly mLog As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), "BioCommandTests.log"), "Error", True)
    Private ReadOnly mDb As New DatabaseSetup(mLog)
    Private WithEvents mAnswer As New System.Windows.Forms.Timer With {.Interval = 200}
    Private ReadOnly msTag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly msRecipe As String = "Recipe" & msTag
    Private ReadOnly msCopy As String = "Copy" & msTag
    Private ReadOnly msFolder As String = "Folder" & msTag
    Private ReadOnly mMain As BioCommand.MainForm

    Public Sub New()
        mDb.TroubleshootDb("RecipeDatabase", "Recipe")
        mMain = Global.BioCommand.My.MyProject.Forms.MainForm
        mMain.TimerDemoMode.Enabled = False
        mAnswer.Start()
        mMain.Show()
        Application.DoEvents()
        mDb.AddDb(New Recipe With {.RecipeName = msRecipe, .Description = "test", .Owner = "tester", .DateTime = Date.Now, .FolderID = RootFolderID()}, "RecipeDatabase", "Recipe")
        mMain.RecipeExplorerAdd()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mAnswer.Stop()
        If Not mMain.IsDisposed Then mMain.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
        rDict.Clear()
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Recipe")
        Dim oMine() As DataRow = dt.Select("RecipeName IN ('" & msRecipe & "','" & msCopy & "') OR Description = 'Recipe Deleted' AND Owner = 'tester'")
        For Each sTable As String In {"Equipment", "Loops", "Alarm", "Trend", "Synoptic", "Program", "Email"}
            Dim dtView As New DataTable
            mDb.GetDb(dtView, "RecipeDatabase", sTable)
            For Each oView As DataRow In dtView.Rows
                If oMine.Any(Function(r) r("RecipeID") = oView("RecipeID")) Then oView.Delete()
            Next
            mDb.UpdateDb(dtView, "RecipeDatabase", sTable)
        Next
        For Each oRow As DataRow In oMine
            oRow.Delete()
        Next
        mDb.UpdateDb(dt, "RecipeDatabase", "Recipe")
        Dim dtFolder As New DataTable
        mDb.GetDb(dtFolder, "RecipeDatabase", "Folder")
        For Each oRow As DataRow In dtFolder.Select("Name = '" & msFolder & "'")
            oRow.Delete()
        Next
        mDb.UpdateDb(dtFolder, "RecipeDatabase", "Folder")
    End Sub

    ''' <summary>Names a new folder, fills in Copy Recipe (new name, source recipe) and saves it; answers Yes to message boxes.</summary>
    Private Sub mAnswer_Tick(sender As Object, e As EventArgs) Handles mAnswer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf oForm Is BioCommand.FolderName Then
                DirectCast(oForm, BioCommand.FolderName).TextBoxFolderName.Text = msFolder
                DirectCast(oForm, BioCommand.FolderName).ButtonOK.PerformClick()
            ElseIf TypeOf oForm Is BioCommand.CopyRecipeToEdit Then
                Dim oCopy As BioCommand.CopyRecipeToEdit = oForm
                If oCopy.TextBoxRecipeName.Text <> "" Then   ' still open after Save: the copy failed
                    oCopy.Close()
                    Continue For
                End If
                oCopy.TextBoxRecipeName.Text = msCopy
                Raise(oCopy.TextBoxRecipeName, "OnLeave", EventArgs.Empty)   ' as when the name box loses the focus
                oCopy.TreeViewRecipe.SelectedNode = oCopy.TreeViewRecipe.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) All(n)).First(Function(n) n.Text = msRecipe)
                oCopy.ButtonSave.PerformClick()
            ElseIf TypeOf oForm IsNot BioCommand.MainForm AndAlso oForm.Modal Then
                oForm.DialogResult = DialogResult.Yes
            End If
        Next
    End Sub

    Private Function RootFolderID() As Decimal
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Folder")
        Return dt.Select("ParentFolderID = 0")(0)("FolderID")
    End Function

    Private Function RecipeID(ByVal Name As String) As Decimal
        Return mMain.GetRecipeID(Name)(0)("RecipeID")
    End Function

    ''' <summary>The node of the recipe tree with this text under the given parent path (recipe, section, ...).</summary>
    Private Function Node(ByVal ParamArray Path() As String) As TreeNode
        Dim oNode As TreeNode = mMain.TreeViewRecipe.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) All(n)).First(Function(n) n.Text = Path(0) And n.Tag = "Batch")
        For Each sText As String In Path.Skip(1)
            oNode = oNode.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = sText)
            If oNode Is Nothing Then Return Nothing
        Next
        Return oNode
    End Function

    Private Shared Iterator Function All(ByVal Parent As TreeNode) As IEnumerable(Of TreeNode)
        Yield Parent
        For Each oChild As TreeNode In Parent.Nodes
            For Each oNode As TreeNode In All(oChild)
                Yield oNode
            Next
        Next
    End Function

    ''' <summary>Raises the tree's own mouse events, as a click on the node does.</summary>
    Private Sub Click(ByVal Target As TreeNode, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        Target.EnsureVisible()
        Dim oAt As Point = New Point(Target.Bounds.X + 2, Target.Bounds.Y + 2)
        Raise(mMain.TreeViewRecipe, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Target, Button, 1, oAt.X, oAt.Y))
        Raise(mMain.TreeViewRecipe, "OnMouseUp", New MouseEventArgs(Button, 1, oAt.X, oAt.Y, 0))
    End Sub

    ''' <summary>Drops Dragged on Target as the tree's drag and drop delivers it.</summary>
    Private Sub Drop(ByVal Dragged As TreeNode, ByVal Target As TreeNode)
        Dim oAt As Point = mMain.TreeViewRecipe.PointToScreen(New Point(Target.Bounds.X + 2, Target.Bounds.Y + 2))
        Raise(mMain.TreeViewRecipe, "OnDragDrop", New DragEventArgs(New DataObject(Dragged), 0, oAt.X, oAt.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    Private Function Windows() As String()
        Return mMain.MdiChildren.Select(Function(f) f.GetType().Name).ToArray()
    End Function

    ''' <summary>Rows of a recipe table for this recipe.</summary>
    Private Function Rows(ByVal Recipe As String, ByVal Table As String) As DataRow()
        Dim dt As New DataTable
        mDb.GetDb(RecipeID(Recipe), dt, "RecipeDatabase", Table)
        Return dt.Rows.Cast(Of DataRow)().ToArray()
    End Function

    Private Sub CloseWindows()
        For Each oForm As Form In mMain.MdiChildren
            oForm.Close()
        Next
        Application.DoEvents()
        Assert.Empty(mMain.MdiChildren)
    End Sub

    <Fact>
    Public Sub EachRecipeNodeOpensItsWindowAgainAfterItClosed()
        Dim oOpened As New List(Of String)
        For Each oPath As String() In {({msRecipe, "Recipe Info"}), ({msRecipe, "Loops"}), ({msRecipe, "Alarms", "Alarms Setup"})}
            For i As Integer = 1 To 2
                Click(Node(oPath))
                Click(Node(oPath))   ' a second click while it is open only focuses it
                oOpened.AddRange(Windows())
                CloseWindows()
            Next
        Next
        Assert.Equal({"RecipeinfoFrm", "RecipeinfoFrm", "frmSelLoops", "frmSelLoops", "AlarmSetupFrm", "AlarmSetupFrm"}, oOpened)
    End Sub

    <Fact>
    Public Sub NewAndSavedViewsOpenAgainAfterClosingAndAnEmptyOneIsDeleted()
        Dim dRecipe As Decimal = RecipeID(msRecipe)
        mDb.AddDb(New Trend With {.TrendID = 5, .TrendPOS = 8, .TrendViewName = "Trend5", .Param = "False", .Format = "", .Color = "", .RecipeID = dRecipe}, "RecipeDatabase", "Trend")
        mDb.AddDb(New Synoptic With {.SynopticID = 5, .SynopticViewName = "Synoptic5", .Element = "View", .RecipeID = dRecipe}, "RecipeDatabase", "Synoptic")
        mDb.AddDb(New Program With {.ProgramID = 5, .ProgramViewName = "Program5", .Element = "View", .Input1 = 0, .Input2 = 0, .Input3 = 0, .Input4 = 0, .RecipeID = dRecipe}, "RecipeDatabase", "Program")
        mMain.RecipeExplorerAdd()
        For Each sView As String In {"Trend", "Synoptic", "Program"}
            Click(Node(msRecipe, sView, "New " & sView))
            Assert.Equal({"frm" & sView}, Windows())
            CloseWindows()
            Assert.NotNull(Node(msRecipe, sView, sView & "6"))
            For i As Integer = 1 To 2
                Click(Node(msRecipe, sView, sView & "5"))
                Assert.Equal({"frm" & sView}, Windows())
                CloseWindows()
            Next

            Click(Node(msRecipe, sView, sView & "5"), MouseButtons.Right)
            mMain.DeleteToolStripMenuItem.PerformClick()
            mMain.ContextMenuStrip2.Close()
            Assert.Null(Node(msRecipe, sView, sView & "5"))
            Assert.DoesNotContain(Rows(msRecipe, sView), Function(r) r(sView & "ViewName") = sView & "5")
        Next
    End Sub

    <Fact>
    Public Sub SecondNewViewOpenedWhileTheFirstIsOpenGetsANameOfItsOwn()
        For Each sView As String In {"Trend", "Synoptic", "Program"}
            Click(Node(msRecipe, sView, "New " & sView))
            Click(Node(msRecipe, sView, "New " & sView))
            Assert.Equal({"frm" & sView, "frm" & sView}, Windows())
            Assert.Equal({sView & "1", sView & "2"}, Node(msRecipe, sView).Nodes.Cast(Of TreeNode)().Skip(1).Select(Function(n) n.Text))
            CloseWindows()
        Next
    End Sub

    <Fact>
    Public Sub CopiedRecipeCarriesLoopsViewsAndAlarmsWithNewIDs()
        Dim dSource As Decimal = RecipeID(msRecipe)
        mDb.AddDb(New Equipment With {.EquipmentName = "Bioreactor_1", .OPCServerName = "NBS.R320TCPModbus.1", .RecipeID = dSource}, "RecipeDatabase", "Equipment")
        Dim dEquipment As Decimal = Rows(msRecipe, "Equipment")(0)("EquipmentID")
        For Each sLoop As String In {"Temp", "pH"}
            mDb.AddDb(New Loops With {.LoopName = sLoop, .AliasName = sLoop, .EquipmentID = dEquipment, .RecipeID = dSource}, "RecipeDatabase", "Loops")
        Next
        Dim dLoops() As Decimal = Rows(msRecipe, "Loops").Select(Function(r) CDec(r("LoopID"))).ToArray()
        mDb.AddDb(New Alarm With {.LoopID = dLoops(0), .Type = "ABSOLUTE", .LoLim = 0, .HiLim = 50, .HiHiLim = 0, .Enable = True, .Priority = "False",
            .LoShutDownList = "0," & dLoops(1) & ",", .RecipeID = dSource}, "RecipeDatabase", "Alarm")
        mDb.AddDb(New Trend With {.TrendID = 1, .TrendPOS = 0, .TrendViewName = "Trend1", .LoopID = dLoops(1), .RecipeID = dSource}, "RecipeDatabase", "Trend")
        mDb.AddDb(New Synoptic With {.SynopticID = 1, .SynopticViewName = "Synoptic1", .Element = "PV", .LoopID = dLoops(0), .RecipeID = dSource}, "RecipeDatabase", "Synoptic")
        mDb.AddDb(New Program With {.ProgramID = 1, .ProgramViewName = "Program1", .Element = "Loop", .LoopID1 = dLoops(1), .Input1 = 0, .Input2 = 0, .Input3 = 0, .Input4 = 0, .RecipeID = dSource}, "RecipeDatabase", "Program")
        Dim dBlock As Decimal = Rows(msRecipe, "Program")(0)("RecordID")
        mDb.AddDb(New Program With {.ProgramID = 1, .ProgramViewName = "Program1", .Element = "Link", .X1 = 5, .Input1 = dBlock, .Input2 = 0, .Input3 = 0, .Input4 = 0, .RecipeID = dSource}, "RecipeDatabase", "Program")

        mMain.ToolStripMenuItemCopyRecipe.PerformClick()

        Assert.NotNull(Node(msCopy, "Trend", "Trend1"))
        Dim oLoops() As DataRow = Rows(msCopy, "Loops")
        Dim dNewLoops() As Decimal = oLoops.Select(Function(r) CDec(r("LoopID"))).ToArray()
        Assert.Equal({"Temp", "pH"}, oLoops.Select(Function(r) r("AliasName").ToString()))
        Assert.Empty(dNewLoops.Intersect(dLoops))
        Assert.Equal(CDec(Rows(msCopy, "Equipment")(0)("EquipmentID")), CDec(oLoops(0)("EquipmentID")))
        Assert.NotEqual(dEquipment, CDec(oLoops(0)("EquipmentID")))
        Dim oAlarm As DataRow = Rows(msCopy, "Alarm").Single()
        Assert.Equal(dNewLoops(0), CDec(oAlarm("LoopID")))
        Assert.Equal("0," & dNewLoops(1) & ",", oAlarm("LoShutdownlist"))
        Assert.Equal(dNewLoops(1), CDec(Rows(msCopy, "Trend").Single()("LoopID")))
        Assert.Equal(dNewLoops(0), CDec(Rows(msCopy, "Synoptic").Single()("LoopID")))
        Dim oProgram() As DataRow = Rows(msCopy, "Program")
        Assert.Equal(dNewLoops(1), CDec(oProgram(0)("LoopID1")))
        Assert.Equal(CDec(oProgram(0)("RecordID")), CDec(oProgram(1)("Input1")))
    End Sub

    <Fact>
    Public Sub NewFolderIsInBothTreesAndTakesADroppedRecipe()
        Dim oRoot As TreeNode = mMain.TreeViewRecipe.Nodes(0)
        Click(oRoot, MouseButtons.Right)
        mMain.NewFolderToolStripMenuItem.PerformClick()
        mMain.ContextMenuStrip1.Close()

        Dim oFolder As TreeNode = oRoot.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = msFolder)
        Assert.Contains(mMain.TreeViewBatch.Nodes(0).Nodes.Cast(Of TreeNode)(), Function(n) n.Text = msFolder And n.Tag = oFolder.Tag)
        Drop(Node(msRecipe), oFolder)
        Assert.Equal(CDec(oFolder.Tag), CDec(mMain.GetRecipeID(msRecipe)(0)("FolderID")))
        mMain.RecipeExplorerAdd()
        Assert.Equal(msFolder, Node(msRecipe).Parent.Text)
    End Sub

    <Fact>
    Public Sub NestedFoldersListedBeforeTheirParentsAreAllInTheTree()
        For i As Integer = 1 To 4
            mDb.AddDb(New Folder With {.Name = msFolder, .Description = msFolder, .ParentFolderID = RootFolderID(), .IsBatch = True}, "RecipeDatabase", "Folder")
        Next
        ' Moved so that each folder's parent has a higher ID: the two deepest wait for parents that are placed after them.
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Folder")
        Dim oMine() As DataRow = dt.Select("Name = '" & msFolder & "'", "FolderID ASC")
        For i As Integer = 0 To 2
            oMine(i)("ParentFolderID") = oMine(i + 1)("FolderID")
        Next
        mDb.UpdateDb(dt, "RecipeDatabase", "Folder")
        mMain.RecipeExplorerAdd()

        Dim oFolders() As TreeNode = mMain.TreeViewRecipe.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) All(n)).Where(Function(n) n.Text = msFolder).ToArray()
        Assert.Equal(4, oFolders.Length)
        For i As Integer = 0 To 2
            Assert.Equal(oMine(i + 1)("FolderID").ToString, oFolders.Single(Function(n) n.Tag = oMine(i)("FolderID").ToString).Parent.Tag)
        Next
    End Sub

    <Fact>
    Public Sub EMailSetupOfARecipeInUseListsEachAddressAndClearChangesNothing()
        mDb.AddDb(New Email With {.EmailFrom = "bc@example.com", .EmailTo = "a@example.com;;b@example.com;", .SMTPServer = "127.0.0.1", .UserName = "bc",
            .Password = "pw", .RecipeID = RecipeID(msRecipe)}, "RecipeDatabase", "Email")
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Recipe")
        dt.Select("RecipeName = '" & msRecipe & "'")(0)("UsedInBatch") = True
        mDb.UpdateDb(dt, "RecipeDatabase", "Recipe")
        Using oSetup As New BioCommand.frmEMailSetup(msRecipe, "Recipe", mLog)   ' as Alarm Setup's E-Mail button opens it
            oSetup.Show()
            Application.DoEvents()
            Assert.Equal({"a@example.com", "b@example.com"}, oSetup.lstToAddr.Items.Cast(Of String)())
            oSetup.btnClear.PerformClick()
            Assert.Equal("a@example.com;;b@example.com;", Rows(msRecipe, "Email").Single()("EmailTo"))
        End Using
    End Sub

    <Fact>
    Public Sub DeletedRecipeLeavesTheExplorer()
        Click(Node(msRecipe), MouseButtons.Right)
        mMain.DeleteToolStripMenuItem.PerformClick()
        mMain.ContextMenuStrip2.Close()
        Assert.Empty(mMain.GetRecipeID(msRecipe))
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Recipe")
        Assert.Single(dt.Select("Description = 'Recipe Deleted' AND Owner = 'tester'"))   ' the row is kept, renamed
        Assert.DoesNotContain(mMain.TreeViewRecipe.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) All(n)), Function(n) n.Text = msRecipe)
    End Sub

    ''' <summary>Gives the recipe a controller with the loops Temp, pH and DO, and opens its Alarms Setup from the tree.</summary>
    Private Function OpenAlarmSetup() As BioCommand.AlarmSetupFrm
        Dim dRecipe As Decimal = RecipeID(msRecipe)
        mDb.AddDb(New Equipment With {.EquipmentName = "Bioreactor_1", .OPCServerName = "NBS.R320TCPModbus.1", .RecipeID = dRecipe}, "RecipeDatabase", "Equipment")
        For Each sLoop As String In {"Temp", "pH", "DO"}
            mDb.AddDb(New Loops With {.LoopName = sLoop, .AliasName = sLoop, .EquipmentID = Rows(msRecipe, "Equipment")(0)("EquipmentID"), .RecipeID = dRecipe}, "RecipeDatabase", "Loops")
        Next
        mMain.RecipeExplorerAdd()
        Click(Node(msRecipe, "Alarms", "Alarms Setup"))
        Return mMain.MdiChildren.OfType(Of BioCommand.AlarmSetupFrm)().Single()
    End Function

    Private Function AlarmLoops() As String()
        Dim oLoops() As DataRow = Rows(msRecipe, "Loops")
        Return Rows(msRecipe, "Alarm").Select(Function(a) oLoops.Single(Function(r) r("LoopID") = a("LoopID"))("AliasName").ToString).ToArray()
    End Function

    <Fact>
    Public Sub AlarmRowsEnteredInTheGridAreSavedAndChangesAndMoreRowsToo()
        Dim oSetup As BioCommand.AlarmSetupFrm = OpenAlarmSetup()
        EnterAlarm(oSetup, "pH")
        EnterAlarm(oSetup, "Temp")
        oSetup.ButtonSaveandclose.PerformClick()
        Assert.Equal({"pH", "Temp"}, AlarmLoops())
        Dim oAlarm As DataRow = Rows(msRecipe, "Alarm")(0)
        Assert.Equal({"ABSOLUTE", "1", "9"}, {oAlarm("Type"), oAlarm("LoLim").ToString, oAlarm("HiLim").ToString})

        Click(Node(msRecipe, "Alarms", "Alarms Setup"))
        oSetup = mMain.MdiChildren.OfType(Of BioCommand.AlarmSetupFrm)().Single()
        EditCell(oSetup.dgvAlarms, 0, "HiLim", "8")
        EnterAlarm(oSetup, "DO")
        oSetup.ButtonSaveandclose.PerformClick()
        Assert.Equal({"pH", "Temp", "DO"}, AlarmLoops())
        Assert.Equal(8.0, CDbl(Rows(msRecipe, "Alarm")(0)("HiLim")))
    End Sub

    <Fact>
    Public Sub NewAlarmRowLeftWithoutTypeAndTicksGetsTheFirstTypeAndUntickedBoxesThatTheBatchCopyReads()
        Dim oSetup As BioCommand.AlarmSetupFrm = OpenAlarmSetup()
        EnterAlarm(oSetup, "pH", Nothing)
        oSetup.ButtonSaveandclose.PerformClick()
        Dim oAlarms As New ArrayList
        mDb.GetDb(oAlarms, RecipeID(msRecipe), "RecipeDatabase", "Alarm")   ' as the recipe is copied to a new batch
        Dim oAlarm As Alarm = oAlarms.Cast(Of Alarm)().Single()
        Assert.Equal({"ABSOLUTE", "False", "False", "False"}, {oAlarm.Type, oAlarm.Enable.ToString, oAlarm.Audible.ToString, oAlarm.Priority})
    End Sub

    <Fact>
    Public Sub RecipeLoopsReloadedIntoAnOpenAlarmSetupCanBeChosen()
        Dim oSetup As BioCommand.AlarmSetupFrm = OpenAlarmSetup()
        oSetup.RefreshAlarmSetup = True   ' as the Loops window's change reloads them
        EnterAlarm(oSetup, "DO")
        oSetup.ButtonSaveandclose.PerformClick()
        Assert.Equal({"DO"}, AlarmLoops())
    End Sub

    <Fact>
    Public Sub AlarmRowDeletedFromItsRowHeaderMenuStaysDeleted()
        Dim oSetup As BioCommand.AlarmSetupFrm = OpenAlarmSetup()
        EnterAlarm(oSetup, "pH")
        EnterAlarm(oSetup, "Temp")
        DeleteRow(oSetup, 0)
        oSetup.ButtonSaveandclose.PerformClick()
        Assert.Equal({"Temp"}, AlarmLoops())

        Click(Node(msRecipe, "Alarms", "Alarms Setup"))
        oSetup = mMain.MdiChildren.OfType(Of BioCommand.AlarmSetupFrm)().Single()
        DeleteRow(oSetup, 0)
        oSetup.ButtonSaveandclose.PerformClick()
        Assert.Empty(AlarmLoops())
    End Sub

    ''' <summary>Right-clicks the row's header as the mouse does, and picks Delete from the menu that opens.</summary>
    Private Shared Sub DeleteRow(ByVal Setup As BioCommand.AlarmSetupFrm, ByVal Row As Integer)
        Dim oRect As Rectangle = Setup.dgvAlarms.GetCellDisplayRectangle(-1, Row, False)
        Dim oAt As New MouseEventArgs(MouseButtons.Right, 1, oRect.X + oRect.Width \ 2, oRect.Y + oRect.Height \ 2, 0)
        For Each sEvent As String In {"OnMouseMove", "OnMouseDown", "OnMouseClick", "OnMouseUp"}
            Raise(Setup.dgvAlarms, sEvent, oAt)
        Next
        Assert.True(Setup.ContextMenuStripDelete.Visible)
        Setup.DeleteToolStripMenuItemDelete.PerformClick()
    End Sub
End Class
