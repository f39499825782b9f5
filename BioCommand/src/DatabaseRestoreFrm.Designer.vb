Imports Microsoft.VisualBasic.ApplicationServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatabaseRestoreFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DatabaseRestoreFrm))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LabelLocation = New System.Windows.Forms.Label()
        Me.ButtonRestore = New System.Windows.Forms.Button()
        Me.Buttonbrowse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(78, 25)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(254, 20)
        Me.TextBox1.TabIndex = 11
        '
        'LabelLocation
        '
        Me.LabelLocation.AutoSize = True
        Me.LabelLocation.Location = New System.Drawing.Point(2, 29)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(70, 13)
        Me.LabelLocation.TabIndex = 10
        Me.LabelLocation.Text = "Restore From"
        '
        'ButtonRestore
        '
        Me.ButtonRestore.BackColor = System.Drawing.Color.Transparent
        Me.ButtonRestore.Image = My.Resources.Resources.Restore11
        Me.ButtonRestore.Location = New System.Drawing.Point(163, 74)
        Me.ButtonRestore.Name = "ButtonRestore"
        Me.ButtonRestore.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRestore.TabIndex = 13
        Me.ButtonRestore.Text = "Restore"
        Me.ButtonRestore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonRestore.UseVisualStyleBackColor = False
        '
        'Buttonbrowse
        '
        Me.Buttonbrowse.BackColor = System.Drawing.Color.Transparent
        Me.Buttonbrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Buttonbrowse.Image = My.Resources.Resources.Find_in_folder1
        Me.Buttonbrowse.Location = New System.Drawing.Point(356, 21)
        Me.Buttonbrowse.Name = "Buttonbrowse"
        Me.Buttonbrowse.Size = New System.Drawing.Size(36, 24)
        Me.Buttonbrowse.TabIndex = 12
        Me.Buttonbrowse.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Buttonbrowse.UseVisualStyleBackColor = False
        '
        'DatabaseRestoreFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 109)
        Me.Controls.Add(Me.ButtonRestore)
        Me.Controls.Add(Me.Buttonbrowse)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.LabelLocation)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DatabaseRestoreFrm"
        Me.Text = "Restore Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ButtonRestore As System.Windows.Forms.Button
    Friend WithEvents Buttonbrowse As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
End Class
