' Builds and maintains the batch explorer tree on the main form. BatchExplorerAdd() clears the
' tree and calls ExpFolderAdd to rebuild the folder hierarchy from the Folder table into the
' shared gdtFolder table. It then hands each batch row that passes db.TroubleshootDb to
' BatchExpChildAdd, which attaches a batch node, its fixed section children and the stored trend,
' synoptic and program entries. Folder nodes must exist before batches are placed, because
' FindParent locates parents by node name plus a Tag holding the folder ID. The rest of the file
' covers renaming tree items, input checks, MDI window layout and toolbar handlers, and most
' methods log exceptions through errorLogger instead of rethrowing.
Imports Microsoft.VisualBasic.CompilerServices
Imports NbsEventLogger.NBSEventLogger
Imports NbsEventLogger.NBSEventLogger.LogType
Imports NbsEventLogger.NBSEventLogger.LogTargets
Imports System.Data.OleDb
Imports System.Globalization
Imports DbSetup
Imports GlobalVariables
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one batch node from a Batch row: column 1 is the batch name, column 3 the recipe ID
    ''' and column 8 the folder ID. When getfromRecipe is False, sub-items are read from the
    ''' database named by column 1; when True, they are read from RecipeDatabase, filtered by the
    ''' recipe ID.
    ''' </summary>
    Public Sub BatchExpChildAdd(ByVal dr As DataRow, ByVal getfromRecipe As Boolean)
        Try


            Dim i As Integer
            Dim j As Integer
            Dim node1 As New TreeNode
            ' The set of section captions depends on the product type: Silver, then Gold or
            ' Fermentor together, and every other type gets the full set.
            Dim childNodesBatch() As String

            'find Parent of child then add child to parent treenode
            If gbls.BioCommandType = GlobalVar.Type.Silver Then
                childNodesBatch = childNodesBatchSilver
            ElseIf gbls.BioCommandType = GlobalVar.Type.Gold Or gbls.BioCommandType = GlobalVar.Type.Fermentor Then
                childNodesBatch = childNodesBatchGold
            Else
                childNodesBatch = childNodesBatchAll
            End If

            ' recID is concatenated as text into both the SQL and the DataTable filters below, so
            ' with an ID of 5 the trend query ends in "Where RecipeID = 5".
            Dim recID As Object = dr.Item(3)

            node1.Text = dr.Item(1)
            node1.Tag = "Batch"
            ' Name is the key that TreeView.Nodes.Find matches, so setting it to the batch name
            ' lets the batch be found by name; the Tag "Batch" never equals a numeric folder ID,
            ' so FindParent will not treat a batch as a folder.
            node1.Name = dr.Item(1)
            node1.ImageIndex = 14
            node1.SelectedImageIndex = 14


            For i = 0 To childNodesBatch.Length - 1
                Dim newNode As New TreeNode
                newNode.Text = childNodesBatch(i)
                newNode.Tag = "BatchNode"

                ' Captions are compared with localized resource strings, so icons follow the
                ' current language; a caption with no matching case keeps the node's default
                ' image.
                Select Case childNodesBatch(i)
                    Case LocRM.GetString("StrBatchControl")
                        newNode.SelectedImageIndex = 2
                        newNode.ImageIndex = 2
                    Case LocRM.GetString("StrEquipmentControl")
                        newNode.SelectedImageIndex = 3
                        newNode.ImageIndex = 3
                    Case LocRM.GetString("StrBatchSummary")
                        newNode.SelectedImageIndex = 4
                        newNode.ImageIndex = 4
                    Case LocRM.GetString("StrLoops")
                        newNode.SelectedImageIndex = 5
                        newNode.ImageIndex = 5
                    Case LocRM.GetString("StrAlarms")
                        newNode.SelectedImageIndex = 6
                        newNode.ImageIndex = 6
                    Case LocRM.GetString("StrProgram")
                        newNode.SelectedImageIndex = 7
                        newNode.ImageIndex = 7
                    Case LocRM.GetString("StrSynoptic")
                        newNode.SelectedImageIndex = 8
                        newNode.ImageIndex = 8
                    Case LocRM.GetString("StrTrend")
                        newNode.SelectedImageIndex = 9
                        newNode.ImageIndex = 9
                    Case LocRM.GetString("StrUserDefinedEventLog")
                        newNode.SelectedImageIndex = 17
                        newNode.ImageIndex = 17
                    Case LocRM.GetString("StrEventLog")
                        newNode.SelectedImageIndex = 10
                        newNode.ImageIndex = 10
                    Case LocRM.GetString("StrDataLog")
                        newNode.SelectedImageIndex = 11
                        newNode.ImageIndex = 11
                End Select

                'NodeAdd "Alarms" Subnode
                If newNode.Text = LocRM.GetString("StrAlarms") Then
                    ' The alarm section gets one child per entry in childNodesAlarm, all sharing
                    ' the alarm icon 6.
                    For j = 0 To childNodesAlarm.Length - 1
                        Dim newNodeSub As New TreeNode
                        newNodeSub.Text = childNodesAlarm(j)
                        newNodeSub.Tag = "BatchSubNode"

                        newNodeSub.SelectedImageIndex = 6
                        newNodeSub.ImageIndex = 6

                        newNode.Nodes.Add(newNodeSub)
                    Next
                End If

                'NodeAdd "Newly Created Trend" Subnode
                If newNode.Text = LocRM.GetString("StrTrend") Then
                    ' A "new trend" placeholder is added first, with its own Tag
                    ' "BatchSubNodeNew", so it sits above the stored trend views and is
                    ' distinguishable from them by tag.
                    Dim newNodeSubNew As New TreeNode
                    newNodeSubNew.Text = LocRM.GetString("StrNewTrend")
                    newNodeSubNew.Tag = "BatchSubNodeNew"
                    newNodeSubNew.SelectedImageIndex = 9
                    newNodeSubNew.ImageIndex = 9
                    newNode.Nodes.Add(newNodeSubNew)

                    Dim dt As New DataTable
                    Dim pk As String = "TrendID ASC"
                    Dim strSelect As String
                    Dim rows As DataRow()

                    ' From the batch's own database, every distinct trend with an ID above 0 is
                    ' listed. From the recipe database, the SQL already restricts by RecipeID and
                    ' the filter repeats it. Both paths sort by TrendID ascending.
                    If getfromRecipe = False Then
                        strSelect = "Select Distinct TrendID,TrendViewName from Trend"
                        db.GetDb(strSelect, dt, dr.Item(1))
                        rows = dt.Select("TrendID > 0", pk)
                    Else
                        strSelect = "Select Distinct TrendID,TrendViewName,RecipeID from Trend Where RecipeID = " & recID
                        db.GetDb(strSelect, dt, "RecipeDatabase")
                        rows = dt.Select("RecipeID = " & recID, pk)
                    End If

                    For Each row As DataRow In rows
                        Dim newNodeSub As New TreeNode
                        ' Column 1 of each result row is the view name shown in the tree.
                        newNodeSub.Text = row.Item(1)
                        newNodeSub.Tag = "BatchSubNode"

                        newNodeSub.SelectedImageIndex = 9
                        newNodeSub.ImageIndex = 9

                        newNode.Nodes.Add(newNodeSub)
                    Next
                End If

                'NodeAdd "Newly Created Synoptic" Subnode
                If newNode.Text = LocRM.GetString("StrSynoptic") Then
                    ' Same pattern as the trend section: a placeholder with tag BatchSubNodeNew,
                    ' then the stored synoptic views sorted by SynopticID.
                    Dim newNodeSubNew As New TreeNode
                    newNodeSubNew.Text = LocRM.GetString("StrNewSynoptic")
                    newNodeSubNew.Tag = "BatchSubNodeNew"
                    newNodeSubNew.SelectedImageIndex = 8
                    newNodeSubNew.ImageIndex = 8
                    newNode.Nodes.Add(newNodeSubNew)

                    Dim dt As New DataTable
                    Dim pk As String = "SynopticID ASC"
                    Dim strSelect As String
                    Dim rows As DataRow()

                    ' Only rows with SynopticID above 0 are kept when reading the batch database;
                    ' the recipe path keeps only rows of this recipe.
                    If getfromRecipe = False Then
                        strSelect = "Select Distinct SynopticID,SynopticViewName from Synoptic"
                        db.GetDb(strSelect, dt, dr.Item(1))
                        rows = dt.Select("SynopticID > 0", pk)
                    Else
                        strSelect = "Select Distinct SynopticID,SynopticViewName,RecipeID from Synoptic Where RecipeID = " & recID
                        db.GetDb(strSelect, dt, "RecipeDatabase")
                        rows = dt.Select("RecipeID = " & recID, pk)
                    End If

                    For Each row As DataRow In rows
                        Dim newNodeSub As New TreeNode
                        newNodeSub.Text = row.Item(1)
                        newNodeSub.Tag = "BatchSubNode"

                        newNodeSub.SelectedImageIndex = 8
                        newNodeSub.ImageIndex = 8

                        newNode.Nodes.Add(newNodeSub)
                    Next
                End If

                'NodeAdd "Newly Created Program" Subnode
                If newNode.Text = LocRM.GetString("StrProgram") Then
                    ' Same pattern again for programs, using icon 7 and ProgramID ordering.
                    Dim newNodeSubNew As New TreeNode
                    newNodeSubNew.Text = LocRM.GetString("StrNewProgram")
                    newNodeSubNew.Tag = "BatchSubNodeNew"
                    newNodeSubNew.SelectedImageIndex = 7
                    newNodeSubNew.ImageIndex = 7
                    newNode.Nodes.Add(newNodeSubNew)

                    Dim dt As New DataTable
                    Dim pk As String = "ProgramID ASC"
                    Dim strSelect As String
                    Dim rows As DataRow()

                    ' Only rows with ProgramID above 0 are kept from the batch database; from the
                    ' recipe database only rows of this recipe are kept.
                    If getfromRecipe = False Then
                        strSelect = "Select Distinct ProgramID,ProgramViewName from Program"
                        db.GetDb(strSelect, dt, dr.Item(1))
                        rows = dt.Select("ProgramID > 0", pk)
                    Else
                        strSelect = "Select Distinct ProgramID,ProgramViewName,RecipeID from Program Where RecipeID = " & recID
                        db.GetDb(strSelect, dt, "RecipeDatabase")
                        rows = dt.Select("RecipeID = " & recID, pk)
                    End If

                    For Each row As DataRow In rows
                        Dim newNodeSub As New TreeNode
                        newNodeSub.Text = row.Item(1)
                        newNodeSub.Tag = "BatchSubNode"

                        newNodeSub.SelectedImageIndex = 7
                        newNodeSub.ImageIndex = 7

                        newNode.Nodes.Add(newNodeSub)
                    Next
                End If

                '-----------------------------------------------------------------------------
                node1.Nodes.Add(newNode)

            Next

            ' Places the batch under its folder. It looks up the folder row by column 8, then
            ' searches the tree for a node named after the folder (row column 1) whose Tag is its
            ' FolderID (row column 0).
            Dim xrow() As DataRow
            xrow = gdtFolder.Select("FolderID = " & dr.Item(8))
            If xrow.Length <> 0 Then
                Dim parentNode As TreeNode = CType(FindParent(TreeViewBatch, xrow(0)(1), CInt(xrow(0)(0))), TreeNode)
                If Object.ReferenceEquals(parentNode, Nothing) Then
                    ' If the folder row exists but no node matches, the batch falls back to the
                    ' first root node, which ExpFolderAdd guarantees when the Folder table was
                    ' empty.
                    TreeViewBatch.Nodes(0).Nodes.Add(node1)
                Else
                    parentNode.Nodes.Add(node1)
                End If
            Else
                ' If no folder row has that ID at all, the batch also goes under the first root
                ' node.
                TreeViewBatch.Nodes(0).Nodes.Add(node1)
            End If

            ' Level is the node's depth, so the loop runs once per ancestor, expanding each parent
            ' while walking node1 upward. For a batch at Level 2 (root, then folder, then batch),
            ' it expands the folder and then the root.
            If getfromRecipe = True Then 'This code will expand the selected batch node in treeview once using the Load Batch tool strip icon.
                node1.Expand()
                For count As Integer = 0 To CInt(node1.Level - 1)
                    node1.Parent.Expand()
                    node1 = CType(node1.Parent, TreeNode)
                    TabControlExplorer.SelectedTab = TabPageBatch
                Next
            End If


            ' The tree is refreshed and shown only after the whole branch has been attached.
            TreeViewBatch.Refresh()
            TreeViewBatch.Visible = True

        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.BatchExpChildAdd -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads gdtFolder from RecipeDatabase and adds folder nodes for rows with IsBatch True into
    ''' the given tree. Each node uses column 1 as Text and Name and column 0 (FolderID) as Tag, and
    ''' column 3 holds the parent folder ID, where 0 means root.
    ''' </summary>
    Public Sub ExpFolderAdd(ByVal treeviewName As TreeView)
        Try
            Dim stList As New List(Of DataRow)
            gdtFolder.Clear()
            db.GetDb(gdtFolder, "RecipeDatabase", "Folder")

            ' An empty Folder table is seeded with one root folder (parent 0, IsBatch True)
            ' captioned from StrBioCommand. Column 0 is not set here, so the table is saved and
            ' reloaded to read the stored row with its ID.
            If gdtFolder.Rows.Count = 0 Then
                Dim dr As DataRow = gdtFolder.NewRow
                dr(1) = LocRM.GetString("StrBioCommand")
                dr(2) = LocRM.GetString("StrBioCommand")
                dr(3) = 0
                dr(4) = True

                gdtFolder.Rows.Add(dr)
                db.UpdateDb(gdtFolder, "RecipeDatabase", "Folder")
                gdtFolder.Clear()
                db.GetDb(gdtFolder, "RecipeDatabase", "Folder")
            End If


            ' Rows are ordered by parent ID, not by depth, so a child can come before its parent.
            ' For example, folder 4 with parent 5 sorts ahead of folder 5 with parent 6.
            For Each tr As DataRow In gdtFolder.Select("IsBatch = 'True'", "ParentFolderID ASC")

                Dim trNodeChild As New TreeNode
                trNodeChild.Text = tr(1).ToString
                trNodeChild.Tag = tr(0).ToString
                trNodeChild.Name = tr(1).ToString
                If tr(3) = 0 Then
                    treeviewName.Nodes.Add(trNodeChild)
                Else
                    Dim xrow As DataRow() = gdtFolder.Select("FolderID = " & tr(3))
                    ' The parent is found by the parent folder's name from its own row together
                    ' with its ID, because folder names alone may repeat.
                    Dim parentNode As TreeNode = CType(FindParent(treeviewName, xrow(0)(1), CInt(tr(3))), TreeNode)
                    If Not Object.ReferenceEquals(parentNode, Nothing) Then
                        parentNode.Nodes.Add(trNodeChild)
                    Else
                        ' A folder whose parent node is not in the tree yet is deferred for the
                        ' retry passes below instead of being dropped.
                        stList.Add(tr)
                    End If
                End If
            Next tr

            ' Deferred folders are retried in repeated passes while any of them gets placed, so a
            ' parent deferred later in this list is placed before its children.
            Dim placed As Boolean = True
            ' Iterating a ToArray copy lets rows be removed from stList inside the loop. The loop
            ' stops after a pass places nothing, and any rows still deferred then get no node.
            While placed AndAlso stList.Count > 0
                placed = False
                For Each tr As DataRow In stList.ToArray()
                    Dim trNodeChild As New TreeNode
                    trNodeChild.Text = tr(1).ToString
                    trNodeChild.Tag = tr(0).ToString
                    trNodeChild.Name = tr(1).ToString
                    If tr(3) = 0 Then
                        treeviewName.Nodes.Add(trNodeChild)
                        stList.Remove(tr)
                        placed = True
                    Else
                        Dim xrow As DataRow() = gdtFolder.Select("FolderID = " & tr(3))
                        Dim parentNode As TreeNode = CType(FindParent(treeviewName, xrow(0)(1), CInt(tr(3))), TreeNode)
                        If Not Object.ReferenceEquals(parentNode, Nothing) Then
                            parentNode.Nodes.Add(trNodeChild)
                            stList.Remove(tr)
                            placed = True
                        End If
                    End If
                Next tr
            End While

        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.BatchExpFolderAdd -  " + ex.ToString)
        End Try
    End Sub


    'Find node parent with specific name
    Public Function FindParent(ByVal treeviewName As TreeView, ByVal ParentName As String, ByVal ParentID As Integer)
        Try
            ' Nodes.Find with True searches the whole tree by Name. Because several nodes can
            ' share a name, the Tag is also compared with the ID as text, and the first node that
            ' matches both is returned; otherwise the result is Nothing. The function has no
            ' declared return type, so callers cast the result with CType.
            For Each pnode As TreeNode In treeviewName.Nodes.Find(ParentName, True)
                If pnode.Tag = ParentID.ToString Then
                    Return pnode
                End If
            Next
            Return Nothing

        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.FindParent -  " + ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Full rebuild of the batch tree. Folders must be added before batches, since BatchExpChildAdd
    ''' attaches each batch to an existing folder node.
    ''' </summary>
    Public Sub BatchExplorerAdd()
        Try
            TreeViewBatch.Nodes.Clear()
            ExpFolderAdd(TreeViewBatch)

            Dim dt As New DataTable
            db.GetDb(dt, "RecipeDatabase", "Batch")

            For Each dr As DataRow In dt.Rows
                Dim se As New SqlInformation
                ' db.TroubleshootDb is checked with the batch name, and only batches reporting
                ' NoError are added, so a batch that fails this check is absent from the tree.
                se = db.TroubleshootDb(dr.Item("BatchName"), "Batch")

                If se.SqlError = SqlInformation.SqlExceptionType.NoError Then
                    BatchExpChildAdd(dr, False)
                End If
            Next

            ' Expands the first root so its folders and batches are visible straight after the
            ' rebuild.
            TreeViewBatch.Nodes(0).Expand()
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.BatchExplorerAdd -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a single batch found by name without clearing the tree. The name is quoted inside the
    ''' filter, and the first matching row is used. Passing True reads sub-items from RecipeDatabase
    ''' and expands the new node into view.
    ''' </summary>
    Public Sub BatchExplorerAdd(ByVal batchName As String)
        Try
            Dim dt As New DataTable
            db.GetDb(dt, "RecipeDatabase", "Batch")
            Dim dr As DataRow() = dt.Select("BatchName = '" & batchName & "'")

            BatchExpChildAdd(dr(0), True)
            TreeViewBatch.Nodes(0).Expand()
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.BatchExplorerNewAdd -  " + ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Starts the rename from each root node; the recursive getchild does the matching.
    ''' </summary>
    Public Sub RenameNode(ByVal tView As TreeView, ByVal OldName As String, ByVal NewName As String, ByVal batchName As String)
        Try
            For Each tNode As TreeNode In tView.Nodes
                getchild(tNode, OldName, NewName, batchName)
            Next
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.RenameNode -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Recursively renames nodes whose text equals OldName and whose grandparent's text equals
    ''' batchName, which means an item under a section of that batch. A matched node is renamed but
    ''' not searched further. This routine has no handler of its own, so its exceptions surface in
    ''' RenameNode's catch.
    ''' </summary>
    Public Sub getchild(ByVal parentnode As TreeNode, ByVal OldName As String, ByVal NewName As String, ByVal batchName As String)
        If parentnode.Nodes.Count > 0 Then
            For Each tNode As TreeNode In parentnode.Nodes
                If tNode.Text = OldName Then
                    If tNode.Parent.Parent.Text = batchName Then
                        tNode.Text = NewName
                    End If
                Else
                    getchild(tNode, OldName, NewName, batchName)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if every character is an ASCII letter, a digit (# in a Like pattern) or an
    ''' underscore. For example, "Batch_1" passes and "Batch-1" fails at the hyphen. An empty string
    ''' returns True because the loop never runs. The result is returned as Object, since no return
    ''' type is declared.
    ''' </summary>
    Public Function CheckAlphaNumeric(ByVal inputString As String)
        Dim AlphaNumericString As String
        Dim i As Integer

        For i = 1 To Len(inputString)
            AlphaNumericString = Mid(inputString, i, 1)

            Dim remainingString As String = Mid(inputString, i + 1, Len(inputString))

            If AlphaNumericString Like "[A-Z]" Or AlphaNumericString Like "[a-z]" Or
              AlphaNumericString Like "#" Or AlphaNumericString Like "_" Then

            Else
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Any value containing a comma is rejected before IsNumeric is asked, so "1,000" or "1,5"
    ''' returns False even where the culture would accept it. Otherwise IsNumeric decides.
    ''' </summary>
    Function IsThisNumeric(ByVal Value) As Boolean
        If InStr(Value, ",") <> 0 Then Return False
        Return IsNumeric(Value)
    End Function

    ''' <summary>
    ''' Shows a 100 by 100 form at 60 percent opacity, centered on screen. Show is non-modal, so the
    ''' method returns at once and keeps no reference to the form.
    ''' </summary>
    Private Sub CreateMyOpaqueForm()
        Try
            Dim F As New Form
            With F
                .Text = LocRM.GetString("StrAlarm")
                .BackColor = Color.AliceBlue
                .Opacity = 0.6
                .Size = New Size(100, 100)
                .StartPosition = FormStartPosition.CenterScreen
            End With
            F.Show()

        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.CreateMyOpaqueForm -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Arranges the open MDI child windows side by side horizontally.
    ''' </summary>
    Private Sub ToolStripMenuItemTitleHorizontal_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemTitleHorizontal.Click
        Try
            Me.LayoutMdi(MdiLayout.TileHorizontal)
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.ToolStripMenuItemTitleHorizontal_Click -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Arranges the open MDI child windows vertically.
    ''' </summary>
    Private Sub ToolStripMenuItemTitleVertical_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemTitleVertical.Click
        Try
            Me.LayoutMdi(MdiLayout.TileVertical)
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.ToolStripMenuItemTitleVertical_Click -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Closing the main form runs its normal close sequence, including any FormClosing handling.
    ''' </summary>
    Private Sub ToolStripMenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "ToolStripMenuItemExit_Click -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Cascades the open MDI child windows.
    ''' </summary>
    Private Sub ToolStripMenuItemCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCascade.Click
        Try
            Me.LayoutMdi(MdiLayout.Cascade)
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.ToolStripMenuItemCascade_Click -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the whole explorer tab control, not just the batch tab.
    ''' </summary>
    Private Sub ToolStripButtonBatchClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBatchClose.Click
        Try
            TabControlExplorer.Visible = False
        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.ToolStripButtonBatchClose_Click -   -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The ParentNotify handler is attached before the modal ShowDialog, so notifications raised
    ''' while the dialog is open reach ParentNotify_newBatch. It is removed and the dialog disposed
    ''' after it closes, so the main form holds no handler to a discarded dialog.
    ''' </summary>
    Private Sub ToolStripButtonNewBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewBatch.Click
        Try
            Dim newBatch As New NewBatch("RecipeDatabase", "Batch", errorLogger, culture, gbls)

            AddHandler newBatch.ParentNotify, AddressOf Me.ParentNotify_newBatch
            newBatch.StartPosition = FormStartPosition.CenterParent
            newBatch.ShowDialog()
            RemoveHandler newBatch.ParentNotify, AddressOf Me.ParentNotify_newBatch
            newBatch.Dispose()

        Catch ex As Exception
            errorLogger.LogEvent(LogFiles, EventViewer, "MainForm.ToolStripButtonNewBatch_Click -   -  " + ex.ToString)
        End Try
    End Sub

End Class
