' Handles mouse, keyboard and toolbar interaction with the program blocks in colProgCtrl and the
' links between them in colLinks. Mouse-down selects a block or, in link mode, starts a link.
' Mouse-move drags every selected block while keeping it inside the visible area. Mouse-up either
' finishes the link, shows the context menu, or saves moved blocks and snaps a free link end onto
' an unconnected input. Fields such as mbMouseDown, mbMoved, mbShift, mbDrawLineChecked and
' mbDrawing carry state between these handlers, while mbReadOnly or mbLocked turn editing off so a
' double-click only opens viewers.
Partial Public Class frmProgram

    Inherits System.Windows.Forms.Form


    'Program flags and working variables

    Private Sub btnLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLink.Click

        Dim bLinkChecked As Boolean
        Dim ctrl As ProgControl

        ' UnCheckAllButtons clears the toolbar buttons, so the link button's toggle state is read
        ' first and restored afterwards, letting it act as an on/off switch.
        bLinkChecked = btnLink.Checked

        UnCheckAllButtons()
        ResetSizeMode()

        If bLinkChecked Then
            btnLink.Checked = True
            Cursor = Cursors.UpArrow
            mbDrawLineChecked = True
            mbDrawing = False
        Else
            Cursor = Cursors.Arrow
            mbDrawLineChecked = False
            mbDrawing = False
        End If

        ' Every block shows or hides its connection points to match the new mode, so the points
        ' are visible exactly while links can be drawn.
        For Each ctrl In colProgCtrl.Items
            ctrl.ConnectionPointsOn = mbDrawLineChecked
        Next ctrl

    End Sub

#Region " Toolbar drawing routines and button handling code "

    Private Sub btnLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLog.Click

        ' Each tool button handler only forwards the clicked button to ToolBarButtonHandler; no
        ' button has logic of its own here.
        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnMul_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMul.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnNot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNot.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnOr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOr.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSet.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnSP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSP.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnSqrt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSqrt.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnTmPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTmPro.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnTotal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTotal.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnUsr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUsr.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnVB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVB.Click

        ToolBarButtonHandler(sender)

    End Sub

    Private Sub btnXor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnXor.Click

        ToolBarButtonHandler(sender)

    End Sub

#End Region

#Region " Program control event handlers "

    Private Sub colProgCtrl_Control_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles colProgCtrl.Control_DoubleClick

        Dim frmT As frmTimepro
        Dim frmV As VBScriptEngine.clsScriptEng
        Dim P As Point

        ' With editing disabled, a double-click only opens read-only viewers for TimePro and VB
        ' blocks; other element types do nothing.
        If mbReadOnly Or mbLocked Then

            If sender.Element = "TimePro" Then

                frmT = New frmTimepro
                frmT.ProgramString = sender.ProgramText
                frmT.ReadOnlyMode = True
                ' The elapsed-time display needs the batch start, so it is turned on only for a
                ' Batch database whose batch has not ended.
                If msDBType = "Batch" And mbBatchEnded = False Then
                    frmT.BatchStartTime = mdBatchStartTime
                    frmT.ShowEFT = True
                    frmT.DecimalEFT = mbDecEFT
                Else
                    frmT.ShowEFT = False
                End If
                frmT.ShowDialog()
                frmT.Dispose()

            ElseIf sender.Element = "VB" Then

                frmV = New VBScriptEngine.clsScriptEng
                frmV.ScriptCode = sender.ProgramText
                frmV.Edit(True)
                frmV.Dispose()

            End If

        Else

            'No double-click editor then, position the menu at the center of the program block

            Try
                ' Block centre in form client coordinates, e.g. Left 40, Width 100, Top 60, Height
                ' 30 gives (90, 75); it is converted to screen coordinates because the popup is
                ' placed in screen space.
                P.X = sender.Left + (sender.Width \ 2)
                P.Y = sender.Top + (sender.height \ 2)
                P = PointToScreen(P)

                ' _selectedControl is set next to the popup, the same as in the right-click path
                ' of mouse-up.
                mbMoved = True
                _selectedControl = CType(sender, ProgControl)
                ShowControlPopup(CType(sender, ProgControl), P)
            Catch ex As Exception
                If moErrLog Is Nothing = False Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.SimpleExc, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.colProgCtrlDblClick - " & ex.ToString)
                End If
            End Try

        End If

    End Sub

    Private Sub ShowControlPopup(ByVal ctrl As ProgControl, ByVal P As Point)

        ' All three optional items are hidden first so an earlier block's menu state never carries
        ' over; loop-type elements get run and stop, TimePro and VB get edit, and any other
        ' element gets none of them.
        mnuRunElement.Visible = False
        mnuStopElement.Visible = False
        mnuEditControl.Visible = False

        If ctrl.Element = "UserLp" Or ctrl.Element = "SetPt" Or ctrl.Element = "PGain" Or ctrl.Element = "IGain" Or ctrl.Element = "Mode" Or ctrl.Element = "Direction" Then
            mnuRunElement.Visible = True
            mnuStopElement.Visible = True
        ElseIf ctrl.Element = "TimePro" Or ctrl.Element = "VB" Then
            mnuEditControl.Visible = True
        End If

        mnuPBlkPopup.Show(P)

    End Sub

    Private Sub colProgCtrl_Control_KeyDown(ByVal sender As ProgControl, ByVal e As KeyEventArgs) Handles colProgCtrl.Control_KeyDown

        ' mbShift is cleared on any key release and in the right-click path of mouse-up, not only
        ' when Shift itself is released.
        If e.Shift = True Then mbShift = True

    End Sub

    Private Sub colProgCtrl_Control_KeyUp(ByVal sender As ProgControl, ByVal e As KeyEventArgs) Handles colProgCtrl.Control_KeyUp

        mbShift = False

    End Sub

    Private Sub colProgCtrl_Control_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles colProgCtrl.Control_MouseDown

        If Not (mbReadOnly Or mbLocked) Then

            'Capture starting location
            If e.Button = MouseButtons.Left Then
                ' A block with sizers on was already selected, so mbMoved starts False and a plain
                ' click without dragging deselects it in mouse-up. Clicking an unselected block
                ' sets mbMoved True, so mouse-up saves its position even without a drag; without
                ' Shift the old selection is cleared first.
                If sender.SizersOn Then
                    mbMoved = False
                Else
                    mbMoved = True
                    If Not mbShift Then ResetSizeMode()
                End If
                ' The grab point is relative to the block and stays fixed during a drag, because
                ' the block moves along with the cursor.
                mpStart.X = e.X
                mpStart.Y = e.Y
                mbMouseDown = True

                'If the left mouse button is pressed, start drawing lines
                If mbDrawLineChecked = True Then
                    ' Link drawing works in form coordinates, so the block-relative mouse position
                    ' is offset by the block's Left and Top.
                    StartLinkDraw(sender.Left + e.X, sender.Top + e.Y)
                Else
                    'If we're not drawing lines, turn on the sizers for manipulating the object size and location
                    SetSizeMode(CType(sender, ProgControl))
                End If
            End If

            'Handle single control right-click operation
            If Not mbShift And e.Button = MouseButtons.Right And Not (sender.Selected) Then
                ' A right-click on an unselected block without Shift replaces the whole selection
                ' with that block; right-clicking a block that is already selected keeps a
                ' multi-selection intact for the menu.
                ResetSizeMode()
                SetSizeMode(CType(sender, ProgControl))
            End If

        End If

    End Sub

    Private Sub colProgCtrl_Control_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles colProgCtrl.Control_MouseEnter

        Dim sMsg As String
        Dim P As Point

        ' Error tips appear only while no button is held, so they stay away during drags, and only
        ' for the six loop-related element types.
        If Not (mbMouseDown) And (sender.Element = "UserLp" Or sender.Element = "SetPt" Or sender.Element = "PGain" Or sender.Element = "IGain" Or sender.Element = "Mode" Or sender.Element = "Direction") Then

            ' A batch error text takes precedence over the generic syntax message, which is shown
            ' only for active blocks that fail the syntax check.
            If msDBType = "Batch" And sender.ErrorText <> "" Then
                sMsg = sender.ErrorText
            ElseIf sender.Active And Not sender.SyntaxOK Then
                sMsg = "Syntax Error:  The control diagram is missing a connection or a necessary input has not been defined."
            Else
                sMsg = ""
            End If

            If sMsg <> "" Then
                ' Only one tip form exists at a time; the old one is hidden and disposed before
                ' the replacement is created.
                If Not moErrForm Is Nothing Then
                    moErrForm.Hide()
                    moErrForm.Dispose()
                    moErrForm = Nothing
                End If
                moErrForm = New frmErrorMsg
                moErrForm.lblErr.Text = sMsg

                P = New Point(sender.Left, sender.Top)
                P = PointToScreen(P)

                ' Positioned after Show, just below the block with its right edge on the block's
                ' right edge; e.g. screen X 500, block width 120 and tip width 200 gives Left 420.
                moErrForm.Show()
                moErrForm.Left = P.X + sender.Width - moErrForm.Width
                moErrForm.Top = P.Y + sender.Height
            End If
        End If
    End Sub

    Private Sub colProgCtrl_Control_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles colProgCtrl.Control_MouseLeave

        ' Leaving the block closes its tip; the Nothing check covers blocks that never showed one.
        If Not moErrForm Is Nothing Then
            moErrForm.Hide()
            moErrForm.Dispose()
            moErrForm = Nothing
        End If

    End Sub

    Private Sub colProgCtrl_Control_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles colProgCtrl.Control_MouseMove

        Dim ctrl As ProgControl

        If Not (mbReadOnly Or mbLocked) Then
            'If the left mouse button is down and a condition is selected 
            'move the selected conditions in relation to the cursor

            If mbMouseDown And Not mbDrawLineChecked Then
                ' Dragging happens only while the button is down outside link mode, only when the
                ' grabbed block is itself selected and the mouse is off the grab point; every
                ' selected block then moves by the same offset.
                If Not sender Is Nothing Then
                    If sender.Selected And (e.X <> mpStart.X Or e.Y <> mpStart.Y) Then
                        For Each ctrl In colProgCtrl.Items
                            If ctrl.Selected Then
                                ' XPos and YPos are canvas positions that include the scroll
                                ' offsets, while Left and Top are on-screen positions. Example:
                                ' HScrollBar1.Value 100, XPos 110 and a drag of -20 gives 90,
                                ' raised to 100 so Left is 0; with ClientSize.Width 800, width 60
                                ' and a 17 pixel scroll bar the upper limit is 800-60-17+100 =
                                ' 823.
                                ctrl.XPos = ctrl.XPos + e.X - mpStart.X
                                If ctrl.XPos < HScrollBar1.Value Then
                                    ctrl.XPos = HScrollBar1.Value
                                ElseIf ctrl.XPos > (ClientSize.Width - ctrl.Width - VScrollBar1.Width + HScrollBar1.Value) Then
                                    ctrl.XPos = ClientSize.Width - ctrl.Width - VScrollBar1.Width + HScrollBar1.Value
                                End If
                                ctrl.YPos = ctrl.YPos + e.Y - mpStart.Y
                                ' Vertically the toolbar height is kept clear at the top, and both
                                ' the toolbar and horizontal scroll bar heights are taken off the
                                ' bottom limit.
                                If ctrl.YPos < ToolStrip1.Height + VScrollBar1.Value Then
                                    ctrl.YPos = ToolStrip1.Height + VScrollBar1.Value
                                ElseIf ctrl.YPos > (ClientSize.Height - ToolStrip1.Height - HScrollBar1.Height - ctrl.Height + VScrollBar1.Value) Then
                                    ctrl.YPos = ClientSize.Height - ToolStrip1.Height - HScrollBar1.Height - ctrl.Height + VScrollBar1.Value
                                End If

                                ctrl.Left = ctrl.XPos - HScrollBar1.Value
                                ctrl.Top = ctrl.YPos - VScrollBar1.Value

                                ' Links attached to the moved block follow it, and mbMoved makes
                                ' mouse-up save the new positions.
                                mbMoved = True
                                ctrl.ShowSizers()
                                MoveAttachedLinks(ctrl, False)
                            End If
                        Next
                    End If
                End If
            End If

            If mbDrawLineChecked And mbDrawing Then
                ' In link mode the temporary line follows the cursor, converted from
                ' block-relative to form coordinates.
                MoveLinkDraw(sender.Left + e.X, sender.Top + e.Y)
            End If
        End If

    End Sub

    Private Sub colProgCtrl_Control_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles colProgCtrl.Control_MouseUp

        Dim ptStart As Point
        Dim ptStop As Point
        Dim P As Point
        Dim pn As Pen
        Dim g As Graphics
        Dim ctrl As ProgControl

        Try

            ' Returning inside the Try skips all handling, so read-only or locked programs change
            ' no state on release.
            If mbReadOnly Or mbLocked Then Return

            mbMouseDown = False

            'If we're drawing a line then draw it and end the line process
            If mbDrawLineChecked And mbDrawing And e.Button = MouseButtons.Left Then
                ' The last temporary line is overdrawn in the background colour, with moLinkStart
                ' and moLinkStop turned from canvas into client coordinates by subtracting the
                ' scroll values, before EndLinkDraw completes the link at the release point.
                g = CreateGraphics()
                pn = New Pen(BackColor)

                'Erase the drawing leftovers with this blob that erases the temporary line that was drawn by the link creation code
                ptStart = New Point
                ptStop = New Point
                ptStart.X = moLinkStart.X - HScrollBar1.Value
                ptStart.Y = moLinkStart.Y - VScrollBar1.Value
                ptStop.X = moLinkStop.X - HScrollBar1.Value
                ptStop.Y = moLinkStop.Y - VScrollBar1.Value
                pn.Dispose()
                pn = New Pen(BackColor)
                g.DrawLine(pn, ptStart, ptStop)
                pn.Dispose()
                g.Dispose()

                EndLinkDraw(sender.Left + e.X, sender.Top + e.Y)
                ' Finishing a link ends the release handling, so no selection or save logic runs
                ' for it.
                Return
            End If

            ' A right release opens the context menu at the cursor, not at the block centre as the
            ' double-click path does.
            If e.Button = MouseButtons.Right Then
                'Right-click was released, show the popup menu
                UnCheckAllButtons()
                Cursor = Cursors.Arrow
                mbShift = False

                If Not sender Is Nothing Then
                    P.X = sender.Left + e.X
                    P.Y = sender.Top + e.Y
                    P = PointToScreen(P)

                    _selectedControl = CType(sender, ProgControl)
                    ShowControlPopup(CType(sender, ProgControl), P)
                End If
            End If

            ' Every selected block and its links are saved, not only the one under the cursor,
            ' because all of them were dragged together; only the released block tries to snap
            ' onto a nearby free link.
            If mbMoved Then
                'Object was moved
                'Save new locations of all selected objects
                For Each ctrl In colProgCtrl.Items
                    If ctrl.Selected Then
                        SaveProgramElementToDB(ctrl)
                        SaveAttachedLinksToDB(ctrl)
                    End If
                Next

                ConnectToAdjacentLink(CType(sender, ProgControl))

                mbMoved = False
                Refresh()
            ElseIf e.Button = MouseButtons.Left Then
                'No object was moved, ignor the selection for left-clicks
                If sender.SizersOn Then
                    ' No drag happened on a block that was already selected, so the click toggles
                    ' its selection off.
                    sender.HideSizers()
                    sender.Selected = False
                    sender.Cursor = Cursors.Arrow
                End If
            End If

        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.SimpleExc, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.colProgCtrlMouseUp - " & ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Attaches dangling links to a block's free inputs after a move. For each of the four inputs
    ''' with no link and a non-zero Out offset, the input point is computed in canvas coordinates,
    ''' and the first link with no output whose end lies within squared distance 130 (about 11
    ''' pixels) is connected unless that would close a circular reference.
    ''' </summary>
    Private Sub ConnectToAdjacentLink(ByVal ctrl As ProgControl)

        Dim lnk As clsLink
        Dim X As Integer
        Dim Y As Integer
        Dim P As Point
        Dim index As Integer

        For index = 0 To 3
            If ctrl.InLink(index) = 0 And ctrl.Out(index) <> Nothing Then

                ' Out and InY give the input's offsets inside the block; adding Left/Top and the
                ' scroll values puts the point in the same canvas coordinates as the link's PStop.
                X = ctrl.Out(index) + ctrl.Left + HScrollBar1.Value
                If ctrl.InY(index) Then
                    Y = ctrl.InY(index) + ctrl.Top + VScrollBar1.Value

                    For Each lnk In colLinks.Items
                        If lnk.OutputID = 0 Then
                            ' Squared distance avoids a square root; e.g. an end 8 pixels right
                            ' and 8 down gives 64+64 = 128 and connects, while 8 and 9 gives 145
                            ' and does not.
                            If ((lnk.PStop.X - X) * (lnk.PStop.X - X) + (lnk.PStop.Y - Y) * (lnk.PStop.Y - Y)) < 130 Then
                                If IsCircularReference(ctrl, lnk.InputID) Then
                                    ' A refused connection does not stop the search, so a later
                                    ' free link near the same input can still be attached.
                                    MsgBox("This connection cannot be made because it would complete a circular reference.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                                Else
                                    ' Both sides are stored: the block records the link, the link
                                    ' records the block and input index, and its end is snapped
                                    ' exactly onto the input; Exit For keeps one link per input.
                                    ctrl.InLink(index) = lnk.RecordID
                                    SaveProgramElementToDB(ctrl)

                                    lnk.OutputID = ctrl.RecordID
                                    lnk.OutIndex = index
                                    P = New Point(X, Y)
                                    lnk.PStop = P
                                    SaveProgramLinkToDB(lnk)
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes selected blocks one per pass: each pass takes the first selected block and deselects
    ''' it, and the outer loop ends when a pass finds none. Blocks with RecordID 0 or less are only
    ''' deselected, never removed.
    ''' </summary>
    Private Sub DeleteSelectedControls()

        Dim ctrlSel As ProgControl
        Dim ctrl As ProgControl
        Dim lnkSel As clsLink
        Dim lnk As clsLink
        Dim index As Integer

        Try
            Do
                'Set aside the first selected control we find to handle
                ctrlSel = Nothing
                For Each ctrl In colProgCtrl.Items
                    If ctrl.Selected = True Then
                        ctrlSel = ctrl
                        Exit For
                    End If
                Next

                'Don't waste time if nothing is selected
                If Not ctrlSel Is Nothing Then
                    'Deselect it for now
                    ctrlSel.Selected = False
                    ctrlSel.HideSizers()

                    'Only controls with a record ID greater than 0 are stored
                    If ctrlSel.RecordID > 0 Then
                        'Update all the links that connect to this control on output to show that they no longer have an output control
                        'This is done by removing the reference to this control in schematic appearence and the DB.
                        For index = 0 To 3
                            ' Links arriving at the block's inputs survive but lose their
                            ' destination, leaving free ends that ConnectToAdjacentLink can
                            ' reattach later.
                            If ctrlSel.InLink(index) > 0 Then
                                If Not colLinks.Item(ctrlSel.InLink(index)) Is Nothing Then
                                    colLinks.Item(ctrlSel.InLink(index)).OutputID = 0
                                    SaveProgramLinkToDB(colLinks.Item(ctrlSel.InLink(index)))
                                End If
                            End If
                        Next

                        'Delete all forward links recursively.
                        'Find the first link that feeds the control just flagged for deletion, 
                        'delete it and any other link that feeds from it until nothing is left
                        Do
                            ' Each pass takes the last link whose input is this block and hands it
                            ' to DeleteForwardLinks; the loop ends only once no link has this
                            ' block as its input, so that call must take lnkSel out of colLinks.
                            lnkSel = Nothing
                            For Each lnk In colLinks.Items
                                If lnk.InputID = ctrlSel.RecordID Then
                                    lnkSel = lnk
                                End If
                            Next

                            If Not (lnkSel Is Nothing) Then
                                DeleteForwardLinks(lnkSel)
                            End If
                        Loop While Not (lnkSel Is Nothing)

                        'Now this object gets deleted from the database
                        DeleteProgramElement(ctrlSel.RecordID)
                        ' A user loop block also releases its loop, with LoopID1 converted to
                        ' Integer.
                        If ctrlSel.Element = "UserLp" Then
                            RemoveUserLoop(CType(ctrlSel.LoopID1, Integer))
                        End If

                        'Finally the control is removed from the screen and as a memory entity.
                        colProgCtrl.Remove(ctrlSel.RecordID)
                        ' Disposed only after colProgCtrl.Remove, so the collection never holds a
                        ' disposed block.
                        ctrlSel.Dispose()
                    End If
                End If
            Loop While Not ctrlSel Is Nothing

            Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox(ex.ToString & " - " & ex.StackTrace)
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.SimpleExc, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.DeleteSelectedControls - " & ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Deletes selected links one per pass in the same first-selected pattern, with
    ''' DeleteForwardLinks removing each link and the links chained from it.
    ''' </summary>
    Private Sub DeleteSelectedLinks()

        Dim lnkSel As clsLink
        Dim lnk As clsLink

        Try
            Do
                'Set aside the first selected link we find
                lnkSel = Nothing
                For Each lnk In colLinks.Items
                    If lnk.Selected = True Then
                        lnkSel = lnk
                        Exit For
                    End If
                Next

                If Not lnkSel Is Nothing Then
                    'Deselect it for now
                    lnkSel.Selected = False

                    ' When the link has an input reference, the colLinks entry under that key has
                    ' its OutputID cleared and is saved before the deletion.
                    If lnkSel.InputID > 0 Then
                        If Not colLinks.Item(lnkSel.InputID) Is Nothing Then
                            colLinks.Item(lnkSel.InputID).OutputID = 0
                            SaveProgramLinkToDB(colLinks.Item(lnkSel.InputID))
                        End If
                    End If

                    'Now delete this link and all links that connect to it
                    DeleteForwardLinks(lnkSel)
                End If
            Loop Until lnkSel Is Nothing

            ' Syntax is rechecked once after all deletions, since blocks may have lost inputs.
            UpdateProgramSyntax()
            Cursor = Cursors.Arrow

        Catch ex As Exception
            MsgBox(ex.ToString & " - " & ex.StackTrace)
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.SimpleExc, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmProgram.DeleteSelectedLinks - " & ex.ToString)
            End If
        End Try

    End Sub

#End Region

End Class
