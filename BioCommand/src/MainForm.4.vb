' Deletes batches, recipes and empty views from the two explorer trees, and decides which user
' groups may use the recipe and batch functions. The delete handler reads shared form state:
' newFolderTreeViewName says which tree was last used, and newFolderNode is the selected node.
' From these it removes a whole batch, marks a whole recipe as deleted, or removes an empty view
' under a batch or recipe. Each change loads a table through db.GetDb, edits rows in memory,
' writes the table back with db.UpdateDb, then rebuilds or prunes the tree. The access checks read
' the gbls security settings and deny access when they fail.
Imports System.IO.Ports
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Security.Cryptography

Imports VB2015 = Microsoft.VisualBasic
Imports BioCommand.CPTFunctions
Imports BioCommand.ProgramController
Imports BioCommand.dgvCollectionEditor_form
Imports BioCommand.dgvDirectEditor_form
Imports BioCommand.frmMain
Imports BioCommand.frmMain.globalDB

Imports BioCommand.SelLoops
Imports BioCommand.PausePhase_form
Imports BioCommand.frmTimer
Imports BioCommand.frmMenu
Imports BioCommand.frmSynoptic

Imports BioCommand.ProgramView
Imports System.ComponentModel.Design
Imports BioCommand.dataLogging
Imports BioCommand.frmSplash
Imports BioCommand.historyBatch
Imports NbsEventLogger


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Utility Methods - Batch"
    ''' <summary>
    ''' The node's shape picks the action. A node tagged "Batch" is a whole batch or recipe. Any
    ''' other node is a view: its parent is the category (Trend, Synoptic or Program) and its
    ''' grandparent is the batch or recipe. Any exception is only logged, including a filter that
    ''' matches no row, where rows(0) is then read.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim sbatchname As String
        Try
            Dim dtb As New DataTable

            ' Only the value "Batch" selects the batch explorer; every other value is handled as
            ' the recipe explorer.
            If newFolderTreeViewName = "Batch" Then

                If newFolderNode.Tag = "Batch" Then
                    sbatchname = newFolderNode.Text
                    Dim batchTable As New DataTable
                    Dim runningBatchTable As New DataTable
                    Dim rows As DataRow()
                    Dim runRows As DataRow()

                    db.GetDb(batchTable, "RecipeDatabase", "Batch")

                    db.GetDb(runningBatchTable, "RecipeDatabase", "RunningBatches")

                    ' Single quotes are doubled so a name with an apostrophe still forms a valid
                    ' DataTable filter, e.g. O'Neil becomes 'O''Neil'.
                    rows = batchTable.Select("BatchName = '" & sbatchname.Replace("'", "''") & "'")
                    runRows = runningBatchTable.Select("BatchName = '" & sbatchname.Replace("'", "''") & "'")
                    ' A batch listed in RunningBatches is refused before the user is asked to
                    ' confirm.
                    If runRows.Length > 0 Then
                        MsgBox("Running batch cannot be deleted.", MsgBoxStyle.Information)
                    ElseIf MsgBox("Are you sure you want to delete Batch - '" & sbatchname & "'", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                        ' Only the first matching row is marked deleted; the delete reaches the
                        ' store when UpdateDb writes the table back.
                        rows(0).Delete()

                        db.UpdateDb(batchTable, "RecipeDatabase", "Batch")

                        ' Runs only after the Batch row has been written, and takes the batch name
                        ' rather than a row.
                        db.DatabaseBatchDelete(sbatchname)

                        ' Refresh Treeview
                        Call BatchExplorerAdd()

                        ' Mark Running batch names
                        For Each batchdr As DataRow In runningBatchTable.Rows
                            ' A failure while marking one running batch is swallowed so the
                            ' remaining batches are still marked.
                            Try
                                ' The running-batch highlight (image 12, yellow-green background)
                                ' is reapplied after the refresh. Find matches node keys at every
                                ' depth, so Text and Tag are checked as well to skip non-batch
                                ' nodes that share the name.
                                Dim foundNodes() As TreeNode = Me.TreeViewBatch.Nodes.Find(batchdr("BatchName"), True)
                                For Each newNode As TreeNode In foundNodes
                                    If newNode.Text = batchdr("BatchName") And newNode.Tag = "Batch" Then
                                        newNode.SelectedImageIndex = 12
                                        newNode.ImageIndex = 12
                                        newNode.BackColor = Color.GreenYellow
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        Next
                    End If

                Else
                    ' View nodes sit two levels below their batch. Batch views are loaded with the
                    ' batch name in the slot where the recipe branch passes "RecipeDatabase".
                    sbatchname = newFolderNode.Parent.Parent.Text
                    Dim explorertype As String = newFolderNode.Parent.Text

                    ' Category labels are compared with localized resource strings, so the tree
                    ' labels must come from the same strings.
                    If explorertype = LocRM.GetString("StrTrend") Then
                        Dim rows As DataRow()
                        db.GetDb(dtb, sbatchname, "Trend")
                        rows = dtb.Select("TrendViewName = '" & newFolderNode.Text.Replace("'", "''") & "'")
                        ' More than one row for the view name means the view still has content. A
                        ' lone row is deleted only if it is the placeholder: TrendPos 8 for
                        ' trends, Element "View" for synoptic and program views. A lone row that
                        ' is not a placeholder leaves the node as it is, with no message.
                        If rows.Length > 1 Then
                            MsgBox("Selected Trend View Can not be deleted, only empty views can be deleted.", , "Trend View")
                        ElseIf rows(0)("TrendPos") = 8 Then
                            rows(0).Delete()

                            db.UpdateDb(dtb, sbatchname, "Trend")

                            ' Only this node is dropped from the tree; the explorer is not
                            ' rebuilt.
                            newFolderNode.Remove()
                        End If
                    ElseIf explorertype = LocRM.GetString("StrSynoptic") Then
                        Dim rows As DataRow()
                        db.GetDb(dtb, sbatchname, "Synoptic")
                        rows = dtb.Select("SynopticViewName = '" & newFolderNode.Text.Replace("'", "''") & "'")
                        If rows.Length > 1 Then
                            MsgBox("Selected Synoptic View Can not be deleted, only empty views can be deleted.", , "Synoptic View")
                        ElseIf rows(0)("Element").ToString() = "View" Then
                            rows(0).Delete()

                            db.UpdateDb(dtb, sbatchname, "Synoptic")

                            newFolderNode.Remove()
                        End If
                    ElseIf explorertype = LocRM.GetString("StrProgram") Then
                        Dim rows As DataRow()
                        db.GetDb(dtb, sbatchname, "Program")
                        rows = dtb.Select("ProgramViewName = '" & newFolderNode.Text.Replace("'", "''") & "'")
                        If rows.Length > 1 Then
                            MsgBox("Selected Program View Can not be deleted, only empty views can be deleted.", , "Program View")
                        ElseIf rows(0)("Element").ToString() = "View" Then
                            rows(0).Delete()

                            db.UpdateDb(dtb, sbatchname, "Program")

                            newFolderNode.Remove()
                        End If
                    End If

                End If
            Else
                ' Recipe nodes carry the same "Batch" tag as batch nodes.
                If (newFolderNode.Tag) = "Batch" Then
                    sbatchname = newFolderNode.Text
                    If MsgBox("Are you sure you want to delete Recipe - '" & sbatchname & "'", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Dim recipeTable As New DataTable
                        Dim rows As DataRow()
                        db.GetDb(recipeTable, "RecipeDatabase", "Recipe")
                        rows = recipeTable.Select("RecipeName = '" & sbatchname.Replace("'", "''") & "'")
                        ' The recipe row is kept, not deleted. Column 2 becomes "Recipe Deleted"
                        ' and column 1 gets a random 40-character string, then RecipeExplorerAdd
                        ' rebuilds the tree. Unlike batches, there is no running check.
                        rows(0).Item(2) = "Recipe Deleted"
                        rows(0).Item(1) = RandomString(40, True)
                        db.UpdateDb(recipeTable, "RecipeDatabase", "Recipe")
                        Call RecipeExplorerAdd()
                    End If
                Else
                    sbatchname = newFolderNode.Parent.Parent.Text
                    ' The recipe name is turned into its RecipeID from the first row GetRecipeID
                    ' returns. Recipe views live in shared RecipeDatabase tables and are loaded
                    ' and saved by that ID.
                    Dim sbatchid As Decimal = CType(GetRecipeID(sbatchname), DataRow())(0)("RecipeID")
                    Dim explorertype As String = newFolderNode.Parent.Text

                    If explorertype = LocRM.GetString("StrTrend") Then
                        Dim rows As DataRow()
                        db.GetDb(sbatchid, dtb, "RecipeDatabase", "Trend")
                        rows = dtb.Select("TrendViewName = '" & newFolderNode.Text.Replace("'", "''") & "'")
                        If rows.Length > 1 Then
                            MsgBox("Selected Trend View Can not be deleted, only empty views can be deleted.", , "Trend View")
                        ElseIf rows(0)("TrendPos") = 8 Then
                            rows(0).Delete()

                            db.UpdateDb(sbatchid, dtb, "RecipeDatabase", "Trend")

                            newFolderNode.Remove()
                        End If
                    ElseIf explorertype = LocRM.GetString("StrSynoptic") Then
                        Dim rows As DataRow()
                        db.GetDb(sbatchid, dtb, "RecipeDatabase", "Synoptic")
                        rows = dtb.Select("SynopticViewName = '" & newFolderNode.Text.Replace("'", "''") & "'")
                        If rows.Length > 1 Then
                            MsgBox("Selected Synoptic View Can not be deleted, only empty views can be deleted.", , "Synoptic View")
                        ElseIf rows(0)("Element").ToString() = "View" Then
                            rows(0).Delete()
                            db.UpdateDb(sbatchid, dtb, "RecipeDatabase", "Synoptic")
                            newFolderNode.Remove()
                        End If
                    ElseIf explorertype = LocRM.GetString("StrProgram") Then
                        Dim rows As DataRow()
                        db.GetDb(sbatchid, dtb, "RecipeDatabase", "Program")
                        rows = dtb.Select("ProgramViewName = '" & newFolderNode.Text.Replace("'", "''") & "'")
                        If rows.Length > 1 Then
                            MsgBox("Selected Program View Can not be deleted, only empty views can be deleted.", , "Program View")
                        ElseIf rows(0)("Element").ToString() = "View" Then
                            rows(0).Delete()
                            db.UpdateDb(sbatchid, dtb, "RecipeDatabase", "Program")
                            newFolderNode.Remove()
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' The full exception text goes to both the event and debug targets; the user sees no
            ' message.
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventAndDebug, "MainForm.DeleteToolStripMenuItem_Click -  " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Grants access whenever security is off. With security on, only the administrator and
    ''' supervisor groups pass, so operators are refused recipe work. No return type is declared, so
    ''' the Boolean comes back as an Object.
    ''' </summary>
    Private Function HasAccess_Recipe()
        Try
            If gbls.SecurityEnabled Then
                If gbls.UserGroup = LocRM.GetString("StrBioCommandAdministrator") Then
                    Return True
                ElseIf gbls.UserGroup = LocRM.GetString("StrBioCommandSupervisor") Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventAndDebug, "MainForm.HasAccess_Recipe -  " & ex.ToString)
            ' An error while reading the security settings counts as no access.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True whenever security is off; with security on, every BioCommand group may work
    ''' the batch screens (operators run batches), a user in no group may not.
    ''' </summary>
    Private Function HasAccess_Batch()
        Try
            If gbls.SecurityEnabled Then
                Select Case gbls.UserGroup
                    ' Each group name is fetched again from LocRM on every call and compared with
                    ' the user's group as text.
                    Case LocRM.GetString("StrBioCommandAdministrator"), LocRM.GetString("StrBioCommandSupervisor"), LocRM.GetString("StrBioCommandOperator")
                        Return True
                    Case Else
                        Return False
                End Select
            Else
                Return True
            End If
        Catch ex As Exception
            ' As with recipes, an error while checking denies batch access.
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.EventAndDebug, "MainForm.HasAccess_Batch -  " & ex.ToString)
            Return False
        End Try

    End Function

#End Region

End Class
