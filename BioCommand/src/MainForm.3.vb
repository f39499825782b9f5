' Drives the batch and recipe explorer trees of the main form. Dragging a folder or item onto a
' folder node moves it in the tree and then writes its new parent into the RecipeDatabase tables
' through db.GetDb and db.UpdateDb. A drag runs ItemDrag, which puts the node on the drag data,
' then DragEnter, which allows a move, then DragDrop, which checks the target before changing
' anything. A right mouse-up stores the clicked node in newFolderNode and the tree in
' newFolderTreeViewName, which the New Folder menu click later reads. Each handler logs its
' exceptions through errorLogger instead of raising them, and a small helper builds random letter
' strings.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Threading.Thread
Imports System.Timers
Imports System.ComponentModel.Container
Imports System.Windows.Forms
Imports BioCommand.TrendGraph
Imports BioCommand.RecipeTrendGraph
Imports System.Resources
Imports NbsEventLogger
Imports DbSetup

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts a move drag that carries the clicked TreeNode itself as the drag data;
    ''' TreeViewBatch_DragDrop reads it back under the TreeNode format.
    ''' </summary>
    Private Sub TreeViewBatch_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeViewBatch.ItemDrag
        Try
            TreeViewBatch.DoDragDrop(e.Item, DragDropEffects.Move)
        Catch ex As Exception
            ' Errors go to all log targets with the handler name as a prefix and are not rethrown.
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewBatch_ItemDrag -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works as in the batch tree: the recipe node becomes the drag data, and
    ''' TreeViewRecipe_DragDrop reads it back.
    ''' </summary>
    Private Sub TreeViewRecipe_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeViewRecipe.ItemDrag
        Try
            TreeViewRecipe.DoDragDrop(e.Item, DragDropEffects.Move)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewRecipe_ItemDrag -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both trees share this handler, and every drag entering either tree is offered Move whatever
    ''' it carries. All checks on the data and the target are left to the DragDrop handlers.
    ''' </summary>
    Private Sub TreeViewBatch_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewBatch.DragEnter, TreeViewRecipe.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewBatch_DragEnter -  " + ex.ToString)
        End Try
    End Sub

    Private Sub TreeViewBatch_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewBatch.DragDrop
        Try
            ' Check for the custom TreeNode format
            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = False Then Exit Sub

            Dim TreeViewMS As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
            'to convert screen-relative client co-ordinates to tree co-ordinates.
            Dim DropPoint As Point = DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            ' GetNodeAt returns Nothing when the point is on empty space. The ancestor walk below
            ' then does nothing, and that case is rejected further down with a message.
            Dim DropNode As TreeNode = TreeViewMS.GetNodeAt(DropPoint)
            ' Selecting the node under the pointer highlights the drop target, even when the drop
            ' is then refused.
            TreeViewMS.SelectedNode = DropNode

            ' Cast the data as a TreeNode
            Dim DraggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            ' Check to see if the drop node is not the drag node or one of 
            ' its descendents by walking up from the drop node to the treeview root.
            While (Not DropNode Is Nothing)
                ' Meeting the dragged node while climbing means the target is that node or one
                ' inside it. Moving it there would put it into its own subtree, so the drop is
                ' refused.
                If DropNode Is DraggedNode Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                DropNode = DropNode.Parent
            End While

            ' Next check to see if the destination node is a batch node or batchsubnode
            ' or if a folder with a similar name aleady exists under the dest node.

            Dim pt As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            ' GetData with the TreeNode type looks up the same format name as the string key
            ' above, so this is the same dragged node. The rest of the method works through this
            ' reference.
            Dim draggedNode1 As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim destinationNode As TreeNode = CType(sender, TreeView).GetNodeAt(pt)
            ' Dropping on empty space leaves no folder to hold the node, so the user is told and
            ' nothing moves.
            If destinationNode Is Nothing Then
                MsgBox("Batch should be dropped into a folder")
                Exit Sub
            End If
            ' Tags act as node kinds: "BatchNode" and "BatchSubNode" mark nodes inside an item,
            ' "Batch" marks an item, and a numeric tag is a folder ID. The node with text
            ' "BioCommand" never moves. The move goes ahead only when the dragged node is none of
            ' these fixed kinds and the target is not an item or part of one. Any other
            ' combination ends silently.
            If Not (draggedNode1.Tag = "BatchNode" Or _
                draggedNode1.Tag = "BatchSubNode" Or _
                draggedNode1.Text = "BioCommand") And _
                Not (destinationNode.Tag = "BatchNode" Or _
                destinationNode.Tag = "BatchSubNode" Or _
                destinationNode.Tag = "Batch") Then

                ' check for the name beore performing the move
                For Each nd As TreeNode In destinationNode.Nodes
                    ' A name clash counts only between two folders, where both tags are numeric,
                    ' so an item may share a folder's name in the same place. And does not
                    ' short-circuit, so all three tests run.
                    If nd.Text = draggedNode1.Text And IsNumeric(nd.Tag) And IsNumeric(draggedNode1.Tag) Then
                        MsgBox("Folder with the same name already exists.", MsgBoxStyle.OkOnly, "Folders")
                        Return
                    End If
                Next


                ' need to move draggednode1 from its parent node to its new parent node.
                If draggedNode1.Parent Is Nothing Then
                    ' A node with no parent sits at the tree root, so it has to be removed from
                    ' the TreeView's own collection.
                    draggedNode1.TreeView.Nodes.Remove(draggedNode1)
                Else
                    draggedNode1.Parent.Nodes.Remove(draggedNode1)
                End If

                ' Insert the dragged node into the new node.
                ' The insert position comes from the destination's own index among its
                ' siblings plus one, applied to its child list and kept within it (.NET's Insert
                ' clamps it; Mono's throws after the node was already removed).
                destinationNode.Nodes.Insert(Math.Min(destinationNode.Index + 1, destinationNode.Nodes.Count), draggedNode1)

                ' By here the tree already shows the move. For example, a destination at Index 2
                ' with one child received the node at Min(3, 1) = 1, the end of its list. The
                ' database is changed afterwards, so if the calls below throw, the error is logged
                ' and the tree keeps the new position.
                Dim dt As New DataTable     'open the batch database
                ' Loads the whole Batch table so that the matching row can be edited in memory and
                ' written back with UpdateDb under the same table name.
                db.GetDb(dt, "RecipeDatabase", "Batch")

                ' An item tag means the row to change belongs to the batch itself. Any other tag
                ' that gets this far is a numeric folder ID and goes to the Else branch.
                If draggedNode1.Tag = "Batch" Then

                    Dim r As DataRow()
                    ' Single quotes are doubled so that the name can sit inside a DataTable.Select
                    ' string literal: a batch named Run'1 becomes 'Run''1'. Only the first
                    ' matching row is moved, and when no row matches the database is left as it
                    ' was.
                    r = dt.Select("BatchName = '" & draggedNode1.Text.Replace("'", "''") & "'")
                    If r.Length > 0 Then
                        ' The destination passed the checks above as a folder, so its Tag is its
                        ' folder ID and becomes the batch's FolderID.
                        r(0)("FolderID") = destinationNode.Tag
                        db.UpdateDb(dt, "RecipeDatabase", "Batch")
                    End If

                Else
                    ' need to set parentfolderid in folders db
                    Dim dt1 As New DataTable     'open the folder database
                    db.GetDb(dt1, "RecipeDatabase", "Folder")
                    Dim r As DataRow()
                    ' The tag is appended as a bare number, which relies on folder tags being
                    ' numeric, as the name check above assumes.
                    r = dt1.Select("FolderID = " & draggedNode1.Tag)
                    If r.Length > 0 Then

                        ' Only this folder's own row changes; rows for folders and items beneath
                        ' it are not touched here.
                        r(0)("ParentFolderID") = destinationNode.Tag
                        db.UpdateDb(dt1, "RecipeDatabase", "Folder")

                    End If

                End If

            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewBatch_DragDrop -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors TreeViewBatch_DragDrop for the recipe tree, with the same self-drop guard, node-kind
    ''' rules and duplicate-folder check. It differs only in writing item moves to the Recipe table,
    ''' keyed by RecipeName.
    ''' </summary>
    Private Sub TreeViewRecipe_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewRecipe.DragDrop
        Try
            ' Check for the custom TreeNode format
            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = False Then Exit Sub

            Dim TreeViewMS As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
            'to convert screen-relative client co-ordinates to tree co-ordinates.
            Dim DropPoint As Point = DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim DropNode As TreeNode = TreeViewMS.GetNodeAt(DropPoint)
            TreeViewMS.SelectedNode = DropNode

            ' Cast the data as a TreeNode
            Dim DraggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            ' Check to see if the drop node is not the drag node or one of 
            ' its descendents by walking up from the drop node to the treeview root.
            While (Not DropNode Is Nothing)
                If DropNode Is DraggedNode Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                DropNode = DropNode.Parent
            End While


            ' Next check to see if the destination node is a batch node or batchsubnode
            ' or if a folder with a similar name aleady exists under the dest node.

            Dim pt As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim draggedNode1 As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim destinationNode As TreeNode = CType(sender, TreeView).GetNodeAt(pt)
            If destinationNode Is Nothing Then
                MsgBox("Recipe should be dropped into a folder")
                Exit Sub
            End If
            ' Recipe items also carry the "Batch" tag, so the same kind tests decide whether the
            ' drop goes ahead.
            If Not (draggedNode1.Tag = "BatchNode" Or _
                draggedNode1.Tag = "BatchSubNode" Or _
                draggedNode1.Text = "BioCommand") And _
                Not (destinationNode.Tag = "BatchNode" Or _
                destinationNode.Tag = "BatchSubNode" Or _
                destinationNode.Tag = "Batch") Then

                ' check for the name before performing the move
                For Each nd As TreeNode In destinationNode.Nodes
                    If nd.Text = draggedNode1.Text And IsNumeric(nd.Tag) And IsNumeric(draggedNode1.Tag) Then
                        MsgBox("Folder with the same name already exists.", MsgBoxStyle.OkOnly, "Folders")
                        Return
                    End If
                Next

                ' need to move draggednode1 from its parent node to its new parent node.
                If draggedNode1.Parent Is Nothing Then
                    draggedNode1.TreeView.Nodes.Remove(draggedNode1)
                Else
                    draggedNode1.Parent.Nodes.Remove(draggedNode1)
                End If

                ' Insert the dragged node into the new node.
                destinationNode.Nodes.Insert(Math.Min(destinationNode.Index + 1, destinationNode.Nodes.Count), draggedNode1)


                ' The Recipe table is loaded even when a folder is moved, because the tag test
                ' that chooses the table comes after it.
                Dim dt As New DataTable     'open the recipe database
                db.GetDb(dt, "RecipeDatabase", "Recipe")

                If draggedNode1.Tag = "Batch" Then

                    Dim r As DataRow()
                    ' Quotes are doubled as in the batch handler, so recipe names that contain an
                    ' apostrophe stay valid in the Select filter.
                    r = dt.Select("RecipeName = '" & draggedNode1.Text.Replace("'", "''") & "'")
                    If r.Length > 0 Then
                        r(0)("FolderID") = destinationNode.Tag
                        db.UpdateDb(dt, "RecipeDatabase", "Recipe")
                    End If

                Else
                    ' need to set parentfolderid in folders db
                    Dim dt1 As New DataTable     'open the folder database
                    ' Folders in the recipe tree are rows of the same Folder table as folders in
                    ' the batch tree, so a folder is re-parented exactly as in the batch handler.
                    db.GetDb(dt1, "RecipeDatabase", "Folder")
                    Dim r As DataRow()
                    r = dt1.Select("FolderID = " & draggedNode1.Tag)
                    If r.Length > 0 Then

                        r(0)("ParentFolderID") = destinationNode.Tag
                        db.UpdateDb(dt1, "RecipeDatabase", "Folder")

                    End If

                End If


            End If


        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewRecipe_DragDrop -  " + ex.ToString)
        End Try
    End Sub


    Private Sub TreeViewBatch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewBatch.MouseUp
        Try
            ' Only the right button picks a node and a menu; the explorer counter reset at the end
            ' runs for any button.
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ' newFolderNode is form-level state: the menu click handlers run after this method
                ' returns and act on the node stored here. On empty space GetNodeAt gives Nothing,
                ' and no menu appears.
                Me.newFolderNode = TreeViewBatch.GetNodeAt(e.Location)
                If Me.newFolderNode IsNot Nothing Then
                    ' A node that is neither an item, a part of one, nor "BatchSubNodeNew" counts
                    ' as a folder and gets ContextMenuStrip1. Items get ContextMenuStrip2.
                    If (Not (Me.newFolderNode.Tag = "BatchNode" Or Me.newFolderNode.Tag = "BatchSubNode" Or Me.newFolderNode.Tag = "Batch" Or Me.newFolderNode.Tag = "BatchSubNodeNew")) Then
                        Me.ContextMenuStrip1.Show(Me.TreeViewBatch, e.Location)
                        newFolderTreeViewName = "Batch"
                    ElseIf Me.newFolderNode.Tag = "Batch" Then
                        Me.ContextMenuStrip2.Show(Me.TreeViewBatch, e.Location)
                        newFolderTreeViewName = "Batch"
                    ElseIf Me.newFolderNode.Tag = "BatchSubNode" And (Me.newFolderNode.Parent.Text = "Program" Or Me.newFolderNode.Parent.Text = "Trend" Or Me.newFolderNode.Parent.Text = "Synoptic") Then
                        Dim batchName1 As String = Me.newFolderNode.Parent.Parent.Text

                        ' The inner Try has an empty Catch, so if a lookup fails, for example for
                        ' an item with no entry in bDict, the error is dropped and the menu is
                        ' still shown.
                        Try
                            ' check if screen is open then don't show the context menu
                            Dim viewtype As String = Me.newFolderNode.Parent.Text


                            ' The group name is compared here with localized strings from LocRM,
                            ' while the test above used literal names. The open-screen check
                            ' therefore applies only where the two agree.
                            If viewtype = LocRM.GetString("StrTrend") Then
                                ' A view entry that is not Nothing means this sub-node's screen is
                                ' open, and the menu is withheld so that the screen cannot be
                                ' deleted while it is open.
                                If bDict(batchName1).trendViewDict(Me.newFolderNode.Text) IsNot Nothing Then
                                    MsgBox("Please close the Open screen before deleting it from the explorer")
                                    Exit Sub
                                End If
                            ElseIf viewtype = LocRM.GetString("StrSynoptic") Then
                                If bDict(batchName1).synopticViewDict(Me.newFolderNode.Text) IsNot Nothing Then
                                    MsgBox("Please close the Open screen before deleting it from the explorer")
                                    Exit Sub
                                End If
                            ElseIf viewtype = LocRM.GetString("StrProgram") Then
                                If bDict(batchName1).ProgramViewDict(Me.newFolderNode.Text) IsNot Nothing Then
                                    MsgBox("Please close the Open screen before deleting it from the explorer")
                                    Exit Sub
                                End If
                            End If

                        Catch ex As Exception

                        End Try


                        ' Reached only when no open screen was found for the sub-node.
                        Me.ContextMenuStrip2.Show(Me.TreeViewBatch, e.Location)
                        newFolderTreeViewName = "Batch"
                    End If

                End If

            End If
            ' With auto-hide on, every mouse-up over the tree sets ExplorerMouseLeave back to
            ' zero.
            If autoHideExplorer Then ExplorerMouseLeave = 0 ' reset counter on mouse up
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewBatch_MouseUp -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the batch-tree handler, but looks up open screens in rDict.
    ''' </summary>
    Private Sub TreeViewRecipe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewRecipe.MouseUp
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                Me.newFolderNode = TreeViewRecipe.GetNodeAt(e.Location)
                If Me.newFolderNode IsNot Nothing Then
                    ' Unlike the batch tree, "BatchSubNodeNew" is not excluded here, so a node
                    ' with that tag gets the folder menu.
                    If (Not (Me.newFolderNode.Tag = "BatchNode" Or Me.newFolderNode.Tag = "BatchSubNode" Or Me.newFolderNode.Tag = "Batch")) Then
                        Me.ContextMenuStrip1.Show(Me.TreeViewRecipe, e.Location)
                        newFolderTreeViewName = "Recipe"
                    ElseIf Me.newFolderNode.Tag = "Batch" Then
                        Me.ContextMenuStrip2.Show(Me.TreeViewRecipe, e.Location)
                        newFolderTreeViewName = "Recipe"
                    ElseIf Me.newFolderNode.Tag = "BatchSubNode" And (Me.newFolderNode.Parent.Text = "Program" Or Me.newFolderNode.Parent.Text = "Trend" Or Me.newFolderNode.Parent.Text = "Synoptic") Then
                        ' The recipe item name two levels up is the key into rDict for the
                        ' open-screen check.
                        Dim batchName1 As String = Me.newFolderNode.Parent.Parent.Text

                        Try
                            ' check if screen is open then don't show the context menu
                            Dim viewtype As String = Me.newFolderNode.Parent.Text


                            If viewtype = LocRM.GetString("StrTrend") Then
                                If rDict(batchName1).trendViewDict(Me.newFolderNode.Text) IsNot Nothing Then
                                    MsgBox("Please close the Open screen before deleting it from the explorer")
                                    Exit Sub
                                End If
                            ElseIf viewtype = LocRM.GetString("StrSynoptic") Then
                                If rDict(batchName1).synopticViewDict(Me.newFolderNode.Text) IsNot Nothing Then
                                    MsgBox("Please close the Open screen before deleting it from the explorer")
                                    Exit Sub
                                End If
                            ElseIf viewtype = LocRM.GetString("StrProgram") Then
                                If rDict(batchName1).ProgramViewDict(Me.newFolderNode.Text) IsNot Nothing Then
                                    MsgBox("Please close the Open screen before deleting it from the explorer")
                                    Exit Sub
                                End If
                            End If

                        Catch ex As Exception

                        End Try


                        Me.ContextMenuStrip2.Show(Me.TreeViewRecipe, e.Location)
                        newFolderTreeViewName = "Recipe"
                    End If


                End If
            End If

            If autoHideExplorer Then ExplorerMouseLeave = 0 ' reset counter on mouse up
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.TreeViewRecipe_MouseUp -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both values of newFolderTreeViewName lead to the same call. CreateNewFolder receives the
    ''' node stored by the last right-click and Nothing as its second argument.
    ''' </summary>
    Private Sub NewFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFolderToolStripMenuItem.Click
        Try

            If newFolderTreeViewName = "Batch" Then
                CreateNewFolder(newFolderNode, Nothing)
            Else

                CreateNewFolder(newFolderNode, Nothing)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMessage, NbsEventLogger.NBSEventLogger.LogTargets.AllLogs, "MainForm.NewFolderToolStripMenuItem_Click -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds size random letters, upper case unless lowerCase is True. A size of zero or less
    ''' gives an empty string, because the loop body never runs.
    ''' </summary>
    Private Function RandomString(ByVal size As Integer, ByVal lowerCase As Boolean) As String
        Dim builder As New StringBuilder()
        Dim random As New Random

        For i As Integer = 0 To size - 1
            ' 26 letters in the alfabet, ascii + 65 for the capital letters
            Dim ch As Char
            ' NextDouble lies in [0, 1), so 26 times it plus 65, floored, falls in 65 to 90, the
            ' codes for A to Z. For example, 0.5 gives 78, which is N.
            ch = Convert.ToChar(Convert.ToInt32(Math.Floor((26 * random.NextDouble) + 65)))
            builder.Append(ch)
        Next i

        If lowerCase Then
            Return builder.ToString().ToLower()
        End If

        Return builder.ToString()
    End Function

End Class
