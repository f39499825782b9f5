<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyBatchAsRecipe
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyBatchAsRecipe))
        Me.LabelRecipeName = New System.Windows.Forms.Label
        Me.TextBoxRecipeName = New System.Windows.Forms.TextBox
        Me.LabelBatchName = New System.Windows.Forms.Label
        Me.LabelDescription = New System.Windows.Forms.Label
        Me.TextBoxDescription = New System.Windows.Forms.TextBox
        Me.LabelLocation = New System.Windows.Forms.Label
        Me.TreeViewFolder = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStripTreeview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemNewFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.TreeViewBatch = New System.Windows.Forms.TreeView
        Me.Button1 = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.ContextMenuStripTreeview.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelRecipeName
        '
        Me.LabelRecipeName.AutoSize = True
        Me.LabelRecipeName.Location = New System.Drawing.Point(21, 19)
        Me.LabelRecipeName.Name = "LabelRecipeName"
        Me.LabelRecipeName.Size = New System.Drawing.Size(72, 13)
        Me.LabelRecipeName.TabIndex = 1
        Me.LabelRecipeName.Text = "Recipe Name"
        '
        'TextBoxRecipeName
        '
        Me.TextBoxRecipeName.Location = New System.Drawing.Point(143, 12)
        Me.TextBoxRecipeName.Name = "TextBoxRecipeName"
        Me.TextBoxRecipeName.Size = New System.Drawing.Size(190, 20)
        Me.TextBoxRecipeName.TabIndex = 0
        '
        'LabelBatchName
        '
        Me.LabelBatchName.AutoSize = True
        Me.LabelBatchName.Location = New System.Drawing.Point(21, 268)
        Me.LabelBatchName.Name = "LabelBatchName"
        Me.LabelBatchName.Size = New System.Drawing.Size(66, 13)
        Me.LabelBatchName.TabIndex = 4
        Me.LabelBatchName.Text = "Batch Name"
        '
        'LabelDescription
        '
        Me.LabelDescription.AutoSize = True
        Me.LabelDescription.Location = New System.Drawing.Point(21, 177)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(60, 13)
        Me.LabelDescription.TabIndex = 5
        Me.LabelDescription.Text = "Description"
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(143, 174)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(190, 37)
        Me.TextBoxDescription.TabIndex = 2
        '
        'LabelLocation
        '
        Me.LabelLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLocation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLocation.Location = New System.Drawing.Point(21, 85)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(100, 34)
        Me.LabelLocation.TabIndex = 16
        Me.LabelLocation.Text = "Location of the Recipe"
        '
        'TreeViewFolder
        '
        Me.TreeViewFolder.ImageIndex = 0
        Me.TreeViewFolder.ImageList = Me.ImageList1
        Me.TreeViewFolder.Location = New System.Drawing.Point(143, 55)
        Me.TreeViewFolder.Name = "TreeViewFolder"
        Me.TreeViewFolder.SelectedImageIndex = 1
        Me.TreeViewFolder.Size = New System.Drawing.Size(190, 102)
        Me.TreeViewFolder.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Open file.bmp")
        Me.ImageList1.Images.SetKeyName(2, "ToolboxWindow.ico")
        Me.ImageList1.Images.SetKeyName(3, "lock1.jpg")
        Me.ImageList1.Images.SetKeyName(4, "sum v2.ico")
        Me.ImageList1.Images.SetKeyName(5, "Tr.ico")
        Me.ImageList1.Images.SetKeyName(6, "CAOR2XKR.jpg")
        Me.ImageList1.Images.SetKeyName(7, "function3.jpg")
        Me.ImageList1.Images.SetKeyName(8, "CAMVSLNO.jpg")
        Me.ImageList1.Images.SetKeyName(9, "area-graph-icon.gif")
        Me.ImageList1.Images.SetKeyName(10, "VIEW.ICO")
        Me.ImageList1.Images.SetKeyName(11, "books.ico")
        Me.ImageList1.Images.SetKeyName(12, "running3.jpg")
        Me.ImageList1.Images.SetKeyName(13, "pdance.gif")
        Me.ImageList1.Images.SetKeyName(14, "CATCBM39.jpg")
        Me.ImageList1.Images.SetKeyName(15, "CAGD6V0B.jpg")
        Me.ImageList1.Images.SetKeyName(16, "ClosedFolder.ICO")
        Me.ImageList1.Images.SetKeyName(17, "Open.ico")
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
        'TreeViewBatch
        '
        Me.TreeViewBatch.ImageIndex = 0
        Me.TreeViewBatch.ImageList = Me.ImageList1
        Me.TreeViewBatch.Location = New System.Drawing.Point(143, 226)
        Me.TreeViewBatch.Name = "TreeViewBatch"
        Me.TreeViewBatch.SelectedImageIndex = 1
        Me.TreeViewBatch.Size = New System.Drawing.Size(189, 122)
        Me.TreeViewBatch.TabIndex = 18
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Image = Global.BioCommand.My.Resources.Resources.Folder1
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(355, 96)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 30)
        Me.Button1.TabIndex = 17
        Me.Button1.Text = "New Folder"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCancel.Image = Global.BioCommand.My.Resources.Resources.Cancel1
        Me.ButtonCancel.Location = New System.Drawing.Point(143, 367)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 28)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonSave
        '
        Me.ButtonSave.BackColor = System.Drawing.Color.Transparent
        Me.ButtonSave.Image = Global.BioCommand.My.Resources.Resources.Save2
        Me.ButtonSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonSave.Location = New System.Drawing.Point(246, 367)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 28)
        Me.ButtonSave.TabIndex = 4
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSave.UseVisualStyleBackColor = False
        '
        'CopyBatchAsRecipe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(459, 407)
        Me.Controls.Add(Me.TreeViewBatch)
        Me.Controls.Add(Me.LabelLocation)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TreeViewFolder)
        Me.Controls.Add(Me.LabelRecipeName)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.TextBoxRecipeName)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.LabelBatchName)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "CopyBatchAsRecipe"
        Me.ShowInTaskbar = False
        Me.Text = "Copy Batch As Recipe"
        Me.ContextMenuStripTreeview.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents LabelRecipeName As System.Windows.Forms.Label
    Friend WithEvents TextBoxRecipeName As System.Windows.Forms.TextBox
    Friend WithEvents LabelBatchName As System.Windows.Forms.Label
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents TreeViewFolder As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStripTreeview As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemNewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeViewBatch As System.Windows.Forms.TreeView
End Class
