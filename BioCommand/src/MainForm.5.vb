' Handles the main form's recipe tree and its two auto-hiding side panels. A left click on a
' recipe tree node works out the recipe name, category and item from the node's position in the
' tree. It looks up the recipe row through GetRecipeID, then opens or focuses the matching MDI
' child form, keeping one Batches entry per recipe in rDict as the registry of open forms.
' Clicking a "new" item under synoptic, trend or program creates a uniquely named view and adds a
' tree node for it. The explorer tab control and the event log panel each show on hover or click,
' and a shared auto-hide toggle sets the flags and counters their handlers use.
Imports NbsEventLogger.NBSEventLogger
Imports NbsEventLogger
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Resources
Imports System.Globalization
Imports SelLoops

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Recipe Param"
    ''' <summary>
    ''' Sends a left click in the recipe tree to the form for the clicked item. The recipe name
    ''' comes from the node's ancestors and the category from the second level; for deeper nodes the
    ''' item comes from the clicked node itself. Any failure along the way, including a recipe name
    ''' with no row, is logged to file by the outer Catch and is not shown to the user.
    ''' </summary>
    Private Sub TreeViewRecipe_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewRecipe.NodeMouseClick
        'determine the type of node that was clicked
        Dim batchname As String
        ' Declared with upper bound 3, so it has four slots and Length is always 4. Slot 0 holds
        ' the recipe name, slot 1 the category text and slot 2 the item text; slot 2 stays Nothing
        ' when a category node itself is clicked.
        Dim argsArray(3) As String
        Dim naccessRecipe As Boolean
        Dim recipeID As Decimal
        Dim recipeUsed As Boolean


        Try
            ' Right and middle clicks do nothing here; they only fall through to clearing the
            ' selection at the end.
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Nodes with any other tag, such as the recipe root nodes, are ignored.
                If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                    'close all maximized batch screens
                    For Each f As Form In Me.MdiChildren
                        If f.WindowState = FormWindowState.Maximized Then
                            f.WindowState = FormWindowState.Normal
                        End If
                    Next


                    ' A BatchNode sits directly under the recipe node, so its parent text is the
                    ' recipe name. The sub-node tags sit one level deeper, so the recipe is the
                    ' grandparent and the parent is the category.
                    If e.Node.Tag = "BatchNode" Then
                        batchname = e.Node.Parent.Text
                        argsArray(0) = batchname
                        argsArray(1) = e.Node.Text
                    Else
                        batchname = e.Node.Parent.Parent.Text
                        argsArray(0) = batchname
                        argsArray(1) = e.Node.Parent.Text
                        argsArray(2) = e.Node.Text
                    End If


                    ' If no row has this recipe name, the array is empty and indexing (0) throws.
                    ' The click then ends in the outer Catch with nothing opened.
                    Dim rctSrchRowsResult() As DataRow = GetRecipeID(batchname)
                    ' Column 0 of the recipe row is read as the recipe ID used by every later
                    ' GetDb call. Column 3 is read as the flag saying the recipe is already used
                    ' in a batch.
                    recipeID = rctSrchRowsResult(0)(0)
                    recipeUsed = rctSrchRowsResult(0).Item(3)
                    ' naccessRecipe and recipeUsed together decide whether new views may be
                    ' created and whether the info and alarm forms open read-only.
                    naccessRecipe = HasAccess_Recipe()

                    ' rDict holds one Batches object per recipe name. It is created on the first
                    ' click for that recipe and reused afterwards to find forms already open.
                    ' RecipeUsedInBatch is set only at creation, so later clicks do not refresh
                    ' it.
                    If Not rDict.ContainsKey(batchname) Then

                        Dim batch As New Batches
                        batch.BatchName = batchname
                        rDict.Add(batchname, batch)
                        rDict(batchname).RecipeUsedInBatch = recipeUsed

                    End If

                    ' The cases compare against localized resource strings, so a case matches only
                    ' if the node texts were built from the same LocRM strings under the current
                    ' culture.
                    Select Case argsArray(1)
                        Case LocRM.GetString("StrRecipeInfo")
                            ' An existing RecipeInfo form is only focused. A new one is created,
                            ' hooked to ParentNotify_RecipeInfo, made an MDI child of this form
                            ' and shown.
                            If Not ReferenceEquals(rDict(batchname).RecipeInfo, Nothing) Then
                                rDict(batchname).RecipeInfo.Focus()
                            Else
                                rDict(batchname).RecipeInfo = New RecipeinfoFrm(batchname, errorLogger, culture, gbls)
                                AddHandler rDict(batchname).RecipeInfo.ParentNotify, AddressOf ParentNotify_RecipeInfo
                                rDict(batchname).RecipeInfo.MdiParent = Me
                                ' Either condition alone locks the form: no recipe access, or a
                                ' recipe already used in a batch.
                                If naccessRecipe = False Or recipeUsed = True Then
                                    rDict(batchname).RecipeInfo.ReadOnlyMode = True
                                End If
                                rDict(batchname).RecipeInfo.Show()
                            End If
                        Case LocRM.GetString("StrSynoptic")
                            ' Only sub-node clicks matter here; clicking the Synoptic category
                            ' node itself does nothing.
                            If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                                If argsArray.Length > 2 Then
                                    If argsArray(2) = LocRM.GetString("StrNewSynoptic") Then
                                        'open a new synoptic
                                        'create a synoptics entry in the recipe's db
                                        If Not recipeUsed And naccessRecipe Then
                                            Dim tempDt As New DataTable
                                            ' Loads the recipe's Synoptic table so the next ID and
                                            ' name are chosen against what is already stored.
                                            db.GetDb(recipeID, tempDt, "RecipeDatabase", "Synoptic")
                                            'get the max value of SynopticID
                                            Dim maxVal As Decimal = 0
                                            If tempDt.Rows.Count > 0 Then
                                                ' Compute returns an Object, which is converted to
                                                ' Decimal. An empty table skips this step, so the
                                                ' first synoptic gets ID 1.
                                                maxVal = tempDt.Compute("Max(SynopticID)", Nothing)
                                            End If
                                            ' Example: stored SynopticIDs 1, 2 and 5 give maxVal 6
                                            ' and a first candidate name of the localized Synoptic
                                            ' text followed by 6.
                                            maxVal = maxVal + 1
                                            'here need to make sure that the SynopticViewName is unique. If not unique will increment maxVal until unique
                                            Dim incr As Integer
                                            Dim synopticViewName As String = LocRM.GetString("StrSynoptic") & maxVal
                                            incr = 0
                                            ' The loop stops at the first suffix with no matching
                                            ' SynopticViewName row and no form already open in
                                            ' synopticViewDict under that name.
                                            Do While tempDt.Select("SynopticViewName = '" & synopticViewName & "'").Length > 0 OrElse (rDict(batchname).synopticViewDict IsNot Nothing AndAlso rDict(batchname).synopticViewDict.ContainsKey(synopticViewName))
                                                ' Example: if the name ending in 6 is taken, incr
                                                ' becomes 1 and the name ending in 7 is tried. Only
                                                ' the name moves; maxVal is unchanged, so the form
                                                ' still receives ID 6.
                                                incr = incr + 1
                                                synopticViewName = LocRM.GetString("StrSynoptic") & (maxVal + incr)
                                            Loop

                                            ' The form gets maxVal as its ID and the unique name
                                            ' as its view name.
                                            Dim sForm As New SynopticView.frmSynoptic(batchname, "Recipe", maxVal, errorLogger, synopticViewName)
                                            ' Add throws when synopticViewDict has not been
                                            ' created yet; the Catch then creates the dictionary
                                            ' and adds the form. The Finally wires the handlers
                                            ' and shows the form in both cases.
                                            Try
                                                rDict(batchname).synopticViewDict.Add(synopticViewName, sForm)
                                            Catch ex As Exception
                                                rDict(batchname).synopticViewDict = New Dictionary(Of String, SynopticView.frmSynoptic)
                                                rDict(batchname).synopticViewDict.Add(synopticViewName, sForm)
                                            Finally
                                                ' FormRenamed lets the form report a rename back
                                                ' through FormRenamed_RecipeSynoptic. This lookup
                                                ' needs one of the two Add calls to have succeeded;
                                                ' otherwise it throws and the outer Catch logs it.
                                                AddHandler rDict(batchname).synopticViewDict(synopticViewName).ParentNotify, AddressOf ParentNotify_RecipeSynoptic
                                                AddHandler rDict(batchname).synopticViewDict(synopticViewName).FormRenamed, AddressOf FormRenamed_RecipeSynoptic
                                                rDict(batchname).synopticViewDict(synopticViewName).MdiParent = Me
                                                rDict(batchname).synopticViewDict(synopticViewName).Show()
                                            End Try

                                            'add new synoptic to the treeview
                                            Dim newNode As New TreeNode
                                            newNode.Text = synopticViewName
                                            ' Image index 8 marks synoptic nodes; trends use 9 and
                                            ' programs 7 below.
                                            newNode.SelectedImageIndex = 8
                                            newNode.ImageIndex = 8
                                            ' Tagged BatchSubNode so that a later click on this
                                            ' node takes the branch that opens an existing
                                            ' synoptic instead of creating another.
                                            newNode.Tag = "BatchSubNode"

                                            ' Adding under e.Node.Parent places the new node
                                            ' beside the clicked "new" node, under the same
                                            ' category node.
                                            e.Node.Parent.Nodes.Add(newNode)
                                        End If
                                    Else
                                        Dim SynIndex As Integer = e.Node.Index
                                        Dim tempDt As New DataTable
                                        db.GetDb(recipeID, tempDt, "RecipeDatabase", "Synoptic")

                                        ' Single quotes in the name are doubled so it can sit
                                        ' inside the quoted filter expression. The matching row
                                        ' supplies the value passed when a form must be reopened.
                                        Dim synRows() As DataRow = tempDt.Select("SynopticViewName = '" & Replace(argsArray(2), "'", "''") & "'")

                                        Try
                                            ' The lookup throws when the dictionary is Nothing or
                                            ' has no entry for this name. That is how a closed or
                                            ' never-opened synoptic reaches the Catch below. An
                                            ' open form is focused unless it already has focus.
                                            If Not rDict(batchname).synopticViewDict(argsArray(2)).Focused Then
                                                rDict(batchname).synopticViewDict(argsArray(2)).Focus()
                                            End If
                                        Catch ex As Exception
                                            ' The second column of the matching Synoptic row is
                                            ' passed to the form. If no row matches, synRows(0)
                                            ' throws and the outer Catch logs it.
                                            Dim sForm As New SynopticView.frmSynoptic(batchname, "Recipe", synRows(0)(1), errorLogger)
                                            Try
                                                ' Uses the same create-on-Nothing pattern as a new
                                                ' synoptic, but keyed by the clicked node's text.
                                                rDict(batchname).synopticViewDict.Add(argsArray(2), sForm)
                                            Catch exc As Exception
                                                rDict(batchname).synopticViewDict = New Dictionary(Of String, SynopticView.frmSynoptic)
                                                rDict(batchname).synopticViewDict.Add(argsArray(2), sForm)
                                            Finally
                                                AddHandler rDict(batchname).synopticViewDict(argsArray(2)).ParentNotify, AddressOf ParentNotify_RecipeSynoptic
                                                rDict(batchname).synopticViewDict(argsArray(2)).MdiParent = Me
                                                rDict(batchname).synopticViewDict(argsArray(2)).Show()
                                            End Try
                                        End Try
                                    End If
                                End If
                            End If
                        ' Only the setup item under Alarms opens a form. Clicking the Alarms node
                        ' itself leaves argsArray(2) as Nothing, which does not equal the setup
                        ' text.
                        Case LocRM.GetString("StrAlarms")
                            If argsArray.Length > 2 Then
                                If argsArray(2) = LocRM.GetString("StrAlarmsSetup") Then
                                    ' One alarm setup form per recipe, reused while it is held in
                                    ' rDict. New ones open in "Recipe" mode and follow the same
                                    ' read-only rule as the info form.
                                    If Not ReferenceEquals(rDict(batchname).AlarmSetup, Nothing) Then
                                        rDict(batchname).AlarmSetup.Focus()
                                    Else
                                        rDict(batchname).AlarmSetup = New AlarmSetupFrm(batchname, "Recipe", errorLogger, culture, gbls)
                                        AddHandler rDict(batchname).AlarmSetup.ParentNotify, AddressOf ParentNotify_RecipeAlarmSetup
                                        rDict(batchname).AlarmSetup.MdiParent = Me
                                        If naccessRecipe = False Or recipeUsed = True Then
                                            rDict(batchname).AlarmSetup.ReadOnlyMode = True
                                        End If
                                        rDict(batchname).AlarmSetup.Show()
                                    End If
                                End If
                            End If
                        ' Trend handling mirrors the synoptic branch: the Trend table supplies the
                        ' next TrendID and the name check, image index 9 marks the node, and
                        ' existing trends are found through trendViewDict.
                        Case LocRM.GetString("StrTrend")
                            If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                                If argsArray.Length > 2 Then
                                    If argsArray(2) = LocRM.GetString("StrNewTrend") Then
                                        'open a new Trend
                                        'create a Trend entry in the recipe's db
                                        If Not recipeUsed And naccessRecipe Then
                                            Dim tempDt As New DataTable
                                            db.GetDb(recipeID, tempDt, "RecipeDatabase", "Trend")
                                            'get the max value of TrendID
                                            Dim maxVal As Decimal = 0
                                            If tempDt.Rows.Count > 0 Then
                                                ' Example: TrendIDs 3 and 4 give 4 here and maxVal 5
                                                ' after the increment below. An empty table leaves
                                                ' maxVal at 1.
                                                maxVal = tempDt.Compute("Max(TrendID)", Nothing)
                                            End If
                                            maxVal = maxVal + 1
                                            'here need to make sure that the TrendViewName is unique. If not unique will increment maxVal until unique
                                            Dim incr As Integer
                                            Dim TrendViewName As String = LocRM.GetString("StrTrend") & maxVal
                                            incr = 0
                                            ' The loop ends at the first TrendViewName not already
                                            ' in the Trend table nor used by an open trend form.
                                            Do While tempDt.Select("TrendViewName = '" & TrendViewName & "'").Length > 0 OrElse (rDict(batchname).trendViewDict IsNot Nothing AndAlso rDict(batchname).trendViewDict.ContainsKey(TrendViewName))
                                                incr = incr + 1
                                                ' Only the numeric suffix of the name advances; the
                                                ' frmTrend constructor still receives maxVal as its
                                                ' ID.
                                                TrendViewName = LocRM.GetString("StrTrend") & (maxVal + incr)
                                            Loop
                                            Dim tForm As New TrendView.frmTrend(batchname, "Recipe", maxVal, errorLogger, TrendViewName)
                                            Try
                                                ' Throws while trendViewDict is still Nothing, so
                                                ' the Catch creates it before adding. The Finally
                                                ' then wires ParentNotify and FormRenamed and shows
                                                ' the form.
                                                rDict(batchname).trendViewDict.Add(TrendViewName, tForm)
                                            Catch ex As Exception
                                                rDict(batchname).trendViewDict = New Dictionary(Of String, TrendView.frmTrend)
                                                rDict(batchname).trendViewDict.Add(TrendViewName, tForm)
                                            Finally
                                                AddHandler rDict(batchname).trendViewDict(TrendViewName).ParentNotify, AddressOf ParentNotify_RecipeTrend
                                                AddHandler rDict(batchname).trendViewDict(TrendViewName).FormRenamed, AddressOf FormRenamed_RecipeTrend
                                                rDict(batchname).trendViewDict(TrendViewName).MdiParent = Me
                                                rDict(batchname).trendViewDict(TrendViewName).Show()
                                            End Try

                                            'add new Trend to the treeview
                                            Dim newNode As New TreeNode
                                            newNode.Text = TrendViewName
                                            newNode.SelectedImageIndex = 9
                                            newNode.ImageIndex = 9
                                            newNode.Tag = "BatchSubNode"

                                            ' The new trend node joins the same category node as
                                            ' the clicked "new" node. Its BatchSubNode tag makes a
                                            ' later click open it instead of creating another.
                                            e.Node.Parent.Nodes.Add(newNode)
                                        End If
                                    Else
                                        Dim TrdIndex As Integer = e.Node.Index
                                        Dim tempDt As New DataTable
                                        db.GetDb(recipeID, tempDt, "RecipeDatabase", "Trend")

                                        ' Doubling single quotes keeps names containing an
                                        ' apostrophe valid inside the filter expression.
                                        Dim trdRows() As DataRow = tempDt.Select("TrendViewName = '" & Replace(argsArray(2), "'", "''") & "'")

                                        Try
                                            ' A missing dictionary or missing key throws here and
                                            ' sends control to the Catch. The Catch rebuilds the
                                            ' form from the second column of the matching Trend
                                            ' row.
                                            If Not rDict(batchname).trendViewDict(argsArray(2)).Focused Then
                                                rDict(batchname).trendViewDict(argsArray(2)).Focus()
                                            End If
                                        Catch ex As Exception
                                            Dim tForm As New TrendView.frmTrend(batchname, "Recipe", trdRows(0)(1), errorLogger)
                                            Try
                                                rDict(batchname).trendViewDict.Add(argsArray(2), tForm)
                                            Catch exc As Exception
                                                rDict(batchname).trendViewDict = New Dictionary(Of String, TrendView.frmTrend)
                                                rDict(batchname).trendViewDict.Add(argsArray(2), tForm)
                                            Finally
                                                AddHandler rDict(batchname).trendViewDict(argsArray(2)).ParentNotify, AddressOf ParentNotify_RecipeTrend
                                                rDict(batchname).trendViewDict(argsArray(2)).MdiParent = Me
                                                rDict(batchname).trendViewDict(argsArray(2)).Show()
                                            End Try
                                        End Try
                                    End If
                                End If
                            End If
                        ' Program handling follows the same pattern with the Program table,
                        ' ProgramID, image index 7 and ProgramViewDict. Program forms also receive
                        ' gbls.
                        Case LocRM.GetString("StrProgram")
                            If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                                If argsArray.Length > 2 Then
                                    If argsArray(2) = LocRM.GetString("StrNewProgram") Then
                                        'open a new Program
                                        'create a Program entry in the recipe's db
                                        If Not recipeUsed And naccessRecipe Then
                                            Dim tempDt As New DataTable
                                            db.GetDb(recipeID, tempDt, "RecipeDatabase", "Program")
                                            'get the max value of ProgramID
                                            Dim maxVal As Decimal = 0
                                            If tempDt.Rows.Count > 0 Then
                                                ' An empty Program table skips Compute, so the first
                                                ' program is numbered 1.
                                                maxVal = tempDt.Compute("Max(ProgramID)", Nothing)
                                            End If
                                            maxVal = maxVal + 1
                                            'here need to make sure that the ProgramViewName is unique. If not unique will increment maxVal until unique
                                            Dim incr As Integer
                                            Dim ProgramViewName As String = LocRM.GetString("StrProgram") & maxVal
                                            incr = 0
                                            ' The loop ends at the first ProgramViewName not
                                            ' already in the Program table nor used by an open
                                            ' program form.
                                            Do While tempDt.Select("ProgramViewName = '" & ProgramViewName & "'").Length > 0 OrElse (rDict(batchname).ProgramViewDict IsNot Nothing AndAlso rDict(batchname).ProgramViewDict.ContainsKey(ProgramViewName))
                                                incr = incr + 1
                                                ' Example: if the name ending in 4 exists in the
                                                ' table or in ProgramViewDict, the name ending in 5
                                                ' is tried next while maxVal stays 4.
                                                ProgramViewName = LocRM.GetString("StrProgram") & (maxVal + incr)
                                            Loop
                                            ' Unlike the synoptic and trend forms, frmProgram also
                                            ' takes gbls. Its ID is maxVal, not maxVal plus incr.
                                            Dim PForm As New ProgramView.frmProgram(batchname, "Recipe", maxVal, errorLogger, ProgramViewName, gbls)
                                            Try
                                                ' Add fails while ProgramViewDict is Nothing; the
                                                ' Catch then creates the dictionary. The Finally
                                                ' hooks ParentNotify_RecipeProgram and
                                                ' FormRenamed_RecipeProgram and shows the form.
                                                rDict(batchname).ProgramViewDict.Add(ProgramViewName, PForm)
                                            Catch ex As Exception
                                                rDict(batchname).ProgramViewDict = New Dictionary(Of String, ProgramView.frmProgram)
                                                rDict(batchname).ProgramViewDict.Add(ProgramViewName, PForm)
                                            Finally
                                                AddHandler rDict(batchname).ProgramViewDict(ProgramViewName).ParentNotify, AddressOf ParentNotify_RecipeProgram
                                                AddHandler rDict(batchname).ProgramViewDict(ProgramViewName).FormRenamed, AddressOf FormRenamed_RecipeProgram
                                                rDict(batchname).ProgramViewDict(ProgramViewName).MdiParent = Me
                                                rDict(batchname).ProgramViewDict(ProgramViewName).Show()
                                            End Try

                                            'add new Program to the treeview
                                            Dim newNode As New TreeNode
                                            newNode.Text = ProgramViewName
                                            newNode.SelectedImageIndex = 7
                                            newNode.ImageIndex = 7
                                            newNode.Tag = "BatchSubNode"

                                            ' Placed beside the clicked "new" node and tagged
                                            ' BatchSubNode, so a later click opens this program
                                            ' instead of creating another.
                                            e.Node.Parent.Nodes.Add(newNode)
                                        End If
                                    Else
                                        Dim PrgIndex As Integer = e.Node.Index
                                        Dim tempDt As New DataTable
                                        db.GetDb(recipeID, tempDt, "RecipeDatabase", "Program")

                                        Dim PrgRows() As DataRow = tempDt.Select("ProgramViewName = '" & Replace(argsArray(2), "'", "''") & "'")

                                        Try
                                            ' An open program form is focused. A missing
                                            ' dictionary or key falls through to recreating the
                                            ' form from the second column of the matching Program
                                            ' row.
                                            If Not rDict(batchname).ProgramViewDict(argsArray(2)).Focused Then
                                                rDict(batchname).ProgramViewDict(argsArray(2)).Focus()
                                            End If
                                        Catch ex As Exception
                                            ' If the filter matched no row, PrgRows(0) throws and
                                            ' the outer Catch logs the click as failed.
                                            Dim PForm As New ProgramView.frmProgram(batchname, "Recipe", PrgRows(0)(1), errorLogger, gbls)
                                            Try
                                                rDict(batchname).ProgramViewDict.Add(argsArray(2), PForm)
                                            Catch exc As Exception
                                                rDict(batchname).ProgramViewDict = New Dictionary(Of String, ProgramView.frmProgram)
                                                rDict(batchname).ProgramViewDict.Add(argsArray(2), PForm)
                                            Finally
                                                AddHandler rDict(batchname).ProgramViewDict(argsArray(2)).ParentNotify, AddressOf ParentNotify_RecipeProgram
                                                rDict(batchname).ProgramViewDict(argsArray(2)).MdiParent = Me
                                                rDict(batchname).ProgramViewDict(argsArray(2)).Show()
                                            End Try
                                        End Try
                                    End If

                                End If
                            End If

                        Case LocRM.GetString("StrLoops")
                            ' The loops form is one per recipe like the info form. It opens with
                            ' no read-only check, whatever the access or batch use.
                            If Not ReferenceEquals(rDict(batchname).LoopFrm, Nothing) Then
                                rDict(batchname).LoopFrm.Focus()
                            Else
                                rDict(batchname).LoopFrm = New frmSelLoops(batchname, "Recipe", errorLogger)
                                AddHandler rDict(batchname).LoopFrm.ParentNotify, AddressOf ParentNotify_RecipeLoops
                                rDict(batchname).LoopFrm.MdiParent = Me
                                rDict(batchname).LoopFrm.Show()
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception
            ' Every failure in the handler, from a missing recipe row to a failed form
            ' constructor, is logged to file with the method name, and the click is otherwise
            ' dropped.
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.TreeViewRecipe_NodeMouseClick -  " & ex.ToString)
        End Try
        ' Runs after the Try block in every case, so no node remains selected after any click,
        ' whether it opened a form, failed or was not a left click.
        TreeViewRecipe.SelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object. The value is the DataRow array from
    ''' Select, empty when no recipe has that name. Each call reads the whole Recipe table and
    ''' filters it in memory.
    ''' </summary>
    Public Function GetRecipeID(ByVal recipename As String)
        Dim recipeDt As New DataTable
        db.GetDb(recipeDt, "RecipeDatabase", "Recipe")
        ' Doubled single quotes keep names with apostrophes valid inside the quoted filter.
        ' Callers index the first row directly.
        GetRecipeID = recipeDt.Select("RecipeName = '" & Replace(recipename, "'", "''") & "'")
    End Function

#End Region

#Region "Explorer"

    ''' <summary>
    ''' Moving over the explorer button shows the tab control and resets ExplorerMouseLeave to 0.
    ''' The click handler below shows it the same way without touching the counter.
    ''' </summary>
    Private Sub ToolStripButtonExplorer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripButtonExplorer.MouseMove
        Try
            ExplorerMouseLeave = 0
            TabControlExplorer.Visible = True
            TabControlExplorer.Focus()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.ToolStripButtonExplorer_MouseMove -   -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripButtonExplorer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonExplorer.Click
        Try
            TabControlExplorer.Visible = True
            TabControlExplorer.Focus()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.ToolStripButtonExplorer_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TabControlExplorer_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlExplorer.MouseEnter
        Try
            ' With auto-hide on, entering the tab control gives it focus; leaving it moves focus
            ' to ToolStrip2.
            If autoHideExplorer Then
                TabControlExplorer.Focus()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.TabControlExplorer_MouseEnter -   -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TabControlExplorer_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlExplorer.MouseLeave
        Try
            If autoHideExplorer Then
                ' Focus moves to ToolStrip2 so the tab control loses focus when the pointer leaves
                ' it.
                ToolStrip2.Focus()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.TabControlExplorer_MouseLeave -   -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TabPageBatch_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPageBatch.MouseHover
        Try
            ' Hovering over the batch tab page with auto-hide on resets ExplorerMouseLeave to 0,
            ' the same value the button's MouseMove sets.
            If autoHideExplorer Then
                ExplorerMouseLeave = 0
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.TabPageBatch_MouseHover -   -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both the batch and recipe auto-hide buttons. Their images therefore
    ''' always change together, and autoHideExplorer toggles on either click.
    ''' </summary>
    Private Sub ToolStripButtonBatchAutoHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBatchAutoHide.Click, ToolStripButtonRecipeAutoHide.Click
        Try
            If autoHideExplorer = False Then
                ' Turning auto-hide on shows the explorer tool strip, sets ExplorerMouseLeave to 1
                ' and moves focus to ToolStrip2.
                ToolStripButtonBatchAutoHide.Image = My.Resources.DockPaneCaption_AutoHideYes
                ToolStripButtonRecipeAutoHide.Image = My.Resources.DockPaneCaption_AutoHideYes
                autoHideExplorer = True
                ToolStripExplorer.Visible = True
                ExplorerMouseLeave = 1
                ToolStrip2.Focus()
            Else
                ' Turning auto-hide off sets ExplorerMouseLeave to -1, hides the explorer tool
                ' strip and leaves the tab control visible.
                ExplorerMouseLeave = -1
                ToolStripButtonBatchAutoHide.Image = My.Resources.DockPaneCaption_AutoHideNo
                ToolStripButtonRecipeAutoHide.Image = My.Resources.DockPaneCaption_AutoHideNo
                autoHideExplorer = False
                ToolStripExplorer.Visible = False
                TabControlExplorer.Visible = True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.ToolStripButtonBatchAutoHide_Click -   -  " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "Event Log"

    ''' <summary>
    ''' The event log panel follows the explorer pattern. Moving over the status label shows the
    ''' panel and resets EventLogMouseLeave to 0; clicking shows it without touching the counter.
    ''' </summary>
    Private Sub ToolStripStatusLabelEventLog_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripStatusLabelEventLog.MouseMove
        Try
            EventLogMouseLeave = 0
            PanelEventLog.Visible = True
            PanelEventLog.Focus()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.ToolStripStatusLabelEventLog_MouseMove -   -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripStatusLabelEventLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelEventLog.Click
        Try
            PanelEventLog.Visible = True
            PanelEventLog.Focus()
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.ToolStripStatusLabelEventLog_Click  -  " & ex.ToString)
        End Try
    End Sub

    Private Sub PanelEventLog_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelEventLog.MouseEnter
        Try
            ' The panel's enter, hover and leave handlers act only while autoHideEventLog is set.
            If autoHideEventLog Then
                PanelEventLog.Focus()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.PanelEventLog_MouseEnter -   -  " & ex.ToString)
        End Try
    End Sub

    Private Sub PanelEventLog_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelEventLog.MouseHover
        Try
            If autoHideEventLog Then
                ' Hovering keeps EventLogMouseLeave at 0 while the pointer stays over the panel.
                EventLogMouseLeave = 0
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.PanelEventLog_MouseHover -   -  " & ex.ToString)
        End Try
    End Sub

    Private Sub PanelEventLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelEventLog.MouseLeave
        Try
            If autoHideEventLog Then
                ' Leaving the panel moves focus to ToolStrip2, as the explorer's MouseLeave
                ' handler does.
                ToolStrip2.Focus()
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ErrorMsg, LogTargets.File, "MainForm.PanelEventLog_MouseLeave -  " & ex.ToString)
        End Try
    End Sub
#End Region

End Class
