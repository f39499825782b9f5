<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecipeWizardwithtabcontrol
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControlWizard = New System.Windows.Forms.TabControl()
        Me.TabPageRecipe = New System.Windows.Forms.TabPage()
        Me.LabelRecipeName = New System.Windows.Forms.Label()
        Me.TextBoxRecipeName = New System.Windows.Forms.TextBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.LabelFolder = New System.Windows.Forms.Label()
        Me.TreeViewFolder = New System.Windows.Forms.TreeView()
        Me.ButtonNewFolder = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TabControlWizard.SuspendLayout()
        Me.TabPageRecipe.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlWizard
        '
        Me.TabControlWizard.Controls.Add(Me.TabPageRecipe)
        Me.TabControlWizard.Location = New System.Drawing.Point(8, 8)
        Me.TabControlWizard.Name = "TabControlWizard"
        Me.TabControlWizard.SelectedIndex = 0
        Me.TabControlWizard.Size = New System.Drawing.Size(416, 336)
        '
        'TabPageRecipe
        '
        Me.TabPageRecipe.Controls.Add(Me.LabelRecipeName)
        Me.TabPageRecipe.Controls.Add(Me.TextBoxRecipeName)
        Me.TabPageRecipe.Controls.Add(Me.LabelDescription)
        Me.TabPageRecipe.Controls.Add(Me.TextBoxDescription)
        Me.TabPageRecipe.Controls.Add(Me.LabelFolder)
        Me.TabPageRecipe.Controls.Add(Me.TreeViewFolder)
        Me.TabPageRecipe.Controls.Add(Me.ButtonNewFolder)
        Me.TabPageRecipe.Name = "TabPageRecipe"
        Me.TabPageRecipe.Text = "Recipe"
        '
        Me.LabelRecipeName.Location = New System.Drawing.Point(8, 12)
        Me.LabelRecipeName.Size = New System.Drawing.Size(100, 20)
        Me.LabelRecipeName.Text = "Recipe Name"
        Me.TextBoxRecipeName.Location = New System.Drawing.Point(112, 10)
        Me.TextBoxRecipeName.Name = "TextBoxRecipeName"
        Me.TextBoxRecipeName.Size = New System.Drawing.Size(288, 20)
        Me.LabelDescription.Location = New System.Drawing.Point(8, 42)
        Me.LabelDescription.Size = New System.Drawing.Size(100, 20)
        Me.LabelDescription.Text = "Description"
        Me.TextBoxDescription.Location = New System.Drawing.Point(112, 40)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(288, 48)
        Me.LabelFolder.Location = New System.Drawing.Point(8, 98)
        Me.LabelFolder.Size = New System.Drawing.Size(100, 20)
        Me.LabelFolder.Text = "Folder"
        Me.TreeViewFolder.HideSelection = False
        Me.TreeViewFolder.Location = New System.Drawing.Point(112, 96)
        Me.TreeViewFolder.Name = "TreeViewFolder"
        Me.TreeViewFolder.Size = New System.Drawing.Size(288, 170)
        Me.ButtonNewFolder.Location = New System.Drawing.Point(112, 274)
        Me.ButtonNewFolder.Name = "ButtonNewFolder"
        Me.ButtonNewFolder.Size = New System.Drawing.Size(96, 24)
        Me.ButtonNewFolder.Text = "New Folder"
        '
        Me.ButtonSave.Location = New System.Drawing.Point(248, 352)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(80, 24)
        Me.ButtonSave.Text = "Save"
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(344, 352)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 24)
        Me.ButtonCancel.Text = "Cancel"
        '
        'RecipeWizardwithtabcontrol
        '
        Me.AcceptButton = Me.ButtonSave
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(432, 384)
        Me.Controls.Add(Me.TabControlWizard)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RecipeWizardwithtabcontrol"
        Me.Text = "Recipe Wizard"
        Me.TabPageRecipe.ResumeLayout(False)
        Me.TabPageRecipe.PerformLayout()
        Me.TabControlWizard.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents TabControlWizard As System.Windows.Forms.TabControl
    Friend WithEvents TabPageRecipe As System.Windows.Forms.TabPage
    Friend WithEvents LabelRecipeName As System.Windows.Forms.Label
    Friend WithEvents TextBoxRecipeName As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents LabelFolder As System.Windows.Forms.Label
    Friend WithEvents TreeViewFolder As System.Windows.Forms.TreeView
    Friend WithEvents ButtonNewFolder As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
