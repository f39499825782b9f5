<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlarmSetupFrm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlarmSetupFrm))
        Me.dgvAlarms = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonEMail = New System.Windows.Forms.Button()
        Me.ButtonCopy = New System.Windows.Forms.Button()
        Me.ButtonPrint = New System.Windows.Forms.Button()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.ButtonSaveandclose = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelEFT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonLockUnlock = New System.Windows.Forms.ToolStripButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStripDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolStripMenuItemDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonLock = New System.Windows.Forms.ToolStripButton()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.dgvAlarms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ContextMenuStripDelete.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAlarms
        '
        Me.dgvAlarms.BackgroundColor = System.Drawing.Color.White
        Me.dgvAlarms.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAlarms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvAlarms, "dgvAlarms")
        Me.dgvAlarms.Name = "dgvAlarms"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonEMail)
        Me.Panel1.Controls.Add(Me.ButtonCopy)
        Me.Panel1.Controls.Add(Me.ButtonPrint)
        Me.Panel1.Controls.Add(Me.ButtonApply)
        Me.Panel1.Controls.Add(Me.ButtonSaveandclose)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ButtonEMail
        '
        Me.ButtonEMail.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ButtonEMail, "ButtonEMail")
        Me.ButtonEMail.Name = "ButtonEMail"
        Me.ButtonEMail.UseVisualStyleBackColor = False
        '
        'ButtonCopy
        '
        Me.ButtonCopy.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCopy.Image = My.Resources.Resources.Copy1
        resources.ApplyResources(Me.ButtonCopy, "ButtonCopy")
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.UseVisualStyleBackColor = False
        '
        'ButtonPrint
        '
        Me.ButtonPrint.BackColor = System.Drawing.Color.Transparent
        Me.ButtonPrint.Image = My.Resources.Resources.Printer3
        resources.ApplyResources(Me.ButtonPrint, "ButtonPrint")
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.UseVisualStyleBackColor = False
        '
        'ButtonApply
        '
        Me.ButtonApply.BackColor = System.Drawing.Color.Transparent
        Me.ButtonApply.Image = My.Resources.Resources.Apply1
        resources.ApplyResources(Me.ButtonApply, "ButtonApply")
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.UseVisualStyleBackColor = False
        '
        'ButtonSaveandclose
        '
        Me.ButtonSaveandclose.BackColor = System.Drawing.Color.Transparent
        Me.ButtonSaveandclose.Image = My.Resources.Resources.Save1
        resources.ApplyResources(Me.ButtonSaveandclose, "ButtonSaveandclose")
        Me.ButtonSaveandclose.Name = "ButtonSaveandclose"
        Me.ButtonSaveandclose.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabelEFT
        '
        Me.ToolStripStatusLabelEFT.Name = "ToolStripStatusLabelEFT"
        resources.ApplyResources(Me.ToolStripStatusLabelEFT, "ToolStripStatusLabelEFT")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonLockUnlock})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButtonLockUnlock
        '
        Me.ToolStripButtonLockUnlock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonLockUnlock, "ToolStripButtonLockUnlock")
        Me.ToolStripButtonLockUnlock.Name = "ToolStripButtonLockUnlock"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dgvAlarms)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Erase.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Yes.bmp")
        Me.ImageList1.Images.SetKeyName(2, "Save file.bmp")
        Me.ImageList1.Images.SetKeyName(3, "Lock.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Open lock.bmp")
        '
        'ContextMenuStripDelete
        '
        Me.ContextMenuStripDelete.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStripDelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItemDelete})
        Me.ContextMenuStripDelete.Name = "ContextMenuStripDelete"
        resources.ApplyResources(Me.ContextMenuStripDelete, "ContextMenuStripDelete")
        '
        'DeleteToolStripMenuItemDelete
        '
        Me.DeleteToolStripMenuItemDelete.Name = "DeleteToolStripMenuItemDelete"
        resources.ApplyResources(Me.DeleteToolStripMenuItemDelete, "DeleteToolStripMenuItemDelete")
        '
        'ToolStripButtonLock
        '
        resources.ApplyResources(Me.ToolStripButtonLock, "ToolStripButtonLock")
        Me.ToolStripButtonLock.Name = "ToolStripButtonLock"
        '
        'AlarmSetupFrm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "AlarmSetupFrm"
        Me.ShowInTaskbar = False
        CType(Me.dgvAlarms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ContextMenuStripDelete.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvAlarms As System.Windows.Forms.DataGridView
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonSaveandclose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonLock As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripStatusLabelEFT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStripDelete As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteToolStripMenuItemDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
    Friend WithEvents ToolStripButtonLockUnlock As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonEMail As System.Windows.Forms.Button
End Class
