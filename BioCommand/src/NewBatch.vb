' A form that collects a new batch's name, recipe, data-log interval, hour display mode and
' folder, saves it to the Batch table and raises ParentNotify with "Start". The parameterised
' constructor supplies the database name, logger, culture and globals, and Load then builds the
' DatabaseSetup, loads the Recipe table into dtRecipe and fills both trees and the interval list.
' The name is checked for characters and duplicates when its box loses focus. The Start button
' checks the name and recipe again, refuses a recipe already tied to a RunningBatches row, then
' saves through AddToDb. selectedNode, set by clicks in the folder tree, picks the batch's folder
' and the parent for new folders, and each handler writes its errors to the log file.
Imports System.Globalization.CultureInfo
Imports System.Threading
Imports DbSetup
Imports GlobalVariables
Public Class NewBatch
    Dim LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(NewBatch).Assembly) ''for changing the languages
    Private db As DatabaseSetup
    ''' <summary>
    ''' AddToDb multiplies the chosen entry by 60 before storing it, so 0.25 becomes 15 and 60
    ''' becomes 3600.
    ''' </summary>
    Private dataLogInterval() As Single = {0.25, 0.5, 0.75, 1, 3, 6, 12, 15, 30, 60}
    ''' <summary>
    ''' One Batch object serves the whole form: the Leave handler sets its name early and AddToDb
    ''' fills every field again just before saving.
    ''' </summary>
    Dim batch As New Batch
    Public Event ParentNotify(ByVal Sender As Object, ByVal type As Object, ByVal e As System.EventArgs)
    Dim errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Dim dbName As String
    Dim dbType As String
    Dim dtRecipe As New DataTable
    Dim gbls As GlobalVariables.GlobalVar
    ''' <summary>
    ''' Last node clicked in TreeViewFolder. It stays Nothing until a click, and then AddToDb falls
    ''' back to the recipe's own folder.
    ''' </summary>
    Dim selectedNode As TreeNode
    Private Sub NewBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            Me.Location = New Point(300, 200)


            ' db must be created here because every later handler uses it, and it relies on
            ' errorLogger and dbName set by the parameterised constructor.
            db = New DatabaseSetup(errorLogger)

            db.GetDb(dtRecipe, dbName, "Recipe")

            ComboBoxDataLogInterval.DataSource = dataLogInterval
            ' Index 3 selects the entry 1 in dataLogInterval.
            ComboBoxDataLogInterval.SelectedIndex = 3

            'Shows recipe folders
            MainForm.ExpFolderAdd(TreeViewRecipe)
            'To display Recipe and doesn't allow the operator not to select recipe from the other level
            MainForm.RecipeNodeAdd(TreeViewRecipe)

            MainForm.ExpFolderAdd(TreeViewFolder)
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "NewBatch.NewBatch_Load -  " & ex.ToString)
        End Try
    End Sub
    Private Sub TextBoxBatchName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxBatchName.Leave
        Try
            ' An empty name is not checked here; the Start button rejects it instead.
            If TextBoxBatchName.Text.Length > 0 Then
                'Check for the availability of alpha numeric only
                If MainForm.CheckAlphaNumeric(Me.TextBoxBatchName.Text) = False Then
                    MsgBox("Please enter alpha numeric characters with no spaces for Batch Name, underscore is allowed", MsgBoxStyle.OkOnly, "New Batch")
                    Me.TextBoxBatchName.Text = Nothing
                    Me.TextBoxBatchName.Focus()
                    Exit Sub
                End If

                batch.BatchName = TextBoxBatchName.Text

                Dim dtbatch As New DataTable

                ' The Batch table is read again on every Leave, so batches added since the form
                ' opened are also counted as duplicates.
                db.GetDb(dtbatch, dbName, "Batch")

                Dim dr1 As DataRow() = dtbatch.Select("BatchName = '" & batch.BatchName & "'")
                If dr1.Length <> 0 Then

                    ' Clearing the box means Start will refuse to go on until a new name is typed.
                    MsgBox(batch.BatchName & " " & LocRM.GetString("StrBatchExists"), MsgBoxStyle.OkOnly, "New Batch")
                    TextBoxBatchName.Text = Nothing
                    TextBoxBatchName.Focus()

                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "NewBatch.TextBoxBatchName_Leave -  " & ex.ToString)
        End Try


    End Sub


    Private Sub AddToDb()
        Try
            batch.BatchName = TextBoxBatchName.Text

            ' Start has already made sure a node with image index 13 is selected, so SelectedNode
            ' is not Nothing here.
            batch.RecipeID = CDec(TreeViewRecipe.SelectedNode.Tag)
            ' For example, choosing 0.75 stores CUInt(45) = 45.
            batch.DataLogInterval = CUInt(ComboBoxDataLogInterval.SelectedValue * 60)
            ' Single quotes are doubled, so "it's" is stored as "it''s".
            batch.Description = Replace(TextBoxDescription.Text, "'", "''")
            batch.Owner = gbls.UserName
            batch.DateTime = DateTime.Now
            If RadioButton2.Checked = True Then
                batch.DisplayDecimalHours = True
            Else
                batch.DisplayDecimalHours = False
            End If
            ' With no folder clicked, the folder comes from column 6 of the recipe's row in
            ' dtRecipe. If the recipe has no row there, dr1(0) throws, which is logged and
            ' rethrown.
            If IsNothing(selectedNode) Then
                Dim dr1 As DataRow() = dtRecipe.Select("RecipeID = " & batch.RecipeID)
                batch.FolderID = dr1(0)(6)
            Else
                batch.FolderID = selectedNode.Tag
            End If

            db.AddDb(batch, dbName, "Batch")

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "NewBatch.AddToDb -  " & ex.ToString)
            ' Rethrowing lets the Start handler close the wait message and skip ParentNotify and
            ' Close.
            Throw
        End Try
    End Sub

    Private Sub ButtonStartBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartBatch.Click
        Try
            If TextBoxBatchName.Text = Nothing Then
                MsgBox(LocRM.GetString("StrEnterBatchName"), MsgBoxStyle.OkOnly, "New Batch")
                Exit Sub
            End If
            If TreeViewRecipe.SelectedNode Is Nothing Then
                MsgBox(LocRM.GetString("StrSelectRecipe"), MsgBoxStyle.OkOnly, "New Batch")
                Exit Sub
            End If
            ' Only nodes with image index 13 count as a recipe, and any other node gets the same
            ' prompt as no selection.
            If TreeViewRecipe.SelectedNode.ImageIndex <> 13 Then
                MsgBox(LocRM.GetString("StrSelectRecipe"), MsgBoxStyle.OkOnly, "New Batch")
                Exit Sub
            End If



            'To find out whether the batch is already running

            Dim dtAlreadyRunning As New DataTable

            ' Joins Batch to RunningBatches by name and to Recipe by id, giving one row per
            ' running batch with its recipe's name.
            Dim strcheck As String = "Select Batch.BatchName,Batch.RecipeID,Recipe.RecipeName from Batch,RunningBatches,Recipe where Batch.BatchName = RunningBatches.BatchName and Batch.RecipeID = Recipe.RecipeID"

            db.GetDb(strcheck, dtAlreadyRunning, "RecipeDatabase")


            For Each dr As DataRow In dtAlreadyRunning.Rows


                ' The first running batch whose RecipeID equals the selected node's Tag stops the
                ' start, so each recipe can drive at most one running batch.
                If dr("RecipeID") = TreeViewRecipe.SelectedNode.Tag Then
                    MsgBox("Recipe '" & dr("RecipeName") & "' is already used in batch '" & dr("BatchName") & "', a recipe is allowed to run only one batch at a time.", MsgBoxStyle.OkOnly, "New Batch")
                    Exit Sub
                End If
            Next

            ' Show and then Update paint the wait message before the database write, which runs on
            ' this same thread.
            Dim messagebox1 As New BioCommand.message("Please wait Batch is starting", 0, errorLogger)
            messagebox1.StartPosition = FormStartPosition.CenterParent
            messagebox1.Show()
            messagebox1.Update()

            ' On a failed save the wait message is closed here, and the outer handler then logs
            ' the error with the form still open.
            Try
                AddToDb()
            Catch
                messagebox1.Close()
                Throw
            End Try

            ' The batch object goes out as the event's sender and "Start" as its type. Listeners
            ' run before the message and the form close.
            RaiseEvent ParentNotify(batch, "Start", e)
            messagebox1.Close()
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "NewBatch.ButtonStartBatch_Click -  " & ex.ToString)
        End Try
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "NewBatch.ButtonCancel_Click -  " & ex.ToString)
        End Try
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' The UI culture is set before InitializeComponent, so localised designer resources and later
    ''' LocRM.GetString calls use that culture.
    ''' </summary>
    Public Sub New(ByVal databaseName As String, ByVal databaseType As String, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal cult As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        Try
            'Set Current Thread's Culture
            Thread.CurrentThread.CurrentUICulture = cult
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            dbName = databaseName
            dbType = databaseType
            errorLogger = errorLog
            gbls = gbl
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "NewBatch.New -  " & ex.ToString)
        End Try
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' CS_DBLCLKS and CS_NOCLOSE (no close button)
            cp.ClassStyle = &H8 Or &H200
            Return cp
        End Get
    End Property
  
    Private Sub ButtonNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewFolder.Click
        Try
            ' A node must first have been clicked in the folder tree to act as the parent.
            If Not IsNothing(selectedNode) Then
                MainForm.CreateNewFolder(selectedNode, TreeViewFolder)
            Else
                MsgBox("Please select a folder under which new folder has to be created", MsgBoxStyle.OkOnly, "New Folder")
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "RecipeWizardwithtabcontrol.ButtonNewFolder_Click -  " & ex.ToString)
        End Try
    End Sub

 
Private Sub TreeViewFolder_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewFolder.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                'this gets the clicked node
                Dim tempNode As TreeNode = TreeViewFolder.GetNodeAt(e.X, e.Y)
                If Not IsNothing(tempNode) Then
                    ' Right-clicking a node tagged as a batch kind leaves selectedNode unchanged
                    ' and shows no menu.
                    If tempNode.Tag.ToString = "Batch" Or _
                    tempNode.Tag.ToString = "BatchNodes" Or _
                    tempNode.Tag.ToString = "BatchSubNodes" Or _
                    tempNode.Tag.ToString = "BatchSubNodesNew" Then
                        If selectedNode.Text = tempNode.Text Then

                        End If
                        Exit Sub

                    End If
                    ' Any other right-clicked node becomes the selection and the target of the
                    ' context menu's New Folder item.
                    selectedNode = tempNode
                    ContextMenuStripTreeview.Show(TreeViewFolder, e.Location)

                End If
            ElseIf e.Button = MouseButtons.Left Then
                'this gets the clicked node
                Dim tempNode As TreeNode = TreeViewFolder.GetNodeAt(e.X, e.Y)
                If Not IsNothing(tempNode) Then
                    ' A left click only changes the selection. It shows no menu and is not checked
                    ' against the batch tags.
                    selectedNode = tempNode
                End If
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "RecipeWizardwithtabcontrol.TreeViewFolder_AfterSelect -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripMenuItemNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNewFolder.Click
        Try
            ' Same rule as the New Folder button, so both paths need a prior click in the folder
            ' tree.
            If Not IsNothing(selectedNode) Then
                MainForm.CreateNewFolder(selectedNode, TreeViewFolder)
            Else
                MsgBox("Please select a folder under which new folder has to be created", MsgBoxStyle.OkOnly, "New Folder")
            End If

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Logfile, "RecipeWizardwithtabcontrol.ToolStripMenuItemNewFolder_Click -  " & ex.ToString)
        End Try
    End Sub

End Class
