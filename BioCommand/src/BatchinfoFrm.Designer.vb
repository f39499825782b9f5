<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchinfoFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BatchinfoFrm))
        Me.LabelBatchName = New System.Windows.Forms.Label()
        Me.LabelOwner = New System.Windows.Forms.Label()
        Me.LabelTimeDisplayFormat = New System.Windows.Forms.Label()
        Me.TextBoxBatchName = New System.Windows.Forms.TextBox()
        Me.TextBoxOwner = New System.Windows.Forms.TextBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.LabelDatalogInterval = New System.Windows.Forms.Label()
        Me.TextBoxRecipeName = New System.Windows.Forms.TextBox()
        Me.LabelRecipeName = New System.Windows.Forms.Label()
        Me.TextBoxTimeCreated = New System.Windows.Forms.TextBox()
        Me.LabelTimeCreated = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelEFT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ComboBoxDataLogInterval = New System.Windows.Forms.ComboBox()
        Me.ButtonResetEFT = New System.Windows.Forms.Button()
        Me.ButtonEndBatch = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelBatchName
        '
        resources.ApplyResources(Me.LabelBatchName, "LabelBatchName")
        Me.LabelBatchName.Name = "LabelBatchName"
        '
        'LabelOwner
        '
        resources.ApplyResources(Me.LabelOwner, "LabelOwner")
        Me.LabelOwner.Name = "LabelOwner"
        '
        'LabelTimeDisplayFormat
        '
        resources.ApplyResources(Me.LabelTimeDisplayFormat, "LabelTimeDisplayFormat")
        Me.LabelTimeDisplayFormat.Name = "LabelTimeDisplayFormat"
        '
        'TextBoxBatchName
        '
        resources.ApplyResources(Me.TextBoxBatchName, "TextBoxBatchName")
        Me.TextBoxBatchName.Name = "TextBoxBatchName"
        '
        'TextBoxOwner
        '
        resources.ApplyResources(Me.TextBoxOwner, "TextBoxOwner")
        Me.TextBoxOwner.Name = "TextBoxOwner"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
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
        'LabelDatalogInterval
        '
        resources.ApplyResources(Me.LabelDatalogInterval, "LabelDatalogInterval")
        Me.LabelDatalogInterval.Name = "LabelDatalogInterval"
        '
        'TextBoxRecipeName
        '
        resources.ApplyResources(Me.TextBoxRecipeName, "TextBoxRecipeName")
        Me.TextBoxRecipeName.Name = "TextBoxRecipeName"
        '
        'LabelRecipeName
        '
        resources.ApplyResources(Me.LabelRecipeName, "LabelRecipeName")
        Me.LabelRecipeName.Name = "LabelRecipeName"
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
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelEFT})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        '
        'ToolStripStatusLabelEFT
        '
        Me.ToolStripStatusLabelEFT.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabelEFT.Name = "ToolStripStatusLabelEFT"
        resources.ApplyResources(Me.ToolStripStatusLabelEFT, "ToolStripStatusLabelEFT")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'ComboBoxDataLogInterval
        '
        Me.ComboBoxDataLogInterval.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxDataLogInterval, "ComboBoxDataLogInterval")
        Me.ComboBoxDataLogInterval.Name = "ComboBoxDataLogInterval"
        '
        'ButtonResetEFT
        '
        Me.ButtonResetEFT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ButtonResetEFT, "ButtonResetEFT")
        Me.ButtonResetEFT.Image = My.Resources.Resources.Update1
        Me.ButtonResetEFT.Name = "ButtonResetEFT"
        Me.ButtonResetEFT.UseVisualStyleBackColor = False
        '
        'ButtonEndBatch
        '
        Me.ButtonEndBatch.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ButtonEndBatch, "ButtonEndBatch")
        Me.ButtonEndBatch.Image = My.Resources.Resources.Exit11
        Me.ButtonEndBatch.Name = "ButtonEndBatch"
        Me.ButtonEndBatch.UseVisualStyleBackColor = False
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Image = My.Resources.Resources.Close1
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'BatchinfoFrm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ComboBoxDataLogInterval)
        Me.Controls.Add(Me.ButtonResetEFT)
        Me.Controls.Add(Me.ButtonEndBatch)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.LabelTimeCreated)
        Me.Controls.Add(Me.TextBoxTimeCreated)
        Me.Controls.Add(Me.LabelRecipeName)
        Me.Controls.Add(Me.TextBoxRecipeName)
        Me.Controls.Add(Me.LabelDatalogInterval)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextBoxOwner)
        Me.Controls.Add(Me.TextBoxBatchName)
        Me.Controls.Add(Me.LabelTimeDisplayFormat)
        Me.Controls.Add(Me.LabelOwner)
        Me.Controls.Add(Me.LabelBatchName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "BatchinfoFrm"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelBatchName As System.Windows.Forms.Label
    Friend WithEvents LabelOwner As System.Windows.Forms.Label
    Friend WithEvents LabelTimeDisplayFormat As System.Windows.Forms.Label
    Friend WithEvents TextBoxBatchName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOwner As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents LabelDatalogInterval As System.Windows.Forms.Label
    Friend WithEvents TextBoxRecipeName As System.Windows.Forms.TextBox
    Friend WithEvents LabelRecipeName As System.Windows.Forms.Label
    Friend WithEvents TextBoxTimeCreated As System.Windows.Forms.TextBox
    Friend WithEvents LabelTimeCreated As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelEFT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonEndBatch As System.Windows.Forms.Button
    Friend WithEvents ButtonResetEFT As System.Windows.Forms.Button
    Friend WithEvents ComboBoxDataLogInterval As System.Windows.Forms.ComboBox
End Class
