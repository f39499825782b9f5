<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangePassword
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
        Me.TextBoxOldPassword = New System.Windows.Forms.TextBox()
        Me.TextBoxNewPassword = New System.Windows.Forms.TextBox()
        Me.LabelOldPassword = New System.Windows.Forms.Label()
        Me.LabelNewPassword = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelConfirm = New System.Windows.Forms.Label()
        Me.TextBoxConfirm = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBoxOldPassword
        '
        Me.TextBoxOldPassword.Location = New System.Drawing.Point(121, 61)
        Me.TextBoxOldPassword.Name = "TextBoxOldPassword"
        Me.TextBoxOldPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxOldPassword.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxOldPassword.TabIndex = 0
        '
        'TextBoxNewPassword
        '
        Me.TextBoxNewPassword.Location = New System.Drawing.Point(121, 103)
        Me.TextBoxNewPassword.Name = "TextBoxNewPassword"
        Me.TextBoxNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxNewPassword.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxNewPassword.TabIndex = 1
        '
        'LabelOldPassword
        '
        Me.LabelOldPassword.AutoSize = True
        Me.LabelOldPassword.Location = New System.Drawing.Point(12, 64)
        Me.LabelOldPassword.Name = "LabelOldPassword"
        Me.LabelOldPassword.Size = New System.Drawing.Size(72, 13)
        Me.LabelOldPassword.TabIndex = 2
        Me.LabelOldPassword.Text = "Old Password"
        '
        'LabelNewPassword
        '
        Me.LabelNewPassword.AutoSize = True
        Me.LabelNewPassword.Location = New System.Drawing.Point(12, 106)
        Me.LabelNewPassword.Name = "LabelNewPassword"
        Me.LabelNewPassword.Size = New System.Drawing.Size(78, 13)
        Me.LabelNewPassword.TabIndex = 3
        Me.LabelNewPassword.Text = "New Password"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(83, 195)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(219, 195)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(2, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(370, 17)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Your password has expired and must be changed."
        '
        'LabelConfirm
        '
        Me.LabelConfirm.AutoSize = True
        Me.LabelConfirm.Location = New System.Drawing.Point(2, 150)
        Me.LabelConfirm.Name = "LabelConfirm"
        Me.LabelConfirm.Size = New System.Drawing.Size(116, 13)
        Me.LabelConfirm.TabIndex = 8
        Me.LabelConfirm.Text = "Confirm New Password"
        '
        'TextBoxConfirm
        '
        Me.TextBoxConfirm.Location = New System.Drawing.Point(121, 147)
        Me.TextBoxConfirm.Name = "TextBoxConfirm"
        Me.TextBoxConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxConfirm.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxConfirm.TabIndex = 7
        '
        'ChangePassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 252)
        Me.Controls.Add(Me.LabelConfirm)
        Me.Controls.Add(Me.TextBoxConfirm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelNewPassword)
        Me.Controls.Add(Me.LabelOldPassword)
        Me.Controls.Add(Me.TextBoxNewPassword)
        Me.Controls.Add(Me.TextBoxOldPassword)
        Me.Name = "ChangePassword"
        Me.Text = "Change Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxOldPassword As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents LabelOldPassword As System.Windows.Forms.Label
    Friend WithEvents LabelNewPassword As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelConfirm As System.Windows.Forms.Label
    Friend WithEvents TextBoxConfirm As System.Windows.Forms.TextBox
End Class
