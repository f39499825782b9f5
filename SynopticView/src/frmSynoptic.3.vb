' Handles the synoptic editor's drawing options, its edits to selected lines and controls, sizer
' drags and the clipboard. The colour, width and style combos are owner-drawn: each change
' repaints the dependent combos so their previews match, and stores the choice in miDrawColor,
' miDrawWidth or miDrawStyle. Menu commands change every selected item in colLines or colSynCtrl
' and save each one to the database on its own. A sizer drag raises SizerMoved events, which move
' the item and set mbSizerMoved, and then one DragSizerDone event, which saves the item once and
' clears the flag. Copy, cut and paste go through a text format with "|" between fields and "|#"
' at the end of each record.
Option Strict Off
Option Explicit On

Imports NbsEventLogger
Imports Databasesetupv1

Partial Public Class frmSynoptic
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared by controls and lines. It is set by either SizerMoved handler and cleared only after
    ''' a save in DragSizerDone, so clicking a sizer without dragging it writes nothing to the
    ''' database.
    ''' </summary>
    Private mbSizerMoved As Boolean 'True when a sizer has been dragged
    ''' <summary>
    ''' Holds the Tag of the toolbar button that ToolBarButtonHandler left checked. It is not
    ''' cleared when that button is unchecked again.
    ''' </summary>
    Private msCtrlType As String 'Indicates which synoptic control is being created

    ''' <summary>
    ''' Refreshes the width and style combos first so their owner-drawn previews repaint in the
    ''' newly chosen colour.
    ''' </summary>
    Private Sub cmbColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColor.SelectedIndexChanged
        Try
            Me.cmbWidth.Refresh()
            Me.cmbStyle.Refresh()
            miDrawColor = Color.FromName(CType(cmbColor.SelectedItem, String))
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                        "Error in frmSynoptic.cmbColor_SelIndexChgd - " & ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Draws each width item as a sample line in the current colour, using the item's value as the
    ''' pen width. The line runs 8 pixels below the item's top, from 2 pixels inside the left edge
    ''' to 2 pixels inside the right edge.
    ''' </summary>
    Private Sub cmbWidth_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbWidth.DrawItem
        Dim p As Pen
        Dim myRect As Rectangle
        Dim MyWidth As Integer
        Try
            ' A negative index means there is no item to draw.
            If e.Index < 0 Then Exit Sub

            MyWidth = CType(cmbWidth.Items(e.Index), Integer)
            p = New Pen(Color.FromName(CType(cmbColor.SelectedItem, String)), MyWidth)
            myRect = e.Bounds
            e.Graphics.DrawLine(p, myRect.Left + 2, myRect.Top + 8, myRect.Right - 2, myRect.Top + 8)
            p.Dispose()
        Catch ex As Exception
            ' Disposes the pen if it was created before the failure. p is still Nothing if the
            ' failure came earlier.
            If p Is Nothing = False Then p.Dispose()
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                "Error in frmSynoptic.cmbColor_DrawItem - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Draws each end-style item as a preview, using the currently selected width and colour: a
    ''' line with an arrow head, a dot, or a plain end.
    ''' </summary>
    Private Sub cmbStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbStyle.DrawItem
        Dim p As Pen
        Dim myRect As Rectangle
        Dim Style As String
        Dim Width As Integer
        Dim Yoffset As Integer
        Dim p2 As Pen
        Dim i As Integer
        Dim Xfin As Integer
        Try
            If e.Index < 0 Then Exit Sub

            Style = CType(cmbStyle.Items(e.Index), String)
            ' With no width selected, SelectedItem is Nothing and the conversion gives 0, so the
            ' line-section branch for width 1 is not taken.
            Width = CType(cmbWidth.SelectedItem, Integer)
            ' Even widths shift the upper rows of the end decoration up by one pixel. For example,
            ' width 2 gives (2\2)*2 = 2, so Yoffset is 1; width 3 gives 2, which is not 3, so
            ' Yoffset is 0.
            If (Width \ 2) * 2 = Width Then
                Yoffset = 1
            Else
                Yoffset = 0
            End If
            ' This white pen paints over the part of each row beyond the arrow's slanted edge,
            ' which carves the arrow tip out of a thick line. It assumes the item background is
            ' white.
            p2 = New Pen(Color.White)
            p = New Pen(Color.FromName(CType(cmbColor.SelectedItem, String)), Width)
            myRect = e.Bounds
            ' A dot preview extends one pixel further right than the other styles.
            If Style = "Dot" Then
                Xfin = myRect.Right - 1
            Else
                Xfin = myRect.Right - 2
            End If
            'Line section
            If Width = 1 Then
                If Style = "Dot" Then
                    e.Graphics.DrawLine(p, myRect.Left + 2, myRect.Top + 8, Xfin - 2, myRect.Top + 8)
                Else
                    e.Graphics.DrawLine(p, myRect.Left + 2, myRect.Top + 8, Xfin - 1, myRect.Top + 8)
                End If
            Else
                e.Graphics.DrawLine(p, myRect.Left + 2, myRect.Top + 8, Xfin, myRect.Top + 8)
            End If
            'Style section
            p.Width = 1
            If Style = "Arrow" Then
                ' For i = 1 to 3, a row above and a row below the centre are drawn in colour from
                ' Right-6 to Right-2-i, then in white out to Right-2. At i=1 the colour reaches
                ' Right-3; at i=3 it reaches only Right-5. The rows narrow away from the centre,
                ' forming a head that points right.
                For i = 1 To 3
                    e.Graphics.DrawLine(p, myRect.Right - 6, myRect.Top + 8 - i - Yoffset, myRect.Right - 2 - i, myRect.Top + 8 - i - Yoffset)
                    e.Graphics.DrawLine(p2, myRect.Right - 2 - i, myRect.Top + 8 - i - Yoffset, myRect.Right - 2, myRect.Top + 8 - i - Yoffset)
                    e.Graphics.DrawLine(p, myRect.Right - 6, myRect.Top + 8 + i, myRect.Right - 2 - i, myRect.Top + 8 + i)
                    e.Graphics.DrawLine(p2, myRect.Right - 2 - i, myRect.Top + 8 + i, myRect.Right - 2, myRect.Top + 8 + i)
                Next i
            ElseIf Style = "Dot" Then
                ' Each row i shrinks from both ends as i grows, which rounds the blob. For width 1
                ' the row at i=1 spans Xfin-7 to Xfin-2, and the row at i=3 spans Xfin-5 to
                ' Xfin-4. The term (Width-1)\2 stretches the rows rightwards for thicker lines.
                For i = 1 To 3
                    e.Graphics.DrawLine(p, Xfin - 8 + i, myRect.Top + 8 - i - Yoffset, Xfin - i - 1 + (Width - 1) \ 2, myRect.Top + 8 - i - Yoffset)
                    e.Graphics.DrawLine(p, Xfin - 8 + i, myRect.Top + 8 + i, Xfin - i - 1 + (Width - 1) \ 2, myRect.Top + 8 + i)
                Next i
            End If
            p.Dispose()
            p2.Dispose()
        Catch ex As Exception
            If p Is Nothing = False Then p.Dispose()
            If p2 Is Nothing = False Then p2.Dispose()
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                  "Error in frmSynoptic.cmbStyle_DrawItem - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only the style combo depends on width, so only it is repainted.
    ''' </summary>
    Private Sub cmbWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbWidth.SelectedIndexChanged
        Me.cmbStyle.Refresh()
        miDrawWidth = CInt(cmbWidth.SelectedItem)
    End Sub

    ''' <summary>
    ''' The selected index is cast straight to LineEndStyle, so the order of the cmbStyle items must
    ''' match the enum values.
    ''' </summary>
    Private Sub cmbStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStyle.SelectedIndexChanged
        miDrawStyle = CType(cmbStyle.SelectedIndex, clsLine.LineEndStyle)
    End Sub

    ''' <summary>
    ''' Each colour, width and end-style menu command follows this pattern: change every selected
    ''' line, save each one with its own database call, then repaint the whole form.
    ''' </summary>
    Private Sub mnuLineGreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLineGreen.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Color = Color.Green
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuLineRed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLineRed.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Color = Color.Red
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuLineMagenta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLineMagenta.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Color = Color.Magenta
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuLineBlack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLineBlack.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Color = Color.Black
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuLineBlue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLineBlue.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Color = Color.Blue
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The end-style commands also redraw each changed line at once on a temporary Graphics from
    ''' CreateGraphics. That Graphics is disposed before Refresh repaints everything.
    ''' </summary>
    Private Sub mnuStyleArrow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStyleArrow.Click
        Dim thisLine As clsLine
        Dim g As Graphics
        g = Me.CreateGraphics
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.EndStyle = clsLine.LineEndStyle.Arrow
                SaveSynopticLineToDB(thisLine)
                thisLine.DrawNoDiag(g)
            End If
        Next
        g.Dispose()
        Me.Refresh()
    End Sub

    Private Sub mnuStyleDot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStyleDot.Click
        Dim thisLine As clsLine
        Dim g As Graphics
        g = Me.CreateGraphics
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.EndStyle = clsLine.LineEndStyle.Dot
                SaveSynopticLineToDB(thisLine)
                thisLine.DrawNoDiag(g)
            End If
        Next
        g.Dispose()
        Me.Refresh()
    End Sub

    Private Sub mnuStyleNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStyleNone.Click
        Dim thisLine As clsLine
        Dim g As Graphics
        g = Me.CreateGraphics
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.EndStyle = clsLine.LineEndStyle.None
                SaveSynopticLineToDB(thisLine)
                thisLine.DrawNoDiag(g)
            End If
        Next
        g.Dispose()
        Me.Refresh()
    End Sub

    Private Sub mnuWidth1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWidth1.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Width = 1
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuWidth2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWidth2.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Width = 2
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuWidth3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWidth3.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Width = 3
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuWidth4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWidth4.Click
        Dim thisLine As clsLine
        For Each thisLine In colLines
            If thisLine.Selected Then
                thisLine.Width = 4
                SaveSynopticLineToDB(thisLine)
            End If
        Next
        Me.Refresh()
    End Sub

    Private Sub mnuLineDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLineDelete.Click
        DeleteSelectedLines()
    End Sub

    ''' <summary>
    ''' Shared click logic for the tool buttons. It makes the clicked button the only checked one,
    ''' or leaves all unchecked if it was being unchecked.
    ''' </summary>
    Private Sub ToolBarButtonHandler(ByVal sender As Object)
        Dim ButtonState As Boolean
        Try
            ' The checked state is read before UnCheckAllButtons runs, and it is re-applied to the
            ' sender afterwards only if it was set. sender is an Object, so Checked and Tag are
            ' late-bound, which needs Option Strict Off. A sender without these members throws,
            ' and the exception is logged.
            ButtonState = CType(sender.Checked, Boolean)
            UnCheckAllButtons()
            Me.Cursor = Cursors.Arrow
            ' Any tool click cancels line-drawing mode. This method never sets mbToolButtonChecked
            ' back to False.
            mbDrawLineChecked = False
            mbDrawing = False
            If ButtonState = True Then
                sender.Checked = True
                mbToolButtonChecked = True
                msCtrlType = CType(sender.Tag, String)
                Me.Cursor = Cursors.Cross
            End If
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                 "Error in frmSynoptic.ToolBarButtonHandler - " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnLpStat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLpStat.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub mnuDeleteCtrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteCtrl.Click
        DeleteSelectedControls()
    End Sub

    ''' <summary>
    ''' With DeleteAll True, every control is removed whether or not it is selected.
    ''' </summary>
    Private Sub DeleteSelectedControls(Optional ByVal DeleteAll As Boolean = False)
        Dim thisSynCtrl As SynElement
        Dim KeepGoing As Boolean = True
        Try
            ' Each pass removes at most one element and then restarts the scan, so no enumeration
            ' continues over a changed collection. Removing n of m elements takes n+1 passes.
            While KeepGoing
                KeepGoing = False
                For Each thisSynCtrl In colSynCtrl
                    If thisSynCtrl.Selected Or DeleteAll Then
                        ' Deselects the element and hides its sizers before it leaves the
                        ' collection.
                        thisSynCtrl.Selected = False
                        thisSynCtrl.HideSizers()
                        ' A RecordID of 0 or less means the element was never saved, so it is
                        ' removed only from memory. If the database delete throws, the loop stops
                        ' and the element stays in the collection.
                        If thisSynCtrl.RecordID > 0 Then
                            DeleteSynopticElement(thisSynCtrl.RecordID)
                        End If
                        colSynCtrl.Remove(thisSynCtrl)
                        KeepGoing = True
                        Exit For
                    End If
                Next
            End While
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                    "Error in frmSynoptic.DeleteSelectedControls - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as DeleteSelectedControls, but for lines. It also repaints the form,
    ''' which the control version does not.
    ''' </summary>
    Private Sub DeleteSelectedLines(Optional ByVal DeleteAll As Boolean = False)
        Dim thisLine As clsLine
        Dim KeepGoing As Boolean = True
        Try
            While KeepGoing
                KeepGoing = False
                For Each thisLine In colLines
                    If thisLine.Selected Or DeleteAll Then
                        thisLine.Selected = False
                        thisLine.HideSizers()
                        If thisLine.RecordID > 0 Then
                            DeleteSynopticElement(thisLine.RecordID)
                        End If
                        colLines.Remove(thisLine)
                        KeepGoing = True
                        Exit For
                    End If
                Next
            End While
            Me.Cursor = Cursors.Arrow
            Me.Refresh()
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                    "Error in frmSynoptic.DeleteSelectedLines - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves the element once, at the end of a drag, and only when the form is editable and a
    ''' SizerMoved event actually happened.
    ''' </summary>
    Private Sub colSynCtrl_DragSizerDone(ByVal sender As SynElement) Handles colSynCtrl.DragSizerDone
        If mbReadOnly = False Then
            If mbSizerMoved = True Then
                If sender Is Nothing = False Then
                    SaveSynopticElementToDB(sender)
                End If
                mbSizerMoved = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handle indexes follow the edges they move: 0 top-left, 1 top, 2 top-right, 3 left, 4 right,
    ''' 5 bottom-left, 6 bottom, 7 bottom-right. Any other index moves nothing but still sets
    ''' mbSizerMoved and repaints.
    ''' </summary>
    Private Sub colSynCtrl_SizerMoved(ByVal Sender As SynElement, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles colSynCtrl.SizerMoved
        If Sender Is Nothing Then Exit Sub
        If mbReadOnly = True Then Exit Sub
        ' The move is wrapped in ResetSizeMode and SetSizeMode.
        ResetSizeMode()
        mbSizerMoved = True
        Select Case Index
            Case 0
                MoveLeft(Sender, X)
                MoveTop(Sender, Y)
            Case 1
                MoveTop(Sender, Y)
            Case 2
                MoveRight(Sender, X)
                MoveTop(Sender, Y)
            Case 3
                MoveLeft(Sender, X)
            Case 4
                MoveRight(Sender, X)
            Case 5
                MoveLeft(Sender, X)
                MoveBottom(Sender, Y)
            Case 6
                MoveBottom(Sender, Y)
            Case 7
                MoveRight(Sender, X)
                MoveBottom(Sender, Y)
        End Select
        SetSizeMode(Sender)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Same rule as for controls: one save per completed drag, and only after real movement.
    ''' </summary>
    Private Sub colLines_DragSizerDone(ByVal sender As clsLine) Handles colLines.DragSizerDone
        If mbReadOnly = False Then
            If mbSizerMoved = True Then
                If sender Is Nothing = False Then
                    SaveSynopticLineToDB(sender)
                End If
                mbSizerMoved = False
            End If
        End If
    End Sub

    Private Sub colLines_SizerMoved(ByVal Sender As clsLine, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles colLines.SizerMoved
        'Lines don't need to worry about overlapping controls so simply update.
        If Sender Is Nothing Then Exit Sub
        If mbReadOnly = True Then Exit Sub
        Try
            mbSizerMoved = True 'Just to save the results to the database later.
            Dim g As Graphics
            Dim myColor As Color
            Dim pt1 As Point
            Dim pt2 As Point
            ' The line is erased by drawing it in the form's back colour, then moved and redrawn
            ' in its own colour. This avoids a full repaint on every mouse move.
            g = Me.CreateGraphics
            myColor = Sender.Color
            Sender.Color = Me.BackColor
            Sender.DrawNoDiag(g)
            ' Point is a value type, so the endpoints are changed in local copies and then
            ' assigned back to the properties.
            pt1 = Sender.PStart
            pt2 = Sender.PStop
            ' Only handle 0 (start) and handle 7 (end) move a line; other indexes leave it
            ' unchanged. X and Y are offsets rounded by CInt. For example, a start of (10,20) with
            ' X=3.6 and Y=-1.2 becomes (14,19).
            If Index = 0 Then
                pt1.X = pt1.X + CInt(X)
                pt1.Y = pt1.Y + CInt(Y)
            ElseIf Index = 7 Then
                pt2.X = pt2.X + CInt(X)
                pt2.Y = pt2.Y + CInt(Y)
            End If
            Sender.PStart = pt1
            Sender.PStop = pt2
            Sender.ShowSizers() 'Just to set the size mode
            Sender.Color = myColor
            Sender.DrawNoDiag(g)
            g.Dispose()
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                 "Error in frmSynoptic.colLinesSizerMoved - " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub CopyToClipboard()
        Dim Contents As String

        ' A successful save always returns at least the header, so with nothing selected the
        ' clipboard gets just the header. An empty string comes back only after a logged failure.
        Contents = SaveSynopticViewToString(False) 'Copies selected items only.
        If Contents <> "" Then
            Clipboard.SetText(Contents)
        End If
    End Sub

    ''' <summary>
    ''' Each control record holds CtrlName, LoopID, Param, DispFormat, Left, Top, Width, Height,
    ''' DispHigh, DispLow and the colour name. Each line record is the literal "Line" followed by
    ''' the start X and Y, stop X and Y, width, end style and colour name. Controls come before
    ''' lines.
    ''' </summary>
    Private Function SaveSynopticViewToString(ByVal SaveAll As Boolean) As String
        'Purpose: To output the contents of the form 
        'Outputs: Return - the string values to write to file.
        Dim thisSynCtrl As SynElement
        Dim thisLine As clsLine
        Dim sOut As String
        Try
            ' The header is written as its own "|#"-terminated record, ahead of all element
            ' records.
            sOut = "NBS Synoptic Form|#" 'start of control
            For Each thisSynCtrl In colSynCtrl
                If thisSynCtrl.Selected Or SaveAll Then
                    sOut = sOut & thisSynCtrl.CtrlName & "|"
                    sOut = sOut & thisSynCtrl.LoopID & "|"
                    sOut = sOut & thisSynCtrl.Param & "|"
                    sOut = sOut & thisSynCtrl.DispFormat & "|"
                    sOut = sOut & thisSynCtrl.Left & "|"
                    sOut = sOut & thisSynCtrl.Top & "|"
                    sOut = sOut & thisSynCtrl.Width & "|"
                    sOut = sOut & thisSynCtrl.Height & "|"
                    sOut = sOut & thisSynCtrl.DispHigh & "|"
                    sOut = sOut & thisSynCtrl.DispLow & "|"
                    ' Color.Name gives the colour's name for a named colour and a hexadecimal ARGB
                    ' string otherwise.
                    sOut = sOut & thisSynCtrl.Color.Name & "|#"
                End If
            Next
            For Each thisLine In colLines
                If thisLine.Selected Or SaveAll Then
                    sOut = sOut & "Line|"
                    sOut = sOut & thisLine.PStart.X & "|"
                    sOut = sOut & thisLine.PStart.Y & "|"
                    sOut = sOut & thisLine.PStop.X & "|"
                    sOut = sOut & thisLine.PStop.Y & "|"
                    sOut = sOut & thisLine.Width & "|"
                    ' The enum is concatenated under Option Strict Off, which writes its numeric
                    ' value.
                    sOut = sOut & thisLine.EndStyle & "|"
                    sOut = sOut & thisLine.Color.Name & "|#"
                End If
            Next
            SaveSynopticViewToString = sOut
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.LOG_ERROR, NbsEventLogger.NBSEventLogger.LogTargets.LOG_FILE, _
                         "Error in frmSynoptic.SaveToString - " & ex.ToString)
            End If
            ' An empty string tells CopyToClipboard that nothing should reach the clipboard.
            SaveSynopticViewToString = ""
        End Try
    End Function

    ''' <summary>
    ''' If Clipboard.SetText throws, the exception leaves this method before anything is deleted. A
    ''' failed save, by contrast, returns "" and the deletions still run.
    ''' </summary>
    Private Sub CutToClipboard()
        CopyToClipboard()
        DeleteSelectedControls()
        DeleteSelectedLines()
    End Sub

    ''' <summary>
    ''' The clipboard text is parsed by LoadSynopticFromString, with Nothing as its second argument.
    ''' Failures are shown to the user in a message box rather than logged.
    ''' </summary>
    Private Sub PasteFromClipboard()
        Dim Contents As String
        Try
            Contents = Clipboard.GetText()
            LoadSynopticFromString(Contents, Nothing)
            Me.Refresh()
        Catch ex As Exception
            MsgBox("Error in frmSynoptic.PasteFromClipboard - " & ex.ToString)
        End Try
    End Sub

End Class
