Imports System.Threading
Imports DbSetup
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' BioCommand started as My.MyApplication starts it (its default MainForm), against the SQL Server stand-in.
''' The licence stand-in refuses, so every start is the demo; the boxes the start shows are answered OK.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly mLog As New QuavovexEventLogger.QUAVOVEXEventLogger(IO.Path.Combine(IO.Path.GetTempPath(), "BioCommandTests.log"), "Error", True)
    Private ReadOnly mDb As New DatabaseSetup(mLog)
    Private WithEvents mAnswer As New System.Windows.Forms.Timer With {.Interval = 200}
    Private ReadOnly msRecipe As String = "Wizard" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New()
        mDb.TroubleshootDb("RecipeDatabase", "Recipe")
        SetDemoMinutes(Nothing)
        mAnswer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mAnswer.Stop()
        If Not Global.BioCommand.My.MyProject.Forms.MainForm.IsDisposed Then Global.BioCommand.My.MyProject.Forms.MainForm.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
        SetDemoMinutes(Nothing)
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "Recipe")
        For Each oRow As DataRow In dt.Select("RecipeName = '" & msRecipe & "'")
            mDb.DeleteDb(New Recipe With {.RecipeID = oRow(0)}, "RecipeDatabase", "Recipe")
        Next
    End Sub

    ''' <summary>Answers OK to every box that opens over the main window; the recipe wizard gets a name and is saved.</summary>
    Private Sub mAnswer_Tick(sender As Object, e As EventArgs) Handles mAnswer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf oForm Is BioCommand.RecipeWizardwithtabcontrol Then
                Dim oWizard As BioCommand.RecipeWizardwithtabcontrol = oForm
                oWizard.TextBoxRecipeName.Text = msRecipe
                oWizard.ButtonSave.PerformClick()
            ElseIf TypeOf oForm IsNot BioCommand.MainForm AndAlso oForm.Modal Then
                oForm.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ''' <summary>Sets the demo minutes used (BCVersion), or removes the row for Nothing.</summary>
    Private Sub SetDemoMinutes(ByVal Minutes As Integer?)
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "BCVersion")
        For Each oRow As DataRow In dt.Rows
            If Minutes.HasValue Then oRow(2) = Minutes.Value Else oRow.Delete()
        Next
        If Minutes.HasValue And dt.Rows.Count = 0 Then dt.Rows.Add(Nothing, "Demo", Minutes.Value)
        mDb.UpdateDb(dt, "RecipeDatabase", "BCVersion")
    End Sub

    Private Function DemoMinutes() As Integer
        Dim dt As New DataTable
        mDb.GetDb(dt, "RecipeDatabase", "BCVersion")
        Return dt.Rows(0)(2)
    End Function

    ''' <summary>Starts the main window with its demo timer ticking every quarter second.</summary>
    Private Function Start() As BioCommand.MainForm
        Dim oMain As BioCommand.MainForm = Global.BioCommand.My.MyProject.Forms.MainForm
        oMain.TimerDemoMode.Interval = 250
        oMain.Show()
        Application.DoEvents()
        Return oMain
    End Function

    <Fact>
    Public Sub FirstStartIsTheDemoWithBothExplorersAndCountsItsMinutes()
        Dim oMain As BioCommand.MainForm = Start()
        Assert.Equal("BioCommand Demo", oMain.Text)
        Assert.Equal(GlobalVariables.GlobalVar.Type.demo, oMain.gbls.BioCommandType)
        Assert.Equal("BioCommand", oMain.TreeViewRecipe.Nodes(0).Text)
        Assert.Equal("BioCommand", oMain.TreeViewBatch.Nodes(0).Text)
        WaitFor(Function() DemoMinutes() >= 2, 20)
    End Sub

    <Fact>
    Public Sub RecipeFromTheWizardIsSavedAndListed()
        Dim oMain As BioCommand.MainForm = Start()
        oMain.ToolStripButtonRecipeWizard.PerformClick()
        Assert.Single(oMain.GetRecipeID(msRecipe))
        Assert.Contains(oMain.TreeViewRecipe.Nodes(0).Nodes.Cast(Of TreeNode)(), Function(n) n.Text = msRecipe)
    End Sub

    <Fact>
    Public Sub UsedUpDemoClosesTheProgram()
        SetDemoMinutes(179)
        Dim oMain As BioCommand.MainForm = Start()
        WaitFor(Function() oMain.IsDisposed OrElse Not oMain.Visible, 20)
        Assert.Equal(180, DemoMinutes())
    End Sub
End Class
