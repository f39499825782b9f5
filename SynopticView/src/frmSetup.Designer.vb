<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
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
        Me.lblLoop = New System.Windows.Forms.Label
        Me.cmbLoop = New System.Windows.Forms.ComboBox
        Me.pnlParam = New System.Windows.Forms.Panel
        Me.optPV = New System.Windows.Forms.RadioButton
        Me.optSP = New System.Windows.Forms.RadioButton
        Me.optOU = New System.Windows.Forms.RadioButton
        Me.lblColor = New System.Windows.Forms.Label
        Me.cmbColor = New System.Windows.Forms.ComboBox
        Me.lblFormat = New System.Windows.Forms.Label
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.lblMax = New System.Windows.Forms.Label
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.lblMin = New System.Windows.Forms.Label
        Me.txtMin = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlParam.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLoop
        '
        Me.lblLoop.Location = New System.Drawing.Point(12, 15)
        Me.lblLoop.Name = "lblLoop"
        Me.lblLoop.Size = New System.Drawing.Size(70, 13)
        Me.lblLoop.TabIndex = 0
        '
        'cmbLoop
        '
        Me.cmbLoop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLoop.Location = New System.Drawing.Point(90, 12)
        Me.cmbLoop.Name = "cmbLoop"
        Me.cmbLoop.Size = New System.Drawing.Size(170, 21)
        Me.cmbLoop.TabIndex = 1
        '
        'pnlParam
        '
        Me.pnlParam.Controls.Add(Me.optPV)
        Me.pnlParam.Controls.Add(Me.optSP)
        Me.pnlParam.Controls.Add(Me.optOU)
        Me.pnlParam.Location = New System.Drawing.Point(90, 39)
        Me.pnlParam.Name = "pnlParam"
        Me.pnlParam.Size = New System.Drawing.Size(170, 24)
        Me.pnlParam.TabIndex = 2
        '
        'optPV
        '
        Me.optPV.Checked = True
        Me.optPV.Location = New System.Drawing.Point(0, 2)
        Me.optPV.Name = "optPV"
        Me.optPV.Size = New System.Drawing.Size(50, 20)
        Me.optPV.TabIndex = 0
        '
        'optSP
        '
        Me.optSP.Location = New System.Drawing.Point(56, 2)
        Me.optSP.Name = "optSP"
        Me.optSP.Size = New System.Drawing.Size(50, 20)
        Me.optSP.TabIndex = 1
        '
        'optOU
        '
        Me.optOU.Location = New System.Drawing.Point(112, 2)
        Me.optOU.Name = "optOU"
        Me.optOU.Size = New System.Drawing.Size(50, 20)
        Me.optOU.TabIndex = 2
        '
        'lblColor
        '
        Me.lblColor.Location = New System.Drawing.Point(12, 72)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(70, 13)
        Me.lblColor.TabIndex = 3
        '
        'cmbColor
        '
        Me.cmbColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColor.Items.AddRange(New Object() {"Black", "Red", "Green", "Blue", "Magenta"})
        Me.cmbColor.Location = New System.Drawing.Point(90, 69)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(170, 21)
        Me.cmbColor.TabIndex = 4
        '
        'lblFormat
        '
        Me.lblFormat.Location = New System.Drawing.Point(12, 99)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(70, 13)
        Me.lblFormat.TabIndex = 5
        '
        'cmbFormat
        '
        Me.cmbFormat.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        Me.cmbFormat.Location = New System.Drawing.Point(90, 96)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(170, 21)
        Me.cmbFormat.TabIndex = 6
        '
        'lblMax
        '
        Me.lblMax.Location = New System.Drawing.Point(12, 126)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(70, 13)
        Me.lblMax.TabIndex = 7
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(90, 123)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(170, 20)
        Me.txtMax.TabIndex = 8
        '
        'lblMin
        '
        Me.lblMin.Location = New System.Drawing.Point(12, 152)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(70, 13)
        Me.lblMin.TabIndex = 9
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(90, 149)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(170, 20)
        Me.txtMin.TabIndex = 10
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(104, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(185, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSetup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(274, 219)
        Me.Controls.Add(Me.lblLoop)
        Me.Controls.Add(Me.cmbLoop)
        Me.Controls.Add(Me.pnlParam)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.cmbColor)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.cmbFormat)
        Me.Controls.Add(Me.lblMax)
        Me.Controls.Add(Me.txtMax)
        Me.Controls.Add(Me.lblMin)
        Me.Controls.Add(Me.txtMin)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.pnlParam.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLoop As System.Windows.Forms.Label
    Friend WithEvents cmbLoop As System.Windows.Forms.ComboBox
    Friend WithEvents pnlParam As System.Windows.Forms.Panel
    Friend WithEvents optPV As System.Windows.Forms.RadioButton
    Friend WithEvents optSP As System.Windows.Forms.RadioButton
    Friend WithEvents optOU As System.Windows.Forms.RadioButton
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents cmbColor As System.Windows.Forms.ComboBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
