<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserAccounts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserAccounts))
        Me.LabelUserName = New System.Windows.Forms.Label()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.LabelConfirmPassword = New System.Windows.Forms.Label()
        Me.TextBoxPasword = New System.Windows.Forms.TextBox()
        Me.TextBoxConfirmPassword = New System.Windows.Forms.TextBox()
        Me.LabelGroup = New System.Windows.Forms.Label()
        Me.ComboBoxGroup = New System.Windows.Forms.ComboBox()
        Me.TextBoxUserName = New System.Windows.Forms.TextBox()
        Me.PanelCreateAccount = New System.Windows.Forms.Panel()
        Me.LabelNewUser = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonCreateUser = New System.Windows.Forms.Button()
        Me.PanelCreateAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelUserName
        '
        Me.LabelUserName.AutoSize = True
        Me.LabelUserName.Location = New System.Drawing.Point(27, 42)
        Me.LabelUserName.Name = "LabelUserName"
        Me.LabelUserName.Size = New System.Drawing.Size(60, 13)
        Me.LabelUserName.TabIndex = 0
        Me.LabelUserName.Text = "User Name"
        '
        'LabelPassword
        '
        Me.LabelPassword.AutoSize = True
        Me.LabelPassword.Location = New System.Drawing.Point(27, 81)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(53, 13)
        Me.LabelPassword.TabIndex = 1
        Me.LabelPassword.Text = "Password"
        '
        'LabelConfirmPassword
        '
        Me.LabelConfirmPassword.AutoSize = True
        Me.LabelConfirmPassword.Location = New System.Drawing.Point(27, 116)
        Me.LabelConfirmPassword.Name = "LabelConfirmPassword"
        Me.LabelConfirmPassword.Size = New System.Drawing.Size(91, 13)
        Me.LabelConfirmPassword.TabIndex = 2
        Me.LabelConfirmPassword.Text = "Confirm Password"
        '
        'TextBoxPasword
        '
        Me.TextBoxPasword.Location = New System.Drawing.Point(206, 78)
        Me.TextBoxPasword.Name = "TextBoxPasword"
        Me.TextBoxPasword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasword.Size = New System.Drawing.Size(167, 20)
        Me.TextBoxPasword.TabIndex = 1
        '
        'TextBoxConfirmPassword
        '
        Me.TextBoxConfirmPassword.Location = New System.Drawing.Point(206, 116)
        Me.TextBoxConfirmPassword.Name = "TextBoxConfirmPassword"
        Me.TextBoxConfirmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxConfirmPassword.Size = New System.Drawing.Size(167, 20)
        Me.TextBoxConfirmPassword.TabIndex = 2
        '
        'LabelGroup
        '
        Me.LabelGroup.AutoSize = True
        Me.LabelGroup.Location = New System.Drawing.Point(27, 156)
        Me.LabelGroup.Name = "LabelGroup"
        Me.LabelGroup.Size = New System.Drawing.Size(36, 13)
        Me.LabelGroup.TabIndex = 6
        Me.LabelGroup.Text = "Group"
        '
        'ComboBoxGroup
        '
        Me.ComboBoxGroup.FormattingEnabled = True
        Me.ComboBoxGroup.Location = New System.Drawing.Point(206, 156)
        Me.ComboBoxGroup.Name = "ComboBoxGroup"
        Me.ComboBoxGroup.Size = New System.Drawing.Size(167, 21)
        Me.ComboBoxGroup.TabIndex = 3
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.Location = New System.Drawing.Point(206, 42)
        Me.TextBoxUserName.Name = "TextBoxUserName"
        Me.TextBoxUserName.Size = New System.Drawing.Size(167, 20)
        Me.TextBoxUserName.TabIndex = 0
        '
        'PanelCreateAccount
        '
        Me.PanelCreateAccount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelCreateAccount.Controls.Add(Me.LabelNewUser)
        Me.PanelCreateAccount.Controls.Add(Me.LabelUserName)
        Me.PanelCreateAccount.Controls.Add(Me.TextBoxUserName)
        Me.PanelCreateAccount.Controls.Add(Me.LabelPassword)
        Me.PanelCreateAccount.Controls.Add(Me.TextBoxPasword)
        Me.PanelCreateAccount.Controls.Add(Me.TextBoxConfirmPassword)
        Me.PanelCreateAccount.Controls.Add(Me.LabelConfirmPassword)
        Me.PanelCreateAccount.Controls.Add(Me.LabelGroup)
        Me.PanelCreateAccount.Controls.Add(Me.ComboBoxGroup)
        Me.PanelCreateAccount.Location = New System.Drawing.Point(24, 28)
        Me.PanelCreateAccount.Name = "PanelCreateAccount"
        Me.PanelCreateAccount.Size = New System.Drawing.Size(428, 197)
        Me.PanelCreateAccount.TabIndex = 0
        '
        'LabelNewUser
        '
        Me.LabelNewUser.AutoSize = True
        Me.LabelNewUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNewUser.Location = New System.Drawing.Point(10, 10)
        Me.LabelNewUser.Name = "LabelNewUser"
        Me.LabelNewUser.Size = New System.Drawing.Size(154, 13)
        Me.LabelNewUser.TabIndex = 11
        Me.LabelNewUser.Text = "Create New User Account"
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.Color.Transparent
        Me.ButtonClose.Image = My.Resources.Resources.Cancel1
        Me.ButtonClose.Location = New System.Drawing.Point(289, 267)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClose.TabIndex = 18
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'ButtonCreateUser
        '
        Me.ButtonCreateUser.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCreateUser.Image = My.Resources.Resources.Copy_of_User
        Me.ButtonCreateUser.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButtonCreateUser.Location = New System.Drawing.Point(76, 267)
        Me.ButtonCreateUser.Name = "ButtonCreateUser"
        Me.ButtonCreateUser.Size = New System.Drawing.Size(136, 23)
        Me.ButtonCreateUser.TabIndex = 17
        Me.ButtonCreateUser.Text = "Create New Account"
        Me.ButtonCreateUser.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCreateUser.UseVisualStyleBackColor = False
        '
        'UserAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(461, 312)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonCreateUser)
        Me.Controls.Add(Me.PanelCreateAccount)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "UserAccounts"
        Me.ShowInTaskbar = False
        Me.Text = "BioCommand Security"
        Me.PanelCreateAccount.ResumeLayout(False)
        Me.PanelCreateAccount.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelUserName As System.Windows.Forms.Label
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents LabelConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents TextBoxPasword As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxConfirmPassword As System.Windows.Forms.TextBox
    Friend WithEvents LabelGroup As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGroup As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxUserName As System.Windows.Forms.TextBox
    Friend WithEvents PanelCreateAccount As System.Windows.Forms.Panel
    Friend WithEvents LabelNewUser As System.Windows.Forms.Label
    Friend WithEvents ButtonCreateUser As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
