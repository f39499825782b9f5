<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyRecipeToEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyRecipeToEdit))
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.LabelOldRecipeName = New System.Windows.Forms.Label()
        Me.TextBoxRecipeName = New System.Windows.Forms.TextBox()
        Me.LabelRecipeName = New System.Windows.Forms.Label()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LabelLocation = New System.Windows.Forms.Label()
        Me.TreeViewFolder = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStripTreeview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemNewFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeViewRecipe = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripTreeview.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCancel.Image = My.Resources.Resources.Cancel1
        Me.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonCancel.Location = New System.Drawing.Point(116, 399)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 27)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(129, 187)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(218, 37)
        Me.TextBoxDescription.TabIndex = 2
        '
        'LabelDescription
        '
        Me.LabelDescription.AutoSize = True
        Me.LabelDescription.Location = New System.Drawing.Point(19, 201)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(60, 13)
        Me.LabelDescription.TabIndex = 13
        Me.LabelDescription.Text = "Description"
        '
        'LabelOldRecipeName
        '
        Me.LabelOldRecipeName.AutoSize = True
        Me.LabelOldRecipeName.Location = New System.Drawing.Point(19, 293)
        Me.LabelOldRecipeName.Name = "LabelOldRecipeName"
        Me.LabelOldRecipeName.Size = New System.Drawing.Size(93, 13)
        Me.LabelOldRecipeName.TabIndex = 12
        Me.LabelOldRecipeName.Text = "Select Old Recipe"
        '
        'TextBoxRecipeName
        '
        Me.TextBoxRecipeName.Location = New System.Drawing.Point(129, 19)
        Me.TextBoxRecipeName.Name = "TextBoxRecipeName"
        Me.TextBoxRecipeName.Size = New System.Drawing.Size(218, 20)
        Me.TextBoxRecipeName.TabIndex = 0
        '
        'LabelRecipeName
        '
        Me.LabelRecipeName.AutoSize = True
        Me.LabelRecipeName.Location = New System.Drawing.Point(19, 22)
        Me.LabelRecipeName.Name = "LabelRecipeName"
        Me.LabelRecipeName.Size = New System.Drawing.Size(97, 13)
        Me.LabelRecipeName.TabIndex = 9
        Me.LabelRecipeName.Text = "New Recipe Name"
        '
        'ButtonSave
        '
        Me.ButtonSave.BackColor = System.Drawing.Color.Transparent
        Me.ButtonSave.Image = My.Resources.Resources.Save1
        Me.ButtonSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonSave.Location = New System.Drawing.Point(240, 399)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 29)
        Me.ButtonSave.TabIndex = 4
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSave.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Image = My.Resources.Resources.Folder1
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(355, 88)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 23)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "New Folder"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = False
        '
        'LabelLocation
        '
        Me.LabelLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLocation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLocation.Location = New System.Drawing.Point(19, 93)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(100, 34)
        Me.LabelLocation.TabIndex = 19
        Me.LabelLocation.Text = "Location of New Recipe"
        '
        'TreeViewFolder
        '
        Me.TreeViewFolder.ImageIndex = 0
        Me.TreeViewFolder.ImageList = Me.ImageList1
        Me.TreeViewFolder.Location = New System.Drawing.Point(129, 60)
        Me.TreeViewFolder.Name = "TreeViewFolder"
        Me.TreeViewFolder.SelectedImageIndex = 1
        Me.TreeViewFolder.Size = New System.Drawing.Size(218, 106)
        Me.TreeViewFolder.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Open file.ico")
        Me.ImageList1.Images.SetKeyName(2, "Options.ico")
        Me.ImageList1.Images.SetKeyName(3, "Registration.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Chemical analisys.bmp")
        Me.ImageList1.Images.SetKeyName(5, "Refresh v2.bmp")
        Me.ImageList1.Images.SetKeyName(6, "Alarm.bmp")
        Me.ImageList1.Images.SetKeyName(7, "Flow block.bmp")
        Me.ImageList1.Images.SetKeyName(8, "CAMVSLNO.jpg")
        Me.ImageList1.Images.SetKeyName(9, "Chart XY.bmp")
        Me.ImageList1.Images.SetKeyName(10, "Signature.bmp")
        Me.ImageList1.Images.SetKeyName(11, "Library.ico")
        Me.ImageList1.Images.SetKeyName(12, "Play.bmp")
        Me.ImageList1.Images.SetKeyName(13, "Card file.bmp")
        Me.ImageList1.Images.SetKeyName(14, "Biochemistry.bmp")
        Me.ImageList1.Images.SetKeyName(15, "Access key.bmp")
        Me.ImageList1.Images.SetKeyName(16, "ClosedFolder.ICO")
        '
        'ContextMenuStripTreeview
        '
        Me.ContextMenuStripTreeview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNewFolder})
        Me.ContextMenuStripTreeview.Name = "ContextMenuStrip1"
        Me.ContextMenuStripTreeview.Size = New System.Drawing.Size(140, 26)
        '
        'ToolStripMenuItemNewFolder
        '
        Me.ToolStripMenuItemNewFolder.Name = "ToolStripMenuItemNewFolder"
        Me.ToolStripMenuItemNewFolder.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemNewFolder.Text = "New Folder"
        '
        'TreeViewRecipe
        '
        Me.TreeViewRecipe.ImageIndex = 0
        Me.TreeViewRecipe.ImageList = Me.ImageList1
        Me.TreeViewRecipe.Location = New System.Drawing.Point(129, 248)
        Me.TreeViewRecipe.Name = "TreeViewRecipe"
        Me.TreeViewRecipe.SelectedImageIndex = 1
        Me.TreeViewRecipe.Size = New System.Drawing.Size(217, 134)
        Me.TreeViewRecipe.TabIndex = 21
        '
        'CopyRecipeToEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(452, 438)
        Me.Controls.Add(Me.TreeViewRecipe)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TreeViewFolder)
        Me.Controls.Add(Me.LabelLocation)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.LabelOldRecipeName)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.TextBoxRecipeName)
        Me.Controls.Add(Me.LabelRecipeName)
        Me.Controls.Add(Me.ButtonSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "CopyRecipeToEdit"
        Me.ShowInTaskbar = False
        Me.Text = "Copy Recipe"
        Me.ContextMenuStripTreeview.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents LabelOldRecipeName As System.Windows.Forms.Label
    Friend WithEvents TextBoxRecipeName As System.Windows.Forms.TextBox
    Friend WithEvents LabelRecipeName As System.Windows.Forms.Label
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents TreeViewFolder As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripTreeview As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemNewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeViewRecipe As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
