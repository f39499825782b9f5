<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSynoptic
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
        Me.components = New System.ComponentModel.Container
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnTmplt = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.btnLpStat = New System.Windows.Forms.ToolStripButton
        Me.btnPicture = New System.Windows.Forms.ToolStripButton
        Me.btnLabel = New System.Windows.Forms.ToolStripButton
        Me.btnVessel = New System.Windows.Forms.ToolStripButton
        Me.btnPump = New System.Windows.Forms.ToolStripButton
        Me.btnFilter = New System.Windows.Forms.ToolStripButton
        Me.btnFlowCtrl = New System.Windows.Forms.ToolStripButton
        Me.btnAddBtl = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnLine = New System.Windows.Forms.ToolStripButton
        Me.btnPaste = New System.Windows.Forms.ToolStripButton
        Me.mnuTemplate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenTmp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveTmp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveTmpAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFormPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFormPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLinePopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineBlack = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineRed = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineGreen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineBlue = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineMagenta = New System.Windows.Forms.ToolStripMenuItem
        Me.WidthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWidth1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWidth2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWidth3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWidth4 = New System.Windows.Forms.ToolStripMenuItem
        Me.StyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStyleNone = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStyleArrow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStyleDot = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.LineCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LineCutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLineDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCtrlPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToFront = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToBack = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDeleteCtrl = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlStatus = New System.Windows.Forms.Panel
        Me.cmbColor = New System.Windows.Forms.ComboBox
        Me.cmbWidth = New System.Windows.Forms.ComboBox
        Me.cmbStyle = New System.Windows.Forms.ComboBox
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblEFT = New System.Windows.Forms.ToolStripStatusLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.mnuTemplate.SuspendLayout()
        Me.mnuFormPopup.SuspendLayout()
        Me.mnuLinePopup.SuspendLayout()
        Me.mnuCtrlPopup.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTmplt, Me.ToolStripLabel2, Me.btnLpStat, Me.btnPicture, Me.btnLabel, Me.btnVessel, Me.btnPump, Me.btnFilter, Me.btnFlowCtrl, Me.btnAddBtl, Me.ToolStripSeparator1, Me.btnLine, Me.btnPaste})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(900, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'btnTmplt
        '
        Me.btnTmplt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTmplt.Name = "btnTmplt"
        Me.btnTmplt.Text = "Template"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Text = "   Add:"
        '
        'btnLpStat
        '
        Me.btnLpStat.CheckOnClick = True
        Me.btnLpStat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLpStat.Name = "btnLpStat"
        Me.btnLpStat.Tag = "LoopStatus"
        Me.btnLpStat.Text = "Loop Status"
        '
        'btnPicture
        '
        Me.btnPicture.CheckOnClick = True
        Me.btnPicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPicture.Name = "btnPicture"
        Me.btnPicture.Tag = "UserPic"
        Me.btnPicture.Text = "Picture"
        '
        'btnLabel
        '
        Me.btnLabel.CheckOnClick = True
        Me.btnLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLabel.Name = "btnLabel"
        Me.btnLabel.Tag = "SynLabel"
        Me.btnLabel.Text = "Label"
        '
        'btnVessel
        '
        Me.btnVessel.CheckOnClick = True
        Me.btnVessel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnVessel.Name = "btnVessel"
        Me.btnVessel.Tag = "SynVessel"
        Me.btnVessel.Text = "Vessel"
        '
        'btnPump
        '
        Me.btnPump.CheckOnClick = True
        Me.btnPump.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPump.Name = "btnPump"
        Me.btnPump.Tag = "SynPump"
        Me.btnPump.Text = "Pump"
        '
        'btnFilter
        '
        Me.btnFilter.CheckOnClick = True
        Me.btnFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Tag = "SynFilter"
        Me.btnFilter.Text = "Filter"
        '
        'btnFlowCtrl
        '
        Me.btnFlowCtrl.CheckOnClick = True
        Me.btnFlowCtrl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFlowCtrl.Name = "btnFlowCtrl"
        Me.btnFlowCtrl.Tag = "SynFlCtrl"
        Me.btnFlowCtrl.Text = "Flow Control"
        '
        'btnAddBtl
        '
        Me.btnAddBtl.CheckOnClick = True
        Me.btnAddBtl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAddBtl.Name = "btnAddBtl"
        Me.btnAddBtl.Tag = "SynAddBtl"
        Me.btnAddBtl.Text = "Addition Bottle"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnLine
        '
        Me.btnLine.CheckOnClick = True
        Me.btnLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLine.Name = "btnLine"
        Me.btnLine.Text = "Line"
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Text = "Paste"
        '
        'mnuTemplate
        '
        Me.mnuTemplate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenTmp, Me.mnuSaveTmp, Me.mnuSaveTmpAs})
        Me.mnuTemplate.Name = "mnuTemplate"
        '
        'mnuOpenTmp
        '
        Me.mnuOpenTmp.Name = "mnuOpenTmp"
        Me.mnuOpenTmp.Text = "Open Template..."
        '
        'mnuSaveTmp
        '
        Me.mnuSaveTmp.Enabled = False
        Me.mnuSaveTmp.Name = "mnuSaveTmp"
        Me.mnuSaveTmp.Text = "Save Template"
        '
        'mnuSaveTmpAs
        '
        Me.mnuSaveTmpAs.Name = "mnuSaveTmpAs"
        Me.mnuSaveTmpAs.Text = "Save Template As..."
        '
        'mnuFormPopup
        '
        Me.mnuFormPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFormPaste})
        Me.mnuFormPopup.Name = "mnuFormPopup"
        '
        'mnuFormPaste
        '
        Me.mnuFormPaste.Name = "mnuFormPaste"
        Me.mnuFormPaste.Text = "Paste"
        '
        'mnuLinePopup
        '
        Me.mnuLinePopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColorToolStripMenuItem, Me.WidthToolStripMenuItem, Me.StyleToolStripMenuItem, Me.ToolStripSeparator4, Me.LineCopyToolStripMenuItem, Me.LineCutToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuLineDelete})
        Me.mnuLinePopup.Name = "mnuLinePopup"
        '
        'ColorToolStripMenuItem
        '
        Me.ColorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLineBlack, Me.mnuLineRed, Me.mnuLineGreen, Me.mnuLineBlue, Me.mnuLineMagenta})
        Me.ColorToolStripMenuItem.Name = "ColorToolStripMenuItem"
        Me.ColorToolStripMenuItem.Text = "Color"
        '
        'mnuLineBlack
        '
        Me.mnuLineBlack.Name = "mnuLineBlack"
        Me.mnuLineBlack.Text = "Black"
        '
        'mnuLineRed
        '
        Me.mnuLineRed.Name = "mnuLineRed"
        Me.mnuLineRed.Text = "Red"
        '
        'mnuLineGreen
        '
        Me.mnuLineGreen.Name = "mnuLineGreen"
        Me.mnuLineGreen.Text = "Green"
        '
        'mnuLineBlue
        '
        Me.mnuLineBlue.Name = "mnuLineBlue"
        Me.mnuLineBlue.Text = "Blue"
        '
        'mnuLineMagenta
        '
        Me.mnuLineMagenta.Name = "mnuLineMagenta"
        Me.mnuLineMagenta.Text = "Magenta"
        '
        'WidthToolStripMenuItem
        '
        Me.WidthToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWidth1, Me.mnuWidth2, Me.mnuWidth3, Me.mnuWidth4})
        Me.WidthToolStripMenuItem.Name = "WidthToolStripMenuItem"
        Me.WidthToolStripMenuItem.Text = "Width"
        '
        'mnuWidth1
        '
        Me.mnuWidth1.Name = "mnuWidth1"
        Me.mnuWidth1.Text = "1"
        '
        'mnuWidth2
        '
        Me.mnuWidth2.Name = "mnuWidth2"
        Me.mnuWidth2.Text = "2"
        '
        'mnuWidth3
        '
        Me.mnuWidth3.Name = "mnuWidth3"
        Me.mnuWidth3.Text = "3"
        '
        'mnuWidth4
        '
        Me.mnuWidth4.Name = "mnuWidth4"
        Me.mnuWidth4.Text = "4"
        '
        'StyleToolStripMenuItem
        '
        Me.StyleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStyleNone, Me.mnuStyleArrow, Me.mnuStyleDot})
        Me.StyleToolStripMenuItem.Name = "StyleToolStripMenuItem"
        Me.StyleToolStripMenuItem.Text = "Style"
        '
        'mnuStyleNone
        '
        Me.mnuStyleNone.Name = "mnuStyleNone"
        Me.mnuStyleNone.Text = "None"
        '
        'mnuStyleArrow
        '
        Me.mnuStyleArrow.Name = "mnuStyleArrow"
        Me.mnuStyleArrow.Text = "Arrow"
        '
        'mnuStyleDot
        '
        Me.mnuStyleDot.Name = "mnuStyleDot"
        Me.mnuStyleDot.Text = "Dot"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'LineCopyToolStripMenuItem
        '
        Me.LineCopyToolStripMenuItem.Name = "LineCopyToolStripMenuItem"
        Me.LineCopyToolStripMenuItem.Text = "Copy"
        '
        'LineCutToolStripMenuItem
        '
        Me.LineCutToolStripMenuItem.Name = "LineCutToolStripMenuItem"
        Me.LineCutToolStripMenuItem.Text = "Cut"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuLineDelete
        '
        Me.mnuLineDelete.Name = "mnuLineDelete"
        Me.mnuLineDelete.Text = "Delete"
        '
        'mnuCtrlPopup
        '
        Me.mnuCtrlPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProperties, Me.ToolStripSeparator5, Me.mnuCopy, Me.mnuCut, Me.ToolStripSeparator6, Me.mnuToFront, Me.mnuToBack, Me.ToolStripSeparator3, Me.mnuDeleteCtrl})
        Me.mnuCtrlPopup.Name = "mnuCtrlPopup"
        '
        'mnuProperties
        '
        Me.mnuProperties.Name = "mnuProperties"
        Me.mnuProperties.Text = "Properties..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Text = "Copy"
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Text = "Cut"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'mnuToFront
        '
        Me.mnuToFront.Name = "mnuToFront"
        Me.mnuToFront.Text = "Bring to Front"
        '
        'mnuToBack
        '
        Me.mnuToBack.Name = "mnuToBack"
        Me.mnuToBack.Text = "Send to Back"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuDeleteCtrl
        '
        Me.mnuDeleteCtrl.Name = "mnuDeleteCtrl"
        Me.mnuDeleteCtrl.Text = "Delete"
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.cmbColor)
        Me.pnlStatus.Controls.Add(Me.cmbWidth)
        Me.pnlStatus.Controls.Add(Me.cmbStyle)
        Me.pnlStatus.Controls.Add(Me.btnCopy)
        Me.pnlStatus.Controls.Add(Me.btnPrint)
        Me.pnlStatus.Controls.Add(Me.btnSave)
        Me.pnlStatus.Controls.Add(Me.StatusStrip1)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStatus.Location = New System.Drawing.Point(0, 578)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(900, 22)
        Me.pnlStatus.TabIndex = 1
        '
        'cmbColor
        '
        Me.cmbColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColor.Items.AddRange(New Object() {"Black", "Red", "Green", "Blue", "Magenta"})
        Me.cmbColor.Location = New System.Drawing.Point(160, 0)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(60, 21)
        Me.cmbColor.TabIndex = 0
        '
        'cmbWidth
        '
        Me.cmbWidth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWidth.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cmbWidth.Location = New System.Drawing.Point(225, 0)
        Me.cmbWidth.Name = "cmbWidth"
        Me.cmbWidth.Size = New System.Drawing.Size(60, 21)
        Me.cmbWidth.TabIndex = 1
        '
        'cmbStyle
        '
        Me.cmbStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStyle.Items.AddRange(New Object() {"None", "Arrow", "Dot"})
        Me.cmbStyle.Location = New System.Drawing.Point(290, 0)
        Me.cmbStyle.Name = "cmbStyle"
        Me.cmbStyle.Size = New System.Drawing.Size(60, 21)
        Me.cmbStyle.TabIndex = 2
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(540, 1)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(70, 21)
        Me.btnCopy.TabIndex = 3
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(630, 1)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(70, 21)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(750, 1)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(110, 21)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save and Close"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblEFT})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(900, 22)
        Me.StatusStrip1.TabIndex = 6
        '
        'lblEFT
        '
        Me.lblEFT.Name = "lblEFT"
        Me.lblEFT.Text = "EFT:"
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'frmSynoptic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "frmSynoptic"
        Me.Text = "Synoptic View"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuTemplate.ResumeLayout(False)
        Me.mnuFormPopup.ResumeLayout(False)
        Me.mnuLinePopup.ResumeLayout(False)
        Me.mnuCtrlPopup.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnLabel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVessel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPump As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFlowCtrl As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddBtl As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLpStat As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPicture As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbColor As System.Windows.Forms.ComboBox
    Friend WithEvents cmbWidth As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStyle As System.Windows.Forms.ComboBox
    Friend WithEvents mnuLinePopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineBlack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineRed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWidth1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWidth2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWidth3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWidth4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StyleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleArrow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStyleDot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLineMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteCtrl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineCutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuToFront As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
End Class
