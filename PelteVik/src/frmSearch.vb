Option Explicit On
Option Strict Off
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports QuavovexAfsModbus

''' <summary>
''' Wizard form with one hidden page per step. The page selected before showing decides the mode:
''' scan (TSTATUS), edit name (TEDIT) or add one controller (TADD).
''' </summary>
Public Class frmSearch

    ''' <summary>
    ''' True whenever no scan is running. Set False only for the length of a scan and polled by
    ''' SearchPort, so a click on "Abort" stops the loop.
    ''' </summary>
    Dim bAbort As Boolean = True
    Dim InTimer As Boolean = False
    Dim Port As String
    Dim bFound As Boolean = False
    Dim tmpCursor As System.Windows.Forms.Cursor
    Dim mCtrlr As clsCtrlConfig
    Dim Protocol As String = Nothing
    ''' <summary>
    ''' Copied into LpMax of every controller that AddFoundController creates. It is set per
    ''' protocol by the last Search: 31, or 61 for BioFloProAB.
    ''' </summary>
    Dim iMaxLoops As Integer = 31
    ''' <summary>
    ''' Stays True unless the edit or add path ends with OK/Finish. Controllers added from a scan
    ''' are written straight into QUAVOVEXCfg.Devices and leave this True.
    ''' </summary>
    Dim mCancel As Boolean = True
    ''' <summary>
    ''' These indexes must match the order in which the designer adds the pages to TabControl:
    ''' Status, Search, Edit, Add, ID, Name, IP.
    ''' </summary>
    Const TSTATUS As Integer = 0 'for tab control index
    Const TSEARCH As Integer = 1
    Const TEDIT As Integer = 2
    Const TADD As Integer = 3
    Const TID As Integer = 4
    Const TNAME As Integer = 5
    Const TIP As Integer = 6

    ''' <summary>
    ''' SetCtrlrRef must be called first for every start page, because each branch reads mCtrlr.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            tmpCursor = Me.Cursor

            Me.Top = 160
            Me.Left = 180
            'moving the tabs to invisible, but enabling programatic tab switching
            TabControl.Appearance = TabAppearance.FlatButtons
            TabControl.Multiline = False
            TabControl.SizeMode = TabSizeMode.Fixed
            TabControl.ItemSize = New Size(0, 1)

            'jump to proper dialog
            Select Case TabControl.SelectedIndex
                Case TSTATUS
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    'clear previous message
                    Label6.Text = "Please wait..."

                    'clear out the combo box in case called after other dialogs
                    cmbPorts.Items.Clear()

                    'enable buttons to proper state
                    If QUAVOVEXCfg.SearchProtocol = 3 Then 'Modbus AB
                        optBioFloProAB.Checked = True
                    ElseIf QUAVOVEXCfg.SearchProtocol = 1 Then 'AFS
                        optAFS.Checked = True
                    Else 'Modbus
                        optModbus.Checked = True
                    End If
                    'display low and high ID in range
                    txtRngLow.Text = QUAVOVEXCfg.SearchLowID
                    txtRngHigh.Text = QUAVOVEXCfg.SearchHighID
                    'fire off timer to load stuff
                    Timer1.Enabled = True
                    'set form values from controller
                    Port = mCtrlr.Port
                    txtID.Text = CStr(mCtrlr.ID)
                Case TEDIT
                    'set form values from controller
                    txtCtrlName.Text = mCtrlr.Name
                    btnSearch.Text = "Cancel"
                    btnClose.Text = "OK"
                    btnSearch.Focus()
                Case TADD
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    'clear out the combo box in case called after other dialogs
                    cmbPorts.Items.Clear()
                    'enable buttons to proper state
                    If QUAVOVEXCfg.SearchProtocol = 3 Then 'Modbus AB
                        optBioFloProAB.Checked = True
                    ElseIf QUAVOVEXCfg.SearchProtocol = 1 Then 'AFS
                        optAFS.Checked = True
                    Else 'Modbus
                        optModbus.Checked = True
                    End If
                    btnSearch.Text = "Next"
                    btnClose.Text = "Cancel"
                    btnClose.Focus()

                    'clear protocol to force selection
                    Protocol = ""
                    'fire off timer to load stuff
                    Timer1.Enabled = True
                    'set form values from controller
                    Port = mCtrlr.Port
                    txtID.Text = CStr(mCtrlr.ID)
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On the edit page a name that is taken by another controller leaves the form open with no
    ''' message. Otherwise the selected scan results are added and the form closes.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If TabControl.SelectedIndex = TEDIT Then
            Dim Name As String
            Name = txtCtrlName.Text
            ' The current name is accepted unchanged. A new name must not belong to any other
            ' controller.
            If Name = mCtrlr.Name Or QUAVOVEXCfg.GetControllerByName(Name) Is Nothing Then
                'set parameters
                mCtrlr.Name = txtCtrlName.Text
                mCancel = False
                Me.Close()
            End If
        Else
            Dim item As String
            Dim ID As String

            If lstFound.Items.Count = 0 Then
                Me.Close()
                Return
            End If

            If lstFound.SelectedItems.Count > 0 Then
                For Each item In lstFound.SelectedItems
                    ' The list text must keep the ID in its last two characters, e.g. "...with ID
                    ' = 7" gives " 7" and "...with ID= 42" gives "42".
                    ID = Microsoft.VisualBasic.Right(item, 2) 'last two characters contain the device ID.
                    ' UCase turns "AFS", "Mod" and "ModbusAB" into the stored codes "AFS", "MOD"
                    ' and "MODBUSAB", so duplicate and conflict checks compare like with like.
                    AddFoundController(Port, UCase(Protocol), CInt(ID))
                Next
                Me.Close()
            Else
                If MsgBox("Are you sure you want to exit with no devices selected?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "No Devises Selected") = MsgBoxResult.Yes Then
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' False only after the edit or add path was confirmed; the caller should apply mCtrlr changes
    ''' only then.
    ''' </summary>
    Public ReadOnly Property Cancel() As Boolean
        Get
            Return mCancel
        End Get
    End Property

    Public Sub SetCtrlrRef(ByVal Ref As clsCtrlConfig)
        mCtrlr = Ref
    End Sub

    ''' <summary>
    ''' The same index also preselects cmbPort on the add page, even though that list has an extra
    ''' "Network" entry.
    ''' </summary>
    Private Sub cmbPorts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPorts.SelectedIndexChanged
        QUAVOVEXCfg.SearchCommIndex = cmbPorts.SelectedIndex
    End Sub

    ''' <summary>
    ''' Stored codes are 1 = AFS, 2 = Modbus, 3 = BioFloProAB. Load maps any value other than 1 or 3
    ''' back to Modbus.
    ''' </summary>
    Private Sub optAFS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAFS.CheckedChanged
        If optAFS.Checked Then
            QUAVOVEXCfg.SearchProtocol = 1
        End If
    End Sub

    Private Sub optModbus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optModbus.CheckedChanged
        If optModbus.Checked Then
            QUAVOVEXCfg.SearchProtocol = 2
        End If
    End Sub

    ''' <summary>
    ''' Clamps to 0..99. Non-numeric text is replaced by the last stored value, e.g. "150" becomes
    ''' 99, "-4" becomes 0 and "abc" reverts.
    ''' </summary>
    Private Sub txtRngHigh_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRngHigh.LostFocus
        If IsNumeric(txtRngHigh.Text) = True Then
            QUAVOVEXCfg.SearchHighID = CInt(txtRngHigh.Text)
            If QUAVOVEXCfg.SearchHighID < 0 Then QUAVOVEXCfg.SearchHighID = 0
            If QUAVOVEXCfg.SearchHighID > 99 Then QUAVOVEXCfg.SearchHighID = 99
        End If
        txtRngHigh.Text = QUAVOVEXCfg.SearchHighID
    End Sub

    Private Sub txtRngLow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRngLow.LostFocus
        If IsNumeric(txtRngLow.Text) = True Then
            QUAVOVEXCfg.SearchLowID = CInt(txtRngLow.Text)
            If QUAVOVEXCfg.SearchLowID < 0 Then QUAVOVEXCfg.SearchLowID = 0
            If QUAVOVEXCfg.SearchLowID > 99 Then QUAVOVEXCfg.SearchLowID = 99
        End If
        txtRngLow.Text = QUAVOVEXCfg.SearchLowID
    End Sub

    ''' <summary>
    ''' One button drives every step. The branch is picked from its caption and the visible page,
    ''' and the final Else handles both "Abort" and "Back".
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        If btnSearch.Text = "Search" Then
            Dim objPort As Object = Nothing
            Dim quavovexProtocol As String
            bFound = False

            Port = cmbPorts.SelectedItem

            ' Under VB string comparison this is true both for no selection and for an empty
            ' string.
            If Port = Nothing Then
                MsgBox("Please select COM port")
                Exit Sub
            End If

            'set defaults
            If optAFS.Checked Then
                quavovexProtocol = "AFS"
                Protocol = "AFS"
                iMaxLoops = 31
            ElseIf optModbus.Checked Then
                quavovexProtocol = "Modbus"
                Protocol = "Mod"
                iMaxLoops = 31
            Else
                quavovexProtocol = "BioFloProAB"
                Protocol = "ModbusAB"
                iMaxLoops = 61
            End If

            ' try to open the port first, to prevent crapping out.
            If quavovexProtocol = "BioFloProAB" Then
                objPort = New ABModbusComSP
                objPort.portname = Port
                objPort.setupport()
            Else
                objPort = New AfsModbus(Port, quavovexProtocol)
            End If

            ' try to open the port first, to prevent crapping out.
            If objPort.Open Then
                objPort.Close()
            Else
                MsgBox("Unable to open " & Port & ".  It may be in use by another application.", MsgBoxStyle.OkOnly, "QUAVOVEX OPC Server Setup")
                Exit Sub
            End If

            ' Must be False before SearchPort runs, or the first bAbort check in the loop ends the
            ' scan at once.
            bAbort = False
            'disable buttons and tab page
            btnSearch.Text = "Abort"
            btnClose.Enabled = False

            ' preparing the search interface
            TabControl.SelectedIndex = TSEARCH
            btnSearch.Focus()
            lstFound.Items.Clear()
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' determine progress step width
            ' this is only valid if step width is 1 (ivar)
            Dim numdevs As Integer
            If optBioFloProAB.Checked Then
                numdevs = 2
            Else
                numdevs = 1
            End If
            ' Example: range 5 to 20 gives 16 steps, or 32 when BioFloProAB is chosen. Math.Abs
            ' allows the range to be entered in either order.
            numdevs *= Math.Abs(CInt(Me.txtRngHigh.Text) - CInt(Me.txtRngLow.Text)) + 1
            Me.ProgressBar1.Visible = True
            Me.ProgressBar1.Maximum = numdevs
            Me.ProgressBar1.Value = 0
            Me.ProgressBar1.Refresh()
            Me.Refresh()
            SearchPort(cmbPorts.SelectedItem)
            ' An aborted scan shows neither this message nor the completion text below.
            If Not bFound And Not bAbort Then
                MsgBox("No active controllers were found in the specified search.", , "QUAVOVEX Server Setup")
            End If
            If Not bAbort Then ' search completed
                Me.ProgressBar1.Visible = False
                ' printout progress message
                Dim mybold As New System.Drawing.Font("MS Sans Serif", 8, FontStyle.Bold)
                Me.Label6.Font = mybold
                Me.Label6.Text = "Search Complete -"
                Me.lblStatus.Font = mybold
                If Me.lstFound.Items.Count > 0 Then
                    Me.lblStatus.Text = "Select desired controllers and click Finish."
                Else
                    Me.lblStatus.Text = "No active controllers were found in the specified search."
                End If
                ' printout buttons
                btnSearch.Text = "Back"
                btnClose.Text = "Finish"
                btnClose.Enabled = True
                ' Returns to the idle state; the next click ("Back") falls into the final Else
                ' branch.
                bAbort = True
            End If

        ElseIf btnSearch.Text = "Cancel" And TabControl.SelectedIndex = TEDIT Then
            Me.Close()
            ' ---- selecting IPAddress protocol
        ElseIf btnSearch.Text = "Next" And TabControl.SelectedIndex = TADD Then

            ' check protocol choices
            If Protocol = "" Then
                MsgBox("You must select one of the avaliable protocols.")
                Exit Sub
            End If

            ' Network controllers skip the port count and protocol conflict checks and go to the
            ' hostname page.
            If Protocol = "TCPMOD" Then

                TabControl.SelectedIndex = TIP
                btnBack.Visible = True
            Else
                Dim j, Count, Left3 As Integer

                ' Index n marks COMn as used by some other controller. Index 0 is never counted
                ' below.
                Dim ConflictProtocol(QUAVOVEXCfg.NUMPORTS) As Boolean

                Dim Dev As String = ""

                For j = 0 To QUAVOVEXCfg.NUMPORTS
                    ConflictProtocol(j) = False
                Next j

                'look for existing controllers on the port
                Count = 0
                ' The controller being edited is excluded by its DevID, so it never conflicts with
                ' itself.
                For j = 0 To 31
                    'count existing controllers on the port            'ignore our own settings
                    If QUAVOVEXCfg.Devices(j).DevID <> "none" And QUAVOVEXCfg.Devices(j).DevID <> mCtrlr.DevID Then
                        ' controllers on cmb port?
                        If QUAVOVEXCfg.Devices(j).Port = cmbPort.SelectedItem Then
                            Count += 1
                            'check protocol type
                            If QUAVOVEXCfg.Devices(j).Protocol = "AFS" Then
                                ' All controllers on one port share a protocol, so the last one
                                ' seen is enough to test for a conflict.
                                Dev = "AFS"
                            ElseIf QUAVOVEXCfg.Devices(j).Protocol = "MOD" Then
                                Dev = "Modbus"
                            ElseIf QUAVOVEXCfg.Devices(j).Protocol = "MODBUSAB" Then
                                Dev = "MODBUSAB"
                            End If
                            ' controller on com port?
                        ElseIf Microsoft.VisualBasic.Left(QUAVOVEXCfg.Devices(j).Port, 3) = "COM" Then
                            ' "COM12" with length 5 gives Right(..., 2) = "12", so index 12 is
                            ' marked.
                            Left3 = CInt(Microsoft.VisualBasic.Right(QUAVOVEXCfg.Devices(j).Port, Len(QUAVOVEXCfg.Devices(j).Port) - 3))
                            ConflictProtocol(Left3) = True
                        End If
                    End If
                Next j

                ' see if the port is available for another controller
                If Count >= QUAVOVEXCfg.MAXDEV Then
                    MsgBox(CStr(QUAVOVEXCfg.MAXDEV) & " controllers are already assigned to this port.")
                    Exit Sub
                ElseIf Count > 0 Then
                    ' A port that already has controllers accepts only the same protocol.
                    If (Dev = "AFS" And (optModbus_Add.Checked Or optBioFloProAB_Add.Checked)) Or (Dev = "Modbus" And (optAfs_Add.Checked Or optBioFloProAB_Add.Checked)) _
                        Or (Dev = "MODBUSAB" And (optAfs_Add.Checked Or optModbus_Add.Checked)) Then
                        MsgBox("This port is already in use in " & Dev & " protocol.")
                        Exit Sub
                    End If
                Else

                    Count = 0
                    ' Only an unused port reaches here; it is refused when MAXCOMS other COM ports
                    ' are already in use.
                    For j = 1 To QUAVOVEXCfg.NUMPORTS
                        If ConflictProtocol(j) = True Then
                            Count += 1
                        End If
                    Next j

                    If Count >= QUAVOVEXCfg.MAXCOMS Then
                        MsgBox("A maximum of " & CStr(QUAVOVEXCfg.MAXCOMS) & " COM ports are allowed.")
                        Exit Sub
                    End If
                End If

                'user's choice is valid save Port and Protocol
                Port = cmbPort.SelectedItem
                'populate the next page with info
                TabControl.SelectedIndex = TID
                btnBack.Visible = True
                btnClose.Focus()
            End If
        ElseIf btnSearch.Text = "Next" And TabControl.SelectedIndex = TIP Then
            ' The protocol is set here because the later finish step checks optTCP_Add only after
            ' the serial options.
            mCtrlr.Protocol = "TCPMOD"
            txtControllerName.Text = mCtrlr.Name  'for the name page
            TabControl.SelectedIndex = TNAME
            btnSearch.Text = "Finish"
            ' ---- selecting Port protocol
        ElseIf btnSearch.Text = "Next" And TabControl.SelectedIndex = TID Then
            ' AFS accepts IDs 0..99; Modbus and BioFloProAB are checked against 0..31.
            If optAfs_Add.Checked Then
                If CInt(txtID.Text) < 0 Or CInt(txtID.Text) > 99 Then
                    MsgBox("Valid ID numbers for AFS protocol are 0 to 99.")
                    Exit Sub
                End If
            ElseIf optModbus_Add.Checked Then
                If CInt(txtID.Text) < 0 Or CInt(txtID.Text) > 31 Then
                    MsgBox("Valid ID numbers for Modbus protocol are 0 to 31.")
                    Exit Sub
                End If
            ElseIf optBioFloProAB_Add.Checked Then
                If CInt(txtID.Text) < 0 Or CInt(txtID.Text) > 31 Then
                    MsgBox("Valid ID numbers for BioFloProAB protocol are 0 to 255.")
                    Exit Sub
                End If
            End If

            ' Check for duplicate IDs
            For j As Integer = 0 To 31
                ' IDs must be unique per port, not globally; the edited controller's own slot is
                ' skipped.
                If QUAVOVEXCfg.Devices(j).DevID <> "none" And QUAVOVEXCfg.Devices(j).DevID <> mCtrlr.DevID Then
                    If QUAVOVEXCfg.Devices(j).ID = CInt(txtID.Text) And Port = QUAVOVEXCfg.Devices(j).Port Then
                        MsgBox("Duplicate ID numbers on a COM port are not allowed.")
                        Exit Sub
                    End If
                End If
            Next j


            'if id changed, update name to reflect changes
            'if name matched the default or is unmodified, allow the default provided name
            If mCtrlr.ID = -1 Then  'generate default name for new controller
                ' ID = -1 marks a new controller, e.g. ID 5 over Modbus gives "Controller 5M". An
                ' existing controller keeps its name. The form's Name property holds the
                ' candidate.
                Me.Name = "Controller " & txtID.Text
                If optAfs_Add.Checked Then
                    Me.Name = Me.Name & "A"
                ElseIf optModbus_Add.Checked Then
                    Me.Name = Me.Name & "M"
                ElseIf optBioFloProAB_Add.Checked Then
                    Me.Name = Me.Name & "AB"
                End If
                ' see if there are others named the same and change name if necessary by incrementing a numeric appendix
                Dim i As Integer = 1
                Dim ValidName As String = Me.Name
                ' Adds 1, 2, ... until free, e.g. "Controller 5M1" when "Controller 5M" exists.
                While Not PelteVik.QUAVOVEXCfg.GetControllerByName(ValidName) Is Nothing
                    ValidName = Me.Name & CStr(i)
                    i += 1
                End While
                Me.Name = ValidName
            Else
                Me.Name = mCtrlr.Name
            End If

            'populate the next page with info
            txtControllerName.Text = Me.Name
            TabControl.SelectedIndex = TNAME
            btnSearch.Text = "Finish"
            ' ---- finishing the controller
        ElseIf btnSearch.Text = "Finish" And TabControl.SelectedIndex = TNAME Then
            Dim Name As String
            Dim reg As String

            Name = txtControllerName.Text
            ' name must contain only alphanumeric characters
            reg = "^[a-zA-Z0-9]*$"
            ' The pattern uses *, so an empty name also matches and then only has to pass the
            ' uniqueness test.
            If Regex.Match(txtControllerName.Text, reg).Success Then

                If Name = mCtrlr.Name Or QUAVOVEXCfg.GetControllerByName(Name) Is Nothing Then
                    'set parameters
                    mCtrlr.ID = CInt(txtID.Text)
                    mCtrlr.Name = txtControllerName.Text
                    mCtrlr.Port = Port
                    If optAfs_Add.Checked Then
                        mCtrlr.Protocol = "AFS"
                    ElseIf optModbus_Add.Checked Then
                        mCtrlr.Protocol = "MOD"
                    ElseIf optBioFloProAB_Add.Checked Then
                        mCtrlr.Protocol = "MODBUSAB"
                    ElseIf optTCP_Add.Checked Then
                        mCtrlr.Protocol = "TCPMOD"
                        ' For network controllers the hostname typed on the IP page is stored as
                        ' the port.
                        mCtrlr.Port = txtIP.Text
                    End If

                    ' Only this line and the edit OK path clear mCancel.
                    mCancel = False
                    'hide form (do NOT close!!!)
                    ' With a result set, ending the dialog by Hide also re-enables the main window under Mono.
                    Me.DialogResult = DialogResult.OK
                    Me.Hide()

                Else
                    MsgBox("The controller name already exists.  Please enter a unique name.")
                End If
            Else
                'invalid name use message box appropriately
                MsgBox("The controller name should only contain alphanumeric characters.  Please enter alphanumeric name.")
            End If
        Else
            ' Reached by "Abort" during a scan and by "Back" after it. Setting bAbort makes a
            ' running SearchPort close the port and return.
            bAbort = True
            ' empty completely
            lstFound.Items.Clear()
            ' red font for messages
            Label6.Text = "Please wait..."
            Dim ctrlfont As New System.Drawing.Font("MS Sans Serif", 8, FontStyle.Regular)
            Me.Label6.Font = ctrlfont
            Me.lblStatus.Font = ctrlfont
            Me.Label6.Text = "Please wait..."
            btnSearch.Text = "Search"
            btnClose.Text = "Close"
            btnClose.Enabled = True
            TabControl.SelectedIndex = TSTATUS
        End If
    End Sub

    ''' <summary>
    ''' Polls IDs low..high on one port with the protocol chosen by the radio buttons, and adds one
    ''' list entry per responding ID. Any exception closes the port and ends the scan silently.
    ''' </summary>
    Private Sub SearchPort(ByVal Port As String)
        Dim objPort As Object = Nothing
        Try
            Dim upid, lowid As Integer

            ' The bounds are swapped if entered in reverse, e.g. 20 and 5 scan 5..20.
            If CInt(txtRngHigh.Text) >= CInt(txtRngLow.Text) Then
                upid = CInt(txtRngHigh.Text)
                lowid = CInt(txtRngLow.Text)
            Else
                upid = CInt(txtRngLow.Text)
                lowid = CInt(txtRngHigh.Text)
            End If

            If optAFS.Checked Then
                'try to open the port
                objPort = New AfsModbus(Port, "AFS")
                If objPort.Open Then
                    Dim i As Integer
                    'loop through controllers
                    For i = lowid To upid
                        lblStatus.Text = "Searching " & cmbPorts.SelectedItem & " for ID " & i.ToString
                        ' Lets the UI process clicks during the loop; without it Abort could not
                        ' set bAbort until the scan ended.
                        My.Application.DoEvents()

                        If bAbort Then
                            objPort.Close()
                            Exit Sub
                        End If
                        If Not objPort.GetLoopnames(i) Then
                            ' assume the controller lives
                            'count the ones we found.
                            Try
                                ' AFS entries also need a message list other than "none"; a failed
                                ' read only skips that ID.
                                If objPort.ReadMsgList(1) <> "none" Then
                                    bFound = True
                                    lstFound.Items.Add("AFS Controller on " & Port & " with ID= " & i)
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                        ProgressBar1.PerformStep()
                        ProgressBar1.Refresh()
                    Next i
                    objPort.Close()
                End If
            End If
            If optModbus.Checked Then
                'try to open the port
                objPort = New AfsModbus(Port, "MOD")
                If objPort.Open Then
                    Dim i As Integer
                    'loop through controllers
                    For i = lowid To upid
                        lblStatus.Text = "Searching " & cmbPorts.SelectedItem & " for ID " & i.ToString
                        My.Application.DoEvents()

                        If bAbort Then
                            objPort.Close()
                            Exit Sub
                        End If
                        If Not objPort.GetLoopnames(i) Then
                            ' assume the controller lives
                            'count the ones we found.
                            bFound = True
                            lstFound.Items.Add("Modbus Controller on " & Port & " with ID = " & i)
                        End If

                        ProgressBar1.PerformStep()
                        ProgressBar1.Refresh()
                    Next i
                    objPort.Close()
                End If
            End If

            If optBioFloProAB.Checked Then
                'try to open the port
                objPort = New ABModbusComSP(Port)
                objPort.setupport()

                If objPort.Open Then
                    Dim i As Integer
                    'loop through controllers
                    For i = lowid To upid
                        lblStatus.Text = "Searching " & cmbPorts.SelectedItem & " for ID " & i.ToString
                        My.Application.DoEvents()

                        If bAbort Then
                            objPort.Close()
                            Exit Sub
                        End If
                        If Not objPort.GetLoopnames(i) Then
                            ' assume the controller lives
                            'count the ones we found.
                            bFound = True
                            lstFound.Items.Add("BioFloProAB Controller on " & Port & " with ID = " & i)
                        End If

                        ProgressBar1.PerformStep()
                        ProgressBar1.Refresh()
                    Next i
                    objPort.Close()
                End If
            End If
        Catch
            If Not objPort Is Nothing Then objPort.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Adds one scanned controller to the first free slot of QUAVOVEXCfg.Devices. An exact
    ''' duplicate is skipped silently, and a port used by another protocol or already holding MAXDEV
    ''' controllers is refused with a message.
    ''' </summary>
    Private Sub AddFoundController(ByVal Port As String, ByVal Protocol As String, ByVal ID As Integer)

        Dim ii, Count As Integer

        Count = 0
        ' A same port, protocol and ID match wins only if it is reached before any same-port entry
        ' with another protocol.
        For ii = 0 To 31
            ' already added all free?
            If QUAVOVEXCfg.Devices(ii).DevID <> "none" And QUAVOVEXCfg.Devices(ii).Port = Port And QUAVOVEXCfg.Devices(ii).Protocol = Protocol And QUAVOVEXCfg.Devices(ii).ID = ID Then 'bail out if dup
                Exit Sub
            ElseIf QUAVOVEXCfg.Devices(ii).DevID <> "none" And QUAVOVEXCfg.Devices(ii).Port = Port And QUAVOVEXCfg.Devices(ii).Protocol <> Protocol Then 'if port is already in use by another protocol
                MsgBox("Controller " & ID & " cannot be added on " & Port & "." & "  " & Port & " is currently in use by a different protocol.")
                Exit Sub
            End If
        Next ii

        For ii = 0 To 31
            'count existing controllers on the port
            If (QUAVOVEXCfg.Devices(ii).DevID <> "none") And (QUAVOVEXCfg.Devices(ii).Port = Port) Then
                Count = Count + 1
            End If
            ' Checked after each increment, so the add is refused as soon as MAXDEV controllers on
            ' the port have been counted.
            If Count >= QUAVOVEXCfg.MAXDEV Then ' max number of devices on the port already in use
                MsgBox("Controller " & ID & " cannot be added on " & Port & "." & "  " & "There are already " & CStr(QUAVOVEXCfg.MAXDEV) & " devices currently in use.")
                Exit Sub
            End If
        Next ii

        For ii = 0 To 31
            ' Takes the first slot marked "none". If all 32 slots are used, nothing is added and
            ' no message is shown.
            If QUAVOVEXCfg.Devices(ii).DevID = "none" Then
                QUAVOVEXCfg.bDirty = True
                ' The slot number is 1-based in the ID, e.g. slot 0 becomes "Dev1".
                QUAVOVEXCfg.Devices(ii).DevID = "Dev" & CStr(ii + 1)
                QUAVOVEXCfg.Devices(ii).Port = Port
                QUAVOVEXCfg.Devices(ii).Protocol = Protocol
                QUAVOVEXCfg.Devices(ii).LpMax = iMaxLoops
                QUAVOVEXCfg.Devices(ii).ID = ID
                'at least in this route, ok to use default name.
                Dim Name As String = "Controller " & ID
                If Protocol = "AFS" Then
                    Name = Name & "A"
                ElseIf Protocol = "MOD" Then
                    Name = Name & "M"
                ElseIf Protocol = "MODBUSAB" Then
                    Name = Name & "AB"
                End If
                ' see if there are others named the same and change name if necessary by incrementing a numeric appendix
                Dim i As Integer = 1
                Dim ValidName As String = Name
                While Not PelteVik.QUAVOVEXCfg.GetControllerByName(ValidName) Is Nothing
                    ValidName = Name & CStr(i)
                    i += 1
                End While
                QUAVOVEXCfg.Devices(ii).Name = ValidName
                Exit Sub
            End If
        Next ii
    End Sub

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Filling the port lists is deferred to the first tick so the form paints first. The timer
    ''' disables itself, so this runs once per Load.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'initialize port combobox
        Dim ports As String
        For Each ports In My.Computer.Ports.SerialPortNames
            cmbPorts.Items.Add(ports)
            cmbPort.Items.Add(ports)
        Next

        ' Only the add-page list offers "Network"; cmbPort is sorted, so its position depends on
        ' the port names.
        cmbPort.Items.Add("Network")

        ' An index saved from a longer list falls back: the scan list is left unselected and the
        ' add list takes its first entry.
        If cmbPorts.Items.Count > QUAVOVEXCfg.SearchCommIndex Then
            cmbPorts.SelectedIndex = QUAVOVEXCfg.SearchCommIndex
        Else
            cmbPorts.SelectedIndex = -1 ' leave unselected.
            QUAVOVEXCfg.SearchCommIndex = 0
        End If

        If cmbPort.Items.Count > QUAVOVEXCfg.SearchCommIndex Then
            cmbPort.SelectedIndex = QUAVOVEXCfg.SearchCommIndex
        Else
            cmbPort.SelectedIndex = 0
            QUAVOVEXCfg.SearchCommIndex = 0
        End If

        'stop the timer
        Me.Timer1.Enabled = False
        ' Restores the cursor saved in Load, undoing the wait cursor set there.
        txtWait.Visible = False
        Me.Cursor = tmpCursor
    End Sub

    Private Sub optBioFloProAB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBioFloProAB.CheckedChanged
        If optBioFloProAB.Checked Then
            QUAVOVEXCfg.SearchProtocol = 3
        End If
    End Sub


    ''' <summary>
    ''' Choosing a serial protocol while "Network" is selected moves cmbPort back to its first entry
    ''' and unlocks it.
    ''' </summary>
    Private Sub optAfs_Add_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAfs_Add.CheckedChanged
        If optAfs_Add.Checked Then
            Protocol = "AFS"
            If cmbPort.SelectedItem = "Network" Then
                cmbPort.SelectedIndex = 0
                cmbPort.Enabled = True
            End If
        End If
    End Sub


    Private Sub optModbus_Add_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optModbus_Add.CheckedChanged
        If optModbus_Add.Checked Then
            Protocol = "MOD"
            If cmbPort.SelectedItem = "Network" Then
                cmbPort.SelectedIndex = 0
                cmbPort.Enabled = True
            End If
        End If
    End Sub

    Private Sub optBioFloProAB_Add_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBioFloProAB_Add.CheckedChanged
        If optBioFloProAB_Add.Checked Then
            Protocol = "MODBUSAB"
            If cmbPort.SelectedItem = "Network" Then
                cmbPort.SelectedIndex = 0
                cmbPort.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' From the name page, Back returns to the hostname page for "Network" and to the ID page
    ''' otherwise.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If TabControl.SelectedIndex = TID Then
            btnSearch.Text = "Next"
            TabControl.SelectedIndex = TADD
        ElseIf TabControl.SelectedIndex = TNAME Then
            If cmbPort.SelectedItem = "Network" Then
                TabControl.SelectedIndex = TIP
            Else
                TabControl.SelectedIndex = TID
            End If
            btnSearch.Text = "Next"
        End If
    End Sub

    ''' <summary>
    ''' This and optTCP_Add_CheckedChanged set each other. The second call finds the state already
    ''' set and does not change it again.
    ''' </summary>
    Private Sub cmbPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPort.SelectedIndexChanged
        If cmbPort.SelectedItem = "Network" Then
            optTCP_Add.Checked = True
        End If
    End Sub

    Private Sub optTCP_Add_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTCP_Add.CheckedChanged
        If optTCP_Add.Checked Then
            cmbPort.SelectedItem = "Network"
            cmbPort.Enabled = False
            Protocol = "TCPMOD"
        End If
    End Sub
End Class
