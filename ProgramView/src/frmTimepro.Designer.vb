<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimepro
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dgvSteps = New System.Windows.Forms.DataGridView
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblEFT = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tmrEFT = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvSteps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvSteps
        '
        Me.dgvSteps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTime, Me.colValue})
        Me.dgvSteps.Location = New System.Drawing.Point(12, 32)
        Me.dgvSteps.Name = "dgvSteps"
        Me.dgvSteps.Size = New System.Drawing.Size(300, 220)
        Me.dgvSteps.TabIndex = 0
        '
        'colTime
        '
        Me.colTime.HeaderText = "Time (h)"
        Me.colTime.Name = "colTime"
        Me.colTime.ValueType = GetType(Single)
        '
        'colValue
        '
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.ValueType = GetType(Single)
        '
        'lblEFT
        '
        Me.lblEFT.AutoSize = True
        Me.lblEFT.Location = New System.Drawing.Point(12, 9)
        Me.lblEFT.Name = "lblEFT"
        Me.lblEFT.Size = New System.Drawing.Size(30, 13)
        Me.lblEFT.TabIndex = 1
        Me.lblEFT.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(156, 262)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(237, 262)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tmrEFT
        '
        Me.tmrEFT.Interval = 1000
        '
        'frmTimepro
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(324, 297)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblEFT)
        Me.Controls.Add(Me.dgvSteps)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimepro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time Profile"
        CType(Me.dgvSteps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvSteps As System.Windows.Forms.DataGridView
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblEFT As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tmrEFT As System.Windows.Forms.Timer

End Class
