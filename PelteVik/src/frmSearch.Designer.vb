<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.TabName = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtControllerName = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabID = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabAdd = New System.Windows.Forms.TabPage()
        Me.optTCP_Add = New System.Windows.Forms.RadioButton()
        Me.optBioFloProAB_Add = New System.Windows.Forms.RadioButton()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.cmbPort = New System.Windows.Forms.ComboBox()
        Me.optModbus_Add = New System.Windows.Forms.RadioButton()
        Me.optAfs_Add = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabEdit = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCtrlName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabSearch = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblFound = New System.Windows.Forms.Label()
        Me.lstFound = New System.Windows.Forms.ListBox()
        Me.TabStatus = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtWait = New System.Windows.Forms.TextBox()
        Me.txtRngHigh = New System.Windows.Forms.TextBox()
        Me.txtRngLow = New System.Windows.Forms.TextBox()
        Me.cmbPorts = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optAFS = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optBioFloProAB = New System.Windows.Forms.RadioButton()
        Me.optModbus = New System.Windows.Forms.RadioButton()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabIP = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl2.SuspendLayout()
        Me.TabName.SuspendLayout()
        Me.TabID.SuspendLayout()
        Me.TabAdd.SuspendLayout()
        Me.TabEdit.SuspendLayout()
        Me.TabSearch.SuspendLayout()
        Me.TabStatus.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabIP.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.AutoSize = True
        Me.btnSearch.Location = New System.Drawing.Point(406, 5)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 28)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.AutoSize = True
        Me.btnClose.Location = New System.Drawing.Point(512, 5)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 28)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Location = New System.Drawing.Point(24, 161)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(235, 107)
        Me.TabControl2.TabIndex = 17
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(227, 78)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(227, 78)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(44, 115)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(95, 48)
        Me.TextBox1.TabIndex = 16
        Me.TextBox1.Text = "Please wait while the Comm Port list is populated..."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(361, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "to"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(383, 117)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(41, 22)
        Me.TextBox2.TabIndex = 14
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(316, 117)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(39, 22)
        Me.TextBox3.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(303, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "with ID in Range"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(176, 138)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(115, 17)
        Me.RadioButton1.TabIndex = 11
        Me.RadioButton1.Text = "Modbus Controllers"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(176, 115)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton2.TabIndex = 10
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "AFS Controllers"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(176, 161)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(84, 17)
        Me.RadioButton3.TabIndex = 9
        Me.RadioButton3.Text = "BioFloProAB"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(164, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "for"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(31, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Search on"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(49, 116)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(90, 25)
        Me.ComboBox1.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(21, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(346, 57)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Welcome to the QUAVOVEX OPC Server controller search wizard.  The wizard will search f" & _
            "or connected QUAVOVEX controllers."
        '
        'btnBack
        '
        Me.btnBack.AutoSize = True
        Me.btnBack.Location = New System.Drawing.Point(298, 4)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(100, 28)
        Me.btnBack.TabIndex = 20
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.Visible = False
        '
        'TabName
        '
        Me.TabName.Controls.Add(Me.Label20)
        Me.TabName.Controls.Add(Me.txtControllerName)
        Me.TabName.Controls.Add(Me.Label21)
        Me.TabName.Location = New System.Drawing.Point(4, 25)
        Me.TabName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabName.Name = "TabName"
        Me.TabName.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabName.Size = New System.Drawing.Size(605, 281)
        Me.TabName.TabIndex = 5
        Me.TabName.Text = "TabName"
        Me.TabName.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(20, 16)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(523, 68)
        Me.Label20.TabIndex = 17
        Me.Label20.Text = "Controller Name:  The Wizard automatically generates a controller name based on t" & _
            "he communications protocol and the controller ID number.  You may change the name" & _
            " to any other unique name."
        '
        'txtControllerName
        '
        Me.txtControllerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControllerName.Location = New System.Drawing.Point(241, 151)
        Me.txtControllerName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtControllerName.Name = "txtControllerName"
        Me.txtControllerName.Size = New System.Drawing.Size(164, 23)
        Me.txtControllerName.TabIndex = 16
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(81, 155)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(123, 22)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Controller Name:"
        '
        'TabID
        '
        Me.TabID.Controls.Add(Me.Label17)
        Me.TabID.Controls.Add(Me.txtID)
        Me.TabID.Controls.Add(Me.Label18)
        Me.TabID.Controls.Add(Me.Label19)
        Me.TabID.Location = New System.Drawing.Point(4, 25)
        Me.TabID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabID.Name = "TabID"
        Me.TabID.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabID.Size = New System.Drawing.Size(605, 281)
        Me.TabID.TabIndex = 4
        Me.TabID.Text = "TabID"
        Me.TabID.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(21, 15)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(459, 37)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Controller ID "
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(249, 146)
        Me.txtID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(84, 22)
        Me.txtID.TabIndex = 17
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(143, 150)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(99, 25)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Controller ID:"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(39, 63)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(301, 59)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "Enter the controller ID number.  Each controller on the same Comm Port must have " & _
            "a unique ID number."
        '
        'TabAdd
        '
        Me.TabAdd.Controls.Add(Me.optTCP_Add)
        Me.TabAdd.Controls.Add(Me.optBioFloProAB_Add)
        Me.TabAdd.Controls.Add(Me.TextBox4)
        Me.TabAdd.Controls.Add(Me.cmbPort)
        Me.TabAdd.Controls.Add(Me.optModbus_Add)
        Me.TabAdd.Controls.Add(Me.optAfs_Add)
        Me.TabAdd.Controls.Add(Me.Label16)
        Me.TabAdd.Controls.Add(Me.Label14)
        Me.TabAdd.Controls.Add(Me.Label15)
        Me.TabAdd.Location = New System.Drawing.Point(4, 25)
        Me.TabAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabAdd.Name = "TabAdd"
        Me.TabAdd.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabAdd.Size = New System.Drawing.Size(605, 281)
        Me.TabAdd.TabIndex = 3
        Me.TabAdd.Text = "TabAdd"
        Me.TabAdd.UseVisualStyleBackColor = True
        '
        'optTCP_Add
        '
        Me.optTCP_Add.AutoSize = True
        Me.optTCP_Add.Location = New System.Drawing.Point(347, 230)
        Me.optTCP_Add.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optTCP_Add.Name = "optTCP_Add"
        Me.optTCP_Add.Size = New System.Drawing.Size(110, 21)
        Me.optTCP_Add.TabIndex = 17
        Me.optTCP_Add.TabStop = True
        Me.optTCP_Add.Text = "TCP Modbus"
        Me.optTCP_Add.UseVisualStyleBackColor = True
        '
        'optBioFloProAB_Add
        '
        Me.optBioFloProAB_Add.AutoSize = True
        Me.optBioFloProAB_Add.Location = New System.Drawing.Point(347, 202)
        Me.optBioFloProAB_Add.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optBioFloProAB_Add.Name = "optBioFloProAB_Add"
        Me.optBioFloProAB_Add.Size = New System.Drawing.Size(108, 21)
        Me.optBioFloProAB_Add.TabIndex = 16
        Me.optBioFloProAB_Add.TabStop = True
        Me.optBioFloProAB_Add.Text = "BioFloProAB"
        Me.optBioFloProAB_Add.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(12, 202)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(131, 64)
        Me.TextBox4.TabIndex = 15
        Me.TextBox4.Text = "Please wait while the Comm Port list is populated..."
        Me.TextBox4.Visible = False
        '
        'cmbPort
        '
        Me.cmbPort.Location = New System.Drawing.Point(105, 171)
        Me.cmbPort.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(129, 24)
        Me.cmbPort.Sorted = True
        Me.cmbPort.TabIndex = 14
        Me.cmbPort.Text = "ComboBox1"
        '
        'optModbus_Add
        '
        Me.optModbus_Add.Location = New System.Drawing.Point(347, 174)
        Me.optModbus_Add.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optModbus_Add.Name = "optModbus_Add"
        Me.optModbus_Add.Size = New System.Drawing.Size(105, 23)
        Me.optModbus_Add.TabIndex = 13
        Me.optModbus_Add.Text = "Modbus"
        '
        'optAfs_Add
        '
        Me.optAfs_Add.Location = New System.Drawing.Point(347, 146)
        Me.optAfs_Add.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optAfs_Add.Name = "optAfs_Add"
        Me.optAfs_Add.Size = New System.Drawing.Size(105, 30)
        Me.optAfs_Add.TabIndex = 12
        Me.optAfs_Add.Text = "AFS"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(56, 172)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(45, 22)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Port:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(56, 100)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(325, 57)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Select the Comm Port that the computer will use to connect to the controller and " & _
            "choose one of the avaliable protocols."
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 4)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(507, 79)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Welcome to the QUAVOVEX OPC Server configuration wizard.  The wizard will step you thr" & _
            "ough adding an QUAVOVEX controller to the OPC server or editing the settings for an e" & _
            "xisting controller. "
        '
        'TabEdit
        '
        Me.TabEdit.Controls.Add(Me.Label12)
        Me.TabEdit.Controls.Add(Me.txtCtrlName)
        Me.TabEdit.Controls.Add(Me.Label13)
        Me.TabEdit.Location = New System.Drawing.Point(4, 25)
        Me.TabEdit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabEdit.Name = "TabEdit"
        Me.TabEdit.Size = New System.Drawing.Size(605, 281)
        Me.TabEdit.TabIndex = 2
        Me.TabEdit.Text = "TabEdit"
        Me.TabEdit.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 14)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(552, 68)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Controller Name:  The Wizard automatically generates a controller name based on t" & _
            "he communications protocol and the controller ID number.  You may change the name" & _
            " to any other unique name."
        '
        'txtCtrlName
        '
        Me.txtCtrlName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCtrlName.Location = New System.Drawing.Point(225, 133)
        Me.txtCtrlName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCtrlName.Name = "txtCtrlName"
        Me.txtCtrlName.Size = New System.Drawing.Size(164, 23)
        Me.txtCtrlName.TabIndex = 16
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(65, 137)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(123, 22)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Controller Name:"
        '
        'TabSearch
        '
        Me.TabSearch.Controls.Add(Me.Label6)
        Me.TabSearch.Controls.Add(Me.ProgressBar1)
        Me.TabSearch.Controls.Add(Me.lblStatus)
        Me.TabSearch.Controls.Add(Me.lblFound)
        Me.TabSearch.Controls.Add(Me.lstFound)
        Me.TabSearch.Location = New System.Drawing.Point(4, 25)
        Me.TabSearch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabSearch.Name = "TabSearch"
        Me.TabSearch.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabSearch.Size = New System.Drawing.Size(605, 281)
        Me.TabSearch.TabIndex = 1
        Me.TabSearch.Tag = "TABSEARCH"
        Me.TabSearch.Text = "TabSearch"
        Me.TabSearch.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(0, 22)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 17)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Please wait ..."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(69, 42)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(476, 18)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(143, 22)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(97, 17)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "Searching for "
        '
        'lblFound
        '
        Me.lblFound.AutoSize = True
        Me.lblFound.Location = New System.Drawing.Point(8, 81)
        Me.lblFound.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFound.Name = "lblFound"
        Me.lblFound.Size = New System.Drawing.Size(56, 17)
        Me.lblFound.TabIndex = 3
        Me.lblFound.Text = "Found: "
        '
        'lstFound
        '
        Me.lstFound.FormattingEnabled = True
        Me.lstFound.ItemHeight = 16
        Me.lstFound.Location = New System.Drawing.Point(69, 78)
        Me.lstFound.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstFound.Name = "lstFound"
        Me.lstFound.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFound.Size = New System.Drawing.Size(475, 196)
        Me.lstFound.TabIndex = 4
        '
        'TabStatus
        '
        Me.TabStatus.Controls.Add(Me.Label4)
        Me.TabStatus.Controls.Add(Me.txtWait)
        Me.TabStatus.Controls.Add(Me.txtRngHigh)
        Me.TabStatus.Controls.Add(Me.txtRngLow)
        Me.TabStatus.Controls.Add(Me.cmbPorts)
        Me.TabStatus.Controls.Add(Me.Label1)
        Me.TabStatus.Controls.Add(Me.Label5)
        Me.TabStatus.Controls.Add(Me.Label2)
        Me.TabStatus.Controls.Add(Me.optAFS)
        Me.TabStatus.Controls.Add(Me.Label3)
        Me.TabStatus.Controls.Add(Me.optBioFloProAB)
        Me.TabStatus.Controls.Add(Me.optModbus)
        Me.TabStatus.Location = New System.Drawing.Point(4, 25)
        Me.TabStatus.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabStatus.Name = "TabStatus"
        Me.TabStatus.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabStatus.Size = New System.Drawing.Size(611, 276)
        Me.TabStatus.TabIndex = 0
        Me.TabStatus.Tag = "TABSTATUS"
        Me.TabStatus.Text = "TabStatus"
        Me.TabStatus.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 12)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(531, 70)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Welcome to the QUAVOVEX OPC Server controller search wizard.  The wizard will search f" & _
            "or connected QUAVOVEX controllers."
        '
        'txtWait
        '
        Me.txtWait.Location = New System.Drawing.Point(11, 192)
        Me.txtWait.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtWait.Multiline = True
        Me.txtWait.Name = "txtWait"
        Me.txtWait.Size = New System.Drawing.Size(125, 58)
        Me.txtWait.TabIndex = 16
        Me.txtWait.Text = "Please wait while the Comm Port list is populated..."
        Me.txtWait.Visible = False
        '
        'txtRngHigh
        '
        Me.txtRngHigh.Location = New System.Drawing.Point(488, 148)
        Me.txtRngHigh.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRngHigh.Name = "txtRngHigh"
        Me.txtRngHigh.Size = New System.Drawing.Size(53, 22)
        Me.txtRngHigh.TabIndex = 14
        '
        'txtRngLow
        '
        Me.txtRngLow.Location = New System.Drawing.Point(399, 148)
        Me.txtRngLow.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRngLow.Name = "txtRngLow"
        Me.txtRngLow.Size = New System.Drawing.Size(51, 22)
        Me.txtRngLow.TabIndex = 13
        '
        'cmbPorts
        '
        Me.cmbPorts.FormattingEnabled = True
        Me.cmbPorts.Location = New System.Drawing.Point(17, 127)
        Me.cmbPorts.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbPorts.Name = "cmbPorts"
        Me.cmbPorts.Size = New System.Drawing.Size(119, 24)
        Me.cmbPorts.Sorted = True
        Me.cmbPorts.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 111)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Search on"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(463, 155)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "to"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(189, 111)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "for"
        '
        'optAFS
        '
        Me.optAFS.AutoSize = True
        Me.optAFS.Checked = True
        Me.optAFS.Location = New System.Drawing.Point(221, 135)
        Me.optAFS.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optAFS.Name = "optAFS"
        Me.optAFS.Size = New System.Drawing.Size(127, 21)
        Me.optAFS.TabIndex = 10
        Me.optAFS.TabStop = True
        Me.optAFS.Text = "AFS Controllers"
        Me.optAFS.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(399, 111)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 17)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "with ID in Range"
        '
        'optBioFloProAB
        '
        Me.optBioFloProAB.AutoSize = True
        Me.optBioFloProAB.Location = New System.Drawing.Point(221, 197)
        Me.optBioFloProAB.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optBioFloProAB.Name = "optBioFloProAB"
        Me.optBioFloProAB.Size = New System.Drawing.Size(108, 21)
        Me.optBioFloProAB.TabIndex = 9
        Me.optBioFloProAB.Text = "BioFloProAB"
        Me.optBioFloProAB.UseVisualStyleBackColor = True
        '
        'optModbus
        '
        Me.optModbus.AutoSize = True
        Me.optModbus.Location = New System.Drawing.Point(221, 164)
        Me.optModbus.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optModbus.Name = "optModbus"
        Me.optModbus.Size = New System.Drawing.Size(151, 21)
        Me.optModbus.TabIndex = 11
        Me.optModbus.Text = "Modbus Controllers"
        Me.optModbus.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabStatus)
        Me.TabControl.Controls.Add(Me.TabSearch)
        Me.TabControl.Controls.Add(Me.TabEdit)
        Me.TabControl.Controls.Add(Me.TabAdd)
        Me.TabControl.Controls.Add(Me.TabID)
        Me.TabControl.Controls.Add(Me.TabName)
        Me.TabControl.Controls.Add(Me.TabIP)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(619, 305)
        Me.TabControl.TabIndex = 19
        '
        'TabIP
        '
        Me.TabIP.Controls.Add(Me.Label24)
        Me.TabIP.Controls.Add(Me.txtIP)
        Me.TabIP.Controls.Add(Me.Label23)
        Me.TabIP.Controls.Add(Me.Label22)
        Me.TabIP.Location = New System.Drawing.Point(4, 25)
        Me.TabIP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabIP.Name = "TabIP"
        Me.TabIP.Size = New System.Drawing.Size(605, 281)
        Me.TabIP.TabIndex = 6
        Me.TabIP.Text = "Tab IP"
        Me.TabIP.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(51, 121)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(76, 17)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Hostname:"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(132, 116)
        Me.txtIP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(252, 22)
        Me.txtIP.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(65, 62)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(415, 17)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Enter the  Hostname or IPAddress of the TCP Modbus controller."
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(43, 31)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(183, 20)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Controller Hostname"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 308)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(619, 44)
        Me.Panel1.TabIndex = 21
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearch"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Controller Search Wizard"
        Me.TabControl2.ResumeLayout(False)
        Me.TabName.ResumeLayout(False)
        Me.TabName.PerformLayout()
        Me.TabID.ResumeLayout(False)
        Me.TabID.PerformLayout()
        Me.TabAdd.ResumeLayout(False)
        Me.TabAdd.PerformLayout()
        Me.TabEdit.ResumeLayout(False)
        Me.TabEdit.PerformLayout()
        Me.TabSearch.ResumeLayout(False)
        Me.TabSearch.PerformLayout()
        Me.TabStatus.ResumeLayout(False)
        Me.TabStatus.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabIP.ResumeLayout(False)
        Me.TabIP.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents TabName As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtControllerName As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TabID As System.Windows.Forms.TabPage
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TabAdd As System.Windows.Forms.TabPage
    Friend WithEvents optBioFloProAB_Add As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents cmbPort As System.Windows.Forms.ComboBox
    Friend WithEvents optModbus_Add As System.Windows.Forms.RadioButton
    Friend WithEvents optAfs_Add As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TabEdit As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCtrlName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TabSearch As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblFound As System.Windows.Forms.Label
    Friend WithEvents lstFound As System.Windows.Forms.ListBox
    Friend WithEvents TabStatus As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtWait As System.Windows.Forms.TextBox
    Friend WithEvents txtRngHigh As System.Windows.Forms.TextBox
    Friend WithEvents txtRngLow As System.Windows.Forms.TextBox
    Friend WithEvents cmbPorts As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optAFS As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optBioFloProAB As System.Windows.Forms.RadioButton
    Friend WithEvents optModbus As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents optTCP_Add As System.Windows.Forms.RadioButton
    Friend WithEvents TabIP As System.Windows.Forms.TabPage
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
