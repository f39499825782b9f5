Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports NbsEventLogger.NBSEventLogger.LogType
Imports NbsEventLogger.NBSEventLogger.LogTargets
Imports System.Globalization
Imports System.Threading
Imports System.Resources
Imports DbSetup
Imports DbSetup.DatabaseSetup
Imports GlobalVariables
Imports GlobalVariables.GlobalVar
Public Class CopyRecipeToEdit
    Dim LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(CopyRecipeToEdit).Assembly)
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Dim recipe As New Recipe
    Dim db As DbSetup.DatabaseSetup
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As System.EventArgs)
    Private gbls As GlobalVariables.GlobalVar
    Dim selectedNode As TreeNode
    Dim OldLoopIDList() As Decimal
    Dim NewLoopIDList() As Decimal
    Dim OldEquipmentIDList() As Decimal
    Dim NewEquipmentIDList() As Decimal
    Dim OldRecordIDList() As Decimal
    Dim NewRecordIDList() As Decimal

    Private Sub TextBoxRecipeName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRecipeName.Leave
        Try
            Dim Rows() As DataRow
            ' Save is enabled only after a non-empty name passes the character check and matches
            ' no existing recipe. On a duplicate, the text is cleared so the empty-name check in
            ' Save catches it.
            If TextBoxRecipeName.Text.Length > 0 Then
                If MainForm.CheckAlphaNumeric(TextBoxRecipeName.Text) = False Then
                    MsgBox("Please enter alpha numeric characters with no spaces for recipe name, underscore is allowed.", MsgBoxStyle.OkOnly, "Recipe Wizard")
                    TextBoxRecipeName.Text = Nothing
                    TextBoxRecipeName.Focus()
                Else
                    recipe.RecipeName = TextBoxRecipeName.Text
                    Dim dt As New DataTable
                    db.GetDb(dt, "RecipeDatabase", "Recipe")
                    ' The name is placed inside a quoted filter expression, so it depends on
                    ' CheckAlphaNumeric having accepted it first.
                    Rows = dt.Select("RecipeName = '" + recipe.RecipeName + "'")
                    If Rows.Length = 0 Then
                        ButtonSave.Enabled = True
                    Else
                        MsgBox(recipe.RecipeName + " " + LocRM.GetString("StrRecipeExists"), MsgBoxStyle.OkOnly, "Copy Recipe")
                        TextBoxRecipeName.Text = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.TextBoxRecipeName_Leave -  " + ex.ToString)
        End Try
    End Sub

    Private Sub TextBoxDescription_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescription.Leave
        Try
            If TextBoxDescription.Text.Length > 0 Then
                ' Single quotes are doubled so the text can sit inside a quoted SQL literal. An
                ' empty box leaves any earlier description in place.
                recipe.Description = Replace(TextBoxDescription.Text, "'", "''")
            End If
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.TextBoxDescription_Leave -  " + ex.ToString)
        End Try
    End Sub
    Private Sub CopyRecipeToEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim dt As New DataTable
            db.GetDb(dt, "RecipeDatabase", "Recipe")
            MainForm.ExpFolderAdd(TreeViewFolder)
            ' Selecting the root raises AfterSelect, which sets FolderID, so a folder is set even
            ' if the user never clicks one.
            TreeViewFolder.SelectedNode = TreeViewFolder.Nodes(0)
            TreeViewFolder.Nodes(0).Expand()

            MainForm.ExpFolderAdd(TreeViewRecipe)
            MainForm.RecipeNodeAdd(TreeViewRecipe)

        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.CopyRecipeToEdit_Load -  " + ex.ToString)
        End Try
    End Sub
    Public Sub New(ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        errorLogger = errorLog
        db = New DbSetup.DatabaseSetup(errorLogger)
        ' This sets the UI culture for the whole thread, not just this form. It decides which
        ' language LocRM returns strings in.
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture
        gbls = gbl

    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try

            If TextBoxRecipeName.Text = Nothing Then
                MsgBox("Please enter a New Recipe Name", , "Copy Recipe")
            ElseIf TreeViewRecipe.SelectedNode Is Nothing Then
                MsgBox(LocRM.GetString("StrSelectRecipeSource"), , "Copy Recipe")
            ElseIf TreeViewRecipe.SelectedNode().ImageIndex <> 13 Then
                MsgBox(LocRM.GetString("StrSelectRecipeSource"), , "Copy Recipe")
            Else
                Dim recipesource As String
                recipesource = TreeViewRecipe.SelectedNode.Text
                CopyRecipe(recipesource, recipe)

            End If
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.ButtonSave_Click -  " + ex.ToString)
        End Try
    End Sub

    Private Sub TreeViewFolder_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFolder.AfterSelect
        Try
            ' The folder ID comes from the node Tag, so every folder node's Tag must convert to
            ' the FolderID type.
            recipe.FolderID = e.Node.Tag
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.TreeViewFolder_AfterSelect -  " + ex.ToString)
        End Try
    End Sub

    Private Sub GetNewLoopID(ByVal OldRecipeID As Decimal, ByVal NewRecipeID As Decimal)
        Try
            Dim OldRows() As DataRow
            Dim NewRows() As DataRow
            Dim dt As New DataTable
            db.GetDb(False, dt, "RecipeDatabase", DatabaseTables.Loops.ToString)
            OldRows = dt.Select("RecipeID = " & OldRecipeID)
            NewRows = dt.Select("RecipeID = " & NewRecipeID)
            ' When the counts differ, the method exits before resizing. The ID lists then keep
            ' whatever they held before this call, and callers use them as is.
            If OldRows.Length <> NewRows.Length Then
                MsgBox("All loops are not copied from source to destination")
                errorLogger.LogEvent(Information, FileOnly, "CopyRecipeToEdit.GetNewLoopID -  All loops are not copied from source to destination")
                Exit Sub
            End If
            Array.Resize(OldLoopIDList, OldRows.Length)
            Array.Resize(NewLoopIDList, OldRows.Length)
            Dim i As Integer = 0
            For Each oldrow As DataRow In OldRows
                ' Old and new loops are paired by AliasName, and the first match wins. If no new
                ' row matches, the entry keeps the Decimal default of 0.
                OldLoopIDList(i) = oldrow("LoopID")
                For Each newrow As DataRow In NewRows
                    If oldrow("AliasName") = newrow("AliasName") Then
                        NewLoopIDList(i) = newrow("LoopID")
                        Exit For
                    End If
                Next
                i = i + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.GetNewLoopID -  " + ex.ToString)
        End Try
    End Sub

    Private Sub GetNewEquipmentID(ByVal OldRecipeID As Decimal, ByVal NewRecipeID As Decimal)
        Try
            Dim OldRows() As DataRow
            Dim NewRows() As DataRow
            Dim dt As New DataTable
            db.GetDb(dt, "RecipeDatabase", DatabaseTables.Equipment.ToString)
            OldRows = dt.Select("RecipeID = " & OldRecipeID)
            NewRows = dt.Select("RecipeID = " & NewRecipeID)
            If OldRows.Length <> NewRows.Length Then
                MsgBox("All EquipmentIDs are not copied from source to destination")
                errorLogger.LogEvent(Information, FileOnly, "CopyRecipeToEdit.GetNewEquipmentID -  All EquipmentIDs are not copied from source to destination")
                Exit Sub
            End If
            Array.Resize(OldEquipmentIDList, OldRows.Length)
            Array.Resize(NewEquipmentIDList, OldRows.Length)
            Dim i As Integer = 0
            For Each oldrow As DataRow In OldRows
                OldEquipmentIDList(i) = oldrow("EquipmentID")
                For Each newrow As DataRow In NewRows
                    ' Equipment is paired by EquipmentName, and the first match wins. An unmatched
                    ' entry stays 0.
                    If oldrow("EquipmentName") = newrow("EquipmentName") Then
                        NewEquipmentIDList(i) = newrow("EquipmentID")
                        Exit For
                    End If
                Next
                i = i + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.GetNewLoopID -  " + ex.ToString)
        End Try
    End Sub
    Private Sub GetNewRecordID(ByVal OldRecipeID As Decimal, ByVal NewRecipeID As Decimal)
        Try
            Dim OldRows() As DataRow
            Dim NewRows() As DataRow
            Dim dt As New DataTable
            db.GetDb(dt, "RecipeDatabase", DatabaseTables.Program.ToString)
            OldRows = dt.Select("RecipeID = " & OldRecipeID)
            NewRows = dt.Select("RecipeID = " & NewRecipeID)
            If OldRows.Length <> NewRows.Length Then
                MsgBox("Programs did not get copied over correctly")
                errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.GetNewRecordID -  Programs did not get copied over correctly")
                Exit Sub
            End If
            Array.Resize(OldRecordIDList, OldRows.Length)
            Array.Resize(NewRecordIDList, OldRows.Length)
            Dim i As Integer = 0
            For Each oldrow As DataRow In OldRows
                OldRecordIDList(i) = oldrow("RecordID")
                For Each newrow As DataRow In NewRows
                    ' A program row matches only when its view name and all four coordinates are
                    ' equal, and the first match wins. An unmatched entry stays 0.
                    If oldrow("ProgramViewName") = newrow("ProgramViewName") And oldrow("X1") = newrow("X1") And oldrow("Y1") = newrow("Y1") And oldrow("X2") = newrow("X2") And oldrow("Y2") = newrow("Y2") Then
                        NewRecordIDList(i) = newrow("RecordID")
                        Exit For
                    End If
                Next
                i = i + 1
            Next
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.GetNewRecordID -  " + ex.ToString)
        End Try
    End Sub
    Private Sub CopyRecipe(ByVal RecipeName As String, ByVal recipe As Recipe)
        Try

            Dim RecipeID As Decimal
            ' The source recipe ID is read from the first column of the first row returned for the
            ' selected name. If no row comes back, this throws and the whole copy is skipped
            ' through the catch below.
            RecipeID = MainForm.GetRecipeID(RecipeName)(0).Item(0)
            Dim row As DataRow()
            'Create New Array List to hold objects for correspoding database tables
            Dim ArrList As New ArrayList()
            ' Set the date on the recipe configuration
            recipe.DateTime = DateTime.Now
            recipe.Owner = gbls.UserName
            recipe.UsedInBatch = False
            ' Add recipe information table to reciepe database
            db.AddDb(recipe, "RecipeDatabase", "Recipe")
            ' Get recipe ID for the new recipe name
            row = MainForm.GetRecipeID(recipe.RecipeName)
            ' The new ID is read back by name after the insert. This relies on the name being
            ' unique, which the Leave check on the name box enforces before Save is enabled.
            recipe.RecipeID = row(0).Item(0)

            Dim NewRecipeID As Decimal = recipe.RecipeID

            ' Get the object table (Equipment) from the old recipe copy the records with new recipe ID of new recipe
            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Equipment")
            ' Change the recipe ID in the Arraylist 
            For Each Equipment As Equipment In ArrList
                Equipment.RecipeID = recipe.RecipeID
            Next
            ' Add modified table to the recipe database
            db.AddDb(ArrList, "RecipeDatabase", "Equipment")
            ' Equipment must be inserted and mapped before loops, because each loop's EquipmentID
            ' is rewritten from these lists.
            GetNewEquipmentID(RecipeID, NewRecipeID)

            ' Get the object table (Loop) from the old recipe copy the records with new recipe ID of new recipe
            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Loops")
            ' Change the recipe ID in the Arraylist 
            For Each Loops As Loops In ArrList
                ' An EquipmentID with no match in the old list is left unchanged, so it still
                ' points at the source recipe's equipment.
                For i As Integer = 0 To (OldEquipmentIDList.Length - 1)
                    If OldEquipmentIDList(i) = Loops.EquipmentID Then
                        Loops.EquipmentID = NewEquipmentIDList(i)
                        Exit For
                    End If
                Next
                Loops.RecipeID = recipe.RecipeID
            Next
            ' Add modified table to the recipe database
            db.AddDb(ArrList, "RecipeDatabase", "Loops")
            ' Loops must be inserted and mapped before alarms, trends, synoptics and programs,
            ' because all of them carry LoopIDs rewritten from these lists.
            GetNewLoopID(RecipeID, NewRecipeID)
            ' Get the object table (Alarm) from the old recipe copy the records with new recipe ID of new recipe
            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Alarm")
            ' Change the recipe ID in the Arraylist 
            For Each Alarm As DbSetup.Alarm In ArrList
                For i As Integer = 0 To (OldLoopIDList.Length - 1)
                    If OldLoopIDList(i) = Alarm.LoopID Then
                        Alarm.LoopID = NewLoopIDList(i)
                        Exit For
                    End If
                Next


                If Alarm.LoShutDownList <> Nothing Then
                    Dim LoShutDownList() As String
                    Dim i As Integer
                    Dim newLoopList As String
                    ' LoShutDownList is a comma separated list of loop IDs. Entries of "0" or
                    ' blank are skipped, and each other entry is replaced by its new loop ID when
                    ' found, otherwise kept as is.
                    LoShutDownList = Split(Alarm.LoShutDownList, ",")
                    For i = 0 To LoShutDownList.Length - 1
                        If LoShutDownList(i) = "0" Or LoShutDownList(i) = "" Then

                        Else
                            For j = 0 To (OldLoopIDList.Length - 1)
                                If LoShutDownList(i) <> "" Then


                                    If OldLoopIDList(j) = LoShutDownList(i) Then
                                        LoShutDownList(i) = NewLoopIDList(j)
                                        Exit For
                                    End If
                                End If
                            Next


                        End If
                    Next
                    ' The list is rebuilt with a leading "0," and a trailing comma. For example,
                    ' "0,12,15," with loops 12→40 and 15→41 becomes "0,40,41,".
                    newLoopList = "0" + ","
                    For Each itm In LoShutDownList
                        If itm = "0" Or itm = "" Then
                        Else
                            newLoopList &= itm + ","

                        End If
                    Next
                    Alarm.LoShutDownList = newLoopList
                End If

                Alarm.RecipeID = recipe.RecipeID
            Next
            ' Add modified table to the recipe database
            db.AddDb(ArrList, "RecipeDatabase", "Alarm")

            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Trend")
            ' Change the recipe ID in the Arraylist 
            For Each Trend As DbSetup.Trend In ArrList
                For i As Integer = 0 To (OldLoopIDList.Length - 1)
                    If OldLoopIDList(i) = Trend.LoopID Then
                        Trend.LoopID = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                Trend.RecipeID = recipe.RecipeID
            Next
            ' Add modified table to the recipe database
            db.AddDb(ArrList, "RecipeDatabase", "Trend")

            ArrList.Clear()
            Dim dt As New DataTable

            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Synoptic")
            ' Change the recipe ID in the Arraylist 
            For Each Synoptic As DbSetup.Synoptic In ArrList
                For i As Integer = 0 To (OldLoopIDList.Length - 1)
                    If OldLoopIDList(i) = Synoptic.LoopID Then
                        Synoptic.LoopID = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                Synoptic.RecipeID = recipe.RecipeID

            Next
            ' Add modified table to the recipe database
            db.AddDb(ArrList, "RecipeDatabase", "Synoptic")

            ' Save the program view into the recipe database
            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Program")
            For Each Program As DbSetup.Program In ArrList
                For i As Integer = 0 To (OldLoopIDList.Length - 1)
                    If OldLoopIDList(i) = Program.LoopID1 Then
                        Program.LoopID1 = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To (OldLoopIDList.Length - 1)
                    If OldLoopIDList(i) = Program.LoopID2 Then
                        Program.LoopID2 = NewLoopIDList(i)
                        Exit For
                    End If
                Next
                Program.RecipeID = recipe.RecipeID
            Next

            db.AddDb(ArrList, "RecipeDatabase", "Program")
            ' Programs are inserted first and remapped in a second pass. Their columns 12 to 15
            ' hold RecordIDs of other program rows, and the new RecordIDs exist only after the
            ' insert.
            GetNewRecordID(RecipeID, NewRecipeID)
            Dim ProgramDataTable As New DataTable()
            db.GetDb(NewRecipeID, ProgramDataTable, "RecipeDatabase", "Program")

            ' Columns 12 to 15 are addressed by position, so the column order of the Program table
            ' must not change. A RecordID not found in the old list is written back unchanged.
            For Each orow As DataRow In ProgramDataTable.Rows
                For i As Integer = 0 To (OldRecordIDList.Length - 1)
                    If OldRecordIDList(i) = orow(12) Then
                        orow(12) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To (OldRecordIDList.Length - 1)
                    If OldRecordIDList(i) = orow(13) Then
                        orow(13) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To (OldRecordIDList.Length - 1)
                    If OldRecordIDList(i) = orow(14) Then
                        orow(14) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To (OldRecordIDList.Length - 1)
                    If OldRecordIDList(i) = orow(15) Then
                        orow(15) = NewRecordIDList(i)
                        Exit For
                    End If
                Next
            Next

            ' Only this UpdateDb stores the remapped references. Until it runs, the new program
            ' rows still point at the source recipe's records.
            db.UpdateDb(NewRecipeID, ProgramDataTable, "RecipeDatabase", "Program")

            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "BatchView")
            ' Batch views and e-mail settings hold no loop or equipment references here, so only
            ' their RecipeID is changed.
            For Each boschem As BatchView In ArrList
                boschem.RecipeID = recipe.RecipeID
            Next
            db.AddDb(ArrList, "RecipeDatabase", "BatchView")

            ArrList.Clear()
            db.GetDb(ArrList, RecipeID, "RecipeDatabase", "Email")
            For Each Email As Email In ArrList
                Email.RecipeID = recipe.RecipeID
            Next
            db.AddDb(ArrList, "RecipeDatabase", "Email")

            ' Add values to the argument
            Dim e As ChildFormEventArgs

            e = New ChildFormEventArgs("Copy Recipe", recipe.RecipeName, 0.0F)
            ' Raise an event to pass this argument
            RaiseEvent ParentNotify(recipe.RecipeName, e)

            Me.Close()

        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.CopyRecipe -  " + ex.ToString)
            MsgBox("The recipe could not be copied", , "Copy Recipe")
            ' Save waits for a name that the Leave check finds free again, so the recipe row
            ' already written is not saved a second time under the same name.
            ButtonSave.Enabled = False
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "CopyRecipeToEdit.ButtonCancel_Click -  " + ex.ToString)
        End Try
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Const CS_DBLCLKS As Integer = &H8
            Const CS_NOCLOSE As Integer = &H200
            Dim cp As CreateParams = MyBase.CreateParams
            ' This assignment replaces the base class style rather than adding to it. CS_NOCLOSE
            ' disables the window's close command, so Cancel and a successful save are the ways to
            ' close.
            cp.ClassStyle = CS_DBLCLKS Or CS_NOCLOSE
            Return cp
        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MainForm.CreateNewFolder(TreeViewFolder.SelectedNode, TreeViewFolder)
    End Sub

    Private Sub TreeViewFolder_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewFolder.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim senderNode As TreeNode = TreeViewFolder.GetNodeAt(e.X, e.Y)
                If Not senderNode Is Nothing Then

                    ' Nodes tagged with one of the batch values get no context menu and do not
                    ' become the target for a new folder. A node whose Tag is Nothing throws here,
                    ' and the exception is logged.
                    If Not (senderNode.Tag.ToString() = "Batch" Or senderNode.Tag.ToString() = "BatchNodes" Or senderNode.Tag.ToString() = "BatchSubNodes" Or senderNode.Tag.ToString() = "BatchSubNodesNew") Then
                        selectedNode = senderNode

                        ContextMenuStripTreeview.Show(TreeViewFolder, e.Location)

                    ElseIf selectedNode.Text <> senderNode.Text Then

                    End If
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

                Dim senderNode As TreeNode = TreeViewFolder.GetNodeAt(e.X, e.Y)
                If Not senderNode Is Nothing Then
                    selectedNode = senderNode

                End If
            End If

        Catch ex As Exception
            errorLogger.LogEvent(Exception, FileOnly, "RecipeWizardwithtabcontrol.TreeViewFolder_AfterSelect -  " + ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripMenuItemNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNewFolder.Click
        MainForm.CreateNewFolder(selectedNode, TreeViewFolder)
    End Sub
End Class
