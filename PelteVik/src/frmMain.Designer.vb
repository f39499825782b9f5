Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'required by the windows form designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents lblRefresh As System.Windows.Forms.Label
    Friend WithEvents cmdRmvAll As System.Windows.Forms.Button
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cmbDev16Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev15Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev13Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev14Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev12Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev11Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev9Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev10Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmdhelp As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstDevices As System.Windows.Forms.ListBox
    Friend WithEvents cmbDev1Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev2Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev3Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev4Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev8Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev7Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev5Loops As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDev6Loops As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFileInfo As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblModFileInfo As System.Windows.Forms.Label
    Friend WithEvents lblModFileName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdRmv As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the windows form designer
    'It can be modified using the windows form designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbDev16Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev15Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev13Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev14Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev12Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev11Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev9Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev10Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev8Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev7Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev5Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev6Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev4Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev3Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev1Loops = New System.Windows.Forms.ComboBox()
        Me.cmbDev2Loops = New System.Windows.Forms.ComboBox()
        Me.lstDevices = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblFileInfo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblModFileInfo = New System.Windows.Forms.Label()
        Me.lblModFileName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdRmv = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.lblRefresh = New System.Windows.Forms.Label()
        Me.cmdRmvAll = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.cmdhelp = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(618, 612)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(108, 28)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.cmbDev16Loops)
        Me.Panel1.Controls.Add(Me.cmbDev15Loops)
        Me.Panel1.Controls.Add(Me.cmbDev13Loops)
        Me.Panel1.Controls.Add(Me.cmbDev14Loops)
        Me.Panel1.Controls.Add(Me.cmbDev12Loops)
        Me.Panel1.Controls.Add(Me.cmbDev11Loops)
        Me.Panel1.Controls.Add(Me.cmbDev9Loops)
        Me.Panel1.Controls.Add(Me.cmbDev10Loops)
        Me.Panel1.Controls.Add(Me.cmbDev8Loops)
        Me.Panel1.Controls.Add(Me.cmbDev7Loops)
        Me.Panel1.Controls.Add(Me.cmbDev5Loops)
        Me.Panel1.Controls.Add(Me.cmbDev6Loops)
        Me.Panel1.Controls.Add(Me.cmbDev4Loops)
        Me.Panel1.Controls.Add(Me.cmbDev3Loops)
        Me.Panel1.Controls.Add(Me.cmbDev1Loops)
        Me.Panel1.Controls.Add(Me.cmbDev2Loops)
        Me.Panel1.Controls.Add(Me.lstDevices)
        Me.Panel1.Location = New System.Drawing.Point(24, 121)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(702, 449)
        Me.Panel1.TabIndex = 2
        '
        'cmbDev16Loops
        '
        Me.cmbDev16Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev16Loops.DropDownWidth = 92
        Me.cmbDev16Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev16Loops.Location = New System.Drawing.Point(572, 409)
        Me.cmbDev16Loops.Name = "cmbDev16Loops"
        Me.cmbDev16Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev16Loops.TabIndex = 21
        '
        'cmbDev15Loops
        '
        Me.cmbDev15Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev15Loops.DropDownWidth = 92
        Me.cmbDev15Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev15Loops.Location = New System.Drawing.Point(572, 384)
        Me.cmbDev15Loops.Name = "cmbDev15Loops"
        Me.cmbDev15Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev15Loops.TabIndex = 20
        '
        'cmbDev13Loops
        '
        Me.cmbDev13Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev13Loops.DropDownWidth = 92
        Me.cmbDev13Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev13Loops.Location = New System.Drawing.Point(572, 333)
        Me.cmbDev13Loops.Name = "cmbDev13Loops"
        Me.cmbDev13Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev13Loops.TabIndex = 18
        '
        'cmbDev14Loops
        '
        Me.cmbDev14Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev14Loops.DropDownWidth = 92
        Me.cmbDev14Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev14Loops.Location = New System.Drawing.Point(572, 358)
        Me.cmbDev14Loops.Name = "cmbDev14Loops"
        Me.cmbDev14Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev14Loops.TabIndex = 19
        '
        'cmbDev12Loops
        '
        Me.cmbDev12Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev12Loops.DropDownWidth = 92
        Me.cmbDev12Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev12Loops.Location = New System.Drawing.Point(572, 307)
        Me.cmbDev12Loops.Name = "cmbDev12Loops"
        Me.cmbDev12Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev12Loops.TabIndex = 17
        '
        'cmbDev11Loops
        '
        Me.cmbDev11Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev11Loops.DropDownWidth = 92
        Me.cmbDev11Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev11Loops.Location = New System.Drawing.Point(572, 282)
        Me.cmbDev11Loops.Name = "cmbDev11Loops"
        Me.cmbDev11Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev11Loops.TabIndex = 16
        '
        'cmbDev9Loops
        '
        Me.cmbDev9Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev9Loops.DropDownWidth = 108
        Me.cmbDev9Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev9Loops.Location = New System.Drawing.Point(572, 231)
        Me.cmbDev9Loops.Name = "cmbDev9Loops"
        Me.cmbDev9Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev9Loops.TabIndex = 14
        '
        'cmbDev10Loops
        '
        Me.cmbDev10Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev10Loops.DropDownWidth = 92
        Me.cmbDev10Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev10Loops.Location = New System.Drawing.Point(572, 256)
        Me.cmbDev10Loops.Name = "cmbDev10Loops"
        Me.cmbDev10Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev10Loops.TabIndex = 15
        '
        'cmbDev8Loops
        '
        Me.cmbDev8Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev8Loops.DropDownWidth = 92
        Me.cmbDev8Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev8Loops.Location = New System.Drawing.Point(572, 205)
        Me.cmbDev8Loops.Name = "cmbDev8Loops"
        Me.cmbDev8Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev8Loops.TabIndex = 13
        '
        'cmbDev7Loops
        '
        Me.cmbDev7Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev7Loops.DropDownWidth = 92
        Me.cmbDev7Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev7Loops.Location = New System.Drawing.Point(572, 180)
        Me.cmbDev7Loops.Name = "cmbDev7Loops"
        Me.cmbDev7Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev7Loops.TabIndex = 12
        '
        'cmbDev5Loops
        '
        Me.cmbDev5Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev5Loops.DropDownWidth = 92
        Me.cmbDev5Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev5Loops.Location = New System.Drawing.Point(572, 129)
        Me.cmbDev5Loops.Name = "cmbDev5Loops"
        Me.cmbDev5Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev5Loops.TabIndex = 10
        '
        'cmbDev6Loops
        '
        Me.cmbDev6Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev6Loops.DropDownWidth = 92
        Me.cmbDev6Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev6Loops.Location = New System.Drawing.Point(572, 154)
        Me.cmbDev6Loops.Name = "cmbDev6Loops"
        Me.cmbDev6Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev6Loops.TabIndex = 11
        '
        'cmbDev4Loops
        '
        Me.cmbDev4Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev4Loops.DropDownWidth = 92
        Me.cmbDev4Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev4Loops.Location = New System.Drawing.Point(572, 103)
        Me.cmbDev4Loops.Name = "cmbDev4Loops"
        Me.cmbDev4Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev4Loops.TabIndex = 9
        '
        'cmbDev3Loops
        '
        Me.cmbDev3Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev3Loops.DropDownWidth = 92
        Me.cmbDev3Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev3Loops.Location = New System.Drawing.Point(572, 78)
        Me.cmbDev3Loops.Name = "cmbDev3Loops"
        Me.cmbDev3Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev3Loops.TabIndex = 8
        '
        'cmbDev1Loops
        '
        Me.cmbDev1Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev1Loops.DropDownWidth = 108
        Me.cmbDev1Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev1Loops.Location = New System.Drawing.Point(572, 27)
        Me.cmbDev1Loops.Name = "cmbDev1Loops"
        Me.cmbDev1Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev1Loops.TabIndex = 6
        '
        'cmbDev2Loops
        '
        Me.cmbDev2Loops.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDev2Loops.DropDownWidth = 92
        Me.cmbDev2Loops.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDev2Loops.Location = New System.Drawing.Point(572, 52)
        Me.cmbDev2Loops.Name = "cmbDev2Loops"
        Me.cmbDev2Loops.Size = New System.Drawing.Size(126, 25)
        Me.cmbDev2Loops.TabIndex = 7
        '
        'lstDevices
        '
        Me.lstDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstDevices.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lstDevices.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDevices.ItemHeight = 21
        Me.lstDevices.Location = New System.Drawing.Point(0, 0)
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.Size = New System.Drawing.Size(698, 460)
        Me.lstDevices.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 22)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "AFS Configuration File:"
        Me.Label1.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.Color.White
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(48, 33)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(442, 22)
        Me.lblFileName.TabIndex = 4
        Me.lblFileName.Visible = False
        '
        'lblFileInfo
        '
        Me.lblFileInfo.BackColor = System.Drawing.Color.White
        Me.lblFileInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileInfo.Location = New System.Drawing.Point(497, 33)
        Me.lblFileInfo.Name = "lblFileInfo"
        Me.lblFileInfo.Size = New System.Drawing.Size(206, 22)
        Me.lblFileInfo.TabIndex = 6
        Me.lblFileInfo.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Modbus Configuration File:"
        Me.Label2.Visible = False
        '
        'lblModFileInfo
        '
        Me.lblModFileInfo.BackColor = System.Drawing.Color.White
        Me.lblModFileInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModFileInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModFileInfo.Location = New System.Drawing.Point(497, 75)
        Me.lblModFileInfo.Name = "lblModFileInfo"
        Me.lblModFileInfo.Size = New System.Drawing.Size(206, 22)
        Me.lblModFileInfo.TabIndex = 9
        Me.lblModFileInfo.Visible = False
        '
        'lblModFileName
        '
        Me.lblModFileName.BackColor = System.Drawing.Color.White
        Me.lblModFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModFileName.Location = New System.Drawing.Point(48, 75)
        Me.lblModFileName.Name = "lblModFileName"
        Me.lblModFileName.Size = New System.Drawing.Size(442, 22)
        Me.lblModFileName.TabIndex = 8
        Me.lblModFileName.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(21, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 21)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Configuration Summary:"
        '
        'cmdAdd
        '
        Me.cmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.Location = New System.Drawing.Point(216, 577)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(87, 28)
        Me.cmdAdd.TabIndex = 11
        Me.cmdAdd.Text = "Add"
        '
        'cmdEdit
        '
        Me.cmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEdit.Location = New System.Drawing.Point(310, 577)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(88, 28)
        Me.cmdEdit.TabIndex = 12
        Me.cmdEdit.Text = "Edit"
        '
        'cmdRmv
        '
        Me.cmdRmv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRmv.Location = New System.Drawing.Point(405, 577)
        Me.cmdRmv.Name = "cmdRmv"
        Me.cmdRmv.Size = New System.Drawing.Size(87, 28)
        Me.cmdRmv.TabIndex = 13
        Me.cmdRmv.Text = "Remove"
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(618, 577)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(108, 28)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.Text = "Save"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.Location = New System.Drawing.Point(121, 577)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(88, 28)
        Me.cmdUpdate.TabIndex = 15
        Me.cmdUpdate.Text = "Refresh"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'lblRefresh
        '
        Me.lblRefresh.AutoSize = True
        Me.lblRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefresh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRefresh.Location = New System.Drawing.Point(441, 100)
        Me.lblRefresh.Name = "lblRefresh"
        Me.lblRefresh.Size = New System.Drawing.Size(141, 18)
        Me.lblRefresh.TabIndex = 16
        Me.lblRefresh.Text = "Refreshing Status ..."
        Me.lblRefresh.Visible = False
        '
        'cmdRmvAll
        '
        Me.cmdRmvAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRmvAll.Location = New System.Drawing.Point(499, 577)
        Me.cmdRmvAll.Name = "cmdRmvAll"
        Me.cmdRmvAll.Size = New System.Drawing.Size(99, 28)
        Me.cmdRmvAll.TabIndex = 17
        Me.cmdRmvAll.Text = "Remove All"
        Me.cmdRmvAll.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.Location = New System.Drawing.Point(27, 577)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(87, 28)
        Me.cmdSearch.TabIndex = 18
        Me.cmdSearch.Text = "Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(44, 19)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(0, 18)
        Me.lblHeader.TabIndex = 19
        '
        'cmdhelp
        '
        Me.cmdhelp.Location = New System.Drawing.Point(617, 33)
        Me.cmdhelp.Name = "cmdhelp"
        Me.cmdhelp.Size = New System.Drawing.Size(107, 28)
        Me.cmdhelp.TabIndex = 20
        Me.cmdhelp.Text = "Help"
        Me.cmdhelp.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(646, 537)
        Me.Controls.Add(Me.cmdhelp)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdRmvAll)
        Me.Controls.Add(Me.lblRefresh)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdRmv)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblModFileInfo)
        Me.Controls.Add(Me.lblModFileName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFileInfo)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "BioCommand OPC Server Setup"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
