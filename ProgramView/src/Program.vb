#Region "Imports"
Imports DbSetup
Imports System.Drawing.Drawing2D
Imports System.IO
Imports VBScriptEngine
#End Region

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

#Region "Class Level Variables"
    ''' <summary>
    ''' Name of the batch database; DeleteProgramElement uses it only when msDBType is "Batch", and
    ''' other types go to the recipe database.
    ''' </summary>
    Private msDBName As String
    Private msDBType As String
    Private moErrLog As NBSEventLogger.NBSEventLogger
    ''' <summary>
    ''' When this is Nothing, DeleteProgramElement does nothing, so removals then affect only the
    ''' canvas collections.
    ''' </summary>
    Private moDB As DbSetup.DatabaseSetup

    ''' <summary>
    ''' Holds the grab point relative to the pressed block, not the form. Because the dragged block
    ''' moves with the pointer, later MouseMove coordinates stay relative to the same grab point, so
    ''' e.X - mpStart.X is the movement since the last event.
    ''' </summary>
    Private mpStart As Point                        ' starting position for mousedown
    ''' <summary>
    ''' Both link anchors are kept in scrolled canvas coordinates; scroll bar values are subtracted
    ''' before drawing them on the form.
    ''' </summary>
    Private moLinkStart As Point                ' Dragline start anchor
    Private moLinkStop As Point             ' Dragline stop anchor
    Private mdBatchStartTime As Date

    ''' <summary>
    ''' Set just before the block popup menu opens, so it names the block the menu was opened for.
    ''' </summary>
    Private _selectedControl As ProgControl
    ''' <summary>
    ''' At most one hover error window exists at a time: it is replaced on every MouseEnter and
    ''' dropped on MouseLeave.
    ''' </summary>
    Private moErrForm As frmErrorMsg

    ''' <summary>
    ''' Links and blocks are looked up by RecordID, for example colLinks(id) or
    ''' colProgCtrl.Item(id), and a lookup that finds nothing returns Nothing.
    ''' </summary>
    Private WithEvents colLinks As clsLinkCollection
    ''' <summary>
    ''' Each block's mouse and key events reach this form through this collection's Control_*
    ''' events, and sender is the block that raised them.
    ''' </summary>
    Private WithEvents colProgCtrl As clsPBlkCollection

#End Region

#Region "Toolbar Button maintenance"
    ''' <summary>
    ''' Every toolbar button forwards itself to ToolBarButtonHandler, so adding a block type only
    ''' needs another one-line handler like these.
    ''' </summary>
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

#Region " Program Element Handlers "

    Private Sub colProgCtrl_Control_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles colProgCtrl.Control_DoubleClick
        Dim X As frmTimepro
        Dim lTempPnt As Point
        Dim VBScript As VBScriptEngine.clsScriptEng

        ' Locked or read-only programs can still be inspected: TimePro blocks open a read-only
        ' profile dialog, VB blocks open in the script engine, and all other element types do
        ' nothing.
        If (mbReadOnly) Or (mbLocked) Then
            If sender.Element = "TimePro" Then
                X = New frmTimepro
                X.ProgramString = sender.ProgramText
                X.ReadOnlyMode = True
                ' Elapsed time only makes sense for a batch that is still running, so recipes and
                ' ended batches hide it.
                If msDBType = "Batch" And mbBatchEnded = False Then
                    X.BatchStartTime = mdBatchStartTime
                    X.ShowEFT = True
                    X.DecimalEFT = mbDecEFT
                Else
                    X.ShowEFT = False
                End If

                X.ShowDialog()
                X.Dispose()
            ElseIf sender.Element = "VB" Then
                VBScript = New VBScriptEngine.clsScriptEng
                VBScript.ScriptCode = sender.ProgramText
                VBScript.Edit(True) 'if true then creates log file, else does not create log file - but will still allow editing
                ' The engine is disposed as soon as Edit returns.
                VBScript.Dispose()
            End If
        Else

            Try
                ' The popup opens at the centre of the block. Left, Top and Width\2 give form
                ' client coordinates, which PointToScreen then converts.
                lTempPnt.X = sender.Left + (sender.Width \ 2)
                lTempPnt.Y = sender.Top + (sender.height \ 2)
                lTempPnt = Me.PointToScreen(lTempPnt)
                ' Setting mbMoved makes the following MouseUp save the selected blocks and return
                ' before its left-click deselect branch.
                mbMoved = True
                _selectedControl = sender
                ShowControlPopup(sender, lTempPnt)
            Catch ex As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(NBSEventLogger.NBSEventLogger.LogType.ERR, NBSEventLogger.NBSEventLogger.LogTargets.LOG, "Error in frmProgram.colProgCtrlDblClick - " & ex.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Loop elements get Run and Stop, TimePro and VB get Edit, and any other element gets the menu
    ''' with all three items hidden. P must already be in screen coordinates.
    ''' </summary>
    Private Sub ShowControlPopup(ByVal ctrl As ProgControl, ByVal P As Point)
        mnuRunElement.Visible = False
        mnuStopElement.Visible = False
        mnuEditControl.Visible = False
        If (ctrl.Element = "UserLp") Or (ctrl.Element = "SetPt") Or (ctrl.Element = "PGain") Or (ctrl.Element = "IGain") Or _
                (ctrl.Element = "Mode") Or (ctrl.Element = "Direction") Then
            mnuRunElement.Visible = True
            mnuStopElement.Visible = True
        ElseIf (ctrl.Element = "TimePro") Or (ctrl.Element = "VB") Then
            mnuEditControl.Visible = True
        End If
        mnuPBlkPopup.Show(P)
    End Sub

    Private Sub colProgCtrl_Control_KeyDown(ByVal sender As ProgControl, ByVal e As System.Windows.Forms.KeyEventArgs) Handles colProgCtrl.Control_KeyDown
        If e.Shift Then
            mbShift = True
        End If
    End Sub

    Private Sub colProgCtrl_Control_KeyUp(ByVal sender As ProgControl, ByVal e As System.Windows.Forms.KeyEventArgs) Handles colProgCtrl.Control_KeyUp
        mbShift = False
    End Sub

    Private Sub colProgCtrl_Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colProgCtrl.Control_MouseDown
        If (mbReadOnly) Or (mbLocked) Then
            Exit Sub
        End If

        If e.Button = MouseButtons.Left Then
            ' A click on a block that already shows sizers starts with mbMoved False, so releasing
            ' it without dragging deselects it in MouseUp. Picking a new block counts as a move,
            ' so its release is saved.
            If sender.SizersOn Then
                mbMoved = False
            Else
                mbMoved = True
                'Don't reset the selection while Shift is held
                If Not mbShift Then ResetSizeMode()
            End If
            mpStart.X = e.X
            mpStart.Y = e.Y
            mbMouseDown = True
            ' In line mode the link starts at the press point, converted from block-relative to
            ' form client coordinates by adding the block's Left and Top.
            If mbDrawLineChecked Then
                StartLinkDraw(sender.Left + e.X, sender.Top + e.Y)
            Else
                'Allow the size mode to be turned on.
                SetSizeMode(sender)
            End If
        End If
        'If the RIGHT button is clicked then deselect anything selected so the popupmenu
        'can be drawn on the screen current selection state
        If (Not mbShift) And (e.Button = MouseButtons.Right) And (Not sender.Selected) Then
            ResetSizeMode()
            SetSizeMode(sender)
        End If
    End Sub

    Private Sub colProgCtrl_Control_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles colProgCtrl.Control_MouseEnter
        Dim lTempPnt As Point
        Dim lsMsg As String
        'If no mouse button pressed and the element is a loop element then get its error information
        If (Not mbMouseDown) And ((sender.Element = "UserLp") Or (sender.Element = "SetPt") Or _
                (sender.Element = "PGain") Or (sender.Element = "IGain") Or (sender.Element = "Mode") Or _
                (sender.Element = "Direction")) Then
            ' A batch error text takes priority; otherwise an active block whose syntax check
            ' failed gets the generic message, and otherwise nothing is shown.
            If (msDBType = "Batch") And (sender.ErrorText <> "") Then
                lsMsg = sender.ErrorText
            ElseIf sender.Active And Not sender.SyntaxOK Then
                lsMsg = "Syntax Error:  The control diagram is missing a connection or a necessary input has not been defined."
            Else
                lsMsg = ""
            End If
            'Show the error message
            If lsMsg <> "" Then
                ' The earlier error window is closed before a new one is built, so two never
                ' stack.
                If (moErrForm IsNot Nothing) Then
                    moErrForm.Close()
                    moErrForm = Nothing
                End If
                moErrForm = New frmErrorMsg
                moErrForm.lblErr.Text = lsMsg

                lTempPnt = New Point(sender.Left, sender.Top)
                lTempPnt = Me.PointToScreen(lTempPnt)
                ' The window is shown before it is placed, then right-aligned with the block and
                ' put just under it. For a block at screen (300,200), 80 wide and 40 high, with a
                ' 150-wide window: Left = 300+80-150 = 230 and Top = 240.
                moErrForm.Show()
                moErrForm.Left = lTempPnt.X + sender.Width - moErrForm.Width
                moErrForm.Top = lTempPnt.Y + sender.Height
            End If
        End If
    End Sub

    Private Sub colProgCtrl_Control_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles colProgCtrl.Control_MouseLeave
        If moErrForm IsNot Nothing Then
            moErrForm.Close()
            moErrForm = Nothing
        End If
    End Sub

    Private Sub colProgCtrl_Control_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colProgCtrl.Control_MouseMove
        Dim lLoop As ProgControl
        If (mbReadOnly) Or (mbLocked) Then
            Exit Sub
        End If
        If (mbMouseDown) And (Not mbDrawLineChecked) Then
            If sender IsNot Nothing Then
                ' A drag starts only from a selected block, and only once the pointer has left the
                ' grab point; every selected block then moves by the same delta.
                If (sender.Selected) And ((e.X <> mpStart.X) Or (e.Y <> mpStart.Y)) Then
                    'Check all items not WithEvents because only one item can have events
                    For Each lLoop In colProgCtrl.Items
                        If lLoop.Selected Then
                            ' XPos/YPos are canvas positions that include scrolling, and Left/Top
                            ' are those minus the scroll values. X is clamped between
                            ' HScrollBar1.Value and ClientSize.Width - Width - VScrollBar1.Width +
                            ' HScrollBar1.Value; for example, with width 800, block width 100, bar
                            ' width 17 and scroll 50, the range is 50..733.
                            lLoop.XPos = lLoop.XPos + e.X - mpStart.X
                            If lLoop.XPos < HScrollBar1.Value Then
                                lLoop.XPos = HScrollBar1.Value
                            ElseIf lLoop.XPos > ((ClientSize.Width - lLoop.Width - VScrollBar1.Width) + HScrollBar1.Value) Then
                                lLoop.XPos = ClientSize.Width - lLoop.Width - VScrollBar1.Width + HScrollBar1.Value
                            End If
                            lLoop.YPos = lLoop.YPos + e.Y - mpStart.Y
                            ' Y is kept below the toolstrip and above the horizontal scroll bar,
                            ' shifted by the vertical scroll value.
                            If lLoop.YPos < (ToolStrip1.Height + VScrollBar1.Value) Then
                                lLoop.YPos = ToolStrip1.Height + VScrollBar1.Value
                            ElseIf lLoop.YPos > (ClientSize.Height - ToolStrip1.Height - HScrollBar1.Height - lLoop.Height + VScrollBar1.Value) Then
                                lLoop.YPos = ClientSize.Height - ToolStrip1.Height - HScrollBar1.Height - lLoop.Height + VScrollBar1.Value
                            End If
                            lLoop.Left = lLoop.XPos - HScrollBar1.Value
                            lLoop.Top = lLoop.YPos - VScrollBar1.Value
                            mbMoved = True
                            lLoop.ShowSizers()
                            ' Attached links are updated on every drag step, so wires follow the
                            ' blocks during the drag, not only when the mouse is released.
                            MoveAttachedLinks(lLoop, False)
                        End If
                    Next
                End If
            End If
        End If
        'Draw a line if line mode is active
        If mbDrawLineChecked And mbDrawing Then
            'Erase old line and draw a new one to the current mouse position
            MoveLinkDraw(sender.Left + e.X, sender.Top + e.Y)
        End If
    End Sub

    Private Sub colProgCtrl_Control_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colProgCtrl.Control_MouseUp
        Try
            Dim lLoop As ProgControl
            If (mbReadOnly) Or (mbLocked) Then
                Exit Sub
            End If

            Dim P1 As Point
            ' Cleared first so hover error messages work again even if a later step fails.
            mbMouseDown = False

            ' Add link if in DrawLine mode
            If mbDrawLineChecked And mbDrawing And e.Button = MouseButtons.Left Then
                ' The rubber-band line is erased by drawing it again in the form's back colour,
                ' after converting its canvas anchors to client coordinates.
                Dim grfx As Graphics = Me.CreateGraphics
                Dim pn As Pen = New Pen(Me.BackColor)
                Dim P3 As Point = New Point()
                Dim P4 As Point = New Point()

                P3.X = moLinkStart.X - Me.HScrollBar1.Value
                P3.Y = moLinkStart.Y - Me.VScrollBar1.Value
                P4.X = moLinkStop.X - Me.HScrollBar1.Value
                P4.Y = moLinkStop.Y - Me.VScrollBar1.Value
                pn.Dispose()
                pn = New Pen(Me.BackColor)
                grfx.DrawLine(pn, P3, P4)
                pn.Dispose()
                grfx.Dispose()

                ' A link-draw release ends there and skips the popup, saving and deselect steps
                ' below.
                EndLinkDraw(sender.Left + e.X, sender.Top + e.Y)
                Exit Sub
            End If

            'If a right mouse click then display the popup menu
            If e.Button = MouseButtons.Right Then
                ' A right-click cancels any toolbar mode and the Shift state before showing the
                ' menu at the click point.
                UnCheckAllButtons()
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                mbShift = False
                If sender IsNot Nothing Then
                    P1.X = sender.Left + e.X
                    P1.Y = sender.Top + e.Y
                    P1 = Me.PointToScreen(P1)
                    _selectedControl = sender
                    ShowControlPopup(sender, P1)
                End If
            End If

            ' After a drag or a fresh selection, each selected block's position and links are
            ' written to the database. Then only the pressed block tries to snap its open inputs
            ' onto nearby loose link ends.
            If mbMoved Then
                For Each lLoop In colProgCtrl.Items
                    If lLoop.Selected Then
                        ' save the new location to the DB
                        SaveProgramElementToDB(lLoop)
                        ' update the links in the DB
                        SaveAttachedLinksToDB(lLoop)
                    End If
                Next
                ConnectToAdjacentLink(sender)
                mbMoved = False
                ' Erases button shadows left on screen after closing the context menu
                Me.Refresh()
                ' Returning here stops a drag from being followed by the left-click deselect
                ' below.
                Exit Sub
            End If

            'Left click - move the sizers off of the screen
            If e.Button = MouseButtons.Left Then
                ' A plain left click on an already-selected block, with no move, deselects it.
                If sender.SizersOn Then
                    sender.HideSizers()
                    sender.Selected = False
                    sender.Cursor = System.Windows.Forms.Cursors.Arrow
                End If
            End If
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NBSEventLogger.NBSEventLogger.LogType.ERR, NBSEventLogger.NBSEventLogger.LogTargets.LOG, "Error in frmProgram.colProgCtrlMouseUp - " & ex.ToString)
        End Try
    End Sub

    Private Sub ConnectToAdjacentLink(ByVal ctrl As ProgControl)
        Dim lLoop As clsLink
        Dim iCol As Integer
        Dim iX As Integer
        Dim iY As Integer
        Dim lTempPnt As Point
        ' Each block has input slots 0..3, and only slots whose InLink is 0 look for a loose link
        ' to join.
        For iCol = 0 To 3

            If ctrl.InLink(iCol) = 0 Then
                ' InX/InY are relative to the block; adding Left/Top and the scroll values puts
                ' them in canvas coordinates, the same space as the link's PStop.
                iX = ctrl.InX(iCol) + ctrl.Left + Me.HScrollBar1.Value
                iY = ctrl.InY(iCol) + ctrl.Top + Me.VScrollBar1.Value
                For Each lLoop In colLinks.Items
                    If (lLoop.OutputID = 0) Then
                        ' Don't connect to a link unless the link's input connection is close to the connection point
                        If (((lLoop.PStop.X - iX) * (lLoop.PStop.X - iX)) + ((lLoop.PStop.Y - iY) * (lLoop.PStop.Y - iY))) < 130 Then
                            ' The test uses the link's source block; if the join would close a
                            ' loop, the user is told and nothing changes.
                            If IsCircularReference(ctrl, lLoop.InputID) Then
                                MsgBox("This connection cannot be made because it would complete a circular reference.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                            Else
                                ' Both sides are written: the block's slot points to the link, and
                                ' the link's output, slot index and snapped end point go to the
                                ' block.
                                ctrl.InLink(iCol) = lLoop.RecordID
                                SaveProgramElementToDB(ctrl)
                                lLoop.OutputID = ctrl.RecordID
                                lLoop.OutIndex = iCol
                                lTempPnt = New Point(iX, iY)
                                lLoop.PStop = lTempPnt
                                SaveProgramLinkToDB(lLoop)
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub DeleteSelectedControls()
        Dim lReturnCtrl As ProgControl
        Dim lLoop As ProgControl
        Dim lLink As clsLink
        Dim lFLink As clsLink
        Dim iCol As Integer

        Try
            ' Each pass takes the first selected block and deselects it before anything else, so
            ' the loop ends even for new blocks (RecordID 0) that are only deselected and left on
            ' the canvas.
            Do
                ' find the first selected control
                lReturnCtrl = Nothing
                For Each lLoop In colProgCtrl.Items
                    If lLoop.Selected Then
                        lReturnCtrl = lLoop
                        Exit For
                    End If
                Next
                If lReturnCtrl IsNot Nothing Then
                    lReturnCtrl.Selected = False
                    lReturnCtrl.HideSizers()
                    ' if control is not new then delete
                    If lReturnCtrl.RecordID > 0 Then
                        ' Set any input links to this control deleted
                        For iCol = 0 To 3
                            ' Incoming links are kept but detached (OutputID 0), which leaves them
                            ' as loose ends that ConnectToAdjacentLink can attach later.
                            If lReturnCtrl.InLink(iCol) > 0 Then
                                If colLinks(lReturnCtrl.InLink(iCol)) IsNot Nothing Then
                                    colLinks(lReturnCtrl.InLink(iCol)).OutputID = 0
                                    SaveProgramLinkToDB(colLinks(lReturnCtrl.InLink(iCol)))
                                End If
                            End If
                        Next

                        ' Delete any output links and their output program elements
                        Do
                            ' Outgoing links are found by InputID, and one is deleted per pass
                            ' outside the For Each, because the collection changes. The search
                            ' repeats until no link starts at this block.
                            lFLink = Nothing
                            For Each lLink In colLinks.Items
                                If lLink.InputID = lReturnCtrl.RecordID Then
                                    lFLink = lLink
                                End If
                            Next
                            If lFLink IsNot Nothing Then
                                DeleteForwardLinks(lFLink)
                            End If
                        Loop While lFLink IsNot Nothing

                        ' Delete the program element and its link
                        DeleteProgramElement(lReturnCtrl.RecordID)
                        ' A user loop block also removes its loop through RemoveUserLoop.
                        If lReturnCtrl.Element = "UserLp" Then
                            RemoveUserLoop(lReturnCtrl.LoopID1)
                        End If

                        ' The database row is already gone, so the block is removed from the
                        ' collection by RecordID and then disposed.
                        colProgCtrl.Remove(lReturnCtrl.RecordID)
                        lReturnCtrl.Dispose()

                    End If
                End If
            Loop While lReturnCtrl IsNot Nothing
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Catch ex As Exception
            MsgBox(ex.ToString & " - " & ex.StackTrace)
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NBSEventLogger.NBSEventLogger.LogType.ERR, NBSEventLogger.NBSEventLogger.LogTargets.LOG, "Error in frmProgram.DeleteSelectedControls - " & ex.ToString)
        End Try
    End Sub

    Private Sub DeleteSelectedLinks()
        Dim lReturnLink As clsLink
        Dim lLoop As clsLink

        Try
            ' Selected links are processed one at a time, like DeleteSelectedControls, because
            ' each deletion changes colLinks.
            Do
                ' find the first selected link
                lReturnLink = Nothing
                For Each lLoop In colLinks.Items
                    If lLoop.Selected Then
                        lReturnLink = lLoop
                        Exit For
                    End If
                Next
                If lReturnLink IsNot Nothing Then
                    lReturnLink.Selected = False
                    If lReturnLink.InputID > 0 Then
                        If colLinks(lReturnLink.InputID) IsNot Nothing Then
                            colLinks(lReturnLink.InputID).OutputID = 0
                            SaveProgramLinkToDB(colLinks(lReturnLink.InputID))
                        End If
                    End If
                    DeleteForwardLinks(lReturnLink)
                End If
            Loop While lReturnLink IsNot Nothing
            ' After the batch, the syntax is recomputed once more as well as after each row
            ' delete.
            UpdateProgramSyntax()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Catch ex As Exception
            MsgBox(ex.ToString & " - " & ex.StackTrace)
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NBSEventLogger.NBSEventLogger.LogType.ERR, NBSEventLogger.NBSEventLogger.LogTargets.LOG, "Error in frmProgram.DeleteSelectedLinks - " & ex.ToString)
        End Try
    End Sub

    Private Sub DeleteForwardLinks(ByVal link As clsLink)
        Dim lLink2 As clsLink
        Dim lOutput As ProgControl
        Dim lCtrlID As Integer
        Dim lOutIndex As Integer

        ' Starting from the link's OutputID, every ID that is found in colLinks is deleted, and
        ' the walk follows its OutputID and OutIndex. The first ID that is not a link is treated
        ' as the destination block.
        lCtrlID = link.OutputID
        lOutIndex = link.OutIndex
        Do
            lLink2 = colLinks(lCtrlID)
            If lLink2 IsNot Nothing Then
                lCtrlID = lLink2.OutputID
                lOutIndex = lLink2.OutIndex
                DeleteProgramElement(lLink2.RecordID)
                colLinks.Remove(lLink2.RecordID)
                lLink2.Dispose()
            End If
        Loop While lLink2 IsNot Nothing
        ' If the chain ends at a block, the input slot it fed is cleared and saved. For example,
        ' if link 5 outputs to 12 and colLinks(12) is Nothing, block 12's InLink at link 5's
        ' OutIndex becomes 0. An ID of 0 means nothing is attached.
        If lCtrlID > 0 Then
            lOutput = colProgCtrl.Item(lCtrlID)
            If lOutput IsNot Nothing Then

                lOutput.InLink(lOutIndex) = 0
                SaveProgramElementToDB(lOutput)
            End If
        End If
        ' The starting link is removed last, from the database first and then from the collection.
        DeleteProgramElement(link.RecordID)
        colLinks.Remove(link.RecordID)
        link.Dispose()
    End Sub

    ''' <summary>
    ''' Blocks and links both live as rows in the Program table, so one delete serves both. Unsaved
    ''' items with RecordID 0 or less are skipped.
    ''' </summary>
    Private Sub DeleteProgramElement(ByVal RecordID As Integer)
        If moDB Is Nothing Then Exit Sub
        If RecordID <= 0 Then Exit Sub
        Try
            Dim lprog As New Program
            lprog.RecordID = RecordID
            ' Batches delete from their own named database, and everything else is deleted from
            ' RecipeDatabase.
            If msDBType = "Batch" Then 'Batch - oCn is not nothing
                moDB.DeleteDb(lprog, msDBName, "Program")
            Else
                moDB.DeleteDb(lprog, "RecipeDatabase", "Program")
            End If
            ' The syntax is recomputed after every single row delete, so bulk deletions repeat it
            ' for each row.
            UpdateProgramSyntax()
        Catch ex As Exception
            ' Errors are shown and logged but not rethrown, so callers go on removing the item
            ' from their collections.
            MsgBox(ex.ToString & " - " & ex.StackTrace)
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NBSEventLogger.NBSEventLogger.LogType.ERR, NBSEventLogger.NBSEventLogger.LogTargets.LOG, "Error in frmProgram.DeleteProgramElement - " & ex.ToString)
        End Try
    End Sub
#End Region

End Class
