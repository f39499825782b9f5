Option Strict Off
Option Explicit On
Imports QuavovexEventLogger

Partial Public Class frmProgram
	Inherits System.Windows.Forms.Form

#Region " Program Element Save/Load Functions "
	''' <summary>
	''' Writes one placed element to the Program table. It fills a record from the control's
	''' properties, inserts the record first if the control has no RecordID yet, and then always
	''' updates it. Last, it rechecks the syntax of every control. The target is the batch database
	''' named by msDBName when msDBType is "Batch", otherwise "RecipeDatabase". Any exception is
	''' logged and not rethrown, so callers such as MouseUp carry on.
	''' </summary>
	Friend Sub SaveProgramElementToDB(ByVal ctrl As ProgControl)
		' With no database object there is nowhere to write, and the control keeps RecordID 0.
		If (moDB Is Nothing) Then Exit Sub
		Try
			Dim udtSqlInfo As DbSetup.SqlInformation

			Dim udtProgInfo As New DbSetup.Program()
			udtProgInfo.RecipeID = miRecipeID
			udtProgInfo.ProgramID = miProgramID
			udtProgInfo.ProgramViewName = msViewName

			udtProgInfo.Element = ctrl.Element
			udtProgInfo.Active = ctrl.Active
			udtProgInfo.LoopID1 = ctrl.LoopID1
			udtProgInfo.LoopID2 = ctrl.LoopID2
			udtProgInfo.Param1 = ctrl.Param1
			udtProgInfo.Param2 = ctrl.Param2
			' Position comes from XPos/YPos, which are scroll-adjusted canvas coordinates, while
			' X2/Y2 hold width and height rather than a second corner.
			udtProgInfo.X1 = ctrl.XPos
			udtProgInfo.Y1 = ctrl.YPos
			udtProgInfo.X2 = ctrl.Width
			udtProgInfo.Y2 = ctrl.Height
			' The four input fields store InLink(0) to InLink(3) in order, so InLink must have at
			' least four entries.
			udtProgInfo.Input1 = ctrl.InLink(0)
			udtProgInfo.Input2 = ctrl.InLink(1)
			udtProgInfo.Input3 = ctrl.InLink(2)
			udtProgInfo.Input4 = ctrl.InLink(3)
			udtProgInfo.ProgramText = ctrl.ProgramText
			udtProgInfo.Value = CType(ctrl.ElemValue, Single)

			' RecordID 0 marks a control that has never been stored. A row tagged with a marker
			' comment is inserted, then every row of this recipe is reread, and the RecordID of
			' the first marked row with this ProgramID is taken, since AddDb hands back no key
			' here.
			If ctrl.RecordID = 0 Then
				' The lookup below finds the new row only by this marker text, so no other row may
				' carry it.
				udtProgInfo.Comments = "~New~Prog~Record~"
				If msDBType = "Batch" Then
					moDB.AddDb(udtProgInfo, msDBName, "Program")
				Else
					moDB.AddDb(udtProgInfo, "RecipeDatabase", "Program")
				End If
				Dim colRecProg As New ArrayList
				If msDBType = "Batch" Then
					udtSqlInfo = moDB.GetDb(colRecProg, miRecipeID, msDBName, "Program")
				Else
					udtSqlInfo = moDB.GetDb(colRecProg, miRecipeID, "RecipeDatabase", "Program")
				End If

				For j As Integer = 0 To colRecProg.Count - 1
					udtProgInfo = colRecProg(j)
					If udtProgInfo.ProgramID = miProgramID And udtProgInfo.Comments = "~New~Prog~Record~" Then
						ctrl.RecordID = udtProgInfo.RecordID
						' Putting the control's own comment back in place of the marker means the
						' UpdateDb below clears the marker from the stored row.
						udtProgInfo.Comments = ctrl.Comment
						Exit For
					End If
				Next j
				If ctrl.RecordID = 0 Then
					MsgBox("Add new program record failed")
					Exit Sub
				End If
			End If
			' Serves both paths: an existing control keeps its id, and a new one now carries the
			' id found above.
			udtProgInfo.RecordID = ctrl.RecordID

			If msDBType = "Batch" Then
				moDB.UpdateDb(udtProgInfo, msDBName, "Program")
			Else
				moDB.UpdateDb(udtProgInfo, "RecipeDatabase", "Program")
			End If

			If udtProgInfo.Comments = "~New~Prog~Record~" Then
				MsgBox("Error adding element-ctrl")
			End If
			' Saving can change which inputs are connected, so the warning state of every control
			' is recomputed.
			UpDateProgramSyntax()
		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.SaveProgramElementToDB - " & ex.ToString)
		End Try

	End Sub

	''' <summary>
	''' Uses the same insert-then-update sequence as SaveProgramElementToDB, but for a connecting
	''' line. The row is tagged Element "Link", and its start and stop points go in X1/Y1 and X2/Y2.
	''' </summary>
	Private Sub SaveProgramLinkToDB(ByVal link As clsLink)
		If (moDB Is Nothing) Then Exit Sub
		Try
			Dim udtSqlInfo As DbSetup.SqlInformation

			Dim udtProgInfo As New DbSetup.Program()
			udtProgInfo.RecipeID = miRecipeID
			udtProgInfo.ProgramID = miProgramID
			udtProgInfo.ProgramViewName = msViewName

			udtProgInfo.Element = "Link"
			udtProgInfo.Active = True
			udtProgInfo.LoopID1 = Nothing
			udtProgInfo.LoopID1 = Nothing
			udtProgInfo.Param1 = ""
			udtProgInfo.Param2 = ""
			udtProgInfo.X1 = link.PStart.X
			udtProgInfo.Y1 = link.PStart.Y
			udtProgInfo.X2 = link.PStop.X
			udtProgInfo.Y2 = link.PStop.Y
			' Input1 and Input2 record the ids at the two ends of the link, and Input3 records
			' which output index it uses. Input4 is set to 0.
			udtProgInfo.Input1 = link.InputID
			udtProgInfo.Input2 = link.OutputID
			udtProgInfo.Input3 = link.OutIndex
			udtProgInfo.Input4 = 0
			udtProgInfo.ProgramText = ""
			udtProgInfo.Value = 0

			' Uses the same marker lookup as for elements. A link's comment is left blank once its
			' row is found.
			If link.RecordID = 0 Then
				udtProgInfo.Comments = "~New~Prog~Record~"
				If msDBType = "Batch" Then
					moDB.AddDb(udtProgInfo, msDBName, "Program")
				Else
					moDB.AddDb(udtProgInfo, "RecipeDatabase", "Program")
				End If
				Dim colRecProg As New ArrayList
				If msDBType = "Batch" Then
					udtSqlInfo = moDB.GetDb(colRecProg, miRecipeID, msDBName, "Program")
				Else
					udtSqlInfo = moDB.GetDb(colRecProg, miRecipeID, "RecipeDatabase", "Program")
				End If

				For j As Integer = 0 To colRecProg.Count - 1
					udtProgInfo = colRecProg(j)
					If udtProgInfo.ProgramID = miProgramID And udtProgInfo.Comments = "~New~Prog~Record~" Then
						link.RecordID = udtProgInfo.RecordID
						udtProgInfo.Comments = ""
						Exit For
					End If
				Next j
				If link.RecordID = 0 Then
					MsgBox("Add new synoptic line record failed")
					Exit Sub
				End If
			End If
			udtProgInfo.RecordID = link.RecordID

			If msDBType = "Batch" Then
				moDB.UpdateDb(udtProgInfo, msDBName, "Program")
			Else
				moDB.UpdateDb(udtProgInfo, "RecipeDatabase", "Program")
			End If

			If udtProgInfo.Comments = "~New~Prog~Record~" Then
				MsgBox("Error adding element-line")
			End If
			UpDateProgramSyntax()
		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.SaveProgramLinkToDB - " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Keeps the current view name in a "View" row for this program. The first row with this
	''' ProgramID whose Element is "View" is updated in place. Otherwise a new row is added with
	''' zeroed geometry and "none" parameters, and no RecordID lookup follows that insert.
	''' </summary>
	Private Sub SaveProgramViewname()
		Dim udtProgInfo As DbSetup.Program = Nothing
		Dim udtSqlInfo As DbSetup.SqlInformation
		Dim bExists As Boolean = False

		If (moDB Is Nothing) Then Exit Sub
		Try
			Dim colRecProg As New ArrayList
			If msDBType = "Batch" Then
				udtSqlInfo = moDB.GetDb(colRecProg, miRecipeID, msDBName, "Program")
			Else
				udtSqlInfo = moDB.GetDb(colRecProg, miRecipeID, "RecipeDatabase", "Program")
			End If

			' Only the first matching View row is changed; any later matching rows keep their old
			' name.
			For j As Integer = 0 To colRecProg.Count - 1
				udtProgInfo = colRecProg(j)
				If udtProgInfo.ProgramID = miProgramID And udtProgInfo.Element = "View" Then
					bExists = True
					Exit For
				End If
			Next j

			If bExists Then
				udtProgInfo.ProgramViewName = msViewName
				If msDBType = "Batch" Then
					moDB.UpdateDb(udtProgInfo, msDBName, "Program")
				Else
					moDB.UpdateDb(udtProgInfo, "RecipeDatabase", "Program")
				End If
			Else
				' udtProgInfo may still hold the last row scanned, so a fresh record is built
				' instead of reusing it.
				udtProgInfo = New DbSetup.Program
				udtProgInfo.RecipeID = miRecipeID
				udtProgInfo.ProgramID = miProgramID
				udtProgInfo.ProgramViewName = msViewName

				udtProgInfo.Element = "View"
				udtProgInfo.LoopID1 = Nothing
				udtProgInfo.LoopID2 = Nothing
				udtProgInfo.Param1 = "none"
				udtProgInfo.Param2 = "none"
				udtProgInfo.X1 = 0
				udtProgInfo.Y1 = 0
				udtProgInfo.X2 = 0
				udtProgInfo.Y2 = 0
				udtProgInfo.Input1 = 0
				udtProgInfo.Input2 = 0
				udtProgInfo.Input3 = 0
				udtProgInfo.Input4 = 0
				udtProgInfo.Value = 0
				udtProgInfo.Comments = ""
				udtProgInfo.ProgramText = ""

				If msDBType = "Batch" Then
					moDB.AddDb(udtProgInfo, msDBName, "Program")
				Else
					moDB.AddDb(udtProgInfo, "RecipeDatabase", "Program")
				End If
			End If
		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.SaveProgramViewName - " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Clears every control's input warning. Then, for the element kinds SetPt, UserLp, PGain,
	''' IGain, Mode and Direction, it stores whether InputRequirementsSatisfied passes and repaints
	''' the control. All other element kinds keep their last SyntaxOK value.
	''' </summary>
	Private Sub UpdateProgramSyntax()

		' Warnings are cleared on every control before the check pass, so a control that is not
		' checked below does not keep an old warning.
		For Each ctrl As ProgControl In colProgCtrl.Items
			ctrl.InpWarning = False
		Next ctrl

		For Each ctrl As ProgControl In colProgCtrl.Items
			If ctrl.Element = "SetPt" Or _
					ctrl.Element = "UserLp" Or _
					ctrl.Element = "PGain" Or _
					ctrl.Element = "IGain" Or _
					ctrl.Element = "Mode" Or _
					ctrl.Element = "Direction" Then
				ctrl.SyntaxOK = InputRequirementsSatisfied(ctrl)
				' Refresh redraws the control at once so its new syntax state shows.
				ctrl.Refresh()
			End If
		Next ctrl

    End Sub
#End Region

#Region " Hot Key and Drag Functions "

	''' <summary>
	''' KeyPreview lets the form see key presses before the focused child control does, so hot keys
	''' work wherever focus is.
	''' </summary>
	Private Sub frmProgram_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		Me.KeyPreview = True
	End Sub

	''' <summary>
	''' A left press starts one of two gestures: drawing a link when the line tool is on, or
	''' size-dragging a new element when an element tool is on. When a ghost element is following
	''' the cursor, the drag is anchored at the ghost's top-left corner rather than at the mouse
	''' point.
	''' </summary>
	Private Sub frmProgram_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		If mbReadOnly Or mbLocked Then Exit Sub

		If e.Button = Windows.Forms.MouseButtons.Left Then
			If mbDrawLineChecked Then
				StartLinkDraw(e.X, e.Y)
			ElseIf mbToolButtonChecked Then
				If moPlaceTool Is Nothing Then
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
		End If
	End Sub

	''' <summary>
	''' Branches on tool state: it extends a link being drawn, rubber-bands the size of a new
	''' element, or moves the ghost element with the cursor.
	''' </summary>
	Private Sub frmProgram_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
		Try
			' Focus moves to the vertical scroll bar on every mouse move, even in read-only or
			' locked mode, because this runs before that check.
			VScrollBar1.Select()

			If mbReadOnly Or mbLocked Then Exit Sub

			If mbDrawLineChecked And mbDrawing Then
				MoveLinkDraw(e.X, e.Y)
			ElseIf mbToolButtonChecked And mbDragging Then
				' The rubber band is drawn straight onto the form. The previous rectangle is
				' erased by redrawing it in the back colour, then the new one is drawn in gray.
				' Width and height are signed offsets from the anchor, so a negative value moves
				' the rectangle's corner left or up. Example: anchor (100,100) and mouse at
				' (60,130) give miCtrlWidth -40, so the rectangle is drawn at x 60 with width 40.
				Dim g As Graphics = Me.CreateGraphics
				Dim p As Pen = New Pen(Me.BackColor)
				Dim width, height As Integer
				Dim x, y As Integer
				If miCtrlWidth >= 0 Then
					width = miCtrlWidth
					x = moTopLeftPt.X
				Else
					width = -miCtrlWidth
					x = moTopLeftPt.X - width
				End If
				If miCtrlHeight >= 0 Then
					height = miCtrlHeight
					y = moTopLeftPt.Y
				Else
					height = -miCtrlHeight
					y = moTopLeftPt.Y - height
				End If
				g.DrawRectangle(p, x, y, width, height)

				' The new size is kept so the next move can erase exactly this rectangle and
				' MouseUp can place the control.
				miCtrlWidth = e.X - moTopLeftPt.X
				miCtrlHeight = e.Y - moTopLeftPt.Y

				If miCtrlWidth >= 0 Then
					width = miCtrlWidth
					x = moTopLeftPt.X
				Else
					width = -miCtrlWidth
					x = moTopLeftPt.X - width
				End If
				If miCtrlHeight >= 0 Then
					height = miCtrlHeight
					y = moTopLeftPt.Y
				Else
					height = -miCtrlHeight
					y = moTopLeftPt.Y - height
				End If
				' The same pen is recoloured and reused. Pen and graphics are disposed because
				' objects from CreateGraphics hold GDI resources.
				p.Color = Color.Gray
				g.DrawRectangle(p, x, y, width, height)

				p.Dispose()
				g.Dispose()
			ElseIf mbToolButtonChecked Then
				' The ghost element tracks the cursor until a press starts the drag.
				If Not moPlaceTool Is Nothing Then
					moPlaceTool.Left = e.X
					moPlaceTool.Top = e.Y
					moPlaceTool.Visible = True
				End If
			End If
		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.MouseMove - " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Finishes the current gesture. With the line tool, it erases the preview line and ends the
	''' link, or cancels the tool if no link was being drawn. With an element tool, it replaces the
	''' ghost with a real ProgControl sized from the drag, saves and registers it, and joins it to a
	''' nearby link. With no tool, it hit-tests links for selection and opens the link or form
	''' context menu.
	''' </summary>
	Private Sub frmProgram_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
		Try
			If mbReadOnly Or mbLocked Then Exit Sub

			If mbDrawLineChecked Then
				If mbDrawing Then
					Dim g As Graphics = Me.CreateGraphics
					Dim startPt As New Point
					Dim stopPt As New Point
					' Link ends are kept in scrolled canvas coordinates, so the scroll offsets are
					' subtracted to erase the preview line where it appears on screen.
					startPt.X = moLinkStart.X - HScrollBar1.Value
					startPt.Y = moLinkStart.Y - VScrollBar1.Value
					stopPt.X = moLinkStop.X - HScrollBar1.Value
					stopPt.Y = moLinkStop.Y - VScrollBar1.Value
					Dim p As New Pen(Me.BackColor)
					g.DrawLine(p, startPt, stopPt)
					p.Dispose()
					g.Dispose()
					' EndLinkDraw runs after the erase so its own drawing is not wiped out.
					EndLinkDraw(e.X, e.Y)
				Else
					UnCheckAllButtons()
					Me.Cursor = Cursors.Arrow
				End If
			ElseIf mbToolButtonChecked Then
				If e.Button = Windows.Forms.MouseButtons.Left And mbDragging Then
					If Not moPlaceTool Is Nothing Then
						' The ghost is removed before the real control is created so the two never
						' show together.
						Me.Controls.Remove(moPlaceTool)
						moPlaceTool.Dispose()
						moPlaceTool = Nothing
					End If

					Dim udtProgInfo As New DbSetup.Program()
					udtProgInfo.Element = msProgElement
					udtProgInfo.RecipeID = miRecipeID
					udtProgInfo.ProgramID = miProgramID
					' Only Element, RecipeID and ProgramID are set here. RecordID stays 0, so
					' SaveProgramElementToDB inserts a new row.
					Dim ctrl As ProgControl = New ProgControl(udtProgInfo, Me)
					If Not ctrl Is Nothing Then
						' A negative drag width means the drag went left of the anchor, so the
						' control starts at anchor plus width. For example, anchor x 100 with
						' width -40 gives Left 60.
						If miCtrlWidth >= 0 Then
							ctrl.Left = moTopLeftPt.X
						Else
							ctrl.Left = moTopLeftPt.X + miCtrlWidth
						End If
						' Account for scrollbar position so control is placed in same place on screen
						ctrl.XPos = ctrl.Left + HScrollBar1.Value
						If miCtrlHeight >= 0 Then
							ctrl.Top = moTopLeftPt.Y
						Else
							ctrl.Top = moTopLeftPt.Y + miCtrlHeight
						End If
						' Account for scrollbar position so control is placed in same place on screen
						ctrl.YPos = ctrl.Top + VScrollBar1.Value

						' The control is saved before it is added to the collection, so it already
						' carries its RecordID when AddNewElement and ConnectToAdjacentLink use
						' it.
						SaveProgramElementToDB(ctrl)
						colProgCtrl.AddNewElement(ctrl)
						ConnectToAdjacentLink(ctrl)
					End If

				End If
				' This cleanup runs whether or not a control was placed, so a right-click or a
				' release without a drag cancels the element tool.
				Me.Refresh()
				mbDragging = False
				UnCheckAllButtons()
				ResetSizeMode()
				Me.Cursor = Cursors.Arrow
			Else
				UnCheckAllButtons()
				Me.Cursor = Cursors.Arrow
				' Links are stored in canvas coordinates, so the click point is offset by the
				' scroll values. The first link within 3 by DistanceToPointNoDiag counts as hit.
				Dim linkPt As New Point
				linkPt.X = e.X + HScrollBar1.Value
				linkPt.Y = e.Y + VScrollBar1.Value

				Dim ctrlLink As clsLink = Nothing
				For Each link As clsLink In colLinks.Items
					If link.DistanceToPointNoDiag(linkPt) < 3 Then
						ctrlLink = link
						Exit For
					End If
				Next link
				If Not ctrlLink Is Nothing Then
					linkPt.X = e.X
					linkPt.Y = e.Y
					' Context menus take screen coordinates, so the client point is converted.
					linkPt = Me.PointToScreen(linkPt)

					If ctrlLink.Selected Then
						If e.Button = MouseButtons.Left Then
							' Unselect control if it is already selected and user doesn't want to move it
							If Not mbShift Then
								ResetSizeMode()
							Else
								ctrlLink.Selected = False
								ctrlLink.HideSizers()
							End If
						ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
							mnuLinkPopup.Show(linkPt.X, linkPt.Y)
						End If
					Else
						' Without Shift, earlier selections are cleared so only this link stays
						' selected; with Shift, it is added to the selection.
						If Not mbShift Then
							ResetSizeMode()
						End If
						ctrlLink.Selected = True
						' Sizer handles appear only on free ends. An end whose element id is not
						' found in colProgCtrl can be dragged, and an end attached to an element
						' cannot. When both ends are attached, no handles are shown.
						If colProgCtrl(ctrlLink.InputID) Is Nothing Then
							If colProgCtrl(ctrlLink.OutputID) Is Nothing Then
								ctrlLink.ShowSizers()
							Else
								ctrlLink.ShowStartSizer()
							End If
						Else
							If colProgCtrl(ctrlLink.OutputID) Is Nothing Then
								ctrlLink.ShowEndSizer()
							Else
								ctrlLink.HideSizers()
							End If
						End If
						If e.Button = Windows.Forms.MouseButtons.Right Then
							mnuLinkPopup.Show(linkPt.X, linkPt.Y)
						End If
					End If
					Me.Refresh()
				Else
					linkPt.X = e.X
					linkPt.Y = e.Y
					linkPt = Me.PointToScreen(linkPt)

					If Not mbShift Then
						ResetSizeMode()
					End If

					' Bring up form popup menu if Right-Clicked
					If e.Button = Windows.Forms.MouseButtons.Right Then
						' Paste is offered only when the clipboard holds text. The click point is
						' kept in moRightClickPt.
						If Clipboard.ContainsData("Text") Then
							mnuPaste.Enabled = True
						Else
							mnuPaste.Enabled = False
						End If
						moRightClickPt.X = e.X
						moRightClickPt.Y = e.Y
						mnuFormPopup.Show(linkPt.X, linkPt.Y)
					End If
				End If
				' A right-click always clears mbShift.
				If e.Button = MouseButtons.Right Then
					mbShift = False
				End If
			End If
			UpDateProgramSyntax()

		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.MouseUp - " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Deselects every element and link, hides their sizing handles, resets element cursors to the
	''' arrow, and repaints the form.
	''' </summary>
	Private Sub ResetSizeMode()
		Try
			For Each ctrl As ProgControl In colProgCtrl.Items
				If ctrl.Selected = True Then
					ctrl.Selected = False
					ctrl.HideSizers()
					ctrl.Cursor = Cursors.Arrow
				End If
			Next ctrl
			For Each link As clsLink In colLinks.Items
				link.Selected = False
				link.HideSizers()
			Next link
			Me.Refresh()
		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.ResetSizeMode - " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Deselects all controls before closing. For a new form, it asks for a name: a changed,
	''' non-empty name leads to SaveProgramViewToDB and a FormRenamed event, and otherwise only the
	''' View row is saved under the current name. The parent is always notified that the program is
	''' closing.
	''' </summary>
	Private Sub frmProgram_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		For Each ctrl As ProgControl In colProgCtrl.Items
			ctrl.Selected = False
		Next ctrl

		If mbNewForm Then
			If RenameView() Then
				SaveProgramViewToDB()

				Dim g As New ChildFormEventArgs(msViewName)
				g.BatchName = msDBName
				RaiseEvent FormRenamed(Me, g)
			Else
				SaveProgramViewname()
			End If
		End If

		Dim childArgs As New ChildFormEventArgs("Program Closing")
		childArgs.BatchName = msDBName
		RaiseEvent ParentNotify(Me, childArgs)

	End Sub
	''' <summary>
	''' Shows the rename dialog again and again until IsViewnameUsed rejects the entered name no
	''' longer. It returns True only when the name is non-empty and differs from msViewName, which
	''' it then replaces. An empty or unchanged name returns False and leaves msViewName as it was.
	''' </summary>
	Private Function RenameView() As Boolean
		Dim viewname As String

		Do
			Dim fViewRename As New frmRenameView
			fViewRename.Viewname = msViewName
			fViewRename.ShowDialog()

			viewname = fViewRename.Viewname
			fViewRename.Dispose()
			If IsViewnameUsed(viewname) Then
				MsgBox(viewname & " is already used as a program view name in this " & msDBType & ".  Please enter a unique name.", _
						MsgBoxStyle.OkOnly, "BioCommand Program View")
			Else
				Exit Do
			End If

		Loop

		If viewname = "" Then
			RenameView = False
		ElseIf viewname <> msViewName Then
			msViewName = viewname
			RenameView = True
		Else
			RenameView = False
		End If
	End Function

	''' <summary>
	''' Lays out the scroll bars and the status panel from the window size. Both bars sit 16 pixels
	''' in from the right edge of the client area. The Save, Print and Copy buttons are placed right
	''' to left with 20-pixel gaps, so a form width of 800 puts btnSave at 650.
	''' </summary>
	Private Sub frmProgram_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		HScrollBar1.Width = Me.ClientSize.Width - 16
		HScrollBar1.Top = Me.Height - 72
		VScrollBar1.Height = Me.Height - 98
		VScrollBar1.Left = Me.ClientSize.Width - 16
		pnlStatus.Left = 0
		pnlStatus.Width = Me.ClientRectangle.Width
		btnSave.Left = Me.Width - 150
		btnPrint.Left = btnSave.Left - btnPrint.Width - 20
		btnCopy.Left = btnPrint.Left - btnCopy.Width - 20
		pnlStatus.BringToFront()
	End Sub
#End Region

#Region " Toolbar Functions "

	''' <summary>
	''' Serves all element tool buttons. It reads the button's Checked state before everything is
	''' reset. If that state was checked, it checks the button again and switches to placement mode
	''' with a cross cursor. It then takes the element kind from the button's Tag and adds a hidden
	''' ghost ProgControl, which MouseMove shows under the cursor.
	''' </summary>
	Private Sub ToolBarButtonHandler(ByVal sender As Object)
		Try
			Dim bUp As Boolean
			' sender is late bound under Option Strict Off, so it must expose Checked and Tag, as
			' ToolStripButton does.
			bUp = CBool(sender.Checked)
			UnCheckAllButtons()
			ResetSizeMode()
			Me.Cursor = Cursors.Arrow
			mbDrawLineChecked = False
			mbDrawing = False
			For Each ctrl As ProgControl In colProgCtrl.Items
				ctrl.ConnectionPointsOn = False
			Next ctrl
			If bUp Then
				' Clicking a control being placed was interpreted as maybe trying to place another one
				' So we have to check the control being placed also.
				sender.Checked = True
				mbToolButtonChecked = True
				msProgElement = CStr(sender.Tag)
				Me.Cursor = Cursors.Cross
				moPlaceTool = New ProgControl(msProgElement, Me)
				moPlaceTool.Visible = False
				Me.Controls.Add(moPlaceTool)
			End If

		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.ToolBarButtonHandler - " & ex.ToString)
		End Try

	End Sub

	''' <summary>
	''' Returns the form to the no-tool state: it disposes the ghost, unchecks every button in
	''' colButtons, clears all tool and drag flags, and hides connection points.
	''' </summary>
	Private Sub UnCheckAllButtons()
		Try
			If Not moPlaceTool Is Nothing Then
				Me.Controls.Remove(moPlaceTool)
				moPlaceTool.Dispose()
				moPlaceTool = Nothing
			End If

			' Every item in colButtons is cast to ToolStripButton, so the collection must hold
			' only that type.
			For Each obj As System.Windows.Forms.ToolStripButton In colButtons
				obj.Checked = False
			Next obj
			mbToolButtonChecked = False
			mbDrawLineChecked = False
			mbDrawing = False
			mbDragging = False
			For Each ctrl As ProgControl In colProgCtrl.Items
				ctrl.ConnectionPointsOn = False
			Next ctrl

		Catch ex As Exception
			If Not moErrLog Is Nothing Then _
					moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
							"Error in frmProgram.UncheckAllButtons - " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Each element button goes to the shared handler, and the element kind placed comes from that
	''' button's Tag.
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

	''' <summary>
	''' Handles the link tool on its own. Turned on, it sets line-drawing mode with an up-arrow
	''' cursor and shows connection points on every element; turned off, it hides them.
	''' </summary>
	Private Sub btnLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLink.Click
		Dim bChecked As Boolean
		' Checked is read before UnCheckAllButtons clears it, and that saved value decides whether
		' the tool turns on.
		bChecked = btnLink.Checked
		UnCheckAllButtons()
		ResetSizeMode()
		If bChecked Then
			btnLink.Checked = True
			Me.Cursor = Cursors.UpArrow
			mbDrawLineChecked = True
			mbDrawing = False
		Else
			Me.Cursor = Cursors.Arrow
			mbDrawLineChecked = False
			mbDrawing = False
		End If
		For Each ctrl As ProgControl In colProgCtrl.Items
			ctrl.ConnectionPointsOn = mbDrawLineChecked
		Next ctrl
	End Sub

	Private Sub btnLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLog.Click
		ToolBarButtonHandler(sender)
	End Sub

	Private Sub btnMul_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMul.Click
		ToolBarButtonHandler(sender)
	End Sub

	Private Sub btnNot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNot.Click
		ToolBarButtonHandler(sender)
	End Sub
#End Region

End Class
