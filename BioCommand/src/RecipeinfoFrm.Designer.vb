<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecipeinfoFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecipeinfoFrm))
        Me.LabelRecipeName = New System.Windows.Forms.Label()
        Me.TextBoxRecipeName = New System.Windows.Forms.TextBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.TextBoxOwner = New System.Windows.Forms.TextBox()
        Me.LabelOwner = New System.Windows.Forms.Label()
        Me.LabelBatchName = New System.Windows.Forms.Label()
        Me.ListBoxBatches = New System.Windows.Forms.ListBox()
        Me.TextBoxTimeCreated = New System.Windows.Forms.TextBox()
        Me.LabelTimeCreated = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelRecipeName
        '
        resources.ApplyResources(Me.LabelRecipeName, "LabelRecipeName")
        Me.LabelRecipeName.Name = "LabelRecipeName"
        '
        'TextBoxRecipeName
        '
        resources.ApplyResources(Me.TextBoxRecipeName, "TextBoxRecipeName")
        Me.TextBoxRecipeName.Name = "TextBoxRecipeName"
        '
        'LabelDescription
        '
        resources.ApplyResources(Me.LabelDescription, "LabelDescription")
        Me.LabelDescription.Name = "LabelDescription"
        '
        'TextBoxDescription
        '
        resources.ApplyResources(Me.TextBoxDescription, "TextBoxDescription")
        Me.TextBoxDescription.Name = "TextBoxDescription"
        '
        'TextBoxOwner
        '
        resources.ApplyResources(Me.TextBoxOwner, "TextBoxOwner")
        Me.TextBoxOwner.Name = "TextBoxOwner"
        '
        'LabelOwner
        '
        resources.ApplyResources(Me.LabelOwner, "LabelOwner")
        Me.LabelOwner.Name = "LabelOwner"
        '
        'LabelBatchName
        '
        resources.ApplyResources(Me.LabelBatchName, "LabelBatchName")
        Me.LabelBatchName.Name = "LabelBatchName"
        '
        'ListBoxBatches
        '
        Me.ListBoxBatches.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ListBoxBatches, "ListBoxBatches")
        Me.ListBoxBatches.FormattingEnabled = True
        Me.ListBoxBatches.Name = "ListBoxBatches"
        '
        'TextBoxTimeCreated
        '
        resources.ApplyResources(Me.TextBoxTimeCreated, "TextBoxTimeCreated")
        Me.TextBoxTimeCreated.Name = "TextBoxTimeCreated"
        '
        'LabelTimeCreated
        '
        resources.ApplyResources(Me.LabelTimeCreated, "LabelTimeCreated")
        Me.LabelTimeCreated.Name = "LabelTimeCreated"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ButtonClose)
        Me.Panel2.Controls.Add(Me.StatusStrip1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.Color.Transparent
        Me.ButtonClose.Image = My.Resources.Resources.Close1
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        '
        'RecipeinfoFrm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.LabelTimeCreated)
        Me.Controls.Add(Me.TextBoxTimeCreated)
        Me.Controls.Add(Me.ListBoxBatches)
        Me.Controls.Add(Me.LabelRecipeName)
        Me.Controls.Add(Me.TextBoxRecipeName)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.TextBoxOwner)
        Me.Controls.Add(Me.LabelOwner)
        Me.Controls.Add(Me.LabelBatchName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "RecipeinfoFrm"
        Me.ShowInTaskbar = False
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRecipeName As System.Windows.Forms.Label
    Friend WithEvents TextBoxRecipeName As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOwner As System.Windows.Forms.TextBox
    Friend WithEvents LabelOwner As System.Windows.Forms.Label
    Friend WithEvents LabelBatchName As System.Windows.Forms.Label
    Friend WithEvents ListBoxBatches As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxTimeCreated As System.Windows.Forms.TextBox
    Friend WithEvents LabelTimeCreated As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
End Class
