<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewBatch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewBatch))
        Me.LabelRecipe = New System.Windows.Forms.Label()
        Me.LabelDataLog = New System.Windows.Forms.Label()
        Me.ComboBoxDataLogInterval = New System.Windows.Forms.ComboBox()
        Me.TextBoxBatchName = New System.Windows.Forms.TextBox()
        Me.LabelBatchName = New System.Windows.Forms.Label()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.LabelTimeDisplayFormat = New System.Windows.Forms.Label()
        Me.TreeViewRecipe = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelLocation = New System.Windows.Forms.Label()
        Me.TreeViewFolder = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripTreeview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemNewFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonNewFolder = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonStartBatch = New System.Windows.Forms.Button()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStripTreeview.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelRecipe
        '
        resources.ApplyResources(Me.LabelRecipe, "LabelRecipe")
        Me.LabelRecipe.Name = "LabelRecipe"
        '
        'LabelDataLog
        '
        resources.ApplyResources(Me.LabelDataLog, "LabelDataLog")
        Me.LabelDataLog.Name = "LabelDataLog"
        '
        'ComboBoxDataLogInterval
        '
        Me.ComboBoxDataLogInterval.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxDataLogInterval, "ComboBoxDataLogInterval")
        Me.ComboBoxDataLogInterval.Name = "ComboBoxDataLogInterval"
        '
        'TextBoxBatchName
        '
        resources.ApplyResources(Me.TextBoxBatchName, "TextBoxBatchName")
        Me.TextBoxBatchName.Name = "TextBoxBatchName"
        '
        'LabelBatchName
        '
        resources.ApplyResources(Me.LabelBatchName, "LabelBatchName")
        Me.LabelBatchName.Name = "LabelBatchName"
        '
        'TextBoxDescription
        '
        resources.ApplyResources(Me.TextBoxDescription, "TextBoxDescription")
        Me.TextBoxDescription.Name = "TextBoxDescription"
        '
        'LabelDescription
        '
        resources.ApplyResources(Me.LabelDescription, "LabelDescription")
        Me.LabelDescription.Name = "LabelDescription"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.BackColor = System.Drawing.Color.Linen
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.BackColor = System.Drawing.Color.Linen
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'LabelTimeDisplayFormat
        '
        resources.ApplyResources(Me.LabelTimeDisplayFormat, "LabelTimeDisplayFormat")
        Me.LabelTimeDisplayFormat.Name = "LabelTimeDisplayFormat"
        '
        'TreeViewRecipe
        '
        resources.ApplyResources(Me.TreeViewRecipe, "TreeViewRecipe")
        Me.TreeViewRecipe.ImageList = Me.ImageList1
        Me.TreeViewRecipe.Name = "TreeViewRecipe"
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
        'LabelLocation
        '
        resources.ApplyResources(Me.LabelLocation, "LabelLocation")
        Me.LabelLocation.Name = "LabelLocation"
        '
        'TreeViewFolder
        '
        resources.ApplyResources(Me.TreeViewFolder, "TreeViewFolder")
        Me.TreeViewFolder.ImageList = Me.ImageList1
        Me.TreeViewFolder.Name = "TreeViewFolder"
        '
        'ContextMenuStripTreeview
        '
        Me.ContextMenuStripTreeview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNewFolder})
        Me.ContextMenuStripTreeview.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripTreeview, "ContextMenuStripTreeview")
        '
        'ToolStripMenuItemNewFolder
        '
        Me.ToolStripMenuItemNewFolder.Name = "ToolStripMenuItemNewFolder"
        resources.ApplyResources(Me.ToolStripMenuItemNewFolder, "ToolStripMenuItemNewFolder")
        '
        'ButtonNewFolder
        '
        Me.ButtonNewFolder.BackColor = System.Drawing.Color.Transparent
        Me.ButtonNewFolder.Image = My.Resources.Resources.Folder1
        resources.ApplyResources(Me.ButtonNewFolder, "ButtonNewFolder")
        Me.ButtonNewFolder.Name = "ButtonNewFolder"
        Me.ButtonNewFolder.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCancel.Image = My.Resources.Resources.Cancel1
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonStartBatch
        '
        Me.ButtonStartBatch.BackColor = System.Drawing.Color.Transparent
        Me.ButtonStartBatch.Image = My.Resources.Resources.Start1
        resources.ApplyResources(Me.ButtonStartBatch, "ButtonStartBatch")
        Me.ButtonStartBatch.Name = "ButtonStartBatch"
        Me.ButtonStartBatch.UseVisualStyleBackColor = False
        '
        'NewBatch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ButtonNewFolder)
        Me.Controls.Add(Me.TreeViewFolder)
        Me.Controls.Add(Me.LabelLocation)
        Me.Controls.Add(Me.TreeViewRecipe)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LabelTimeDisplayFormat)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.LabelBatchName)
        Me.Controls.Add(Me.TextBoxBatchName)
        Me.Controls.Add(Me.ComboBoxDataLogInterval)
        Me.Controls.Add(Me.LabelDataLog)
        Me.Controls.Add(Me.LabelRecipe)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonStartBatch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "NewBatch"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextMenuStripTreeview.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonStartBatch As System.Windows.Forms.Button
    Friend WithEvents LabelRecipe As System.Windows.Forms.Label
    Friend WithEvents LabelDataLog As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDataLogInterval As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxBatchName As System.Windows.Forms.TextBox
    Friend WithEvents LabelBatchName As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents LabelTimeDisplayFormat As System.Windows.Forms.Label
    Friend WithEvents TreeViewRecipe As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents TreeViewFolder As System.Windows.Forms.TreeView
    Friend WithEvents ButtonNewFolder As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripTreeview As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemNewFolder As System.Windows.Forms.ToolStripMenuItem
End Class
