' This code switches the event log pane between pinned and auto-hide, hides auto-hide panes on a
' timer, and builds the recipe and batch explorer trees. The dock button and the timer share the
' autoHide flags and the MouseLeave counters, which are fields of the class: the timer hides a
' pane on any tick where its counter equals 1. Recipe and batch rows are read from RecipeDatabase
' through db.GetDb. Each row becomes a tree node under the folder node that FindParent finds from
' gdtFolder, or under the root node when there is no match. Exceptions are logged to file and not
' rethrown.
Option Explicit On
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.IO
Imports System.Management
Imports SynopticView
Imports System.Math
Imports ProgramView
Imports DbSetup
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Security.Permissions
Imports System.ServiceProcess
Imports System.Threading.Timer

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the event log between pinned and auto-hide; the timer acts on the flag and counter
    ''' set here.
    ''' </summary>
    Private Sub ToolStripButtonDock_Click(sender As Object, e As EventArgs) Handles ToolStripButtonDock.Click
        Try
            If Not autoHideEventLog Then
                ToolStripButtonDock.Image = My.Resources.DockPaneCaption_AutoHideYes
                autoHideEventLog = True
                ToolStripStatusLabelEventLog.Visible = True
                ' Setting the counter to 1 makes the next Timer1 tick hide the panel at once,
                ' since the tick hides whenever the counter equals 1.
                EventLogMouseLeave = 1
                ToolStrip2.Focus()
            Else
                ' Setting -1 keeps the counter away from 1, and the timer ignores it anyway while
                ' autoHideEventLog is False.
                EventLogMouseLeave = -1
                ToolStripButtonDock.Image = My.Resources.DockPaneCaption_AutoHideNo
                autoHideEventLog = False
                PanelEventLog.Visible = True
                ToolStripStatusLabelEventLog.Visible = False
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.ToolStripButtonDock_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick, an auto-hide pane whose counter is exactly 1 is hidden, and its tool strip button
    ''' or label is shown. Otherwise the counter grows by one on every tick where the pane lacks
    ''' focus. A counter reset to -1 reaches 1 after two unfocused ticks and hides the pane on the
    ''' third. It then stays hidden on each tick until the counter changes. A counter already above
    ''' 1 never hides the pane.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            If autoHideExplorer Then
                If ExplorerMouseLeave = 1 Then
                    TabControlExplorer.Visible = False
                    ToolStripExplorer.Visible = True
                Else
                    If Not TabControlExplorer.ContainsFocus Then
                        ExplorerMouseLeave += 1
                    End If
                End If
            End If

            If autoHideEventLog Then
                If EventLogMouseLeave = 1 Then
                    PanelEventLog.Visible = False
                    ToolStripStatusLabelEventLog.Visible = True
                Else
                    If Not PanelEventLog.ContainsFocus Then
                        EventLogMouseLeave += 1
                    End If
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.Timer1_Tick -   -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole recipe tree. The tree is cleared and ExpFolderAdd runs first; after that,
    ''' each recipe is placed by FindParent against the nodes already in the tree.
    ''' </summary>
    Public Sub RecipeExplorerAdd()
        Try
            TreeViewRecipe.Nodes.Clear()
            ExpFolderAdd(TreeViewRecipe)
            Dim ORecipe As New DbSetup.Recipe
            Dim DtRecrec As New DataTable
            db.GetDb(DtRecrec, "RecipeDatabase", "Recipe")
            Dim dr As DataRow
            For Each dr In DtRecrec.Rows
                ' Rows whose third column reads "Recipe Deleted" are skipped, so they never show
                ' in the explorer.
                If Not dr.Item(2) = "Recipe Deleted" Then
                    RecipeExpChildAdd(dr, False)
                End If
            Next
            ' Assumes the tree has a root node; if it is empty the index throws and the error is
            ' only logged.
            TreeViewRecipe.Nodes(0).Expand()

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.RecipeExplorerAdd -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one recipe, found by name, and passes expand True so the new node is revealed and the
    ''' recipe tab is selected.
    ''' </summary>
    Public Sub RecipeExplorerAdd(ByVal recipeName As String)
        Try
            Dim DtRecrec As New DataTable
            db.GetDb(DtRecrec, "RecipeDatabase", "Recipe")
            ' Doubling single quotes keeps the filter literal intact: a name A'B becomes
            ' RecipeName = 'A''B'.
            Dim drr As DataRow() = DtRecrec.Select("RecipeName = " & "'" & Replace(recipeName, "'", "''") & "'")
            ' If no row matches, drr(0) throws, and the error is logged without adding a node.
            RecipeExpChildAdd(drr(0), True)
            TreeViewRecipe.Nodes(0).Expand()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.RecipeExplorerNewAdd -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills any given tree with flat recipe nodes that have no child sections. Unlike
    ''' RecipeExpChildAdd, each tag holds the recipe ID as a Decimal.
    ''' </summary>
    Public Sub RecipeNodeAdd(ByVal treeviewName As TreeView)
        Try
            Dim ORecipe As New DbSetup.Recipe
            Dim DtRecrec As New DataTable
            db.GetDb(DtRecrec, "RecipeDatabase", "Recipe")
            Dim dr As DataRow
            For Each dr In DtRecrec.Rows
                If Not dr.Item(2) = "Recipe Deleted" Then
                    Dim node As New TreeNode()
                    node.Text = dr.Item(1)
                    Dim childID As Decimal
                    childID = dr.Item(0)
                    node.Tag = childID
                    node.ImageIndex = 13
                    node.SelectedImageIndex = 13
                    ' Column 6 holds the recipe's folder ID; with no folder row, or no matching
                    ' tree node, the recipe goes under the root.
                    Dim FoldRow() As DataRow = gdtFolder.Select("FolderID = " & dr.Item(6))
                    If FoldRow.Length <> 0 Then
                        Dim parentNode As TreeNode = FindParent(treeviewName, FoldRow(0).Item(1), FoldRow(0).Item(0))
                        If parentNode Is Nothing Then
                            treeviewName.Nodes(0).Nodes.Add(node)
                        Else
                            parentNode.Nodes.Add(node)
                        End If
                    Else
                        treeviewName.Nodes(0).Nodes.Add(node)
                    End If
                    ' The refresh runs once per added row, not once after the loop.
                    treeviewName.Refresh()
                    treeviewName.Visible = True
                End If
            Next

            treeviewName.Nodes(0).Expand()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.RecipeExpChildAdd -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one recipe node with its section children: info, loops, alarms, program, synoptic and
    ''' trend, as the edition allows. It then files the node under its folder and can expand the
    ''' path down to it. Tags mark the level: "Batch" on the recipe node, "BatchNode" on sections,
    ''' "BatchSubNode" on items and "BatchSubNodeNew" on the create entries.
    ''' </summary>
    Public Sub RecipeExpChildAdd(ByVal dr As DataRow, ByVal expand As Boolean)
        Try
            'create node for Batch 
            Dim node As New TreeNode()
            Dim count As Integer
            Dim sngChildNodes() As String
            ' The SilverHorde edition uses its own list of section names; every other type uses
            ' the full list.
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.SilverHorde Then
                sngChildNodes = childNodesRecipeSilver
            Else
                sngChildNodes = childNodesRecipeAll
            End If
            node.Text = dr.Item(1)
            Dim childID As Decimal
            childID = dr.Item(0)
            node.Tag = "Batch"
            node.ImageIndex = 13
            node.SelectedImageIndex = 13

            For count = 0 To sngChildNodes.Length - 1
                Dim nodeChild As New TreeNode()
                nodeChild.Text = sngChildNodes(count)
                ' Section names are compared with localized strings, so the icon depends on the
                ' current language resources; an unmatched name keeps the default image.
                Select Case sngChildNodes(count)
                    Case LocRM.GetString("StrRecipeInfo")
                        nodeChild.SelectedImageIndex = 2
                        nodeChild.ImageIndex = 2
                    Case LocRM.GetString("StrLoops")
                        nodeChild.SelectedImageIndex = 5
                        nodeChild.ImageIndex = 5
                    Case LocRM.GetString("StrAlarms")
                        nodeChild.SelectedImageIndex = 6
                        nodeChild.ImageIndex = 6
                    Case LocRM.GetString("StrProgram")
                        nodeChild.SelectedImageIndex = 7
                        nodeChild.ImageIndex = 7
                    Case LocRM.GetString("StrSynoptic")
                        nodeChild.SelectedImageIndex = 8
                        nodeChild.ImageIndex = 8
                    Case LocRM.GetString("StrTrend")
                        nodeChild.SelectedImageIndex = 9
                        nodeChild.ImageIndex = 9
                    Case Else
                        'do nothing
                End Select
                nodeChild.Tag = "BatchNode"
                If nodeChild.Text = LocRM.GetString("StrAlarms") Then
                    ' Alarms always get exactly one subnode, taken from the first entry of
                    ' childNodesAlarm.
                    Dim nodeaChild As New TreeNode()
                    nodeaChild.Text = childNodesAlarm(0)
                    nodeaChild.Tag = "BatchSubNode"
                    nodeaChild.SelectedImageIndex = 6
                    nodeaChild.ImageIndex = 6
                    nodeChild.Nodes.Add(nodeaChild)
                End If
                If nodeChild.Text = LocRM.GetString("StrTrend") Then
                    ' Trend, synoptic and program sections each start with a "new" entry, then
                    ' list one node per saved view of this recipe.
                    Dim NodeaChild As New TreeNode()
                    NodeaChild.Text = LocRM.GetString("StrNewTrend")
                    NodeaChild.Tag = "BatchSubNodeNew"
                    NodeaChild.SelectedImageIndex = 9
                    NodeaChild.ImageIndex = 9
                    nodeChild.Nodes.Add(NodeaChild)
                    Dim dtTview As New DataTable
                    Dim strTrendOrderBy As String = "TrendID ASC"
                    ' childID is a Decimal joined straight into the SQL text, so the query
                    ' compares RecipeID with a number literal.
                    Dim strTrend As String = "Select Distinct TrendID,TrendViewName,RecipeID from Trend Where RecipeID = " & childID
                    db.GetDb(strTrend, dtTview, "RecipeDatabase")
                    ' The in-memory Select repeats the recipe filter and adds the sort, so views
                    ' appear by ascending ID whatever order the query returns.
                    Dim drTrendRows() As DataRow = dtTview.Select("RecipeID = " & childID, strTrendOrderBy)
                    Dim drTrend As DataRow
                    For Each drTrend In drTrendRows
                        Dim nodeTViewChild As New TreeNode()
                        nodeTViewChild.Text = drTrend.Item(1)
                        nodeTViewChild.Tag = "BatchSubNode"
                        nodeTViewChild.SelectedImageIndex = 9
                        nodeTViewChild.ImageIndex = 9
                        nodeChild.Nodes.Add(nodeTViewChild)
                    Next
                End If
                If nodeChild.Text = LocRM.GetString("StrSynoptic") Then
                    Dim NodeaChild As New TreeNode()
                    NodeaChild.Text = LocRM.GetString("StrNewSynoptic")
                    NodeaChild.Tag = "BatchSubNodeNew"
                    NodeaChild.SelectedImageIndex = 8
                    NodeaChild.ImageIndex = 8
                    nodeChild.Nodes.Add(NodeaChild)
                    Dim dtSview As New DataTable
                    Dim strSynopOrderBy As String = "SynopticID ASC"
                    Dim strSynop As String = "Select Distinct SynopticID,SynopticViewName,RecipeID from Synoptic Where RecipeID = " & childID
                    db.GetDb(strSynop, dtSview, "RecipeDatabase")
                    Dim drSynopRows() As DataRow = dtSview.Select("RecipeID = " & childID, strSynopOrderBy)
                    Dim drSynop As DataRow
                    For Each drSynop In drSynopRows
                        Dim nodeSynoChild As New TreeNode()
                        nodeSynoChild.Text = drSynop.Item(1)
                        nodeSynoChild.Tag = "BatchSubNode"
                        nodeSynoChild.SelectedImageIndex = 8
                        nodeSynoChild.ImageIndex = 8
                        nodeChild.Nodes.Add(nodeSynoChild)
                    Next
                End If
                If nodeChild.Text = LocRM.GetString("StrProgram") Then
                    Dim NodeaChild As New TreeNode()
                    NodeaChild.Text = LocRM.GetString("StrNewProgram")
                    NodeaChild.Tag = "BatchSubNodeNew"
                    NodeaChild.SelectedImageIndex = 7
                    NodeaChild.ImageIndex = 7
                    nodeChild.Nodes.Add(NodeaChild)

                    Dim dtProg As New DataTable
                    Dim strProgOrderBy As String = "ProgramID ASC"
                    Dim strProg As String = "Select Distinct ProgramID,ProgramViewName,RecipeID from Program Where RecipeID = " & childID
                    db.GetDb(strProg, dtProg, "RecipeDatabase")
                    Dim drProgRows() As DataRow = dtProg.Select("RecipeID = " & childID, strProgOrderBy)
                    Dim drProg As DataRow
                    For Each drProg In drProgRows
                        Dim nodeProgChild As New TreeNode()
                        nodeProgChild.Text = drProg.Item(1)
                        nodeProgChild.Tag = "BatchSubNode"
                        nodeProgChild.SelectedImageIndex = 7
                        nodeProgChild.ImageIndex = 7
                        nodeChild.Nodes.Add(nodeProgChild)
                    Next
                End If
                node.Nodes.Add(nodeChild)
            Next
            ' Column 6 is the folder ID; FindParent gets the folder's parent ID and ID from the
            ' matching gdtFolder row.
            Dim FoldRow() As DataRow = gdtFolder.Select("FolderID = " & dr.Item(6))
            If FoldRow.Length <> 0 Then
                Dim parentNode As TreeNode = FindParent(TreeViewRecipe, FoldRow(0).Item(1), FoldRow(0).Item(0))
                If parentNode Is Nothing Then
                    TreeViewRecipe.Nodes(0).Nodes.Add(node)

                Else
                    parentNode.Nodes.Add(node)
                End If
            Else
                TreeViewRecipe.Nodes(0).Nodes.Add(node)
            End If

            If expand = True Then
                node.Expand()

                ' node.Level is the node's depth, so the loop runs once per ancestor. It expands
                ' each parent in turn and moves node upward. For root, folder and recipe at level
                ' 2, it expands the folder and then the root. At level 0 the loop does not run,
                ' and the tab is not selected.
                For i = 0 To (node.Level - 1)
                    node.Parent.Expand()
                    node = node.Parent
                    TabControlExplorer.SelectedTab = TabPageRecipe
                Next i
            End If
            TreeViewRecipe.Refresh()
            TreeViewRecipe.Visible = True
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.RecipeExpChildAdd -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one node per batch row to the given tree. The tree must already hold a root node at
    ''' index 0 for batches with no folder.
    ''' </summary>
    Public Sub BatchNodeAdd(ByVal treeviewName As TreeView)
        Try
            Dim DtBatch As New DataTable
            db.GetDb(DtBatch, "RecipeDatabase", "Batch")
            Dim dr As DataRow
            For Each dr In DtBatch.Rows
                Dim node As New TreeNode()
                Dim nodeid As Object
                nodeid = dr.Item(3)
                node.Text = dr.Item(1)
                node.Tag = "Batch"
                ' The batch name is also the node key, so Nodes.Find or the key indexer can look
                ' the node up by name.
                node.Name = dr.Item(1)
                node.ImageIndex = 14
                node.SelectedImageIndex = 14

                ' Batches keep their folder ID in column 8, not column 6 as recipes do.
                Dim FoldRow() As DataRow = gdtFolder.Select("FolderID = " & dr.Item(8))
                If FoldRow.Length <> 0 Then
                    Dim parentNode As TreeNode = FindParent(treeviewName, FoldRow(0).Item(1), FoldRow(0).Item(0))
                    If parentNode Is Nothing Then
                        treeviewName.Nodes(0).Nodes.Add(node)

                    Else
                        parentNode.Nodes.Add(node)
                    End If
                Else
                    treeviewName.Nodes(0).Nodes.Add(node)
                End If
                treeviewName.Refresh()
                treeviewName.Visible = True
            Next

            treeviewName.Nodes(0).Expand()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "MainForm.RecipeExpChildAdd -  " & ex.ToString)
        End Try
    End Sub

End Class
