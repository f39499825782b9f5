' Drives an interactive process-trend chart whose visible window is held as start and end seconds
' (miViewStart/miViewEnd) plus a vertical top/bottom range. Mouse handlers draw either a one-pixel
' read cursor or a rubber-band rectangle made of four thin controls over picGraph. On mouse-up
' ZoomGraph maps that rectangle onto new view bounds and pushes the old bounds onto moZoomStack,
' and zooming out pops them back. After any view change LabelTimeAxis relabels the time axis and a
' repaint runs DrawGrid and then DrawTrendGraphs, which re-reads trend data only when the window,
' the loop set or a tick budget demands it. A one-second timer rereads configuration when flagged,
' keeps the elapsed-time clock current, polls the batch record for new data and triggers the
' repaints. Most user changes are persisted through SaveGraphSettingsToDB.
Option Strict Off
Option Explicit On

Imports NbsEventLogger.NBSEventLogger
Imports System.Drawing.Drawing2D

Partial Public Class frmTrend
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Used directly as the SelectedIndex of cmbTmMode, so it must be a valid item index there; it
    ''' picks the format for axis labels, the view textboxes and the EFT clock.
    ''' </summary>
    Private miTimeMode As Integer                                        '-- Time mode - HHMM (0) or decimal hours

    ''' <summary>
    ''' Stack of previous view bounds stored as Rectangles (X = start seconds, Width = span, Y =
    ''' top, Height = bottom minus top); it is created on the first zoom in, and because a VB
    ''' Collection is 1-based its last item sits at index Count.
    ''' </summary>
    Private moZoomStack As Collection
    ''' <summary>
    ''' Last EFT reset time seen by the timer; any change to it forces a graph redraw.
    ''' </summary>
    Private mdBatchStartTime As Date

    ''' <summary>
    ''' When set, the timer saves graph settings once right after the next configuration reread and
    ''' then clears it.
    ''' </summary>
    Private mbNewTrendView As Boolean

    ''' <summary>
    ''' User-event rows for the batch, replaced by a fresh list on each ReadUserEvents call.
    ''' </summary>
    Private arUsrEv As ArrayList
    ''' <summary>
    ''' Alarm-log rows for the batch, replaced by a fresh list on each ReadAlarmEvents call.
    ''' </summary>
    Private arAlmEv As ArrayList

    ''' <summary>
    ''' Cycles the chart between its summary views; in read-only mode the click does nothing at all,
    ''' not even a refresh.
    ''' </summary>
    Private Sub btnSummary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSummary.Click
        Dim bPID As Boolean                      'Flag if any PID Loop
        Dim bCV As Boolean                       'Flag if any CV Loop
        bPID = False
        bCV = False
        If Me.mbReadOnly = False Then
            ' Slots 0-3 hold PID loops and slots 4-7 CV loops; any non-empty name in a range sets
            ' its flag.
            For i As Integer = 0 To 3
                If Me.msLpNames(i) <> "" Then
                    bPID = True
                    Exit For
                End If
            Next i
            For j As Integer = 4 To 7
                If Me.msLpNames(j) <> "" Then
                    bCV = True
                    Exit For
                End If

            Next j

            ' Modes below 8 are single-loop views and jump to the first summary view that has
            ' loops: 8 (PID, loops 0-3), 9 (CV, loops 4-7) or 10 (all).
            If Me.miAxisMode < 8 Then   'Any loop graphs
                If bPID Then
                    Me.miAxisMode = 8
                ElseIf bCV Then
                    Me.miAxisMode = 9
                Else
                    Me.miAxisMode = 10
                End If
            Else
                ' From 8 upward the modes step on, skipping 9 when no CV loop is named. Past
                ' 10 they wrap to the first available summary mode.
                Me.miAxisMode = Me.miAxisMode + 1
                ' Example: from mode 8 with no CV loop named, 8+1 = 9 is bumped to 10; the next
                ' click gives 11, which rolls back to 8 if a PID loop exists. Mode 8 itself is not
                ' skipped when no PID loop is named.
                If Me.miAxisMode = 9 And bCV = False Then Me.miAxisMode = 10
                If Me.miAxisMode > 10 Then 'Roll over
                    If bPID Then
                        Me.miAxisMode = 8
                    ElseIf bCV Then
                        Me.miAxisMode = 9
                    Else
                        Me.miAxisMode = 10
                    End If
                End If
            End If
            ' Persist first, then repaint; DrawTrendGraphs chooses which loops to plot from
            ' miAxisMode.
            Me.SaveGraphSettingsToDB()
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Ticks fall at quarters of the view span, which matches the three vertical grid lines
    ''' DrawGrid draws at quarters of the width; the format follows miTimeMode, and the combo box is
    ''' set to match it at the end.
    ''' </summary>
    Private Sub LabelTimeAxis()
        '-- This sub sets the tick labels of the time axis and the View Start and View End textboxes
        '-- The labels are set in terms of Hours and Minutes or decimal hours
        Dim miSeconds As Long

        '-- Set the three tick mark labels of the view time range
        For i As Integer = 1 To 3
            '-- Calc # of seconds for tick marks
            miSeconds = CLng(Me.miViewEnd - Me.miViewStart) * i \ 4 + Me.miViewStart

            '-- Set the label for the tick marks
            If Me.miTimeMode = 0 Then                   'If we are suppose to show time is HHMM format
                ' Example: a view from 0 to 14400 s gives ticks at 3600, 7200 and 10800 s,
                ' labelled "01:00", "02:00", "03:00" in HHMM mode or "1.0", "2.0", "3.0" in
                ' decimal mode.
                Me.moTmLbl(i).Text = Me.SecondsToHHMM(miSeconds)
            Else                                        '-If we are to show time in decimal hours
                Me.moTmLbl(i).Text = Me.SecondsToDecH(miSeconds)
            End If
        Next i
        '-- Set the Text in View Start/End boxes
        If Me.miTimeMode = 0 Then   '-- HHMM format
            Me.txtViewStart.Text = Me.SecondsToHHMM(Me.miViewStart)
            Me.txtViewEnd.Text = Me.SecondsToHHMM(Me.miViewEnd)
        Else                '-- Decimal format
            Me.txtViewStart.Text = Me.SecondsToDecH(Me.miViewStart)
            Me.txtViewEnd.Text = Me.SecondsToDecH(Me.miViewEnd)
        End If
        '-- Set the show time format on combo box
        Me.cmbTmMode.SelectedIndex = Me.miTimeMode
    End Sub

    Private Function SecondsToHHMM(ByVal Seconds As Long) As String
        '-- Converts number of seconds to HHHH:MM format
        Dim miAbsHR As Long
        Dim miAbsMin As Long
        Dim miHr As Integer
        Try

            ' Despite its name, miHr holds total minutes here; Int floors, so adding 30 before
            ' dividing rounds to the nearest minute, e.g. 29 s gives 0 minutes and 30 s gives 1.
            ' Negative inputs floor downward, so -3700 s becomes -62 minutes and then "-01:02".
            miHr = CInt(Int((Seconds + 30) / 60))               '-- convert seconds to total minutes and round to nearest minute
            If miHr < 0 Then                                    '-- Set absolute value of hour
                miAbsHR = -miHr
            Else
                miAbsHR = miHr
            End If
            miAbsMin = miAbsHR Mod 60                           '-- Toss out extra minutes
            miAbsHR = miAbsHR \ 60
            If miHr < 0 Then miAbsHR = -miAbsHR

            ' When the hour part is zero its minus sign would be lost in formatting, so the sign
            ' is written explicitly, e.g. -45 s gives -1 minute and the text "-00:01".
            If miAbsHR = 0 And miHr < 0 Then
                SecondsToHHMM = "-00:" & Format(miAbsMin, "00")
            Else
                ' "##00" pads hours to at least two digits but lets them grow, so 100 hours prints
                ' as "100:00".
                SecondsToHHMM = Format(miAbsHR, "##00") & ":" & Format(miAbsMin, "00")
            End If
        Catch excpt As Exception
            ' A minute count beyond Integer range makes CInt throw and lands here; the caller then
            ' gets an empty label instead of an exception.
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.SecondsToHHMM - " & excpt.ToString)
            SecondsToHHMM = ""
        End Try

    End Function

    ''' <summary>
    ''' Divides by 3600 as a Single and formats to one decimal place, e.g. 5400 s gives "1.5" and
    ''' -1800 s gives "-0.5".
    ''' </summary>
    Private Function SecondsToDecH(ByVal Seconds As Long) As String
        '--Converts number of seconds into a decimal hour time formatted to one decimal
        Try
            SecondsToDecH = Format(Seconds / 3600.0F, "###0.0")
        Catch excpt As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.SecondsToDecH - " & excpt.ToString)
            SecondsToDecH = ""
        End Try


    End Function
    ''' <summary>
    ''' Draws four dashed horizontal lines at fifths of the height and three vertical lines at
    ''' quarters of the width, drawing only the lines that fall inside the clip rectangle R and only
    ''' across R's extent. Example: a client height of 401 gives dYIncr 400 and lines at y = 80,
    ''' 160, 240 and 320.
    ''' </summary>
    Private Sub DrawGrid(ByVal G As Graphics, ByVal R As Rectangle)
        Dim X As Integer
        Dim dXIncr As Single
        Dim dYIncr As Single
        Dim newpen As Pen = Nothing

        Try
            dXIncr = Me.picGraph.ClientSize.Width
            dYIncr = Me.picGraph.ClientSize.Height - 1

            '-- Draw horizontal lines
            newpen = New Pen(Color.Gray, 1)
            '-- 1 unit width dashed line
            newpen.DashStyle = Drawing2D.DashStyle.Dash
            For X = 1 To 4
                If dYIncr * X / 5 >= R.Top And dYIncr * X / 5 <= R.Bottom Then G.DrawLine(newpen, R.Left, CInt(dYIncr * X / 5), R.Right, CInt(dYIncr * X / 5))
            Next
            '-- Draw vertical time lines - -
            For X = 1 To 3
                If dXIncr * X / 4 >= R.Left And dXIncr * X / 4 <= R.Right Then G.DrawLine(newpen, CInt(dXIncr * X / 4), R.Top, CInt(dXIncr * X / 4), R.Bottom)
            Next
            ' The pen is disposed on the error path as well, so neither path leaks it.
            newpen.Dispose()
        Catch excpt As Exception
            If newpen IsNot Nothing Then newpen.Dispose()
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.DrawGrid - " & excpt.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Overlay lines are positioned in form coordinates, so the picGraph-relative mouse point is
    ''' shifted by picGraph's Left/Top plus the same 2-pixel offset used in the other handlers.
    ''' </summary>
    Private Sub picGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseDown
        Try
            If mbReadMode Then
                Me.picLine1.Top = Me.picGraph.Top + 2
                Me.picLine1.Height = Me.picGraph.ClientSize.Height
                Me.picLine1.Left = e.X + Me.picGraph.Left + 2
                Me.picLine1.Width = 1
                Me.picLine1.Visible = True

                Me.lblEFT.Visible = True
                Me.txtEFT.Visible = True

                ' ShowReadValues gets the picGraph-relative X, not the shifted form coordinate.
                Call ShowReadValues(e.X)
            ElseIf mbZoomMode Then
                ' In zoom mode all four lines start as 1x1 dots at the anchor point; MouseMove
                ' then stretches picLine1 (left edge), picLine2 (top), picLine3 (right) and
                ' picLine4 (bottom) into a rectangle.
                Me.picLine1.Top = e.Y + Me.picGraph.Top + 2
                Me.picLine1.Left = e.X + Me.picGraph.Left + 2
                Me.picLine1.Height = 1
                Me.picLine1.Width = 1
                Me.picLine2.Top = e.Y + Me.picGraph.Top + 2
                Me.picLine2.Left = e.X + Me.picGraph.Left + 2
                Me.picLine2.Height = 1
                Me.picLine2.Width = 1
                Me.picLine3.Top = e.Y + Me.picGraph.Top + 2
                Me.picLine3.Left = e.X + Me.picGraph.Left + 2
                Me.picLine3.Height = 1
                Me.picLine3.Width = 1
                Me.picLine4.Top = e.Y + Me.picGraph.Top + 2
                Me.picLine4.Left = e.X + Me.picGraph.Left + 2
                Me.picLine4.Height = 1
                Me.picLine4.Width = 1
                Me.picLine1.Visible = True
                Me.picLine2.Visible = True
                Me.picLine3.Visible = True
                Me.picLine4.Visible = True
            End If
        Catch excpt As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.picGraphMouseDown - " & excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps the pointer to picGraph's client area before converting it to form coordinates, so
    ''' the overlay never leaves the chart.
    ''' </summary>
    Private Sub picGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseMove
        Dim X As Integer
        Dim Y As Integer
        ' The event-description label is hidden on every move, inside the chart or not.
        lblEvDesc.Visible = False
        Try
            X = e.X
            If X < 0 Then
                X = 0
            ElseIf X > Me.picGraph.ClientSize.Width Then
                X = Me.picGraph.ClientSize.Width
            End If
            Y = e.Y
            If Y < 0 Then
                Y = 0
            ElseIf Y > Me.picGraph.ClientSize.Height Then
                Y = Me.picGraph.ClientSize.Height
            End If
            X = X + Me.picGraph.Left + 2
            Y = Y + Me.picGraph.Top + 2

            ' In read mode the cursor line follows the pointer only while the left button is held
            ' down.
            If mbReadMode And e.Button = Windows.Forms.MouseButtons.Left Then
                Me.picLine1.Left = X
                Call ShowReadValues(e.X)
                Me.picGraph.Refresh()
            ElseIf mbZoomMode Then
                '-- Zoom mode
                If X > Me.picLine2.Left Then
                    ' The rectangle only grows to the right and downward from the anchor; moves
                    ' left of or above the anchor leave that dimension unchanged.
                    Me.picLine2.Width = X - Me.picLine2.Left
                    Me.picLine4.Width = Me.picLine2.Width
                    Me.picLine3.Left = X
                End If
                If Y > Me.picLine1.Top Then
                    Me.picLine1.Height = Y - Me.picLine1.Top
                    Me.picLine3.Height = Me.picLine1.Height
                    Me.picLine4.Top = Y
                End If
            End If
        Catch excpt As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.picGraph_MouseMove - " & excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the overlay and the read-out on every release, then applies the drawn rectangle only
    ''' when in zoom mode.
    ''' </summary>
    Private Sub picGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseUp
        Me.picLine1.Visible = False
        Me.picLine2.Visible = False
        Me.picLine3.Visible = False
        Me.picLine4.Visible = False
        Me.lblEFT.Visible = False
        Me.txtEFT.Visible = False
        '-- Actually do zoom here
        If mbZoomMode Then Call ZoomGraph("In")
    End Sub
    ''' <summary>
    ''' "In" pushes the current bounds and maps the overlay rectangle onto new bounds, while "Out"
    ''' pops the most recent bounds; any other Mode only relabels and repaints.
    ''' </summary>
    Private Sub ZoomGraph(ByVal Mode As String)
        Dim Pt As Rectangle
        Dim l As Long
        Dim t As Long
        Dim w As Long
        Dim h As Long
        Dim f As Single

        '-- Perform a zoom of the graph
        If Mode = "In" Then
            Try

                '-- Get the new view range
                If Me.moZoomStack Is Nothing Then Me.moZoomStack = New Collection
                '-- Add the current range to the zoom stack
                Pt = New Rectangle(miViewStart, miViewTop, miViewEnd - Me.miViewStart, miViewBot - miViewTop)
                ' Storing the span as Width lets Right recover the old end (X + Width) when
                ' popping, and likewise Bottom recovers the old bottom.
                Me.moZoomStack.Add(Pt)

                l = miViewStart
                t = miViewTop
                w = miViewEnd - miViewStart
                h = miViewBot - miViewTop

                '-- Determine Horizontal
                f = CSng(Me.picLine1.Left - Me.picGraph.Left - 2) / Me.picGraph.ClientSize.Width
                ' The fraction is rounded to two decimals, so new bounds snap to 1% of the old
                ' span. Example: view 0-14400, width 500, left edge at client x 125 gives f = 0.25
                ' and a start of 3600; a right edge at 375 gives an end of 10800.
                f = System.Math.Round(CDbl(f), 2)
                miViewStart = CInt(l + (w * f))
                f = CSng(Me.picLine2.Right - Me.picGraph.Left - 2) / Me.picGraph.ClientSize.Width
                f = System.Math.Round(CDbl(f), 2)
                miViewEnd = CInt(l + (w * f))
                ' Enforced by moving the end, not the start, e.g. a 1000-1100 selection becomes
                ' 1000-1240.
                If miViewEnd - miViewStart < 240 Then       'Minimum range is 4 minutes
                    miViewEnd = Me.miViewStart + 240
                End If

                '-- Determine Vertical
                f = CSng(Me.picLine1.Top - Me.picGraph.Top - 2) / Me.picGraph.ClientSize.Height
                f = System.Math.Round(CDbl(f), 2)
                miViewTop = CInt(t + (h * f))
                ' picLine1 is the left-edge line whose height was stretched to the drag's Y, so
                ' its Top and Bottom give the selected vertical extent.
                f = CSng(Me.picLine1.Bottom - Me.picGraph.Top - 2) / Me.picGraph.ClientSize.Height
                f = System.Math.Round(CDbl(f), 2)
                miViewBot = CInt(t + (h * f))
                ' The same kind of floor applies vertically: a selection shorter than 1000 units
                ' is extended downward.
                If Me.miViewBot - Me.miViewTop < 1000 Then
                    Me.miViewBot = Me.miViewTop + 1000
                End If
            Catch excpt As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.ZoomGraph - In - " & excpt.ToString)
            End Try
        ElseIf Mode = "Out" Then
            Try
                '-- Remove last zoom range from stack
                If Me.moZoomStack IsNot Nothing AndAlso Me.moZoomStack.Count > 0 Then
                    ' Reading and removing index Count pops the most recently pushed bounds; a
                    ' missing or empty stack leaves the view unchanged.
                    Pt = CType(moZoomStack(Me.moZoomStack.Count), Rectangle)

                    Me.miViewStart = Pt.Left
                    Me.miViewEnd = Pt.Right
                    Me.miViewTop = Pt.Top
                    Me.miViewBot = Pt.Bottom

                    Me.moZoomStack.Remove(Me.moZoomStack.Count)

                End If

            Catch excpt As Exception
                If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.ZoomGraph - Out - " & excpt.ToString)
            End Try
        End If
        '-- Label graph /set scroll bar
        Call LabelTimeAxis()

        ' Setting the flag and repainting lets the timer and DrawTrendGraphs see that the view has
        ' moved; a changed start or end forces a data re-read.
        mbRefGraph = True
        Me.Refresh()

    End Sub

    Private Sub picGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picGraph.Paint
        ' The timer compares this time with twice the batch log interval to decide whether new
        ' data has arrived.
        Me.mdLastRefreshTime = Now

        ' The grid is drawn first so the trend lines paint over it.
        Call Me.DrawGrid(e.Graphics, e.ClipRectangle)
        Call Me.DrawTrendGraphs(e.Graphics, e.ClipRectangle)
        mbAutoScroll = False
    End Sub
    ''' <summary>
    ''' Loads every recipe record and returns the ID of the first whose name equals msDBName; with
    ''' no match or on error the function returns the Integer default of 0.
    ''' </summary>
    Private Function GetRecipeID() As Integer
        Dim rsRcp As ArrayList
        Dim objRcp As DbSetup.Recipe
        Try
            rsRcp = New ArrayList
            moDB.GetDb(rsRcp, "RecipeDatabase", "Recipe")
            For i As Integer = 0 To rsRcp.Count - 1
                objRcp = CType(rsRcp.Item(i), DbSetup.Recipe)
                If objRcp.RecipeName = Me.msDBName Then
                    GetRecipeID = CInt(objRcp.RecipeID)
                    Exit For
                End If
            Next
        Catch excpt As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.GetRecipeID - " & excpt.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Same linear lookup by msDBName; it returns the recipe's UsedInBatch flag, or False when no
    ''' recipe matches or the read fails.
    ''' </summary>
    Private Function GetRecipeInUse() As Boolean
        Dim rsRcp As ArrayList
        Dim objRcp As DbSetup.Recipe
        Try
            rsRcp = New ArrayList
            moDB.GetDb(rsRcp, "RecipeDatabase", "Recipe")
            For i As Integer = 0 To rsRcp.Count - 1
                objRcp = CType(rsRcp(i), DbSetup.Recipe)
                If objRcp.RecipeName = Me.msDBName Then
                    GetRecipeInUse = objRcp.UsedInBatch
                    Exit For
                End If
            Next
        Catch excpt As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.GetRecipeInUse - " & excpt.ToString)
            GetRecipeInUse = False
        End Try

    End Function
    Public Sub MenuSelect(ByVal strMenu As String)

    End Sub

    Public Sub RestoreFromString(ByVal strRestore As String)

    End Sub

    Public Function SaveToString() As String
        SaveToString = ""
    End Function

    ''' <summary>
    ''' Stores the chosen index as the time mode and persists it.
    ''' </summary>
    Private Sub cmbTmMode_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTmMode.DropDownClosed
        Me.miTimeMode = Me.cmbTmMode.SelectedIndex
        Me.SaveGraphSettingsToDB()
    End Sub

    ''' <summary>
    ''' Keeps the view start and moves the end so the view spans the selected number of hours.
    ''' </summary>
    Private Sub cmbSpan_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpan.DropDownClosed
        Dim miViewRng As Integer
        Try
            ' Span items are treated as hours, e.g. selecting 4 gives 14400 s, so the end becomes
            ' start + 14400.
            miViewRng = CInt(Me.cmbSpan.SelectedItem * 3600)
            Me.miViewEnd = Me.miViewStart + miViewRng

            '-- Save this time range to database
            Me.SaveGraphSettingsToDB()

            ' The scrollbar is set up after the range changes, and the flag plus refresh makes the
            ' next paint re-read data for the new window.
            Call Me.SetupScrollbar()
            mbRefGraph = True
            Me.Refresh()
        Catch excpt As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.System_error, LogTargets.File, "Error in frmTrend.cmbSpan_DDClosed - " & excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles read mode, which is unavailable for recipe databases; read and zoom modes are kept
    ''' mutually exclusive, so entering read mode also leaves zoom mode and restores the zoom
    ''' button's look.
    ''' </summary>
    Private Sub btnRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead.Click
        If Me.msDBType <> "Recipe" Then
            If mbReadMode Then
                '-- Stop reading data
                mbReadMode = False
                picGraph.Cursor = Cursors.Arrow
                btnRead.FlatStyle = System.Windows.Forms.FlatStyle.Standard
                btnRead.BackColor = System.Drawing.Color.MediumBlue
            Else
                '-- Start reading data
                mbReadMode = True
                btnRead.FlatStyle = System.Windows.Forms.FlatStyle.Flat
                btnRead.BackColor = System.Drawing.Color.Red
                btnRead.FlatAppearance.BorderColor = System.Drawing.Color.Red
                btnRead.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
                btnRead.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
                mbZoomMode = False
                picGraph.Cursor = Cursors.VSplit
                btnZoom.FlatStyle = System.Windows.Forms.FlatStyle.Standard
                btnZoom.BackColor = System.Drawing.Color.MediumBlue
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles zoom mode for non-recipe databases; entering it cancels read mode, and leaving it
    ''' also pops one zoom level.
    ''' </summary>
    Private Sub btnZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoom.Click

        Dim strPath As String

        If Me.msDBType <> "Recipe" Then
            If mbZoomMode Then
                '-- Switch from Zoom to None
                mbZoomMode = False
                btnZoom.Text = "Zoom"
                picGraph.Cursor = Cursors.Arrow
                btnZoom.FlatStyle = System.Windows.Forms.FlatStyle.Standard
                btnZoom.BackColor = System.Drawing.Color.MediumBlue
                Call ZoomGraph("Out")

            Else
                '-- Switch from None to Zoom
                mbZoomMode = True
                btnZoom.Text = "Zoom Out"
                strPath = Application.StartupPath
                ' The zoom cursor is loaded from ZoomCursor.Cur in the application's startup
                ' folder.
                picGraph.Cursor = New Cursor(strPath & "\ZoomCursor.Cur")
                btnZoom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
                btnZoom.BackColor = System.Drawing.Color.Red
                btnZoom.FlatAppearance.BorderColor = System.Drawing.Color.Red
                btnZoom.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
                btnZoom.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
                mbReadMode = False
                btnRead.FlatStyle = System.Windows.Forms.FlatStyle.Standard
                btnRead.BackColor = System.Drawing.Color.MediumBlue
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leaves zoom mode and pops one zoom level on each click, so repeated clicks step back through
    ''' the stack until it is empty.
    ''' </summary>
    Private Sub btnZmOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZmOut.Click
        If Me.msDBType <> "Recipe" Then
            '-- Switch from Zoom to None
            mbZoomMode = False
            picGraph.Cursor = Cursors.Arrow
            btnZoom.FlatStyle = System.Windows.Forms.FlatStyle.Standard
            btnZoom.BackColor = System.Drawing.Color.MediumBlue
            Call ZoomGraph("Out")
        End If
    End Sub
    ''' <summary>
    ''' Whatever the designer interval is, it only governs the first tick; from then on the timer
    ''' fires every second.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        '-- Speed up timer interval
        Me.Timer1.Interval = 1000

        ' The configuration reread also reloads user and alarm events, rebuilds the scrollbar and
        ' loop buttons, and flags a redraw.
        If mbReadCfg Then                           'Loops have changed reread config
            mbReadCfg = False
            Call Me.ReadTrendConfig()
            ' This is the one-time save requested by mbNewTrendView, done right after the
            ' configuration has been read.
            If mbNewTrendView Then
                Me.SaveGraphSettingsToDB()
                mbNewTrendView = False
            End If
            Call Me.ReadUserEvents()
            Call Me.ReadAlarmEvents()

            '-- Re-scale/re/read graph
            Call Me.SetupScrollbar()
            Call Me.RefreshLoopButtons()
            Me.mbRefGraph = True
        End If
        '-- Update EFT Clock
        If Me.msDBType = "Batch" Then
            '-- Update the status clock
            If mbBatchEnded Then
                Me.lblEFTime.Text = "EFT:  Batch Ended"
            ElseIf mbReportMode Then
                Me.lblEFTime.Text = "EFT: Report Mode"
            Else
                Dim dLastReset As Date = Me.GetLastEFTReset
                ' Elapsed time is measured from the last EFT reset, so a new reset point both
                ' moves the clock and forces a redraw.
                If Me.mdBatchStartTime <> dLastReset Then
                    Me.mdBatchStartTime = dLastReset
                    Me.mbRefGraph = True
                End If
                ' Example: 3725 s prints as "EFT:  1:02:05" in HH:MM mode or as "EFT:  1.035 Hrs"
                ' in decimal mode.
                Dim iTime As Long = DateDiff(DateInterval.Second, Me.mdBatchStartTime, DateTime.Now)

                If miTimeMode = 0 Then  '-- Time format is HH:MM
                    Dim iMin As Long = iTime \ 60
                    Dim iHr As Long
                    iTime = iTime Mod 60
                    iHr = iMin \ 60
                    iMin = iMin Mod 60
                    Me.lblEFTime.Text = "EFT:  " & Format(iHr, "###0") & ":" & (Format(iMin, "00") & ":") & Format(iTime, "00")
                Else                '-- Time is in decimal H
                    Me.lblEFTime.Text = "EFT:  " & Format(iTime / 3600.0F, "###0.000") & " Hrs"
                End If
                '-- Determine if new data is available
                Try
                    If Not Me.moDB Is Nothing Then
                        Dim dtBatch As New DataTable
                        Me.moDB.GetDb(dtBatch, Me.msDBName, "Batch")
                        If dtBatch.Rows.Count > 0 Then
                            For iRow As Integer = 0 To dtBatch.Rows.Count - 1
                                Dim bRow As DataRow = dtBatch.Rows(iRow)
                                If bRow.Item("BatchName") = Me.msDBName Then
                                    Dim vLogInterval As Object = bRow.Item("DataLogInterval")
                                    If Not IsNumeric(vLogInterval) Then Exit For
                                    Dim iInterval As Integer = CInt(vLogInterval)
                                    ' The interval is compared against a DateDiff in seconds; it
                                    ' is raised to at least 60 and then doubled, e.g. 30 gives 120
                                    ' and 90 gives 180. A redraw is flagged when no paint has
                                    ' happened for that long, and errors in this check are
                                    ' silently ignored.
                                    If iInterval < 60 Then iInterval = 60
                                    iInterval = iInterval * 2
                                    If DateDiff(DateInterval.Second, Me.mdLastRefreshTime, Now) > iInterval Then 'Check if new data
                                        Me.mbRefGraph = True
                                    End If
                                    Exit For

                                End If

                            Next
                        End If

                    End If
                Catch excpt As Exception

                End Try
            End If
            ' miTimerCount runs 1 to 10 and is then reset to 0, so the status updates on counts 2,
            ' 4, 6, 8 and 10 while the read-out is hidden, and AppendGraph runs once every ten
            ' ticks unless read or report mode is active.
            miTimerCount += 1
            If miTimerCount Mod 2 = 0 Then  'Only update once every other second
                '-- Update loop status data if status panel is not visible
                If lblEFT.Visible = False Then Call Me.UpdateStatus()
            End If
            If miTimerCount > 9 Then
                miTimerCount = 0


                '-- Append new data to graph
                If mbReadMode = False And mbReportMode = False Then
                    Call AppendGraph()
                End If
            End If

            If mbRefGraph Then Me.Refresh()

            ' Counts ticks since the last data read; DrawTrendGraphs forces a re-read once it
            ' exceeds that method's point budget.
            miGraphCount += 1

        ElseIf msDBType = "Recipe" Then
            '--  Update Recipe Ingredient Graph
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Applies to batch databases only; the event list is replaced and the chart repainted.
    ''' </summary>
    Private Sub ReadUserEvents()
        If Me.msDBType = "Batch" Then
            Me.arUsrEv = New ArrayList
            moDB.GetDb(arUsrEv, Me.msDBName, "UserDefinedEventLog")
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Public entry point that lets other code reload alarm markers on demand.
    ''' </summary>
    Public Sub RefreshAlarmMarkers()
        Call Me.ReadAlarmEvents()
    End Sub
    Private Sub ReadAlarmEvents()
        '-- Load current alarm events from database
        If Me.msDBType = "Batch" Then
            Me.arAlmEv = New ArrayList
            moDB.GetDb(arAlmEv, Me.msDBName, "AlarmLog")
            Me.Refresh()
        End If
    End Sub

    Private Sub txtPV0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV0.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    Private Sub txtPV1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV1.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    ''' <summary>
    ''' Shared by all eight PV textboxes: each double-click toggles the flag, persists it,
    ''' recomputes the graph height and repaints, so a second double-click restores the previous
    ''' layout.
    ''' </summary>
    Private Sub ChangeSPDisplay()
        mbShowSPOU = Not mbShowSPOU
        Me.SaveGraphSettingsToDB()
        Call SetGraphHeight()
        Me.Refresh()

    End Sub

    Private Sub txtPV2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV2.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    Private Sub txtPV3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV3.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    Private Sub txtPV4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV4.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    Private Sub txtPV5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV5.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    Private Sub txtPV6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV6.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    Private Sub txtPV7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPV7.DoubleClick
        Call ChangeSPDisplay()
    End Sub

    ''' <summary>
    ''' Acts only on EndScroll, so dragging the thumb causes no re-read; the span is kept and the
    ''' start moves to the scroll value.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        If e.Type = Windows.Forms.ScrollEventType.EndScroll Then
            Dim iNewPos As Integer
            Dim iRange As Integer

            iNewPos = HScrollBar1.Value
            If Me.miViewStart <> iNewPos Then
                iRange = Me.miViewEnd - Me.miViewStart
                Me.miViewStart = iNewPos
                miViewEnd = miViewStart + iRange

                '-- Show changes in time labels
                LabelTimeAxis()

                If miTimeMode = 0 Then  ' Time format is HH:MM
                    ' Start and end are then re-parsed from the textboxes LabelTimeAxis just
                    ' filled, so they follow the rounding of the displayed text: whole minutes in
                    ' HHMM mode, tenths of an hour in decimal mode.
                    Me.miViewStart = HHMMToSeconds(txtViewStart.Text)
                    Me.miViewEnd = HHMMToSeconds(txtViewEnd.Text)
                Else                    '-- Time format is in Decimal
                    miViewStart = DecHToSeconds(txtViewStart.Text)
                    miViewEnd = DecHToSeconds(txtViewEnd.Text)
                End If
                Call Me.SaveGraphSettingsToDB()
                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether trend data must be re-read, then plots each loop that the current axis mode
    ''' selects.
    ''' </summary>
    Private Sub DrawTrendGraphs(ByVal G As Graphics, ByVal R As Rectangle)
        Dim bRefData As Boolean

        bRefData = False
        '-- Only re-read data from DB if Scroll start/end is changed
        Dim iMaxPoints As Integer = CInt((Me.miViewEnd - Me.miViewStart) / 800)         '-- Need to limit  # of Y pts plotted to 800 for MATH graph limit
        ' Example: a 24 h view (86400 s) gives 108 ticks between forced re-reads, while a 4 h view
        ' gives 18, which is raised to 60.
        If iMaxPoints < 60 Then iMaxPoints = 60
        ' A re-read is suppressed while a configuration reread is pending; the last start, end and
        ' axis mode are recorded so later paints can detect changes.
        If ((miViewStart <> miLastGraphStart) Or (miViewEnd <> miLastGraphEnd) Or miGraphCount > iMaxPoints Or Me.mbLoopChanged) AndAlso Not mbReadCfg Then
            miGraphCount = 0
            miLastGraphStart = miViewStart
            miLastGraphEnd = miViewEnd
            miLastAxisMode = miAxisMode
            mbLoopChanged = False

            '-- Flag graph data refresh
            bRefData = True

        End If

        '-- Refresh the graph from the database if necessary
        If bRefData Then BuildTrendDataTable2(dtTrendData)

        '-- For each of the 8 possible loops
        For i As Integer = 0 To 7

            '-- If loop is configured and is the correct one for this axis mode
            If miAxisMode = 10 Or (miAxisMode = 8 And i < 4) Or (miAxisMode = 9 And i > 3) Or i = miAxisMode Then
                ' Mode 10 plots all eight loops, mode 8 loops 0-3, mode 9 loops 4-7, and modes 0-7
                ' only that one loop; a loop also needs a name and an ID above zero, and its data
                ' key is the name joined to its parameter with "_".
                If msLpNames(i) <> "" And Me.miLoopID(i) > 0 Then
                    '-- Plot the loop graph
                    Me.PlotTrendData2(i, msLpNames(i) & "_" & msParam(i), dtTrendData, G, R)
                End If
            End If
        Next


    End Sub

End Class
