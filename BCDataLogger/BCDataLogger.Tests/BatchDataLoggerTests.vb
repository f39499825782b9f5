Imports System.IO
Imports System.Threading
Imports ControllerStandIn
Imports DbSetup
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A controller stand-in (Bioreactor_1: TEMP is loop 0, pH loop 1) that the project's OPC server
''' plug-in reaches over Modbus TCP, configured in the TCPModbusOPC.xml beside the plug-in.
''' </summary>
Public Class ControllerFixture
    Implements IDisposable

    Public ReadOnly Controller As New BioController
    Public ReadOnly Log As New QuavovexEventLogger.QUAVOVEXEventLogger(Path.Combine(Path.GetTempPath(), "BCDataLoggerTests.log"), "Error", True)
    Public ReadOnly Db As New DatabaseSetup(Log)
    Private ReadOnly mBatches As New List(Of String)

    Public Sub New()
        Controller.Start(0)
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(GetType(TCPModbus.clsCfgRdr).Assembly.Location), "TCPModbusOPC.xml"),
            "<DEVICE_TABLE><SYSCONFIG><item key=""logoption"" value=""2""/></SYSCONFIG><TCP_DEVICE><item key=""DeviceName"" value=""Bioreactor_1""/>" &
            "<item key=""DeviceID"" value=""1""/><item key=""HostName"" value=""127.0.0.1""/><item key=""TCPPort"" value=""" & Controller.Port & """/>" &
            "<LOOPS><item key=""0"" value=""TEMP""/><item key=""1"" value=""pH""/></LOOPS></TCP_DEVICE></DEVICE_TABLE>")
    End Sub

    ''' <summary>
    ''' A batch database as loop assignment leaves it: equipment 1 is the controller on the server, loop 1
    ''' "Temp" (initial set point 30) and loop 2 "pH" are its TEMP and pH loops, loop 3 is a user loop.
    ''' </summary>
    Public Function NewBatch(ByVal logSeconds As Integer) As String
        Dim name As String = "LogTest" & Guid.NewGuid().ToString("N").Substring(0, 8)
        mBatches.Add(name)
        Assert.Equal(SqlInformation.SqlExceptionType.Success, Db.CreateDb(name, "Batch").SqlError)
        Db.AddDb(New Batch With {.BatchName = name, .Description = "", .Owner = "tester", .DateTime = Date.Now, .DataLogInterval = logSeconds}, name, "Batch")
        Db.AddDb(New Equipment With {.EquipmentName = "Bioreactor_1", .OPCServerName = "NBS.R320TCPModbus.1", .Description = "NBS Controller"}, name, "Equipment")
        Db.AddDb(NewLoop("TEMP", "Temp", 30), name, "Loops")
        Db.AddDb(NewLoop("pH", "pH", Nothing), name, "Loops")
        Db.AddDb(New Loops With {.LoopName = "UserLp1", .AliasName = "User 1"}, name, "Loops")
        Return name
    End Function

    Public Function NewLoop(ByVal lp As String, ByVal aliasName As String, ByVal initialSP As Single?) As Loops
        Dim t As String = "Bioreactor_1." & lp & "."
        Return New Loops With {.LoopName = lp, .AliasName = aliasName, .EquipmentID = 1, .InitialSetpoint = initialSP,
            .OPCServerTagSP = t & "SP", .OPCServerTagPV = t & "PV", .OPCServerTagOUT = t & "OU", .OPCServerTagMODE = t & "Mode", .OPCServerTagUNITS = t & "Units",
            .OPCServerTagProp = t & "PGain", .OPCServerTagIntegral = t & "IGain", .OpcServerTagDerivative = t & "DGain", .OPCServerTagDeadBand = t & "DeadBand",
            .OPCServerTagControlMode = t & "CtrlMode", .OPCServerTagTotalizer = t & "Total", .OPCServerTagSPL = t & "SPLowLim", .OPCServerTagSPH = t & "SPHighLim"}
    End Function

    Public Function Table(ByVal batch As String, ByVal name As String) As DataTable
        Dim dt As New DataTable
        Db.GetDb(dt, batch, name)
        Return dt
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name As String In mBatches
            Db.DatabaseDelete(name)
        Next
        Controller.Dispose()
    End Sub
End Class

Public Class BatchDataLoggerTests
    Implements IClassFixture(Of ControllerFixture)

    Private ReadOnly F As ControllerFixture
    Private ReadOnly moStatus As New DataTable

    Public Sub New(ByVal fixture As ControllerFixture)
        F = fixture
        F.Db.CreateCurrentStatusDT(moStatus)
    End Sub

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        For i As Integer = 1 To 100
            If condition() Then Exit Sub
            Thread.Sleep(100)
        Next
        Assert.True(condition())
    End Sub

    Private Function Start(ByVal batch As String) As BCDataLogger.clsBatchDataLogger
        Return New BCDataLogger.clsBatchDataLogger(batch, moStatus, F.Log, New GlobalVariables.GlobalVar)
    End Function

    Private Function Row(ByVal loopID As Integer) As DataRow
        Return moStatus.Select("LoopID = " & loopID).FirstOrDefault()
    End Function

    <Fact>
    Public Sub LogsTheBatchLoopsAndWritesSetpoints()
        Dim batch As String = F.NewBatch(1)
        Dim logger = Start(batch)
        Try
            logger.SendInitialSetpoints()
            WaitFor(Function() CSng(F.Controller.Get(0, "SP")) = 30)
            WaitFor(Function() Row(2) IsNot Nothing AndAlso Row(2)("Quality").ToString() = "Good" AndAlso CSng(Row(1)("SP")) = 30)
            Assert.Equal(New String() {"Temp", "pH", "User 1"}, moStatus.Rows.Cast(Of DataRow)().Select(Function(r) r("Loop Name").ToString()).ToArray())
            Assert.Equal("pH", Row(2)("Units"))
            Assert.Equal(7.0F, CSng(Row(2)("SP")))
            Assert.Equal(80.0F, CSng(Row(1)("SPH")))
            Assert.Equal("Bad", Row(3)("Quality")) ' a user loop has no items

            logger.ChangeSetpoint(1, 45)
            logger.ChangePGain(2, 12.5F)
            WaitFor(Function() CSng(F.Controller.Get(0, "SP")) = 45 AndAlso CSng(F.Controller.Get(1, "PGain")) = 12.5F)
            WaitFor(Function() CSng(Row(1)("SP")) = 45)

            ' one DataLog row per loop each second
            WaitFor(Function() F.Table(batch, "DataLog").Select("LoopID = 2").Length >= 2)
            Dim rows = F.Table(batch, "DataLog").Select("LoopID = 2", "Datetime")
            Assert.Equal("pH", rows(0)("Units"))
            Assert.InRange((CDate(rows(1)("Datetime")) - CDate(rows(0)("Datetime"))).TotalSeconds, 0.9, 2.5)
        Finally
            logger.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LockReachesTheControllerAndEquipmentLocked()
        Dim batch As String = F.NewBatch(60)
        Dim logger = Start(batch)
        Try
            Dim equip As DataRow = F.Table(batch, "Equipment").Rows(0)
            Assert.True(CBool(equip("DeviceLockable")))
            Assert.Equal("Bioreactor_1.Lock", equip("Lock"))

            logger.LockAllControllers(True)
            Assert.Equal(1, F.Controller.Regs(TCPModbus.clsRegMap.LockReg))
            Assert.True(CBool(F.Table(batch, "Equipment").Rows(0)("Locked")))
            logger.LockController(1, False)
            Assert.Equal(0, F.Controller.Regs(TCPModbus.clsRegMap.LockReg))
            Assert.False(CBool(F.Table(batch, "Equipment").Rows(0)("Locked")))
        Finally
            logger.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ShutdownIsReleasedAtTheEndOfTheBatch()
        Dim batch As String = F.NewBatch(60)
        Dim logger = Start(batch)
        Try
            logger.ChangeShutdown(1, True)
            logger.ChangeShutdown(3, True) ' a user loop cannot be shut down
            Assert.Equal(1, CInt(F.Controller.Get(0, "Shutdown")))
            Dim loops As DataTable = F.Table(batch, "Loops")
            Assert.True(CBool(loops.Select("LoopID = 1")(0)("LoopShutdown")))
            Assert.False(CBool(loops.Select("LoopID = 3")(0)("LoopShutdown")))
            Assert.False(CBool(loops.Select("LoopID = 3")(0)("LoopShutdownable")))

            logger.ReleaseSupvControl()
            Assert.Equal(0, CInt(F.Controller.Get(0, "Shutdown")))
            Assert.False(CBool(F.Table(batch, "Loops").Select("LoopID = 1")(0)("LoopShutdown")))
        Finally
            logger.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RebuildFollowsTheLoopsTable()
        Dim batch As String = F.NewBatch(60)
        Dim logger = Start(batch)
        Try
            WaitFor(Function() moStatus.Rows.Count = 3)
            Dim loops As DataTable = F.Table(batch, "Loops")
            loops.Select("LoopID = 2")(0)("InActive") = True
            F.Db.UpdateDb(loops, batch, "Loops")
            F.Db.AddDb(F.NewLoop("pH", "pH 2", Nothing), batch, "Loops")
            logger.Rebuild()
            WaitFor(Function() Row(2) Is Nothing AndAlso Row(4) IsNot Nothing AndAlso Row(4)("Quality").ToString() = "Good")
            Assert.Equal("pH 2", Row(4)("Loop Name"))
        Finally
            logger.Dispose()
        End Try
    End Sub
End Class
