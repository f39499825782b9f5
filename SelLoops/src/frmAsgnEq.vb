Option Explicit On

Imports DbSetup
Imports NbsEventLogger
Imports OPCDA.NET
Imports OPC.Common.ComApi

''' <summary>
''' Windows form that maps one recipe's hardware loops to OPC items. The grid holds the recipe's
''' loops and the tree browses servers. A double-click or a drop on the grid writes equipment,
''' server and tag paths into the first matching unassigned row. Rows assigned this way turn pale
''' green, and only those rows are written back when the form closes.
''' </summary>
Public Class frmAsgnEq

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Raised from FormClosing with the text "Loops Closing" and the recipe name in BatchName,
    ''' after the assignments have been saved.
    ''' </summary>
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

    ''' <summary>
    ''' Recipe name passed by the caller; used to find the recipe row by exact name and sent back to
    ''' the parent in the closing notification.
    ''' </summary>
    Dim msDBName As String
    ''' <summary>
    ''' Only "Recipe" is handled: FillLoopsGrid does nothing for other values, and Load looks up the
    ''' recipe only for this value.
    ''' </summary>
    Dim msDBType As String
    Dim moDb As DbSetup.DatabaseSetup
    Dim moErrLog As NbsEventLogger.NBSEventLogger = Nothing
    ''' <summary>
    ''' The single OPC connection the form holds. Every browse disconnects it before connecting to
    ''' the next server, so at most one server is connected at a time, and FormClosing disconnects
    ''' whatever is left.
    ''' </summary>
    Dim moOPC As OpcServer
    ''' <summary>
    ''' Rebuilt on each browse from moOPC. The tree view also uses its ImageList, and the image
    ''' indices set on server, computer and loop nodes index into that list.
    ''' </summary>
    Dim moItemTree As BrowseTree
    ''' <summary>
    ''' Node under the mouse at the last MouseDown, or Nothing when that node is a root, computer or
    ''' server node. Double-click, drag start and drop all act on this node rather than on the
    ''' dragged data.
    ''' </summary>
    Dim moDragNode As TreeNode

    Dim msOPCServers As String
    Dim msNoItems As String
    Dim msBrowsing As String

    ''' <summary>
    ''' Set once in Load from the recipe name; it is 0 when the recipe is not found or the lookup
    ''' throws. Used to load loops and equipment, and stamped on new equipment records.
    ''' </summary>
    Dim miRecipeID As Integer

    ''' <summary>
    ''' Set on every MouseDown from whether the clicked node's server is listed in
    ''' NBSServerList.txt. SelectEquipment reads it to choose between NBS tag naming and third-party
    ''' mapping.
    ''' </summary>
    Private mbNBSServer As Boolean = False
    ''' <summary>
    ''' Set when the loaded loops table has more than 16 columns; FillLoopsGrid then also hides the
    ''' extended tag and Unused columns.
    ''' </summary>
    Private mbHasNewColumns As Boolean = False

    ''' <summary>
    ''' The caller passes the recipe name, its type and a logger that may be Nothing; every log call
    ''' below checks for Nothing first.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ErrLog As NbsEventLogger.NBSEventLogger)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        ' Anything other than a recipe is refused with a message at construction; Load closes it.
        If msDBType <> "Recipe" Then
            MsgBox("Assign equipment services are only available for recipes")
        End If

    End Sub
#End Region

    Private Sub frmAsgnEq_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saving runs on every close, whether from the button, the window frame or the close in
        ' Load. Only rows marked pale green in this session are written, so closing without
        ' assignments writes nothing.
        SaveLoopAssignments()

        Dim NewWinFormEvent As New ChildFormEventArgs("Loops Closing")
        NewWinFormEvent.BatchName = msDBName
        RaiseEvent ParentNotify(Me, NewWinFormEvent)

        ' Disconnect failures are swallowed so that an unreachable server cannot stop the form
        ' from closing.
        If Not moOPC Is Nothing Then
            Try
                moOPC.Disconnect()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. The database helper must exist before the recipe ID is looked up, and
    ''' the ID must be set before FillLoopsGrid loads loops for it. Server browsing comes last and
    ''' manages the wait cursor itself.
    ''' </summary>
    Private Sub frmAsgnEq_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LocalizeForm()
        GroupBox1.Text = msBrowsing

        moDb = New DatabaseSetup(moErrLog)
        If moDb Is Nothing Then
            MsgBox("Create DBsetup failed")
        End If

        If msDBType = "Recipe" Then
            miRecipeID = GetRecipeID()
            ' A recipe already used in a batch cannot be remapped, so the form closes after the
            ' message.
            If GetRecipeInUse() = True Then
                MsgBox("Equipment cannot be re-assigned for a recipe that is in use.")
                Me.Close()
                Exit Sub
            End If
        Else
            Me.Close()
            Exit Sub
        End If

        Call FillLoopsGrid()
        BrowseServers()
        ' The form's auto-scaling can move the button again after Resize has placed it.
        frmAsgnEq_Resize(Me, e)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps the Save and Close button 150 pixels in from the right edge and 55 up from the bottom
    ''' of the window as it is resized.
    ''' </summary>
    Private Sub frmAsgnEq_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        btnClose.Left = Me.Width - 150
        btnClose.Top = Me.Height - 55
    End Sub

    Private Sub LocalizeForm()
        Dim RM As New Resources.ResourceManager("SelLoops.LangStrings", GetType(frmSelLoops).Assembly)
        Try
            msOPCServers = RM.GetString("strServerGrpBx")
            msBrowsing = RM.GetString("strBrowsing")
            msNoItems = RM.GetString("strNoItems")
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.LocalizeForm - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads every recipe row and returns the ID of the first row whose name equals msDBName. It
    ''' returns 0 both when no name matches, after a message and a log entry, and when the read
    ''' throws, so a caller sees the same value in both cases.
    ''' </summary>
    Private Function GetRecipeID() As Integer

        Try
            Dim alRec As New ArrayList
            Dim recRec As DbSetup.Recipe
            Dim CurRec As Integer
            Dim oInfo As SqlInformation
            oInfo = moDb.GetDb(alRec, "RecipeDatabase", "Recipe")
            For CurRec = 0 To alRec.Count - 1
                recRec = DirectCast(alRec(CurRec), Recipe)
                If recRec.RecipeName = msDBName Then
                    Return Convert.ToInt32(recRec.RecipeID)
                End If
            Next CurRec
            MsgBox("Could Not find the specified recipe")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Could not find specied recipe")
            End If
            Return 0

        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.GetRecipeID - " & ex.ToString)
            End If
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns UsedInBatch for the first recipe named msDBName. When no recipe matches, the loop
    ''' ends without a Return and the function yields its default False. A read error also yields
    ''' False, so in both cases the form stays open for editing.
    ''' </summary>
    Private Function GetRecipeInUse() As Boolean

        Try
            Dim alRec As New ArrayList
            Dim recRec As DbSetup.Recipe
            Dim CurRec As Integer
            Dim oInfo As SqlInformation
            oInfo = moDb.GetDb(alRec, "RecipeDatabase", "Recipe")
            For CurRec = 0 To alRec.Count - 1
                recRec = DirectCast(alRec(CurRec), Recipe)
                If recRec.RecipeName = msDBName Then
                    Return recRec.UsedInBatch
                End If
            Next CurRec

        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.GetRecipeInUse - " & ex.ToString)
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the grid from the database in three guarded stages: load and filter the recipe's
    ''' loops, configure the columns, then colour the rows. Each stage has its own Try, so a failed
    ''' load still lets the column stage run. Clear Assignments also calls this method, which is why
    ''' it drops the old source and columns first: unsaved pale-green assignments are discarded and
    ''' rows go back to pink.
    ''' </summary>
    Private Sub FillLoopsGrid()
        If msDBType <> "Recipe" Then
            Exit Sub
        End If
        If moDb Is Nothing = False Then

            With dgvLoops
                Try
                    .DataSource = Nothing
                    .Columns.Clear()
                    Dim dtLoops As New DataTable
                    Dim oLpInfo As SqlInformation
                    oLpInfo = moDb.GetDb(miRecipeID, dtLoops, "RecipeDatabase", "Loops")
                    ' More than 16 columns is taken to mean that the table carries the extended
                    ' tag and Unused columns hidden below.
                    If dtLoops.Columns.Count > 16 Then
                        mbHasNewColumns = True
                    End If
                    ' Only loops already linked to equipment are listed.
                    dtLoops = ShowOnlyHdwLoops(dtLoops)
                    .DataSource = dtLoops
                Catch ex As Exception
                    If Not moErrLog Is Nothing Then
                        moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                            "Error in frmSelLoop.RefreshloopsGrid set datasource - " & ex.ToString)
                    End If
                End Try

                Try
                    Dim iCol As Integer
                    ' Every column starts read-only at width 86; only LoopName and AliasName are
                    ' opened for editing below.
                    For iCol = 0 To .Columns.Count - 1
                        'size the columns
                        .Columns(iCol).Width = 86
                        .Columns(iCol).ReadOnly = True
                    Next iCol
                    ' Hidden columns stay bound, so the assignment methods and SaveLoopAssignments
                    ' can still read and write their cells by name.
                    .Columns("LoopID").Visible = False
                    .Columns("UserName").Visible = False
                    .Columns("EquipmentID").Visible = False
                    .Columns("OPCServerTagIDPV").Visible = False
                    .Columns("OPCServerTagIDSP").Visible = False
                    .Columns("OPCServerTagIDOUT").Visible = False
                    .Columns("OPCServerTagIDUNITS").Visible = False
                    .Columns("OPCServerTagIDMODE").Visible = False
                    .Columns("InitialSetpoint").Visible = False
                    .Columns("InActive").Visible = False
                    .Columns("LoopShutdown").Visible = False
                    .Columns("LoopShutdownable").Visible = False
                    If mbHasNewColumns = True Then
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
                    .Columns("RecipeID").Visible = False
                    .Columns("LoopName").ReadOnly = False
                    .Columns("AliasName").ReadOnly = False
                    ' These two unbound columns start empty on every fill. The assignment methods
                    ' take only rows whose Equipment cell is empty, so each row can be assigned
                    ' once until the grid is refilled.
                    .Columns.Add("OPCServer", "OPC Server")
                    .Columns("OPCServer").Width = 86
                    .Columns("OPCServer").ReadOnly = True
                    .Columns.Add("Equipment", "Equipment")
                    .Columns("Equipment").Width = 86
                    .Columns("Equipment").ReadOnly = True
                Catch ex As Exception
                    MsgBox(ex.ToString)
                    If Not moErrLog Is Nothing Then
                        moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                        "Error in frmSelLoop.RefreshloopsGrid set columns - " & ex.ToString)
                    End If
                End Try

                ' Colours every row that has a loop name pink, meaning not yet assigned in this
                ' session. An error on a row is logged and the next row is still coloured.
                Dim dRow As DataGridViewRow
                For Each dRow In .Rows
                    Try
                        If dRow.Cells("LoopName").Value <> "" Then
                            Dim sName As String = CStr(dRow.Cells("LoopName").Value)
                            ' Resets an alias built from this loop name back to its stem; for
                            ' example, loop TIC1 with alias TIC1_Ctl becomes TIC1_. The assignment
                            ' methods look for that trailing underscore before rebuilding the
                            ' alias from the new controller.
                            If InStr(CStr(dRow.Cells("AliasName").Value), sName & "_") > 0 Then
                                dRow.Cells("AliasName").Value = sName & "_"
                            End If
                            dRow.Cells("LoopName").Style.BackColor = Color.Pink
                            dRow.Cells("Equipment").Style.BackColor = Color.Pink
                            dRow.Cells("OPCServer").Style.BackColor = Color.Pink
                            dRow.Cells("AliasName").Style.BackColor = Color.Pink
                        End If
                    Catch ex As Exception
                        If Not moErrLog Is Nothing Then
                            moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                                "Error in frmSelLoop.RefreshloopsGrid mark rows - " & ex.ToString)
                        End If
                    End Try
                Next

            End With 'dgvLoops

        End If 'Not moDB Is Nothing
    End Sub

    ''' <summary>
    ''' Builds a table with InTbl's schema and no rows (Copy, then Clear), then imports only the
    ''' rows that pass the filter. No matches return the empty table. An exception returns Nothing,
    ''' which leaves the grid unbound.
    ''' </summary>
    Private Function ShowOnlyHdwLoops(ByVal InTbl As DataTable) As DataTable

        Try
            Dim dtReturn As DataTable
            Dim dRows As DataRow()
            dtReturn = InTbl.Copy
            dtReturn.Clear()
            ' Keeps rows whose EquipmentID is set and compares greater than '0'.
            dRows = InTbl.Select("EquipmentID IS NOT NULL And EquipmentID > '0'")
            If dRows.Length > 0 Then
                Dim iRow As Integer
                For iRow = 0 To dRows.Length - 1
                    dtReturn.ImportRow(dRows(iRow))
                Next iRow
            End If
            Return dtReturn

        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.ShowOnlyhdwLoops - " & ex.ToString)
            End If
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Fills the tree with a "Local Servers" root holding every OPC server on this machine and a
    ''' "Network Servers" root holding every computer found on the network. Each child gets a
    ''' placeholder node so that it shows an expand sign; the real contents are fetched in
    ''' tvOPC_AfterExpand. An exception skips the remaining steps, but the cursor is restored and
    ''' the local root expanded either way.
    ''' </summary>
    Private Sub BrowseServers()
        Dim opcBrowser As OPC.OpcServerBrowser = New OPC.OpcServerBrowser
        Dim StrList() As String = Nothing
        Me.Cursor = Cursors.WaitCursor
        Try
            ' because of DCOM marshalling of string array some times only 
            ' half the servers appear in the first call to GetServerList. 
            opcBrowser.GetServerList(StrList)
            System.Threading.Thread.Sleep(100)
            opcBrowser.GetServerList(StrList)
            ' Sorted so that servers appear alphabetically; StrList(0) below is then the first
            ' name in that order.
            Array.Sort(StrList)
            ' This root must be node 0. The expand call at the end relies on its position, and the
            ' path tests in AfterExpand and the path parsers rely on its exact text.
            tvOPC.Nodes.Add("Local Servers")

            Dim i As Int32
            Dim Node As TreeNode
            For i = 0 To UBound(StrList)
                Node = tvOPC.Nodes(0).Nodes.Add(StrList(i))
                Node.ImageIndex = 11
                Node.SelectedImageIndex = 11

                'Need a dummy sub node to add + sign to allow node to be expanded.
                Node.Nodes.Add(msNoItems)
            Next
            ' Connects to the first server in the sorted list so that a BrowseTree exists and its
            ' ImageList can be given to the tree view.
            moOPC = New OpcServer
            If StrList.Length > 0 Then moOPC.Connect(StrList(0))
            moItemTree = New BrowseTree(moOPC)
            tvOPC.ImageList = moItemTree.ImageList

            Dim Node2 As TreeNode = tvOPC.Nodes.Add("Network Servers")
            ' Computer nodes get the same placeholder child; expanding one lists that machine's
            ' servers.
            Dim strNetComputerList() As String = OPC.Common.ComApi.EnumComputers
            For i = 0 To UBound(strNetComputerList)
                Node = Node2.Nodes.Add(strNetComputerList(i))
                Node.ImageIndex = 16
                Node.SelectedImageIndex = 16
                Node.Nodes.Add(msNoItems)
            Next
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseServers - " & ex.ToString)
            End If
        End Try
        Me.Cursor = Cursors.Arrow
        If tvOPC.Nodes.Count > 0 Then tvOPC.Nodes(0).Expand()
        GroupBox1.Text = msOPCServers
    End Sub

    ''' <summary>
    ''' Routes an expansion by the node's full path, which the TreeView joins with backslashes. A
    ''' direct child of Local Servers is browsed as an NBS or third-party server. A direct child of
    ''' Network Servers is a computer whose servers are listed. A node two levels under Network
    ''' Servers is a remote server. Deeper nodes match none of these tests, so expanding them does
    ''' nothing. Expanding a server again browses it again and replaces its children.
    ''' </summary>
    Private Sub tvOPC_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvOPC.AfterExpand
        If e.Node Is Nothing = True Then Exit Sub
        Dim sName As String = e.Node.Text
        If e.Node.FullPath = "Local Servers\" & sName Then
            If IsNBSServer(sName) Then
                BrowseNBSServer(sName, e.Node)
            Else
                BrowseOPCServer(sName, e.Node)
            End If
        ElseIf e.Node.FullPath = "Network Servers\" & sName Then
            Try
                Dim opcBrowser As OPC.OpcServerBrowser = New OPC.OpcServerBrowser(sName)
                Dim StrList() As String = Nothing
                opcBrowser.GetServerList(StrList)
                Array.Sort(StrList)
                e.Node.Nodes.Clear()
                Dim i As Int32
                Dim Node As TreeNode
                For i = 0 To UBound(StrList)
                    Node = e.Node.Nodes.Add(StrList(i))
                    Node.ImageIndex = 11
                    Node.SelectedImageIndex = 11

                    'Need a dummy sub node to add + sign to allow node to be expanded.
                    Node.Nodes.Add(msNoItems)
                Next
            Catch ex As Exception
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                        "Error in frmSelLoop.tvOPC_AfterExpand network servers - " & ex.ToString)
                End If
            End Try
        ElseIf Strings.Left(e.Node.FullPath, 16) = "Network Servers\" Then
            Dim ParentNode As TreeNode = e.Node.Parent
            If ParentNode Is Nothing = False Then
                ' Only a server whose parent is a computer node is browsed; the parent's text is
                ' the machine name.
                If ParentNode.FullPath = "Network Servers\" & ParentNode.Text Then
                    BrowseNetServer(ParentNode.Text, sName, e.Node)
                End If
            End If
        End If
    End Sub

#Region " Dragging "

    ''' <summary>
    ''' Acts on the node captured by the MouseDown that precedes the double-click. Root, computer
    ''' and server nodes leave moDragNode as Nothing and are therefore ignored.
    ''' </summary>
    Private Sub tvOPC_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvOPC.DoubleClick
        If moDragNode Is Nothing = False Then
            SelectEquipment(moDragNode)
        End If
    End Sub


    ''' <summary>
    ''' Starts a drag only for a leaf item, or for a node whose parent is an NBS server, which is a
    ''' controller together with its loops. The FullPath text only has to satisfy DragEnter; the
    ''' drop handler uses moDragNode. moDragNode is set only for nodes below a server, so Parent is
    ''' never Nothing here.
    ''' </summary>
    Private Sub tvOPC_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvOPC.ItemDrag
        If moDragNode Is Nothing = False Then
            If moDragNode.GetNodeCount(False) = 0 Then
                'this is a device
                DoDragDrop(moDragNode.FullPath, DragDropEffects.Copy)
            ElseIf IsNBSServer(moDragNode.Parent.Text) Then
                'this is a NBS loop
                DoDragDrop(moDragNode.FullPath, DragDropEffects.Copy)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the node under the cursor and selects it, then compares the server part of its path
    ''' with the end of the path. A server node's path ends with its own server name. Roots and
    ''' computer nodes yield an empty server name, which every path ends with. All three therefore
    ''' clear moDragNode. For example, "Network Servers\PC1\Srv1" gives server "PC1\Srv1" and is
    ''' cleared, while "Network Servers\PC1\Srv1\Dev" keeps the node.
    ''' </summary>
    Private Sub tvOPC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvOPC.MouseDown
        Dim pDrag As Point
        Dim sServer As String
        Try
            pDrag.X = e.X
            pDrag.Y = e.Y
            moDragNode = tvOPC.GetNodeAt(pDrag)
            tvOPC.SelectedNode = moDragNode
            Dim sPath As String = moDragNode.FullPath
            sServer = GetServerFromFullPath(sPath)
            Dim sLen As Integer = Len(sServer)
            If Strings.Right(sPath, sLen) = sServer Then
                moDragNode = Nothing
            End If
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.tvOPCMouseDown - " & ex.ToString)
            End If
            ' After a failure the server name is empty, which IsNBSServer treats as not NBS.
            sServer = ""
        End Try
        If IsNBSServer(sServer) Then
            mbNBSServer = True
        Else
            mbNBSServer = False
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A server counts as NBS when its name occurs anywhere in NBSServerList.txt in the application
    ''' folder, compared in upper case, so "srv1" matches a listed "SRV1". Empty names and names
    ''' containing a backslash return False without reading the file; that covers every network
    ''' server name built by GetServerFromFullPath. A missing or unreadable file is logged and gives
    ''' False. The file is read again on every call.
    ''' </summary>
    Private Function IsNBSServer(ByVal Servername As String) As Boolean
        Try
            If Servername = "" Then
                Return False
            End If
            If InStr(Servername, "\") > 0 Then
                Return False
            End If
            Dim sPath As String = Application.StartupPath
            Dim srList As New System.IO.StreamReader(sPath & "\NBSServerList.txt")
            Dim sList As String = UCase(srList.ReadToEnd)
            srList.Close()
            If InStr(sList, UCase(Servername)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.IsNBSServer - " & ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the shared connection with one to a local server and fills Node with the server's
    ''' full browse tree. Each failing step (connect, GetStatus, CreateTree) shows the HRESULT, logs
    ''' it and exits; the first two also drop moOPC. The node's children, placeholder included, are
    ''' cleared only after the status check passes, so a failed connection leaves the placeholder in
    ''' place.
    ''' </summary>
    Private Sub BrowseOPCServer(ByVal Server As String, ByVal Node As TreeNode)
        Dim status As OPCDA.SERVERSTATUS = Nothing
        Dim hr As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Dropping the old connection first keeps at most one server connected. A failing
            ' disconnect is logged and the new connection is still attempted.
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseOPCServer disconnecting - " & ex.ToString)
            End If
        End Try

        Try
            moOPC = New OpcServer
            hr = moOPC.Connect(Server)
            If (OPC.HRESULTS.Failed(hr)) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & hr.ToString & " at connection to server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                "Error in frmSelLoop.BrowseOPCServer - " & hr.ToString)
                End If
                moOPC = Nothing
                Exit Sub
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(ex.Message, , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseOPCServer connecting - " & ex.ToString)
            End If
            moOPC = Nothing
            Exit Sub
        End Try

        ' GetStatus serves only as a check that the server answers before browsing; the returned
        ' status is not used.
        hr = moOPC.GetStatus(status)
        If (OPC.HRESULTS.Failed(hr)) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & hr.ToString & " at GetStatus.", , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
            "Error in frmSelLoop.BrowseOPCServer get status - " & hr.ToString)
            End If
            Try
                moOPC.Disconnect()
            Catch ex As Exception
            End Try
            moOPC = Nothing
            Exit Sub
        End If

        Try
            Node.Nodes.Clear()
            moItemTree = New BrowseTree(moOPC)
            hr = moItemTree.CreateTree()
            If (OPC.HRESULTS.Failed(hr)) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & hr.ToString & " at browsing the server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                "Error in frmSelLoop.BrowseOPCServer refresh tree - " & hr.ToString)
                End If
                Exit Sub
            End If

            'put items in the tree
            If moItemTree.Root Is Nothing = False Then
                ' The BrowseTree's top-level nodes are added directly, so the items under the
                ' server keep the server's own hierarchy.
                Node.Nodes.AddRange(moItemTree.Root)
            End If

        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseOPCServer refresh tree - " & ex.ToString)
            End If
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Same sequence as BrowseOPCServer, but it connects to Server on the remote computer Machine
    ''' and uses its own message caption and log text.
    ''' </summary>
    Private Sub BrowseNetServer(ByVal Machine As String, ByVal Server As String, ByVal Node As TreeNode)
        Dim status As OPCDA.SERVERSTATUS = Nothing
        Dim hr As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseNetServer disconnecting - " & ex.ToString)
            End If
        End Try

        Try
            moOPC = New OpcServer
            hr = moOPC.Connect(Machine, Server)
            If (OPC.HRESULTS.Failed(hr)) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & hr.ToString & " at connection to server.", , "NBS net OPC Browser")
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                "Error in frmSelLoop.BrowseNetServer - " & hr.ToString)
                End If
                moOPC = Nothing
                Exit Sub
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(ex.Message, , "NBS net OPC Browser")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseNetServer connecting - " & ex.ToString)
            End If
            moOPC = Nothing
            Exit Sub
        End Try

        hr = moOPC.GetStatus(status)
        If (OPC.HRESULTS.Failed(hr)) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & hr.ToString & " at GetStatus.", , "NBS net OPC Browser")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
            "Error in frmSelLoop.BrowseNetServer get status - " & hr.ToString)
            End If
            moOPC = Nothing
            Exit Sub
        End If

        Try
            Node.Nodes.Clear()
            moItemTree = New BrowseTree(moOPC)
            hr = moItemTree.CreateTree()
            If (OPC.HRESULTS.Failed(hr)) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & hr.ToString & " at browsing the server.", , "NBS net OPC Browser")
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                "Error in frmSelLoop.BrowseNetServer refresh tree - " & hr.ToString)
                End If
                Exit Sub
            End If

            'put items in the tree
            If moItemTree.Root Is Nothing = False Then
                Node.Nodes.AddRange(moItemTree.Root)
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseNetServer refresh tree - " & ex.ToString)
            End If
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Same connect and status sequence as BrowseOPCServer, but it copies only two levels of the
    ''' browse tree. Each top-level node becomes a controller node, and each of its children that
    ''' has children of its own becomes a loop node with no children. Loop nodes are therefore
    ''' leaves, which tvOPC_ItemDrag can drag. A controller node can be dragged because its parent
    ''' is an NBS server.
    ''' </summary>
    Private Sub BrowseNBSServer(ByVal Server As String, ByVal Node As TreeNode)
        Dim status As OPCDA.SERVERSTATUS = Nothing
        Dim hr As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseNBSServer disconnecting - " & ex.ToString)
            End If
        End Try

        Try
            moOPC = New OpcServer
            hr = moOPC.Connect(Server)
            If (OPC.HRESULTS.Failed(hr)) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & hr.ToString & " at connection to server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                "Error in frmSelLoop.BrowseNBSServer connecting - " & hr.ToString)
                End If
                moOPC = Nothing
                Exit Sub
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(ex.Message, , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseNBSServer connecting - " & ex.ToString)
            End If
            moOPC = Nothing
            Exit Sub
        End Try

        hr = moOPC.GetStatus(status)
        If (OPC.HRESULTS.Failed(hr)) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & hr.ToString & " at GetStatus.", , "NBS OPC Browser")
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
            "Error in frmSelLoop.BrowseNBSServer get status - " & hr.ToString)
            End If
            moOPC = Nothing
            Exit Sub
        End If

        Try
            Node.Nodes.Clear()
            moItemTree = New BrowseTree(moOPC)
            hr = moItemTree.CreateTree()
            If (OPC.HRESULTS.Failed(hr)) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & hr.ToString & " at browsing the server.", , "NBS OPC Browser")
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                "Error in frmSelLoop.BrowseNBSServer refresh tree - " & hr.ToString)
                End If
                Exit Sub
            End If

            'put items in the tree
            If moItemTree.Root Is Nothing = False Then
                Dim Top As TreeNode, Bottom As TreeNode
                Dim NodeArray As TreeNode()
                NodeArray = moItemTree.Root
                For Each Top In NodeArray
                    Dim node2 As TreeNode = Node.Nodes.Add(Top.Text)
                    For Each Bottom In Top.Nodes
                        ' Children without children of their own are left out, so only branches
                        ' appear as loops.
                        If Bottom.Nodes.Count > 0 Then
                            Dim node3 As TreeNode = node2.Nodes.Add(Bottom.Text)
                            node3.ImageIndex = 24
                            node3.SelectedImageIndex = 28
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.BrowseNBSServer refresh tree - " & ex.ToString)
            End If
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

    ''' <summary>
    ''' Returns the server part of a tree path. For "Local Servers\Srv1\Dev\Loop", the 14-character
    ''' prefix is cut to leave "Srv1\Dev\Loop", and the text before the first backslash, "Srv1", is
    ''' returned. For "Network Servers\PC1\Srv1\Dev", the 16-character prefix is cut and the result
    ''' is "PC1\Srv1", machine and server joined. A bare computer node, a root node or any other
    ''' path gives an empty string.
    ''' </summary>
    Private Function GetServerFromFullPath(ByVal Path As String) As String

        Dim sFoundServer As String = ""
        Dim sComputerName As String = ""
        Dim sTest As String = Path
        Try
            'Strp out everything before the Server name.
            'Local Servers\, Network Servers\ComputerName\
            If InStr(sTest, "Local Servers\") = 1 Then
                sTest = Strings.Right(sTest, Len(sTest) - 14)
                Dim iPos As Integer = InStr(sTest, "\")
                ' With no further backslash the path is the server node itself, so the whole
                ' remainder is the server name.
                If iPos > 1 Then
                    sFoundServer = Strings.Left(sTest, iPos - 1)
                Else
                    sFoundServer = sTest
                End If
            ElseIf InStr(sTest, "Network Servers\") = 1 Then
                sTest = Strings.Right(sTest, Len(sTest) - 16)
                Dim iPos As Integer = InStr(sTest, "\")
                If iPos > 1 Then
                    sComputerName = Strings.Left(sTest, iPos - 1)
                    sTest = Strings.Right(sTest, Len(sTest) - iPos)
                    iPos = InStr(sTest, "\")
                    If iPos > 1 Then
                        sFoundServer = Strings.Left(sTest, iPos - 1)
                        sFoundServer = sComputerName & "\" & sFoundServer
                    Else
                        sFoundServer = sComputerName & "\" & sTest
                    End If
                Else
                    sFoundServer = ""
                End If
            End If
            Return sFoundServer
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.GetServerFromFullPath - " & ex.ToString)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns the node into an assignment by splitting the item part of its path at the first
    ''' backslash: "Dev\FIC1.PV" gives equipment "Dev" and loop "FIC1.PV". The equipment row is
    ''' found or created first, and a result of -1 stops the assignment. With no backslash, the item
    ''' is a controller on an NBS server and each of its child loops is assigned in turn. Items
    ''' without a backslash from other servers do nothing.
    ''' </summary>
    Private Sub SelectEquipment(ByVal Node As TreeNode)
        Dim sFullPath As String = Node.FullPath
        Dim sServer As String = GetServerFromFullPath(sFullPath)
        Dim sItem As String = GetItemFromFullPath(sFullPath)
        Dim sEquipment As String
        Dim sLoop As String
        Dim iPos As Integer = InStr(sItem, "\")
        If iPos > 1 Then
            'this is a generic trunk device
            sEquipment = Strings.Left(sItem, iPos - 1)
            sLoop = Strings.Right(sItem, Len(sItem) - iPos)
            Dim iEqID As Integer = AddEquipToTable(sEquipment, sServer)
            If iEqID >= 0 Then
                ' mbNBSServer comes from the last MouseDown, which is the click that selected this
                ' node.
                If mbNBSServer = True Then
                    ChangeNBSEquipment(sServer, sLoop, sEquipment, iEqID)
                Else
                    ' Third-party items are assigned only from leaf nodes, which carry the actual
                    ' tags.
                    If Node.GetNodeCount(True) = 0 Then
                        Change3PEquipment(sServer, sLoop, sEquipment, iEqID)
                    End If
                End If
            End If
        Else
            'this is a NBS server
            If mbNBSServer = True Then
                Dim iEqID As Integer = AddEquipToTable(sItem, sServer)
                If iEqID >= 0 Then
                    For Each LpNode As TreeNode In Node.Nodes
                        ChangeNBSEquipment(sServer, LpNode.Text, sItem, iEqID)
                    Next LpNode
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigns the first row whose LoopName equals LpName and whose Equipment cell is empty; rows
    ''' already assigned in this session are skipped. Tag paths are built as Equipment.Loop.Suffix,
    ''' so equipment "Ctl_3" and loop "TIC1" give "Ctl_3.TIC1.PV" through "Ctl_3.TIC1.Primary".
    ''' The pale-green colour marks the row for SaveLoopAssignments.
    ''' </summary>
    Private Sub ChangeNBSEquipment(ByVal Server As String, ByVal LpName As String, ByVal Equipment As String, ByVal EqID As Integer)
        Dim iLp As Integer
        For iLp = 0 To dgvLoops.RowCount - 1
            If dgvLoops.Rows(iLp).Cells("LoopName").Value = LpName And _
                    dgvLoops.Rows(iLp).Cells("Equipment").Value = Nothing Then
                dgvLoops.Rows(iLp).Cells("OPCServer").Value = Server
                dgvLoops.Rows(iLp).Cells("Equipment").Value = Equipment
                dgvLoops.Rows(iLp).Cells("EquipmentID").Value = EqID

                dgvLoops.Rows(iLp).Cells("OPCServerTagIDPV").Value = Equipment & "." & LpName & ".PV"
                dgvLoops.Rows(iLp).Cells("OPCServerTagIDSP").Value = Equipment & "." & LpName & ".SP"
                dgvLoops.Rows(iLp).Cells("OPCServerTagIDOUT").Value = Equipment & "." & LpName & ".OU"
                dgvLoops.Rows(iLp).Cells("OPCServerTagIDMODE").Value = Equipment & "." & LpName & ".Mode"
                dgvLoops.Rows(iLp).Cells("OPCServerTagIDUNITS").Value = Equipment & "." & LpName & ".Units"

                If mbHasNewColumns Then
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDP").Value = Equipment & "." & LpName & ".PGain"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDI").Value = Equipment & "." & LpName & ".IGain"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDD").Value = Equipment & "." & LpName & ".DGain"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDDB").Value = Equipment & "." & LpName & ".DeadBand"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDCM").Value = Equipment & "." & LpName & ".CtrlMode"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDTotal").Value = Equipment & "." & LpName & ".Total"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDSPL").Value = Equipment & "." & LpName & ".SPLowLim"
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDSPH").Value = Equipment & "." & LpName & ".SPHighLim"
                    dgvLoops.Rows(iLp).Cells("Unused1").Value = Equipment & "." & LpName & ".Primary"
                End If

                ' Only an alias ending in "_", as left by FillLoopsGrid, is rebuilt: loop TIC1 on
                ' "Ctl_3" gets the alias "TIC1_3".
                If Strings.Right(dgvLoops.Rows(iLp).Cells("AliasName").Value, 1) = "_" Then
                    dgvLoops.Rows(iLp).Cells("AliasName").Value = LpName & "_" & _
                        GetControllerSuffix(Equipment)
                End If
                dgvLoops.Rows(iLp).Cells("LoopName").Style.BackColor = Color.PaleGreen
                dgvLoops.Rows(iLp).Cells("AliasName").Style.BackColor = Color.PaleGreen
                dgvLoops.Rows(iLp).Cells("Equipment").Style.BackColor = Color.PaleGreen
                dgvLoops.Rows(iLp).Cells("OPCServer").Style.BackColor = Color.PaleGreen
                Exit For
            End If
        Next iLp
    End Sub

    ''' <summary>
    ''' Maps one third-party tag. A tag not ending in .SP, .OU, .Units or .Mode is treated as the
    ''' PV. It goes to the first unassigned row whose loop name occurs within the tag followed by a
    ''' dot, a backslash or the tag's end, so row FIC10 does not take "FIC101.PV": tag "FIC101.PV"
    ''' on equipment "Dev" sets PV to "Dev.FIC101.PV" and clears the other four tags. A .SP, .OU,
    ''' .Units or .Mode tag fills its column only on a row already assigned to the same equipment
    ''' and server. The PV item must therefore be assigned first; otherwise nothing changes.
    ''' </summary>
    Private Sub Change3PEquipment(ByVal Server As String, ByVal LpName As String, ByVal Equipment As String, ByVal EqID As Integer)
        ' The tag with "\" read as "." and a closing dot, so a loop name matches only where a dot follows it.
        Dim sTagParts As String = Replace(LpName, "\", ".") & "."
        If Strings.Right(LpName, 3) <> ".SP" And Strings.Right(LpName, 3) <> ".OU" And _
                Strings.Right(LpName, 6) <> ".Units" And Strings.Right(LpName, 5) <> ".Mode" Then
            Dim iLp As Integer
            For iLp = 0 To dgvLoops.RowCount - 1
                If dgvLoops.Rows(iLp).Cells("LoopName").Value <> "" And _
                        InStr(sTagParts, CStr(dgvLoops.Rows(iLp).Cells("LoopName").Value) & ".") > 0 And _
                        dgvLoops.Rows(iLp).Cells("Equipment").Value = Nothing Then
                    dgvLoops.Rows(iLp).Cells("OPCServer").Value = Server
                    dgvLoops.Rows(iLp).Cells("Equipment").Value = Equipment
                    dgvLoops.Rows(iLp).Cells("EquipmentID").Value = EqID
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDPV").Value = Equipment & "." & LpName
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDSP").Value = ""
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDOUT").Value = ""
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDMODE").Value = ""
                    dgvLoops.Rows(iLp).Cells("OPCServerTagIDUNITS").Value = ""
                    ' The rebuilt alias uses the whole tag name, so "FIC101.PV" on "Dev" gives
                    ' "FIC101.PV_Dev".
                    If Strings.Right(dgvLoops.Rows(iLp).Cells("AliasName").Value, 1) = "_" Then
                        dgvLoops.Rows(iLp).Cells("AliasName").Value = LpName & "_" & _
                            GetControllerSuffix(Equipment)
                    End If
                    dgvLoops.Rows(iLp).Cells("LoopName").Style.BackColor = Color.PaleGreen
                    dgvLoops.Rows(iLp).Cells("AliasName").Style.BackColor = Color.PaleGreen
                    dgvLoops.Rows(iLp).Cells("Equipment").Style.BackColor = Color.PaleGreen
                    dgvLoops.Rows(iLp).Cells("OPCServer").Style.BackColor = Color.PaleGreen
                    Exit For
                End If
            Next iLp
        Else
            'process the other variables
            Dim iLp As Integer
            For iLp = 0 To dgvLoops.RowCount - 1
                Dim sName As String = CStr(dgvLoops.Rows(iLp).Cells("LoopName").Value)
                ' Requiring the same equipment and server ties this tag to the row that its PV
                ' item assigned.
                If InStr(sTagParts, sName & ".") > 0 And _
                    dgvLoops.Rows(iLp).Cells("Equipment").Value = Equipment And _
                        dgvLoops.Rows(iLp).Cells("OPCServer").Value = Server Then
                    If Strings.Right(LpName, 3) = ".SP" Then
                        dgvLoops.Rows(iLp).Cells("OPCServerTagIDSP").Value = Equipment & "." & LpName
                    ElseIf Strings.Right(LpName, 3) = ".OU" Then
                        dgvLoops.Rows(iLp).Cells("OPCServerTagIDOUT").Value = Equipment & "." & LpName
                    ElseIf Strings.Right(LpName, 5) = ".Mode" Then
                        dgvLoops.Rows(iLp).Cells("OPCServerTagIDMODE").Value = Equipment & "." & LpName
                    ElseIf Strings.Right(LpName, 6) = ".Units" Then
                        dgvLoops.Rows(iLp).Cells("OPCServerTagIDUNITS").Value = Equipment & "." & LpName
                    End If
                    Exit For
                End If
            Next iLp
        End If
    End Sub

    ''' <summary>
    ''' Returns everything after the server in a tree path: "Local Servers\Srv1\Dev\Loop" and
    ''' "Network Servers\PC1\Srv1\Dev\Loop" both give "Dev\Loop". The iPos &lt; Len tests require
    ''' text after each backslash, so a server or computer path gives an empty string.
    ''' </summary>
    Private Function GetItemFromFullPath(ByVal Path As String) As String
        Dim sEquipment As String = ""
        Dim sTest As String = Path
        Try
            'Strp out everything before the Equipment name.
            'Local Servers\Server\ItemPrefix...., Network Servers\Computer\Server\PrefixItem...
            If InStr(sTest, "Local Servers\") = 1 Then
                sTest = Strings.Right(sTest, Len(sTest) - 14)
                Dim iPos As Integer = InStr(sTest, "\")
                If iPos > 1 And iPos < Len(sTest) Then
                    sEquipment = Strings.Right(sTest, Len(sTest) - iPos)
                End If
            ElseIf InStr(sTest, "Network Servers\") = 1 Then
                sTest = Strings.Right(sTest, Len(sTest) - 16)
                Dim iPos As Integer = InStr(sTest, "\")
                If iPos > 1 And iPos < Len(sTest) Then
                    sTest = Strings.Right(sTest, Len(sTest) - iPos)
                    iPos = InStr(sTest, "\")
                    If iPos > 1 And iPos < Len(sTest) Then
                        sEquipment = Strings.Right(sTest, Len(sTest) - iPos)
                    End If
                End If
            End If
            Return sEquipment
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.GetItemFromFullPath - " & ex.ToString)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the EquipmentID for the name and server pair. When no such row exists, it first
    ''' inserts a new equipment record for the recipe, then reads the table again to get the ID the
    ''' database assigned. Quotes are doubled for the filter expression, so O'Hara becomes O''Hara.
    ''' It returns -1 when the row still cannot be found or any step throws, and SelectEquipment
    ''' then skips the assignment.
    ''' </summary>
    Private Function AddEquipToTable(ByVal Equipment As String, ByVal Server As String) As Integer
        Try
            Dim dtEq As New DataTable
            Dim oEqInfo As SqlInformation
            If msDBType = "Batch" Then
                oEqInfo = moDb.GetDb(dtEq, msDBName, "Equipment")
            Else
                oEqInfo = moDb.GetDb(miRecipeID, dtEq, "RecipeDatabase", "Equipment")
            End If
            Dim dRows As DataRow()
            dRows = dtEq.Select("EquipmentName = '" & Replace(Equipment, "'", "''") & "' And OPCServer = '" & Replace(Server, "'", "''") & "'")
            If dRows.Length = 0 Then
                Dim rec As DbSetup.Equipment
                rec = New DbSetup.Equipment
                rec.EquipmentName = Equipment
                rec.OPCServerName = Server
                rec.Description = "NBS Controller"
                rec.RecipeID = miRecipeID
                dtEq = New DataTable
                If msDBType = "Batch" Then
                    moDb.AddDb(rec, msDBName, "Equipment")
                    oEqInfo = moDb.GetDb(dtEq, msDBName, "Equipment")
                Else
                    moDb.AddDb(rec, "RecipeDatabase", "Equipment")
                    oEqInfo = moDb.GetDb(miRecipeID, dtEq, "RecipeDatabase", "Equipment")
                End If
                dRows = dtEq.Select("EquipmentName = '" & Replace(Equipment, "'", "''") & "' And OPCServer = '" & Replace(Server, "'", "''") & "'")
            End If
            ' Any non-zero length converts to True, so any match returns the first row's ID.
            If dRows.Length Then
                Return CInt(dRows(0)("EquipmentID"))
            Else
                Return -1
            End If

        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmSelLoop.AddEquipToTable - " & ex.ToString)
            End If
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the text after the first underscore, else after the first space, else the whole
    ''' name: "Ctl_3" gives "3", "Reactor B" gives "B", "A_B_C" gives "B_C" and "R1" gives "R1".
    ''' </summary>
    Private Function GetControllerSuffix(ByVal Controller As String) As String
        Dim iPos As Integer = InStr(Controller, "_")
        If iPos > 0 Then
            Return Strings.Right(Controller, Len(Controller) - iPos)
        Else
            iPos = InStr(Controller, " ")
            If iPos > 0 Then
                Return Strings.Right(Controller, Len(Controller) - iPos)
            Else
                Return Controller
            End If
        End If
    End Function

    ''' <summary>
    ''' Closing triggers FormClosing, which performs the save.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database, discarding every assignment made since the form opened.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Call FillLoopsGrid()
    End Sub

    ''' <summary>
    ''' The drop position is ignored: the assignment goes to the first matching row, whichever row
    ''' the item was dropped on.
    ''' </summary>
    Private Sub dgvLoops_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvLoops.DragDrop
        If moDragNode Is Nothing = False Then
            SelectEquipment(moDragNode)
        End If
    End Sub

    ''' <summary>
    ''' Accepts any text drag as a copy, which covers the path text that tvOPC_ItemDrag sends.
    ''' </summary>
    Private Sub dgvLoops_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvLoops.DragEnter
        Try
            Dim iData As IDataObject = e.Data
            If iData.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.EventLog, _
                    "Error in frmAsgnEq.DragEnterHandler - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes back every pale-green row with a stored LoopID above zero by updating the existing
    ''' loop record; no new loop records are created. All bound columns, hidden ones included, are
    ''' copied into the record, so unchanged values are written back as they were loaded. A failure
    ''' on one row is shown in a message box, and the loop moves on to the next row.
    ''' </summary>
    Private Sub SaveLoopAssignments()

        Dim iLp As Integer
        For iLp = 0 To dgvLoops.RowCount - 1
            If dgvLoops.Rows(iLp).Cells("LoopName").Style.BackColor = Color.PaleGreen Then
                'This Loop was Added
                If dgvLoops.Rows(iLp).Cells("LoopID").Value > 0 Then
                    'Edit existing record
                    Try
                        Dim rec As DbSetup.Loops
                        Dim SQLInfo As DbSetup.SqlInformation
                        rec = New DbSetup.Loops

                        rec.LoopID = CDec(dgvLoops.Rows(iLp).Cells("LoopID").Value)
                        rec.RecipeID = CDec(dgvLoops.Rows(iLp).Cells("RecipeID").Value)
                        rec.LoopName = CStr(dgvLoops.Rows(iLp).Cells("LoopName").Value)
                        rec.AliasName = CStr(dgvLoops.Rows(iLp).Cells("AliasName").Value)

                        ' Holds the ID the assignment methods wrote from AddEquipToTable,
                        ' converted to a nullable Decimal.
                        rec.EquipmentID = CType(dgvLoops.Rows(iLp).Cells("EquipmentID").Value, Decimal?)
                        rec.OPCServerTagMODE = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDMODE").Value)
                        rec.OPCServerTagOUT = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDOUT").Value)
                        rec.OPCServerTagPV = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDPV").Value)
                        rec.OPCServerTagSP = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDSP").Value)
                        rec.OPCServerTagUNITS = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDUNITS").Value)
                        If mbHasNewColumns Then
                            rec.OPCServerTagProp = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDP").Value)
                            rec.OPCServerTagIntegral = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDI").Value)
                            rec.OpcServerTagDerivative = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDD").Value)
                            rec.OPCServerTagDeadBand = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDDB").Value)
                            rec.OPCServerTagControlMode = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDCM").Value)
                            rec.OPCServerTagTotalizer = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDTotal").Value)
                            rec.OPCServerTagSPL = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDSPL").Value)
                            rec.OPCServerTagSPH = CStr(dgvLoops.Rows(iLp).Cells("OPCServerTagIDSPH").Value)
                            rec.Unused1 = CStr(dgvLoops.Rows(iLp).Cells("Unused1").Value)
                        End If
                        rec.InActive = CBool(dgvLoops.Rows(iLp).Cells("InActive").Value)
                        ' A null InitialSetpoint is left unset on the record rather than converted
                        ' from DBNull.
                        If Not IsDBNull(dgvLoops.Rows(iLp).Cells("InitialSetpoint").Value) Then
                            rec.InitialSetpoint = CSng(dgvLoops.Rows(iLp).Cells("InitialSetpoint").Value)
                        End If
                        rec.LoopShutdown = CBool(dgvLoops.Rows(iLp).Cells("LoopShutdown").Value)
                        rec.LoopShutdownable = CBool(dgvLoops.Rows(iLp).Cells("LoopShutdownable").Value)
                        rec.UserName = CStr(dgvLoops.Rows(iLp).Cells("UserName").Value)
                        SQLInfo = moDb.UpdateDb(rec, "RecipeDatabase", "Loops")
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                End If
            End If
        Next iLp

    End Sub


End Class
