' Copies a stored batch into the recipe database as a new recipe, under a name and folder chosen
' on this form. When the name box loses focus, the name is checked and compared against existing
' recipes, and only a free name enables Save. Save needs a batch node to be picked and then runs
' the copy. The copy inserts the recipe row and then equipment, loops, alarms, trends, synoptics,
' programs, batch views and emails, in that order, because later tables refer to IDs created by
' earlier ones. Three pairs of parallel arrays carry the old-to-new ID maps between these steps,
' and ParentNotify is raised once every step completes without an exception.
Imports NbsEventLogger

Public Class CopyBatchAsRecipe

    ''' <summary>
    ''' GetString calls without a culture argument read the current UI culture, which the
    ''' constructor sets before any lookup happens.
    ''' </summary>
    Dim LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(CopyBatchAsRecipe).Assembly)
    Private errorLogger As NbsEventLogger.NBSEventLogger

    ''' <summary>
    ''' Filled piece by piece by the description and name Leave handlers and by folder selection,
    ''' then passed whole to copyBatchToRecipe.
    ''' </summary>
    Private recipe As New DbSetup.Recipe
    Dim db As DbSetup.DatabaseSetup
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As EventArgs)
    Private gbls As GlobalVariables.GlobalVar
    ''' <summary>
    ''' Parent node for the New Folder context menu item; it is Nothing until TreeViewFolder_MouseUp
    ''' assigns a clicked node.
    ''' </summary>
    Dim selectedNode As TreeNode
    ''' <summary>
    ''' Each Old/New pair is parallel: index i holds a source ID and the ID of the copied row that
    ''' matched it, or 0 (the Decimal default) if no match was found. The Get* methods fill a pair,
    ''' and copyBatchToRecipe must call the method before any step that reads that pair.
    ''' </summary>
    Dim OldLoopIDList() As Decimal
    Dim NewLoopIDList() As Decimal
    Dim OldEquipmentIDList() As Decimal
    Dim NewEquipmentIDList() As Decimal
    Dim OldRecordIDList() As Decimal
    Dim NewRecordIDList() As Decimal

    Private Sub TextBoxDescription_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescription.Leave
        Try
            If TextBoxDescription.Text.Length > 0 Then
                ' Quotes are doubled for use inside a quoted SQL literal, e.g. it's becomes it''s;
                ' an empty box leaves the earlier description in place.
                recipe.Description = Replace(TextBoxDescription.Text, "'", "''")
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatchAsRecipe.TextBoxDescription_Leave -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TextBoxRecipeName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRecipeName.Leave
        Try
            If TextBoxRecipeName.Text.Length > 0 Then
                ' A rejected name is cleared and focus returns to the box, but Save keeps its
                ' current enabled state; ButtonSave_Click checks separately for an empty name.
                If MainForm.CheckAlphaNumeric(TextBoxRecipeName.Text) = False Then
                    MsgBox("Please enter alpha numeric characters with no spaces for Recipe Name, underscore is allowed", , "Copy Batch")
                    TextBoxRecipeName.Text = Nothing
                    TextBoxRecipeName.Focus()
                Else
                    recipe.RecipeName = TextBoxRecipeName.Text
                    Dim dt As New DataTable
                    ' The whole Recipe table is loaded and filtered in memory; at this point the
                    ' name has passed the alphanumeric check, so it contains no quote that could
                    ' break the filter string.
                    db.GetDb(dt, "RecipeDatabase", "Recipe")
                    If dt.Select("RecipeName = '" & recipe.RecipeName & "'").Length = 0 Then
                        ButtonSave.Enabled = True
                    Else
                        MsgBox(recipe.RecipeName & LocRM.GetString("StrRecipeExists"), , "Copy Batch")
                        TextBoxRecipeName.Text = Nothing
                        TextBoxRecipeName.Focus()
                    End If
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatchAsRecipe.TextBoxRecipeName_Leave -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TreeViewFolder_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFolder.AfterSelect
        Try
            ' Setting SelectedNode in the Load handler raises this event, so FolderID starts as
            ' the tag of the first folder node even if the user never clicks the tree.
            recipe.FolderID = e.Node.Tag
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatchAsRecipe.TreeViewFolder_AfterSelect -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try

            Dim batchName As String

            ' The checks run in order, and only a node with image index 14 is accepted as a batch
            ' source. The form closes after the copy whether or not it worked, because
            ' copyBatchToRecipe catches and reports its own errors.
            If TextBoxRecipeName.Text = Nothing Then
                MsgBox("Please enter Recipe Name", , "Copy Batch")
            ElseIf TreeViewBatch.SelectedNode Is Nothing Then
                MsgBox(LocRM.GetString("StrSelectbatchSource"), , "Copy Batch")
            ElseIf TreeViewBatch.SelectedNode.ImageIndex <> 14 Then
                MsgBox(LocRM.GetString("StrSelectbatchSource"), , "Copy Batch")
            Else

                batchName = TreeViewBatch.SelectedNode.Text
                Call copyBatchToRecipe(batchName, recipe)
                Me.Close()

            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatchAsRecipe.ButtonSave_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatchAsRecipe.ButtonCancel_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the loop ID map by pairing each source loop with the first new-recipe loop that has
    ''' the same AliasName. A source loop with no match keeps 0 in NewLoopIDList, so rows that refer
    ''' to it later keep their source loop ID.
    ''' </summary>
    Private Sub GetNewLoopID(ByVal batchName As String, ByVal NewRecipeID As Decimal)
        Try
            Dim OldLoopIDTable, NewLoopIDTable As New DataTable
            Dim i As Integer
            db.GetDb(False, OldLoopIDTable, batchName, DbSetup.DatabaseSetup.DatabaseTables.Loops.ToString)
            db.GetDb(NewRecipeID, NewLoopIDTable, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Loops.ToString)
            Array.Resize(OldLoopIDList, OldLoopIDTable.Rows.Count)
            Array.Resize(NewLoopIDList, OldLoopIDTable.Rows.Count)
            i = 0
            ' Unlike the equipment and program versions, a count mismatch here only warns, and the
            ' map is still built for every alias that matches.
            If OldLoopIDTable.Rows.Count <> NewLoopIDTable.Rows.Count Then
                MsgBox("All loops are not copied from source to destination")
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Warning, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatch.GetNewLoopID -  All loops are not copied from source to destination")
            End If
            For Each OldLoopRow As DataRow In OldLoopIDTable.Rows
                OldLoopIDList(i) = OldLoopRow.Item("LoopID")
                For Each NewLoopRow As DataRow In NewLoopIDTable.Rows
                    If OldLoopRow.Item("AliasName") = NewLoopRow.Item("AliasName") Then
                        NewLoopIDList(i) = NewLoopRow.Item("LoopID")
                        Exit For
                    End If
                Next
                i = i + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyRecipeToEdit.GetNewLoopID -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the program record ID map. A source program matches the first new program with the
    ''' same ProgramViewName and identical X1, Y1, X2 and Y2.
    ''' </summary>
    Private Sub GetNewRecordID(ByVal batchName As String, ByVal NewRecipeID As Decimal)
        Try
            Dim OldRecordIDTable, NewRecordIDTable As New DataTable
            Dim i As Integer
            db.GetDb(OldRecordIDTable, batchName, DbSetup.DatabaseSetup.DatabaseTables.Program.ToString)
            db.GetDb(NewRecipeID, NewRecordIDTable, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Program.ToString)
            Array.Resize(OldRecordIDList, OldRecordIDTable.Rows.Count)
            Array.Resize(NewRecordIDList, OldRecordIDTable.Rows.Count)
            i = 0
            '**********************************************************
            ' Identify problem
            '**********************************************************
            If OldRecordIDTable.Rows.Count <> NewRecordIDTable.Rows.Count Then
                MsgBox("Programs did not get copied over correctly")
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatch.GetNewRecordID -  Programs did not get copied over correctly")
                Exit Sub
            End If
            For Each OldRecordRow As DataRow In OldRecordIDTable.Rows
                OldRecordIDList(i) = OldRecordRow.Item("RecordID")
                For Each NewRecordRow As DataRow In NewRecordIDTable.Rows
                    ' VB And evaluates all five comparisons. Two programs with the same view name
                    ' but different coordinates still map separately; if all five values are
                    ' identical, both map to the first such new row.
                    If OldRecordRow.Item("ProgramViewName") = NewRecordRow.Item("ProgramViewName") And OldRecordRow.Item("X1") = NewRecordRow.Item("X1") And OldRecordRow.Item("Y1") = NewRecordRow.Item("Y1") And OldRecordRow.Item("X2") = NewRecordRow.Item("X2") And OldRecordRow.Item("Y2") = NewRecordRow.Item("Y2") Then
                        NewRecordIDList(i) = NewRecordRow.Item("RecordID")
                        Exit For
                    End If
                Next
                i = i + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyRecipeToEdit.GetNewRecordID -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the equipment ID map by EquipmentName, taking the first match. A count mismatch exits
    ''' early in the same way as the program version.
    ''' </summary>
    Private Sub GetNewEquipmentID(ByVal batchName As String, ByVal NewRecipeID As Decimal)
        Try

            Dim OldEquipmentIDTable, NewEquipmentIDTable As New DataTable
            Dim i As Integer

            db.GetDb(OldEquipmentIDTable, batchName, DbSetup.DatabaseSetup.DatabaseTables.Equipment.ToString)
            db.GetDb(NewRecipeID, NewEquipmentIDTable, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.Equipment.ToString)
            Array.Resize(OldEquipmentIDList, OldEquipmentIDTable.Rows.Count)
            Array.Resize(NewEquipmentIDList, OldEquipmentIDTable.Rows.Count)
            i = 0
            If OldEquipmentIDTable.Rows.Count <> NewEquipmentIDTable.Rows.Count Then
                MsgBox("All EquipmentIDs are not copied from source to destination")
                errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Warning, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatch.GetNewEquipmentID -  All EquipmentIDs are not copied from source to destination")
                Exit Sub
            End If

            For Each OldEquipmentRow As DataRow In OldEquipmentIDTable.Rows
                OldEquipmentIDList(i) = OldEquipmentRow.Item("EquipmentID")
                For Each NewEquipmentRow As DataRow In NewEquipmentIDTable.Rows
                    If OldEquipmentRow.Item("EquipmentName") = NewEquipmentRow.Item("EquipmentName") Then
                        NewEquipmentIDList(i) = NewEquipmentRow.Item("EquipmentID")
                        Exit For
                    End If
                Next
                i = i + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyRecipeToEdit.GetNewLoopID -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The recipe parameter shadows the form field of the same name. Each table is read from the
    ''' batch, given the new RecipeID and any remapped IDs, and added to RecipeDatabase.
    ''' </summary>
    Private Sub copyBatchToRecipe(ByVal batchName As String, ByVal recipe As DbSetup.Recipe)

        Try
            Dim dtProgram As DataTable
            Dim recipeRows As DataRow()
            Dim OldLoopNewLoopList As New ArrayList

            ' The timestamp, owner and UsedInBatch flag are set before insertion, because the row
            ' is written once and not updated afterward.
            recipe.DateTime = DateTime.Now
            recipe.Owner = gbls.UserName
            recipe.UsedInBatch = False
            db.AddDb(recipe, "RecipeDatabase", "Recipe")

            ' The new RecipeID is read back by name: the first column of the first returned row.
            ' This relies on the name having been found unused when it was entered.
            recipeRows = CType(MainForm.GetRecipeID(recipe.RecipeName), DataRow())
            recipe.RecipeID = recipeRows(0).Item(0)

            ' One ArrayList is reused for every table, so it is cleared before each read to keep
            ' rows from the previous table from being inserted again.
            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, batchName, "Equipment")
            For Each equipment As DbSetup.Equipment In OldLoopNewLoopList
                equipment.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Equipment")
            ' Must run after the equipment insert and before loops are read, because each loop's
            ' EquipmentID is translated through this map.
            GetNewEquipmentID(batchName, recipe.RecipeID)

            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, False, batchName, "Loops")
            For Each loop_ As DbSetup.Loops In OldLoopNewLoopList
                ' Linear search through the equipment map. For example, old {5, 9} and new {21,
                ' 22} turn EquipmentID 9 into 22; an ID not in the map is left unchanged.
                For i As Integer = 0 To OldEquipmentIDList.Length - 1
                    If OldEquipmentIDList(i) = loop_.EquipmentID Then
                        loop_.EquipmentID = NewEquipmentIDList(i)
                        Exit For
                    End If
                Next
                loop_.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Loops")
            ' The loop map must exist before alarms, trends, synoptics and programs, since all of
            ' them carry LoopID references.
            GetNewLoopID(batchName, recipe.RecipeID)

            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, batchName, "Alarm")
            For Each alarm As DbSetup.Alarm In OldLoopNewLoopList
                For i As Integer = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(i) = alarm.LoopID Then
                        alarm.LoopID = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                ' LoShutDownList is a comma-separated list of loop IDs. Each entry other than "0"
                ' or empty is converted with CDbl and replaced by its new loop ID, and entries
                ' with no match are kept. A non-numeric entry makes CDbl throw, which ends the
                ' copy in the outer Catch.
                If alarm.LoShutDownList <> Nothing Then
                    Dim NewShutDown() As String = Split(alarm.LoShutDownList, ",")
                    For i As Integer = 0 To NewShutDown.Length - 1
                        If NewShutDown(i) = "0" Or NewShutDown(i) = "" Then
                        Else
                            For j As Integer = 0 To OldLoopIDList.Length - 1
                                If NewShutDown(i) <> "" Then
                                    If OldLoopIDList(j) = CDbl(NewShutDown(i)) Then
                                        NewShutDown(i) = NewLoopIDList(j)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' The list is rebuilt with a leading "0," and without zero or empty entries.
                    ' With old loops {5, 9} mapped to {21, 22}, "0,5,9," splits to 0, 5, 9 and an
                    ' empty string and becomes "0,21,22,".
                    Dim ShutDownList As String = "0,"
                    For Each val As String In NewShutDown
                        If val = "0" Or val = "" Then
                        Else
                            ShutDownList &= val & ","
                        End If
                    Next
                    alarm.LoShutDownList = ShutDownList
                End If
                alarm.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Alarm")

            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, batchName, "Trend")
            ' Trends and synoptics get the same single LoopID translation as alarms; an unmatched
            ' LoopID keeps its source value.
            For Each trend As DbSetup.Trend In OldLoopNewLoopList
                For i As Integer = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(i) = trend.LoopID Then
                        trend.LoopID = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                trend.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Trend")

            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, batchName, "Synoptic")
            For Each synoptic As DbSetup.Synoptic In OldLoopNewLoopList
                For i As Integer = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(i) = synoptic.LoopID Then
                        synoptic.LoopID = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                synoptic.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Synoptic")

            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, batchName, "Program")
            ' LoopID1 and LoopID2 are translated independently, so either one may be remapped
            ' while the other keeps its source value.
            For Each program As DbSetup.Program In OldLoopNewLoopList
                For i As Integer = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(i) = program.LoopID1 Then
                        program.LoopID1 = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To OldLoopIDList.Length - 1
                    If OldLoopIDList(i) = program.LoopID2 Then
                        program.LoopID2 = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                program.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Program")
            ' Programs refer to other program records by RecordID, and those new IDs exist only
            ' after the insert above. So the map is built now, and the inserted rows are re-read
            ' and patched.
            GetNewRecordID(batchName, recipe.RecipeID)

            ' Columns 12 to 15 are addressed by position and hold program RecordIDs. Each is
            ' swapped through the record map on its own, and the changed table is written back
            ' with UpdateDb, so the column order of the Program table must stay as it is.
            dtProgram = New DataTable
            db.GetDb(recipe.RecipeID, dtProgram, "RecipeDatabase", "Program")
            For Each row As DataRow In dtProgram.Rows
                For i As Integer = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = row(12) Then
                        row(12) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = row(13) Then
                        row(13) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = row(14) Then
                        row(14) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To OldRecordIDList.Length - 1
                    If OldRecordIDList(i) = row(15) Then
                        row(15) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
            Next
            db.UpdateDb(recipe.RecipeID, dtProgram, "RecipeDatabase", "Program")

            OldLoopNewLoopList.Clear()
            ' Batch views and emails hold no loop or record references here, so only RecipeID is
            ' reassigned before insertion.
            db.GetDb(OldLoopNewLoopList, batchName, "BatchView")
            For Each batchView As DbSetup.BatchView In OldLoopNewLoopList
                batchView.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "BatchView")

            OldLoopNewLoopList.Clear()
            db.GetDb(OldLoopNewLoopList, batchName, "Email")
            For Each emailNode As DbSetup.Email In OldLoopNewLoopList
                emailNode.RecipeID = recipe.RecipeID
            Next
            db.AddDb(OldLoopNewLoopList, "RecipeDatabase", "Email")

            ' The event's sender is the new recipe name rather than the form, and the event args
            ' carry the operation label and the source batch name.
            Dim e As Global.BioCommand.ChildFormEventArgs = New Global.BioCommand.ChildFormEventArgs("Copy Batch", batchName, 0)
            RaiseEvent ParentNotify(recipe.RecipeName, e)

        Catch ex As Exception
            ' Any failure in any step lands here. It is logged and reported once, and ParentNotify
            ' is not raised.
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "CopyBatchAsRecipe.copyBatchToRecipe -  " & ex.ToString)
            MsgBox("The batch could not be copied as a recipe", , "Copy Batch")
        End Try
    End Sub


    Private Sub ToolStripMenuItemNewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNewFolder.Click
        ' Uses selectedNode, which the right-click handler set just before it showed this menu.
        MainForm.CreateNewFolder(selectedNode, TreeViewFolder)
    End Sub

    ''' <summary>
    ''' Fills the folder tree and then the batch tree, first with folders and then with batch nodes.
    ''' Selecting Nodes(0) needs at least one folder node; with an empty tree, the exception is
    ''' logged and the load stops there.
    ''' </summary>
    Private Sub CopyBatchAsRecipe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim dt As New DataTable

            db.GetDb(dt, "RecipeDatabase", "Batch")
            MainForm.ExpFolderAdd(TreeViewFolder)
            TreeViewFolder.SelectedNode = TreeViewFolder.Nodes(0)
            TreeViewFolder.Nodes(0).Expand()
            MainForm.ExpFolderAdd(TreeViewBatch)
            MainForm.BatchNodeAdd(TreeViewBatch)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "MainForm.CopyBatchAsRecipe_Load -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Setting CurrentUICulture changes the culture for the whole UI thread, not just this form,
    ''' and it affects every later LocRM lookup. gbl supplies the UserName recorded as the recipe
    ''' owner.
    ''' </summary>
    Public Sub New(ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        errorLogger = errorLog
        db = New DbSetup.DatabaseSetup(errorLogger)
        ' Add any initialization after the InitializeComponent() call.
        Threading.Thread.CurrentThread.CurrentUICulture = culture
        gbls = gbl
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The class style is assigned rather than combined with the base value, so it replaces
            ' any styles the base class set.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Unlike the context menu item, this uses the tree's own SelectedNode, so a folder
        ' selected with the keyboard also works as the parent.
        MainForm.CreateNewFolder(TreeViewFolder.SelectedNode, TreeViewFolder)
    End Sub


    Private Sub TreeViewFolder_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewFolder.MouseUp
        Try
            ' Right-clicking a node tagged as a batch node does nothing. Any other node becomes
            ' selectedNode, and the folder context menu opens at the click point.
            If e.Button = System.Windows.Forms.MouseButtons.Right = True Then
                Dim tn As System.Windows.Forms.TreeNode = TreeViewFolder.GetNodeAt(e.X, e.Y)
                If Not tn Is Nothing Then
                    If tn.Tag.ToString = "Batch" Or tn.Tag.ToString = "BatchNodes" Or tn.Tag.ToString = "BatchSubNodes" Or tn.Tag.ToString = "BatchSubNodesNew" Then
                        If selectedNode.Text <> tn.Text Then

                        End If
                    Else
                        selectedNode = tn
                        Me.ContextMenuStripTreeview.Show(TreeViewFolder, e.Location)
                    End If

                End If
            ElseIf e.Button = System.Windows.Forms.MouseButtons.Left = True Then
                Dim tn As System.Windows.Forms.TreeNode = TreeViewFolder.GetNodeAt(e.X, e.Y)
                If Not tn Is Nothing Then
                    ' The menu uses selectedNode, which is set only by mouse clicks, not by
                    ' keyboard selection.
                    selectedNode = tn
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.System, "RecipeWizardwithtabcontrol.TreeViewFolder_AfterSelect -  " & ex.ToString)
        End Try
    End Sub

End Class
