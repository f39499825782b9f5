Imports System.Threading
Imports DbSetup

''' <summary>
''' Makes a new recipe: its name, description and folder, saved as a Recipe row. ParentNotify then
''' carries the recipe's name to the explorer.
''' </summary>
Public Class RecipeWizardwithtabcontrol
    Dim LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(RecipeWizardwithtabcontrol).Assembly)
    Private db As DatabaseSetup
    Private dbName As String
    Private dbType As String
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Private gbls As GlobalVariables.GlobalVar
    Private recipe As New Recipe
    Public Event ParentNotify(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New(ByVal databaseName As String, ByVal databaseType As String, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal cult As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        Thread.CurrentThread.CurrentUICulture = cult
        InitializeComponent()
        dbName = databaseName
        dbType = databaseType
        errorLogger = errorLog
        gbls = gbl
        db = New DatabaseSetup(errorLogger)
    End Sub

    Private Sub RecipeWizardwithtabcontrol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MainForm.ExpFolderAdd(TreeViewFolder)
            TreeViewFolder.SelectedNode = TreeViewFolder.Nodes(0)
            TreeViewFolder.Nodes(0).Expand()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "RecipeWizardwithtabcontrol.Load -  " & ex.ToString)
        End Try
    End Sub

    Private Sub TreeViewFolder_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFolder.AfterSelect
        Try
            recipe.FolderID = e.Node.Tag
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "RecipeWizardwithtabcontrol.TreeViewFolder_AfterSelect -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonNewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNewFolder.Click
        Try
            If Not IsNothing(TreeViewFolder.SelectedNode) Then
                MainForm.CreateNewFolder(TreeViewFolder.SelectedNode, TreeViewFolder)
            Else
                MsgBox("Please select a folder under which new folder has to be created", MsgBoxStyle.OkOnly, "New Folder")
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "RecipeWizardwithtabcontrol.ButtonNewFolder_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try
            If TextBoxRecipeName.Text = Nothing Then
                MsgBox("Please enter a New Recipe Name", , "Recipe Wizard")
                Exit Sub
            End If
            If MainForm.CheckAlphaNumeric(TextBoxRecipeName.Text) = False Then
                MsgBox("Please enter alpha numeric characters with no spaces for recipe name, underscore is allowed.", MsgBoxStyle.OkOnly, "Recipe Wizard")
                Exit Sub
            End If
            If MainForm.GetRecipeID(TextBoxRecipeName.Text).Length > 0 Then
                MsgBox(TextBoxRecipeName.Text & " " & LocRM.GetString("StrRecipeExists"), MsgBoxStyle.OkOnly, "Recipe Wizard")
                Exit Sub
            End If
            recipe.RecipeName = TextBoxRecipeName.Text
            recipe.Description = TextBoxDescription.Text
            recipe.DateTime = DateTime.Now
            recipe.Owner = gbls.UserName
            recipe.UsedInBatch = False
            db.AddDb(recipe, dbName, dbType)
            RaiseEvent ParentNotify(recipe.RecipeName, e)
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "RecipeWizardwithtabcontrol.ButtonSave_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
End Class
