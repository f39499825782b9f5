<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatabaseDeleteFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DatabaseDeleteFrm))
        Me.ButtonSelectAll = New System.Windows.Forms.Button()
        Me.dgvDatabasename = New System.Windows.Forms.DataGridView()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ButtonbackupandDelete = New System.Windows.Forms.Button()
        Me.Buttonbrowse = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LabelLocation = New System.Windows.Forms.Label()
        Me.LabelDatabaseName = New System.Windows.Forms.Label()
        CType(Me.dgvDatabasename, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonSelectAll
        '
        Me.ButtonSelectAll.Location = New System.Drawing.Point(338, 73)
        Me.ButtonSelectAll.Name = "ButtonSelectAll"
        Me.ButtonSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSelectAll.TabIndex = 16
        Me.ButtonSelectAll.Text = "Select All"
        Me.ButtonSelectAll.UseVisualStyleBackColor = True
        '
        'dgvDatabasename
        '
        Me.dgvDatabasename.AllowUserToAddRows = False
        Me.dgvDatabasename.AllowUserToDeleteRows = False
        Me.dgvDatabasename.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvDatabasename.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDatabasename.Location = New System.Drawing.Point(92, 18)
        Me.dgvDatabasename.Name = "dgvDatabasename"
        Me.dgvDatabasename.Size = New System.Drawing.Size(240, 150)
        Me.dgvDatabasename.TabIndex = 15
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(241, 237)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 14
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonbackupandDelete
        '
        Me.ButtonbackupandDelete.Location = New System.Drawing.Point(92, 237)
        Me.ButtonbackupandDelete.Name = "ButtonbackupandDelete"
        Me.ButtonbackupandDelete.Size = New System.Drawing.Size(117, 23)
        Me.ButtonbackupandDelete.TabIndex = 13
        Me.ButtonbackupandDelete.Text = "Backup and Delete"
        Me.ButtonbackupandDelete.UseVisualStyleBackColor = True
        '
        'Buttonbrowse
        '
        Me.Buttonbrowse.Location = New System.Drawing.Point(356, 195)
        Me.Buttonbrowse.Name = "Buttonbrowse"
        Me.Buttonbrowse.Size = New System.Drawing.Size(29, 19)
        Me.Buttonbrowse.TabIndex = 12
        Me.Buttonbrowse.Text = "..."
        Me.Buttonbrowse.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(92, 195)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(240, 20)
        Me.TextBox1.TabIndex = 11
        '
        'LabelLocation
        '
        Me.LabelLocation.AutoSize = True
        Me.LabelLocation.Location = New System.Drawing.Point(7, 198)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(56, 13)
        Me.LabelLocation.TabIndex = 10
        Me.LabelLocation.Text = "Backup to"
        '
        'LabelDatabaseName
        '
        Me.LabelDatabaseName.Location = New System.Drawing.Point(7, 73)
        Me.LabelDatabaseName.Name = "LabelDatabaseName"
        Me.LabelDatabaseName.Size = New System.Drawing.Size(84, 53)
        Me.LabelDatabaseName.TabIndex = 9
        Me.LabelDatabaseName.Text = "Please select the Database "
        '
        'DatabaseDeleteFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 278)
        Me.Controls.Add(Me.ButtonSelectAll)
        Me.Controls.Add(Me.dgvDatabasename)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonbackupandDelete)
        Me.Controls.Add(Me.Buttonbrowse)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.LabelLocation)
        Me.Controls.Add(Me.LabelDatabaseName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DatabaseDeleteFrm"
        Me.Text = "Backup and Delete Database"
        CType(Me.dgvDatabasename, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSelectAll As System.Windows.Forms.Button
    Friend WithEvents dgvDatabasename As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ButtonbackupandDelete As System.Windows.Forms.Button
    Friend WithEvents Buttonbrowse As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents LabelDatabaseName As System.Windows.Forms.Label
End Class
