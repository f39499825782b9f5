Imports System.IO
Imports System.IO.Ports
Imports System.Xml
Imports ControllerStandIn
Imports PelteVik
Imports TCPModbus
Imports Xunit

''' <summary>
''' The program run from its start form (frmSplash opens frmMain) and driven through its buttons
''' and its wizard, with serial controllers of the driver stand-in on the machine's first serial port
''' and a controller stand-in at 127.0.0.1 on the Modbus TCP port that a new network controller uses.
''' </summary>
Public Class PelteVikTests
    Implements IDisposable

    Private ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), "pv" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mPort As String = SerialPort.GetPortNames()(0)
    Private mFailure As Exception

    Public Sub New()
        Directory.CreateDirectory(mDir)
        QUAVOVEXCfg.AFSCFGFILE = Path.Combine(mDir, "AFSOPC.xml")
        QUAVOVEXCfg.MODCFGFILE = Path.Combine(mDir, "MODBUSOPC.xml")
        QUAVOVEXCfg.BIOFLOPROABFILE = Path.Combine(mDir, "BioFloProABOPC.xml")
        QUAVOVEXCfg.TCPMODFILE = Path.Combine(mDir, "TCPModbusOPC.xml")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mDir, True)
    End Sub

    ''' <summary>Puts controllers on the serial port: protocol|ID|loops|unit information|units.</summary>
    Private Sub SerialControllers(ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(Path.GetDirectoryName(GetType(QuavovexAfsModbus.AfsModbus).Assembly.Location), "SerialControllers.txt"),
                           lines.Select(Function(l) mPort & "|" & l))
    End Sub

    ''' <summary>A controller stand-in where a new network controller is looked for; Nothing if one answers there already.</summary>
    Private Shared Function StartController() As BioController
        Dim c As New BioController
        Try
            c.Start(TCPModbusSrv.DefaultPort)
            Return c
        Catch ex As Net.Sockets.SocketException
            c.Dispose()
            Return Nothing
        End Try
    End Function

    ''' <summary>Runs the program; steps get the main window once it is shown, which is closed after.</summary>
    Private Sub RunProgram(ByVal steps As Action(Of frmMain))
        WhenShown(Of frmMain)(Sub(m)
                                  Try
                                      steps(m)
                                  Finally
                                      QUAVOVEXCfg.bDirty = False
                                      m.Close()
                                  End Try
                              End Sub)
        Application.Run(New frmSplash)
        If mFailure IsNot Nothing Then Throw New Exception(mFailure.ToString())
    End Sub

    ''' <summary>Calls act from the message loop once a form of type T is shown and enabled.</summary>
    Private Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Enabled)
                                If f Is Nothing Then Return
                                tm.Dispose()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    If mFailure Is Nothing Then mFailure = ex
                                    f.Close()
                                End Try
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Search on the serial port with the protocol that opt picks; adds every controller found.</summary>
    Private Sub Search(ByVal m As frmMain, ByVal opt As Func(Of frmSearch, RadioButton), ByVal found As Integer)
        WhenShown(Of frmSearch)(Sub(s)
                                    Do While s.Timer1.Enabled
                                        Application.DoEvents()
                                    Loop
                                    s.cmbPorts.SelectedItem = mPort
                                    opt(s).Checked = True
                                    s.txtRngLow.Text = "0"
                                    s.txtRngHigh.Text = "9"
                                    s.btnSearch.PerformClick()
                                    Assert.Equal(found, s.lstFound.Items.Count)
                                    For i As Integer = 0 To found - 1
                                        s.lstFound.SetSelected(i, True)
                                    Next
                                    s.btnClose.PerformClick()
                                End Sub)
        m.cmdSearch.PerformClick()
    End Sub

    ''' <summary>Adds a network controller at 127.0.0.1 through the add wizard.</summary>
    Private Sub AddNetworkController(ByVal m As frmMain, ByVal name As String)
        WhenShown(Of frmSearch)(Sub(s)
                                    Do While s.Timer1.Enabled
                                        Application.DoEvents()
                                    Loop
                                    s.optTCP_Add.Checked = True
                                    s.btnSearch.PerformClick()
                                    s.txtIP.Text = "127.0.0.1"
                                    s.btnSearch.PerformClick()
                                    s.txtControllerName.Text = name
                                    s.btnSearch.PerformClick()
                                End Sub)
        m.cmdAdd.PerformClick()
    End Sub

    Private Shared Function Loops(ByVal cb As ComboBox) As String()
        Return cb.Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>Answers Yes (or OK) to every message box until disposed.</summary>
    Private Shared Function AnswerMessageBoxes() As Timer
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not TypeOf x Is frmMain AndAlso Not TypeOf x Is frmSearch).ToList()
                                    f.DialogResult = DialogResult.Yes
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    <Fact>
    Public Sub Search_adds_the_controllers_found_on_a_serial_port_with_their_loops()
        SerialControllers("MOD|1|Temp,pH,NoLp3,DO|BIOFLO 3000 REV K2 B310CTRL|",
                          "MOD|4|Temp,Agit|CELLIGEN 310 REV M B310CTRL|",
                          "AFS|5|Temp|BIOFLO 110 REV F B310CTRL|")
        RunProgram(Sub(m)
                       Search(m, Function(s) s.optModbus, 2)
                       Assert.Equal(3, m.lstDevices.Items.Count)
                       Assert.Equal({"Temp", "pH", "DO"}, Loops(m.cmbDev1Loops))
                       Assert.Equal({"Temp", "Agit"}, Loops(m.cmbDev2Loops))
                       Dim c1 As clsCtrlConfig = QUAVOVEXCfg.GetControllerByName("Controller 1M")
                       Assert.Equal({"Active", mPort, "MOD"}, {c1.Status, c1.Port, c1.Protocol})
                       ' the unit's revision letter before B310CTRL: K2 has no loop shutdown, M has
                       Assert.True(c1.UnitTypeInfo)
                       Assert.False(c1.LoopShutdown)
                       Assert.True(QUAVOVEXCfg.GetControllerByName("Controller 4M").LoopShutdown)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Add_wizard_adds_a_network_controller_with_the_loops_it_reports()
        Using StartController()
            RunProgram(Sub(m)
                           AddNetworkController(m, "Reactor7")
                           Dim c As clsCtrlConfig = QUAVOVEXCfg.GetControllerByName("Reactor7")
                           Assert.Equal({"Active", "127.0.0.1", "TCPMOD", CStr(TCPModbusSrv.DefaultPort)}, {c.Status, c.Port, c.Protocol, c.Option1})
                           Assert.Equal({"TEMP", "pH", "DO", "AGIT", "PUMP1", "GASFLO"}, Loops(m.cmbDev1Loops))
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Add_wizard_refuses_another_protocol_and_a_taken_ID_on_a_port_whose_controller_is_in_a_slot_above_15()
        ' 16 controllers on COM9 fill slots 0 to 15, so the search puts Controller 1M in slot 16
        File.WriteAllText(QUAVOVEXCfg.MODCFGFILE, "<DEVICE_TABLE>" & String.Concat(Enumerable.Range(1, 16).Select(Function(i) _
            "<DEVICELIST><item key=""" & i & """ value=""Dev" & i & """/></DEVICELIST><Dev" & i & "><item key=""name"" value=""C" & i & """/><item key=""port"" value=""COM9""/></Dev" & i & ">")) & "</DEVICE_TABLE>")
        SerialControllers("MOD|1|Temp|BIOFLO 3000 REV K2 B310CTRL|")
        Using AnswerMessageBoxes()
            RunProgram(Sub(m)
                           Search(m, Function(s) s.optModbus, 1)
                           Assert.Same(QUAVOVEXCfg.Devices(16), QUAVOVEXCfg.GetControllerByName("Controller 1M"))
                           m.lstDevices.SelectedIndex = 1
                           m.cmdRmv.PerformClick()
                           WhenShown(Of frmSearch)(Sub(s)
                                                       Do While s.Timer1.Enabled
                                                           Application.DoEvents()
                                                       Loop
                                                       s.cmbPort.SelectedItem = mPort
                                                       s.optAfs_Add.Checked = True
                                                       s.btnSearch.PerformClick()
                                                       Assert.Equal(3, s.TabControl.SelectedIndex) ' still on the port page
                                                       s.optModbus_Add.Checked = True
                                                       s.btnSearch.PerformClick()
                                                       s.txtID.Text = "1"
                                                       s.btnSearch.PerformClick()
                                                       Assert.Equal(4, s.TabControl.SelectedIndex) ' still on the ID page
                                                       s.Close()
                                                   End Sub)
                           m.cmdAdd.PerformClick()
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Save_writes_the_files_that_the_plugin_and_a_restart_read()
        SerialControllers("MODBUSAB|3|Temp,pH,NA,Agit||degC,pH,NA,NA")
        Using StartController()
            RunProgram(Sub(m)
                           Search(m, Function(s) s.optBioFloProAB, 1)
                           AddNetworkController(m, "Reactor7")
                           m.cmdSave.PerformClick()
                       End Sub)

            Assert.True(File.Exists(QUAVOVEXCfg.AFSCFGFILE) And File.Exists(QUAVOVEXCfg.MODCFGFILE))
            ' BioFloPro AB loops keep their positions and units ("NA" units are written empty)
            Dim ab As New XmlDocument
            ab.Load(QUAVOVEXCfg.BIOFLOPROABFILE)
            Assert.Equal({"Temp,degC,1", "pH,pH,2", "Agit,,4"},
                         ab.SelectNodes("/DEVICE_TABLE/Dev1Loops/item").Cast(Of XmlElement)().Select(Function(e) e.GetAttribute("value")).ToArray())

            ' the OPC server plug-in's own reader
            Dim rdr As New clsCfgRdr(QUAVOVEXCfg.TCPMODFILE)
            rdr.ReadCfgFile()
            Dim c As clsTCPController = rdr.TCPControllers.Values.Single()
            Assert.Equal({"Reactor7", "127.0.0.1", CStr(TCPModbusSrv.DefaultPort)}, {c.ControllerName, c.HostName, CStr(c.TCPPort)})
            Assert.Equal(5, c.Loops("GASFLO").LoopNum)

            RunProgram(Sub(m)
                           Assert.Equal(3, m.lstDevices.Items.Count)
                           Dim c3 As clsCtrlConfig = QUAVOVEXCfg.GetControllerByName("Controller 3AB")
                           Assert.Equal({"Active", mPort, "3"}, {c3.Status, c3.Port, CStr(c3.ID)})
                           Assert.Equal("Active", QUAVOVEXCfg.GetControllerByName("Reactor7").Status)
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub An_offline_network_controller_keeps_its_loops_when_saved()
        File.WriteAllText(QUAVOVEXCfg.TCPMODFILE,
            "<DEVICE_TABLE><TCP_DEVICE><item key=""DeviceName"" value=""Reactor9""/><item key=""DeviceID"" value=""1""/>" &
            "<item key=""HostName"" value=""127.0.0.2""/><item key=""TCPPort"" value=""502""/>" &
            "<LOOPS><item key=""0"" value=""TEMP""/><item key=""3"" value=""AGIT""/></LOOPS></TCP_DEVICE></DEVICE_TABLE>")
        RunProgram(Sub(m)
                       Assert.Equal("InActive", QUAVOVEXCfg.GetControllerByName("Reactor9").Status)
                       m.cmdSave.PerformClick()
                   End Sub)
        Dim rdr As New clsCfgRdr(QUAVOVEXCfg.TCPMODFILE)
        rdr.ReadCfgFile()
        Dim c As clsTCPController = rdr.TCPControllers.Values.Single()
        Assert.Equal({"AGIT", "TEMP"}, c.Loops.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal(3, c.Loops("AGIT").LoopNum)
    End Sub
End Class
