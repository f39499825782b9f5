Public Class frmAsgnEq
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

    Private msDBName As String
    Private msDBType As String
    Private moDB As DbSetup.DatabaseSetup
    Private moErrLog As QuavovexEventLogger.QUAVOVEXEventLogger = Nothing
    Private moOPC As OPCDA.NET.OpcServer
    Private moItemTree As OPCDA.NET.BrowseTree
    Private moDragNode As TreeNode
    Private msOPCServers As String
    Private msNoItems As String
    Private msBrowsing As String
    Private miRecipeID As Integer
    Private mbQUAVOVEXServer As Boolean = False
    Private mbHasNewColumns As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ErrLog As QuavovexEventLogger.QUAVOVEXEventLogger)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLog
        ' Only the Recipe type is supported.
        If Not msDBType = "Recipe" Then
            MsgBox("Assign equipment services are only available for recipes")
            Exit Sub
        End If

    End Sub

#End Region

#Region "Form Event Handling"

    Private Sub frmAsgnEq_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saving runs on every close, before the parent is told. Only PaleGreen rows are written,
        ' so closing without making any assignment writes nothing.
        SaveLoopAssignments()
        ' Inform the parent form that the loops form is closing.
        Dim oChildArgs As New ChildFormEventArgs("Loops Closing")
        oChildArgs.BatchName = msDBName
        ' The parent receives "Loops Closing", with BatchName set to this database name, after the
        ' save.
        RaiseEvent ParentNotify(Me, oChildArgs)
        If Not moOPC Is Nothing Then
            Try
                ' Disconnect errors are ignored because the form is closing.
                moOPC.Disconnect()
            Catch ex As System.Exception

            End Try
        End If
    End Sub

    Private Sub frmAsgnEq_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not msDBType = "Recipe" Then
            Me.Close()
            Exit Sub
        End If
        GroupBox1.Text = msBrowsing
        moDB = New DbSetup.DatabaseSetup(moErrLog)
        If moDB Is Nothing Then
            MsgBox("Create DBsetup failed")
        End If
        If msDBType = "Recipe" Then
            miRecipeID = GetRecipeID()
            If GetRecipeInUse() Then
                MsgBox("Equipment cannot be re-assigned for a recipe that is in use.")
                Me.Close()
                Exit Sub
            End If
        End If
        FillLoopsGrid()
        BrowseServers()
        Me.Refresh()
    End Sub

    Private Sub frmAsgnEq_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the Save and Close button at a fixed offset from the form's bottom-right corner.
        btnClose.Left = Me.Width - 150
        btnClose.Top = Me.Height - 55
    End Sub

    Private Sub LocalizeForm()
        Dim rm As New System.Resources.ResourceManager("SelLoops.LangStrings", GetType(frmSelLoops).Assembly)

        Try
            msOPCServers = rm.GetString("strServerGrpBx")
            msBrowsing = rm.GetString("strBrowsing")
            msNoItems = rm.GetString("strNoItems")

        Catch ex As Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.LocalizeForm - " & _
                ex.ToString)
        End Try
    End Sub

#End Region

#Region " Recipe Retrieval Methods"

    ''' <summary>
    ''' Returns 0 when the recipe name is not found or the lookup fails, and the grid is then filled
    ''' for recipe ID 0.
    ''' </summary>
    Private Function GetRecipeID() As Integer
        Dim nRecipeID As Integer
        Try

            Dim RecArray As New ArrayList
            moDB.GetDb(RecArray, "RecipeDatabase", "Recipe")

            Dim oRecipe As DbSetup.Recipe
            Dim i As Integer
            For i = 0 To RecArray.Count - 1
                oRecipe = RecArray(i)
                If oRecipe.RecipeName = msDBName Then
                    nRecipeID = oRecipe.RecipeID
                    Return nRecipeID
                End If
            Next

            'If we get here, the we didn't find the specified recipe
            MsgBox("Could Not find the specified recipe")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Could not find specied recipe")
            Return 0
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.GetRecipeID - " & _
                    ex.ToString)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the recipe is not found, so an unknown recipe is treated as not in use.
    ''' </summary>
    Private Function GetRecipeInUse() As Boolean
        Try

            Dim RecArray As New ArrayList
            moDB.GetDb(RecArray, "RecipeDatabase", "Recipe")

            Dim oRecipe As DbSetup.Recipe
            Dim i As Integer
            For i = 0 To RecArray.Count - 1
                oRecipe = RecArray(i)
                If oRecipe.RecipeName = msDBName Then
                    Return oRecipe.UsedInBatch
                End If
            Next

        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.GetRecipeInUse - " & _
                    ex.ToString)
            Return False
        End Try
    End Function

#End Region

#Region "Loops Display Methods"
    Private Sub FillLoopsGrid()
        'Fill the grid with all the hardware loops
        'associated with the recipe.
        If msDBType = "Recipe" Then
            If Not moDB Is Nothing Then
                With dgvLoops
                    Try
                        .DataSource = Nothing
                        .Columns.Clear()
                        Dim tblmain As DataTable = New DataTable
                        moDB.GetDb(miRecipeID, tblmain, "RecipeDatabase", "Loops")
                        ' The extended tag columns exist only when the loops table has more than
                        ' 16 columns. The named lookups below would fail on the shorter table, so
                        ' these columns are hidden only when present.
                        If tblmain.Columns.Count > 16 Then mbHasNewColumns = True

                        ' populate main table datasource from the filtered datatable
                        tblmain = ShowOnlyHdwLoops(tblmain)
                        .DataSource = tblmain
                    Catch ex As System.Exception
                        If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.RefreshloopsGrid set datasource - " & _
                               ex.ToString)
                    End Try

                    Try
                        ' show or hide the correct columns.
                        Dim i As Integer
                        ' Every column starts read-only; only LoopName and AliasName are made
                        ' editable below.
                        For i = 0 To .Columns.Count - 1
                            .Columns(i).Width = 86
                            .Columns(i).ReadOnly = True
                        Next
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
                        'Additional tag columns
                        If mbHasNewColumns Then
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

                        ' OPCServer and Equipment are unbound grid columns, not part of the loops
                        ' table. Their values live only in the grid and are lost whenever the grid
                        ' is refilled. The assign methods treat an empty Equipment cell as not yet
                        ' assigned.
                        .Columns.Add("OPCServer", "OPC Server")
                        .Columns("OPCServer").Width = 86
                        .Columns("OPCServer").ReadOnly = True
                        .Columns.Add("Equipment", "Equipment")
                        .Columns("Equipment").Width = 86
                        .Columns("Equipment").ReadOnly = True
                    Catch ex As System.Exception
                        MsgBox(ex.ToString)
                        If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.RefreshloopsGrid set columns - " & _
                               ex.ToString)
                    End Try
                    Dim oGridRow As DataGridViewRow
                    For Each oGridRow In .Rows
                        Try
                            If oGridRow.Cells("LoopName").Value <> "" Then
                                Dim LoopVal As String = oGridRow.Cells("LoopName").Value
                                ' An alias containing "<LoopName>_" is cut back to that prefix,
                                ' and the trailing underscore marks it to be rebuilt on
                                ' assignment. Example: loop TIC1 with alias TIC1_A becomes TIC1_.
                                If InStr(oGridRow.Cells("AliasName").Value, LoopVal & "_") > 0 Then
                                    oGridRow.Cells("AliasName").Value = LoopVal & "_"
                                End If
                                ' Pink marks a named loop with no equipment assigned in this
                                ' session; assignment turns these cells PaleGreen.
                                oGridRow.Cells("LoopName").Style.BackColor = Color.Pink
                                oGridRow.Cells("Equipment").Style.BackColor = Color.Pink
                                oGridRow.Cells("OPCServer").Style.BackColor = Color.Pink
                                oGridRow.Cells("AliasName").Style.BackColor = Color.Pink
                            End If
                        Catch ex As System.Exception
                            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.RefreshloopsGrid mark rows - " & _
                               ex.ToString)
                        End Try
                    Next
                End With
            End If
        End If
    End Sub

    Private Function ShowOnlyHdwLoops(ByVal InTbl As DataTable) As DataTable
        Try
            ' Filter InTbl to only show hardware loops and not the files loops.
            Dim FilteredTbl As DataTable = InTbl.Copy
            FilteredTbl.Clear()

            'set the filter
            Dim FiltRows() As DataRow
            ' Keeps only rows whose EquipmentID is above zero; null or zero rows are dropped. The
            ' copy is cleared first, so the result keeps the schema but starts with no rows. On
            ' error Nothing is returned and the grid is left empty.
            FiltRows = InTbl.Select("EquipmentID IS NOT NULL And EquipmentID > '0'")

            'copy the filtered rows to a new table
            If FiltRows.Length > 0 Then
                Dim i As Integer
                For i = 0 To FiltRows.Length - 1
                    FilteredTbl.ImportRow(FiltRows(i))
                Next
            End If

            ' return the filtered table
            Return FilteredTbl
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.ShowOnlyhdwLoops - " & _
               ex.ToString)
            Return Nothing
        End Try
    End Function


#End Region

#Region "OPC Browse Methods"
    Private Sub BrowseServers()

        Dim myOPCBrowser As New OPC.OpcServerBrowser
        Dim arServers() As String = Nothing

        Me.Cursor = Cursors.WaitCursor

        Try ' to get the full list of OPC server names.
            Dim oNode As TreeNode
            ' to get the full list of OPC server names.
            myOPCBrowser.GetServerList(arServers)

            ' The server list is read a second time after a short pause, and the second result is
            ' the one used.
            Threading.Thread.Sleep(100)

            myOPCBrowser.GetServerList(arServers)

            Array.Sort(arServers)

            'Add the local server name to the treeview
            tvOPC.Nodes.Add("Local Servers")
            For i As Integer = 0 To UBound(arServers)
                oNode = tvOPC.Nodes(0).Nodes.Add(arServers(i))
                oNode.ImageIndex = 11
                oNode.SelectedImageIndex = 11
                ' The placeholder child gives the node an expand button. The browse on expand
                ' clears it and adds the real children.
                oNode.Nodes.Add(msNoItems)
            Next i

            'Make a connection to the first server in the list.
            moOPC = New OPCDA.NET.OpcServer
            ' moOPC holds one connection at a time. Each browse disconnects the previous server
            ' first, so moOPC refers to the last server browsed, or is Nothing after a failure.
            If arServers.Length > 0 Then moOPC.Connect(arServers(0))

            'Browse the local OPC server
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            tvOPC.ImageList = moItemTree.ImageList

            'Add the network computer names to the treeview
            Dim oNetNode As System.Windows.Forms.TreeNode
            oNetNode = tvOPC.Nodes.Add("Network Servers")

            Dim arComputers() As String = OPC.Common.ComApi.EnumComputers

            For i As Integer = 0 To UBound(arComputers)
                oNode = oNetNode.Nodes.Add(arComputers(i))
                oNode.ImageIndex = 16
                oNode.SelectedImageIndex = 16
                oNode.Nodes.Add(msNoItems)
            Next i
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseServers - " & _
               ex.ToString)
        End Try
        Me.Cursor = Cursors.Arrow
        If tvOPC.Nodes.Count > 0 Then tvOPC.Nodes(0).Expand()

        GroupBox1.Text = msOPCServers

    End Sub

    Private Sub tvOPC_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvOPC.AfterExpand
        If Not e.Node Is Nothing Then
            Dim sName As String = e.Node.Text
            'Determine which type of branch was expanded and call the appropriate browse method.
            If e.Node.FullPath = "Local Servers\" & sName Then

                If IsQUAVOVEXServer(sName) Then

                    BrowseQUAVOVEXServer(sName, e.Node)
                Else
                    BrowseOPCServer(sName, e.Node)

                End If

            ElseIf e.Node.FullPath = "Network Servers\" & sName Then
                Try
                    Dim myOPCBrowser As New OPC.OpcServerBrowser(sName)
                    Dim arServers() As String = Nothing
                    Dim oNode As TreeNode

                    myOPCBrowser.GetServerList(arServers)
                    Array.Sort(arServers)
                    e.Node.Nodes.Clear()
                    For i As Integer = 0 To UBound(arServers)
                        oNode = e.Node.Nodes.Add(arServers(i))
                        oNode.ImageIndex = 11
                        oNode.SelectedImageIndex = 11
                        oNode.Nodes.Add(msNoItems)
                    Next i
                Catch Excep As System.Exception
                    If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.tvOPC_AfterExpand network servers - " & _
                       Excep.ToString)
                End Try

            ElseIf Microsoft.VisualBasic.Left(e.Node.FullPath, 16) = "Network Servers\" Then

                ' browse the server
                Dim Parent As TreeNode = e.Node.Parent
                If Not Parent Is Nothing Then
                    If Parent.FullPath = "Network Servers\" & Parent.Text Then
                        BrowseNetServer(Parent.Text, sName, e.Node)
                    End If
                End If
            End If


        End If

    End Sub

#Region "DragDrop and Selection Processing"
    Private Sub tvOPC_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvOPC.DoubleClick
        'Handle a double-click on the treeview
        If Not moDragNode Is Nothing Then
            SelectEquipment(moDragNode)
        End If
    End Sub

    Private Sub tvOPC_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvOPC.ItemDrag
        If Not moDragNode Is Nothing Then
            If moDragNode.GetNodeCount(False) = 0 Then
                ' Leaf nodes can always be dragged. A branch can be dragged only when its parent
                ' is a QUAVOVEX server, which drags a whole controller.
                DoDragDrop(moDragNode.FullPath, DragDropEffects.Copy)
            Else
                If IsQUAVOVEXServer(moDragNode.Parent.Text) Then
                    DoDragDrop(moDragNode.FullPath, DragDropEffects.Copy)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Remembers the clicked node. ItemDrag, DoubleClick and DragDrop all act on moDragNode rather
    ''' than on their own arguments.
    ''' </summary>
    Private Sub tvOPC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvOPC.MouseDown
        Dim ptnode As New Point
        Dim Servername As String
        Try
            ptnode.X = e.X
            ptnode.Y = e.Y
            moDragNode = tvOPC.GetNodeAt(ptnode)
            tvOPC.SelectedNode = moDragNode
            Dim sPath As String = moDragNode.FullPath
            Servername = GetServerFromFullPath(sPath)
            'Don't allow drags on server nodes
            Dim nLen As Integer = Len(Servername)
            ' A node whose path ends with its server name is a server node and cannot be dragged.
            ' For a root or a bare computer node the server name is empty, and Right(sPath, 0) is
            ' "", so these are blocked as well.
            If Microsoft.VisualBasic.Right(sPath, nLen) = Servername Then
                moDragNode = Nothing
            End If
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.tvOPCMouseDown - " & _
               ex.ToString)
            Servername = ""
        End Try
        ' SelectEquipment reads this flag later, so it always reflects the node under the last
        ' mouse-down.
        If IsQUAVOVEXServer(Servername) Then
            mbQUAVOVEXServer = True
        Else
            mbQUAVOVEXServer = False
        End If
        Me.Refresh()
    End Sub

    Private Function IsQUAVOVEXServer(ByVal Servername As String) As Boolean
        Try
            If Servername = "" Then
                Return False
            End If
            ' Network servers come back as Machine\Server, so they are never treated as QUAVOVEX
            ' servers.
            If InStr(Servername, "\") > 0 Then
                Return False
            End If
            Dim nsApp As String = Application.StartupPath
            Dim sr As New IO.StreamReader(nsApp & "\QUAVOVEXServerList.txt")
            Dim sBuf As String
            sBuf = sr.ReadToEnd
            sr.Close()
            ' This is a case-insensitive substring search over the whole file, so a name that
            ' appears inside any listed text counts as a match. A missing or unreadable file logs
            ' the error and returns False.
            If InStr(UCase(sBuf), UCase(Servername)) > 0 Then
                IsQUAVOVEXServer = True
            Else
                IsQUAVOVEXServer = False
            End If
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.IsQUAVOVEXServer - " & _
               ex.ToString)
            Return False
        End Try
    End Function

#End Region

    Private Sub BrowseOPCServer(ByVal Server As String, ByVal Node As TreeNode)
        Dim oOPCStatus As OPCDA.SERVERSTATUS = Nothing
        Dim ValResult As Integer

        Me.Cursor = Cursors.WaitCursor

        'Disconnect from the previous server and make a connection
        'to the selected server.
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch ex As Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseOPCServer disconnecting - " & _
               ex.ToString)
        End Try

        Try
            moOPC = New OPCDA.NET.OpcServer
            ValResult = moOPC.Connect(Server)

            'Check the result of the connection and the server status.
            If OPC.HRESULTS.Failed(ValResult) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & ValResult.ToString & " at connection to server.", , "QUAVOVEX OPC Browser")
                If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseOPCServer - " & _
               ValResult.ToString)
                moOPC = Nothing
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(ex.Message, , "QUAVOVEX OPC Browser")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseOPCServer connecting - " & _
               ex.ToString)
            moOPC = Nothing
            Exit Sub
        End Try

        ValResult = moOPC.GetStatus(oOPCStatus)
        If OPC.HRESULTS.Failed(ValResult) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & ValResult.ToString & " at GetStatus.", , "QUAVOVEX OPC Browser")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseOPCServer get status - " & _
               ValResult.ToString)
            Try
                moOPC.Disconnect()
            Catch ex As Exception
            End Try
            moOPC = Nothing
            Exit Sub
        End If

        'Add the root item to the treeview and expand it.
        Try
            ' The placeholder is removed only after connect and status succeed. A failed
            ' connection leaves it in place, so expanding the node again retries.
            Node.Nodes.Clear()
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            ValResult = moItemTree.CreateTree()

            If OPC.HRESULTS.Failed(ValResult) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & ValResult.ToString & " at browsing the server.", , "QUAVOVEX OPC Browser")
                If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseOPCServer refresh tree - " & _
               ValResult.ToString)
                Exit Sub
            End If

            If Not moItemTree.Root Is Nothing Then Node.Nodes.AddRange(moItemTree.Root())
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseOPCServer refresh tree - " & _
               ex.ToString)
        End Try

        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub BrowseNetServer(ByVal Machine As String, ByVal Server As String, ByVal Node As TreeNode)

        Dim oOPCStatus As OPCDA.SERVERSTATUS = Nothing
        Dim ValResult As Integer

        Me.Cursor = Cursors.WaitCursor

        'Disconnect from the previous server and make a connection
        'to the selected server.
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch ex As Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseNetServer disconnecting - " & _
               ex.ToString)
        End Try

        Try
            moOPC = New OPCDA.NET.OpcServer
            ValResult = moOPC.Connect(Machine, Server)

            'Check the result of the connection and the server status.
            If OPC.HRESULTS.Failed(ValResult) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & ValResult.ToString & " at connection to server.", , "QUAVOVEX net OPC Browser")
                If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseNetServer - " & _
               ValResult.ToString)
                moOPC = Nothing
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(ex.Message, , "QUAVOVEX net OPC Browser")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseNetServer connecting - " & _
               ex.ToString)
            moOPC = Nothing
            Exit Sub
        End Try

        ValResult = moOPC.GetStatus(oOPCStatus)
        If OPC.HRESULTS.Failed(ValResult) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & ValResult.ToString & " at GetStatus.", , "QUAVOVEX net OPC Browser")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseNetServer get status - " & _
               ValResult.ToString)
            moOPC = Nothing
            Exit Sub
        End If

        'Add the root item to the treeview and expand it.
        Try
            Node.Nodes.Clear()
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            ValResult = moItemTree.CreateTree()

            If OPC.HRESULTS.Failed(ValResult) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & ValResult.ToString & " at browsing the server.", , "QUAVOVEX net OPC Browser")
                If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseNetServer refresh tree - " & _
               ValResult.ToString)
                Exit Sub
            End If

            If Not moItemTree.Root Is Nothing Then Node.Nodes.AddRange(moItemTree.Root())
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseNetServer refresh tree - " & _
               ex.ToString)
        End Try

        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub BrowseQUAVOVEXServer(ByVal Server As String, ByVal Node As TreeNode)

        Dim oOPCStatus As OPCDA.SERVERSTATUS = Nothing
        Dim ValResult As Integer
        Dim ChRoot, ChChild, NewChild As TreeNode

        Me.Cursor = Cursors.WaitCursor

        'Disconnect from the previous server and make a connection
        'to the selected server.
        Try
            If Not moOPC Is Nothing Then
                moOPC.Disconnect()
                moOPC = Nothing
            End If
        Catch ex As Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseQUAVOVEXServer disconnecting - " & _
               ex.ToString)
        End Try

        Try
            moOPC = New OPCDA.NET.OpcServer
            ValResult = moOPC.Connect(Server)

            'Check the result of the connection and the server status.
            If OPC.HRESULTS.Failed(ValResult) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & ValResult.ToString & " at connection to server.", , "QUAVOVEX OPC Browser")
                If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseQUAVOVEXServer connecting - " & _
               ValResult.ToString)
                moOPC = Nothing
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox(ex.Message, , "QUAVOVEX OPC Browser")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseQUAVOVEXServer connecting - " & _
               ex.ToString)
            moOPC = Nothing
            Exit Sub
        End Try

        ValResult = moOPC.GetStatus(oOPCStatus)
        If OPC.HRESULTS.Failed(ValResult) Then
            Me.Cursor = Cursors.Arrow
            MsgBox("Error " & ValResult.ToString & " at GetStatus.", , "QUAVOVEX OPC Browser")
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseQUAVOVEXServer get status - " & _
               ValResult.ToString)
            moOPC = Nothing
            Exit Sub
        End If

        'Add the root items, branches and leaves to the treeview and expand it.
        Try
            Node.Nodes.Clear()
            moItemTree = New OPCDA.NET.BrowseTree(moOPC)
            ValResult = moItemTree.CreateTree()

            If OPC.HRESULTS.Failed(ValResult) Then
                Me.Cursor = Cursors.Arrow
                MsgBox("Error " & ValResult.ToString & " at browsing the server.", , "QUAVOVEX OPC Browser")
                If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseQUAVOVEXServer refresh tree - " & _
               ValResult.ToString)
                Exit Sub
            End If

            If Not moItemTree.Root Is Nothing Then
                Dim oRootArray() As TreeNode
                oRootArray = moItemTree.Root()
                ' Copies, by text only, the root names and those of their children that have
                ' children of their own. The copied second-level nodes are therefore leaves and
                ' can be dragged, while a root drags as a whole controller.
                For Each ChRoot In oRootArray
                    NewChild = Node.Nodes.Add(ChRoot.Text)
                    For Each ChChild In ChRoot.Nodes
                        If ChChild.Nodes.Count > 0 Then
                            Dim oNewChildNode As TreeNode = NewChild.Nodes.Add(ChChild.Text)
                            oNewChildNode.ImageIndex = 24
                            oNewChildNode.SelectedImageIndex = 28
                        End If
                    Next
                Next
            End If

        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.BrowseQUAVOVEXServer refresh tree - " & _
               ex.ToString)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Function GetServerFromFullPath(ByVal Path As String) As String
        ' From the path of an equipment item, extract the server name and equipment node name.
        Dim sServer As String = ""
        Dim sTemp As String = ""
        Dim sFullPath As String = Path

        Try
            Dim nChars As Integer

            If InStr(sFullPath, "Local Servers\") = 1 Then
                ' "Local Servers\" is 14 characters. Local Servers\Srv\Ctrl1 gives Srv, and
                ' Network Servers\PC1\Srv\Ctrl1 gives PC1\Srv. A bare computer node, or a path
                ' under neither root, gives "".
                sFullPath = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - 14)
                nChars = InStr(sFullPath, "\")
                If nChars > 1 Then
                    sServer = Microsoft.VisualBasic.Left(sFullPath, nChars - 1)
                Else
                    sServer = sFullPath
                End If
            ElseIf InStr(sFullPath, "Network Servers\") = 1 Then
                sFullPath = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - 16)
                nChars = InStr(sFullPath, "\")
                If nChars > 1 Then
                    sTemp = Microsoft.VisualBasic.Left(sFullPath, nChars - 1)
                    sFullPath = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - nChars)
                    nChars = InStr(sFullPath, "\")
                    If nChars > 1 Then
                        sServer = Microsoft.VisualBasic.Left(sFullPath, nChars - 1)
                        sServer = sTemp & "\" & sServer
                    Else
                        sServer = sTemp & "\" & sFullPath
                    End If
                Else
                    sServer = ""
                End If
            End If

            Return sServer
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.GetServerFromFullPath - " & _
               ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Splits the path below the server into equipment (first segment) and tag (the rest). Example:
    ''' Local Servers\Srv\Ctrl1\TIC1 gives server Srv, equipment Ctrl1 and tag TIC1. A single
    ''' segment is accepted only for a QUAVOVEX server, and then each child node's text is taken as
    ''' a loop name. The choice depends on mbQUAVOVEXServer as set by the last mouse-down.
    ''' </summary>
    Private Sub SelectEquipment(ByVal Node As TreeNode)

        Dim sFullPath As String = Node.FullPath

        Dim sServer As String = GetServerFromFullPath(sFullPath)
        Dim sItem As String = GetItemFromFullPath(sFullPath)
        Dim sEquipment As String
        Dim sItemTag As String
        Dim nSepPos As Integer = InStr(sItem, "\")
        If nSepPos > 1 Then
            sEquipment = Microsoft.VisualBasic.Left(sItem, nSepPos - 1)
            sItemTag = Microsoft.VisualBasic.Right(sItem, Len(sItem) - nSepPos)
            Dim nID As Integer = AddEquipToTable(sEquipment, sServer)
            If nID >= 0 Then
                If mbQUAVOVEXServer Then
                    ChangeQUAVOVEXEquipment(sServer, sItemTag, sEquipment, nID)
                Else
                    ' Third-party items are assigned only from leaf nodes; a branch with any
                    ' descendants is ignored.
                    If Node.GetNodeCount(True) = 0 Then
                        Change3PEquipment(sServer, sItemTag, sEquipment, nID)
                    End If
                End If
            End If
        Else
            If mbQUAVOVEXServer Then
                Dim nID As Integer = AddEquipToTable(sItem, sServer)
                If nID >= 0 Then
                    For Each oChildNode As TreeNode In Node.Nodes
                        ChangeQUAVOVEXEquipment(sServer, oChildNode.Text, sItem, nID)
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the first row whose LoopName equals LpName and whose Equipment cell is still empty,
    ''' then stops, so a second drop of the same loop fills the next such row. Tags take the form
    ''' Equipment.Loop.Suffix: Ctrl1 and TIC1 give Ctrl1.TIC1.PV and Ctrl1.TIC1.SPLowLim. The
    ''' extended tag columns are written only when mbHasNewColumns is set.
    ''' </summary>
    Private Sub ChangeQUAVOVEXEquipment(ByVal Server As String, ByVal LpName As String, ByVal Equipment As String, ByVal EqID As Integer)
        Dim i As Integer
        With dgvLoops
            For i = 0 To .RowCount - 1
                If .Rows(i).Cells("LoopName").Value = LpName And .Rows(i).Cells("Equipment").Value = Nothing Then
                    .Rows(i).Cells("OPCServer").Value = Server
                    .Rows(i).Cells("Equipment").Value = Equipment
                    .Rows(i).Cells("EquipmentID").Value = EqID
                    .Rows(i).Cells("OPCServerTagIDPV").Value = Equipment & "." & LpName & ".PV"
                    .Rows(i).Cells("OPCServerTagIDSP").Value = Equipment & "." & LpName & ".SP"
                    .Rows(i).Cells("OPCServerTagIDOUT").Value = Equipment & "." & LpName & ".OU"
                    .Rows(i).Cells("OPCServerTagIDMODE").Value = Equipment & "." & LpName & ".Mode"
                    .Rows(i).Cells("OPCServerTagIDUNITS").Value = Equipment & "." & LpName & ".Units"
                    'Additional tags
                    If mbHasNewColumns Then
                        .Rows(i).Cells("OPCServerTagIDP").Value = Equipment & "." & LpName & ".PGain"
                        .Rows(i).Cells("OPCServerTagIDI").Value = Equipment & "." & LpName & ".IGain"
                        .Rows(i).Cells("OPCServerTagIDD").Value = Equipment & "." & LpName & ".DGain"
                        .Rows(i).Cells("OPCServerTagIDDB").Value = Equipment & "." & LpName & ".DeadBand"
                        .Rows(i).Cells("OPCServerTagIDCM").Value = Equipment & "." & LpName & ".CtrlMode"
                        .Rows(i).Cells("OPCServerTagIDTotal").Value = Equipment & "." & LpName & ".Total"
                        .Rows(i).Cells("OPCServerTagIDSPL").Value = Equipment & "." & LpName & ".SPLowLim"
                        .Rows(i).Cells("OPCServerTagIDSPH").Value = Equipment & "." & LpName & ".SPHighLim"
                    End If
                    ' Only an alias ending in "_" is replaced, so an alias the user edited is
                    ' kept. Example: TIC1_ with equipment Reactor_A becomes TIC1_A.
                    If Microsoft.VisualBasic.Right(.Rows(i).Cells("AliasName").Value, 1) = "_" Then
                        .Rows(i).Cells("AliasName").Value = LpName & "_" & GetControllerSuffix(Equipment)
                    End If
                    .Rows(i).Cells("LoopName").Style.BackColor = Color.PaleGreen
                    .Rows(i).Cells("AliasName").Style.BackColor = Color.PaleGreen
                    .Rows(i).Cells("Equipment").Style.BackColor = Color.PaleGreen
                    .Rows(i).Cells("OPCServer").Style.BackColor = Color.PaleGreen
                    Exit For
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Handles a leaf item of a non-QUAVOVEX server. An item without a .SP, .OU, .Units or .Mode
    ''' ending is taken as the PV and claims a row. An item with one of those endings only fills
    ''' that tag on a row already assigned to the same equipment and server, so the PV item must be
    ''' assigned first.
    ''' </summary>
    Private Sub Change3PEquipment(ByVal Server As String, ByVal LpName As String, ByVal Equipment As String, ByVal EqID As Integer)
        Dim i As Integer
        ' The tag with "\" read as "." and a closing dot, so a loop name matches only where a dot follows it.
        Dim sTagParts As String = Replace(LpName, "\", ".") & "."
        With dgvLoops
            If Microsoft.VisualBasic.Right(LpName, 3) <> ".SP" And Microsoft.VisualBasic.Right(LpName, 3) <> ".OU" _
                    And Microsoft.VisualBasic.Right(LpName, 6) <> ".Units" And Microsoft.VisualBasic.Right(LpName, 5) <> ".Mode" Then
                For i = 0 To .RowCount - 1
                    ' Rows match by containment, not equality: the first row in grid order whose
                    ' loop name occurs in the item tag followed by a dot, a backslash or the tag's
                    ' end is taken. For example, row TIC1 matches Dev_TIC1.PV but not TIC10.PV.
                    If .Rows(i).Cells("LoopName").Value <> "" _
                            And InStr(sTagParts, .Rows(i).Cells("LoopName").Value & ".") > 0 _
                            And .Rows(i).Cells("Equipment").Value = Nothing Then
                        .Rows(i).Cells("OPCServer").Value = Server
                        .Rows(i).Cells("Equipment").Value = Equipment
                        .Rows(i).Cells("EquipmentID").Value = EqID
                        .Rows(i).Cells("OPCServerTagIDPV").Value = Equipment & "." & LpName
                        ' Assigning a PV clears the SP, OU, Mode and Units tags, so those items
                        ' must be dropped again after it.
                        .Rows(i).Cells("OPCServerTagIDSP").Value = ""
                        .Rows(i).Cells("OPCServerTagIDOUT").Value = ""
                        .Rows(i).Cells("OPCServerTagIDMODE").Value = ""
                        .Rows(i).Cells("OPCServerTagIDUNITS").Value = ""
                        If Microsoft.VisualBasic.Right(.Rows(i).Cells("AliasName").Value, 1) = "_" Then
                            ' Here LpName is the full item tag, so tag TIC1.PV with equipment
                            ' Reactor_A gives alias TIC1.PV_A.
                            .Rows(i).Cells("AliasName").Value = LpName & "_" & GetControllerSuffix(Equipment)
                        End If
                        .Rows(i).Cells("LoopName").Style.BackColor = Color.PaleGreen
                        .Rows(i).Cells("AliasName").Style.BackColor = Color.PaleGreen
                        .Rows(i).Cells("Equipment").Style.BackColor = Color.PaleGreen
                        .Rows(i).Cells("OPCServer").Style.BackColor = Color.PaleGreen
                        Exit For
                    End If
                Next
            Else
                For i = 0 To .RowCount - 1
                    Dim sGridLpName As String = .Rows(i).Cells("LoopName").Value
                    If InStr(sTagParts, sGridLpName & ".") > 0 And .Rows(i).Cells("Equipment").Value = Equipment _
                            And .Rows(i).Cells("OPCServer").Value = Server Then
                        If Microsoft.VisualBasic.Right(LpName, 3) = ".SP" Then
                            .Rows(i).Cells("OPCServerTagIDSP").Value = Equipment & "." & LpName
                        ElseIf Microsoft.VisualBasic.Right(LpName, 3) = ".OU" Then
                            .Rows(i).Cells("OPCServerTagIDOUT").Value = Equipment & "." & LpName
                        ElseIf Microsoft.VisualBasic.Right(LpName, 5) = ".Mode" Then
                            .Rows(i).Cells("OPCServerTagIDMODE").Value = Equipment & "." & LpName
                        ElseIf Microsoft.VisualBasic.Right(LpName, 6) = ".Units" Then
                            .Rows(i).Cells("OPCServerTagIDUNITS").Value = Equipment & "." & LpName
                        End If
                        Exit For
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the path below the server under either root. Example: Local Servers\Srv\Ctrl1\TIC1
    ''' gives Ctrl1\TIC1; the server node itself gives "".
    ''' </summary>
    Private Function GetItemFromFullPath(ByVal Path As String) As String
        ' From the path of an equipment item, extract the node path.
        Dim sNode As String = ""
        Dim sFullPath As String = Path

        Try
            Dim nChars As Integer

            If InStr(sFullPath, "Local Servers\") = 1 Then
                sFullPath = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - 14)
                nChars = InStr(sFullPath, "\")
                If nChars > 1 And nChars < Len(sFullPath) Then
                    sNode = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - nChars)
                End If
            ElseIf InStr(sFullPath, "Network Servers\") = 1 Then
                sFullPath = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - 16)
                nChars = InStr(sFullPath, "\")
                If nChars > 1 And nChars < Len(sFullPath) Then
                    sFullPath = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - nChars)
                End If
                nChars = InStr(sFullPath, "\")
                If nChars > 1 And nChars < Len(sFullPath) Then
                    sNode = Microsoft.VisualBasic.Right(sFullPath, Len(sFullPath) - nChars)
                End If
            End If

            Return sNode
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.GetItemFromFullPath - " & _
                  ex.ToString)
            Return ""
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns the EquipmentID of the row matching Equipment and Server. If no such row exists, it
    ''' adds the equipment and re-reads the table to obtain the new ID. Returns -1 on any failure,
    ''' and callers then skip the assignment.
    ''' </summary>
    Private Function AddEquipToTable(ByVal Equipment As String, ByVal Server As String) As Integer
        Try
            Dim ltable As New DataTable
            If msDBType = "Batch" Then
                moDB.GetDb(ltable, msDBName, "Equipment")
            Else
                moDB.GetDb(miRecipeID, ltable, "RecipeDatabase", "Equipment")
            End If
            ' Check to see if this server-equipment already exists.
            Dim sFilter As String = "EquipmentName = '" & Replace(Equipment, "'", "''") & "' And OPCServer = '" & Replace(Server, "'", "''") & "'"
            ' Single quotes are doubled in the filter so that names containing ' still form a
            ' valid expression.
            Dim rows() As DataRow = ltable.Select(sFilter)
            ' If not, add it.
            If rows.Length = 0 Then
                Dim oEq As New DbSetup.Equipment
                oEq.EquipmentName = Equipment
                oEq.OPCServerName = Server
                oEq.Description = "QUAVOVEX Controller"
                oEq.RecipeID = miRecipeID
                ltable = New DataTable
                If msDBType = "Batch" Then
                    moDB.AddDb(oEq, msDBName, "Equipment")
                    moDB.GetDb(ltable, msDBName, "Equipment")
                Else
                    moDB.AddDb(oEq, "RecipeDatabase", "Equipment")
                    moDB.GetDb(miRecipeID, ltable, "RecipeDatabase", "Equipment")
                End If
                rows = ltable.Select(sFilter)
            End If
            If rows.Length Then Return rows(0)("EquipmentID")
            ' If we get here, there was some problem getting/adding to the database
            Return -1
        Catch ex As System.Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmSelLoop.AddEquipToTable - " & _
                ex.ToString)
            Return -1
        End Try

    End Function

    Private Function GetControllerSuffix(ByVal Controller As String) As String
        ' From a controller name, get the suffix to be used in the alias name.
        Dim nIndex As Integer

        ' Get the part of the string after the first underscore and return it.
        nIndex = InStr(Controller, "_")
        If nIndex > 0 Then
            Return Microsoft.VisualBasic.Right(Controller, Microsoft.VisualBasic.Len(Controller) - nIndex)
        Else
            ' Get the part of the string after the first space and return it.
            nIndex = InStr(Controller, " ")
            If nIndex > 0 Then
                Return Microsoft.VisualBasic.Right(Controller, Microsoft.VisualBasic.Len(Controller) - nIndex)
            Else
                Return Controller
            End If
        End If
    End Function

#Region "Form Manipulation Methods"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Refilling discards every unsaved assignment along with its PaleGreen mark. Reloaded rows
        ' start with an empty Equipment cell, so each loop can be assigned again.
        FillLoopsGrid()
    End Sub

    ''' <summary>
    ''' The dropped text and the drop position are both ignored. The node from the last mouse-down
    ''' is assigned, and the row is chosen by loop name.
    ''' </summary>
    Private Sub dgvLoops_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvLoops.DragDrop

        If Not (moDragNode Is Nothing) Then
            SelectEquipment(moDragNode)
        End If

    End Sub

    Private Sub dgvLoops_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvLoops.DragEnter
        Try
            ' ItemDrag passes the node's FullPath as a string, which is offered as Text.
            If e.Data.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
            If Not (moErrLog Is Nothing) Then moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Error in frmAsgnEq.DragEnterHandler - " & _
                    ex.ToString)
        End Try
    End Sub

#End Region

#Region " Batch Loop Methods"
    Private Sub SaveLoopAssignments()
        With dgvLoops
            Dim i As Integer
            For i = 0 To .RowCount - 1
                ' The PaleGreen back color is the only record of which rows were assigned since
                ' the grid was last filled. Rows still Pink or uncolored are not written, and
                ' neither are rows without a positive LoopID.
                If .Rows(i).Cells("LoopName").Style.BackColor = Color.PaleGreen AndAlso .Rows(i).Cells("LoopID").Value > 0 Then
                    Try
                        Dim oLoop As New DbSetup.Loops
                        oLoop.LoopID = .Rows(i).Cells("LoopID").Value
                        oLoop.RecipeID = .Rows(i).Cells("RecipeID").Value
                        oLoop.LoopName = .Rows(i).Cells("LoopName").Value
                        oLoop.AliasName = .Rows(i).Cells("AliasName").Value
                        oLoop.EquipmentID = .Rows(i).Cells("EquipmentID").Value
                        oLoop.OPCServerTagMODE = .Rows(i).Cells("OPCServerTagIDMODE").Value
                        oLoop.OPCServerTagOUT = .Rows(i).Cells("OPCServerTagIDOUT").Value
                        oLoop.OPCServerTagPV = .Rows(i).Cells("OPCServerTagIDPV").Value
                        oLoop.OPCServerTagSP = .Rows(i).Cells("OPCServerTagIDSP").Value
                        oLoop.OPCServerTagUNITS = .Rows(i).Cells("OPCServerTagIDUNITS").Value
                        If mbHasNewColumns Then
                            oLoop.OPCServerTagProp = .Rows(i).Cells("OPCServerTagIDP").Value
                            oLoop.OPCServerTagIntegral = .Rows(i).Cells("OPCServerTagIDI").Value
                            oLoop.OpcServerTagDerivative = .Rows(i).Cells("OPCServerTagIDD").Value
                            oLoop.OPCServerTagDeadBand = .Rows(i).Cells("OPCServerTagIDDB").Value
                            oLoop.OPCServerTagControlMode = .Rows(i).Cells("OPCServerTagIDCM").Value
                            oLoop.OPCServerTagTotalizer = .Rows(i).Cells("OPCServerTagIDTotal").Value
                            oLoop.OPCServerTagSPL = .Rows(i).Cells("OPCServerTagIDSPL").Value
                            oLoop.OPCServerTagSPH = .Rows(i).Cells("OPCServerTagIDSPH").Value
                            oLoop.Unused1 = .Rows(i).Cells("Unused1").Value 'this is for the Loop Type Description
                        End If
                        oLoop.InActive = .Rows(i).Cells("InActive").Value
                        ' InitialSetpoint is copied only when present, so a null leaves the Loops
                        ' object's own value.
                        If Not IsDBNull(.Rows(i).Cells("InitialSetpoint").Value) Then
                            oLoop.InitialSetpoint = .Rows(i).Cells("InitialSetpoint").Value
                        End If
                        oLoop.LoopShutdown = .Rows(i).Cells("LoopShutdown").Value
                        oLoop.LoopShutdownable = .Rows(i).Cells("LoopShutdownable").Value
                        oLoop.UserName = .Rows(i).Cells("UserName").Value

                        moDB.UpdateDb(oLoop, "RecipeDatabase", "Loops")
                    Catch ex As System.Exception
                        ' A failing row shows its error, and the loop continues with the next row.
                        MsgBox(ex.ToString)
                    End Try
                End If
            Next i
        End With

    End Sub
#End Region
End Class
