<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Security_Options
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Security_Options))
        Me.LabelMinutes = New System.Windows.Forms.Label()
        Me.ComboBoxLogOff = New System.Windows.Forms.ComboBox()
        Me.LabelLogOff = New System.Windows.Forms.Label()
        Me.LabelEnable = New System.Windows.Forms.Label()
        Me.CheckBoxEnable = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelMinutes
        '
        Me.LabelMinutes.AutoSize = True
        Me.LabelMinutes.Location = New System.Drawing.Point(232, 22)
        Me.LabelMinutes.Name = "LabelMinutes"
        Me.LabelMinutes.Size = New System.Drawing.Size(44, 13)
        Me.LabelMinutes.TabIndex = 21
        Me.LabelMinutes.Text = "Minutes"
        '
        'ComboBoxLogOff
        '
        Me.ComboBoxLogOff.Location = New System.Drawing.Point(167, 14)
        Me.ComboBoxLogOff.Name = "ComboBoxLogOff"
        Me.ComboBoxLogOff.Size = New System.Drawing.Size(59, 21)
        Me.ComboBoxLogOff.TabIndex = 17
        '
        'LabelLogOff
        '
        Me.LabelLogOff.AutoSize = True
        Me.LabelLogOff.Location = New System.Drawing.Point(10, 14)
        Me.LabelLogOff.Name = "LabelLogOff"
        Me.LabelLogOff.Size = New System.Drawing.Size(119, 13)
        Me.LabelLogOff.TabIndex = 20
        Me.LabelLogOff.Text = "Auto Log Off User after "
        '
        'LabelEnable
        '
        Me.LabelEnable.AutoSize = True
        Me.LabelEnable.Location = New System.Drawing.Point(19, 54)
        Me.LabelEnable.Name = "LabelEnable"
        Me.LabelEnable.Size = New System.Drawing.Size(81, 13)
        Me.LabelEnable.TabIndex = 19
        Me.LabelEnable.Text = "Security Enable"
        '
        'CheckBoxEnable
        '
        Me.CheckBoxEnable.AutoSize = True
        Me.CheckBoxEnable.Location = New System.Drawing.Point(167, 54)
        Me.CheckBoxEnable.Name = "CheckBoxEnable"
        Me.CheckBoxEnable.Size = New System.Drawing.Size(59, 17)
        Me.CheckBoxEnable.TabIndex = 18
        Me.CheckBoxEnable.Text = "Enable"
        Me.CheckBoxEnable.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.Color.Transparent
        Me.ButtonOK.Image = My.Resources.Resources.Save1
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButtonOK.Location = New System.Drawing.Point(118, 152)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(111, 23)
        Me.ButtonOK.TabIndex = 23
        Me.ButtonOK.Text = "Save and Close"
        Me.ButtonOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LabelLogOff)
        Me.Panel1.Controls.Add(Me.ComboBoxLogOff)
        Me.Panel1.Controls.Add(Me.LabelMinutes)
        Me.Panel1.Controls.Add(Me.CheckBoxEnable)
        Me.Panel1.Controls.Add(Me.LabelEnable)
        Me.Panel1.Location = New System.Drawing.Point(28, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(297, 93)
        Me.Panel1.TabIndex = 25
        '
        'Security_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(355, 199)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Security_Options"
        Me.Text = "Security Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelMinutes As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLogOff As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLogOff As System.Windows.Forms.Label
    Friend WithEvents LabelEnable As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEnable As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
