' Loads one synoptic view's lines and elements from either a batch or a recipe database and
' handles the mouse and keyboard editing of those elements, which covers selecting, dragging,
' drawing lines and opening a popup menu. ReadSynopticConfig fills the loop and synoptic tables,
' clears the form's element and line collections, and rebuilds them from the rows. GetAliasName
' later searches the loop table that this load filled. The element event handlers share the flags
' mbMouseDown, mbMoved, mbDrawing and mbDrawLineChecked: MouseDown sets them, MouseMove drags an
' element or rubber-bands a line, and MouseUp saves the result and clears them. Option Strict Off
' lets those handlers read members such as Left, Width and SizersOn on an Object sender through
' late binding.
Option Strict Off
Option Explicit On

Imports System.Drawing

Partial Public Class frmSynoptic
    Inherits Form

    ''' <summary>
    ''' Loop rows loaded by ReadSynopticConfig; GetAliasName searches this table by LoopID, so alias
    ''' lookups only find names after that load has run.
    ''' </summary>
    Private moLpTbl As DataTable
    ''' <summary>
    ''' Rows of every stored line and element; only those whose SynopticID matches miSynopticID are
    ''' placed on this form.
    ''' </summary>
    Private moSynTbl As DataTable

    ''' <summary>
    ''' Set by a left-button press on an element and cleared on MouseUp; MouseMove drags only while
    ''' it is set.
    ''' </summary>
    Private mbMouseDown As Boolean
    ''' <summary>
    ''' When set at MouseUp, the element's position and size are written to the database, then the
    ''' flag is cleared.
    ''' </summary>
    Private mbMoved As Boolean
    ''' <summary>
    ''' Press position in the element's own client coordinates; drag offsets are measured from this
    ''' point.
    ''' </summary>
    Private mpStart As Point
    ''' <summary>
    ''' Line-drawing mode chosen with the toolbar button; while set, a press on an element starts a
    ''' line instead of selecting it.
    ''' </summary>
    Private mbDrawLineChecked As Boolean
    ''' <summary>
    ''' True from the press that starts a line until its release, while the gray preview line
    ''' follows the mouse.
    ''' </summary>
    Private mbDrawing As Boolean
    ''' <summary>
    ''' Line endpoints in form coordinates, found by adding the element's Left and Top to the mouse
    ''' position.
    ''' </summary>
    Private moLineStart As Point
    Private moLineStop As Point
    ''' <summary>
    ''' UnCheckAllButtons iterates this collection as ToolStripButton, so any other item type raises
    ''' and lands in its Catch.
    ''' </summary>
    Private colButtons As Collection
    ''' <summary>
    ''' Color, width and end style given to each line created on MouseUp.
    ''' </summary>
    Private miDrawColor As Color
    Private miDrawWidth As Integer
    Private miDrawStyle As clsLine.LineEndStyle
    ''' <summary>
    ''' Both flags are reset together with the other mode flags in UnCheckAllButtons.
    ''' </summary>
    Private mbToolButtonChecked As Boolean
    Private mbDragging As Boolean
    ''' <summary>
    ''' For batch views this comes from GetLastEFTReset; for recipe views it is the time the view
    ''' was loaded.
    ''' </summary>
    Private mdBatchStartTime As DateTime

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Batch views check first whether the batch has ended and, if so, lock the form read-only.
    ''' Then the loop and synoptic tables are loaded, the current elements are removed, and each row
    ''' is rebuilt as a line or an element. Nothing is loaded when moDB is Nothing.
    ''' </summary>
    Private Sub ReadSynopticConfig()
        Dim oCtrl As SynElement
        Dim oTbl As DataTable
        Dim oRow As DataRow
        Dim oLPart1 As Point
        Dim oLPart2 As Point
        Dim oDbRows() As DataRow
        Dim oDbRow As DataRow
        Dim sElem As String
        Dim i As Integer
        Dim oLine As clsLine

        Me.Cursor = Cursors.WaitCursor
        If moDB IsNot Nothing Then

            ' get the start of the current Batch
            If msDBType = "Batch" Then
                Try
                    mdBatchStartTime = GetLastEFTReset()
                    oTbl = New DataTable
                    moDB.GetDb(False, oTbl, msDBName, "EFT")
                    ' The last EFT row is taken as the current batch; an empty table makes
                    ' Rows(-1) throw, and the Catch shows the message box.
                    oRow = oTbl.Rows(oTbl.Rows.Count - 1)
                    If IsDate(oRow.Item("EndTime")) Then 'equals 1/1/1800 if not stopped yet
                        ' Once the batch has an end time, the toolbar and the three drawing combos
                        ' are disabled and the title gains the read-only suffix.
                        If oRow.Item("EndTime") > CDate("1/1/1800") Then
                            mbBatchEnded = True
                            mbReadOnly = True
                            ToolStrip1.Enabled = False
                            cmbColor.Enabled = False
                            cmbWidth.Enabled = False
                            cmbStyle.Enabled = False
                            SetFormTitle()
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Error in ReadSynopticConfig - GetStartEFT - " & ex.ToString())
                End Try
            Else
                mdBatchStartTime = Now
            End If

            ' Batch views read from the database named msDBName; recipe views read the rows for
            ' miRecipeID from the recipe database.
            moLpTbl = New DataTable
            If msDBType = "Batch" Then
                moDB.GetDb(False, moLpTbl, msDBName, "Loops")
            Else ' get from Recipe Database
                moDB.GetDb(miRecipeID, moLpTbl, "RecipeDatabase", "Loops")
            End If
            moSynTbl = New DataTable
            If msDBType = "Batch" Then
                moDB.GetDb(False, moSynTbl, msDBName, "Synoptic")
            Else ' get from Recipe Database
                moDB.GetDb(miRecipeID, moSynTbl, "RecipeDatabase", "Synoptic")
            End If
            ' Clear out the existing synoptic form so the configuration can be read in from DB
            For Each oCtrl In colSynCtrl
                ' Elements are taken off the form before the collections are cleared, so no old
                ' control stays on screen untracked.
                Me.Controls.Remove(oCtrl)
            Next
            colLines.Clear()
            colSynCtrl.Clear()
            Try
                ' SynopticID is compared as quoted text in the filter, so the integer ID is
                ' matched by its string form.
                oDbRows = moSynTbl.Select("SynopticID = '" & Me.miSynopticID & "'")
                If oDbRows.Length > 0 Then
                    For i = 0 To oDbRows.Length - 1
                        oDbRow = oDbRows(i)
                        ' For an existing view each row overwrites msViewName, so the last
                        ' matching row supplies the title name; a new form keeps the name it was
                        ' given.
                        If Not mbNewForm Then
                            msViewName = oDbRow.Item("SynopticViewName")
                        End If
                        sElem = oDbRow.Item("Element")
                        ' Line rows store two endpoints in X1, Y1, X2 and Y2, the pen width in
                        ' Param and the end style in Format.
                        If sElem = "Line" Then
                            oLPart1.X = oDbRow.Item("X1")
                            oLPart1.Y = oDbRow.Item("Y1")
                            oLPart2.X = oDbRow.Item("X2")
                            oLPart2.Y = oDbRow.Item("Y2")
                            oLine = New clsLine(oLPart1, oLPart2)
                            Me.colLines.AddNewLine(oLine)
                            oLine.RecordID = oDbRow.Item("RecordID")
                            oLine.Width = oDbRow.Item("Param")
                            oLine.Color = Color.FromName(oDbRow.Item("Color"))
                            oLine.EndStyle = oDbRow.Item("Format")
                            oLine.Selected = False
                            oLine = Nothing
                        Else
                            ' Any other Element value names an element type; when AddNewElement
                            ' returns Nothing, the row is skipped.
                            oCtrl = colSynCtrl.AddNewElement(sElem)
                            If oCtrl IsNot Nothing Then
                                oCtrl.RecordID = oDbRow.Item("RecordID") 'set the control's DB RecordID.
                                ' check LoopID for numeric - if not a valid Loop then don't set the LoopID or the Loop name
                                If (IsNumeric(oDbRow.Item("LoopID"))) Then
                                    oCtrl.LoopID = oDbRow.Item("LoopID")
                                    oCtrl.LpName = GetAliasName((oDbRow.Item("LoopID")))
                                End If
                                ' For elements, X2 and Y2 hold width and height rather than a
                                ' second corner, unlike line rows.
                                oCtrl.Left = oDbRow.Item("X1")
                                oCtrl.Top = oDbRow.Item("Y1")
                                oCtrl.Width = oDbRow.Item("X2")
                                oCtrl.Height = oDbRow.Item("Y2")
                                oCtrl.Color = Color.FromName(oDbRow.Item("Color"))
                                oCtrl.Param = oDbRow.Item("Param")
                                oCtrl.DispFormat = oDbRow.Item("Format")
                                oCtrl.DispHigh = oDbRow.Item("DisplayHigh")
                                oCtrl.DispLow = oDbRow.Item("DisplayLow")
                                oCtrl.Selected = False
                                oCtrl = Nothing
                            End If
                        End If
                    Next i
                End If
                Me.Refresh()
            Catch ex As Exception
                MsgBox("Error in ReadSynopticConfig - " & ex.ToString())
            End Try
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Builds "type: database - view", for example "Batch: Run1 - Tank view (ReadOnly)" when the
    ''' form is read-only.
    ''' </summary>
    Private Sub SetFormTitle()
        Dim sText As String

        sText = msDBType & ": " & msDBName
        sText &= " - " & msViewName
        If mbReadOnly Then
            sText &= " (ReadOnly)"
        End If
        Me.Text = sText
    End Sub


    ' gets RecipeID from the name of the recipe
    Private Function GetRecipeID() As Integer
        ' Scans the recipe list for the first name equal to msDBName. If none matches, or the read
        ' fails and is logged, the function ends without a Return and yields 0, the Integer
        ' default.
        Dim recipes As New ArrayList
        Dim recipe As DbSetup.Recipe
        Dim i As Integer

        Try
            moDB.GetDb(recipes, "RecipeDatabase", "Recipe")
            For i = 0 To recipes.Count - 1
                recipe = recipes(i)
                If recipe.RecipeName = msDBName Then
                    Return Convert.ToInt32(recipe.RecipeID)
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.GetRecipeID - " & ex.ToString())
        End Try
    End Function

    ' get whether the recipe is in use or not.
    Private Function GetRecipeInUse() As Boolean
        ' The first recipe whose name equals msDBName decides the result; with no match the
        ' function falls through and returns the default False, and on error it returns False
        ' explicitly.
        Dim recipes As New ArrayList
        Dim recipe As DbSetup.Recipe
        Dim i As Integer

        Try
            moDB.GetDb(recipes, "RecipeDatabase", "Recipe")
            For i = 0 To recipes.Count - 1
                recipe = recipes(i)
                If recipe.RecipeName = msDBName Then
                    Return recipe.UsedInBatch
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.GetRecipeInUse - " & ex.ToString())
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the AliasName of the first loop row with this ID. The result is "none" when no row
    ''' matches or when the lookup throws, for example because moLpTbl is still Nothing.
    ''' </summary>
    Private Function GetAliasName(ByVal LpID As Integer) As String
        Dim oRows() As DataRow
        Dim oRow As DataRow
        ' try reading from the DB if available
        Try
            oRows = moLpTbl.Select("LoopID = '" & LpID & "'")
            If oRows.Length > 0 Then
                oRow = oRows(0)
                Return oRow.Item("AliasName")
            Else
                Return "none"
            End If
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.GetAliasName - " & ex.ToString())
            Return "none"
        End Try
    End Function

    ' Remove the check marks from all buttons
    Private Sub UnCheckAllButtons()
        ' Clears every mode flag together with the check marks; callers that want one tool active
        ' check it again afterwards, as btnLine_Click does.
        Try
            For Each tbutton As ToolStripButton In colButtons
                tbutton.Checked = False
            Next tbutton
            mbToolButtonChecked = False
            mbDrawLineChecked = False
            mbDrawing = False
            mbDragging = False
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.UncheckAllButtons - " & ex.ToString())
        End Try
    End Sub

    ' Added to support SetSizeMode
    Private Sub colSynCtrl_Control_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles colSynCtrl.Control_DoubleClick
        ' Opens the popup at the center of the double-clicked element; for example, Left 100 and
        ' Width 40 give X 120 before conversion to screen coordinates.
        Dim pPoint As Point

        If Not mbReadOnly Then
            Try
                pPoint.X = sender.Left + (sender.Width \ 2)
                pPoint.Y = sender.Top + (sender.height \ 2)
                pPoint = Me.PointToScreen(pPoint)
                ' Without Shift the element becomes the only selection; with Shift it is added to
                ' the existing ones.
                If Not mbShift Then
                    ResetSizeMode()
                End If
                SetSizeMode(sender)
                ' Marks the element as changed so that the next MouseUp writes it to the database.
                mbMoved = True
                mnuCtrlPopup.Show(pPoint)
            Catch ex As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.colSynCtrlDblClick - " & ex.ToString())
            End Try
        End If
    End Sub

    Private Sub colSynCtrl_Control_KeyDown(ByVal sender As SynElement, ByVal e As System.Windows.Forms.KeyEventArgs) Handles colSynCtrl.Control_KeyDown
        ' The Shift state is captured here on an element key press and read by the mouse handlers
        ' to extend a selection instead of replacing it.
        If e.Shift Then mbShift = True
    End Sub

    Private Sub colSynCtrl_Control_KeyUp(ByVal sender As SynElement, ByVal e As System.Windows.Forms.KeyEventArgs) Handles colSynCtrl.Control_KeyUp
        ' Any key release clears Shift. Delete removes both selected elements and selected lines,
        ' except on a read-only form.
        mbShift = False
        If Not mbReadOnly Then
            If e.KeyCode = Keys.Delete Then
                DeleteSelectedControls(False)
                DeleteSelectedLines(False)
            End If
        End If
    End Sub

    Private Sub colSynCtrl_Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colSynCtrl.Control_MouseDown
        If Not mbReadOnly Then
            If mbDrawLineChecked Then
                mbDrawing = True
                ' The line starts at the press point in form coordinates; for example, e.X 5 on an
                ' element at Left 100 gives 105. Start and stop begin equal so that MouseUp can
                ' tell a click from a drag.
                moLineStart.X = e.X + sender.Left
                moLineStart.Y = e.Y + sender.Top
                moLineStop.X = e.X + sender.Left
                moLineStop.Y = e.Y + sender.Top
                Exit Sub
            End If

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' On an element already showing sizers, mbMoved starts False, so a release without
                ' movement turns sizing off in MouseUp. Otherwise it starts True, so MouseUp saves
                ' the new selection.
                If sender.SizersOn Then
                    mbMoved = False
                Else
                    mbMoved = True
                End If
                If Not mbShift Then ResetSizeMode()     ' moved code down so not executed when already in SizeMode
                mpStart.X = e.X
                mpStart.Y = e.Y
                mbMouseDown = True
            End If

            ' A right press on an unselected element without Shift drops the other selections. A
            ' right press on an already selected element keeps the group for the popup menu.
            If (Not mbShift And e.Button = MouseButtons.Right) And Not sender.Selected Then
                ResetSizeMode()
            End If
            SetSizeMode(sender)
        End If
    End Sub

    Private Sub colSynCtrl_Control_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colSynCtrl.Control_MouseMove
        Dim oPen As Pen
        Dim oCtrl As SynElement
        Dim loopseg As frmSynoptic.LineSeg
        Dim ctrlseg As frmSynoptic.LineSeg
        If Not mbReadOnly Then
            ' If drawing a line 
            If mbDrawLineChecked And mbDrawing Then
                Dim oG As Graphics
                ' The previous preview is erased by redrawing it in the back color, and the new
                ' one is drawn in gray. Drawing goes straight to the screen, so the next Refresh
                ' paints over it.
                oG = Me.CreateGraphics()
                oPen = New Pen(Me.BackColor)
                oG.DrawLine(oPen, moLineStart, moLineStop)
                'New Line to show the infinity points on each pen draw
                oPen.Color = Color.Gray
                moLineStop.X = e.X + sender.Left
                moLineStop.Y = e.Y + sender.Top
                oG.DrawLine(oPen, moLineStart, moLineStop)
                oPen.Dispose()
                oG.Dispose()

                ' Added the code below to calculate the intersections of the line being drawn on
                ' the synoptic panel and the objects it crossed.  This is used to draw line endpoints
                ' in the form of little gray buttons the pipes can attach to.
                loopseg = New frmSynoptic.LineSeg
                ctrlseg = New frmSynoptic.LineSeg
                loopseg.X1 = moLineStart.X
                loopseg.Y1 = moLineStart.Y
                loopseg.X2 = moLineStop.X
                loopseg.Y2 = moLineStop.Y
                ' Each element's rectangle is passed as a segment from its top-left to its
                ' bottom-right corner; its crossing with the drawn line is handed to SetLinePos.
                For Each oCtrl In colSynCtrl
                    ctrlseg.X1 = oCtrl.Left
                    ctrlseg.Y1 = oCtrl.Top
                    ctrlseg.X2 = oCtrl.Left + oCtrl.Width
                    ctrlseg.Y2 = oCtrl.Top + oCtrl.Height
                    Dim lseg As frmSynoptic.LineSeg = Me.GetIntersectionRect(loopseg, ctrlseg)
                    oCtrl.SetLinePos(lseg.X1, lseg.Y1, lseg.X2, lseg.Y2)
                Next

            ElseIf mbMouseDown And sender IsNot Nothing Then
                ' otherwise, drag the selected control
                If e.X <> mpStart.X Or e.Y <> mpStart.Y Then
                    ' The element moves by the mouse delta; for example, a press at e.X 10 and a
                    ' move to 14 add 4 to Left. Because e is relative to the element that just
                    ' moved, each later delta is measured from its new position.
                    sender.Left = sender.Left + e.X - mpStart.X
                    sender.Top = sender.Top + e.Y - mpStart.Y
                    mbMoved = True
                    sender.ShowSizers()
                    Me.Refresh()
                End If
            End If
        End If
    End Sub

    Private Sub colSynCtrl_Control_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colSynCtrl.Control_MouseUp
        Dim oCtrl As SynElement
        Dim oLine As clsLine
        Dim pPoint As Point
        Try
            If Not mbReadOnly Then
                ' The button flag is cleared at the start of every release so that a later move
                ' cannot keep dragging.
                mbMouseDown = False 'Moved so line below occurs every time
                If mbDrawLineChecked And mbDrawing Then
                    ' A drag of non-zero length creates the line and saves it straight away. A
                    ' release at the press point stores nothing and instead leaves line mode,
                    ' restoring arrow cursors on the form and on every element.
                    If moLineStart.X <> moLineStop.X Or moLineStart.Y <> moLineStop.Y Then
                        oLine = New clsLine(moLineStart, moLineStop, miDrawWidth, miDrawColor, miDrawStyle)
                        colLines.AddNewLine(oLine)
                        SaveSynopticLineToDB(oLine)
                        Me.Refresh()
                    Else
                        UnCheckAllButtons()
                        mbDrawLineChecked = False
                        Me.Cursor = Cursors.Arrow
                        ' the line below had to be added to actually set the Cursor back to an arrow
                        ' from what is the "Draw Line" cursor.
                        '
                        For Each oCtrl In colSynCtrl
                            oCtrl.Cursor = Me.Cursor
                        Next
                        Me.Refresh()
                    End If
                    ' The attachment markers shown during the drag are removed from all elements,
                    ' whether or not a line was kept.
                    For Each oCtrl In colSynCtrl
                        oCtrl.RemoveLines()
                    Next
                    mbDrawing = False
                Else
                    ' A right release leaves any tool mode and opens the popup at the release
                    ' point, converted from element to screen coordinates.
                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        UnCheckAllButtons()
                        Me.Cursor = Cursors.Default
                        mbShift = False
                        If sender IsNot Nothing Then
                            pPoint.X = sender.Left + e.X
                            pPoint.Y = sender.Top + e.Y
                            pPoint = Me.PointToScreen(pPoint)
                            mnuCtrlPopup.Show(pPoint)
                        End If
                    End If

                    ' mbMoved covers both a drag and a new selection, and in either case the
                    ' element is written back. Otherwise, a left click on an element already in
                    ' size mode deselects it and hides its sizers.
                    If mbMoved Then
                        SaveSynopticElementToDB(sender)
                        mbMoved = False
                    Else
                        If e.Button = Windows.Forms.MouseButtons.Left AndAlso sender.SizersOn Then
                            sender.HideSizers()
                            sender.Selected = False
                            sender.Cursor = Cursors.Arrow
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.colSynCtrlMouseUp - " & ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Selects the element, shows its sizers and sets the move cursor. It does not clear other
    ''' selections, so callers first call ResetSizeMode when the element must be the only one
    ''' selected. A Nothing argument is ignored.
    ''' </summary>
    Private Sub SetSizeMode(ByVal Ctrl As SynElement)
        If Ctrl IsNot Nothing Then
            Try
                Ctrl.ShowSizers()
                Ctrl.Selected = True
                Ctrl.Cursor = Cursors.SizeAll
                Me.Refresh()
            Catch ex As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.SetSizeMode - " & ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deselects every element and line and hides their sizers, then repaints so the handles
    ''' disappear.
    ''' </summary>
    Private Sub ResetSizeMode()
        Dim oCtrl As SynElement
        Dim oLine As clsLine

        Try
            For Each oCtrl In colSynCtrl
                oCtrl.Selected = False
                oCtrl.HideSizers()
                oCtrl.Cursor = Cursors.Arrow
            Next
            For Each oLine In colLines
                oLine.Selected = False
                oLine.HideSizers()
            Next
            Me.Refresh()
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.ResetSizeMode - " & ex.ToString())
        End Try
    End Sub

#End Region

#Region " OLD Code "

    ''' <summary>
    ''' Moves the top edge by Y while keeping the bottom fixed; for example, Height 50 and Y 10 give
    ''' Height 40 and Top plus 10. Top is computed from the height actually applied, so the bottom
    ''' edge holds even when the height is clamped to the minimum.
    ''' </summary>
    Private Sub MoveTop(ByVal ctrl As Control, ByVal Y As Single)
        Dim difY As Single, Locy As Single
        Dim DifHeight As Single
        Dim LocHeight As Single

        If ctrl IsNot Nothing Then
            LocHeight = ctrl.Height
            difY = ctrl.Height - Y
            If difY < ctrl.MinimumSize.Height Then
                difY = ctrl.MinimumSize.Height
            End If
            ctrl.Height = difY
            DifHeight = ctrl.Height
            Locy = ctrl.Top + LocHeight - DifHeight
            ctrl.Top = Locy
        End If
    End Sub

    ''' <summary>
    ''' Same as MoveTop for the left edge: Width shrinks by X, is clamped to MinimumSize.Width, and
    ''' Left shifts by the width actually removed so the right edge stays put.
    ''' </summary>
    Private Sub MoveLeft(ByVal ctrl As Control, ByVal X As Single)
        Dim Difx As Single, Locx As Single
        Dim DifWidth As Single
        Dim LocWidth As Single

        If ctrl IsNot Nothing Then
            LocWidth = ctrl.Width
            Difx = ctrl.Width - X
            If Difx < ctrl.MinimumSize.Width Then
                Difx = ctrl.MinimumSize.Width
            End If
            ctrl.Width = Difx
            DifWidth = ctrl.Width
            Locx = ctrl.Left + LocWidth - DifWidth
            ctrl.Left = Locx
        End If
    End Sub

    ''' <summary>
    ''' Grows the height by Y with Top unchanged; for example, Height 50 and Y -60 give -10, which
    ''' is raised to the minimum height.
    ''' </summary>
    Private Sub MoveBottom(ByVal ctrl As Control, ByVal Y As Single)
        Dim Dify As Single

        If ctrl IsNot Nothing Then
            Dify = ctrl.Height + Y
            If Dify < ctrl.MinimumSize.Height Then
                Dify = ctrl.MinimumSize.Height
            End If
            ctrl.Height = Dify
        End If
    End Sub

    ''' <summary>
    ''' Grows the width by X with Left unchanged, never going below MinimumSize.Width.
    ''' </summary>
    Private Sub MoveRight(ByVal ctrl As Control, ByVal X As Single)
        Dim Difx As Single

        If ctrl IsNot Nothing Then
            Difx = ctrl.Width + X
            If Difx < ctrl.MinimumSize.Width Then
                Difx = ctrl.MinimumSize.Width
            End If
            ctrl.Width = Difx
        End If
    End Sub

#End Region

#Region " TOOLBAR CODE "

    Private Sub btnLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLine.Click
        Dim changedState As Boolean
        Dim oCtrl As SynElement

        ' The button's state is read before UnCheckAllButtons clears it, and the check is restored
        ' if it was set. Turning line mode on also clears every selection, so no element is left
        ' in size mode while drawing.
        changedState = btnLine.Checked
        UnCheckAllButtons()
        If changedState Then
            btnLine.Checked = True
            Me.Cursor = Cursors.UpArrow
            mbDrawLineChecked = True
            mbDrawing = False
            ResetSizeMode()
        Else
            Me.Cursor = Cursors.Arrow
            mbDrawLineChecked = False
            mbDrawing = False
        End If
        ' Elements show their own cursor, so each one receives the form's cursor to keep the mode
        ' visible over them.
        For Each oCtrl In colSynCtrl
            oCtrl.Cursor = Me.Cursor
        Next

    End Sub


    ' this sub draws items in the colorpicker toolbar dropdown
    Private Sub cmbColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbColor.DrawItem
        Dim oBrush As SolidBrush = Nothing
        Dim ocolor As Color
        Dim r As Rectangle

        Try

            ' Items hold color names. Each item is drawn as a swatch 39 pixels wide, inset 2 from
            ' the left, 4 from the top and 2 from the bottom of its bounds. Index -1 means there
            ' is no item to draw.
            If e.Index < 0 Then Exit Sub
            ocolor = System.Drawing.Color.FromName(cmbColor.Items(e.Index))
            oBrush = New SolidBrush(ocolor)
            r = e.Bounds
            e.Graphics.FillRectangle(oBrush, r.Left + 2, r.Top + 4, 39, r.Height - 6)
            oBrush.Dispose()

        Catch ex As Exception
            ' The brush is also disposed on the error path, because the normal Dispose is skipped
            ' when FillRectangle throws.
            If oBrush IsNot Nothing Then oBrush.Dispose()
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.ErrorLog, "Error in frmSynoptic.cmbColor_DrawItem - " & ex.ToString())
        End Try
    End Sub

#End Region
End Class
