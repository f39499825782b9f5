Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports ControllerStandIn
Imports DbSetup
Imports Xunit

''' <summary>
''' A running batch's alarms as MainForm starts them (StartBatch: data logger, AlarmCheck), against the
''' controller stand-in (Bioreactor_1: TEMP is loop 1 "Temp", pH loop 2 "pH") and a mail server
''' (Debian's python3-aiosmtpd, which prints each message it receives).
''' </summary>
Public Class AlarmTests
    Implements IDisposable

    Private ReadOnly mLog As New QuavovexEventLogger.QUAVOVEXEventLogger(Path.Combine(Path.GetTempPath(), "BioCommandTests.log"), "Error", True)
    Private ReadOnly mDb As New DatabaseSetup(mLog)
    Private ReadOnly mController As New BioController
    Private ReadOnly mMail As Process
    Private ReadOnly mMailText As New Text.StringBuilder
    Private ReadOnly msBatch As String = "AlarmTest" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private WithEvents mAnswer As New System.Windows.Forms.Timer With {.Interval = 200}

    Public Sub New()
        mController.Start(0)
        mController.Set(0, "Mode", 0) ' Temp holds the PV the test gives it
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(GetType(TCPModbus.clsCfgRdr).Assembly.Location), "TCPModbusOPC.xml"),
            "<DEVICE_TABLE><SYSCONFIG><item key=""logoption"" value=""2""/></SYSCONFIG><TCP_DEVICE><item key=""DeviceName"" value=""Bioreactor_1""/>" &
            "<item key=""DeviceID"" value=""1""/><item key=""HostName"" value=""127.0.0.1""/><item key=""TCPPort"" value=""" & mController.Port & """/>" &
            "<LOOPS><item key=""0"" value=""TEMP""/><item key=""1"" value=""pH""/></LOOPS></TCP_DEVICE></DEVICE_TABLE>")
        Dim oFree As New TcpListener(IPAddress.Loopback, 0)
        oFree.Start()
        Dim iPort As Integer = CType(oFree.LocalEndpoint, IPEndPoint).Port
        oFree.Stop()
        mMail = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & iPort) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler mMail.OutputDataReceived, Sub(s, e)
                                                 SyncLock mMailText
                                                     mMailText.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
        mMail.BeginOutputReadLine()

        mDb.TroubleshootDb("RecipeDatabase", "Recipe")
        Assert.Equal(SqlInformation.SqlExceptionType.Success, mDb.CreateDb(msBatch, "Batch").SqlError)
        Dim oBatch As New Batch With {.BatchName = msBatch, .Description = "", .Owner = "tester", .DateTime = Date.Now, .DataLogInterval = 60}
        mDb.AddDb(oBatch, msBatch, "Batch")
        mDb.AddDb(oBatch, "RecipeDatabase", "Batch")
        mDb.AddDb(New Equipment With {.EquipmentName = "Bioreactor_1", .OPCServerName = "NBS.R320TCPModbus.1", .Description = "NBS Controller"}, msBatch, "Equipment")
        mDb.AddDb(NewLoop("TEMP", "Temp"), msBatch, "Loops")
        mDb.AddDb(NewLoop("pH", "pH"), msBatch, "Loops")
        mDb.AddDb(New Email With {.EmailFrom = "biocommand@example.com", .EmailTo = "lab@example.com;", .SMTPServer = "127.0.0.1",
            .UserName = "bc", .Password = "pw", .PortNumber = iPort}, msBatch, "Email")
        Do Until CanConnect(iPort) Or mMail.HasExited
            Thread.Sleep(100)
        Loop
        mAnswer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mAnswer.Stop()
        If bDict.ContainsKey(msBatch) Then
            If bDict(msBatch).AlarmCheck IsNot Nothing Then bDict(msBatch).AlarmCheck.alarmT.Abort()
            If bDict(msBatch).DataLogger IsNot Nothing Then bDict(msBatch).DataLogger.Dispose()
            bDict.Remove(msBatch)
        End If
        For Each sTable As String In {"RunningBatches", "Batch"}
            Dim dt As New DataTable
            mDb.GetDb(dt, "RecipeDatabase", sTable)
            For Each oRow As DataRow In dt.Select("BatchName = '" & msBatch & "'")
                oRow.Delete()
            Next
            mDb.UpdateDb(dt, "RecipeDatabase", sTable)
        Next
        mDb.DatabaseDelete(msBatch)
        If Not mMail.HasExited Then mMail.Kill()
        mController.Dispose()
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf oForm Is BioCommand.AlarmOccured Or TypeOf oForm Is BioCommand.AlarmLogFrm Then oForm.Dispose()
        Next
        Dim oMain As BioCommand.MainForm = Global.BioCommand.My.MyProject.Forms.MainForm
        If Not oMain.IsDisposed Then oMain.Dispose()
        Global.BioCommand.My.MyProject.Forms.MainForm = Nothing
    End Sub

    Private Sub mAnswer_Tick(sender As Object, e As EventArgs) Handles mAnswer.Tick
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf oForm IsNot BioCommand.MainForm AndAlso oForm.Modal Then oForm.DialogResult = DialogResult.OK
        Next
    End Sub

    Private Shared Function CanConnect(ByVal Port As Integer) As Boolean
        Try
            Using oClient As New TcpClient("127.0.0.1", Port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Private Shared Function NewLoop(ByVal Name As String, ByVal AliasName As String) As Loops
        Dim t As String = "Bioreactor_1." & Name & "."
        Return New Loops With {.LoopName = Name, .AliasName = AliasName, .EquipmentID = 1,
            .OPCServerTagSP = t & "SP", .OPCServerTagPV = t & "PV", .OPCServerTagOUT = t & "OU", .OPCServerTagMODE = t & "Mode", .OPCServerTagUNITS = t & "Units",
            .OPCServerTagProp = t & "PGain", .OPCServerTagIntegral = t & "IGain", .OpcServerTagDerivative = t & "DGain", .OPCServerTagDeadBand = t & "DeadBand",
            .OPCServerTagControlMode = t & "CtrlMode", .OPCServerTagTotalizer = t & "Total", .OPCServerTagSPL = t & "SPLowLim", .OPCServerTagSPH = t & "SPHighLim"}
    End Function

    ''' <summary>An enabled, audible absolute alarm with no delay (Delay Minutes, HiHiLim, 0).</summary>
    Private Sub AddAlarm(ByVal LoopID As Integer, ByVal HighLimit As Single, ByVal SendEMail As Boolean, ByVal ShutDownList As String)
        mDb.AddDb(New Alarm With {.LoopID = LoopID, .Type = "ABSOLUTE", .LoLim = 0, .HiLim = HighLimit, .HiHiLim = 0, .Enable = True,
            .Audible = True, .Priority = CStr(SendEMail), .LoShutDownList = ShutDownList}, msBatch, "Alarm")
    End Sub

    Private Function Activities() As String()
        Dim dt As New DataTable
        mDb.GetDb(dt, msBatch, "AlarmLog")
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) r("LoopID").ToString() & " " & r("Activity").ToString()).ToArray()
    End Function

    Private Function Popups() As BioCommand.AlarmOccured()
        Return Application.OpenForms.OfType(Of BioCommand.AlarmOccured)().Where(Function(f) f.LabelAlarm.Text.Contains(msBatch)).ToArray()
    End Function

    Private Function MailText() As String
        SyncLock mMailText
            Return mMailText.ToString()
        End SyncLock
    End Function

    Private Function MailCount() As Integer
        Return Text.RegularExpressions.Regex.Matches(MailText(), "END MESSAGE").Count
    End Function

    Private Function StartBatch() As Batches
        Dim oMain As BioCommand.MainForm = Global.BioCommand.My.MyProject.Forms.MainForm
        oMain.Show()
        Application.DoEvents()
        oMain.StartBatch(msBatch)
        Return bDict(msBatch)
    End Function

    <Fact>
    Public Sub LoopOutOfLimitsRaisesTheAlarmAndShutsDownItsListBackInLimitsClearsIt()
        AddAlarm(1, 50, False, "0,2,")
        mController.Set(0, "PV", 90.0F)
        Dim oBatch As Batches = StartBatch()
        oBatch.AlarmLog = New AlarmLogFrm(msBatch, mLog, Globalization.CultureInfo.CurrentCulture, New GlobalVariables.GlobalVar)
        oBatch.AlarmLog.Show()

        WaitFor(Function() Popups().Length = 1)
        Assert.Contains("Absolute High Alarm Occurred in Batch: " & msBatch & ", Loop: Temp", Popups()(0).LabelAlarm.Text)
        Dim oAlarm As DataRow = oBatch.CurrentAlarmDT.Rows(0)
        Assert.Equal("Absolute High", oAlarm("Level"))
        Assert.Equal(90.0F, CSng(oAlarm("Value")))
        Assert.Equal({"1 Generated"}, Activities())
        WaitFor(Function() CInt(mController.Get(1, "Shutdown")) = 1)
        WaitFor(Function() oBatch.AlarmLog.dgvAlarmLog.Rows.Count = 1)

        Popups()(0).ButtonAcknowledge.PerformClick()
        Assert.Empty(Popups())
        Assert.Equal({"1 Generated", "1 Acknowledge"}, Activities())

        mController.Set(0, "PV", 30.0F)
        WaitFor(Function() Activities().Length = 3)
        Assert.Equal({"1 Generated", "1 Acknowledge", "1 Cleared"}, Activities())
        Assert.Equal(0, oBatch.CurrentAlarmDT.Rows.Count)
        WaitFor(Function() CInt(mController.Get(1, "Shutdown")) = 0)
        WaitFor(Function() oBatch.AlarmLog.dgvAlarmLog.Rows.Count = 3)
        Assert.Equal(0, MailCount())
    End Sub

    <Fact>
    Public Sub OnlyTheAlarmWithSendEMailTickedReachesTheMailServer()
        AddAlarm(2, 5, False, "")   ' pH 7.4, checked first
        AddAlarm(1, 50, True, "")   ' Temp 90
        mController.Set(0, "PV", 90.0F)
        Dim oBatch As Batches = StartBatch()

        WaitFor(Function() MailText().Contains("Batch: " & msBatch & ", Loop: Temp"))
        Assert.Equal(1, MailCount())
        Assert.Contains("Subject: BioCommand EMail Alarm", MailText())
        Assert.Contains("To: lab@example.com", MailText())
        Assert.Equal(2, oBatch.CurrentAlarmDT.Rows.Count)
        Assert.Equal(2, Popups().Length)
    End Sub
End Class
