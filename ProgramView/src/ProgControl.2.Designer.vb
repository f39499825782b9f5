<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbA = New System.Windows.Forms.ComboBox
        Me.cmbB = New System.Windows.Forms.ComboBox
        Me.cmbC = New System.Windows.Forms.ComboBox
        Me.txtA = New System.Windows.Forms.TextBox
        Me.txtB = New System.Windows.Forms.TextBox
        Me.spinA = New System.Windows.Forms.NumericUpDown
        Me.spinB = New System.Windows.Forms.NumericUpDown
        Me.lblA = New System.Windows.Forms.Label
        Me.lblB = New System.Windows.Forms.Label
        CType(Me.spinA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbA
        '
        Me.cmbA.BackColor = System.Drawing.Color.White
        Me.cmbA.ForeColor = System.Drawing.Color.Black
        Me.cmbA.FormattingEnabled = True
        Me.cmbA.Location = New System.Drawing.Point(16, 49)
        Me.cmbA.MaxDropDownItems = 16
        Me.cmbA.Name = "cmbA"
        Me.cmbA.Size = New System.Drawing.Size(50, 21)
        Me.cmbA.TabIndex = 0
        Me.cmbA.Visible = False
        '
        'cmbB
        '
        Me.cmbB.BackColor = System.Drawing.Color.White
        Me.cmbB.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbB.FormattingEnabled = True
        Me.cmbB.Location = New System.Drawing.Point(48, 75)
        Me.cmbB.MinimumSize = New System.Drawing.Size(24, 0)
        Me.cmbB.Name = "cmbB"
        Me.cmbB.Size = New System.Drawing.Size(36, 20)
        Me.cmbB.TabIndex = 1
        Me.cmbB.Visible = False
        '
        'cmbC
        '
        Me.cmbC.BackColor = System.Drawing.Color.White
        Me.cmbC.ForeColor = System.Drawing.Color.Black
        Me.cmbC.FormattingEnabled = True
        Me.cmbC.Location = New System.Drawing.Point(16, 102)
        Me.cmbC.MaxDropDownItems = 16
        Me.cmbC.Name = "cmbC"
        Me.cmbC.Size = New System.Drawing.Size(50, 21)
        Me.cmbC.TabIndex = 2
        Me.cmbC.Visible = False
        '
        'txtA
        '
        Me.txtA.BackColor = System.Drawing.Color.White
        Me.txtA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtA.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtA.Location = New System.Drawing.Point(37, 0)
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(56, 18)
        Me.txtA.TabIndex = 3
        Me.txtA.Visible = False
        '
        'txtB
        '
        Me.txtB.BackColor = System.Drawing.Color.White
        Me.txtB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtB.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtB.Location = New System.Drawing.Point(37, 22)
        Me.txtB.Name = "txtB"
        Me.txtB.Size = New System.Drawing.Size(56, 18)
        Me.txtB.TabIndex = 4
        Me.txtB.Visible = False
        '
        'spinA
        '
        Me.spinA.BackColor = System.Drawing.Color.White
        Me.spinA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spinA.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.spinA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spinA.ForeColor = System.Drawing.Color.Black
        Me.spinA.Location = New System.Drawing.Point(130, 3)
        Me.spinA.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.spinA.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.spinA.Name = "spinA"
        Me.spinA.Size = New System.Drawing.Size(17, 20)
        Me.spinA.TabIndex = 5
        Me.spinA.Visible = False
        '
        'spinB
        '
        Me.spinB.BackColor = System.Drawing.Color.White
        Me.spinB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spinB.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.spinB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spinB.ForeColor = System.Drawing.Color.Black
        Me.spinB.Location = New System.Drawing.Point(130, 29)
        Me.spinB.Name = "spinB"
        Me.spinB.Size = New System.Drawing.Size(17, 20)
        Me.spinB.TabIndex = 6
        Me.spinB.Visible = False
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.BackColor = System.Drawing.Color.White
        Me.lblA.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblA.ForeColor = System.Drawing.Color.Black
        Me.lblA.Location = New System.Drawing.Point(107, 6)
        Me.lblA.MinimumSize = New System.Drawing.Size(0, 18)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(16, 18)
        Me.lblA.TabIndex = 7
        Me.lblA.Text = ".P"
        Me.lblA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblA.Visible = False
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.BackColor = System.Drawing.Color.White
        Me.lblB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblB.ForeColor = System.Drawing.Color.Black
        Me.lblB.Location = New System.Drawing.Point(107, 29)
        Me.lblB.MinimumSize = New System.Drawing.Size(0, 18)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(16, 18)
        Me.lblB.TabIndex = 8
        Me.lblB.Text = ".P"
        Me.lblB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblB.Visible = False
        '
        'ProgControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.spinB)
        Me.Controls.Add(Me.spinA)
        Me.Controls.Add(Me.txtB)
        Me.Controls.Add(Me.txtA)
        Me.Controls.Add(Me.cmbC)
        Me.Controls.Add(Me.cmbB)
        Me.Controls.Add(Me.cmbA)
        Me.Controls.Add(Me.lblA)
        Me.Controls.Add(Me.lblB)
        Me.Name = "ProgControl"
        CType(Me.spinA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
