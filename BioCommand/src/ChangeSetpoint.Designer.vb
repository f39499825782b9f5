<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeSetpoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangeSetpoint))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxSP = New System.Windows.Forms.TextBox()
        Me.LabelcurrentSP = New System.Windows.Forms.Label()
        Me.TextBoxCurrentSP = New System.Windows.Forms.TextBox()
        Me.LabelComments = New System.Windows.Forms.Label()
        Me.TextBoxComments = New System.Windows.Forms.TextBox()
        Me.LabelLoopName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RbtnOff = New System.Windows.Forms.RadioButton()
        Me.RbtnOn = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBoxSP
        '
        resources.ApplyResources(Me.TextBoxSP, "TextBoxSP")
        Me.TextBoxSP.Name = "TextBoxSP"
        '
        'LabelcurrentSP
        '
        resources.ApplyResources(Me.LabelcurrentSP, "LabelcurrentSP")
        Me.LabelcurrentSP.Name = "LabelcurrentSP"
        '
        'TextBoxCurrentSP
        '
        resources.ApplyResources(Me.TextBoxCurrentSP, "TextBoxCurrentSP")
        Me.TextBoxCurrentSP.Name = "TextBoxCurrentSP"
        '
        'LabelComments
        '
        resources.ApplyResources(Me.LabelComments, "LabelComments")
        Me.LabelComments.Name = "LabelComments"
        '
        'TextBoxComments
        '
        resources.ApplyResources(Me.TextBoxComments, "TextBoxComments")
        Me.TextBoxComments.Name = "TextBoxComments"
        '
        'LabelLoopName
        '
        resources.ApplyResources(Me.LabelLoopName, "LabelLoopName")
        Me.LabelLoopName.Name = "LabelLoopName"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RbtnOn)
        Me.Panel1.Controls.Add(Me.RbtnOff)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'RbtnOff
        '
        resources.ApplyResources(Me.RbtnOff, "RbtnOff")
        Me.RbtnOff.Name = "RbtnOff"
        Me.RbtnOff.TabStop = True
        Me.RbtnOff.UseVisualStyleBackColor = True
        '
        'RbtnOn
        '
        resources.ApplyResources(Me.RbtnOn, "RbtnOn")
        Me.RbtnOn.Name = "RbtnOn"
        Me.RbtnOn.TabStop = True
        Me.RbtnOn.UseVisualStyleBackColor = True
        '
        'ChangeSetpoint
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LabelLoopName)
        Me.Controls.Add(Me.TextBoxComments)
        Me.Controls.Add(Me.LabelComments)
        Me.Controls.Add(Me.TextBoxCurrentSP)
        Me.Controls.Add(Me.LabelcurrentSP)
        Me.Controls.Add(Me.TextBoxSP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangeSetpoint"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSP As System.Windows.Forms.TextBox
    Friend WithEvents LabelcurrentSP As System.Windows.Forms.Label
    Friend WithEvents TextBoxCurrentSP As System.Windows.Forms.TextBox
    Friend WithEvents LabelComments As System.Windows.Forms.Label
    Friend WithEvents TextBoxComments As System.Windows.Forms.TextBox
    Friend WithEvents LabelLoopName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RbtnOn As System.Windows.Forms.RadioButton
    Friend WithEvents RbtnOff As System.Windows.Forms.RadioButton
End Class
