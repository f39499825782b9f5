Imports System.Threading
Imports DbSetup
Imports OPCDA.NET

''' <summary>
''' The data logger of one running batch. It reads every active loop of the batch database from
''' its controller through the loop's OPC server, keeps one row per loop in the batch's live status
''' table (about once a second, on the thread that made the logger, where a grid is bound to the
''' table), inserts one DataLog row per loop every LogInterval seconds, and writes set points,
''' gains, modes, loop shutdowns and controller locks to the controllers' items.
''' </summary>
Public Class clsBatchDataLogger

    ''' <summary>The Loops tag columns, in the order of the status columns they fill.</summary>
    Private Shared ReadOnly TagColumns() As String = {"OPCServerTagIDSP", "OPCServerTagIDPV", "OPCServerTagIDOUT", "OPCServerTagIDMODE", "OPCServerTagIDUNITS",
        "OPCServerTagIDCM", "OPCServerTagIDTotal", "OPCServerTagIDDB", "OPCServerTagIDP", "OPCServerTagIDI", "OPCServerTagIDD", "OPCServerTagIDSPL", "OPCServerTagIDSPH"}
    Private Shared ReadOnly StatusColumns() As String = {"SP", "PV", "Output", "Mode", "Units", "ControlMode", "Totalizer", "Deadband", "Proportional", "Integral", "Derivative", "SPL", "SPH"}
    Private Enum Tag
        SP
        PV
        OUT
        MODE
        UNITS
        CM
        Total
        DB
        P
        I
        D
        SPL
        SPH
    End Enum

    Private Class LoopInfo
        Public LoopID As Decimal
        Public Name As String
        Public Server As String
        Public Tags(12) As String
        Public InitialSetpoint As Object
        ''' <summary>The loop's Shutdown item beside its PV (Controller.Loop.Shutdown); Shutdownable when the server has it.</summary>
        Public ShutdownTag As String
        Public Shutdownable As Boolean
        Public Shutdown As Boolean
    End Class

    Private Class EquipInfo
        Public EquipmentID As Decimal
        Public Server As String
        Public LockItem As String
        Public Lockable As Boolean
    End Class

    ''' <summary>One pass of reads of a loop: the values in TagColumns order (Nothing where unread).</summary>
    Private Class Reading
        Public LoopInfo As LoopInfo
        Public Values(12) As Object
        Public Quality As String
        Public TimeStamp As Date
    End Class

    Private ReadOnly mBatch As String
    Private ReadOnly mStatus As DataTable
    Private ReadOnly mLog As NbsEventLogger.NBSEventLogger
    Private ReadOnly mDb As DatabaseSetup
    Private ReadOnly mContext As SynchronizationContext
    Private ReadOnly mServers As New Dictionary(Of String, OpcServer)
    Private ReadOnly mGroups As New Dictionary(Of String, SyncIOGroup)
    Private mLoops As New List(Of LoopInfo)
    Private mEquipment As New List(Of EquipInfo)
    Private mLogInterval As Single = 60
    Private mNextLog As Date
    Private ReadOnly mPoll As Thread
    Private mStop As Boolean

    Public Sub New(ByVal batchName As String, ByVal currentStatusDT As DataTable, ByVal logger As NbsEventLogger.NBSEventLogger, ByVal gbls As GlobalVariables.GlobalVar)
        mBatch = batchName
        mStatus = currentStatusDT
        mLog = logger
        mDb = New DatabaseSetup(logger)
        mContext = SynchronizationContext.Current
        Try
            Dim batch As New DataTable
            mDb.GetDb(batch, mBatch, DatabaseSetup.DatabaseTables.Batch)
            Dim rows() As DataRow = batch.Select("BatchName = '" & Replace(mBatch, "'", "''") & "'")
            If rows.Length > 0 AndAlso Not IsDBNull(rows(0).Item(4)) Then mLogInterval = CSng(rows(0).Item(4))
            LoadLoops()
        Catch ex As Exception
            LogError("New", ex)
        End Try
        mNextLog = Date.Now.AddSeconds(mLogInterval)
        mPoll = New Thread(AddressOf Poll)
        mPoll.Name = "BCDataLogger " & mBatch
        mPoll.IsBackground = True
        mPoll.Start()
    End Sub

    ''' <summary>The DataLog period in seconds; the next row follows the last by the new period.</summary>
    Public WriteOnly Property LogInterval() As Single
        Set(ByVal value As Single)
            mNextLog = mNextLog.AddSeconds(value - mLogInterval)
            mLogInterval = value
        End Set
    End Property

    ''' <summary>Reloads the active loops (added, deactivated or edited); the status rows follow at the next read.</summary>
    Public Sub Rebuild()
        Try
            LoadLoops()
        Catch ex As Exception
            LogError("Rebuild", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Connects the batch's OPC servers, reads its equipment and active loops, and records what each
    ''' controller offers: a Lock item (DeviceLockable, Locked) and per loop a Shutdown item (LoopShutdownable).
    ''' </summary>
    Private Sub LoadLoops()
        Dim equipment As New DataTable
        mDb.GetDb(equipment, mBatch, DatabaseSetup.DatabaseTables.Equipment)
        Dim servers As New Dictionary(Of Decimal, String)
        Dim eqList As New List(Of EquipInfo)
        For Each row As DataRow In equipment.Rows
            Dim eq As New EquipInfo With {.EquipmentID = CDec(row("EquipmentID")), .Server = Text(row("OPCServer"))}
            servers(eq.EquipmentID) = eq.Server
            Connect(eq.Server)
            eq.LockItem = Text(row("Lock"))
            If eq.LockItem = "" Then eq.LockItem = Text(row("EquipmentName")) & ".Lock"
            Dim lockState As OPCItemState = ReadItem(eq.Server, eq.LockItem)
            eq.Lockable = lockState IsNot Nothing
            If eq.Lockable Then
                SetIfChanged(row, "Lock", eq.LockItem)
                If lockState.DataValue IsNot Nothing Then SetIfChanged(row, "Locked", CInt(lockState.DataValue) <> 0)
            End If
            SetIfChanged(row, "DeviceLockable", eq.Lockable)
            eqList.Add(eq)
        Next
        mDb.UpdateDb(equipment, mBatch, DatabaseSetup.DatabaseTables.Equipment)

        Dim loops As New DataTable
        mDb.GetDb(False, loops, mBatch, DatabaseSetup.DatabaseTables.Loops)
        Dim lpList As New List(Of LoopInfo)
        For Each row As DataRow In loops.Rows
            Dim lp As New LoopInfo With {.LoopID = CDec(row("LoopID")), .Name = Text(row("AliasName")), .InitialSetpoint = row("InitialSetpoint"),
                .Shutdown = Not IsDBNull(row("LoopShutdown")) AndAlso CBool(row("LoopShutdown"))}
            If Not IsDBNull(row("EquipmentID")) Then servers.TryGetValue(CDec(row("EquipmentID")), lp.Server)
            For i As Integer = 0 To TagColumns.Length - 1
                lp.Tags(i) = Text(row(TagColumns(i)))
            Next
            Dim pv As String = lp.Tags(Tag.PV)
            If InStr(pv, ".") > 0 Then lp.ShutdownTag = Left(pv, InStrRev(pv, ".")) & "Shutdown"
            lp.Shutdownable = ReadItem(lp.Server, lp.ShutdownTag) IsNot Nothing
            SetIfChanged(row, "LoopShutdownable", lp.Shutdownable)
            lpList.Add(lp)
        Next
        mDb.UpdateDb(loops, mBatch, DatabaseSetup.DatabaseTables.Loops)
        mEquipment = eqList
        mLoops = lpList
    End Sub

    Private Sub Connect(ByVal server As String)
        SyncLock mGroups
            If server = "" OrElse mServers.ContainsKey(server) Then Exit Sub
            Dim svr As New OpcServer
            Dim hr As Integer = svr.Connect(server)
            If OPC.HRESULTS.Failed(hr) Then
                mLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "clsBatchDataLogger.Connect - " & server & " failed: 0x" & Hex(hr))
                Exit Sub
            End If
            mServers.Add(server, svr)
            mGroups.Add(server, New SyncIOGroup(svr))
        End SyncLock
    End Sub

    ''' <summary>The item's state, or Nothing when the loop has no such item or the server cannot read it.</summary>
    Private Function ReadItem(ByVal server As String, ByVal itemID As String) As OPCItemState
        Dim io As SyncIOGroup = Nothing
        If server Is Nothing OrElse itemID = "" Then Return Nothing
        SyncLock mGroups
            If Not mGroups.TryGetValue(server, io) Then Return Nothing
        End SyncLock
        Dim state As OPCItemState = Nothing
        If OPC.HRESULTS.Failed(io.Read(OPCDA.OPCDATASOURCE.OPCCache, itemID, state)) Then Return Nothing
        Return state
    End Function

    Private Function WriteItem(ByVal server As String, ByVal itemID As String, ByVal value As Object) As Boolean
        Dim io As SyncIOGroup = Nothing
        Dim hr As Integer = OPC.HRESULTS.E_FAIL
        If server IsNot Nothing AndAlso itemID <> "" Then
            SyncLock mGroups
                mGroups.TryGetValue(server, io)
            End SyncLock
            If io IsNot Nothing Then hr = io.Write(itemID, value)
        End If
        If OPC.HRESULTS.Succeeded(hr) Then Return True
        mLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "clsBatchDataLogger.WriteItem - " & server & " " & itemID & " = " & CStr(value) & " failed: 0x" & Hex(hr))
        Return False
    End Function

    ''' <summary>Reads every loop once a second, hands the values to the status table and logs them when due.</summary>
    Private Sub Poll()
        Do Until mStop
            Try
                Dim readings As New List(Of Reading)
                For Each lp As LoopInfo In mLoops
                    readings.Add(ReadLoop(lp))
                Next
                If mContext Is Nothing Then
                    UpdateStatus(readings)
                Else
                    mContext.Post(AddressOf UpdateStatus, readings)
                End If
                If Date.Now >= mNextLog Then
                    mNextLog = Date.Now.AddSeconds(mLogInterval)
                    For Each r As Reading In readings
                        AddDataLog(r)
                    Next
                End If
            Catch ex As Exception
                LogError("Poll", ex)
            End Try
            Thread.Sleep(1000)
        Loop
    End Sub

    Private Function ReadLoop(ByVal lp As LoopInfo) As Reading
        Dim r As New Reading With {.LoopInfo = lp, .Quality = "Bad", .TimeStamp = Date.Now}
        For i As Integer = 0 To TagColumns.Length - 1
            Dim state As OPCItemState = ReadItem(lp.Server, lp.Tags(i))
            If state Is Nothing OrElse state.DataValue Is Nothing Then Continue For
            If i = Tag.MODE OrElse i = Tag.UNITS Then
                r.Values(i) = CStr(state.DataValue)
            Else
                r.Values(i) = CSng(state.DataValue)
            End If
            If i = Tag.PV Then
                r.Quality = Quality(state.Quality)
                If state.TimeStamp <> 0 Then r.TimeStamp = Date.FromFileTime(state.TimeStamp)
            End If
        Next
        Return r
    End Function

    ''' <summary>The OPC quality bits as text: Good (11xxxxxx), Uncertain (01xxxxxx) or Bad.</summary>
    Private Shared Function Quality(ByVal bits As Short) As String
        Select Case bits And &HC0
            Case &HC0 : Return "Good"
            Case &H40 : Return "Uncertain"
            Case Else : Return "Bad"
        End Select
    End Function

    ''' <summary>Brings the status table to one row per logged loop, in loop order, with the last values read.</summary>
    Private Sub UpdateStatus(ByVal state As Object)
        If mStop Then Exit Sub
        Try
            Dim readings As List(Of Reading) = CType(state, List(Of Reading))
            For i As Integer = mStatus.Rows.Count - 1 To 0 Step -1
                Dim id As Decimal = CDec(mStatus.Rows(i).Item("LoopID"))
                If Not readings.Exists(Function(r) r.LoopInfo.LoopID = id) Then mStatus.Rows.RemoveAt(i)
            Next
            For Each r As Reading In readings
                Dim row As DataRow = Nothing
                For Each existing As DataRow In mStatus.Rows
                    If CDec(existing.Item("LoopID")) = r.LoopInfo.LoopID Then row = existing
                Next
                If row Is Nothing Then
                    row = mStatus.NewRow()
                    row.Item("LoopID") = r.LoopInfo.LoopID
                    mStatus.Rows.Add(row)
                End If
                row.Item("Loop Name") = r.LoopInfo.Name
                For i As Integer = 0 To StatusColumns.Length - 1
                    row.Item(StatusColumns(i)) = If(r.Values(i), DBNull.Value)
                Next
                row.Item("Quality") = r.Quality
                row.Item("Time Stamp") = r.TimeStamp
            Next
        Catch ex As Exception
            LogError("UpdateStatus", ex)
        End Try
    End Sub

    Private Sub AddDataLog(ByVal r As Reading)
        Dim v() As Object = r.Values
        mDb.AddDb(New DataLog With {.LoopID = r.LoopInfo.LoopID, .Datetime = Date.Now, .SP = v(Tag.SP), .PV = v(Tag.PV), .Output = v(Tag.OUT),
            .Mode = v(Tag.MODE), .Units = v(Tag.UNITS), .Proportional = v(Tag.P), .Integral = v(Tag.I), .Derivative = v(Tag.D), .Deadband = v(Tag.DB),
            .ControlMode = v(Tag.CM), .Totalizer = v(Tag.Total), .SPL = v(Tag.SPL), .SPH = v(Tag.SPH)}, mBatch, "DataLog")
    End Sub

    ''' <summary>Writes each loop's initial set point (Loops.InitialSetpoint, where set) to its SP item.</summary>
    Public Sub SendInitialSetpoints()
        For Each lp As LoopInfo In mLoops
            If Not IsDBNull(lp.InitialSetpoint) Then WriteItem(lp.Server, lp.Tags(Tag.SP), CSng(lp.InitialSetpoint))
        Next
    End Sub

    Private Sub WriteLoop(ByVal loopID As Integer, ByVal item As Tag, ByVal value As Single)
        Dim lp As LoopInfo = mLoops.Find(Function(l) l.LoopID = loopID)
        If lp IsNot Nothing Then WriteItem(lp.Server, lp.Tags(item), value)
    End Sub

    Public Sub ChangeSetpoint(ByVal loopID As Integer, ByVal value As Single)
        WriteLoop(loopID, Tag.SP, value)
    End Sub

    Public Sub ChangePGain(ByVal loopID As Integer, ByVal value As Single)
        WriteLoop(loopID, Tag.P, value)
    End Sub

    Public Sub ChangeIGain(ByVal loopID As Integer, ByVal value As Single)
        WriteLoop(loopID, Tag.I, value)
    End Sub

    Public Sub ChangeDGain(ByVal loopID As Integer, ByVal value As Single)
        WriteLoop(loopID, Tag.D, value)
    End Sub

    Public Sub ChangeDBGain(ByVal loopID As Integer, ByVal value As Single)
        WriteLoop(loopID, Tag.DB, value)
    End Sub

    ''' <summary>Control mode: 0 = Off, 1 = On.</summary>
    Public Sub ChangeCntrlMode(ByVal loopID As Integer, ByVal value As Single)
        WriteLoop(loopID, Tag.CM, value)
    End Sub

    ''' <summary>Shuts a shutdownable loop down (or releases it) and records it in Loops.LoopShutdown.</summary>
    Public Sub ChangeShutdown(ByVal loopID As Integer, ByVal shutdown As Boolean)
        Try
            Dim lp As LoopInfo = mLoops.Find(Function(l) l.LoopID = loopID)
            If lp Is Nothing OrElse Not lp.Shutdownable Then Exit Sub
            If Not WriteItem(lp.Server, lp.ShutdownTag, If(shutdown, 1, 0)) Then Exit Sub
            lp.Shutdown = shutdown
            Dim loops As New DataTable
            mDb.GetDb(loops, mBatch, DatabaseSetup.DatabaseTables.Loops)
            For Each row As DataRow In loops.Select("LoopID = " & loopID)
                row("LoopShutdown") = shutdown
            Next
            mDb.UpdateDb(loops, mBatch, DatabaseSetup.DatabaseTables.Loops)
        Catch ex As Exception
            LogError("ChangeShutdown", ex)
        End Try
    End Sub

    ''' <summary>Locks or unlocks a controller's operator panel and records it in Equipment.Locked.</summary>
    Public Sub LockController(ByVal equipmentID As Integer, ByVal lock As Boolean)
        Try
            Dim eq As EquipInfo = mEquipment.Find(Function(e) e.EquipmentID = equipmentID)
            If eq Is Nothing OrElse Not eq.Lockable Then Exit Sub
            If Not WriteItem(eq.Server, eq.LockItem, If(lock, 1, 0)) Then Exit Sub
            Dim equipment As New DataTable
            mDb.GetDb(equipment, mBatch, DatabaseSetup.DatabaseTables.Equipment)
            For Each row As DataRow In equipment.Select("EquipmentID = " & equipmentID)
                row("Locked") = lock
            Next
            mDb.UpdateDb(equipment, mBatch, DatabaseSetup.DatabaseTables.Equipment)
        Catch ex As Exception
            LogError("LockController", ex)
        End Try
    End Sub

    Public Sub LockAllControllers(ByVal lock As Boolean)
        For Each eq As EquipInfo In mEquipment
            LockController(CInt(eq.EquipmentID), lock)
        Next
    End Sub

    ''' <summary>Hands the loops back to their controllers: every loop this batch shut down is released.</summary>
    Public Sub ReleaseSupvControl()
        For Each lp As LoopInfo In mLoops
            If lp.Shutdown Then ChangeShutdown(CInt(lp.LoopID), False)
        Next
    End Sub

    ''' <summary>Stops reading and logging and disconnects from the servers.</summary>
    Public Sub Dispose()
        mStop = True
        If mPoll IsNot Nothing AndAlso Thread.CurrentThread IsNot mPoll Then mPoll.Join(3000)
        SyncLock mGroups
            For Each svr As OpcServer In mServers.Values
                svr.Disconnect()
            Next
            mServers.Clear()
            mGroups.Clear()
        End SyncLock
    End Sub

    ''' <summary>Only a changed value marks the row for UpdateDb, so rows that others hold stay unchanged.</summary>
    Private Shared Sub SetIfChanged(ByVal row As DataRow, ByVal column As String, ByVal value As Object)
        If Not row(column).Equals(value) Then row(column) = value
    End Sub

    Private Shared Function Text(ByVal value As Object) As String
        Return If(IsDBNull(value), "", CStr(value))
    End Function

    Private Sub LogError(ByVal where As String, ByVal ex As Exception)
        mLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "clsBatchDataLogger." & where & " - " & ex.ToString)
    End Sub
End Class
