' Responds to left clicks on the batch tree by opening, or bringing forward, the child window that
' matches the clicked node for one batch. The batch name and section come from the node's depth.
' Open windows live in a Batches entry in bDict, keyed by batch name, so a later click on the same
' node reuses the window instead of building another. Each new window is wired to MainForm
' handlers, parented to MainForm and put in read-only mode unless the user has batch access and
' the batch is running. The "new" synoptic, trend and program items also add a tree node for the
' view they create.
Option Strict Off
Option Explicit On

Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports GlobalVariables.GlobalVar
Imports Traits

Imports BioCommandReports


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub TreeViewBatch_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewBatch.NodeMouseClick
        Try
            Dim batchName As String
            ' args(0) holds the batch name, args(1) the section label and args(2) the item label
            ' for third-level nodes. An element that is never assigned stays Nothing, so a
            ' second-level click has no item label.
            Dim args(3) As String
            Dim keepReadOnly As Boolean = True
            ' Right clicks, and nodes with any other tag such as the batch roots, skip all of this
            ' and only reach the Finally that clears the selection.
            If e.Button = MouseButtons.Left AndAlso (e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchNode" Or e.Node.Tag = "BatchSubNodeNew") Then
                Dim child As Form
                For Each child In Me.MdiChildren
                    ' In a WinForms MDI parent, a child shown while another child is maximized
                    ' also opens maximized. Every maximized child is therefore restored to Normal
                    ' before any window is opened or focused.
                    If child.WindowState = FormWindowState.Maximized Then
                        child.WindowState = FormWindowState.Normal
                    End If
                Next
                ' A "BatchNode" sits one level below its batch, so its parent holds the batch
                ' name. The other tags sit one level deeper, so the batch is the grandparent. For
                ' example, "Alarm Log" under "Alarms" under "B1" gives args = {"B1", "Alarms",
                ' "Alarm Log"}. A node at the wrong depth has a Nothing parent, which throws and
                ' is logged below.
                If e.Node.Tag = "BatchNode" Then
                    batchName = e.Node.Parent.Text
                    args(0) = batchName
                    args(1) = e.Node.Text
                Else
                    batchName = e.Node.Parent.Parent.Text
                    args(0) = batchName
                    args(1) = e.Node.Parent.Text
                    args(2) = e.Node.Text
                End If

                ' Access is read once per click, and that one value drives every read-only
                ' decision and every "new item" gate below.
                Dim HasAccess As Boolean = HasAccess_Batch()
                ' The Batches entry is created the first time a batch is clicked and stays in
                ' bDict afterwards. It holds the references to the batch's open windows, which
                ' lets later clicks find and focus them.
                If Not bDict.ContainsKey(batchName) Then
                    Dim b As New Batches
                    b.BatchName = batchName
                    bDict.Add(batchName, b)
                End If
                ' keepReadOnly starts True and is cleared only for a running batch. Together with
                ' HasAccess, this makes most windows editable only when the batch runs and the
                ' user has access.
                If bDict(batchName).BatchRunning Then keepReadOnly = False
                ' The section is matched against localized resource text, so node labels must
                ' equal the current culture's strings. A label that matches no case does nothing.
                Select Case args(1)
                    Case LocRM.GetString("StrBatchControl")
                        ' A BatchInfo reference that is not Nothing is reused and focused. A new
                        ' form is built only when the reference is Nothing.
                        If Not bDict(batchName).BatchInfo Is Nothing Then
                            bDict(batchName).BatchInfo.Focus()
                        Else
                            bDict(batchName).BatchInfo = New BatchinfoFrm(batchName, errorLogger, culture, gbls)
                            ' The handler is attached before Show, so MainForm receives
                            ' ParentNotify from the moment the form is shown.
                            AddHandler bDict(batchName).BatchInfo.ParentNotify, AddressOf Parentnotify_BC

                            bDict(batchName).BatchInfo.MdiParent = Me
                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).BatchInfo.ReadOnlyMode = True
                            bDict(batchName).BatchInfo.Show()
                        End If
                    Case LocRM.GetString("StrEquipmentControl")
                        ' Equipment control requires a running batch. Exit Sub still runs the
                        ' outer Finally, so the selection is cleared here too.
                        If Not bDict(batchName).BatchRunning Then
                            MsgBox(LocRM.GetString("StrBatch") & " '" & batchName & "' " & LocRM.GetString("StrBatchNotRunning"), MsgBoxStyle.OkOnly, LocRM.GetString("StrBatchSummary"))
                            Exit Sub
                        End If
                        If Not bDict(batchName).EquipControl Is Nothing Then
                            bDict(batchName).EquipControl.Focus()
                        Else
                            ' The form receives the batch's own DataLogger, so it shares that
                            ' logger with the batch summary window.
                            bDict(batchName).EquipControl = New EquipmentControl(batchName, bDict(batchName).DataLogger, errorLogger, culture, gbls)
                            AddHandler bDict(batchName).EquipControl.ParentNotify, AddressOf ParentNotify_equipControl
                            AddHandler bDict(batchName).EquipControl.RequestUnlock, AddressOf RequestUnlock_Equip
                            bDict(batchName).EquipControl.MdiParent = Me
                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).EquipControl.ReadOnlyMode = True
                            bDict(batchName).EquipControl.Show()
                        End If

                    Case LocRM.GetString("StrAlarms")
                        ' Only third-level alarm items open a window. A click on the "Alarms"
                        ' folder itself, or on a node tagged BatchSubNodeNew, does nothing.
                        If e.Node.Tag = "BatchSubNode" Then
                            Select Case args(2)
                                Case LocRM.GetString("StrAlarmsSetup")
                                    If Not bDict(batchName).AlarmSetup Is Nothing Then
                                        bDict(batchName).AlarmSetup.Focus()
                                    Else
                                        bDict(batchName).AlarmSetup = New AlarmSetupFrm(batchName, "Batch", errorLogger, culture, gbls)
                                        AddHandler bDict(batchName).AlarmSetup.ParentNotify, AddressOf ParentNotify_AlSetup
                                        ' These two handlers are attached only if the batch is
                                        ' running when the form is created. A setup form opened
                                        ' for a stopped batch keeps lacking them for as long as it
                                        ' stays open.
                                        If bDict(batchName).BatchRunning Then
                                            AddHandler bDict(batchName).AlarmSetup.AlarmSetupChanged, AddressOf AlarmSetupChanged_AlarmSetup
                                            AddHandler bDict(batchName).AlarmSetup.RequestUnlock, AddressOf RequestUnlock_Alrm
                                        End If
                                        bDict(batchName).AlarmSetup.MdiParent = Me
                                        If (HasAccess = False Or keepReadOnly) Then bDict(batchName).AlarmSetup.ReadOnlyMode = True
                                        bDict(batchName).AlarmSetup.Show()
                                    End If
                                Case LocRM.GetString("StrCurrentAlarms")
                                    ' Current alarms are shown only for a running batch. The form
                                    ' is given the batch's CurrentAlarmDT table, and it gets no
                                    ' read-only setting.
                                    If Not bDict(batchName).BatchRunning Then
                                        MsgBox(LocRM.GetString("StrBatch") & " '" & batchName & "' " & LocRM.GetString("StrCurrentAlarmsAvailable") & ".", MsgBoxStyle.OkOnly, LocRM.GetString("StrCurrentAlarms"))
                                        Exit Sub
                                    End If
                                    If Not bDict(batchName).CurrentAlarm Is Nothing Then
                                        bDict(batchName).CurrentAlarm.Focus()
                                    Else
                                        bDict(batchName).CurrentAlarm = New CurrentAlarmsFrm(batchName, bDict(batchName).CurrentAlarmDT, errorLogger, culture)
                                        AddHandler bDict(batchName).CurrentAlarm.ParentNotify, AddressOf ParentNotify_CurrentAl
                                        bDict(batchName).CurrentAlarm.MdiParent = Me
                                        bDict(batchName).CurrentAlarm.Show()
                                    End If
                                Case LocRM.GetString("StrAlarmLog")
                                    If Not bDict(batchName).AlarmLog Is Nothing Then
                                        bDict(batchName).AlarmLog.Focus()
                                    Else
                                        bDict(batchName).AlarmLog = New AlarmLogFrm(batchName, errorLogger, culture, gbls)
                                        AddHandler bDict(batchName).AlarmLog.ParentNotify, AddressOf ParentNotify_AlLog
                                        bDict(batchName).AlarmLog.MdiParent = Me
                                        bDict(batchName).AlarmLog.Show()
                                    End If
                            End Select
                        End If
                    Case LocRM.GetString("StrSynoptic")
                        If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                            Select Case args(2)
                                Case LocRM.GetString("StrNewSynoptic")
                                    ' A new synoptic needs a running batch and access. Otherwise
                                    ' the click has no effect and shows no message.
                                    If bDict(batchName).BatchRunning And HasAccess Then
                                        Dim dt As New DataTable
                                        db.GetDb(dt, batchName, "Synoptic")
                                        Dim decval As Decimal
                                        ' An empty table leaves decval at 0, so the first synoptic
                                        ' gets id 1. Stored ids 1 and 3 give Max 3, so decval
                                        ' becomes 4. If rows exist but every SynopticID is DBNull,
                                        ' Compute returns DBNull and CDec throws, which the outer
                                        ' Catch logs.
                                        If dt.Rows.Count > 0 Then decval = CDec(dt.Compute("Max(SynopticID)", Nothing))
                                        decval = decval + 1
                                        Dim SynopticViewName As String = LocRM.GetString("StrSynoptic") & CStr(decval)
                                        Dim index As Integer = 0
                                        ' If that name is already stored or open, the suffix is bumped
                                        ' until it is free. decval itself is not changed, so the
                                        ' constructor still gets 5 even when the name ends in 6.
                                        While dt.Select("SynopticViewName = '" & SynopticViewName & "'").Length > 0 OrElse (bDict(batchName).synopticViewDict IsNot Nothing AndAlso bDict(batchName).synopticViewDict.ContainsKey(SynopticViewName))
                                            index = index + 1
                                            SynopticViewName = LocRM.GetString("StrSynoptic") & CStr(decval + index)
                                        End While
                                        Dim newSynoptic As New SynopticView.frmSynoptic(batchName, "Batch", decval, bDict(batchName).currentstatusDT, errorLogger, SynopticViewName)
                                        newSynoptic.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                                        Try
                                            ' Add throws when synopticViewDict is still Nothing.
                                            ' The Catch then creates the dictionary and adds the
                                            ' form again. The loop above already ruled out a
                                            ' duplicate name.
                                            bDict(batchName).synopticViewDict.Add(SynopticViewName, newSynoptic)
                                        Catch ex As Exception
                                            bDict(batchName).synopticViewDict = New Dictionary(Of String, SynopticView.frmSynoptic)
                                            bDict(batchName).synopticViewDict.Add(SynopticViewName, newSynoptic)
                                        Finally
                                            ' The Finally runs on both Add paths, so the form is
                                            ' wired, parented and shown whichever branch stored
                                            ' it.
                                            AddHandler bDict(batchName).synopticViewDict(SynopticViewName).ParentNotify, AddressOf ParentNotify_Synoptic
                                            AddHandler bDict(batchName).synopticViewDict(SynopticViewName).FormRenamed, AddressOf FormRenamed_Synoptic
                                            bDict(batchName).synopticViewDict(SynopticViewName).MdiParent = Me
                                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).synopticViewDict(SynopticViewName).ReadOnlyMode = True
                                            bDict(batchName).synopticViewDict(SynopticViewName).Show()
                                        End Try

                                        ' The new node becomes a sibling of the "new" item under
                                        ' the same folder. Its BatchSubNode tag sends later clicks
                                        ' on it to the Case Else path below, which reopens the
                                        ' view by name.
                                        Dim TNode As New TreeNode
                                        TNode.Text = SynopticViewName
                                        TNode.SelectedImageIndex = 8
                                        TNode.ImageIndex = 8
                                        TNode.Tag = "BatchSubNode"
                                        e.Node.Parent.Nodes.Add(TNode)
                                    End If
                                Case Else
                                    Dim dt As New DataTable
                                    db.GetDb(dt, batchName, "Synoptic")
                                    ' Quotes in the clicked name are doubled for the DataTable
                                    ' filter, so a name such as O'Ring becomes 'O''Ring' instead
                                    ' of breaking the expression.
                                    Dim SynopTable As DataRow() = dt.Select("SynopticViewName = '" & args(2).Replace("'", "''") & "'")
                                    Try
                                        ' Indexing the dictionary throws when the view is not
                                        ' open, either because the key is missing or because the
                                        ' dictionary is Nothing. That exception is what routes
                                        ' control to the Catch that rebuilds the form.
                                        If bDict(batchName).synopticViewDict(args(2)).Focused = False Then
                                            bDict(batchName).synopticViewDict(args(2)).Focus()
                                        End If
                                    Catch ex As Exception
                                        ' The view's id is taken from the second column of the
                                        ' first matching row. If no row matches, SynopTable(0)
                                        ' throws inside this Catch, and the outer handler logs it.
                                        Dim newSynoptic As New SynopticView.frmSynoptic(batchName, "Batch", SynopTable(0).Item(1), bDict(batchName).currentstatusDT, errorLogger)
                                        newSynoptic.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                                        Try
                                            bDict(batchName).synopticViewDict.Add(args(2), newSynoptic)
                                        Catch e1 As Exception
                                            bDict(batchName).synopticViewDict = New Dictionary(Of String, SynopticView.frmSynoptic)
                                            bDict(batchName).synopticViewDict.Add(args(2), newSynoptic)
                                        Finally
                                            ' Only ParentNotify is wired on this reopen path. The
                                            ' creation path above also attaches FormRenamed.
                                            AddHandler bDict(batchName).synopticViewDict(args(2)).ParentNotify, AddressOf ParentNotify_Synoptic
                                            bDict(batchName).synopticViewDict(args(2)).MdiParent = Me
                                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).synopticViewDict(args(2)).ReadOnlyMode = True
                                            bDict(batchName).synopticViewDict(args(2)).Show()
                                        End Try
                                    End Try
                            End Select
                        End If
                    Case LocRM.GetString("StrTrend")
                        If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                            Select Case args(2)
                                Case LocRM.GetString("StrNewTrend")
                                    ' The gate is the same as for synoptics: a running batch and
                                    ' access. The id is the stored Max(TrendID) plus one, or 1 for
                                    ' an empty table.
                                    If bDict(batchName).BatchRunning And HasAccess Then
                                        Dim dt As New DataTable
                                        db.GetDb(dt, batchName, "Trend")
                                        Dim decval As Decimal
                                        If dt.Rows.Count > 0 Then decval = CDec(dt.Compute("Max(TrendID)", Nothing))
                                        decval = decval + 1
                                        ' Trend names use the literal prefix "Trend" rather than a
                                        ' localized label. The free-name check below therefore
                                        ' compares against names in that form.
                                        Dim TrendName As String = "Trend" & CStr(decval)
                                        Dim index As Integer = 0
                                        While dt.Select("TrendViewName = '" & TrendName & "'").Length > 0 OrElse (bDict(batchName).trendViewDict IsNot Nothing AndAlso bDict(batchName).trendViewDict.ContainsKey(TrendName))
                                            index = index + 1
                                            TrendName = "Trend" & CStr(decval + index)
                                        End While
                                        ' decval is passed as an Integer here, while the synoptic
                                        ' constructor receives the Decimal itself.
                                        Dim newTrend As New TrendView.frmTrend(batchName, "Batch", CInt(decval), bDict(batchName).currentstatusDT, errorLogger, TrendName, gbls)
                                        newTrend.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                                        Try
                                            bDict(batchName).trendViewDict.Add(TrendName, newTrend)
                                        Catch ex As Exception
                                            bDict(batchName).trendViewDict = New Dictionary(Of String, TrendView.frmTrend)
                                            bDict(batchName).trendViewDict.Add(TrendName, newTrend)
                                        Finally
                                            AddHandler bDict(batchName).trendViewDict(TrendName).ParentNotify, AddressOf ParentNotify_Trend
                                            AddHandler bDict(batchName).trendViewDict(TrendName).FormRenamed, AddressOf FormRenamed_Trend
                                            bDict(batchName).trendViewDict(TrendName).MdiParent = Me
                                            ' Trends ignore keepReadOnly. A trend of a stopped
                                            ' batch is editable whenever the user has access.
                                            If (HasAccess = False) Then bDict(batchName).trendViewDict(TrendName).ReadOnlyMode = True
                                            bDict(batchName).trendViewDict(TrendName).Show()
                                        End Try

                                        Dim TNode As New TreeNode
                                        TNode.Text = TrendName
                                        TNode.SelectedImageIndex = 9
                                        TNode.ImageIndex = 9
                                        TNode.Tag = "BatchSubNode"
                                        e.Node.Parent.Nodes.Add(TNode)
                                    End If
                                Case Else
                                    Dim dt As New DataTable
                                    db.GetDb(dt, batchName, "Trend")
                                    ' Quotes in the name are escaped for the filter in the same
                                    ' way as on the synoptic path. The matched row supplies the id
                                    ' for rebuilding the form.
                                    Dim TrendTable As DataRow() = dt.Select("TrendViewName = '" & args(2).Replace("'", "''") & "'")
                                    Try
                                        If bDict(batchName).trendViewDict(args(2)).Focused = False Then
                                            bDict(batchName).trendViewDict(args(2)).Focus()
                                        End If
                                    Catch ex As Exception
                                        ' This rebuild runs only when the dictionary lookup fails.
                                        ' A missing database row makes TrendTable(0) throw to the
                                        ' outer Catch.
                                        Dim newTrend As New TrendView.frmTrend(batchName, "Batch", TrendTable(0).Item(1), bDict(batchName).currentstatusDT, errorLogger, gbls)
                                        newTrend.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                                        Try
                                            bDict(batchName).trendViewDict.Add(args(2), newTrend)
                                        Catch ex3 As Exception
                                            bDict(batchName).trendViewDict = New Dictionary(Of String, TrendView.frmTrend)
                                            bDict(batchName).trendViewDict.Add(args(2), newTrend)
                                        Finally
                                            AddHandler bDict(batchName).trendViewDict(args(2)).ParentNotify, AddressOf ParentNotify_Trend
                                            bDict(batchName).trendViewDict(args(2)).MdiParent = Me
                                            ' As on the creation path, read-only mode depends only
                                            ' on HasAccess.
                                            If (HasAccess = False) Then bDict(batchName).trendViewDict(args(2)).ReadOnlyMode = True
                                            bDict(batchName).trendViewDict(args(2)).Show()
                                        End Try
                                    End Try
                            End Select
                        End If
                    Case LocRM.GetString("StrProgram")
                        If e.Node.Tag = "BatchSubNode" Or e.Node.Tag = "BatchSubNodeNew" Then
                            Select Case args(2)
                                Case LocRM.GetString("StrNewProgram")
                                    ' New programs are also blocked whenever security is enabled
                                    ' on the Centurion type, even for a running batch with access.
                                    If bDict(batchName).BatchRunning And HasAccess AndAlso Not (gbls.SecurityEnabled And gbls.BioCommandType = Type.Centurion) Then
                                        Dim dt As New DataTable
                                        db.GetDb(dt, batchName, "Program")
                                        Dim decval As Decimal
                                        ' Program ids follow the same rule: Max(ProgramID) plus
                                        ' one. For example, stored ids 2 and 7 give 8, and the
                                        ' name becomes the localized program label followed by 8.
                                        If dt.Rows.Count > 0 Then decval = CDec(dt.Compute("Max(ProgramID)", Nothing))
                                        decval = decval + 1
                                        Dim ProgramViewName As String = LocRM.GetString("StrProgram") & CStr(decval)
                                        Dim index As Integer = 0

                                        While dt.Select("ProgramViewName = '" & ProgramViewName & "'").Length > 0 OrElse (bDict(batchName).ProgramViewDict IsNot Nothing AndAlso bDict(batchName).ProgramViewDict.ContainsKey(ProgramViewName))
                                            index = index + 1
                                            ProgramViewName = LocRM.GetString("StrProgram") & CStr(decval + index)
                                        End While
                                        ' Convert.ToInt32 turns the whole-number Decimal into the
                                        ' Integer id the form expects.
                                        Dim newProgram As New ProgramView.frmProgram(batchName, "Batch", Convert.ToInt32(decval), errorLogger, ProgramViewName, gbls)
                                        newProgram.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                                        Try
                                            bDict(batchName).ProgramViewDict.Add(ProgramViewName, newProgram)
                                        Catch ex As Exception
                                            bDict(batchName).ProgramViewDict = New Dictionary(Of String, ProgramView.frmProgram)
                                            bDict(batchName).ProgramViewDict.Add(ProgramViewName, newProgram)
                                        Finally
                                            AddHandler bDict(batchName).ProgramViewDict(ProgramViewName).ParentNotify, AddressOf ParentNotify_Program
                                            ' RequestUnlock is wired on both the creation and
                                            ' reopen paths for programs. FormRenamed is attached
                                            ' only when the program is created.
                                            AddHandler bDict(batchName).ProgramViewDict(ProgramViewName).RequestUnlock, AddressOf RequestUnlock_Prg
                                            AddHandler bDict(batchName).ProgramViewDict(ProgramViewName).FormRenamed, AddressOf FormRenamed_Program
                                            bDict(batchName).ProgramViewDict(ProgramViewName).MdiParent = Me
                                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).ProgramViewDict(ProgramViewName).ReadOnlyMode = True
                                            bDict(batchName).ProgramViewDict(ProgramViewName).Show()
                                        End Try

                                        Dim TNode As New TreeNode
                                        TNode.Text = ProgramViewName
                                        TNode.SelectedImageIndex = 7
                                        TNode.ImageIndex = 7
                                        TNode.Tag = "BatchSubNode"
                                        e.Node.Parent.Nodes.Add(TNode)
                                    End If
                                Case Else
                                    Dim dt As New DataTable
                                    db.GetDb(dt, batchName, "Program")
                                    ' The program row is found by its escaped view name. Its
                                    ' second column supplies the id when the form must be rebuilt.
                                    Dim programTable As DataRow() = dt.Select("ProgramViewName = '" & args(2).Replace("'", "''") & "'")
                                    Try
                                        If bDict(batchName).ProgramViewDict(args(2)).Focused = False Then
                                            bDict(batchName).ProgramViewDict(args(2)).Focus()
                                        End If
                                    Catch ex As Exception
                                        ' Only a failed lookup of an open program reaches here. A
                                        ' missing row throws on programTable(0) and is logged by
                                        ' the outer handler.
                                        Dim newProgram As New ProgramView.frmProgram(batchName, "Batch", programTable(0).Item(1), errorLogger, gbls)
                                        newProgram.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                                        Try
                                            bDict(batchName).ProgramViewDict.Add(args(2), newProgram)
                                        Catch ex2 As Exception
                                            bDict(batchName).ProgramViewDict = New Dictionary(Of String, ProgramView.frmProgram)
                                            bDict(batchName).ProgramViewDict.Add(args(2), newProgram)
                                        Finally
                                            AddHandler bDict(batchName).ProgramViewDict(args(2)).ParentNotify, AddressOf ParentNotify_Program
                                            AddHandler bDict(batchName).ProgramViewDict(args(2)).RequestUnlock, AddressOf RequestUnlock_Prg
                                            bDict(batchName).ProgramViewDict(args(2)).MdiParent = Me
                                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).ProgramViewDict(args(2)).ReadOnlyMode = True
                                            bDict(batchName).ProgramViewDict(args(2)).Show()
                                        End Try
                                    End Try
                            End Select
                        End If
                    Case LocRM.GetString("StrLoops")
                        If Not bDict(batchName).LoopFrm Is Nothing Then
                            bDict(batchName).LoopFrm.Focus()
                        Else
                            bDict(batchName).LoopFrm = New SelLoops.frmSelLoops(batchName, "Batch", errorLogger)
                            bDict(batchName).LoopFrm.DisplayDecimalEFT = bDict(batchName).DisplayDecimalHours
                            AddHandler bDict(batchName).LoopFrm.ParentNotify, AddressOf Parentnotify_LF

                            bDict(batchName).LoopFrm.MdiParent = Me
                            ' Loops are also forced read-only on the Centurion type, whatever the
                            ' user's access or the batch state.
                            If (HasAccess = False Or keepReadOnly Or gbls.BioCommandType = Type.Centurion) Then bDict(batchName).LoopFrm.ReadOnlyMode = True
                            bDict(batchName).LoopFrm.Show()
                        End If
                    Case LocRM.GetString("StrBatchSummary")
                        ' The batch summary needs a running batch and shows the same "not running"
                        ' message as equipment control.
                        If Not bDict(batchName).BatchRunning Then
                            MsgBox(LocRM.GetString("StrBatch") & " '" & batchName & "' " & LocRM.GetString("StrBatchNotRunning"), MsgBoxStyle.OkOnly, LocRM.GetString("StrBatchSummary"))
                            Exit Sub
                        End If
                        If Not bDict(batchName).BSummaryFrm Is Nothing Then
                            bDict(batchName).BSummaryFrm.Focus()
                        Else

                            ' The summary receives the batch's status table, alarm table and
                            ' DataLogger, which are the same objects handed to the other windows
                            ' of this batch.
                            bDict(batchName).BSummaryFrm = New BatchSummary(batchName, bDict(batchName).currentstatusDT, bDict(batchName).CurrentAlarmDT, bDict(batchName).DataLogger, errorLogger, culture, gbls)
                            AddHandler bDict(batchName).BSummaryFrm.ParentNotify, AddressOf ParentNotify_batchSmry

                            bDict(batchName).BSummaryFrm.MdiParent = Me
                            If (HasAccess = False Or keepReadOnly) Then bDict(batchName).BSummaryFrm.ReadOnlyMode = True
                            bDict(batchName).BSummaryFrm.Show()
                        End If
                    Case LocRM.GetString("StrDataLog")
                        If Not bDict(batchName).DataLogFrm Is Nothing Then
                            bDict(batchName).DataLogFrm.Focus()
                        Else
                            ' The data log receives BatchRunning as it is at creation time. Its
                            ' constructor call does not see a later start or stop. It gets no
                            ' read-only setting.
                            bDict(batchName).DataLogFrm = New DataLog.DataLogFrm(batchName, bDict(batchName).BatchRunning, bDict(batchName).DisplayDecimalHours, "Batch", errorLogger, culture)
                            AddHandler bDict(batchName).DataLogFrm.ParentNotify, AddressOf ParentNotify_DataLog

                            bDict(batchName).DataLogFrm.MdiParent = Me
                            bDict(batchName).DataLogFrm.Show()
                        End If
                    Case LocRM.GetString("StrUserDefinedEventLog")
                        If Not bDict(batchName).UserDefinedEventLogs Is Nothing Then
                            bDict(batchName).UserDefinedEventLogs.Focus()
                        Else
                            ' User-defined event logs open whatever the batch state or access, and
                            ' no read-only mode is applied.
                            bDict(batchName).UserDefinedEventLogs = New UserDefinedEventLogs(batchName, "Batch", errorLogger, culture, gbls)
                            AddHandler bDict(batchName).UserDefinedEventLogs.ParentNotify, AddressOf ParentNotify_UserDefinedEventLogs
                            bDict(batchName).UserDefinedEventLogs.MdiParent = Me
                            bDict(batchName).UserDefinedEventLogs.Show()
                        End If
                    Case LocRM.GetString("StrEventLog")
                        If Not bDict(batchName).EventLogs Is Nothing Then
                            bDict(batchName).EventLogs.Focus()
                        Else
                            ' Event logs open whatever the batch state or access, and no read-only
                            ' mode is applied.
                            bDict(batchName).EventLogs = New EventLogs(batchName, "Batch", errorLogger, culture)
                            AddHandler bDict(batchName).EventLogs.ParentNotify, AddressOf ParentNotify_EventLogs
                            bDict(batchName).EventLogs.MdiParent = Me
                            bDict(batchName).EventLogs.Show()
                        End If
                End Select
            End If

        Catch ex As Exception
            ' Any failure in the handler, including missing parent nodes, DBNull ids or missing
            ' rows, is logged with its full text to all targets. No message is shown to the user.
            errorLogger.LogEvent(LogType.ApplicationError, LogTargets.All, "MainForm.TreeViewBatch_NodeMouseClick -  " & ex.ToString)
        Finally
            ' The Finally runs on every exit, including Exit Sub and exceptions, so after each
            ' click the tree has no selected node.
            TreeViewBatch.SelectedNode = Nothing
        End Try
    End Sub
End Class
