Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Graphics
Imports NbsEventLogger.NBSEventLogger
Imports DbSetup.DatabaseSetup
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel


Partial Public Class frmTrend
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

#Region " Global Variable Declarations "
    Private moDataRows0() As System.Data.DataRow
    Private moDataRows1() As System.Data.DataRow
    Private moDataRows2() As System.Data.DataRow
    Private moDataRows3() As System.Data.DataRow
    Private moDataRows4() As System.Data.DataRow
    Private moDataRows5() As System.Data.DataRow
    Private moDataRows6() As System.Data.DataRow
    Private moDataRows7() As System.Data.DataRow
#End Region

    Private Sub BuildTrendDataTable2(ByRef dtTrend As DataTable)

        ' Only the "Batch" database type is trended from DataLog.
        If msDBType <> "Batch" Then
            Exit Sub
        End If

        If moDB Is Nothing Then Exit Sub

        Try

            Dim sSQL As String
            Dim sColName As String
            Dim trendtable1 As New DataTable
            Dim trendTable2 As New DataTable
            Dim tblkey(0) As DataColumn
            Dim tlines As Integer
            Dim tStartTime As Date
            Dim tEndTime As Date

            ' View offsets are seconds from batch start. For example, 1800..5400 covers half an
            ' hour to an hour and a half after the start.
            tStartTime = DateAdd(DateInterval.Second, miViewStart, mdBatchStartTime)
            tEndTime = DateAdd(DateInterval.Second, miViewEnd, mdBatchStartTime)

            sSQL = "Select DataLog.LoopID,DataLog.Datetime,DataLog.Setpoint,DataLog.PV,DataLog.Output"
            sSQL = sSQL & " from DataLog where DataLog.Datetime >= '" & tStartTime & "'"
            sSQL = sSQL & " and DataLog.Datetime <= '" & tEndTime & "'"
            sSQL = sSQL & " and LoopID  in ("

            tlines = 0
            For cursor As Integer = 0 To 7
                ' Channels with no name or a non-positive ID are left out of both the IN list and
                ' the columns.
                If msLpNames(cursor) <> "" And miLoopID(cursor) > 0 Then
                    If tlines <> 0 Then
                        sSQL = sSQL & ","
                    End If
                    sSQL = sSQL & "'" & miLoopID(cursor) & "'"
                    tlines = tlines + 1
                End If
            Next
            sSQL = sSQL & ") order by DataLog.Datetime"

            'read the data from the database
            moDB.GetDb(sSQL, trendtable1, msDBName)

            ' With no rows, dtTrend is emptied, so nothing of an earlier window is plotted.
            If trendtable1.Rows.Count <= 0 Then
                dtTrend = New DataTable
                Exit Sub
            End If

            'Distinct returns a new datatable, filtered by the timestamp. 
            trendTable2 = SelectDistinct("TimeStamp", trendtable1)

            'copy the TimeStamp list to the trend table.
            dtTrend = trendTable2.Copy

            'Make the datetime column the key
            tblkey(0) = New DataColumn
            ' The key column is "Datetime". "TimeStamp" is only the name given to the table.
            tblkey(0) = dtTrend.Columns("Datetime")
            ' With Datetime as the primary key, Merge matches incoming rows to existing
            ' timestamps, and each loop parameter arrives as a new column instead of new rows.
            dtTrend.PrimaryKey = tblkey

            'Add the important columns from the DataLog, along with their loopID.
            'We are going to merge them into dtTrend, which already has the distinct 
            'time stamp starting off the table.

            For i As Integer = 0 To 7
                Dim loopID As Integer

                If msLpNames(i) <> "" And miLoopID(i) > 0 Then
                    loopID = miLoopID(i)
                    Dim colType As String

                    For colCounter As Integer = 0 To 2

                        If colCounter = 1 Then
                            colType = "Setpoint"
                            sColName = msLpNames(i) & "_SP"
                        ElseIf colCounter = 2 Then
                            colType = "Output"
                            sColName = msLpNames(i) & "_OU"
                        Else
                            colType = "PV"
                            sColName = msLpNames(i) & "_PV"
                        End If

                        ' A failing column is logged and the remaining columns are still merged.
                        Try

                            'exception if key not found
                            If trendTable2.Rows.Count > 0 Then
                                Dim datalogEnumerator = trendtable1.AsEnumerable
                                Dim distinctEnumerator = trendTable2.AsEnumerable
                                ' SelectDistinct has moved every DataLog row onto its bucket's
                                ' timestamp, so each loop's rows join their bucket. Of several rows
                                ' in one bucket, the last merged wins.
                                Dim innerResult = (From record In datalogEnumerator
                                                  Join distinctRecord In distinctEnumerator
                                                  On record("Datetime") Equals distinctRecord("Datetime")
                                                  Where record("LoopID") = loopID
                                                  Select record)
                                ' CopyToDataTable throws on an empty sequence, so a loop with no
                                ' matching rows adds no column.
                                If innerResult.Any Then
                                    Dim newColDatatable As New DataTable
                                    newColDatatable = innerResult.CopyToDataTable
                                    newColDatatable.Columns.Remove("LoopID")

                                    If colType = "PV" Then
                                        newColDatatable.Columns.Remove("Setpoint")
                                        newColDatatable.Columns.Remove("Output")
                                    ElseIf colType = "Setpoint" Then
                                        newColDatatable.Columns.Remove("PV")
                                        newColDatatable.Columns.Remove("Output")
                                    ElseIf colType = "Output" Then
                                        newColDatatable.Columns.Remove("PV")
                                        newColDatatable.Columns.Remove("Setpoint")
                                    End If

                                    tblkey(0) = newColDatatable.Columns(0)
                                    ' After the removals only Datetime and one value column
                                    ' remain, in the select-list order, so Columns(1) is always
                                    ' the value being renamed.
                                    newColDatatable.Columns(1).ColumnName = sColName
                                    dtTrend.Merge(newColDatatable, False, MissingSchemaAction.Add)


                                End If
                            End If

                        Catch ex As Exception
                            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.BuildTrendTable2 - " & ex.ToString)
                        End Try

                    Next
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.ToString & " Stack Trace: " & ex.StackTrace)
        End Try
    End Sub

    Private Function ColumnEqual(ByVal A As Object, ByVal B As Object) As Object

        ' Compares two values to see if they are equal. Also compares DBNULL.value.
        ' Note: If your DataTable contains object fields, then you must extend this
        ' function to handle them in a meaningful way if you intend to group on them.

        If A = Nothing And B = Nothing Then ' Both are DbNull.value. 
            ColumnEqual = True
        ElseIf A = Nothing Or B = Nothing Then 'only one is DbNull.value
            ColumnEqual = False
        Else  'value type strings here can be compared using the Equals method
            ColumnEqual = A.Equals(B)
        End If

    End Function
    Private Function SelectDistinct(ByVal TableName As String, ByVal SourceTable As DataTable) As DataTable

        Dim myNewRow As DataRow
        Dim row As DataRow
        Dim dt As New DataTable(TableName)
        Dim tminutes As Integer
        Dim tempDateTime As DateTime

        'find the center point of the available graph at which time data values are 
        'merged into the table - dates close to these will match for charting.
        tminutes = (miViewEnd - miViewStart) \ 1000

        dt.Columns.Add("Datetime", SourceTable.Columns("Datetime").DataType)
        'Start with a very old date
        tempDateTime = CDate("1/1/2000")

        For i As Integer = 0 To SourceTable.Rows.Count - 1
            row = SourceTable.Rows(i)
            ' A row starts a new timestamp only when it is more than tminutes seconds after the
            ' last one kept; any other row is moved onto the last kept timestamp. Rows are taken
            ' in the order the query returns them. The 2000 start date makes the first row after
            ' it always kept.
            If DateDiff(DateInterval.Second, tempDateTime, row("Datetime")) > tminutes Then
                tempDateTime = row("Datetime")
                myNewRow = dt.NewRow()
                myNewRow("Datetime") = tempDateTime
                dt.Rows.Add(myNewRow)
            Else
                row("Datetime") = tempDateTime
            End If
        Next
        SelectDistinct = dt

    End Function
    Private Sub BuildTrendDataTable(ByVal Index As Integer)
        'Create data table for recorder on selected channel
        'Use specified LoopID and all records where time stamp is within 
        'the timeframe of the trend graph currently displayed

        Dim i As Integer
        Dim s As String
        Dim tStartTime As DateTime
        Dim tEndTime As DateTime
        Dim tLoopID As Integer
        Dim tTable As DataTable

        If msDBType <> "Batch" Then
            Exit Sub
        End If

        If Index < 0 Or Index > 7 Then
            Exit Sub
        End If

        If moDB Is Nothing Then Exit Sub

        Try
            tStartTime = DateAdd(DateInterval.Second, miViewStart, mdBatchStartTime)
            tEndTime = DateAdd(DateInterval.Second, miViewEnd, mdBatchStartTime)

            tLoopID = miLoopID(Index)
            ' If the ID is not positive, the channel's previously selected rows are kept.
            If tLoopID <= 0 Then Exit Sub

            'set where clause to pull just those rows matching the loop of interest
            'and time frame of interest
            s = "LoopID = '" & tLoopID & "'"
            s = s & " And Datetime >= '" & tStartTime & "'"
            s = s & " And Datetime <= '" & tEndTime & "'"

            'Read selected rows from database
            tTable = New DataTable
            ' The whole DataLog table is read, and the loop and time window are applied in memory
            ' by Select.
            moDB.GetDb(tTable, msDBName, "DataLog")

            Select Case Index
                Case 0
                    moDataRows0 = Nothing
                    ' Each channel has its own row array, and PlotTrendData reads it back by the
                    ' same index.
                    moDataRows0 = tTable.Select(s)
                Case 1
                    moDataRows1 = Nothing
                    moDataRows1 = tTable.Select(s)
                Case 2
                    moDataRows2 = Nothing
                    moDataRows2 = tTable.Select(s)
                Case 3
                    moDataRows3 = Nothing
                    moDataRows3 = tTable.Select(s)
                Case 4
                    moDataRows4 = Nothing
                    moDataRows4 = tTable.Select(s)
                Case 5
                    moDataRows5 = Nothing
                    moDataRows5 = tTable.Select(s)
                Case 6
                    moDataRows6 = Nothing
                    moDataRows6 = tTable.Select(s)
                Case 7
                    moDataRows7 = Nothing
                    moDataRows7 = tTable.Select(s)
            End Select

        Catch ex As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.BuildTrendTable - " & ex.ToString)
        End Try
    End Sub

    Private Sub PlotTrendData(ByVal Index As Integer, ByVal G As System.Drawing.Graphics, ByVal R As System.Drawing.Rectangle)
        'Plot a series of line segments on a recorder channel corresponding
        'to each record in the data table extracted from the data view.
        'Values of parameter are taken from data table.
        'Called from DrawGraph after clearing the picture, bypassed when scrolling.

        Dim tFig As Single
        Dim tRow As System.Data.DataRow
        Dim tPen As System.Drawing.Pen
        Dim tTime As Date
        Dim tMaxVal, tMinVal As Single
        Dim tHeight, tWidth As Single
        Dim tTimeRec As Single
        Dim ptX, lastX As Integer
        Dim ptY, lastY As Integer

        Dim tArray() As DataRow
        Try

            Select Case Index
                Case 0
                    tArray = moDataRows0
                Case 1
                    tArray = moDataRows1
                Case 2
                    tArray = moDataRows2
                Case 3
                    tArray = moDataRows3
                Case 4
                    tArray = moDataRows4
                Case 5
                    tArray = moDataRows5
                Case 6
                    tArray = moDataRows6
                Case 7
                    tArray = moDataRows7
            End Select

            If tArray Is Nothing Then Exit Sub
            If tArray.Length = 0 Then Exit Sub

            'Establish pen for drawing on graph
            tPen = New System.Drawing.Pen(miDispColor(Index))

            'find the high limit of the value that represents the top of the display.
            tMaxVal = mfDispHigh(Index) - (mfDispHigh(Index) - mfDispLow(Index)) * miViewTop / 100000
            'find the bottom value of the graph.
            tMinVal = mfDispLow(Index) + (mfDispHigh(Index) - mfDispLow(Index)) * (1 - miViewBot / 100000)

            ' Subtracting one keeps the last pixel at Width-1, inside the client area.
            tHeight = picGraph.ClientSize.Height - 1
            tWidth = picGraph.ClientSize.Width - 1

            'Calculate the number of seconds the screen covers based on the start and end times.
            tTimeRec = miViewEnd - miViewStart

            'Get initial coords

            'this is dummy initialization that will most likely be replaced in the loop.
            lastX = -1

            lastY = -1

            'plot data lines to screen
            For i As Integer = 0 To tArray.Length - 1

                'get next value and time from the data view
                tRow = tArray(i)
                tTime = CDate(tRow("Datetime"))

                'find the correct value for the parameter.
                If msParam(Index) = "SP" Then
                    tFig = CSng(tRow("Setpoint"))
                ElseIf msParam(Index) = "OU" Then
                    tFig = CSng(tRow("Output"))
                Else
                    tFig = CSng(tRow("PV"))
                End If
                'don't plot if the value is higher than the highest allowable value.
                If tFig > tMaxVal Then
                    lastY = -1
                    'don't plot if the value is lower than the lowest value for the graph.
                ElseIf tFig < tMinVal Then
                    lastY = -1
                Else
                    'calculate the new x value that will be used to plot to.
                    ptX = CInt((DateDiff(DateInterval.Second, mdBatchStartTime, tTime) - miViewStart) / tTimeRec * tWidth)
                    'calculate the new y value that will be used to plot.
                    ptY = CInt((tMaxVal - tFig) / (tMaxVal - tMinVal) * tHeight)

                    'if it's the first time through, just continue
                    If lastX < 0 Or ptX < lastX Or (ptX - lastX > tWidth / 60 And ptX - lastX > 100 * tWidth / tTimeRec) Then
                        G.DrawLine(tPen, ptX, ptY, ptX, ptY)
                        lastX = ptX
                        lastY = ptY
                        'if we do not have a previuos y value to plot from, just draw the point
                    ElseIf lastY < 0 Then
                        G.DrawLine(tPen, ptX, ptY, ptX, ptY)
                        lastX = ptX
                        lastY = ptY
                    Else
                        'draw a line from the old point to the new point.
                        If ptX > lastX Then
                            G.DrawLine(tPen, lastX, lastY, ptX, ptY)
                            lastX = ptX
                            lastY = ptY
                        End If
                    End If

                End If
            Next
            'save the last point to be used later.
            miLastX(Index) = ptX
            milastY(Index) = ptY

            ' The pen holds a GDI handle and is released on both the normal and the error path.
            tPen.Dispose()

        Catch ex As Exception
            If Not tPen Is Nothing Then tPen.Dispose()
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.PlotTrendData - " & ex.ToString)
        End Try
    End Sub

    Private Sub PlotTrendData2(ByVal Index As Integer, ByVal Param As String, ByVal TT As DataTable, ByVal G As System.Drawing.Graphics, ByVal R As System.Drawing.Rectangle)
        'Plot a series of line segments on a recorder channel corresponding
        'to each record in the data table on selected channel.
        'Values of parameter are taken from the data table.
        'Called from DrawGraph after clearing the picture, otherwise bypassed.

        Dim tfig As Single
        Dim tRow As System.Data.DataRow
        Dim tPen As System.Drawing.Pen
        Dim tTime As Date
        Dim tMaxVal, tMinVal As Single
        Dim tHeight, tWidth As Single
        Dim tTimeRec As Single
        Dim tStep As Single
        Dim ptX, lastX As Integer
        Dim ptY, lastY As Integer
        Dim tArray() As DataRow
        Dim count As Integer

        Try
            tArray = TT.Select()

            If tArray Is Nothing Then Exit Sub
            If tArray.Length = 0 Then Exit Sub

            'Establish pen for drawing on graph
            tPen = New System.Drawing.Pen(miDispColor(Index))

            'find the high limit of the value that represents the top of the display.
            tMaxVal = mfDispHigh(Index) - (mfDispHigh(Index) - mfDispLow(Index)) * miViewTop / 100000
            'find the bottom value of the graph.
            tMinVal = mfDispLow(Index) + (mfDispHigh(Index) - mfDispLow(Index)) * (1 - miViewBot / 100000)

            tHeight = picGraph.ClientSize.Height - 1
            tWidth = picGraph.ClientSize.Width - 1

            'Calculate the number of seconds the screen covers based on the start and end times.
            tTimeRec = miViewEnd - miViewStart

            'Get initial coords

            'this is dummy initialization that will most likely be replaced in the loop.
            lastX = -1

            lastY = -1

            'plot data lines to screen
            If tArray.Length > 1600 Then
                count = 1600
                ' Long tables are thinned to at most 1600 evenly spaced rows. For example, 4000
                ' rows give a step of 2.5, and the last index, 1599 * 2.5 = 3997.5, rounds to a
                ' row still inside the table.
                tStep = CSng(tArray.Length / 1600)
            Else
                count = tArray.Length
                tStep = 1
            End If

            For i As Integer = 0 To count - 1

                'get next value and time from the data view
                tRow = tArray(i * tStep)
                tTime = CDate(tRow("Datetime"))

                'find the correct value for the parameter.

                'examine whether the item is a number.  Since this procedure is
                'also used for amine data, we do not know what parm we will
                'be given.  We should examine whether the value is a number
                'for each parm.
                If IsNumeric(tRow(Param)) Then
                    tfig = CSng(tRow(Param))

                    'don't plot if the value is higher than the highest allowable value.
                    If tfig > tMaxVal Then
                        lastY = -1
                        'don't plot if the value is lower than the lowest value for the graph.
                    ElseIf tfig < tMinVal Then
                        lastY = -1
                    Else
                        'calculate the new x value that will be used to plot to.
                        ptX = CInt((DateDiff(DateInterval.Second, mdBatchStartTime, tTime) - miViewStart) / tTimeRec * tWidth)
                        'calculate the new y value that will be used to plot.
                        ptY = CInt((tMaxVal - tfig) / (tMaxVal - tMinVal) * tHeight)

                        'if it's the first time through, just continue
                        If lastX < 0 Or ptX < lastX Or ptX - lastX > tWidth / 10 Then
                            G.DrawLine(tPen, ptX, ptY, ptX, ptY)
                            lastX = ptX
                            lastY = ptY
                            'if we do not have a previuos y value to plot from, just draw the point
                        ElseIf lastY < 0 Then
                            G.DrawLine(tPen, ptX, ptY, ptX, ptY)
                            lastX = ptX
                            lastY = ptY
                        Else
                            'draw a line from the old point to the new point.
                            If ptX > lastX Then
                                G.DrawLine(tPen, lastX, lastY, ptX, ptY)
                                lastX = ptX
                                lastY = ptY
                            End If
                        End If

                    End If
                End If
            Next
            'save the last point to be used later.
            miLastX(Index) = ptX
            milastY(Index) = ptY

            tPen.Dispose()

        Catch ex As Exception
            If Not tPen Is Nothing Then tPen.Dispose()
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.PlotTrendData2 - " & ex.ToString)
        End Try
    End Sub

    Private Sub AppendGraph()
        'Plot lines joining the values of each row of the data view to the graph.
        'Updates the global variables miLastX() and miLastY() as it goes.
        'Called repeatedly as data table is updated

        Dim tfig As Single
        Dim tPen As System.Drawing.Pen
        Dim tTime As Date
        Dim tMaxVal, tMinVal As Single
        Dim tHeight, tWidth As Single
        Dim tTimeRec As Single
        Dim ptY, ptMax As Integer
        Dim tG As System.Drawing.Graphics
        Dim k As Integer

        'Check if end of time axis has been reached
        Try
            tTime = DateTime.Now
            tHeight = picGraph.ClientSize.Height - 1
            tWidth = picGraph.ClientSize.Width - 1
            tTimeRec = miViewEnd - miViewStart
            ' Every channel's live point is placed at the x of the current time, not at the time
            ' of its reading.
            ptMax = CInt((DateDiff(DateInterval.Second, mdBatchStartTime, tTime) - miViewStart) / tTimeRec * tWidth)
            If ptMax > tWidth Then
                'End of axis reached, check if auto-scroll is enabled
                If mbAutoScroll Then
                    'Need to scroll, adjust graph and reset parameters
                    miViewEnd = miViewStart + CInt(tTimeRec * 4 / 3)
                    miViewEnd = ((miViewEnd + 3599) \ 3600) * 3600
                    Call SaveGraphSettingsToDB()
                    Call LabelTimeAxis()
                    picGraph.Refresh()
                    ' Nothing is plotted on this tick. The refresh repaints the rescaled graph,
                    ' and live points resume on the next call.
                    Exit Sub
                End If
            Else
                'If we did not reach the end of the axis, then scroll feature can be reactivated
                mbAutoScroll = True
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.AppendGraph - AutoScroll - " & ex.ToString)
        End Try

        'Plot new data to end of axis
        Try
            ' Lines drawn on this Graphics are not retained by the PictureBox and disappear on the
            ' next repaint.
            tG = picGraph.CreateGraphics()
            'Draw lines for each parameter that has changed
            For k = 0 To 7
                If miLoopID(k) > 0 Then
                    'Get pen
                    tPen = New System.Drawing.Pen(miDispColor(k))
                    'Get display limits
                    tMaxVal = mfDispHigh(k) - (mfDispHigh(k) - mfDispLow(k)) * miViewTop / 100000
                    tMinVal = mfDispLow(k) + (mfDispHigh(k) - mfDispLow(k)) * (1 - miViewBot / 100000)

                    'Get value
                    If msParam(k) = "SP" Then
                        tfig = mfSP(k)
                    ElseIf msParam(k) = "OU" Then
                        tfig = mfOU(k)
                    Else
                        tfig = mfCurVal(k)
                    End If
                    'Plot value as appropriate
                    If tfig > tMaxVal Then
                        milastY(k) = -1
                    ElseIf tfig < tMinVal Then
                        milastY(k) = -1
                    Else
                        ptY = CInt((tMaxVal - tfig) / (tMaxVal - tMinVal) * tHeight)

                        'if miLastX() contains a negative number, it is the first time.
                        'If the x-coordinate we have for the dot to be plotted is less than miLastX()
                        'it means we are plotting back into a previously plotted area and we don't want to 
                        'do that.
                        'If the x coordinate we have for the dot to be plotted is greater that the last 60th of the screen
                        'and the last point plotted is also greater than the last 60th of the screen, then we don't want
                        'to connect the dots because that is an indication that the pen was picked up and the connecting
                        'line was drawn by accident.
                        'If the x coordinate is more than 60 away and the last point is less than 60 away, then we want
                        'to connect the dots because that is an indication that there was a gap in the data and we want it
                        'to show up as a gap in the chart.
                        'If the difference between the last and the current y coordinates are more than 100/tWidth, then we don't
                        'want to connect the dots and we want to 'lift the pen' and plot only the dot.


                        If miLastX(k) < 0 Or ptMax < miLastX(k) Or (ptMax - miLastX(k) > tWidth / 60 And ptMax - miLastX(k) > 100 * tWidth / tTimeRec) Then
                            tG.DrawLine(tPen, ptMax, ptY, ptMax, ptY)
                            'if we do not have a previuos y value to plot from, just draw the point
                        ElseIf milastY(k) < 0 Then
                            tG.DrawLine(tPen, ptMax, ptY, ptMax, ptY)
                        Else
                            'draw a line
                            tG.DrawLine(tPen, miLastX(k), milastY(k), ptMax, ptY)
                        End If
                        miLastX(k) = ptMax
                        milastY(k) = ptY

                    End If
                    tPen.Dispose()
                End If
            Next
            tG.Dispose()

        Catch ex As Exception
            If Not tPen Is Nothing Then tPen.Dispose()
            If Not tG Is Nothing Then tG.Dispose()
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.AppendGraph - Draw Lines" & ex.ToString)
        End Try
    End Sub

    Private Sub UpdateStatus()
        'Read the LoopID, PV and SP values from the status view and update 
        'the data table and display accordingly.

        Dim tRow As DataRow
        Dim tID, i, j As Integer

        Try
            'Set the status to unknown for loops  which are not to be read from db
            For i = 0 To 7
                ' Zero and negative IDs are cleared.
                If miLoopID(i) <= 0 Then
                    mfCurVal(i) = 0.0
                    mfSP(i) = 0.0
                    mfOU(i) = 0.0
                    moPVTxt(i).Text = ""
                    moSPTxt(i).Text = ""
                    moOUTxt(i).Text = ""
                End If
            Next

            'Update status values relevant to those currently being displayed
            If mbReportMode = True Then
                'clear the data fields
                For j = 0 To 7
                    moPVTxt(j).Text = ""
                    moSPTxt(j).Text = ""
                    moOUTxt(j).Text = ""
                Next
            Else
                If moStatus Is Nothing Then Exit Sub
                ' A conversion failure on any row ends the update for all remaining rows.
                For Each tRow In moStatus.Rows
                    tID = CInt(tRow("LoopID"))
                    For j = 0 To 7
                        ' A loop shown on several channels updates all of them.
                        If miLoopID(j) = tID Then
                            mfCurVal(j) = tRow("PV")
                            mfSP(j) = tRow("SP")
                            mfOU(j) = tRow("Output")
                            'set PV and SP display
                            moPVTxt(j).Text = Format(mfCurVal(j), "###" & msFormat(j))
                            moSPTxt(j).Text = Format(mfSP(j), "###" & msFormat(j))
                            ' Output always shows one decimal, unlike PV and SP, which use the
                            ' channel format.
                            moOUTxt(j).Text = Format(mfOU(j), "##0.0")
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.UpdateStatus - " & ex.ToString)
        End Try
    End Sub

    Private Sub AddEventDataLog(ByVal TimeStamp As DateTime)
        'When the trend display is updated we need to add all current values, 
        'with corresponding Loop or Tag ID and time stamp, to the database
        'so that we will have a history of the values in the event of power loss.
        'The values must be drawn from the corresponding status data view.

        Dim tRow As DataRow
        Dim tData As DbSetup.DataLog

        ' Other database types never write DataLog here.
        If msDBType <> "Batch" Then
            Exit Sub
        End If

        If moStatus Is Nothing Then Exit Sub

        For Each tRow In moStatus.Rows
            ' Each status row has its own Try, so one bad row does not stop the others from being
            ' logged.
            Try
                ' The row's "Time Stamp" must be a date for the row to be logged, but the stored
                ' time is the TimeStamp argument.
                If IsNumeric(tRow("LoopID")) And IsNumeric(tRow("PV")) And IsDate(tRow("Time Stamp")) Then
                    tData = New DbSetup.DataLog
                    tData.LoopID = CDec(tRow("LoopID"))
                    tData.Datetime = TimeStamp
                    tData.PV = tRow("PV")
                    If IsNumeric(tRow("SP")) Then tData.SP = tRow("SP")
                    If IsNumeric(tRow("Output")) Then tData.Output = tRow("Output")
                    If Not tRow("Mode") Is Nothing Then tData.Mode = tRow("Mode")
                    If Not tRow("Units") Is Nothing Then tData.Units = tRow("Units")
                    moDB.AddDb(tData, msDBName, "DataLog")
                End If
            Catch ex As Exception
                If Not moErrLog Is Nothing Then
                    ' The message box appears only when a logger exists.
                    MsgBox("Error in Datalog - " & ex.ToString)
                    moErrLog.LogEvent(LogType.ltErr, LogTargets.ltFile, "Error in frmTrend.AddEventDataLog - " & ex.ToString)
                End If
            End Try
        Next
    End Sub

End Class
