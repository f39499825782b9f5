' Persists the program diagram to the Program table and handles the mouse and toolbar work of
' placing elements and selecting links. A toolbar click goes through ToolBarButtonHandler, which
' enters tool mode and adds a hidden preview control. MouseMove moves that preview until MouseDown
' fixes an anchor; after that MouseMove draws a rubber-band rectangle, and MouseUp turns the
' result into a real ProgControl. MouseUp saves the new control through SaveProgramElementToDB,
' adds it to colProgCtrl and links it to neighbours. The mode flags (mbToolButtonChecked,
' mbDragging, mbDrawLineChecked, mbDrawing), moPlaceTool and the scroll bar offsets are shared by
' all these handlers. Every database call targets msDBName when msDBType is "Batch" and
' "RecipeDatabase" otherwise.
Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes one element control as a Program row. A control with RecordID 0 is first inserted
    ''' with a marker in Comments. The recipe's rows are then read back, and the first row of this
    ''' program that still carries the marker supplies the generated RecordID. The row is then
    ''' updated with the real data. A control that already has an id goes straight to the update.
    ''' The method ends by rechecking the syntax of every control; exceptions are logged, not
    ''' rethrown.
    ''' </summary>
    Friend Sub SaveProgramElementToDB(ByVal ctrl As ProgControl)

        ' With no database object nothing is stored and no syntax check runs.
        If moDB IsNot Nothing Then
            Try
                Dim recProgString As New DbSetup.Program
                recProgString.RecipeID = miRecipeID
                recProgString.ProgramID = miProgramID
                recProgString.ProgramViewName = msViewName
                recProgString.Element = ctrl.Element
                recProgString.Active = ctrl.Active
                recProgString.LoopID1 = ctrl.LoopID1
                recProgString.LoopID2 = ctrl.LoopID2
                recProgString.Param1 = ctrl.Param1
                recProgString.Param2 = ctrl.Param2
                ' X1/Y1 take the scroll-adjusted canvas position set in MouseUp, while X2/Y2 hold
                ' the control's width and height rather than a second corner.
                recProgString.X1 = ctrl.XPos
                recProgString.Y1 = ctrl.YPos
                recProgString.X2 = ctrl.Width
                recProgString.Y2 = ctrl.Height
                ' InLink entries 0 to 3 fill the four input columns, so the control must expose at
                ' least four entries.
                recProgString.Input1 = ctrl.InLink(0)
                recProgString.Input2 = ctrl.InLink(1)
                recProgString.Input3 = ctrl.InLink(2)
                recProgString.Input4 = ctrl.InLink(3)
                recProgString.ProgramText = ctrl.ProgramText
                recProgString.Value = ctrl.ElemValue
                ' RecordID 0 marks a control that has never been stored.
                If ctrl.RecordID = 0 Then
                    ' The marker text is the only way the freshly inserted row is found again,
                    ' because AddDb is not used here to return the new key.
                    recProgString.Comments = "~New~Prog~Record~"

                    If msDBType = "Batch" Then
                        moDB.AddDb(recProgString, msDBName, "Program")
                    Else
                        moDB.AddDb(recProgString, "RecipeDatabase", "Program")
                    End If

                    ' GetDb returns the rows for the whole recipe, so the ProgramID test in the
                    ' loop narrows the match to this program.
                    Dim arr As New ArrayList
                    If msDBType = "Batch" Then
                        moDB.GetDb(arr, miRecipeID, msDBName, "Program")
                    Else
                        moDB.GetDb(arr, miRecipeID, "RecipeDatabase", "Program")
                    End If
                    For x As Integer = 0 To arr.Count - 1
                        recProgString = CType(arr(x), DbSetup.Program)
                        ' The first marked row of this program wins. The update below clears the
                        ' marker again, so normally only one marked row exists at a time.
                        If recProgString.ProgramID = miProgramID And recProgString.Comments = "~New~Prog~Record~" Then
                            ctrl.RecordID = recProgString.RecordID
                            ' The row read back is the one updated, so its Comments are switched
                            ' from the marker to the control's own comment.
                            recProgString.Comments = ctrl.Comment
                            Exit For
                        End If
                    Next
                    ' An id still 0 means no marked row came back. The method stops here, skipping
                    ' the update and the syntax check.
                    If ctrl.RecordID = 0 Then
                        MsgBox("Add new program record failed")
                        Exit Sub
                    End If
                End If
                ' For an existing control this gives the freshly built record the stored key, so
                ' UpdateDb overwrites that row.
                recProgString.RecordID = ctrl.RecordID
                If msDBType = "Batch" Then
                    moDB.UpdateDb(recProgString, msDBName, "Program")
                Else
                    moDB.UpdateDb(recProgString, "RecipeDatabase", "Program")
                End If
                ' Warns when the record just written still carries the marker text in Comments.
                If recProgString.Comments = "~New~Prog~Record~" Then
                    MsgBox("Error adding element-ctrl")
                End If

                ' A saved element can change what its neighbours see as inputs, so the flags on
                ' all controls are recomputed.
                UpdateProgramSyntax()
            Catch ex As Exception
                ' Failures reach only the error log; the user sees no message.
                If moErrLog IsNot Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.SaveProgramElementToDB - " & ex.ToString)
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Stores one link with the same insert, mark, reread and update sequence used for elements.
    ''' The row is tagged Element "Link" and keeps the link's start and stop points in X1/Y1/X2/Y2.
    ''' Input1 and Input2 hold the ids at its two ends, Input3 holds OutIndex, and Input4 and Value
    ''' are fixed at 0.
    ''' </summary>
    Private Sub SaveProgramLinkToDB(ByVal link As clsLink)

        If moDB IsNot Nothing Then
            Try
                Dim recProgString As New DbSetup.Program
                recProgString.RecipeID = miRecipeID
                recProgString.ProgramID = miProgramID
                recProgString.ProgramViewName = msViewName
                recProgString.Element = "Link"
                recProgString.Active = True
                recProgString.LoopID1 = Nothing
                recProgString.LoopID1 = Nothing
                recProgString.Param1 = ""
                recProgString.Param2 = ""
                ' The points are stored as the link holds them, without adding any scroll offset
                ' here.
                recProgString.X1 = link.PStart.X
                recProgString.Y1 = link.PStart.Y
                recProgString.X2 = link.PStop.X
                recProgString.Y2 = link.PStop.Y
                ' MouseUp looks up these two ids in colProgCtrl to decide which ends of a selected
                ' link can be dragged.
                recProgString.Input1 = link.InputID
                recProgString.Input2 = link.OutputID
                recProgString.Input3 = link.OutIndex
                recProgString.Input4 = 0
                recProgString.ProgramText = ""
                recProgString.Value = 0
                If link.RecordID = 0 Then
                    recProgString.Comments = "~New~Prog~Record~"

                    If msDBType = "Batch" Then
                        moDB.AddDb(recProgString, msDBName, "Program")
                    Else
                        moDB.AddDb(recProgString, "RecipeDatabase", "Program")
                    End If

                    Dim arr As New ArrayList
                    If msDBType = "Batch" Then
                        moDB.GetDb(arr, miRecipeID, msDBName, "Program")
                    Else
                        moDB.GetDb(arr, miRecipeID, "RecipeDatabase", "Program")
                    End If
                    For x As Integer = 0 To arr.Count - 1
                        recProgString = CType(arr(x), DbSetup.Program)
                        If recProgString.ProgramID = miProgramID And recProgString.Comments = "~New~Prog~Record~" Then
                            link.RecordID = recProgString.RecordID
                            ' Links carry no comment, so the marker is replaced with empty text
                            ' before the update.
                            recProgString.Comments = ""
                            Exit For
                        End If
                    Next
                    ' A zero id means the reread found no marked row, and nothing further is
                    ' written.
                    If link.RecordID = 0 Then
                        MsgBox("Add new synoptic line record failed")
                        Exit Sub
                    End If
                End If
                recProgString.RecordID = link.RecordID
                If msDBType = "Batch" Then
                    moDB.UpdateDb(recProgString, msDBName, "Program")
                Else
                    moDB.UpdateDb(recProgString, "RecipeDatabase", "Program")
                End If
                If recProgString.Comments = "~New~Prog~Record~" Then
                    MsgBox("Error adding element-line")
                End If

                ' Adding a link changes element inputs, so the syntax flags are refreshed.
                UpdateProgramSyntax()
            Catch ex As Exception
                If moErrLog IsNot Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.SaveProgramLinkToDB - " & ex.ToString)
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Keeps the view name in a single "View" row per program. The first View row found for this
    ''' ProgramID gets its ProgramViewName updated. If there is none, a new View row with zero
    ''' geometry and "none" parameters is inserted. No RecordID is read back for this row.
    ''' </summary>
    Private Sub SaveProgramViewname()

        Dim recProgString As DbSetup.Program = Nothing
        Dim found As Boolean = False

        If moDB IsNot Nothing Then
            Try
                Dim arr As New ArrayList
                If msDBType = "Batch" Then
                    moDB.GetDb(arr, miRecipeID, msDBName, "Program")
                Else
                    moDB.GetDb(arr, miRecipeID, "RecipeDatabase", "Program")
                End If
                For x As Integer = 0 To arr.Count - 1
                    recProgString = CType(arr(x), DbSetup.Program)
                    ' Only the first View row of this program is updated.
                    If recProgString.ProgramID = miProgramID And recProgString.Element = "View" Then
                        found = True
                        Exit For
                    End If
                Next
                ' recProgString still refers to the matched row here. When nothing matched it is
                ' replaced by a fresh record below.
                If found Then
                    recProgString.ProgramViewName = msViewName
                    If msDBType = "Batch" Then
                        moDB.UpdateDb(recProgString, msDBName, "Program")
                    Else
                        moDB.UpdateDb(recProgString, "RecipeDatabase", "Program")
                    End If
                    Exit Sub
                End If
                recProgString = New DbSetup.Program
                recProgString.RecipeID = miRecipeID
                recProgString.ProgramID = miProgramID
                recProgString.ProgramViewName = msViewName
                recProgString.Element = "View"
                recProgString.LoopID1 = Nothing
                recProgString.LoopID2 = Nothing
                recProgString.Param1 = "none"
                recProgString.Param2 = "none"
                recProgString.X1 = 0
                recProgString.Y1 = 0
                recProgString.X2 = 0
                recProgString.Y2 = 0
                recProgString.Input1 = 0
                recProgString.Input2 = 0
                recProgString.Input3 = 0
                recProgString.Input4 = 0
                recProgString.Value = 0
                recProgString.Comments = ""
                recProgString.ProgramText = ""
                ' The new View row is inserted with the current msViewName and blank comments.
                If msDBType = "Batch" Then
                    moDB.AddDb(recProgString, msDBName, "Program")
                Else
                    moDB.AddDb(recProgString, "RecipeDatabase", "Program")
                End If
            Catch ex As Exception
                If moErrLog IsNot Nothing Then
                    moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.SaveProgramViewName - " & ex.ToString)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Works in two passes. The first clears InpWarning on every control, so no warning left from
    ''' an earlier check survives. The second pass sets SyntaxOK from InputRequirementsSatisfied for
    ''' the six element kinds listed and repaints those controls.
    ''' </summary>
    Private Sub UpdateProgramSyntax()
        Dim ctrl As ProgControl
        For Each ctrl In colProgCtrl.Items
            ctrl.InpWarning = False
        Next

        For Each ctrl In colProgCtrl.Items
            ' Only these six kinds are checked; every other element keeps whatever SyntaxOK it
            ' already had.
            If ctrl.Element = "SetPt" Or ctrl.Element = "UserLp" _
                Or ctrl.Element = "PGain" Or ctrl.Element = "IGain" _
                Or ctrl.Element = "Mode" Or ctrl.Element = "Direction" Then
                ctrl.SyntaxOK = InputRequirementsSatisfied(ctrl)
                ctrl.Refresh()
            End If
        Next
    End Sub

    Private Sub frmProgram_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each time the form becomes active it receives key events before its child controls.
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Ignored when read-only or locked, or for any button but the left. In line mode it starts a
    ''' link at the click. In tool mode it records the anchor corner and zeroes the size, so
    ''' MouseMove starts a new rubber band. The anchor is the preview control's position if one
    ''' exists, otherwise the click point.
    ''' </summary>
    Private Sub frmProgram_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        'Handles start of ToolButton Control drag or line draw

        If mbReadOnly Or mbLocked Then Exit Sub
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        If mbDrawLineChecked Then
            StartLinkDraw(e.X, e.Y)
        ElseIf mbToolButtonChecked Then
            If moPlaceTool Is Nothing Then
                ' These are client coordinates; MouseUp adds the scroll offsets when it places the
                ' control.
                moTopLeftPt.X = e.X
                moTopLeftPt.Y = e.Y
            Else
                moTopLeftPt.X = moPlaceTool.Left
                moTopLeftPt.Y = moPlaceTool.Top
            End If
            miCtrlWidth = 0
            miCtrlHeight = 0
            mbDragging = True
        End If
    End Sub

    ''' <summary>
    ''' Draws feedback for whichever mode is active. In line mode it moves the end of the link.
    ''' While dragging in tool mode it erases the old rubber-band rectangle in the background colour
    ''' and draws the new one in gray. Before a drag starts, it moves the preview control to the
    ''' cursor.
    ''' </summary>
    Private Sub frmProgram_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim g As Graphics
        Dim pn As Pen
        Dim w As Int32
        Dim h As Int32
        Dim x As Int32
        Dim y As Int32

        Try
            ' Focus moves to the vertical scroll bar on every move, even when the form is
            ' read-only.
            VScrollBar1.Select()
            If mbReadOnly Or mbLocked Then Exit Sub

            If mbDrawLineChecked And mbDrawing Then     'drawing a line - update endpoint
                MoveLinkDraw(e.X, e.Y)
            ElseIf mbToolButtonChecked And mbDragging Then      'drawing a control - update width and length
                ' CreateGraphics drawing is not kept; the next Refresh paints over it.
                g = Me.CreateGraphics
                pn = New Pen(Me.BackColor)
                ' Normalises a signed size into a positive rectangle. With anchor X 100 and width
                ' -40 this gives w 40 and x 60.
                If miCtrlWidth >= 0 Then
                    w = miCtrlWidth
                    x = moTopLeftPt.X
                Else
                    w = -miCtrlWidth
                    x = moTopLeftPt.X - w
                End If
                If miCtrlHeight >= 0 Then
                    h = miCtrlHeight
                    y = moTopLeftPt.Y
                Else
                    h = -miCtrlHeight
                    y = moTopLeftPt.Y - h
                End If
                ' Redrawing the previous rectangle in the background colour erases it before the
                ' new one is drawn.
                g.DrawRectangle(pn, x, y, w, h)
                ' The size is signed, so dragging up or left gives negative values.
                miCtrlWidth = e.X - moTopLeftPt.X
                miCtrlHeight = e.Y - moTopLeftPt.Y
                If miCtrlWidth >= 0 Then
                    w = miCtrlWidth
                    x = moTopLeftPt.X
                Else
                    w = -miCtrlWidth
                    x = moTopLeftPt.X - w
                End If
                If miCtrlHeight >= 0 Then
                    h = miCtrlHeight
                    y = moTopLeftPt.Y
                Else
                    h = -miCtrlHeight
                    y = moTopLeftPt.Y - h
                End If
                pn.Color = Color.Gray
                g.DrawRectangle(pn, x, y, w, h)
                pn.Dispose()
                g.Dispose()
            ElseIf mbToolButtonChecked AndAlso moPlaceTool IsNot Nothing Then 'setting up for drawing control
                'Place control where mouse is located
                moPlaceTool.Left = e.X
                moPlaceTool.Top = e.Y
                ' The preview is shown only once it sits at the cursor; MouseDown later takes its
                ' Left/Top as the anchor.
                moPlaceTool.Visible = True
            End If

        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.MouseMove - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles mouse release in three modes. In line mode it erases the rubber-band line and
    ''' finishes the link through EndLinkDraw, or leaves line mode if no line was started. In tool
    ''' mode it replaces the preview with a real control at the dragged position. Otherwise it
    ''' hit-tests links for selection and context menus. Every path that gets past the read-only
    ''' check ends with a syntax refresh.
    ''' </summary>
    Private Sub frmProgram_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim lnk As clsLink
        Dim pt As Point
        Dim current_lnk As clsLink = Nothing
        Dim ctrl As ProgControl = Nothing
        Dim dbprog As DbSetup.Program

        Try
            If mbReadOnly Or mbLocked Then Exit Sub
            If mbDrawLineChecked Then
                If mbDrawing Then       'Drawing a new link, end the link
                    Dim gfx As Graphics
                    gfx = Me.CreateGraphics
                    Dim PWork As New Point
                    Dim PTarg As New Point
                    PWork = Nothing
                    PTarg = Nothing
                    ' moLinkStart/moLinkStop are canvas coordinates; subtracting the scroll values
                    ' gives client coordinates, so the last drawn line is erased in the background
                    ' colour.
                    PWork.X = moLinkStart.X - Me.HScrollBar1.Value
                    PWork.Y = moLinkStart.Y - Me.VScrollBar1.Value
                    PTarg.X = moLinkStop.X - Me.HScrollBar1.Value
                    PTarg.Y = moLinkStop.Y - Me.VScrollBar1.Value
                    Dim pn As New Pen(Me.BackColor)
                    gfx.DrawLine(pn, PWork, PTarg)
                    pn.Dispose()
                    gfx.Dispose()
                    EndLinkDraw(e.X, e.Y)
                Else                                    'Link draw cancelled
                    ' Line mode was on but no line was being drawn, so this release just leaves
                    ' line mode.
                    UnCheckAllButtons()
                    Me.Cursor = Cursors.Arrow
                End If
            ElseIf mbToolButtonChecked Then
                ' A right-button release, or one without a drag started by MouseDown, creates
                ' nothing; the tool state is still cleared below.
                If e.Button = Windows.Forms.MouseButtons.Left And mbDragging Then
                    If moPlaceTool IsNot Nothing Then
                        ' The preview is removed first, so only the real control remains on the
                        ' form.
                        Me.Controls.Remove(moPlaceTool)
                        moPlaceTool.Dispose()
                        moPlaceTool = Nothing
                    End If

                    dbprog = New DbSetup.Program
                    dbprog.Element = msProgElement
                    dbprog.RecipeID = miRecipeID
                    dbprog.ProgramID = miProgramID
                    ctrl = New ProgControl(dbprog, Me)
                    If ctrl IsNot Nothing Then
                        ' Only the position comes from the drag; miCtrlWidth/miCtrlHeight are not
                        ' applied to the control's size here. With anchor X 200 and width -50,
                        ' Left becomes 150.
                        If miCtrlWidth >= 0 Then
                            ctrl.Left = moTopLeftPt.X
                        Else
                            ctrl.Left = moTopLeftPt.X + miCtrlWidth
                        End If
                        ' Converts client to canvas coordinates: Left 150 with a horizontal scroll
                        ' of 300 gives XPos 450, which becomes X1 in the database.
                        ctrl.XPos = ctrl.Left + Me.HScrollBar1.Value
                        If miCtrlHeight >= 0 Then
                            ctrl.Top = moTopLeftPt.Y
                        Else
                            ctrl.Top = moTopLeftPt.Y + miCtrlHeight
                        End If
                        ctrl.YPos = ctrl.Top + Me.VScrollBar1.Value
                        ' Saved before joining colProgCtrl so it has a RecordID. The syntax check
                        ' at the end of MouseUp then covers the new control as well.
                        SaveProgramElementToDB(ctrl)
                        colProgCtrl.AddNewElement(ctrl)
                        ConnectToAdjacentLink(ctrl)
                    End If
                End If
                Me.Refresh()
                mbDragging = False
                UnCheckAllButtons()
                ResetSizeMode()
                Me.Cursor = Cursors.Arrow
            Else
                UnCheckAllButtons()
                Me.Cursor = Cursors.Arrow
                ' The click is converted to canvas coordinates so it can be compared with link
                ' geometry.
                pt.X = e.X + Me.HScrollBar1.Value
                pt.Y = e.Y + Me.VScrollBar1.Value
                current_lnk = Nothing
                For Each lnk In colLinks.Items
                    ' The first link within 3 units without diagonal distance is taken as the hit.
                    If lnk.DistanceToPointNoDiag(pt) < 3 Then
                        current_lnk = lnk
                        Exit For
                    End If
                Next

                If current_lnk IsNot Nothing Then
                    pt.X = e.X
                    pt.Y = e.Y
                    ' Popup menus need screen coordinates, so the client point (not the canvas
                    ' point) is converted.
                    pt = Me.PointToScreen(pt)
                    ' On an already selected link, a left click without shift clears every
                    ' selection, and a shift left click deselects only this link. A right click
                    ' keeps the selection and opens the link menu.
                    If current_lnk.Selected Then
                        If e.Button = Windows.Forms.MouseButtons.Left Then
                            'If left click, unselect all other things, unselect this one, and hide selection markers
                            If Not mbShift Then
                                ResetSizeMode()
                            Else
                                current_lnk.Selected = False
                                current_lnk.HideSizers()
                            End If
                        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                            mnuLinkPopup.Show(pt.X, pt.Y)
                        End If
                    Else
                        If Not mbShift Then
                            ResetSizeMode()
                        End If
                        current_lnk.Selected = True
                        ' An end whose id is not found in colProgCtrl can be dragged. Both ends
                        ' missing shows both sizers, one missing shows that end only, and both
                        ' found shows none.
                        If colProgCtrl.Item(current_lnk.InputID) Is Nothing Then   'This program element-link to pblock
                            If colProgCtrl.Item(current_lnk.OutputID) Is Nothing Then ' pblock-link to pblock
                                current_lnk.ShowSizers() 'Start and End of link
                            Else
                                current_lnk.ShowStartSizer() 'Start of link only
                            End If
                        ElseIf colProgCtrl.Item(current_lnk.OutputID) Is Nothing Then ' pelement-link to pblock
                            current_lnk.ShowEndSizer() 'End of link only
                        Else 'pelement-link to pelement
                            current_lnk.HideSizers()
                        End If
                        If e.Button = Windows.Forms.MouseButtons.Right Then
                            mnuLinkPopup.Show(pt.X, pt.Y)
                        End If
                    End If
                    Me.Refresh()
                Else
                    pt.X = e.X
                    pt.Y = e.Y
                    pt = Me.PointToScreen(pt)
                    If Not mbShift Then
                        'Else, unselect everything
                        ResetSizeMode()
                    End If
                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        ' Paste is offered only when the clipboard holds text.
                        If Clipboard.ContainsData("Text") Then
                            mnuPaste.Enabled = True
                        Else
                            mnuPaste.Enabled = False
                        End If
                        ' The client point of the right click is kept in moRightClickPt, separate
                        ' from the screen point used to place the menu.
                        moRightClickPt.X = e.X
                        moRightClickPt.Y = e.Y
                        mnuFormPopup.Show(pt.X, pt.Y)
                    End If

                End If
                ' A right click ends any shift-extended selection.
                If e.Button = Windows.Forms.MouseButtons.Right Then mbShift = False
            End If
            UpdateProgramSyntax()
        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.MouseUp - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears every selection and repaints. Controls are changed only if selected, and their cursor
    ''' is reset; every link is deselected and its sizers hidden whether or not it was selected.
    ''' </summary>
    Private Sub ResetSizeMode()
        Try
            For Each ctrl As ProgControl In colProgCtrl.Items
                If ctrl.Selected Then
                    ctrl.Selected = False
                    ctrl.HideSizers()
                    ctrl.Cursor = Cursors.Arrow
                End If
            Next ctrl
            For Each lnk As clsLink In colLinks.Items
                lnk.Selected = False
                lnk.HideSizers()
            Next lnk
            Me.Refresh()
        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.ResetSizeMode - " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmProgram_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Selection is cleared first, so no control is left selected.
        For Each ctrl As ProgControl In colProgCtrl.Items
            ctrl.Selected = False
        Next ctrl
        ' For a new form the user is asked for a name. A new, different name saves the whole view
        ' through SaveProgramViewToDB and raises FormRenamed with the name and batch. Otherwise
        ' only the View row is written under the current name. No path cancels the close.
        If mbNewForm Then
            If RenameView() Then 'This added view name now in DB
                SaveProgramViewToDB()
                Dim cea As New ChildFormEventArgs(msViewName)
                cea.BatchName = msDBName
                RaiseEvent FormRenamed(Me, cea)
            Else
                SaveProgramViewname()
            End If
        End If
        ' The parent is always told the form is closing, whether or not the form was new.
        Dim e2 As New ChildFormEventArgs("Program Closing")
        e2.BatchName = msDBName
        RaiseEvent ParentNotify(Me, e2)
    End Sub

    ''' <summary>
    ''' Shows the rename dialog repeatedly until IsViewnameUsed reports the entered name free. The
    ''' empty and unchanged cases are tested only after that loop. It returns True, and changes
    ''' msViewName, only for a non-empty name that differs from the current one.
    ''' </summary>
    Private Function RenameView() As Boolean
        Dim newName As String

        While True
            Dim t As New frmRenameView
            t.Viewname = msViewName
            t.ShowDialog()
            newName = t.Viewname
            t.Dispose()
            If Not IsViewnameUsed(newName) Then Exit While
            MsgBox(newName & " is already used as a program view name in this " & msDBType & ".  Please enter a unique name.", , "BioCommand Program View")
        End While

        If newName = "" Then Return False
        If newName = msViewName Then Return False
        msViewName = newName
        Return True
    End Function

    ''' <summary>
    ''' Lays out the scroll bars along the right and bottom edges. In the status panel, Save is
    ''' placed 150 from the form's right edge, and Print and Copy each sit 20 pixels left of the
    ''' button before.
    ''' </summary>
    Private Sub frmProgram_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Me.HScrollBar1.Width = ClientSize.Width - 16
        Me.HScrollBar1.Top = Me.Height - 72
        Me.VScrollBar1.Height = Me.Height - 98
        Me.VScrollBar1.Left = ClientSize.Width - 16
        pnlStatus.Left = 0
        pnlStatus.Width = Me.ClientRectangle.Width
        btnSave.Left = Me.Width - 150
        btnPrint.Left = btnSave.Left - btnPrint.Width - 20
        btnCopy.Left = btnPrint.Left - btnCopy.Width - 20
        ' Keeps the status panel above element controls in z-order.
        pnlStatus.BringToFront()
    End Sub

    ''' <summary>
    ''' The sender is a toolbar button reached late-bound, through Checked and Tag. Its Checked
    ''' state is read before UnCheckAllButtons clears every button, then all modes and selections
    ''' are reset. If the button was checked, it is checked again and tool mode starts: the Tag
    ''' names the element kind, the cursor becomes a cross and a hidden preview control is added.
    ''' Clicking a checked button therefore leaves every tool mode off.
    ''' </summary>
    Private Sub ToolBarButtonHandler(ByVal sender As Object)
        Dim checked As Boolean

        Try
            ' Captured first because UnCheckAllButtons sets it to False.
            checked = sender.Checked
            UnCheckAllButtons()
            ResetSizeMode()
            Me.Cursor = Cursors.Arrow
            mbDrawLineChecked = False
            mbDrawing = False
            For Each ctrl As ProgControl In colProgCtrl.Items
                ctrl.ConnectionPointsOn = False
            Next ctrl
            If checked Then
                sender.Checked = True
                mbToolButtonChecked = True
                msProgElement = CStr(sender.Tag)
                Me.Cursor = Cursors.Cross
                'Setup preview control
                moPlaceTool = New ProgControl(msProgElement, Me)
                ' The preview stays hidden until MouseMove moves it under the cursor.
                moPlaceTool.Visible = False
                Me.Controls.Add(moPlaceTool)

            End If
        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.ToolBarButtonHandler - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Leaves every editing mode. It removes and disposes the preview control, unchecks each button
    ''' in colButtons, clears all four mode flags and turns off connection points on every control.
    ''' </summary>
    Private Sub UnCheckAllButtons()
        Dim btn As System.Windows.Forms.ToolStripButton
        Dim ctrl As ProgControl

        Try
            If moPlaceTool IsNot Nothing Then
                Me.Controls.Remove(moPlaceTool)
                moPlaceTool.Dispose()
                moPlaceTool = Nothing
            End If
            For Each btn In colButtons
                btn.Checked = False
            Next

            mbToolButtonChecked = False
            mbDrawLineChecked = False
            mbDrawing = False
            mbDragging = False
            For Each ctrl In colProgCtrl.Items
                ctrl.ConnectionPointsOn = False
            Next ctrl

        Catch ex As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LogError, NbsEventLogger.NBSEventLogger.LogTargets.LogToDatabase, "Error in frmProgram.UncheckAllButtons - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every element button uses the shared handler; the button's Tag chooses the element kind.
    ''' </summary>
    Private Sub btnSub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSub.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnAbs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbs.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnAnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnd.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnDiv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDiv.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExp.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnIf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIf.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnInp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInp.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnInv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInv.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnLimit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLimit.Click
        ToolBarButtonHandler(sender)
    End Sub

End Class
