Imports Microsoft.VisualBasic.ApplicationServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatabaseBackupFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DatabaseBackupFrm))
        Me.LabelLocation = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Buttonbackup = New System.Windows.Forms.Button()
        Me.Buttonbrowse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelLocation
        '
        Me.LabelLocation.AutoSize = True
        Me.LabelLocation.Location = New System.Drawing.Point(21, 38)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(56, 13)
        Me.LabelLocation.TabIndex = 2
        Me.LabelLocation.Text = "Backup to"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(83, 35)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(263, 20)
        Me.TextBox1.TabIndex = 3
        '
        'Buttonbackup
        '
        Me.Buttonbackup.BackColor = System.Drawing.Color.Transparent
        Me.Buttonbackup.Image = My.Resources.Resources.Backup1
        Me.Buttonbackup.Location = New System.Drawing.Point(179, 78)
        Me.Buttonbackup.Name = "Buttonbackup"
        Me.Buttonbackup.Size = New System.Drawing.Size(75, 23)
        Me.Buttonbackup.TabIndex = 5
        Me.Buttonbackup.Text = "Backup"
        Me.Buttonbackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Buttonbackup.UseVisualStyleBackColor = False
        '
        'Buttonbrowse
        '
        Me.Buttonbrowse.BackColor = System.Drawing.Color.Transparent
        Me.Buttonbrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Buttonbrowse.Image = My.Resources.Resources.Find_in_folder1
        Me.Buttonbrowse.Location = New System.Drawing.Point(361, 34)
        Me.Buttonbrowse.Name = "Buttonbrowse"
        Me.Buttonbrowse.Size = New System.Drawing.Size(36, 24)
        Me.Buttonbrowse.TabIndex = 4
        Me.Buttonbrowse.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Buttonbrowse.UseVisualStyleBackColor = False
        '
        'DatabaseBackupFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 121)
        Me.Controls.Add(Me.Buttonbackup)
        Me.Controls.Add(Me.Buttonbrowse)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.LabelLocation)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DatabaseBackupFrm"
        Me.Text = "Database Backup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Buttonbrowse As System.Windows.Forms.Button
    Friend WithEvents Buttonbackup As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
