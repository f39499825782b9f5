Public Class frmSelLoops
    ''' <summary>
    ''' Single OPC connection shared by every browse routine. Each browse disconnects it and
    ''' replaces it, so at most one server is connected at a time, and it is the one expanded last.
    ''' </summary>
    Private moOPC As OPCDA.NET.OpcServer
    ''' <summary>
    ''' Item tree of the most recently browsed server. MouseDown and the item drop handlers use it
    ''' to turn a tree node into the server's item name, so those names always come from the server
    ''' browsed last.
    ''' </summary>
    Private moItemTree As OPCDA.NET.BrowseTree

    ''' <summary>
    ''' Load sets this so that the first timer tick after activation fills the server tree. That
    ''' tick clears it, so browsing runs only once.
    ''' </summary>
    Private mbBrowseFlag As Boolean
    ''' <summary>
    ''' Requests a grid reload on the next timer tick. Load sets it for the first fill, and the
    ''' equipment-reassign button sets it after its dialog closes.
    ''' </summary>
    Private mbRefLpsFlag As Boolean
    ''' <summary>
    ''' True while RefreshloopsGrid rebinds and fills the grid. CellValueChanged checks it so that
    ''' cells being loaded are not written back to the database as user edits.
    ''' </summary>
    Private mbRefLpsBusy As Boolean
    ''' <summary>
    ''' True while a plain OPC branch node is being dragged, meaning it is not a leaf and not under
    ''' an NBS server. The item boxes and the grid then refuse the drop, so only the loop-name box
    ''' can take it.
    ''' </summary>
    Private mbLpNameFlag As Boolean

    ''' <summary>
    ''' Node under the mouse at the last button press. It is Nothing when the press was on empty
    ''' space, a root or a server node. Double-click, drag, drop and the add button all act on this
    ''' node.
    ''' </summary>
    Private moDragNode As TreeNode
    Private msDBName As String
    Private msDBType As String
    Private moDB As DbSetup.DatabaseSetup
    ''' <summary>
    ''' Recipe key passed to every recipe-table read and write. It stays 0 for batches, and
    ''' GetRecipeID also returns 0 when the recipe cannot be found.
    ''' </summary>
    Private miRecipeID As Integer = 0
    Private moErrLog As NbsEventLogger.NBSEventLogger
    'Language strings
    Private msBrowsing As String
    Private msOPCServers As String
    Private msNoItems As String
    Private msCantDrop As String
    Private msConfirmRmv As String
    Private msWarnRmvLoop As String
    Private msMinReq As String
    Private msSameSvr As String

    ''' <summary>
    ''' Master editing lock. Every add, drop and remove handler checks it, and it is mirrored in the
    ''' grid's ReadOnly state.
    ''' </summary>
    Private mbReadOnly As Boolean = False
    ''' <summary>
    ''' Set at load when the recipe is already used by a batch. While it is True, ReadOnlyMode
    ''' cannot clear the lock.
    ''' </summary>
    Private mbRecipeInUse As Boolean = False
    ''' <summary>
    ''' Raised with a text naming what happened: "Loops Closing", "Loops Table Changed", "Loops
    ''' Table Edit" or "Deactivate Loop". BatchName is always set to the batch or recipe name, so
    ''' the parent can tell which window sent it.
    ''' </summary>
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    ''' <summary>
    ''' The add and remove routines set this whenever a row was written. The caller then raises a
    ''' single "Loops Table Changed" notice for the whole set of writes and clears the flag.
    ''' </summary>
    Private mbLoopChanged As Boolean = False
    ''' <summary>
    ''' Counts 500 ms timer ticks, so the elapsed-time label is recomputed on every second tick.
    ''' </summary>
    Private miTimerCount As Integer = 0
    ''' <summary>
    ''' For batches this is re-read from the last EFT row every second. For recipes it is only the
    ''' time the form loaded.
    ''' </summary>
    Private mdBatchStartTime As DateTime
    ''' <summary>
    ''' Set in Load when the batch's last EFT row has an end time after 1800. It locks the form
    ''' read-only for the rest of its life and makes the timer show the ended text.
    ''' </summary>
    Private mbBatchEnded As Boolean = False
    Private mbDecHrs As Boolean = False
    ''' <summary>
    ''' Screen capture shared by the copy and print buttons. PD_PrintPage draws whichever capture
    ''' the print button took last.
    ''' </summary>
    Private memImage As Bitmap
    Private PPD As PrintDialog
    ''' <summary>
    ''' Declared WithEvents so that PD_PrintPage is attached automatically each time the print
    ''' button assigns a new document.
    ''' </summary>
    Private WithEvents PD As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' CellParsing sets this when a setpoint entry is rejected, so CellValueChanged skips the
    ''' database write for the restored value. It is cleared at the start and at the end of each
    ''' edit.
    ''' </summary>
    Private cellEditCancelled As Boolean = False
    ''' <summary>
    ''' Cell value captured when an edit begins. CellParsing puts it back when the new text is
    ''' rejected.
    ''' </summary>
    Private prevCellValue As Object
    ''' <summary>
    ''' Becomes True once a loaded loop table has more than 16 columns, and this form never resets
    ''' it. It controls whether the extended tag columns are hidden.
    ''' </summary>
    Private mbHasNewColumns As Boolean = False ' Code default...

    ''' <summary>
    ''' Turning read-only on always succeeds. Turning it off is ignored while the recipe is used by
    ''' a batch or the batch has ended. The title is refreshed either way.
    ''' </summary>
    Public Property ReadOnlyMode() As Boolean
        Get
            Return mbReadOnly
        End Get
        Set(ByVal Value As Boolean)
            If Value <> mbReadOnly Then
                If Value = True Then ' going to read only mode, disable all master edit/add/delete buttons
                    mbReadOnly = True
                    btnAddItems.Enabled = False
                    btnAddNBS.Enabled = False
                    btnRemove.Enabled = False
                    btnRmvAll.Enabled = False
                    btnAsEq.Enabled = False
                    dgvLoops.ReadOnly = True
                Else    ' going to master mode, enable master control
                    If mbRecipeInUse = False And mbBatchEnded = False Then ' only takes affect if recipe is not in use.
                        mbReadOnly = False
                        btnAddItems.Enabled = True
                        btnAddNBS.Enabled = True
                        btnRemove.Enabled = True
                        btnRmvAll.Enabled = True
                        btnAsEq.Enabled = True
                        dgvLoops.ReadOnly = False
                    End If
                End If
            End If
            SetFormTitle()
        End Set
    End Property
    Public ReadOnly Property Revision() As String
        Get
            Return VersionTracking.RevisionString
        End Get
    End Property
    ''' <summary>
    ''' Chooses the elapsed-time format the timer writes: False gives hours:minutes:seconds, True
    ''' gives decimal hours.
    ''' </summary>
    Public Property DisplayDecimalEFT() As Boolean
        Get
            Return mbDecHrs
        End Get
        Set(ByVal Value As Boolean)
            mbDecHrs = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the caption from type and name. For example, type "Batch" and name "B12" in read-only
    ''' mode give "Batch: B12 - Loops (ReadOnly)".
    ''' </summary>
    Private Sub SetFormTitle()
        Dim item As String = msDBType & ": " & msDBName
        item &= " - Loops"
        If mbReadOnly Then item &= " (ReadOnly)"
        Me.Text = item
    End Sub
    ''' <summary>
    ''' The timer only starts once the form is activated, so the deferred browse and grid load run
    ''' after the form is on screen.
    ''' </summary>
    Private Sub frmSelLoops_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' The parent is told first, then the current OPC connection is dropped. A failing disconnect
    ''' is ignored, so closing always proceeds.
    ''' </summary>
    Private Sub frmSelLoops_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Disconnect OPC Server
        Dim z As New ChildFormEventArgs("Loops Closing")
        z.BatchName = msDBName
        RaiseEvent ParentNotify(Me, z)
        If Not moOPC Is Nothing Then
            Try
                moOPC.Disconnect()
            Catch excp As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Load only sets up state and flags. Server browsing and the grid fill are left to the first
    ''' timer ticks so that the window can appear first.
    ''' </summary>
    Private Sub frmSelLoops_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LocalizeForm()
        mbBrowseFlag = True
        mbRefLpsFlag = True
        ' Shows the browsing caption while the tree is empty; BrowseServers replaces it when it
        ' finishes.
        GroupBox1.Text = msBrowsing
        GroupBox2.Visible = False
        ' The database helper must exist before the recipe and EFT lookups below, because they all
        ' go through it.
        moDB = New DbSetup.DatabaseSetup(moErrLog)
        If moDB Is Nothing Then
            MsgBox("Create DBsetup failed")
        End If
        ' Recipe branch: the recipe ID must be known before any recipe table is read, and a recipe
        ' that a batch is already using is locked.
        If msDBType = "Recipe" Then ' this is either a recipe, disable adding/removing existing loops and item assignment
            miRecipeID = GetRecipeID()
            If GetRecipeInUse() Then ' First check if recipe is being used in a batch
                mbRecipeInUse = True
                ' mbReadOnly is written directly here rather than through ReadOnlyMode, so
                ' SetFormTitle has to be called explicitly at the end of Load.
                mbReadOnly = True
                btnAddItems.Enabled = False
                btnAddNBS.Enabled = False
                btnRemove.Enabled = False
                btnRmvAll.Enabled = False
                dgvLoops.ReadOnly = True
                btnAsEq.Enabled = False
            End If
            ' Set Batch Start Time
            mdBatchStartTime = DateTime.Now
        Else
            ' Batch branch: equipment reassignment and remove-all are never offered for batches.
            btnAsEq.Enabled = False
            btnRmvAll.Enabled = False
            miRecipeID = 0
            mdBatchStartTime = GetLastEFTReset()
            Try
                Dim oInfo As DbSetup.SqlInformation
                Dim oTable As New DataTable
                ' The last row of the batch's EFT table is taken as the current run. An empty
                ' table makes the row lookup throw, which lands in the catch below.
                oInfo = moDB.GetDb(False, oTable, msDBName, "EFT")
                Dim oRow As DataRow = oTable.Rows(oTable.Rows.Count - 1)
                If IsDate(oRow.Item("EndTime")) Then ' Get End Time
                    ' An end time later than the 1/1/1800 placeholder means the batch has
                    ' finished, so editing is locked the same way as for an in-use recipe.
                    If oRow.Item("EndTime") > CDate("1/1/1800") Then ' Batch Ended
                        mbBatchEnded = True
                        mbReadOnly = True
                        btnAddItems.Enabled = False
                        btnAddNBS.Enabled = False
                        btnRemove.Enabled = False
                        btnRmvAll.Enabled = False
                        dgvLoops.ReadOnly = True
                    End If
                End If
            Catch excp As Exception
                MsgBox("Error in RefreshloopsGrid - GetStartEFT - " & excp.ToString)
            End Try
        End If
        SetFormTitle()
        Refresh()
    End Sub
    ''' <summary>
    ''' Returns the StartTime of the batch's last EFT row. It falls back to the current time when
    ''' there is no helper, the value is not a date, or the read fails. The timer calls it every
    ''' second, so a new EFT start is picked up without reopening the form.
    ''' </summary>
    Private Function GetLastEFTReset() As DateTime
        If moDB Is Nothing Then Return DateTime.Now
        Try
            Dim oInfo As DbSetup.SqlInformation
            Dim oTable As New DataTable
            oInfo = moDB.GetDb(False, oTable, msDBName, "EFT")
            If oTable.Rows.Count = 0 Then Return DateTime.Now
            Dim oRow As DataRow = oTable.Rows(oTable.Rows.Count - 1)
            If IsDate(oRow.Item("StartTime")) Then ' Get Last Start Time
                Return CDate(oRow.Item("StartTime"))
            Else
                Return DateTime.Now
            End If
        Catch excp As Exception
            MsgBox("Error in ReadLastEFTTReset")
            Return DateTime.Now
        End Try
    End Function
    ''' <summary>
    ''' Fills the tree with two roots: "Local Servers" holds the sorted local server list, and
    ''' "Network Servers" holds the machines found on the network. Every child gets a placeholder
    ''' child, so it shows an expand glyph and AfterExpand can browse it on demand.
    ''' </summary>
    Private Sub BrowseServers()
        ' This routine finds all OPCServers on local and net machines and adds them to tree view...
        Dim myBrowser As New OPC.OpcServerBrowser()
        Dim Machines() As String = Nothing, Servers() As String = Nothing
        Dim i As Integer
        Dim Node As TreeNode, NetNode As TreeNode
        Me.Cursor = Cursors.WaitCursor
        Try
            myBrowser.GetServerList(Servers) ' On some machines the first call returns nothing. Servers must be an uninitialised machine.
            System.Threading.Thread.Sleep(400) ' Waiting a short while and calling GetServerList again seems to work 
            myBrowser.GetServerList(Servers) ' but if First call returns results, then the Sleep is unnecessary.
            ' Sorting happens before the nodes are created, so the local list appears
            ' alphabetically. A Nothing list throws here and jumps to the catch.
            Array.Sort(Servers)

            tvOPC.Nodes.Add("Local Servers")
            For i = 0 To UBound(Servers)
                Node = tvOPC.Nodes(0).Nodes.Add(Servers(i))
                Node.ImageIndex = 11
                Node.SelectedImageIndex = 11
                ' Placeholder only. It is cleared when the node is expanded and its real contents
                ' are loaded.
                Node.Nodes.Add(msNoItems)
            Next i

            ' Just connect to first server on list so fancy icons (if available) will be shown...
            moOPC = New OPCDA.NET.OpcServer
            ' With no local servers, Servers(0) throws here, so the network root is not added. The
            ' catch logs it and the method still finishes.
            moOPC.Connect(Servers(0))
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            ' The image list comes from this first connection's tree, so the tree view can use its
            ' icons for every node.
            tvOPC.ImageList = moItemTree.ImageList
            NetNode = tvOPC.Nodes.Add("Network Servers")
            ' The Servers array is reused here to hold machine names rather than server names.
            Servers = OPC.Common.ComApi.EnumComputers()
            For i = 0 To UBound(Servers)
                Node = NetNode.Nodes.Add(Servers(i))
                Node.ImageIndex = 16
                Node.SelectedImageIndex = 16
                Node.Nodes.Add(msNoItems)
            Next i
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseServers - " & excp.ToString)
        End Try
        ' These lines run after the catch too, so the cursor is restored and the local root
        ' expanded even when browsing failed part way.
        Me.Cursor = Cursors.Arrow
        tvOPC.Nodes(0).Expand()
        GroupBox1.Text = msOPCServers
    End Sub
    ''' <summary>
    ''' Replaces a local server node's children with the full item tree returned by the server. The
    ''' steps run in a fixed order: drop the old connection, connect, check status, build the tree,
    ''' then attach its root nodes. Any failure shows a message, logs, restores the cursor and
    ''' returns.
    ''' </summary>
    Private Sub BrowseOPCServer(ByVal Server As String, ByVal Node As TreeNode)
        Dim Status As OPCDA.SERVERSTATUS = Nothing
        Dim Result As Integer

        Me.Cursor = Cursors.WaitCursor

        ' Make sure that we disconnect from any existing OPCServer...
        Try
            ' Only one server is held open, so the previous one is always released before
            ' connecting to another.
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
             NbsEventLogger.NBSEventLogger.LogTargets.File, _
             "Error in frmSelLoop.BrowseOPCServer disconnecting - " & excp.ToString)
        End Try
        Try
            moOPC = New OPCDA.NET.OpcServer()

            Result = moOPC.Connect(Server)

            ' Connect reports failure through an HRESULT rather than an exception, so both paths
            ' are handled. Either way, moOPC ends as Nothing.
            If OPC.HRESULTS.Failed(Result) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & Result.ToString() & " at connection to server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                NbsEventLogger.NBSEventLogger.LogTargets.File, _
                "Error in frmSelLoop.BrowseOPCServer - " & Result.ToString)
                moOPC = Nothing
                Exit Sub
            End If
        Catch excp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(excp.Message, , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseOPCServer connecting - " & excp.ToString)
            moOPC = Nothing
            Exit Sub
        End Try

        ' Get it's browsing capabilities
        Result = moOPC.GetStatus(Status)

        If OPC.HRESULTS.Failed(Result) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & Result.ToString() & " at GetStatus.", , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseOPCServer get status - " & Result.ToString)
            Try
                moOPC.Disconnect()
            Catch excp As Exception
            End Try
            moOPC = Nothing
            Exit Sub
        End If

        Try
            ' Clearing first removes the placeholder child. If tree creation fails afterwards, the
            ' node is left empty.
            Node.Nodes.Clear()
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            System.Threading.Thread.Sleep(500)
            moItemTree = Nothing ' This first tree creation seems to confuse the Kepware server
            'If the server opens a Dialog window at this point just have to ask user to click on OK to say this window
            moItemTree = New OPCDA.NET.BrowseTree(moOPC) ' This call creates the item tree correctly
            ' CreateTree fills the tree from the server, and Root is only read after it succeeds.
            Result = moItemTree.CreateTree()

            If OPC.HRESULTS.Failed(Result) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & Result.ToString() & " at browsing the server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                NbsEventLogger.NBSEventLogger.LogTargets.File, _
                "Error in frmSelLoop.BrowseOPCServer refresh tree - " & Result.ToString)
                Exit Sub
            End If
            ' Show the tree. Of course none of this code works without referencing the first packages
            ' (OpcDaNet, OpcRcw, ComTypes20Lib, ...)
            If Not moItemTree.Root Is Nothing Then
                ' Root holds the server's top-level nodes, which are added directly under the
                ' server node.
                Node.Nodes.AddRange(moItemTree.Root)
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseOPCServer refresh tree - " & excp.ToString)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Follows the same sequence as BrowseOPCServer, but connects to a server on a named machine,
    ''' as used for nodes under "Network Servers".
    ''' </summary>
    Private Sub BrowseNetServer(ByVal Machine As String, ByVal Server As String, ByVal Node As TreeNode)
        Dim Status As OPCDA.SERVERSTATUS = Nothing
        Dim Result As Integer
        Me.Cursor = Cursors.WaitCursor
        ' Make sure that we disconnect from any existing OPCServer...
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
             NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNetServer disconnecting - " & excp.ToString)
        End Try

        ' Connect to the user selected server on specified machine...
        Try
            moOPC = New OPCDA.NET.OpcServer()

            ' The machine and server come from the parent machine node and the expanded node, for
            ' example "PC1" and "Srv.1".
            Result = moOPC.Connect(Machine, Server)

            If OPC.HRESULTS.Failed(Result) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & Result.ToString() & " at connection to server.", , "NBS net OPC Browser")
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                         NbsEventLogger.NBSEventLogger.LogTargets.File, _
                         "Error in frmSelLoop.BrowseNetServer - " & Result.ToString)
                moOPC = Nothing
                Exit Sub
            End If
        Catch excp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(excp.Message, , "NBS net OPC Browser")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNetServer connecting - " & excp.ToString)
            moOPC = Nothing
            Exit Sub
        End Try

        ' Get it's browsing capabilities
        Result = moOPC.GetStatus(Status)

        If OPC.HRESULTS.Failed(Result) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & Result.ToString() & " at GetStatus.", , "NBS net OPC Browser")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNetServer get status - " & Result.ToString)
            moOPC = Nothing
            Exit Sub
        End If

        Try
            Node.Nodes.Clear()
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            System.Threading.Thread.Sleep(500)
            moItemTree = Nothing ' This first tree creation seems to confuse the Kepware server
            'If the server opens a Dialog window at this point just have to ask user to click on OK to say this window
            moItemTree = New OPCDA.NET.BrowseTree(moOPC) ' This call creates the item tree correctly
            Result = moItemTree.CreateTree()

            If OPC.HRESULTS.Failed(Result) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & Result.ToString() & " at browsing the server.", , "NBS net OPC Browser")
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.BrowseNetServer refresh tree - " & Result.ToString)
                Exit Sub
            End If

            If Not moItemTree.Root Is Nothing Then
                Node.Nodes.AddRange(moItemTree.Root)
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNetServer refresh tree - " & excp.ToString)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Browses a server listed in NBSServerList.txt, but copies only two levels instead of
    ''' attaching the full tree. Each top-level node becomes an equipment node. Each of its children
    ''' that has children of its own becomes a loop node tagged for shutdown support, and all other
    ''' children are dropped.
    ''' </summary>
    Private Sub BrowseNBSServer(ByVal Server As String, ByVal Node As TreeNode)
        Dim Status As OPCDA.SERVERSTATUS = Nothing
        Dim Result As Integer
        Me.Cursor = Cursors.WaitCursor
        ' Make sure that we disconnect from any existing OPCServer...
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
             NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNBSServer disconnecting - " & excp.ToString)
        End Try

        ' Connect to the user selected server else report the error. 
        Try
            moOPC = New OPCDA.NET.OpcServer()

            Result = moOPC.Connect(Server)

            If OPC.HRESULTS.Failed(Result) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & Result.ToString() & " at connection to server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                NbsEventLogger.NBSEventLogger.LogTargets.File, _
                "Error in frmSelLoop.BrowseNBSServer connecting - " & Result.ToString)
                moOPC = Nothing
                Exit Sub
            End If
        Catch excp As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(excp.Message, , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNBSServer connecting - " & excp.ToString)
            moOPC = Nothing
            Exit Sub
        End Try

        ' Now find out about this servers browsing capabilities
        Result = moOPC.GetStatus(Status)

        If OPC.HRESULTS.Failed(Result) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & Result.ToString() & " at GetStatus.", , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNBSServer get status - " & Result.ToString)
            moOPC = Nothing
            Exit Sub
        End If

        ' Get the nodes of the tree created for this server...
        Try
            Node.Nodes.Clear()
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            System.Threading.Thread.Sleep(500)
            moItemTree = Nothing ' This first tree creation seems to confuse the Kepware server
            'If the server opens a Dialog window at this point just have to ask user to click on OK to say this window
            moItemTree = New OPCDA.NET.BrowseTree(moOPC) ' This call creates the item tree correctly
            Result = moItemTree.CreateTree()

            If OPC.HRESULTS.Failed(Result) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & Result.ToString() & " at browsing the server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                NbsEventLogger.NBSEventLogger.LogTargets.File, _
                "Error in frmSelLoop.BrowseNBSServer refresh tree - " & Result.ToString)
                Exit Sub
            End If
            ' Only these copies go into the view, so the loop nodes have no children and drag as
            ' leaves.
            Dim tNode As TreeNode, tTNode As TreeNode, tSNode As TreeNode, tShutDownNode As TreeNode
            ' Show the root nodes. Of course none of this code works without referencing the first packages
            ' (OpcDaNet, OpcRcw, ComTypes20Lib, ...)
            If Not moItemTree.Root Is Nothing Then
                tShutDownNode = Nothing
                ' Example: a root "EQ1" with children "LP1" (which has children "PV", "SP" and
                ' "Shutdown") and "Info" (which has none) yields EQ1 with one child, LP1, tagged
                ' "ShutDnOK". "Info" is skipped.
                For Each tTNode In moItemTree.Root()
                    tNode = Node.Nodes.Add(tTNode.Text)
                    For Each tSNode In tTNode.Nodes
                        If tSNode.Nodes.Count > 0 Then
                            tShutDownNode = tNode.Nodes.Add((tSNode.Text))
                            tShutDownNode.ImageIndex = 24
                            tShutDownNode.SelectedImageIndex = 28
                            ' Default tag. AddNBSLpToTable stores LoopShutdownable as True only
                            ' for "ShutDnOK".
                            tShutDownNode.Tag = "NoShutDn"
                            For Each tChild As TreeNode In tSNode.Nodes
                                ' Exact, case-sensitive text match on a child named "Shutdown".
                                If tChild.Text = "Shutdown" Then
                                    tShutDownNode.Tag = "ShutDnOK"
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                Next
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.BrowseNBSServer refresh tree - " & excp.ToString)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Runs every 500 ms, the designer interval. The two flags let heavy one-time work run outside
    ''' Load and let other handlers request a grid reload.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mbBrowseFlag Then
            mbBrowseFlag = False
            BrowseServers()
        End If
        If mbRefLpsFlag Then
            mbRefLpsFlag = False
            RefreshloopsGrid()
        End If
        ' With a 500 ms interval, resetting at 2 means the label below updates once per second.
        miTimerCount += 1
        If miTimerCount < 2 Then ' Update timer display every second
            Exit Sub
        End If
        miTimerCount = 0
        ' Update EFT time. If displaying decimal fractional batch hours, must accumulate EFT all day, then divide so does not reset to zero when passes midnight.
        If msDBType = "Batch" Then
            ' Only batches show elapsed time. For recipes the label keeps its designer text.
            If mbBatchEnded Then
                lblEFT.Text = "EFT:  Batch Ended"
            Else
                ' Re-read every second so that a new EFT start in the database takes effect on the
                ' next update.
                mdBatchStartTime = GetLastEFTReset()
                If Not mbDecHrs Then
                    ' Example: a start at 10:00:00 and a current time of 11:02:05 give 3725
                    ' seconds. That becomes 62 minutes and 5 seconds, then 1 hour and 2 minutes,
                    ' shown as "EFT:  1:02:05". Hours do not wrap at 24.
                    Dim lSeconds As Long = DateDiff(DateInterval.Second, mdBatchStartTime, DateTime.Now)
                    Dim lMinutes As Long = lSeconds \ 60
                    lSeconds = lSeconds Mod 60
                    Dim lHours As Long = lMinutes \ 60
                    lMinutes = lMinutes Mod 60
                    lblEFT.Text = "EFT:  " & Format(lHours, "###0") & ":" & Format(lMinutes, "00") & ":" & Format(lSeconds, "00")
                Else
                    ' Whole seconds divided by 3600 give decimal hours. For example, 3725 seconds
                    ' gives 1.0347, shown as "1.035".
                    Dim mnSeconds As Single = DateDiff(DateInterval.Second, mdBatchStartTime, DateTime.Now) / 3600
                    lblEFT.Text = "EFT:  " & Format(mnSeconds, "###0.000")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the batch's or recipe's loop table. It binds only rows that have
    ''' equipment, hides key and tag columns, and leaves only AliasName and InitialSetpoint
    ''' editable. It then adds two unbound columns filled from the equipment table. mbRefLpsBusy
    ''' stays True throughout so the values set here are not written back.
    ''' </summary>
    Private Sub RefreshloopsGrid()
        Dim i As Integer, iEqID As Integer, R As DataGridViewRow, dtEq As DataTable, dtLoop As DataTable
        Dim dr() As DataRow
        Dim oInfo As DbSetup.SqlInformation
        If Not moDB Is Nothing Then
            mbRefLpsBusy = True
            With dgvLoops
                Try
                    ' Under Mono a new-row line the user has entered stays half added through an
                    ' unbind and breaks the rebuilt grid. With the current cell on that line (the
                    ' second step reaches it when the first starts adding it), a new binding
                    ' context lets the grid drop it. A current cell the user put on that line stays
                    ' there: moved along the line, it makes Mono cancel the row and add it again.
                    If .NewRowIndex >= 0 And .CurrentCellAddress.Y <> .NewRowIndex Then .CurrentCell = .Rows(.NewRowIndex).Cells("AliasName")
                    If .NewRowIndex >= 0 And .CurrentCellAddress.Y <> .NewRowIndex Then .CurrentCell = .Rows(.NewRowIndex).Cells("AliasName")
                    .BindingContext = New BindingContext
                    ' Unbinding and clearing also remove the two unbound columns added at the end
                    ' of the previous refresh, so they are not duplicated.
                    .DataSource = Nothing
                    .Columns.Clear()
                    dtLoop = New DataTable
                    If msDBType = "Batch" Then
                        oInfo = moDB.GetDb(False, dtLoop, msDBName, "Loops")
                    Else
                        ' Recipe loops are read from "RecipeDatabase" with the recipe ID passed
                        ' in. Batch loops come from the database named after the batch.
                        oInfo = moDB.GetDb(CDec(miRecipeID), dtLoop, "RecipeDatabase", "Loops")
                    End If
                    ' Determine if CSV loaded with new columns
                    If dtLoop.Columns.Count > 16 Then mbHasNewColumns = True
                    ' Rows without equipment are dropped before binding, so the grid and every
                    ' row-based action see only loops tied to equipment.
                    dtLoop = ShowOnlyHdwLoops(dtLoop)
                    .DataSource = dtLoop
                Catch excp As Exception
                    If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                    NbsEventLogger.NBSEventLogger.LogTargets.File, _
                    "Error in frmSelLoop.RefreshloopsGrid set datasource - " & excp.ToString)
                End Try

                Try
                    ' Every column starts read-only at a fixed width of 86, and the two editable
                    ' ones are reopened below.
                    For i = 0 To .Columns.Count - 1
                        .Columns(i).Width = 86
                        .Columns(i).ReadOnly = True
                    Next i
                    .Columns("LoopID").Visible = False
                    .Columns("UserName").Visible = False
                    .Columns("EquipmentID").Visible = False
                    .Columns("OPCServerTagIDPV").Visible = False
                    .Columns("OPCServerTagIDSP").Visible = False
                    .Columns("OPCServerTagIDOUT").Visible = False
                    .Columns("OPCServerTagIDUNITS").Visible = False
                    .Columns("OPCServerTagIDMODE").Visible = False
                    .Columns("InActive").Visible = False
                    ' Only these two columns can be edited. Changes reach the database through
                    ' CellValueChanged and UpdateEditsRow.
                    .Columns("AliasName").ReadOnly = False
                    .Columns("InitialSetpoint").ReadOnly = False
                    .Columns("LoopShutdown").Visible = False
                    .Columns("LoopShutdownable").Visible = False
                    ' New columns
                    If mbHasNewColumns Then
                        ' These columns only exist in tables with more than 16 columns, so they
                        ' are touched only when mbHasNewColumns is set.
                        .Columns("OPCServerTagIDP").Visible = False
                        .Columns("OPCServerTagIDI").Visible = False
                        .Columns("OPCServerTagIDD").Visible = False
                        .Columns("OPCServerTagIDDB").Visible = False
                        .Columns("OPCServerTagIDCM").Visible = False
                        .Columns("OPCServerTagIDTotal").Visible = False
                        .Columns("OPCServerTagIDSPL").Visible = False
                        .Columns("OPCServerTagIDSPH").Visible = False
                        .Columns("Unused1").Visible = False
                        .Columns("Unused2").Visible = False
                        .Columns("Unused3").Visible = False
                        .Columns("Unused4").Visible = False
                        .Columns("Unused5").Visible = False
                    End If

                    If msDBType = "Recipe" Then
                        .Columns("RecipeID").Visible = False
                        ' A locked recipe puts the two otherwise editable columns back to
                        ' read-only.
                        If mbReadOnly Then
                            .Columns("AliasName").ReadOnly = True
                            .Columns("InitialSetpoint").ReadOnly = True
                        End If
                    End If
                    ' Unbound columns: their values live only in the grid and are refilled on
                    ' every refresh.
                    .Columns.Add("OPCServer", "OPC Server")
                    .Columns("OPCServer").Width = 86
                    .Columns("OPCServer").ReadOnly = True

                    .Columns.Add("Equipment", "Equipment")
                    .Columns("Equipment").Width = 86
                    .Columns("Equipment").ReadOnly = True

                Catch excp As Exception
                    MsgBox(excp.ToString)
                    If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.RefreshloopsGrid set columns - " & excp.ToString)
                End Try
                Try
                    ' Hide the node in the grid and display the Equip Name and Svr Name
                    dtEq = New DataTable
                    If msDBType = "Batch" Then
                        oInfo = moDB.GetDb(dtEq, msDBName, "Equipment")
                    Else
                        oInfo = moDB.GetDb(CDec(miRecipeID), dtEq, "RecipeDatabase", "Equipment")
                    End If
                    ' Each row's EquipmentID is looked up in the equipment table. For example, a
                    ' row with EquipmentID 3 gets the name and OPC server of the equipment row
                    ' with ID 3. Rows with no match keep empty cells.
                    For Each R In .Rows
                        iEqID = CInt(R.Cells("EquipmentID").Value)
                        dr = dtEq.Select("EquipmentID = '" & iEqID & "'")
                        If dr.Length Then
                            R.Cells("Equipment").Value = dr(0).Item("EquipmentName")
                            R.Cells("OPCServer").Value = dr(0).Item("OPCServer")
                        End If
                    Next

                Catch excp As Exception
                    If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.RefreshloopsGrid fill fields - " & excp.ToString)
                End Try
            End With
        End If
        ' Reset outside the Nothing check, so it is cleared even when there is no database helper.
        mbRefLpsBusy = False
    End Sub
    ''' <summary>
    ''' Adds NBS loops for the dragged or selected node, choosing the case from the item part of its
    ''' path. "EQ1\LP1" adds loop LP1 to equipment EQ1. "EQ1" alone adds every child loop of that
    ''' equipment node, each with its own shutdown tag.
    ''' </summary>
    Private Sub AddNBSLoop(ByVal Node As TreeNode)
        Dim NbsLoop As String = "", FullPath As String, Server As String
        Dim ItemPath As String, Equip As String
        Dim EQID As Integer, i As Integer
        Try ' This routine adds NBS Loop to table
            FullPath = Node.FullPath
            ' Example: "Local Servers\Srv.1\EQ1\LP1" gives the item "EQ1\LP1" and the server
            ' "Srv.1".
            ItemPath = GetItemFromFullPath(FullPath)
            Server = GetServerFromFullPath(FullPath)
            i = InStr(ItemPath, "\", CompareMethod.Binary)
            ' For "EQ1\LP1", i is 4, which splits the path into "EQ1" and "LP1". With no
            ' backslash, i is 0 and the whole path is treated as equipment.
            If i > 1 Then
                Equip = Strings.Left(ItemPath, i - 1)
                NbsLoop = Strings.Right(ItemPath, Len(ItemPath) - i)
                EQID = AddEquipToTable(Equip, Server)
                ' A negative ID means the equipment row could not be found or created, so no loop
                ' is written.
                If EQID >= 0 Then AddNBSLpToTable(NbsLoop, Equip, EQID, CStr(Node.Tag))
            Else
                EQID = AddEquipToTable(ItemPath, Server)
                If EQID >= 0 Then
                    For Each nd As TreeNode In Node.Nodes
                        AddNBSLpToTable(nd.Text, ItemPath, EQID, CStr(nd.Tag))
                    Next
                End If
            End If
            ' The parent is told once, after all loops are added, rather than once per loop.
            If mbLoopChanged Then ' New loops were added to Loop Table
                mbLoopChanged = False
                Dim z As New ChildFormEventArgs("Loops Table Changed")
                z.BatchName = msDBName
                RaiseEvent ParentNotify(Me, z)
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                         NbsEventLogger.NBSEventLogger.LogTargets.File, _
                         "Error in frmSelLoop.AddNBSLoop - " & excp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one NBS loop for the given equipment. Every tag name follows the pattern
    ''' equipment.loop.suffix, and a new loop gets an alias built from the loop name and the
    ''' controller suffix. An existing loop with the same name on the same equipment is updated in
    ''' place for batches and left unchanged for recipes.
    ''' </summary>
    Private Sub AddNBSLpToTable(ByVal LpName As String, ByVal EqName As String, ByVal EqID As Integer, ByVal ShtDn As String)
        Dim aRow As DataRow(), oCont As DbSetup.Loops
        Try
            Dim dt As New DataTable
            Dim oInfo As DbSetup.SqlInformation
            If msDBType = "Batch" Then
                oInfo = moDB.GetDb(True, dt, msDBName, "Loops")
            Else
                oInfo = moDB.GetDb(CDec(miRecipeID), dt, "RecipeDatabase", "Loops")
            End If
            ' The match needs both the loop name and the equipment ID. Single quotes in the name
            ' are doubled so the filter expression stays valid.
            aRow = dt.Select("LoopName = '" & Replace(LpName, "'", "''") & "' And EquipmentID = '" & EqID & "'")
            oCont = New DbSetup.Loops
            oCont.LoopName = LpName
            ' Example: equipment "Ctl_3" and loop "Temp" give "Ctl_3.Temp.PV", "Ctl_3.Temp.SP" and
            ' so on for every suffix below.
            oCont.OPCServerTagPV = EqName & "." & LpName & ".PV"
            oCont.OPCServerTagSP = EqName & "." & LpName & ".SP"
            oCont.OPCServerTagOUT = EqName & "." & LpName & ".OU"
            oCont.OPCServerTagMODE = EqName & "." & LpName & ".Mode"
            oCont.OPCServerTagUNITS = EqName & "." & LpName & ".Units"
            oCont.OPCServerTagProp = EqName & "." & LpName & ".PGain"
            oCont.OPCServerTagIntegral = EqName & "." & LpName & ".IGain"
            oCont.OpcServerTagDerivative = EqName & "." & LpName & ".DGain"
            oCont.OPCServerTagDeadBand = EqName & "." & LpName & ".DeadBand"
            oCont.OPCServerTagTotalizer = EqName & "." & LpName & ".Total"
            oCont.OPCServerTagControlMode = EqName & "." & LpName & ".CtrlMode"
            oCont.OPCServerTagSPL = EqName & "." & LpName & ".SPLowLim"
            oCont.OPCServerTagSPH = EqName & "." & LpName & ".SPHighLim"
            oCont.Unused1 = EqName & "." & LpName & ".Primary"
            oCont.EquipmentID = CDec(EqID)
            oCont.RecipeID = CDec(miRecipeID)
            oCont.LoopShutdown = False
            If ShtDn = "ShutDnOK" Then oCont.LoopShutdownable = True Else oCont.LoopShutdownable = False
            oCont.InActive = False
            Try

                ' Example of a new loop's alias: loop "Temp" on equipment "Ctl_3" gets "Temp_3".
                If aRow.Length = 0 Then ' Need to append loop name
                    oCont.AliasName = LpName & "_" & GetControllerSuffix(EqName)
                    If msDBType = "Batch" Then
                        oInfo = moDB.AddDb(oCont, msDBName, "Loops")
                    Else
                        oInfo = moDB.AddDb(oCont, "RecipeDatabase", "Loops")
                    End If
                    mbLoopChanged = True
                Else
                    ' If loop exists, verify its InActive
                    If msDBType = "Batch" Then
                        ' Reusing the stored LoopID, user name and alias keeps the row's identity
                        ' and display name. The tag names are rewritten and InActive is written as
                        ' False, which reactivates a previously removed loop.
                        oCont.LoopID = CDec(aRow(0).Item("LoopID"))
                        oCont.UserName = CStr(aRow(0).Item("Username"))
                        oCont.AliasName = CStr(aRow(0).Item("AliasName"))
                        If IsNumeric(aRow(0).Item("InitialSetpoint")) Then oCont.InitialSetpoint = CSng(aRow(0).Item("InitialSetpoint"))
                        If Not IsDBNull(aRow(0).Item("LoopShutdown")) Then oCont.LoopShutdown = CBool(aRow(0).Item("LoopShutdown"))
                        oInfo = moDB.UpdateDb(oCont, msDBName, "Loops")
                        mbLoopChanged = True
                    End If
                End If
            Catch excp As Exception
                MsgBox(excp.ToString, , "BioCommand")
            End Try
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                         NbsEventLogger.NBSEventLogger.LogTargets.File, _
                         "Error in frmSelLoop.AddNBSLpToTable - " & excp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Examples: "Ctl_3" gives "3" and "Unit 2" gives "2". "A_B_C" gives "B_C" because only the
    ''' first underscore counts. An underscore is looked for before a space, so "A B_C" gives "C".
    ''' </summary>
    Private Function GetControllerSuffix(ByVal Controller As String) As String
        ' Finds first instance of _ or space in controller name and returns stuff to the right.
        ' Returns full name, if no underline found.
        Dim i As Integer
        i = InStr(Controller, "_", CompareMethod.Binary)
        If i > 0 Then Return Strings.Right(Controller, Len(Controller) - i)
        i = InStr(Controller, " ", CompareMethod.Binary)
        If i > 0 Then Return Strings.Right(Controller, Len(Controller) - i)
        Return Controller
    End Function
    ''' <summary>
    ''' Returns the EquipmentID for an equipment name on a server, creating the equipment row first
    ''' if no row matches both. The table is re-read after the insert because the ID is taken from
    ''' the re-read row, not from the object written. Returns -1 when no row is found or any step
    ''' throws.
    ''' </summary>
    Private Function AddEquipToTable(ByVal Equipment As String, ByVal Server As String) As Integer
        Try
            Dim dt As New DataTable
            Dim dr() As DataRow
            Dim oInfo As DbSetup.SqlInformation
            Dim oEq As DbSetup.Equipment
            If msDBType = "Batch" Then
                oInfo = moDB.GetDb(dt, msDBName, "Equipment")
            Else
                oInfo = moDB.GetDb(CDec(miRecipeID), dt, "RecipeDatabase", "Equipment")
            End If
            ' Both name and server must match, so the same equipment name on two servers gives two
            ' separate rows.
            dr = dt.Select("EquipmentName = '" & Replace(Equipment, "'", "''") & "' And OPCServer = '" & Replace(Server, "'", "''") & "'")
            If dr.Length = 0 Then ' Add Equipment
                oEq = New DbSetup.Equipment
                oEq.EquipmentName = Equipment
                oEq.OPCServerName = Server
                oEq.Description = "NBS Controller"
                ' The recipe ID is stored on the equipment row; it is 0 for batches.
                oEq.RecipeID = CDec(miRecipeID)
                dt = New DataTable
                If msDBType = "Batch" Then
                    moDB.AddDb(oEq, msDBName, "Equipment")
                    oInfo = moDB.GetDb(dt, msDBName, "Equipment")
                Else
                    moDB.AddDb(oEq, "RecipeDatabase", "Equipment")
                    oInfo = moDB.GetDb(CDec(miRecipeID), dt, "RecipeDatabase", "Equipment")
                End If
                dr = dt.Select("EquipmentName = '" & Replace(Equipment, "'", "''") & "' And OPCServer = '" & Replace(Server, "'", "''") & "'")
            End If
            If dr.Length Then
                Return CInt(dr(0).Item("EquipmentID"))
            Else
                Return -1
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.AddEquipToTable - " & excp.ToString)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Both constructors only store the name and type, and all loading waits for Load. The browse
    ''' and refresh flags start False, so timer ticks do nothing until Load sets them.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String)
        mbBrowseFlag = False
        mbRefLpsFlag = False
        mbRefLpsBusy = False
        mbLpNameFlag = False
        InitializeComponent()
        msDBName = DBName
        msDBType = DBType
        moErrLog = Nothing
    End Sub
    ''' <summary>
    ''' Same as the first constructor, but keeps a logger. Without one, every log call in the form
    ''' is skipped by its Nothing check.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ErrLog As NbsEventLogger.NBSEventLogger)
        mbBrowseFlag = False
        mbRefLpsFlag = False
        mbRefLpsBusy = False
        mbLpNameFlag = False
        InitializeComponent()
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            'suppress ESC or ALT-F4 closing
            Dim baseParams As CreateParams
            baseParams = MyBase.CreateParams
            Const CS_DBLCLKS As Integer = &H8
            Const CS_NOCLOSE As Integer = &H200
            ' The assignment replaces the base class style with exactly these two bits rather than
            ' adding them to it. CS_NOCLOSE disables the window's close command, and CS_DBLCLKS
            ' keeps double-click messages.
            baseParams.ClassStyle = CS_NOCLOSE Or CS_DBLCLKS
            Return baseParams
        End Get
    End Property
    ''' <summary>
    ''' Browses on demand when a node is expanded. A local server node is browsed directly, as NBS
    ''' or generic. A machine node under "Network Servers" gets its server list, and a server node
    ''' under a machine is browsed remotely. Deeper item nodes match none of these cases and are
    ''' left alone. Because the checks compare FullPath, every expansion of a server node browses it
    ''' again.
    ''' </summary>
    Private Sub tvOPC_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvOPC.AfterExpand
        If e.Node Is Nothing Then Exit Sub
        Dim item As String = e.Node.Text
        ' Example: expanding "Srv.1" under the local root gives the FullPath "Local
        ' Servers\Srv.1", which matches.
        If e.Node.FullPath = "Local Servers\" & item Then
            If IsNBSServer(item) Then
                BrowseNBSServer(item, e.Node)
            Else
                BrowseOPCServer(item, e.Node)
            End If
        ElseIf e.Node.FullPath = "Network Servers\" & item Then
            ' User is expanding this node, get and add any new computers found...
            Try
                Dim myBrowser As New OPC.OpcServerBrowser(item)

                ' Only expand the nodes if connected to the machine, this requires admin privileges
                Dim Machines() As String = Nothing, Servers() As String = Nothing
                ' Listing a remote machine's servers can fail. The empty catch below then leaves
                ' the node with its placeholder.
                myBrowser.GetServerList(Servers)
                Array.Sort(Servers)
                ' Add the servers to the node
                e.Node.Nodes.Clear()
                Dim i As Integer, Node As TreeNode
                For i = 0 To UBound(Servers)
                    Node = e.Node.Nodes.Add(Servers(i))
                    Node.ImageIndex = 11
                    Node.SelectedImageIndex = 11
                    Node.Nodes.Add(msNoItems)
                Next i
            Catch
                ' Could not open the machine
            End Try
        ElseIf Strings.Left(e.Node.FullPath, 16) = "Network Servers\" Then
            ' Only a direct child of a machine node is a server. Its parent's path is then
            ' "Network Servers\" plus the machine name.
            Dim Parent As TreeNode = e.Node.Parent
            If Not Parent Is Nothing Then
                If Parent.FullPath = "Network Servers\" & Parent.Text Then
                    Dim machine As String = Parent.Text
                    BrowseNetServer(machine, item, e.Node)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds from the tree on double-click, but only while the item panel is hidden, meaning the
    ''' selected node came from an NBS server.
    ''' </summary>
    Private Sub tvOPC_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvOPC.DoubleClick
        Dim Node As TreeNode = moDragNode

        If GroupBox2.Visible Then Exit Sub
        If Not Node Is Nothing And mbReadOnly = False Then
            AddNBSLoop(Node)
            RefreshloopsGrid()
        End If
    End Sub
    ''' <summary>
    ''' Starts a copy drag that carries the node's FullPath as text. Leaves and NBS equipment nodes
    ''' drag freely. Other branch nodes set mbLpNameFlag, so only the loop-name box accepts them.
    ''' </summary>
    Private Sub tvOPC_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvOPC.ItemDrag
        If Not moDragNode Is Nothing Then
            If moDragNode.GetNodeCount(False) = 0 Then
                mbLpNameFlag = False
                DoDragDrop(moDragNode.FullPath, System.Windows.Forms.DragDropEffects.Copy)
            Else
                ' A branch whose parent is an NBS server is an equipment node holding loops.
                If IsNBSServer(moDragNode.Parent.Text) Then ' User dragged an NBS loop
                    mbLpNameFlag = False
                    DoDragDrop(moDragNode.FullPath, System.Windows.Forms.DragDropEffects.Copy)
                Else ' This is typical OPC server item with sub nodes
                    mbLpNameFlag = True
                    DoDragDrop(moDragNode.FullPath, System.Windows.Forms.DragDropEffects.Copy)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Records the node under the mouse for later drag and add actions, and switches the panels.
    ''' NBS servers use the add button; other servers use the item panel.
    ''' </summary>
    Private Sub tvOPC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvOPC.MouseDown
        ' So user knows which server the node is being dragged from.
        Dim MousePoint As Point
        Dim FullPath As String, Server As String
        Try
            MousePoint.X = e.X
            MousePoint.Y = e.Y
            moDragNode = tvOPC.GetNodeAt(MousePoint)
            tvOPC.SelectedNode = moDragNode
            FullPath = moDragNode.FullPath
            Server = GetServerFromFullPath(FullPath)
            Dim lnth As Integer = Len(Server)
            ' A server node's path ends with its own server name, as in "Local Servers\Srv.1" or
            ' "Network Servers\PC1\Srv.1", so such nodes are cleared. For a root node the server
            ' is empty, and a zero-length tail always matches, so the root is cleared too.
            If Strings.Right(FullPath, lnth) = Server Then moDragNode = Nothing ' User selected a server
            If moItemTree.isItem(moDragNode) Then FullPath = moItemTree.ItemName(moDragNode)
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.tvOPCMouseDown - " & excp.ToString)
            ' A click on empty space makes FullPath throw. The empty server then causes the item
            ' panel to be shown below.
            Server = ""
        End Try

        ' The NBS check accepts only names without a backslash, so nodes under "Network Servers"
        ' always show the item panel.
        If IsNBSServer(Server) Then
            GroupBox2.Visible = False
            If mbReadOnly = False Then btnAddNBS.Enabled = True
        Else
            GroupBox2.Visible = True
            btnAddNBS.Enabled = False
        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The PV drop decides which server the manual loop uses and stores it in GroupBox2.Tag, which
    ''' the SP, OU, mode and units drops must match. The tree path is replaced by the item name from
    ''' moItemTree when both the tree and a node are available.
    ''' </summary>
    Private Sub txtPV_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPV.DragDrop
        Dim FullPath As String

        If mbReadOnly Then Exit Sub
        Try
            FullPath = e.Data.GetData(DataFormats.Text).ToString
            GroupBox2.Tag = GetServerFromFullPath(FullPath)
            If Not moItemTree Is Nothing And Not moDragNode Is Nothing Then FullPath = moItemTree.ItemName(moDragNode)
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.txtPVDrop - " & excp.ToString)
            FullPath = ""
        End Try
        txtPV.Text = FullPath
        ' The PV item also becomes the loop name if none has been typed or dropped yet.
        If txtLpName.Text = "" Then txtLpName.Text = FullPath
    End Sub
    Private Sub txtPV_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPV.DragEnter
        If mbLpNameFlag = False And mbReadOnly = False Then DragEnterHandler(sender, e)
    End Sub
    ''' <summary>
    ''' Accepts only text data, which is what ItemDrag sends. Leaving Effect unset refuses the drop.
    ''' </summary>
    Private Sub DragEnterHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                NbsEventLogger.NBSEventLogger.LogTargets.File, _
                "Error in frmSelLoop.DragEnterHandler - " & excp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Extracts the server part of a tree path. For example, "Local Servers\Srv.1\EQ1\LP1" gives
    ''' "Srv.1" and "Network Servers\PC1\Srv.1\Item" gives "PC1\Srv.1". A bare "Network
    ''' Servers\PC1", or any path outside both roots, gives "".
    ''' </summary>
    Private Function GetServerFromFullPath(ByVal Path As String) As String
        Dim iind As Integer, ServerPath As String = "", Machine As String = ""
        Dim Fullpath As String = Path
        Try
            If InStr(Fullpath, "Local Servers\", CompareMethod.Binary) = 1 Then
                ' 14 is the length of "Local Servers\", so only the part after the root is kept.
                Fullpath = Strings.Right(Fullpath, Len(Fullpath) - 14)
                iind = InStr(Fullpath, "\", CompareMethod.Binary)
                If iind > 1 Then ' Have to remove OPC Item
                    ServerPath = Strings.Left(Fullpath, iind - 1)
                Else ' User selected server only
                    ServerPath = Fullpath
                End If
            ElseIf InStr(Fullpath, "Network Servers\", CompareMethod.Binary) = 1 Then ' See if this is a server from a net work machine
                ' 16 is the length of "Network Servers\".
                Fullpath = Strings.Right(Fullpath, Len(Fullpath) - 16)
                iind = InStr(Fullpath, "\", CompareMethod.Binary)
                If iind > 1 Then ' First define Machine name
                    Machine = Strings.Left(Fullpath, iind - 1) 'first strip off machine name
                    Fullpath = Strings.Right(Fullpath, Len(Fullpath) - iind) ' Remove it from fullpath
                    iind = InStr(Fullpath, "\", CompareMethod.Binary) ' See if there is more than simply server name
                    If iind > 1 Then ' Have to remove OPC Item)
                        ServerPath = Strings.Left(Fullpath, iind - 1) ' get server name
                        ServerPath = Machine & "\" & ServerPath ' Add machine path
                    Else
                        ServerPath = Machine & "\" & Fullpath

                    End If
                Else
                    ServerPath = ""
                End If
            End If
            Return ServerPath
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.GetServerFromFullPath - " & excp.ToString)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Extracts the item part below the server. For example, "Local Servers\Srv.1\EQ1\LP1" gives
    ''' "EQ1\LP1" and "Network Servers\PC1\Srv.1\EQ1" gives "EQ1". A path that ends at the server
    ''' gives "".
    ''' </summary>
    Private Function GetItemFromFullPath(ByVal Path As String) As String
        Dim iind As Integer, ItemPath As String = ""
        Dim Fullpath As String = Path
        Try
            If InStr(Fullpath, "Local Servers\", CompareMethod.Binary) = 1 Then
                Fullpath = Strings.Right(Fullpath, Len(Fullpath) - 14)
                iind = InStr(Fullpath, "\", CompareMethod.Binary)
                ' The upper bound rejects a backslash that is the last character, since there
                ' would be no item after it.
                If iind > 1 And iind < Len(Fullpath) Then ' Have to remove OPC Item
                    ItemPath = Strings.Right(Fullpath, Len(Fullpath) - iind)
                End If
            ElseIf InStr(Fullpath, "Network Servers\", CompareMethod.Binary) = 1 Then
                Fullpath = Strings.Right(Fullpath, Len(Fullpath) - 16)
                iind = InStr(Fullpath, "\", CompareMethod.Binary)
                ' This first strips the machine name; the block below then strips the server name.
                If iind > 1 And iind < Len(Fullpath) Then ' Have to remove OPC Item
                    Fullpath = Strings.Right(Fullpath, Len(Fullpath) - iind)
                End If
                iind = InStr(Fullpath, "\", CompareMethod.Binary)
                If iind > 1 And iind < Len(Fullpath) Then ' Have to remove OPC Item
                    ItemPath = Strings.Right(Fullpath, Len(Fullpath) - iind)
                End If
            End If
            Return ItemPath
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                    NbsEventLogger.NBSEventLogger.LogTargets.File, _
                    "Error in frmSelLoop.GetItemFromFullPath - " & excp.ToString)
            Return ""
        End Try
    End Function
    Private Sub txtSP_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSP.DragDrop
        If mbReadOnly Then Exit Sub
        Try
            Dim FullPath As String
            FullPath = e.Data.GetData(DataFormats.Text).ToString
            ' Every item except PV must come from the server set by the PV drop. For example, if
            ' PV was dropped from "Srv.1" and SP comes from "Srv.2", the same-server message is
            ' shown and SP is left unchanged.
            If GroupBox2.Tag <> GetServerFromFullPath(FullPath) Then
                MsgBox(msSameSvr)
                Exit Sub
            End If
            If Not moItemTree Is Nothing And Not moDragNode Is Nothing Then FullPath = moItemTree.ItemName(moDragNode)
            txtSP.Text = FullPath
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.txtSPDrop - " & excp.ToString)
        End Try
    End Sub
    Private Sub txtSP_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSP.DragEnter
        If mbLpNameFlag = False And mbReadOnly = False Then DragEnterHandler(sender, e)
    End Sub
    Private Sub txtOU_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtOU.DragDrop
        If mbReadOnly Then Exit Sub
        Try
            Dim FullPath As String
            FullPath = e.Data.GetData(DataFormats.Text).ToString
            If GroupBox2.Tag <> GetServerFromFullPath(FullPath) Then
                MsgBox(msSameSvr)
                Exit Sub
            End If
            If Not moItemTree Is Nothing And Not moDragNode Is Nothing Then FullPath = moItemTree.ItemName(moDragNode)
            txtOU.Text = FullPath
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.txtOUDrop - " & excp.ToString)
        End Try
    End Sub
    Private Sub txtOU_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtOU.DragEnter
        If mbLpNameFlag = False And mbReadOnly = False Then DragEnterHandler(sender, e)
    End Sub
    Private Sub txtMD_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtMD.DragDrop
        If mbReadOnly Then Exit Sub
        Try
            Dim FullPath As String
            FullPath = e.Data.GetData(DataFormats.Text).ToString
            If GroupBox2.Tag <> GetServerFromFullPath(FullPath) Then
                MsgBox(msSameSvr)
                Exit Sub
            End If
            If Not moItemTree Is Nothing And Not moDragNode Is Nothing Then FullPath = moItemTree.ItemName(moDragNode)
            txtMD.Text = FullPath
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.txtMDDrop - " & excp.ToString)
        End Try
    End Sub
    Private Sub txtMD_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtMD.DragEnter
        If mbLpNameFlag = False And mbReadOnly = False Then DragEnterHandler(sender, e)
    End Sub
    Private Sub txtUN_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtUN.DragDrop
        If mbReadOnly Then Exit Sub
        Try
            Dim FullPath As String
            FullPath = e.Data.GetData(DataFormats.Text).ToString
            If GroupBox2.Tag <> GetServerFromFullPath(FullPath) Then
                MsgBox(msSameSvr)
                Exit Sub
            End If
            If Not moItemTree Is Nothing And Not moDragNode Is Nothing Then FullPath = moItemTree.ItemName(moDragNode)
            txtUN.Text = FullPath
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                        NbsEventLogger.NBSEventLogger.LogTargets.File, _
                        "Error in frmSelLoop.txtUNDrop - " & excp.ToString)
        End Try
    End Sub
    Private Sub txtUN_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtUN.DragEnter
        If mbLpNameFlag = False And mbReadOnly = False Then DragEnterHandler(sender, e)
    End Sub
    ''' <summary>
    ''' Rejects any value containing a comma before the standard numeric check. So "1,5" and "1,000"
    ''' both fail, while "12.5" passes.
    ''' </summary>
    Private Function IsThisNumeric(ByVal Value As Object) As Boolean
        If InStr(CStr(Value), ",") Then
            Return False
        Else
            Return IsNumeric(Value)
        End If
    End Function
    ''' <summary>
    ''' Saves the pre-edit value so CellParsing can restore it.
    ''' </summary>
    Private Sub dgvLoops_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLoops.CellBeginEdit
        cellEditCancelled = False
        prevCellValue = dgvLoops.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
    End Sub
    ''' <summary>
    ''' Clears the rejection flag once the edit ends, so later value changes are written again.
    ''' </summary>
    Private Sub dgvLoops_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLoops.CellEndEdit
        cellEditCancelled = False
    End Sub
    ''' <summary>
    ''' Shows setpoints with one to four decimals, for example 5 as "5.0" and 12.34567 as "12.3457".
    ''' Non-numeric values are left as they are.
    ''' </summary>
    Private Sub dgvLoops_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvLoops.CellFormatting
        Dim LItem As Integer = e.ColumnIndex
        If dgvLoops.Columns(LItem).Name = "InitialSetpoint" Then
            If IsNumeric(e.Value) Then
                e.Value = Format(e.Value, "#####0.0###")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the typed setpoint text; an empty entry passes through unchanged. A rejected entry is
    ''' replaced by the previous value, or by 0.0 when that was DBNull. ParsingApplied stops the
    ''' grid from parsing the text itself.
    ''' </summary>
    Private Sub dgvLoops_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles dgvLoops.CellParsing
        Dim editedValue As Object
        editedValue = dgvLoops.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue
        If dgvLoops.Columns(e.ColumnIndex).Name = "InitialSetpoint" Then
            If Not IsDBNull(editedValue) Then
                If editedValue <> "" Then
                    If Not IsThisNumeric(editedValue) Then
                        MsgBox("Only numeric characters and decimal separators are valid in this field.", , _
                               "BioCommand Loop Setup")
                        If IsDBNull(prevCellValue) Then
                            e.Value = 0.0
                        Else
                            e.Value = prevCellValue
                        End If
                        e.ParsingApplied = True
                        ' Stops CellValueChanged from writing the restored value to the database.
                        cellEditCancelled = True
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub dgvLoops_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvLoops.CellValidating
    End Sub
    ''' <summary>
    ''' Every committed value change outside a refresh or a rejected parse is written to the
    ''' database at once through UpdateEditsRow.
    ''' </summary>
    Private Sub dgvLoops_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLoops.CellValueChanged
        If Not mbRefLpsBusy And Not cellEditCancelled Then
            UpdateEditsRow(e.RowIndex)
        End If
    End Sub
    ''' <summary>
    ''' For the setpoint column, the user is told and the error is cancelled. Errors in other
    ''' columns fall through to the grid's default handling.
    ''' </summary>
    Private Sub dgvLoops_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvLoops.DataError
        Dim LItem As Integer = e.ColumnIndex
        If dgvLoops.Columns(LItem).Name = "InitialSetpoint" Then
            MsgBox("Initial Setpoint values must be numeric.", , "BioCommand Loop Setup")
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' DragEnter only sets an effect when the item panel is hidden and the form is writable, so a
    ''' completed drop normally carries an NBS node.
    ''' </summary>
    Private Sub dgvLoops_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvLoops.DragDrop
        If GroupBox2.Visible Then MsgBox(msCantDrop)
        If Not moDragNode Is Nothing And mbReadOnly = False Then
            AddNBSLoop(moDragNode)
            RefreshloopsGrid()
        End If
    End Sub
    Private Sub dgvLoops_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvLoops.DragEnter
        If GroupBox2.Visible Or mbReadOnly Then Exit Sub
        If mbLpNameFlag = False Then DragEnterHandler(sender, e)
    End Sub
    ''' <summary>
    ''' Same action as double-click, with a wait cursor around the database work.
    ''' </summary>
    Private Sub btnAddNBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNBS.Click
        If moDragNode Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        AddNBSLoop(moDragNode)
        RefreshloopsGrid()
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim lResp As Long = MsgBox(msWarnRmvLoop, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "BioCommand")
        ' 7 is the No result of a Yes/No message box, so anything else goes ahead.
        If lResp = 7 Then Exit Sub
        RemoveSelectedLoops()
        RefreshloopsGrid()
    End Sub
    Private Sub btnRmvAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRmvAll.Click
        Dim lResp As Long = MsgBox(msWarnRmvLoop, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "BioCommand")
        ' 6 is the Yes result, so only an explicit Yes removes loops.
        If lResp = 6 Then
            Dim oContLoop As DbSetup.Loops
            Dim iRow As DataGridViewRow
            Dim oinfo As DbSetup.SqlInformation
            ' If this is a recipe, I need to remove all of the loops with a recipe ID = this ID
            ' For batch, just remove all of the loops...
            Try
                ' Walks every row of the grid, which means every loop tied to equipment. Batches
                ' mark rows InActive; recipes delete them.
                For Each iRow In dgvLoops.Rows
                    oContLoop = New DbSetup.Loops
                    oContLoop.LoopID = CDec(iRow.Cells("LoopID").Value)
                    If msDBType = "Recipe" Then oContLoop.RecipeID = CDec(iRow.Cells("RecipeID").Value)
                    oContLoop.EquipmentID = iRow.Cells("EquipmentID").Value
                    oContLoop.AliasName = CStr(iRow.Cells("AliasName").Value)
                    If IsNumeric(iRow.Cells("InitialSetpoint").Value) Then
                        oContLoop.InitialSetpoint = iRow.Cells("InitialSetpoint").Value
                    End If
                    oContLoop.LoopName = CStr(iRow.Cells("LoopName").Value)
                    oContLoop.UserName = CStr(iRow.Cells("UserName").Value)
                    oContLoop.OPCServerTagMODE = CStr(iRow.Cells("OPCServerTagIDMODE").Value)
                    oContLoop.OPCServerTagOUT = CStr(iRow.Cells("OPCServerTagIDOUT").Value)
                    oContLoop.OPCServerTagPV = CStr(iRow.Cells("OPCServerTagIDPV").Value)
                    oContLoop.OPCServerTagSP = CStr(iRow.Cells("OPCServerTagIDSP").Value)
                    oContLoop.OPCServerTagUNITS = CStr(iRow.Cells("OPCServerTagIDUNITS").Value)
                    oContLoop.OPCServerTagProp = CStr(iRow.Cells("OPCServerTagIDP").Value)
                    oContLoop.OPCServerTagIntegral = CStr(iRow.Cells("OPCServerTagIDI").Value)
                    oContLoop.OpcServerTagDerivative = CStr(iRow.Cells("OPCServerTagIDD").Value)
                    oContLoop.OPCServerTagDeadBand = CStr(iRow.Cells("OPCServerTagIDDB").Value)
                    oContLoop.OPCServerTagControlMode = CStr(iRow.Cells("OPCServerTagIDCM").Value)
                    oContLoop.OPCServerTagTotalizer = CStr(iRow.Cells("OPCServerTagIDTotal").Value)
                    oContLoop.OPCServerTagSPL = CStr(iRow.Cells("OPCServerTagIDSPL").Value)
                    oContLoop.OPCServerTagSPH = CStr(iRow.Cells("OPCServerTagIDSPH").Value)
                    oContLoop.Unused1 = CStr(iRow.Cells("Unused1").Value)
                    oContLoop.InActive = True

                    If msDBType = "Batch" Then
                        oinfo = moDB.UpdateDb(oContLoop, msDBName, "Loops")
                    Else
                        Try
                            oinfo = moDB.DeleteDb(oContLoop, "RecipeDatabase", "Loops")

                            ' A failed delete reports through ExceptionMessage rather than by
                            ' throwing, and the user is told the loop may still be referenced.
                            If oinfo.ExceptionMessage IsNot Nothing Then
                                MsgBox("Unable to delete loop " + oContLoop.LoopName + ".  " _
                                     + "The loop may still be used in one or more views.  " _
                                     + "Please check each view, remove any references to loop " + oContLoop.LoopName + ", " _
                                     + "and then try removing the loop again.")


                            End If

                        Catch ex As Exception

                        End Try

                    End If
                    ' Set for every row, even when a delete failed, so the parent is always told
                    ' to reload.
                    mbLoopChanged = True
                Next
                If mbLoopChanged Then ' Loops were modified
                    mbLoopChanged = False
                    Dim z As New ChildFormEventArgs("Loops Table Changed")
                    z.BatchName = msDBName
                    RaiseEvent ParentNotify(Me, z)
                End If
            Catch excp As Exception
                If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
                            NbsEventLogger.NBSEventLogger.LogTargets.File, _
                                            "Error in frmSelLoop.btnRmvAll - " & excp.ToString)
            End Try
            RefreshloopsGrid()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the complete loop record from the row's visible and hidden cells, marks it active,
    ''' writes it, tells the parent and reloads the grid. The extended tag columns are read only
    ''' when mbHasNewColumns is set. If a lookup
    ''' throws, the outer catch logs it and nothing is written, but the grid is still reloaded.
    ''' </summary>
    Private Sub UpdateEditsRow(ByVal Index As Integer)
        Try
            Dim oContLoop As New DbSetup.Loops
            Dim oinfo As DbSetup.SqlInformation
            oContLoop.LoopID = CDec(dgvLoops.Item("LoopID", Index).Value)
            If msDBType = "Recipe" Then oContLoop.RecipeID = CDec(dgvLoops.Item("RecipeID", Index).Value)
            oContLoop.EquipmentID = dgvLoops.Item("EquipmentID", Index).Value
            oContLoop.AliasName = CStr(dgvLoops.Item("AliasName", Index).Value)
            If IsNumeric(dgvLoops.Item("InitialSetpoint", Index).Value) Then
                ' The setpoint is only copied when it is numeric; otherwise the record keeps its
                ' default value.
                oContLoop.InitialSetpoint = CSng(dgvLoops.Item("InitialSetpoint", Index).Value)
            End If
            oContLoop.LoopName = CStr(dgvLoops.Item("LoopName", Index).Value)
            oContLoop.UserName = CStr(dgvLoops.Item("UserName", Index).Value)
            oContLoop.OPCServerTagMODE = CStr(dgvLoops.Item("OPCServerTagIDMODE", Index).Value)
            oContLoop.OPCServerTagOUT = CStr(dgvLoops.Item("OPCServerTagIDOUT", Index).Value)
            oContLoop.OPCServerTagPV = CStr(dgvLoops.Item("OPCServerTagIDPV", Index).Value)
            oContLoop.OPCServerTagSP = CStr(dgvLoops.Item("OPCServerTagIDSP", Index).Value)
            oContLoop.OPCServerTagUNITS = CStr(dgvLoops.Item("OPCServerTagIDUNITS", Index).Value)
            If mbHasNewColumns Then
                oContLoop.OPCServerTagProp = CStr(dgvLoops.Item("OPCServerTagIDP", Index).Value)
                oContLoop.OPCServerTagIntegral = CStr(dgvLoops.Item("OPCServerTagIDI", Index).Value)
                oContLoop.OpcServerTagDerivative = CStr(dgvLoops.Item("OPCServerTagIDD", Index).Value)
                oContLoop.OPCServerTagDeadBand = CStr(dgvLoops.Item("OPCServerTagIDDB", Index).Value)
                oContLoop.OPCServerTagControlMode = CStr(dgvLoops.Item("OPCServerTagIDCM", Index).Value)
                oContLoop.OPCServerTagTotalizer = CStr(dgvLoops.Item("OPCServerTagIDTotal", Index).Value)
                oContLoop.OPCServerTagSPL = CStr(dgvLoops.Item("OPCServerTagIDSPL", Index).Value)
                oContLoop.OPCServerTagSPH = CStr(dgvLoops.Item("OPCServerTagIDSPH", Index).Value)
                oContLoop.Unused1 = CStr(dgvLoops.Item("Unused1", Index).Value)
            End If
            oContLoop.LoopShutdownable = CBool(dgvLoops.Item("LoopShutdownable", Index).Value)
            oContLoop.LoopShutdown = CBool(dgvLoops.Item("LoopShutdown", Index).Value)
            oContLoop.InActive = False
            Try
                If msDBType = "Batch" Then
                    oinfo = moDB.UpdateDb(oContLoop, msDBName, "Loops")
                Else
                    oinfo = moDB.UpdateDb(oContLoop, "RecipeDatabase", "Loops")
                End If
            Catch excp As Exception
                MsgBox(excp.ToString, , "BioCommand")
            End Try
            Dim z As New ChildFormEventArgs("Loops Table Edit")
            z.BatchName = msDBName
            RaiseEvent ParentNotify(Me, z)
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.UpdateEditRow - " & excp.ToString)
        End Try
        ' The reload runs even after a failed write, so the grid always shows what the database
        ' holds. It is posted, so that the grid first finishes the key (Return) that ended the edit.
        BeginInvoke(New MethodInvoker(AddressOf RefreshloopsGrid))
    End Sub
    ''' <summary>
    ''' The loop-name box takes the node's own text rather than its full path. It accepts any text
    ''' drag, including branch nodes.
    ''' </summary>
    Private Sub txtLpName_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtLpName.DragDrop
        If Not moDragNode Is Nothing And mbReadOnly = False Then
            txtLpName.Text = moDragNode.Text
        End If
    End Sub
    Private Sub txtLpName_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtLpName.DragEnter
        If mbReadOnly Then Exit Sub
        DragEnterHandler(sender, e)
    End Sub
    ''' <summary>
    ''' Adds a loop built from the manual item boxes. It requires a loop name, a PV item and a
    ''' server from the PV drop. The equipment name is the PV item up to its first dot, so
    ''' "Dev1.Temp.PV" gives "Dev1"; a PV without a dot is used whole.
    ''' </summary>
    Private Sub btnAddItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItems.Click
        Dim EQID As Integer
        Dim PVEquip As String

        If txtLpName.Text = "" Or txtPV.Text = "" Or GroupBox2.Tag = "" Then
            MsgBox(msMinReq)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim Server As String = GroupBox2.Tag
            Dim iInd As Integer = InStr(txtPV.Text, ".", CompareMethod.Binary)
            If iInd > 1 Then ' Extract equip name from PV item
                PVEquip = Strings.Left(txtPV.Text, iInd - 1)
            Else
                PVEquip = txtPV.Text
            End If
            EQID = AddEquipToTable(PVEquip, Server)
            ' Only a positive ID goes on; a -1 from a failed lookup skips the add.
            If EQID > 0 Then
                Add3rdPLpToTable(PVEquip, EQID)
                If mbLoopChanged Then ' Loops were modified
                    mbLoopChanged = False
                    Dim z As New ChildFormEventArgs("Loops Table Changed")
                    z.BatchName = msDBName
                    RaiseEvent ParentNotify(Me, z)
                End If
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.btnAddItems - " & excp.ToString)
        End Try

        RefreshloopsGrid()

        ' The boxes and the stored server are cleared whether or not the add succeeded, so the
        ' next loop starts with a fresh server choice.
        txtLpName.Text = ""
        GroupBox2.Tag = ""
        txtPV.Text = ""
        txtSP.Text = ""
        txtOU.Text = ""
        txtMD.Text = ""
        txtUN.Text = ""
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Writes a loop from the manual boxes. Unlike the NBS path, the duplicate check matches the
    ''' loop name across all equipment. An active duplicate is refused with a message. An inactive
    ''' one is reactivated with the new items, keeping its ID, user name and alias.
    ''' </summary>
    Private Sub Add3rdPLpToTable(ByVal Equipment As String, ByVal EqID As Integer)
        Dim aRow As DataRow(), oCont As DbSetup.Loops
        Dim LoopName As String = txtLpName.Text
        Try
            oCont = New DbSetup.Loops
            oCont.LoopName = LoopName
            oCont.OPCServerTagPV = txtPV.Text
            oCont.OPCServerTagSP = txtSP.Text
            oCont.OPCServerTagOUT = txtOU.Text
            oCont.OPCServerTagMODE = txtMD.Text
            oCont.OPCServerTagUNITS = txtUN.Text
            oCont.EquipmentID = CDec(EqID)
            ' No extended tag fields are set here, so manually added loops carry only PV, SP, OU,
            ' mode and units items.
            oCont.RecipeID = CDec(miRecipeID)
            oCont.InActive = False
            oCont.LoopShutdown = False
            oCont.LoopShutdownable = False
            Dim oInfo As DbSetup.SqlInformation
            Dim dt As New DataTable
            If msDBType = "Batch" Then
                oInfo = moDB.GetDb(True, dt, msDBName, "Loops")
            Else
                oInfo = moDB.GetDb(CDec(miRecipeID), dt, "RecipeDatabase", "Loops")
            End If
            aRow = dt.Select("LoopName = '" & Replace(LoopName, "'", "''") & "'")

            Try
                If aRow.Length = 0 Then
                    ' A new manual loop uses its name as its alias, with no controller suffix.
                    oCont.AliasName = LoopName
                    If msDBType = "Batch" Then
                        oInfo = moDB.AddDb(oCont, msDBName, "Loops")
                    Else
                        oInfo = moDB.AddDb(oCont, "RecipeDatabase", "Loops")
                    End If
                    mbLoopChanged = True
                Else
                    ' If loop exists and it's InActive then we can just activate it. If active then we must tell user loop exists.
                    ' Don't need to change anything unless it's inactive, Addequipment will have set its equipID and it's already
                    ' active...
                    If Not aRow(0).Item("InActive") Then
                        MsgBox("An active loop with this name already exists.  Choose a different loop name or remove the existing loop.", , "BioCommand Add Loop")
                        Exit Sub
                    Else ' It's inactive, sure...
                        oCont.LoopID = CDec(aRow(0).Item("LoopID"))
                        oCont.UserName = CStr(aRow(0).Item("Username"))
                        oCont.AliasName = CStr(aRow(0).Item("AliasName"))
                        If msDBType = "Batch" Then
                            oInfo = moDB.UpdateDb(oCont, msDBName, "Loops")
                        Else
                            oInfo = moDB.UpdateDb(oCont, "RecipeDatabase", "Loops")
                        End If
                        mbLoopChanged = True
                    End If
                End If
            Catch excp As Exception
                MsgBox(excp.ToString, , "BioCommand")
            End Try
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.Add3rdPLpToTable - " & excp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the visible texts and the message strings used elsewhere from the SelLoops.LangStrings
    ''' resources. Load calls it first because BrowseServers and the drop handlers rely on these
    ''' strings.
    ''' </summary>
    Private Sub LocalizeForm()
        ' Note: Object variables with Tag = befits the Object and Control Name. All files will thus be named BCVarSelFrm.
        ' Only code strings will change based upon LangOption, they will all be in different string files.

        Dim rm As New Resources.ResourceManager("SelLoops.LangStrings", GetType(frmSelLoops).Assembly)

        Try
            ' Start with Objects on tab Equipment
            msOPCServers = rm.GetString("strServerGrpBx")
            msBrowsing = rm.GetString("strBrowsing")
            GroupBox2.Text = rm.GetString("strLoopItems")
            GroupBox3.Text = rm.GetString("strLoopsGrpBx")
            Label7.Text = rm.GetString("strMainLabel")
            btnAddNBS.Text = rm.GetString("strAdd")
            btnAddItems.Text = rm.GetString("strAdd")
            btnClose.Text = rm.GetString("strClose")
            btnRemove.Text = rm.GetString("strRmv")
            btnRmvAll.Text = rm.GetString("strRmvAll")
            Label1.Text = rm.GetString("strName")
            Label2.Text = rm.GetString("strPVItem")
            Label3.Text = rm.GetString("strSPItem")
            Label4.Text = rm.GetString("strMDItem")
            Label5.Text = rm.GetString("strUNItem")
            Label6.Text = rm.GetString("strOUItem")
            msNoItems = rm.GetString("strNoItems")
            msCantDrop = rm.GetString("strCantDrop")
            msConfirmRmv = rm.GetString("strCfmRmv")
            msMinReq = rm.GetString("strMinReq")
            msSameSvr = rm.GetString("strSameServer")
            msWarnRmvLoop = rm.GetString("strWarnRmvLp")
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.LocalizeForm - " & excp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Scans every recipe for a name equal to msDBName and returns its ID; the first match wins.
    ''' When none matches, it shows a message, logs, and returns 0.
    ''' </summary>
    Private Function GetRecipeID() As Integer
        ' Returns the recipe ID for the recipe named msRecipeName
        Try
            Dim oRcps As New ArrayList
            Dim oRcp As DbSetup.Recipe
            Dim oInfo As DbSetup.SqlInformation
            Dim i As Integer
            oInfo = moDB.GetDb(oRcps, "RecipeDatabase", "Recipe")
            For i = 0 To oRcps.Count - 1
                oRcp = oRcps(i)
                If oRcp.RecipeName = msDBName Then ' Recipe found, update status
                    Return oRcp.RecipeID
                End If
            Next
            MsgBox("Could Not find the specified recipe")
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Could not find specied recipe")
            Return 0
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.GetRecipeID - " & excp.ToString)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same scan as GetRecipeID, but returns UsedInBatch. When no name matches, the function ends
    ''' without a Return, which yields the Boolean default False.
    ''' </summary>
    Private Function GetRecipeInUse() As Boolean
        ' Returns whether the recipe named msDBName is used in a batch
        Try
            Dim oRcps As New ArrayList
            Dim oRcp As DbSetup.Recipe
            Dim oInfo As DbSetup.SqlInformation
            Dim i As Integer
            oInfo = moDB.GetDb(oRcps, "RecipeDatabase", "Recipe")
            For i = 0 To oRcps.Count - 1
                oRcp = oRcps(i)
                If oRcp.RecipeName = msDBName Then ' Recipe found, update status
                    Return oRcp.UsedInBatch
                End If
            Next
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.GetRecipeInUse - " & excp.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the table's schema, empties the copy, then imports only rows whose EquipmentID is
    ''' present and above zero. The bound rows are therefore held in a separate table from the one
    ''' loaded. Returns Nothing if the filter throws, which leaves the grid unbound.
    ''' </summary>
    Private Function ShowOnlyHdwLoops(ByVal InTbl As DataTable) As DataTable
        Try
            Dim oTmpTbl As DataTable = InTbl.Copy
            oTmpTbl.Clear()
            Dim oRows() As DataRow = InTbl.Select("EquipmentID IS NOT NULL And EquipmentID > '0'")
            If oRows.Length > 0 Then
                For i As Integer = 0 To oRows.Length - 1
                    oTmpTbl.ImportRow(oRows(i))
                Next
            End If
            Return oTmpTbl
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.ShowOnlyhdwLoops - " & excp.ToString)
            Return Nothing
        End Try
    End Function
    Public Sub MenuSelect(ByVal strMenu As String)
        ' This will pass the menu item from the MDI form to the active form on MDI Child
    End Sub
    Public Sub RestoreFromString(ByVal strRestore As String)
        ' This will restore the old operator state when opening
    End Sub
    Public Function SaveToString() As String
        ' This will save the operator state when closing so the restore can restore it.
        Return ""
    End Function
    ''' <summary>
    ''' Keeps the status panel full width and lines the buttons up from the right edge. Example with
    ''' Width 800 and the designer widths: btnCls sits at 650, btnPrt at 650-71-20 = 559, btnCpy at
    ''' 559-68-20 = 471 and btnAsEq at 471-119-60 = 292.
    ''' </summary>
    Private Sub frmSelLoops_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Form has been resized deal with Status strip location.
        pnlStatus.Left = 0
        pnlStatus.Width = Me.ClientRectangle.Width
        btnCls.Left = Me.Width - 150
        btnPrt.Left = btnCls.Left - btnPrt.Width - 20
        btnCpy.Left = btnPrt.Left - btnCpy.Width - 20
        btnAsEq.Left = btnCpy.Left - btnAsEq.Width - 60
        pnlStatus.BringToFront()
    End Sub
    Private Sub dgvLoops_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvLoops.KeyDown
        ' 46 = delete key on PC keyboard
        If e.KeyValue = 46 Then
            ' The key is marked handled even in read-only mode, so the grid never acts on it
            ' itself, and the grid is reloaded either way.
            If Not mbReadOnly Then RemoveSelectedLoops()
            e.Handled = True ' else something else happens...
            RefreshloopsGrid()
        End If
    End Sub
    ''' <summary>
    ''' Handles the selected grid rows. For a batch, each row is kept as an InActive record and a
    ''' "Deactivate Loop" notice is raised with its LoopID in X. For a recipe, the rows are deleted.
    ''' One "Loops Table Changed" notice follows the whole selection.
    ''' </summary>
    Private Sub RemoveSelectedLoops()
        Dim oContLoop As DbSetup.Loops
        Dim iRow As DataGridViewRow
        Try
            If dgvLoops.SelectedRows Is Nothing Then Exit Sub
            For Each iRow In dgvLoops.SelectedRows
                oContLoop = New DbSetup.Loops
                oContLoop.LoopID = CDec(iRow.Cells("LoopID").Value)
                If msDBType = "Recipe" Then oContLoop.RecipeID = CDec(iRow.Cells("RecipeID").Value)
                oContLoop.EquipmentID = iRow.Cells("EquipmentID").Value
                oContLoop.AliasName = CStr(iRow.Cells("AliasName").Value)
                If IsNumeric(iRow.Cells("InitialSetpoint").Value) Then
                    oContLoop.InitialSetpoint = CSng(iRow.Cells("InitialSetpoint").Value)
                End If
                oContLoop.LoopName = CStr(iRow.Cells("LoopName").Value)
                oContLoop.UserName = CStr(iRow.Cells("UserName").Value)
                oContLoop.OPCServerTagMODE = CStr(iRow.Cells("OPCServerTagIDMODE").Value)
                oContLoop.OPCServerTagOUT = CStr(iRow.Cells("OPCServerTagIDOUT").Value)
                oContLoop.OPCServerTagPV = CStr(iRow.Cells("OPCServerTagIDPV").Value)
                oContLoop.OPCServerTagSP = CStr(iRow.Cells("OPCServerTagIDSP").Value)
                oContLoop.OPCServerTagUNITS = CStr(iRow.Cells("OPCServerTagIDUNITS").Value)
                If mbHasNewColumns Then
                    oContLoop.OPCServerTagProp = CStr(iRow.Cells("OPCServerTagIDP").Value)
                    oContLoop.OPCServerTagIntegral = CStr(iRow.Cells("OPCServerTagIDI").Value)
                    oContLoop.OpcServerTagDerivative = CStr(iRow.Cells("OPCServerTagIDD").Value)
                    oContLoop.OPCServerTagDeadBand = CStr(iRow.Cells("OPCServerTagIDDB").Value)
                    oContLoop.OPCServerTagControlMode = CStr(iRow.Cells("OPCServerTagIDCM").Value)
                    oContLoop.OPCServerTagTotalizer = CStr(iRow.Cells("OPCServerTagIDTotal").Value)
                    oContLoop.OPCServerTagSPL = CStr(iRow.Cells("OPCServerTagIDSPL").Value)
                    oContLoop.OPCServerTagSPH = CStr(iRow.Cells("OPCServerTagIDSPH").Value)
                    oContLoop.Unused1 = CStr(iRow.Cells("Unused1").Value)
                End If
                oContLoop.InActive = True
                If msDBType = "Batch" Then
                    moDB.UpdateDb(oContLoop, msDBName, "Loops")
                    Dim LpEvent As New ChildFormEventArgs("Deactivate Loop") ' So tagnames will be changed from active to historical TagID changes
                    LpEvent.BatchName = msDBName
                    ' X carries the LoopID as a Single, so the parent can tell which loop was
                    ' deactivated.
                    LpEvent.X = CSng(oContLoop.LoopID)
                    RaiseEvent ParentNotify(Me, LpEvent)
                    LpEvent = Nothing
                Else
                    ' This should be the equivalent change as was made in the control
                    ' grid program for removing views.
                    Try
                        Dim oinfo As DbSetup.SqlInformation
                        oinfo = moDB.DeleteDb(oContLoop, "RecipeDatabase", "Loops")

                        If oinfo.ExceptionMessage IsNot Nothing Then
                            MsgBox("Unable to delete loop " + oContLoop.LoopName + ".  " _
                                 + "The loop may still be used in one or more views.  " _
                                 + "Please check each view, remove any references to loop " + oContLoop.LoopName + ", " _
                                 + "and then try removing the loop again.")


                        End If
                    Catch ex As Exception

                    End Try


                End If
                mbLoopChanged = True
            Next
            If mbLoopChanged Then ' Loops were modified
                mbLoopChanged = False
                Dim z As New ChildFormEventArgs("Loops Table Changed")
                z.BatchName = msDBName
                RaiseEvent ParentNotify(Me, z)
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.btnRemove - " & excp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Decides whether a server is treated as an NBS server by looking for its name,
    ''' case-insensitively, anywhere in NBSServerList.txt next to the executable. The match is on
    ''' substrings, so a name contained in a longer listed name also counts. A missing or unreadable
    ''' file makes every server non-NBS.
    ''' </summary>
    Private Function IsNBSServer(ByVal Servername As String) As Boolean
        Try
            If Servername = "" Then
                Return False
            End If
            ' To go in the NBS servers list file name must NOT include any machine extension...
            If InStr(Servername, "\", CompareMethod.Binary) > 0 Then Return False
            Dim strStartPath As String
            strStartPath = Application.StartupPath
            Dim StreamText As String
            Using objSR As IO.StreamReader = New IO.StreamReader(strStartPath & "\NBSServerList.txt")
                StreamText = UCase(objSR.ReadToEnd)
            End Using
            If InStr(StreamText, UCase(Servername), CompareMethod.Binary) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch excp As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.ErrorMsg, _
            NbsEventLogger.NBSEventLogger.LogTargets.File, _
            "Error in frmSelLoop.IsNBSServer - " & excp.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Prints one page: the form caption at (75, 75) and, just below it at (75, 100), the image
    ''' captured by btnPrt_Click.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim clr As Brush = New SolidBrush(Color.Black)
        Dim fnt As New Font("Arial", 8, FontStyle.Bold)
        e.Graphics.DrawString(Text, fnt, clr, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)
        fnt.Dispose()
        clr.Dispose()
    End Sub
    ''' <summary>
    ''' Captures the form's client area above the status strip directly from the screen, starting at
    ''' the client origin, so whatever is shown on screen there is what gets copied. The bitmap is
    ''' placed on the clipboard and kept in memImage.
    ''' </summary>
    Private Sub btnCpy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCpy.Click
        Dim mousepos As New Point(0, 0)
        mousepos = Me.PointToScreen(mousepos)
        Dim graph1 As Graphics = Me.CreateGraphics()
        Dim sz As New Size(Me.ClientSize.Width, Me.ClientSize.Height - StatusStrip1.Height)
        If Not memImage Is Nothing Then memImage.Dispose()
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - StatusStrip1.Height, graph1)
        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        memGraphics.CopyFromScreen(mousepos.X, mousepos.Y, 0, 0, sz)
        memGraphics.Dispose()
        graph1.Dispose()
        My.Computer.Clipboard.SetImage(memImage)
    End Sub

    ''' <summary>
    ''' Takes the same capture as the copy button, then prints it through PD_PrintPage if the user
    ''' confirms the print dialog. The document is disposed afterwards whether or not it was
    ''' printed.
    ''' </summary>
    Private Sub btnPrt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrt.Click
        Dim mousepos As New Point(0, 0)
        mousepos = Me.PointToScreen(mousepos)
        Dim graph1 As Graphics = Me.CreateGraphics()
        Dim sz As New Size(Me.ClientSize.Width, Me.ClientSize.Height - StatusStrip1.Height)
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - StatusStrip1.Height, graph1)
        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        memGraphics.CopyFromScreen(mousepos.X, mousepos.Y, 0, 0, sz)
        memGraphics.Dispose()
        graph1.Dispose()
        PD = New System.Drawing.Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD
        PPD.UseEXDialog = True
        If PPD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PD.Print()
        End If
        PD.Dispose()
        memImage.Dispose()
    End Sub

    Private Sub btnCls_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCls.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reassignment is only allowed on a writable recipe. After the modal dialog closes, the grid
    ''' reload is left to the next timer tick.
    ''' </summary>
    Private Sub btnAsEq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAsEq.Click
        If msDBType <> "Recipe" Or mbReadOnly Then
            MsgBox("Equipment may only be reassigned on Recipes.")
        Else
            Dim oAssign As New frmAsgnEq(msDBName, "Recipe", moErrLog)
            oAssign.ShowDialog()
            mbRefLpsFlag = True
        End If
    End Sub
End Class
