Imports GlobalsVariables.clsDBInterface
Imports System.Data.SqlClient
Imports System.IO
Imports ProgramView.frmProgram
Imports GlobalsVariables.MDIBaseClass

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

    Private Sub SetSizeMode(ByVal Ctrl As ProgControl)
        If Ctrl Is Nothing Then Exit Sub
        Try
            Ctrl.ShowSizers()
            Ctrl.Selected = True
            Ctrl.Cursor = Cursors.SizeAll
            Me.Refresh()
        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.SetSizeMode - " & ex.ToString)
            End If
        End Try
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Interval = 500
        If mbReadCfg Then
            mbReadCfg = False
            ReadProgramConfig()
        End If
        Try
            miTimerCount += 1
            If miTimerCount > 3 Then miTimerCount = 0
            If miTimerCount = 0 Or miTimerCount = 2 Then
                If msDBType = "Batch" Then
                    If mbBatchEnded Then
                        EftLabel.Text = "EFT:  Batch Ended"
                    Else
                        mdBatchStartTime = GetLastEFTReset()
                        If mbDecEFT = False Then
                            Dim lTime As Long
                            Dim lMins As Long
                            Dim lHrs As Long
                            lTime = DateDiff(DateInterval.Second, mdBatchStartTime, System.DateTime.Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            lMins = lTime \ 60
                            lTime = lTime Mod 60
                            lHrs = lMins \ 60
                            lMins = lMins Mod 60
                            EftLabel.Text = "EFT:  " & Format(lHrs, "###0") & ":" & Format(lMins, "00") & ":" & Format(lTime, "00")
                        Else
                            Dim sHHH As Single
                            sHHH = DateDiff(DateInterval.Second, mdBatchStartTime, System.DateTime.Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 3600.0#
                            EftLabel.Text = "EFT:  " & Format(sHHH, "###0.000")
                        End If
                        Call UpdateErrorReport()
                    End If
                End If
            End If
        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.Timer1Tick- " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmProgram_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Shift Then
            mbShift = True
        End If
    End Sub

    Private Sub frmProgram_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        mbShift = False
        If e.KeyCode = Keys.Delete Then DeleteSelectedItems()
    End Sub

    Private Sub frmProgram_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        For Each link As clsLink In colLinks.Items
            If link.OutputID = 0 Then
                link.Color = Color.Gray
                link.DrawNoDiag(e.Graphics, True)
            ElseIf colLinks(link.OutputID) IsNot Nothing Then
                If IsLinkConnected(colLinks(link.OutputID)) Then
                    link.Color = Color.Black
                Else
                    link.Color = Color.Gray
                End If
                link.DrawNoDiag(e.Graphics, False)
            Else
                link.Color = Color.Black
                link.DrawNoDiag(e.Graphics, True)
            End If
        Next
    End Sub

    Private Function IsLinkConnected(ByVal Link As clsLink) As Boolean
        If Link.OutputID = 0 Then
            Return False
        ElseIf colProgCtrl(Link.OutputID) IsNot Nothing Then
            Return True
        ElseIf colLinks(Link.OutputID) IsNot Nothing Then
            Return IsLinkConnected(colLinks(Link.OutputID))
        Else
            Return False
        End If
    End Function

    Private Sub StartLinkDraw(ByVal XPos As Integer, ByVal YPos As Integer)
        For Each PCtrl As ProgControl In colProgCtrl.Items
            Dim X, Y As Integer
            If PCtrl.OutX IsNot Nothing Then
                X = CInt(PCtrl.OutX) + PCtrl.Left
                If PCtrl.OutY IsNot Nothing Then
                    Y = PCtrl.OutY + PCtrl.Top
                    If (X - XPos) * (X - XPos) + (Y - YPos) * (Y - YPos) < 130 Then
                        mbDrawing = True
                        moLinkStart.X = X + HScrollBar1.Value
                        moLinkStart.Y = Y + VScrollBar1.Value
                        moLinkStop.X = X + HScrollBar1.Value
                        moLinkStop.Y = Y + VScrollBar1.Value
                        miLinkStartID = PCtrl.RecordID
                        mbDrawing = True
                        Exit Sub
                    End If
                End If
            End If
        Next
        For Each clsLink As clsLink In colLinks.Items
            If Not clsLink.PStop = Nothing And clsLink.OutputID = 0 Then
                Dim X, Y As Integer
                X = clsLink.PStop.X - HScrollBar1.Value
                Y = clsLink.PStop.Y - VScrollBar1.Value
                If (X - XPos) * (X - XPos) + (Y - YPos) * (Y - YPos) < 130 Then
                    mbDrawing = True
                    moLinkStart.X = X + HScrollBar1.Value
                    moLinkStart.Y = Y + VScrollBar1.Value
                    moLinkStop.X = X + HScrollBar1.Value
                    moLinkStop.Y = Y + VScrollBar1.Value
                    miLinkStartID = clsLink.RecordID
                    mbDrawing = True
                    Exit Sub
                End If
            End If
        Next
        MsgBox("Links must start at outputs of Program Elements or ends of other Links.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
        mbDrawing = False
    End Sub
    Private Sub MoveLinkDraw(ByVal XPos As Integer, ByVal YPos As Integer)
        Dim g As Graphics = CreateGraphics()
        Dim p As New Pen(Me.BackColor)
        Dim p1 As New Point, p2 As New Point
        p1.X = moLinkStart.X - HScrollBar1.Value
        p1.Y = moLinkStart.Y - VScrollBar1.Value
        p2.X = moLinkStop.X - HScrollBar1.Value
        p2.Y = moLinkStop.Y - VScrollBar1.Value
        g.DrawLine(p, p1, p2)
        p.Color = Color.Gray
        moLinkStop.X = XPos + HScrollBar1.Value
        moLinkStop.Y = YPos + VScrollBar1.Value
        p2.X = XPos
        p2.Y = YPos
        g.DrawLine(p, p1, p2)
        p.Dispose()
        g.Dispose()
    End Sub

    Private Sub EndLinkDraw(ByVal XPos As Integer, ByVal YPos As Integer)
        Dim g As Graphics = CreateGraphics()
        For Each PCtrl As ProgControl In colProgCtrl.Items
            For i As Integer = 0 To 3
                If PCtrl(i) IsNot Nothing Then
                    Dim X, Y As Integer
                    X = CInt(PCtrl(i)) + PCtrl.Left
                    If PCtrl.InY(i) IsNot Nothing Then
                        Y = PCtrl.InY(i) + PCtrl.Top
                        If (X - XPos) * (X - XPos) + (Y - YPos) * (Y - YPos) < 130 Then
                            If PCtrl.InLink(i) = 0 Then
                                If IsCircularReference(PCtrl, miLinkStartID) Then
                                    MsgBox("This link cannot be added because it would complete a circular reference.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                                    mbDrawing = False
                                    Me.Refresh()
                                    g.Dispose()
                                    Exit Sub
                                Else
                                    moLinkStop.X = X + HScrollBar1.Value
                                    moLinkStop.Y = Y + VScrollBar1.Value
                                    Dim link As clsLink
                                    link = New clsLink(moLinkStart, moLinkStop)
                                    link.InputID = miLinkStartID
                                    link.OutputID = PCtrl.RecordID
                                    link.OutIndex = i
                                    link.Color = Color.Black
                                    SaveProgramLinkToDB(link)
                                    colLinks.AddNewLink(link)
                                    link.DrawNoDiag(g, True)
                                    PCtrl.InLink(i) = link.RecordID
                                    SaveProgramElementToDB(PCtrl)
                                    Dim cLink As clsLink
                                    cLink = colLinks(miLinkStartID)
                                    If cLink IsNot Nothing Then
                                        cLink.OutputID = link.RecordID
                                        SaveProgramLinkToDB(cLink)
                                        ChangeLinkColor(g, cLink, Color.Black)
                                    End If
                                    mbDrawing = False
                                    g.Dispose()
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
        moLinkStop.X = XPos + HScrollBar1.Value
        moLinkStop.Y = YPos + VScrollBar1.Value
        Dim link2 As clsLink
        link2 = New clsLink(moLinkStart, moLinkStop)
        link2.InputID = miLinkStartID
        link2.OutputID = 0
        link2.OutIndex = 0
        SaveProgramLinkToDB(link2)
        link2.Color = Color.Gray
        colLinks.AddNewLink(link2)
        link2.DrawNoDiag(g, True)
        Dim lnk As clsLink
        lnk = colLinks(miLinkStartID)
        If lnk IsNot Nothing Then
            lnk.OutputID = link2.RecordID
            SaveProgramLinkToDB(lnk)
            ChangeLinkColor(g, lnk, Color.Gray)
        End If
        mbDrawing = False
        g.Dispose()
    End Sub
    Private Sub ChangeLinkColor(ByVal G As Graphics, ByVal Link As clsLink, ByVal Color As Color)
        'To make a link change color:
        'draw the link in bckcolor with nodiag
        '   this will delete it and make it invisible
        'draw the link in Color with diag
        '   this will draw it in the new color
        'call changelinkcolor with the inout link
        '   this will make all inputs the same color
        Link.Color = Me.BackColor
        Link.DrawNoDiag(G, True)
        Link.Color = Color
        Link.DrawNoDiag(G, False)
        Dim l As clsLink
        l = colLinks(Link.InputID)
        If l IsNot Nothing Then ChangeLinkColor(G, l, Color)
    End Sub
    Private Sub MoveAttachedLinks(ByVal ctrl As ProgControl, Optional ByVal Save As Boolean = False)
        Dim Link As clsLink, p As Point
        Dim g As Graphics = CreateGraphics()
        Dim clr As Color
        For i As Integer = 0 To 3
            If ctrl.InLink(i) <> 0 Then
                Link = colLinks(ctrl.InLink(i))
                If Link IsNot Nothing Then
                    Link.Color = Me.BackColor
                    Link.DrawNoDiag(g, True)
                    p = New Point
                    p.X = ctrl.Left + ctrl(i) + HScrollBar1.Value
                    p.Y = ctrl.Top + ctrl.InY(i) + VScrollBar1.Value
                    Link.PStop = p
                    Link.Color = Color.Black
                    Link.DrawNoDiag(g, True)
                    If Save Then SaveProgramLinkToDB(Link)
                End If
            End If
        Next
        p = New Point
        p.X = ctrl.Left + ctrl.OutX + HScrollBar1.Value
        p.Y = ctrl.Top + ctrl.OutY + VScrollBar1.Value
        For Each Link In colLinks.Items
            If Link.InputID = ctrl.RecordID Then
                clr = Link.Color
                Link.Color = Me.BackColor
                Link.DrawNoDiag(g, True)
                Link.PStart = p
                Link.Color = clr
                Link.DrawNoDiag(g, False)
                If Save Then SaveProgramLinkToDB(Link)
            End If
        Next
        g.Dispose()
    End Sub
    Private Sub SaveAttachedLinksToDB(ByVal ctrl As ProgControl)
        MoveAttachedLinks(ctrl, True)
    End Sub
    Private Function IsCircularReference(ByVal Ctrl As ProgControl, ByVal StartID As Integer) As Boolean   'Returns true if there is a circular reference that the control would complete by linking to the specified start control
        Try
            Dim id As Integer
            id = StartID
            Dim lnk As clsLink
            Do
                lnk = colLinks(id)
                If lnk IsNot Nothing Then id = lnk.InputID
            Loop Until lnk Is Nothing
            If id = Ctrl.RecordID Then Return True
            Dim p As ProgControl
            p = colProgCtrl(id)
            If p IsNot Nothing Then
                For i As Integer = 0 To 3
                    If p.InLink(i) > 0 Then
                        lnk = colLinks(p.InLink(i))
                        If IsCircularReference(Ctrl, lnk.InputID) Then Return True
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try

    End Function
    Private Function InputRequirementsSatisfied(ByVal ctl As ProgControl) As Boolean
        Dim l As clsLink
        Dim ctrl As ProgControl
        If ctl.Element <> "TimePro" And ctl.Element <> "VB" Then
            If ctl.Element = "Total" Then
                If ctl(0) IsNot Nothing Then
                    If ctl.InLink(0) = 0 Then
                        ctl.InpWarning = True
                        Return False
                    End If
                    l = colLinks(ctl.InLink(0))
                    If l Is Nothing Then Return False
                    If l.InputID = 0 Then Return False
                    ctrl = colProgCtrl(l.InputID)
                    If ctrl Is Nothing Then Return False
                    If Not InputRequirementsSatisfied(ctrl) Then Return False
                End If
            Else
                For i As Integer = 0 To 3
                    If ctl(i) IsNot Nothing Then
                        If ctl.InLink(i) = 0 Then
                            ctl.InpWarning = True
                            Return False
                        End If
                        l = colLinks(ctl.InLink(i))
                        If l Is Nothing Then Return False
                        If l.InputID = 0 Then Return False
                        ctrl = colProgCtrl(l.InputID)
                        If ctrl Is Nothing Then Return False
                        If Not InputRequirementsSatisfied(ctrl) Then Return False
                    End If
                Next
            End If
        End If
        Select Case ctl.Element
            Case "If", "Set"
                If ctl.LoopID1 Is Nothing And ctl.Param1 = "" Then Return False
                If ctl.LoopID2 Is Nothing And ctl.Param2 = "" Then Return False
            Case "Input"
                If ctl.LoopID1 Is Nothing And ctl.Param1 = "" Then Return False
            Case "Limit", "PWM"
                If ctl.Param1 = "" Then Return False
                If ctl.Param2 = "" Then Return False
            Case "Total"
                If ctl.Param1 = "" Then Return False
            Case "TimePro", "VB"
                If ctl.ProgramText = "" Then Return False
            Case "SetPt", "UserLp", "PGain", "IGain", "Mode", "Direction"
                If ctl.LoopID1 Is Nothing Then Return False
        End Select
        Return True
    End Function
    Private Sub mnuCtrlDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCtrlDelete.Click
        DeleteSelectedItems()
    End Sub

    Private Sub mnuLnkDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLnkDelete.Click
        DeleteSelectedItems()
    End Sub

    Private Sub DeleteSelectedItems()
        If mbReadOnly Or mbLocked Then Exit Sub
        DeleteSelectedControls()
        DeleteSelectedLinks()
        Me.Refresh()
    End Sub

    Private Sub btnPWM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPWM.Click
        Call ToolBarButtonHandler(sender)
    End Sub

    Private Sub colLinks_DragSizerDone(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles colLinks.DragSizerDone
        If mbReadOnly Or mbLocked Then Exit Sub
        If mbSizerMoved Then
            If Not sender Is Nothing Then
                If Index = 7 And sender.OutputID = 0 Then
                    For Each ctrl As ProgControl In colProgCtrl.Items
                        For i As Integer = 0 To 3
                            If ctrl.InLink(i) = 0 Then
                                If ctrl(i) IsNot Nothing Then
                                    Dim cx, cy As Integer
                                    cx = ctrl(i) + ctrl.XPos
                                    If ctrl.InY(i) IsNot Nothing Then
                                        cy = ctrl.InY(i) + ctrl.YPos
                                        If (sender.PStop.X - cx) * (sender.PStop.X - cx) + (sender.PStop.Y - cy) * (sender.PStop.Y - cy) < 130 Then
                                            If IsCircularReference(ctrl, sender.InputID) Then
                                                MsgBox("This connection cannot be made because it would complete a circular reference.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                                            Else
                                                sender.OutputID = ctrl.RecordID
                                                sender.OutIndex = i
                                                Dim p As New Point(cx, cy)
                                                sender.PStop = p
                                                ctrl.InLink(i) = sender.RecordID
                                                SaveProgramElementToDB(ctrl)
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        If sender.OutputID <> 0 Then Exit For
                    Next
                End If
                SaveProgramLinkToDB(sender)
                Dim l As clsLink
                l = colLinks(sender.OutputID)
                If l IsNot Nothing Then SaveProgramLinkToDB(l)
                l = colLinks(sender.InputID)
                If l IsNot Nothing Then SaveProgramLinkToDB(l)
            End If
            mbSizerMoved = False
        End If
    End Sub

    Private Sub colLinks_SizerMoved(ByVal Sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles colLinks.SizerMoved
        If Sender Is Nothing Then Exit Sub
        If mbReadOnly Or mbLocked Then Exit Sub
        Try
            mbSizerMoved = True
            Dim op, xp As Point
            Dim g As Graphics = CreateGraphics()
            Dim cr As Color = Sender.Color
            Sender.Color = BackColor
            Sender.DrawNoDiag(g, False)
            op = Sender.PStart
            xp = Sender.PStop
            Dim clr As Color
            Dim ol As clsLink = Nothing
            If Index = 0 Then
                ol = colLinks(Sender.InputID)
                op.X += CInt(X)
                op.Y += CInt(Y)
            ElseIf Index = 7 Then
                ol = colLinks(Sender.OutputID)
                xp.X += CInt(X)
                xp.Y += CInt(Y)
            End If
            If ol IsNot Nothing Then
                clr = ol.Color
                ol.Color = BackColor
                ol.DrawNoDiag(g, False)
                If Index = 0 Then
                    ol.PStop = op
                ElseIf Index = 7 Then
                    ol.PStart = xp
                End If
                ol.Color = clr
                ol.DrawNoDiag(g, False)
            End If
            Sender.PStart = op
            Sender.PStop = xp
            Sender.Color = cr
            If colProgCtrl(Sender.InputID) Is Nothing Then
                If colProgCtrl(Sender.OutputID) Is Nothing Then
                    Sender.ShowSizers()
                    Sender.DrawNoDiag(g, False)
                Else
                    Sender.ShowStartSizer()
                    Sender.DrawNoDiag(g, True)
                End If
            Else
                If colProgCtrl(Sender.OutputID) Is Nothing Then
                    Sender.ShowEndSizer()
                    Sender.DrawNoDiag(g, False)
                Else
                    Sender.HideSizers()
                    Sender.DrawNoDiag(g, True)
                End If
            End If
            g.Dispose()
        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.colLinksSizerMoved - " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub mnuRunElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunElement.Click
        If _selectedControl Is Nothing Then Exit Sub
        If _selectedControl.Element = "UserLp" Or _selectedControl.Element = "SetPt" Or _selectedControl.Element = "PGain" Or _selectedControl.Element = "IGain" Or _selectedControl.Element = "Mode" Or _selectedControl.Element = "Direction" Then
            _selectedControl.Active = True
            SaveProgramElementToDB(_selectedControl)
            _selectedControl.Refresh()
        End If
    End Sub

    Private Sub mnuStopElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStopElement.Click
        If _selectedControl Is Nothing Then Exit Sub
        If _selectedControl.Element = "UserLp" Or _selectedControl.Element = "SetPt" Or _selectedControl.Element = "PGain" Or _selectedControl.Element = "IGain" Or _selectedControl.Element = "Mode" Or _selectedControl.Element = "Direction" Then
            _selectedControl.Active = False
            SaveProgramElementToDB(_selectedControl)
            _selectedControl.Refresh()
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Call UnCheckAllButtons()
        Call ResetSizeMode()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub VScrollBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.MouseEnter
        mbVScrollFocus = True
        VScrollBar1.Select()
    End Sub

    Private Sub VScrollBar1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.MouseLeave
        mbVScrollFocus = False
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        For Each p As ProgControl In colProgCtrl.Items
            p.Top = p.YPos - VScrollBar1.Value
        Next
        Call ResetSizeMode()
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        For Each p As ProgControl In colProgCtrl.Items
            p.Left = p.XPos - HScrollBar1.Value
        Next
        Call ResetSizeMode()
    End Sub

    Private Sub HScrollBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.MouseEnter
        mbHScrollFocus = True
        HScrollBar1.Select()
    End Sub

    Private Sub HScrollBar1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.MouseLeave
        mbHScrollFocus = False
    End Sub

End Class
