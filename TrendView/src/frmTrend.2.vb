' Keeps a trend form's view settings, layout and graph decorations in step with each other. The
' view window is held as seconds after the batch start in miViewStart and miViewEnd, and Paint
' reads the start and end text boxes into it, saves the settings to a Trend record (record slot 8)
' and resizes the scroll bar before anything is drawn. DrawVerticals then picks the vertical axes,
' and the axis count sets the graph's left edge, so SetGraphWidth runs again and the graph
' repaints through the mbRefGraph flag. Event and alarm markers use the same time-to-x mapping as
' the mouse-move hit test, so tooltips line up with the diamonds.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Resources
Imports System.Drawing.Printing

Partial Public Class frmTrend
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Time mode goes into DisplayLow, axis mode into DisplayHigh, and SP/OU visibility into Param
    ''' as the text "True" or "False". Nothing is saved in report mode or before the loop table is
    ''' loaded. A positive miRecordID(8) updates the existing record, otherwise a new one is added.
    ''' ReadTrendConfig runs after the write even when the write failed and was only logged.
    ''' </summary>
    Private Sub SaveGraphSettingsToDB()
        Dim loRow As DataRow
        Dim loTrend As DbSetup.Trend

        If mbReportMode = True Then Exit Sub
        If moLpTbl Is Nothing = True Then Exit Sub

        loTrend = New DbSetup.Trend
        loTrend.TrendID = miTrendID
        loTrend.RecipeID = miRecipeID
        loTrend.DisplayLow = miTimeMode
        loTrend.DisplayHigh = miAxisMode
        If mbShowSPOU = True Then
            loTrend.Param = "True"
        Else
            loTrend.Param = "False"
        End If
        loTrend.StartTime = miViewStart
        loTrend.EndTime = miViewEnd
        loTrend.TrendPOS = 8
        loTrend.Format = ""
        loTrend.Color = ""
        loTrend.TrendViewName = msViewName

        Try
            ' Rows(0) throws on an empty loop table, and the catch then returns before any write,
            ' so no record is saved without a LoopID.
            loRow = moLpTbl.Rows(0)
            loTrend.LoopID = loRow.Item("LoopID")
        Catch loEx As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in SaveGraphSettings get LoopID - " & loEx.ToString)
            End If
            Exit Sub
        End Try

        Try
            ' Both branches are the same except for the database: batch mode uses msDBName, and
            ' every other type uses the fixed RecipeDatabase.
            If msDBType = "Batch" Then  ' batch
                If miRecordID(8) > 0 Then
                    loTrend.RecordID = miRecordID(8)
                    moDB.UpdateDb(loTrend, msDBName, "Trend")
                Else
                    moDB.AddDb(loTrend, msDBName, "Trend")
                End If
            Else
                If miRecordID(8) > 0 Then
                    loTrend.RecordID = miRecordID(8)
                    moDB.UpdateDb(loTrend, "RecipeDatabase", "Trend")
                Else
                    moDB.AddDb(loTrend, "RecipeDatabase", "Trend")
                End If
            End If
        Catch loEx As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in SaveGraphSettingsToDB - Save - " & loEx.ToString)
            End If
        End Try

        ReadTrendConfig()

    End Sub

    ''' <summary>
    ''' Deletes the slot-8 Trend record by its ID, choosing the database the same way as the save.
    ''' It does nothing in report mode or when no record ID is held, and it leaves miRecordID(8) as
    ''' it was.
    ''' </summary>
    Private Sub RemoveGraphSettingsRecord()
        Dim loTrend As DbSetup.Trend

        If mbReportMode = True Then Exit Sub
        loTrend = New DbSetup.Trend
        If msDBType = "Batch" Then  ' batch
            If miRecordID(8) > 0 Then
                loTrend.RecordID = miRecordID(8)
                moDB.DeleteDb(loTrend, msDBName, "Trend")
            End If

        Else
            If miRecordID(8) > 0 Then
                loTrend.RecordID = miRecordID(8)
                moDB.DeleteDb(loTrend, "RecipeDatabase", "Trend")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Scroll positions are seconds relative to the batch start. The maximum is the larger of the
    ''' view width and the time elapsed since the batch start, rounded up to a whole hour. A maximum
    ''' of zero or less becomes one hour. Failures, such as a Value outside Minimum..Maximum, are
    ''' logged and leave the scroll bar partly set.
    ''' </summary>
    Private Sub SetupScrollbar()
        Dim liMaxPos As Long
        Dim liLogSpam As Long

        Try
            liMaxPos = miViewEnd - miViewStart
            liLogSpam = DateDiff(DateInterval.Second, mdBatchStartTime, Date.Now)
            If liLogSpam > liMaxPos Then liMaxPos = liLogSpam

            ' Example: a view of 0..1800 with the batch started 5000 s ago gives 5000, and 5000
            ' Mod 3600 = 1400, so the maximum becomes (1 + 1) * 3600 = 7200.
            If liMaxPos <= 0 Then
                liMaxPos = 3600
            ElseIf (liMaxPos Mod 3600) <> 0 Then
                liMaxPos = ((liMaxPos \ 3600) + 1) * 3600
            End If

            ' A view starting past the maximum is moved to start at the maximum and keeps its
            ' width: with a maximum of 7200, a view of 8000..9000 becomes 7200..8200.
            If miViewStart > liMaxPos Then
                liLogSpam = miViewEnd - miViewStart
                miViewStart = liMaxPos
                miViewEnd = miViewStart + liLogSpam
            End If

            ' The minimum is negative by the number of seconds the log started before the batch,
            ' so the user can scroll back to data logged before the batch began.
            HScrollBar1.Minimum = -DateDiff(DateInterval.Second, mdLogStartTime, mdBatchStartTime)
            HScrollBar1.Maximum = liMaxPos
            HScrollBar1.Value = miViewStart

            ' One small step is an eighth of the view width and one large step is the whole width.
            ' For a one-hour view that is 450 and 3600 seconds.
            HScrollBar1.SmallChange = (miViewEnd - miViewStart) / 8
            HScrollBar1.LargeChange = (miViewEnd - miViewStart)

        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.SetupScrollbar - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each of the eight loop buttons forwards only its own index, 0 to 7, to LpBtnClick.
    ''' </summary>
    Private Sub btnLp0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp0.Click
        LpBtnClick(0)
    End Sub

    Private Sub btnLp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp1.Click
        LpBtnClick(1)
    End Sub

    Private Sub btnLp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp2.Click
        LpBtnClick(2)
    End Sub

    Private Sub btnLp3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp3.Click
        LpBtnClick(3)
    End Sub

    Private Sub btnLp4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp4.Click
        LpBtnClick(4)
    End Sub

    Private Sub btnLp5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp5.Click
        LpBtnClick(5)
    End Sub

    Private Sub btnLp6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp6.Click
        LpBtnClick(6)
    End Sub

    Private Sub btnLp7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLp7.Click
        LpBtnClick(7)
    End Sub

    Private Sub frmTrend_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim lsDesc As Object

        ' Only the 12-pixel band just above the graph is tested, which is where DrawEventMark and
        ' DrawAlarmMark place their diamonds.
        If e.Y > picGraph.Top - 12 And e.Y < picGraph.Top Then
            lsDesc = GetEventDescription(e.X)
            ' A user event at the cursor wins over an alarm at the same spot. Alarms are only
            ' checked when no event matches.
            If lsDesc Is Nothing Then lsDesc = GetAlarmDescription(e.X)
            If lsDesc Is Nothing = False Then
                lblEvDesc.Text = lsDesc
                ' The label is placed only when it first appears, so it stays put while the mouse
                ' moves along the band. It sits 20 px left of the cursor and is pulled back inside
                ' the right edge of the form.
                If lblEvDesc.Visible = False Then
                    lblEvDesc.Left = e.X - 20
                    If lblEvDesc.Left + lblEvDesc.Width > Me.ClientRectangle.Width Then
                        lblEvDesc.Left = Me.ClientRectangle.Width - lblEvDesc.Width
                    End If
                    lblEvDesc.Top = picGraph.Top - lblEvDesc.Height - 14
                    lblEvDesc.Visible = True
                End If
            Else
                lblEvDesc.Visible = False
            End If
        Else
            lblEvDesc.Visible = False
        End If

    End Sub

    Private Sub frmTrend_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim i As Integer
        Dim liTime As Object

        ' The SP and OU rows follow mbShowSPOU on every repaint. SetGraphHeight also reads this
        ' flag to decide where the graph's top goes.
        Label3.Visible = mbShowSPOU
        Label4.Visible = mbShowSPOU
        For i = 0 To 7
            moSPTxt(i).Visible = mbShowSPOU
            moOUTxt(i).Visible = mbShowSPOU
        Next i

        ' check time entry changes
        If miTimeMode = 0 Then
            liTime = HHMMToSeconds(txtViewStart.Text)
        Else
            liTime = DecHToSeconds(txtViewStart.Text)
        End If
        ' A result of Nothing leaves the bound unchanged. A new start is accepted only if it stays
        ' below the current end, so with an end of 3600 a typed start of 4000 is ignored.
        If liTime Is Nothing = False Then
            If miViewStart <> liTime And liTime < miViewEnd Then
                miViewStart = liTime
                ' Without a database object the new bound is still kept, but it is not saved, the
                ' scroll bar is not reset and the graph is not flagged for refresh.
                If moDB Is Nothing = False Then
                    SaveGraphSettingsToDB()
                    SetupScrollbar()
                    mbRefGraph = True
                End If
            End If
        End If

        If miTimeMode = 0 Then
            liTime = HHMMToSeconds(txtViewEnd.Text)
        Else
            liTime = DecHToSeconds(txtViewEnd.Text)
        End If
        If liTime Is Nothing = False Then
            ' The start has already been applied above, so the end is checked against the new
            ' start.
            If miViewEnd <> liTime And liTime > miViewStart Then
                miViewEnd = liTime
                If moDB Is Nothing = False Then
                    SaveGraphSettingsToDB()
                    SetupScrollbar()
                    mbRefGraph = True
                End If
            End If
        End If

        ' DrawVerticals must come first because it can move and resize picGraph. The time labels
        ' and markers then read its new Left, Width and Top.
        DrawVerticals(e.Graphics)
        LabelTimeAxis()
        DrawEventMarkers(e.Graphics)
        DrawAlarmMarkers(e.Graphics)

    End Sub

    ''' <summary>
    ''' Lays the form out from its client size. The close, print and copy buttons are pinned from
    ''' the right, the eight loop columns run from x = 70, and the bottom rows are placed at fixed
    ''' offsets above the status strip.
    ''' </summary>
    Private Sub frmTrend_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim liHeight As Integer
        Dim liWidth As Integer
        Dim liPos As Integer
        Dim liWdt As Integer
        Dim liTop As Integer
        Dim moRes As New ResourceManager("TrendView.LangStrings", GetType(frmTrend).Assembly)

        Try
            pnlStatus.Left = 0
            pnlStatus.Width = Me.ClientRectangle.Width
            btnClose.Left = Me.Width - 140
            btnPrint.Left = btnClose.Left - btnPrint.Width - 20
            btnCopy.Left = btnPrint.Left - btnCopy.Width - 20

            ' Resize can fire before the loop button arrays are filled. Then only the status panel
            ' and the right-hand buttons are placed.
            If moLpBtn(0) Is Nothing Then Exit Sub
            liHeight = ClientSize.Height - StatusStrip1.Height
            liWidth = ClientSize.Width
            ' Below 560 px the summary and zoom-out buttons switch to short captions from the
            ' TrendView.LangStrings resources.
            If liWidth < 560 Then
                btnSummary.Text = moRes.GetString("strSummAbrv")
                btnZmOut.Text = moRes.GetString("strZmOuAbrv")
            Else
                btnSummary.Text = moRes.GetString("strSummary")
                btnZmOut.Text = moRes.GetString("strZmOut")
            End If

            ' Column width is (width - 70) \ 8, capped at 100. At 800 px that is 730 \ 8 = 91, so
            ' column 3 starts at 70 + 3 * 91 = 343.
            liWdt = (liWidth - 70) \ 8
            If liWdt > 100 Then liWdt = 100
            For liPos = 0 To 7
                moLpBtn(liPos).Left = 70 + liPos * liWdt
                moLpBtn(liPos).Width = liWdt
                moPVTxt(liPos).Left = 70 + liPos * liWdt
                moPVTxt(liPos).Width = liWdt
                moSPTxt(liPos).Left = 70 + liPos * liWdt
                moSPTxt(liPos).Width = liWdt
                moOUTxt(liPos).Left = 70 + liPos * liWdt
                moOUTxt(liPos).Width = liWdt
            Next liPos

            btnSingle.Top = liHeight - 30
            btnSummary.Top = liHeight - 30
            btnEvent.Top = liHeight - 30
            btnZoom.Top = liHeight - 30
            btnZmOut.Top = liHeight - 30
            btnRead.Top = liHeight - 30
            cmbSpan.Top = liHeight - 30
            lblSpan.Top = liHeight - 27
            HScrollBar1.Top = liHeight - 58
            txtEFT.Top = liHeight - 58
            lblEFT.Top = liHeight - 58
            For liPos = 0 To 4
                moTmLbl(liPos).Top = liHeight - 72
            Next liPos
            txtViewStart.Top = liHeight - 75
            txtViewEnd.Top = liHeight - 75

            ' The graph is sized only after the loop rows and bottom controls are placed, because
            ' SetGraphHeight measures from txtPV0 or txtOU0.
            SetGraphWidth()
            SetGraphHeight()

            ' The bottom buttons share five slots of (width - 180) \ 5, each 4 px narrower and at
            ' most 92 wide. At 800 px the slot is 124, so the buttons are 92 wide. The zoom, event
            ' and read buttons are counted from the right edge.
            liWdt = (liWidth - 180) \ 5
            liTop = liWdt - 4
            If liTop > 92 Then liTop = 92
            btnSingle.Width = liTop
            btnSummary.Width = liTop
            btnEvent.Width = liTop
            btnZoom.Width = liTop
            btnZmOut.Width = liTop
            btnRead.Width = liTop

            btnSingle.Left = 8
            btnSummary.Left = 8 + liTop + 4
            lblSpan.Left = 8 + (2 * liWdt)
            cmbSpan.Left = 44 + (2 * liWdt)
            btnZoom.Left = liWidth - (2 * (liTop + 4))
            btnEvent.Left = liWidth - (4 * (liTop + 4))
            btnRead.Left = liWidth - (liTop + 4)

            ' The full repaint makes Paint run DrawVerticals again, and that redraws picGraph when
            ' its size changed.
            Me.Refresh()

        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.Resize - " & ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Leaves 49 px per vertical axis plus a 12 px margin left of the graph, so three axes put it
    ''' at x = 159. The width runs to 8 px from the right, and the scroll bar copies the graph's
    ''' span.
    ''' </summary>
    Private Sub SetGraphWidth()
        Dim liWdt As Integer
        Dim liPos As Integer

        liWdt = 49
        Try
            picGraph.Left = (miNumAxes * liWdt) + 12
            picGraph.Width = Me.ClientSize.Width - picGraph.Left - 8

            HScrollBar1.Left = picGraph.Left
            HScrollBar1.Width = picGraph.Width

            moTmLbl(0).Left = picGraph.Left - 2
            moTmLbl(4).Left = picGraph.Left + picGraph.Width - 30

            txtViewStart.Left = picGraph.Left - 2
            txtViewEnd.Left = picGraph.Left + picGraph.Width - 36

            ' Labels 1 to 3 sit at the quarter points and move 18 px left to centre on them. With
            ' Left 61 and Width 400, label 1 is at 61 + 100 - 18 = 143.
            For liPos = 1 To 3
                moTmLbl(liPos).Left = picGraph.Left + ((picGraph.Width * liPos) \ 4) - 18
            Next liPos

        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.SetGraphWidth - " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub SetGraphHeight()

        Try
            ' The graph starts 22 px below the lowest visible text row, the OU row when SP/OU is
            ' shown and otherwise the PV row. The bottom 76 px above the status strip is kept for
            ' the time labels, scroll bar and buttons.
            If mbShowSPOU = True Then
                picGraph.Top = txtOU0.Top + txtOU0.Height + 22
            Else
                picGraph.Top = txtPV0.Top + txtPV0.Height + 22
            End If
            picGraph.Height = ClientSize.Height - picGraph.Top - 76 - StatusStrip1.Height
        Catch ex As Exception
            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.SetGraphHeight - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Axis modes 0 to 7 draw the axis of that one loop. Mode 8 draws loops 0-3, mode 9 loops 4-7
    ''' and mode 10 all eight, and loops with an empty name are skipped. The old axis count and
    ''' height are noted first so that any layout change forces a graph repaint.
    ''' </summary>
    Private Sub DrawVerticals(ByVal G As Graphics)
        Dim liStart As Integer
        Dim liPos As Integer
        Dim liTot As Integer
        Dim liOldAxes As Integer
        Dim liOldHeight As Integer

        liOldAxes = miNumAxes
        liOldHeight = picGraph.ClientSize.Height
        SetGraphHeight()
        If miAxisMode < 8 Then
            miNumAxes = 1
            DrawVerticalAxis(0, miAxisMode, G)
        Else
            If miAxisMode = 8 Then
                liStart = 0
                liTot = 4
            ElseIf miAxisMode = 9 Then
                liStart = 4
                liTot = 8
            ElseIf miAxisMode = 10 Then
                liStart = 0
                liTot = 8
            End If
            liPos = 0
            ' The loop tests at the bottom, so the body runs at least once. A mode above 10 leaves
            ' both bounds at 0, and then only loop 0 is examined.
            Do
                If msLpNames(liStart) = "" Then
                Else
                    DrawVerticalAxis(liPos, liStart, G)
                    liPos = liPos + 1
                End If
                liStart = liStart + 1
            Loop While liStart < liTot
            ' With no named loop the count is still 1, so the graph keeps room for one axis
            ' column.
            If liPos <> 0 Then
                miNumAxes = liPos
            Else
                miNumAxes = 1
            End If

        End If

        ' A new axis count moves the graph's left edge. The graph also repaints if Paint set
        ' mbRefGraph earlier, and the flag is cleared once the repaint is done.
        If miNumAxes <> liOldAxes Then
            SetGraphWidth()
            mbRefGraph = True
        End If
        If picGraph.ClientSize.Height <> liOldHeight Then
            mbRefGraph = True
        End If
        If mbRefGraph = True Then
            picGraph.Refresh()
            mbRefGraph = False
        End If
    End Sub

    ''' <summary>
    ''' Each event time is turned into seconds after the batch start and mapped to x the same way
    ''' DrawEventMark does it. The comments of the first event within 3 px of XPos are returned.
    ''' Example: a view of 0..3600 with Left 61 and Width 720 puts an event at 1800 s at x = 421, so
    ''' cursor x from 418 to 424 matches.
    ''' </summary>
    Private Function GetEventDescription(ByVal XPos As Integer) As Object
        Dim loEvent As DbSetup.UserDefinedEventLog
        Dim lfPos As Single
        Dim liTime As Integer
        Dim liPos As Integer

        If arUsrEv Is Nothing Then Return Nothing

        For liPos = 0 To arUsrEv.Count - 1
            loEvent = arUsrEv(liPos)
            liTime = DateDiff(DateInterval.Second, mdBatchStartTime, loEvent.TimeStamp)

            If (liTime >= miViewStart) And (liTime <= miViewEnd) Then
                lfPos = (liTime - miViewStart) / (miViewEnd - miViewStart)
                If Math.Abs(picGraph.Left + CInt(picGraph.Width * lfPos) - XPos) < 4 Then
                    ' we succeeded in finding an Event
                    Return loEvent.Comments
                End If
            End If
        Next liPos

        Return Nothing

    End Function

    ''' <summary>
    ''' Uses the same hit test as user events but checks every alarm row, not only the "Generated"
    ''' ones that are drawn. On a hit it reloads the loop table and returns the loop's alias with
    ''' the alarm type. If no loop row matches, the search moves on to later alarms.
    ''' </summary>
    Private Function GetAlarmDescription(ByVal XPos As Integer) As Object
        Dim loEvent As DbSetup.AlarmLog
        Dim lfPos As Single
        Dim liTime, liLoopID As Integer
        Dim liPos As Integer
        Dim loRow As DataRow

        If arAlmEv Is Nothing Then Return Nothing

        For liPos = 0 To arAlmEv.Count - 1
            loEvent = arAlmEv(liPos)
            liTime = DateDiff(DateInterval.Second, mdBatchStartTime, loEvent.Datetime)

            If (liTime >= miViewStart) And (liTime <= miViewEnd) Then
                lfPos = (liTime - miViewStart) / (miViewEnd - miViewStart)
                If Math.Abs(picGraph.Left + CInt(picGraph.Width * lfPos) - XPos) < 4 Then
                    ' we succeeded in finding an Event
                    liLoopID = Convert.ToInt32(loEvent.LoopID)
                    ' Get loop name from id number.
                    If moLpTbl Is Nothing = False Then
                        ' moLpTbl is shared with SaveGraphSettingsToDB, which reads LoopID from
                        ' its first row. This clears it and reloads it from the Loops table.
                        moLpTbl.Clear()
                    End If
                    If msDBType = "Batch" Then  ' batch
                        If mbReportMode = True Then
                            moDB.GetDb(True, moLpTbl, msDBName, "Loops")
                        Else
                            moDB.GetDb(False, moLpTbl, msDBName, "Loops")
                        End If
                    Else
                        moDB.GetDb(CDec(miRecipeID), moLpTbl, "RecipeDatabase", "Loops")
                    End If
                    If moLpTbl Is Nothing = False Then
                        For Each loRow In moLpTbl.Rows
                            If CInt(loRow.Item("LoopID")) = liLoopID Then
                                Return CStr("Alarm: " & loRow.Item("AliasName") & " - " & loEvent.Type)
                            End If
                        Next
                    End If
                End If
            End If
        Next liPos

        Return Nothing

    End Function

    ''' <summary>
    ''' Only alarms whose Activity is "Generated" get a marker, numbered by AlarmLogID. Alarms
    ''' outside the view are dropped by DrawAlarmMark. Errors here are shown in a message box, not
    ''' written to the log.
    ''' </summary>
    Private Sub DrawAlarmMarkers(ByVal G As Graphics)
        Dim loEvent As DbSetup.AlarmLog
        Dim liPos As Integer
        Dim liTm As Integer

        Try
            If arAlmEv Is Nothing Then Exit Sub
            If arAlmEv.Count <= 0 Then Exit Sub
            For liPos = 0 To arAlmEv.Count - 1
                loEvent = arAlmEv(liPos)
                liTm = DateDiff(DateInterval.Second, mdBatchStartTime, loEvent.Datetime)
                If loEvent.Activity = "Generated" Then
                    DrawAlarmMark(Convert.ToInt32(loEvent.AlarmLogID), liTm, G)
                End If
            Next liPos
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a red diamond 12 px wide and 12 px tall from picGraph.Top - 13, which is inside the
    ''' band that MouseMove tests. Multi-digit numbers shift 5 px left instead of 3 so the white
    ''' text stays roughly centred.
    ''' </summary>
    Private Sub DrawAlarmMark(ByVal AlmNum As Integer, ByVal AlmTime As Integer, ByVal G As Graphics)
        Dim liX, liY As Integer
        Dim lfPos As Single
        Dim loPen As Pen
        Dim loFont As Font
        Dim loBrush As SolidBrush

        If AlmTime < miViewStart Then Exit Sub
        If AlmTime > miViewEnd Then Exit Sub

        liY = picGraph.Top - 13
        ' The fraction of the view sets x. Example: with a view of 600..4200, an alarm at 2400 s
        ' gives 0.5, so it lands at the graph's horizontal middle.
        lfPos = (AlmTime - miViewStart) / (miViewEnd - miViewStart)
        liX = picGraph.Left + CInt(picGraph.Width * lfPos)

        loPen = New Pen(Color.Red)
        loBrush = New SolidBrush(Color.Red)

        Dim lPoints As New System.Drawing.Drawing2D.GraphicsPath()
        lPoints.AddLine(liX, liY, liX - 6, liY + 6)
        lPoints.AddLine(liX - 6, liY + 6, liX, liY + 12)
        lPoints.AddLine(liX, liY + 12, liX + 6, liY + 6)
        lPoints.AddLine(liX + 6, liY + 6, liX, liY)

        G.FillPath(loBrush, lPoints)
        G.DrawPath(loPen, lPoints)
        lPoints.Dispose()
        loPen.Dispose()
        loBrush.Dispose()

        loFont = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Pixel)
        If Len(CStr(AlmNum)) > 1 Then
            G.DrawString(CStr(AlmNum), loFont, Brushes.White, liX - 5, liY + 1)
        Else
            G.DrawString(CStr(AlmNum), loFont, Brushes.White, liX - 3, liY + 1)
        End If
        loFont.Dispose()

    End Sub

    ''' <summary>
    ''' Every user event gets a marker numbered by its EventID. DrawEventMark drops those outside
    ''' the current view.
    ''' </summary>
    Private Sub DrawEventMarkers(ByVal G As Graphics)
        Dim loEvent As DbSetup.UserDefinedEventLog
        Dim liPos As Integer
        Dim liTm As Integer

        Try
            If arUsrEv Is Nothing Then Exit Sub
            If arUsrEv.Count <= 0 Then Exit Sub

            For liPos = 0 To arUsrEv.Count - 1
                loEvent = arUsrEv(liPos)
                liTm = DateDiff(DateInterval.Second, mdBatchStartTime, loEvent.TimeStamp)
                DrawEventMark(Convert.ToInt32(loEvent.EventID), liTm, G)
            Next liPos

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the same diamond and centred number as DrawAlarmMark, in green, so events and alarms
    ''' differ only by colour.
    ''' </summary>
    Private Sub DrawEventMark(ByVal EvNum As Integer, ByVal EvTime As Integer, ByVal G As Graphics)
        Dim liX, liY As Integer
        Dim lfPos As Single
        Dim loPen As Pen
        Dim loFont As Font
        Dim loBrush As SolidBrush

        If EvTime < miViewStart Then Exit Sub
        If EvTime > miViewEnd Then Exit Sub

        liY = picGraph.Top - 13
        lfPos = (EvTime - miViewStart) / (miViewEnd - miViewStart)
        liX = picGraph.Left + CInt(picGraph.Width * lfPos)

        loPen = New Pen(Color.Green)
        loBrush = New SolidBrush(Color.Green)

        Dim lPoints As New System.Drawing.Drawing2D.GraphicsPath()
        lPoints.AddLine(liX, liY, liX - 6, liY + 6)
        lPoints.AddLine(liX - 6, liY + 6, liX, liY + 12)
        lPoints.AddLine(liX, liY + 12, liX + 6, liY + 6)
        lPoints.AddLine(liX + 6, liY + 6, liX, liY)

        G.FillPath(loBrush, lPoints)
        G.DrawPath(loPen, lPoints)
        lPoints.Dispose()
        loPen.Dispose()
        loBrush.Dispose()

        loFont = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Pixel)
        If Len(CStr(EvNum)) > 1 Then
            G.DrawString(CStr(EvNum), loFont, Brushes.White, liX - 5, liY + 1)
        Else
            G.DrawString(CStr(EvNum), loFont, Brushes.White, liX - 3, liY + 1)
        End If
        loFont.Dispose()

    End Sub

    ''' <summary>
    ''' AxisPos is the column slot counting from the left, 49 px each from x = 8. LoopPos picks the
    ''' loop's colour, range, format and name. Out-of-range arguments draw nothing. The catch
    ''' disposes whatever pen, brush or font exists before logging.
    ''' </summary>
    Private Sub DrawVerticalAxis(ByVal AxisPos As Integer, ByVal LoopPos As Integer, ByVal G As Graphics)
        Dim loPen As Pen = Nothing
        Dim liX, liY, liPos As Integer
        Dim lsVal As String
        Dim loBrush As SolidBrush = Nothing
        Dim loFont As Font = Nothing
        Dim lfHigh, lfLow As Single

        Try
            If AxisPos < 0 Or AxisPos > 7 Then Exit Sub
            If LoopPos < 0 Or LoopPos > 7 Then Exit Sub

            loPen = New Pen(miDispColor(LoopPos))
            ' Six ticks are spread evenly down the graph. The spine sits at 55 + 49 * AxisPos, the
            ' right end of the ticks.
            liX = 8 + (AxisPos * 49) + 42
            For liPos = 0 To 5
                liY = picGraph.Top + 2 + CInt(((picGraph.Height - 5) * liPos) / 5)
                G.DrawLine(loPen, liX, liY, liX + 5, liY)
            Next liPos
            G.DrawLine(loPen, liX + 5, picGraph.Top + 2, liX + 5, picGraph.Top + picGraph.Height - 4)
            loPen.Dispose()

            loBrush = New SolidBrush(miDispColor(LoopPos))
            loFont = New Font("Arial", 8, FontStyle.Regular)
            ' The loop button caption, cut to 6 characters, labels the axis both above and below
            ' the graph.
            lsVal = Strings.Left(moLpBtn(LoopPos).Text, 6)

            liX = 8 + (AxisPos * 49) + 8
            liY = picGraph.Top - 16
            G.DrawString(lsVal, loFont, loBrush, liX, liY)

            liY = picGraph.Top + picGraph.Height + 4
            G.DrawString(lsVal, loFont, loBrush, liX, liY)

            liX = liX + 3
            For liPos = 0 To 5
                ' miViewTop and miViewBot trim the loop's full range in units of 1/100000.
                ' Example: a range of 0..100 with top 10000 and bottom 90000 gives high = 100 - 10
                ' = 90 and low = 0 + 100 * 0.1 = 10. Labels run from high at the top down to low.
                lfHigh = mfDispHigh(LoopPos) - (((mfDispHigh(LoopPos) - mfDispLow(LoopPos)) * miViewTop) / 100000.0)
                lfLow = mfDispLow(LoopPos) + ((mfDispHigh(LoopPos) - mfDispLow(LoopPos)) * (1.0 - CSng(miViewBot) / 100000.0))
                ' The number format is "###" followed by the loop's own format string.
                lsVal = Format(lfLow + ((lfHigh - lfLow) * (5 - liPos) / 5), "###" & msFormat(LoopPos))
                liY = picGraph.Top - 4 + (((picGraph.Height - 5) * liPos) \ 5)
                G.DrawString(lsVal, loFont, loBrush, liX, liY)
            Next liPos
            loBrush.Dispose()
            loFont.Dispose()

        Catch ex As Exception
            If loPen Is Nothing = False Then
                loPen.Dispose()
            End If

            If loBrush Is Nothing = False Then
                loBrush.Dispose()
            End If

            If loFont Is Nothing = False Then
                loFont.Dispose()
            End If

            If moErrLog Is Nothing = False Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmTrend.DrawVerticalAxis - " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Steps the single-axis mode to the next loop with a name, wrapping after loop 7. Coming from
    ''' a multi-axis mode it restarts at 0, so loop 1 is tried first and loop 0 last. This does
    ''' nothing when the form is read-only.
    ''' </summary>
    Private Sub btnSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSingle.Click
        Dim liStart As Integer

        If mbReadOnly = True Then Exit Sub
        If miAxisMode > 7 Then miAxisMode = 0
        liStart = miAxisMode

        Do
            miAxisMode = miAxisMode + 1
            If miAxisMode >= 8 Then miAxisMode = 0
            ' The first named loop found becomes the single axis, is saved, and the form repaints
            ' to draw it. The search wraps around at most once.
            If msLpNames(miAxisMode) = "" Then
            Else
                SaveGraphSettingsToDB()
                Refresh()
                Exit Sub
            End If
        Loop While liStart <> miAxisMode

        ' With no named loop the mode returns to where the search began, which is 0 after a
        ' multi-axis mode. It is still saved and repainted.
        miAxisMode = liStart
        SaveGraphSettingsToDB()
        Refresh()

    End Sub

End Class
