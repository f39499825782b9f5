<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FolderName
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelFolderName = New System.Windows.Forms.Label()
        Me.TextBoxFolderName = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        Me.LabelFolderName.Location = New System.Drawing.Point(12, 15)
        Me.LabelFolderName.Size = New System.Drawing.Size(80, 20)
        Me.LabelFolderName.Text = "Folder Name"
        Me.TextBoxFolderName.Location = New System.Drawing.Point(96, 12)
        Me.TextBoxFolderName.Name = "TextBoxFolderName"
        Me.TextBoxFolderName.Size = New System.Drawing.Size(200, 20)
        Me.ButtonOK.Location = New System.Drawing.Point(132, 44)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 24)
        Me.ButtonOK.Text = "OK"
        Me.ButtonCancel.Location = New System.Drawing.Point(221, 44)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 24)
        Me.ButtonCancel.Text = "Cancel"
        '
        'FolderName
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(310, 80)
        Me.Controls.Add(Me.LabelFolderName)
        Me.Controls.Add(Me.TextBoxFolderName)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FolderName"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Folder"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LabelFolderName As System.Windows.Forms.Label
    Friend WithEvents TextBoxFolderName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
