Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Font
Imports System.Threading
Imports System.Globalization
Imports System.ComponentModel


Partial Public Class frmTrend
    Inherits System.Windows.Forms.Form

    Private memImage As Bitmap

    Private PPD As PrintDialog

    Public Delegate Sub FormRenamedEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Delegate Sub ParentNotifyEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)

    Private Sub ShowReadValues(ByVal X As Integer)
        '********************************************************************************************************
        'Description:  Show the "Read in" PV, SP and OU that match the time indicated by X.
        '   A record from TrendData is considered to match the time X if it was
        '   taken no earlier than Span/100 (at least 60 seconds) before X and no later than 5 seconds after X;
        '   the last matching record is shown
        '
        'Parameters: X, As Integer - Co-ordinate for graph representing time mode sought
        'Returns:    Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        ' 01/07/07  Corrections to computing of variables used for locate most recent record
        '********************************************************************************************************
        Dim iND As Integer                      '# of dec places from Format pattern
        Dim ipointX As Integer                  'Start or end point value, relative to X=0, in seconds (read in)
        Dim iWinWidth As Single                 'Window width, in seconds
        Dim fSpanOf100 As Single                'Span / 100
        Dim dGraphBeginTime As DateTime         'DateTime Value for beginning edge of display time span for graph
        Dim dGraphEndTime As DateTime           'DateTime Value for end edge of display time span for graph
        Dim sFilter As String
        Dim Rows() As DataRow
        Dim oLpdatarow As DataRow
        Dim picWidth As Integer                 'Width of picture box, in pixels

        ' Nothing is read or shown unless the database type is exactly "Batch" and moDB exists.
        If msDBType = "Batch" Then
            If Not moDB Is Nothing Then
                Try
                    'Calculate value of infrequently changing program vars
                    iWinWidth = miViewEnd - miViewStart
                    ' Integer division sets how far back a read may reach. A 7200 s window gives
                    ' 72 s, and a 3600 s window gives 36 s, which is then raised to the 60 s
                    ' floor.
                    fSpanOf100 = iWinWidth \ 100
                    If fSpanOf100 < 60 Then
                        fSpanOf100 = 60
                    End If

                    picWidth = picGraph.ClientSize.Width - 1

                    ' X = 0 maps to miViewStart and X = picWidth maps to miViewEnd. With a 3600 s
                    ' window, picWidth 599 and X = 300: 3600*300/599 = 1803.0, rounded, gives
                    ' 1803 s after miViewStart.
                    ipointX = CInt(iWinWidth * X / picWidth) + miViewStart
                    If miTimeMode = 0 Then
                        txtEFT.Text = SecondsToHHMM(ipointX)
                    Else
                        txtEFT.Text = SecondsToDecH(ipointX)
                    End If

                    dGraphBeginTime = DateAdd(DateInterval.Second, ipointX - fSpanOf100, mdBatchStartTime)
                    dGraphEndTime = DateAdd(DateInterval.Second, ipointX + 5, mdBatchStartTime)

                Catch excep As Exception
                    If Not moErrLog Is Nothing Then
                        moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Text, "Error in " & _
                                        "frmTrend.ShowReadValues - Calc Time Window - " & excep.ToString)
                    End If
                End Try

                Try
                    For p As Integer = 0 To 7
                        ' Slots with no loop name, or with a loop ID of zero or less, are skipped,
                        ' and their boxes keep whatever they last showed. moPVTxt, moSPTxt,
                        ' moOUTxt, msLpNames, miLoopID and msFormat must each hold at least 8
                        ' entries.
                        If (msLpNames(p) <> "") And (miLoopID(p) > 0) Then
                            ' The dates are turned into text with the thread culture, which
                            ' LocalizeForm sets to en-US, so the #...# literals come out month
                            ' first. Changing the culture changes how these literals are written.
                            sFilter = "Datetime >= #" & dGraphBeginTime & "#"
                            sFilter = sFilter & " And Datetime <= #" & dGraphEndTime & "#"
                            Rows = dtTrendData.Select(sFilter)
                            If Rows.Length > 0 Then
                                ' The last row that Select returns is shown. No sort order is
                                ' passed, so it follows the row order of dtTrendData.
                                oLpdatarow = Rows(Rows.Length - 1)
                                ' The columns are named after the loop plus _PV, _SP or _OU. A
                                ' non-numeric value, such as DBNull, blanks the box instead of
                                ' being formatted.
                                If IsNumeric(oLpdatarow(msLpNames(p) & "_PV")) Then
                                    moPVTxt(p).Text = Format(oLpdatarow(msLpNames(p) & "_PV"), "###" & msFormat(p))
                                Else
                                    moPVTxt(p).Text = ""
                                End If
                                If IsNumeric(oLpdatarow(msLpNames(p) & "_SP")) Then
                                    moSPTxt(p).Text = Format(oLpdatarow(msLpNames(p) & "_SP"), "###" & msFormat(p))
                                Else
                                    moSPTxt(p).Text = ""
                                End If
                                If IsNumeric(oLpdatarow(msLpNames(p) & "_OU")) Then
                                    ' Output is always shown with one decimal, whatever msFormat
                                    ' holds for the loop.
                                    moOUTxt(p).Text = Format(oLpdatarow(msLpNames(p) & "_OU"), "##0.0")
                                Else
                                    moOUTxt(p).Text = ""
                                End If
                            Else
                                moPVTxt(p).Text = ""
                                moSPTxt(p).Text = ""
                                moOUTxt(p).Text = ""
                            End If
                        End If
                    Next
                Catch excep As Exception
                    If Not moErrLog Is Nothing Then
                        moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Text, "Error in " & _
                                        "frmTrend.ShowReadValues - Read and Display - " & excep.ToString)
                    End If
                End Try
            End If
        End If

    End Sub

    Private Sub LocalizeForm()
        '********************************************************************************************************
        'Description:  National language support assignment of foreign language text based on current culture
        '   Required to support comma radix (e.g. for Europe) and other nat'l lang support
        '
        'Parameters: None
        'Returns:    Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 12/07/06  Add error logging
        '********************************************************************************************************

        Dim ResMgr As System.Resources.ResourceManager 'Selects language of display strings based on Culture Info
        ' The base name must match the embedded resource name in this assembly, or every GetString
        ' call fails.
        ResMgr = New System.Resources.ResourceManager("TrendView.LangStrings", GetType(frmTrend).Assembly)
        Dim Cul As System.Globalization.CultureInfo
        Cul = New System.Globalization.CultureInfo("en-US")
        ' Forcing en-US makes later Format, CSng and date-to-text conversions on this thread use a
        ' period decimal and month-first dates. Display strings still follow CurrentUICulture,
        ' which is left unchanged.
        System.Threading.Thread.CurrentThread.CurrentCulture = Cul
        Try
            Label1.Text = ResMgr.GetString("strSetup")
            Label2.Text = ResMgr.GetString("strPV")
            Label3.Text = ResMgr.GetString("strSP")
            Label4.Text = ResMgr.GetString("strOU")

            lblEFT.Text = ResMgr.GetString("strRdEFT")
            lblSpan.Text = ResMgr.GetString("strSpan")
            btnSingle.Text = ResMgr.GetString("strSingle")
            btnSummary.Text = ResMgr.GetString("strSummary")
            btnEvent.Text = ResMgr.GetString("strEvent")
            btnZoom.Text = ResMgr.GetString("strZoom")
            btnZmOut.Text = ResMgr.GetString("strZmOut")
            btnRead.Text = ResMgr.GetString("strRead")

        Catch excep As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.Text, "Error in " & _
                                "frmTrend.LocalizeForm - " & excep.ToString)
            End If
        End Try
    End Sub

    Private Sub txtViewStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtViewStart.KeyPress
        '********************************************************************************************************
        'Description:  Move to next box when enter is pressed; accomplishes entry and then validation
        '
        'Parameters:
        '  sender -
        '       e -
        'Returns:     Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        '********************************************************************************************************
        If e.KeyChar = Chr(13) Then
            ' Marking Enter as handled stops the box from taking the character. Moving focus
            ' raises LostFocus on this box.
            e.Handled = True
            Me.txtViewEnd.Select()
        End If
    End Sub

    Private Sub txtViewEnd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtViewEnd.KeyPress
        '********************************************************************************************************
        'Description:  Move back to start box when enter is pressed; accomplishes entry and then validation
        '
        'Parameters:
        '  sender -
        '       e -
        'Returns:     Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        '********************************************************************************************************
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Me.txtViewStart.Select()
        End If
    End Sub

    Private Sub txtViewStart_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtViewStart.LostFocus
        '********************************************************************************************************
        'Description:  Revalidate text data in Start or end time boxes when Focus is lost
        '   (as by using mouse button to change field
        '
        'Parameters:
        '  sender -
        '       e -
        'Returns:     Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        '********************************************************************************************************
        Me.Refresh()
    End Sub

    Private Sub txtViewEnd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtViewEnd.LostFocus
        '********************************************************************************************************
        'Description:  Revalidate text data in Start or end time boxes when Focus is lost
        '   (as by using mouse button to change field
        '
        'Parameters:
        '  sender -
        '       e -
        'Returns:     Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        '********************************************************************************************************
        Me.Refresh()
    End Sub

    Private Function HHMMToSeconds(ByVal Time As String) As Integer
        '********************************************************************************************************
        'Description: Conv int HH:MM time span - to integer containing # of seconds
        '
        'Parameters: Time As String - contains a string of form -HH:MM
        'Returns:    Integer - Value in seconds or 0 if error in conversion
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        ' 01/08/07  Allow for negative sign and negative result
        '********************************************************************************************************

        Dim sHH_Txt As String = ""     'HH (or H?) portion of time span
        Dim sMM_Txt As String = ""     'MM portion of time span
        Dim sTime_Txt As String        'Input time as text, stripped of neg sign
        Dim iSign As Integer            'Holds +1 or -1
        Dim iSepLoc As Integer          'location of HH:MM separator
        ' A leading minus is stripped, and its sign is applied to the whole result. For example,
        ' "-1:30" gives -5400 and "1:30" gives 5400.
        If Strings.Left(Time, 1) = "-" Then
            iSign = -1
            sTime_Txt = Strings.Right(Time, Len(Time) - 1)
        Else
            iSign = 1
            sTime_Txt = Time
        End If
        iSepLoc = InStr(sTime_Txt, ":")
        ' With no colon, the whole text is taken as hours, so "2" gives 7200. A colon in the first
        ' position leaves ":30" as the hour text, which is not numeric, so the result is 0.
        If iSepLoc > 1 Then
            sHH_Txt = Strings.Left(sTime_Txt, iSepLoc - 1)
            sMM_Txt = Strings.Right(sTime_Txt, Len(sTime_Txt) - iSepLoc)
        Else
            sHH_Txt = sTime_Txt
        End If
        ' Non-numeric hours give 0. Non-numeric or missing minutes, as in "1:", count as hours
        ' only.
        If Not IsNumeric(sHH_Txt) Then
            HHMMToSeconds = 0
        ElseIf IsNumeric(sMM_Txt) Then
            HHMMToSeconds = iSign * (CInt(sMM_Txt) * 60 + CInt(sHH_Txt) * 3600)
        Else
            HHMMToSeconds = iSign * CInt(sHH_Txt) * 3600
        End If
    End Function

    Private Function DecHToSeconds(ByVal Time As String) As Integer
        '********************************************************************************************************
        'Description: Conv decimal hours time span - to integer containing # of seconds
        '
        'Parameters: Time As String - contains a string of form -H.h
        'Returns:    Integer - Value in seconds or 0 if error in conversion
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        ' 01/08/07  Allow for negative sign and negative result
        '********************************************************************************************************

        If IsNumeric(Time) Then
            ' The Single result is rounded into the Integer, so "1.25" gives 4500 and "-0.5" gives
            ' -1800. Non-numeric text gives 0.
            DecHToSeconds = CSng(Time) * 3600
        Else
            DecHToSeconds = 0
        End If
    End Function

    Private Sub Label1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.DoubleClick
        '********************************************************************************************************
        'Description:  Make double click do the same as single click for swapping between SP scale controls
        '
        'Parameters: 
        '   Sender(As System.Object) - Actually, product of frmSetup User Control NPCParamSetup
        '   E(As System.EventArgs)
        'Returns:    Nada
        '********************************************************************************************************
        ChangeSPDisplay()
    End Sub

    ''' <summary>
    ''' Only one page is printed, because HasMorePages is never set. memImage must already hold the
    ''' capture made in btnPrint_Click.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        '********************************************************************************************************
        'Description:  Fills pages with figure image to be printed 
        '
        'Parameters: Standard "Handles" parameters for event hooking
        'Returns:    Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        '********************************************************************************************************
        Dim brush1 As Brush
        Dim myfont As Font

        brush1 = New SolidBrush(Color.Black)
        myfont = New Font("Arial", 8, FontStyle.Bold)

        ' The form caption is printed as the title, with the image 25 units below it.
        e.Graphics.DrawString(Text, myfont, brush1, 75, 75)                 'Report Title Line
        e.Graphics.DrawImage(memImage, 75, 100)

        myfont.Dispose()
        brush1.Dispose()                                    'Dispose unmanaged resources used in Print 
    End Sub

    Private Sub btnEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEvent.Click
        '********************************************************************************************************
        'Description:  Add an event text to the user event log in the database at the current timestamp
        '
        'Parameters: Standard for a push button click 
        'Returns:    Nothing
        '
        'Modification history:
        '
        ' Date      Reason
        ' 11/16/06  Quiet exceptions, add err logging
        '********************************************************************************************************

        Dim frmEnterEv As New frmEnterEv()
        Dim UserEv As DbSetup.UserDefinedEventLog

        frmEnterEv.ShowDialog()
        ' Any result other than Cancel saves the event.
        If frmEnterEv.DialogResult <> DialogResult.Cancel Then
            UserEv = New DbSetup.UserDefinedEventLog()
            UserEv.Comments = frmEnterEv.EventDescription
            frmEnterEv.Dispose()
            frmEnterEv = Nothing
            ' The timestamp is taken after the dialog closes, not when it opened.
            UserEv.TimeStamp = Now
            ' With no global object, the event is stored under "Unknown".
            If Not moGV Is Nothing Then                           'GV object may not be instantiated 
                UserEv.UserName = moGV.UserName
            Else
                UserEv.UserName = "Unknown"
            End If
            ' The same TimeStamp is passed on, so the line drawn on the graph matches the stored
            ' record.
            moDB.AddDb(UserEv, msDBName, "UserDefinedEventLog")

            AddEventDataLog(UserEv.TimeStamp)               'Draw vertical line on graph at User Event TimeStamp

            ReadUserEvents()
        Else
            frmEnterEv.Dispose()
        End If
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim memwidth As Integer
        Dim memHeight As Integer
        Dim memtop As Point
        Dim memgrahics As Graphics
        Dim memsize As Size

        ' The capture runs from 16 pixels above the graph down to the bottom of txtViewStart,
        ' across the full client width. With picGraph.Top 40 and that bottom at 420, the height is
        ' 420 - 24 + 1 = 397.
        memHeight = Me.picGraph.Top - 16
        memwidth = Me.txtViewStart.Top + Me.txtViewStart.Height
        memtop = New Point(0, memHeight)
        memtop = Me.PointToScreen(memtop)
        memgrahics = Me.CreateGraphics()
        memsize = New Size(ClientSize.Width, memwidth - memHeight + 1)
        If Not memImage Is Nothing Then memImage.Dispose()
        memImage = New Bitmap(ClientSize.Width, memwidth - memHeight + 1, memgrahics)
        memgrahics.Dispose()
        ' CopyFromScreen copies screen pixels, so anything lying over the form at that spot ends
        ' up in the image.
        Using imgGraphics As Graphics = Graphics.FromImage(memImage)
            imgGraphics.CopyFromScreen(memtop.X, memtop.Y, 0, 0, memsize)
        End Using
        My.Computer.Clipboard.SetImage(memImage)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim memwidth As Integer
        Dim memHeight As Integer
        Dim memtop As Point
        Dim memgrahics As Graphics
        Dim memsize As Size

        memHeight = Me.picGraph.Top - 16
        memwidth = Me.txtViewStart.Top + Me.txtViewStart.Height
        memtop = New Point(0, memHeight)
        memtop = Me.PointToScreen(memtop)
        memgrahics = Me.CreateGraphics()
        memsize = New Size(ClientSize.Width, memwidth - memHeight + 1)
        ' memImage is kept in a field because PD_PrintPage reads it while printing.
        memImage = New Bitmap(ClientSize.Width, memwidth - memHeight + 1, memgrahics)
        memgrahics.Dispose()
        Using imgGraphics As Graphics = Graphics.FromImage(memImage)
            imgGraphics.CopyFromScreen(memtop.X, memtop.Y, 0, 0, memsize)
        End Using

        PD = New System.Drawing.Printing.PrintDocument()
        PPD = New PrintDialog()
        PPD.Document = PD
        PPD.UseEXDialog = True

        If PPD.ShowDialog = DialogResult.OK Then
            PD.Print()
        End If
        ' PD is disposed whether or not the user printed, and a new one is made on each click.
        PD.Dispose()
        memImage.Dispose()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class

Friend Module VersionTracking
    Public RevisionString As String = "TrendView Release 1.0.0.13, December 29, 2015"
End Module
