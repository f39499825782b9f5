' Loads, edits, saves, prints and copies a synoptic view made of lines and elements. Text in the
' "NBS Synoptic Form|#" format, from a template file or the clipboard, is parsed into lines and
' elements. Each of these is saved to the database, selected and shown with sizers. Template saves
' write the string from SaveSynopticViewToString back to a file. A 500 ms timer reads the
' configuration once when flagged, refreshes the elapsed-time label, and copies loop status rows
' onto elements by LoopID. Print and copy both capture the client area between the tool strip and
' the status strip into the shared memImage bitmap, which the print page handler then draws.
Option Strict Off
Option Explicit On
Imports System.Math
Imports NbsEventLogger
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class frmSynoptic
    Inherits System.Windows.Forms.Form

#Region " Syn variables "

    ''' <summary>
    ''' Full path of the template last opened or saved through Save As; mnuSaveTmp writes back to
    ''' this path, and does nothing while it is empty.
    ''' </summary>
    Private msTemplateName As String
    ''' <summary>
    ''' Status rows read on every fourth timer tick; each row needs LoopID, PV, SP, Output, Mode and
    ''' Units columns, and it is matched to elements by LoopID.
    ''' </summary>
    Private moStatus As DataTable

    ''' <summary>
    ''' One-shot flag: the next timer tick clears it and then reads the configuration, sets the
    ''' title and raises the status panel.
    ''' </summary>
    Private mbReadCfg As Boolean
    ''' <summary>
    ''' Cycles 0,1,2,3 on each tick. With the 500 ms interval, the elapsed-time label updates about
    ''' once a second (counts 0 and 2), and status values update about every two seconds (count 0).
    ''' </summary>
    Private miTimerCount As Integer

    ''' <summary>
    ''' Form point for the next paste, set by a right click on the form. When it is set, a single
    ''' pasted element is moved there.
    ''' </summary>
    Private moPastePoint As Object

    ''' <summary>
    ''' Last captured client-area image. btnPrint and btnCopy fill it, and PD_PrintPage draws it, so
    ''' it must be captured before Print is called.
    ''' </summary>
    Dim memImage As Bitmap
    Dim PPD As PrintDialog

#End Region

    Public Delegate Sub FormRenamedEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Delegate Sub ParentNotifyEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)


    'Creates a set of synoptic data items from a string
    Private Sub LoadSynopticFromString(ByVal SynString As String, Optional ByVal PosOverride As Object = Nothing)
        ' Parses a "#"-separated list of records after the 19-character header; each record is a
        ' "|"-separated field list whose first field is "Line" or an element name. Example: "NBS
        ' Synoptic Form|#Line|10|20|30|40|2|0|Red|#" adds one red line from (10,20) to (30,40)
        ' with width 2.
        Dim sCheck As String
        Dim strSeg As String
        Dim NewElement As SynElement
        Dim FirstElement As SynElement
        Dim NewLine As clsLine
        ' NewP1 and NewP2 live outside the loop, so an empty coordinate field takes the value from
        ' the previous line record, or 0 for the first one.
        Dim NewP1 As System.Drawing.Point
        Dim NewP2 As System.Drawing.Point
        Dim ipos As Integer
        Dim iCount As Integer

        iCount = 0

        Try
            ' Text shorter than 19 characters, or with any other header, is ignored without a
            ' message.
            sCheck = Microsoft.VisualBasic.Left(SynString, 19)
            If sCheck <> "NBS Synoptic Form|#" Then
                Exit Sub
            End If

            'Strip off header fields...
            SynString = Microsoft.VisualBasic.Right(SynString, Len(SynString) - 19)
            ' The loop ends when the text runs out or a record is not followed by "#". A "#" in
            ' first position (an empty record) or no "#" at all clears the rest, so trailing text
            ' without a closing "#" is dropped.
            Do Until Not (SynString <> "")
                'Get next # pos
                ipos = InStr(SynString, "#")
                If ipos > 1 Then
                    strSeg = Microsoft.VisualBasic.Left(SynString, ipos - 1)
                    SynString = Microsoft.VisualBasic.Right(SynString, Len(SynString) - ipos)
                    'Parse it out to what to do
                    sCheck = GetNextStringSegment(strSeg)
                    ' Line fields in order: X1, Y1, X2, Y2, width, end style, color name. Empty
                    ' fields keep the clsLine defaults, apart from the points noted above.
                    If sCheck = "Line" Then
                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewP1.X = CInt(sCheck)
                        End If
                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewP1.Y = CInt(sCheck)
                        End If
                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewP2.X = CInt(sCheck)
                        End If
                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewP2.Y = CInt(sCheck)
                        End If
                        NewLine = New clsLine(NewP1, NewP2)
                        colLines.AddNewLine(NewLine)
                        ' iCount counts lines as well as elements, so the paste position below is
                        ' only applied when the whole text holds a single record.
                        iCount += 1

                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewLine.Width = CInt(sCheck)
                        End If
                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewLine.EndStyle = CInt(sCheck)
                        End If
                        sCheck = GetNextStringSegment(strSeg)
                        If sCheck <> "" Then
                            NewLine.Color = Color.FromName(sCheck)
                        End If

                        ' Each loaded item is left selected with sizers shown, so a paste or
                        ' template load can be moved or deleted as one group straight away.
                        NewLine.Selected = True
                        NewLine.ShowSizers()
                        SaveSynopticLineToDB(NewLine)

                        NewLine = Nothing
                    Else
                        ' Any other first field is taken as an element type name. When
                        ' AddNewElement returns Nothing, the record's fields are skipped but it is
                        ' still counted.
                        NewElement = colSynCtrl.AddNewElement(sCheck)
                        iCount += 1
                        ' FirstElement is only set when the very first record is an element; a
                        ' leading line leaves it Nothing and blocks the position override.
                        If iCount = 1 Then
                            FirstElement = NewElement
                        End If
                        If Not (NewElement Is Nothing) Then
                            ' Element fields in order: loop ID, parameter, display format, left,
                            ' top, width, height, display high, display low, color name. A
                            ' non-numeric loop ID keeps the default and skips the alias lookup.
                            sCheck = GetNextStringSegment(strSeg)
                            If IsNumeric(sCheck) Then
                                NewElement.LoopID = CInt(sCheck)
                                'Get alias name... 
                                NewElement.LpName = GetAliasName(NewElement.LoopID)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.Param = sCheck
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.DispFormat = sCheck
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.Left = CInt(sCheck)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.Top = CInt(sCheck)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.Width = CInt(sCheck)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.Height = CInt(sCheck)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.DispHigh = CSng(sCheck)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.DispLow = CSng(sCheck)
                            End If
                            sCheck = GetNextStringSegment(strSeg)
                            If sCheck <> "" Then
                                NewElement.Color = Color.FromName(sCheck)
                            End If

                            ' The element is saved before it is brought forward and selected, with
                            ' the values read so far; a position override below saves it again.
                            SaveSynopticElementToDB(NewElement)
                            NewElement.BringToFront()
                            NewElement.Selected = True
                            NewElement.ShowSizers()

                            NewElement = Nothing
                        End If
                    End If
                Else
                    SynString = ""
                End If
            Loop

            ' Only a single pasted element moves to the right-click point. Example: one element
            ' stored at (40,60) and pasted with PosOverride (200,150) ends at Left 200, Top 150
            ' and is saved again.
            If iCount = 1 And Not PosOverride Is Nothing And Not FirstElement Is Nothing Then
                ' PosOverride comes in as Object; with Option Strict Off it is converted back to a
                ' Point here.
                Dim pt As System.Drawing.Point = PosOverride
                FirstElement.Left = pt.X
                FirstElement.Top = pt.Y
                SaveSynopticElementToDB(FirstElement)
            End If
            FirstElement = Nothing

            Me.Refresh()
        Catch ex As Exception
            MsgBox("Error in frmSynoptic.LoadSynopticFromString - " & ex.ToString)
        End Try
    End Sub

    'Get next segment
    Private Function GetNextStringSegment(ByRef InpStr As String) As String
        ' Takes the text before the first "|" and removes it and the separator from InpStr through
        ' ByRef, so repeated calls walk a record field by field.
        Dim iPos As Integer
        Dim strSeg As String
        Dim CharSeparator As String = "|"

        strSeg = ""
        Try
            If InpStr <> "" Then
                iPos = InStr(InpStr, CharSeparator)
                ' A field must be followed by "|". A last field with no trailing "|" returns "".
                ' An empty field (iPos = 1) also returns "" and is consumed, so later calls read
                ' the fields after it. Example: "A|B|" yields "A", "B", then
                ' "".
                If iPos > 0 Then  'There's a segment (and therefore a separator) remaining.
                    strSeg = Microsoft.VisualBasic.Left(InpStr, iPos - 1)
                    InpStr = Microsoft.VisualBasic.Right(InpStr, Len(InpStr) - iPos)
                End If
            End If
            Return strSeg
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.EventError, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmSynoptic.GetNextStringSegment- " & ex.ToString)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The element menu and the line menu both send copy and cut to the same CopyToClipboard and
    ''' CutToClipboard routines.
    ''' </summary>
    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click 'SYView
        CopyToClipboard()
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click 'SYView
        CutToClipboard()
    End Sub


    Private Sub LineCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineCopyToolStripMenuItem.Click
        CopyToClipboard()
    End Sub

    Private Sub LineCutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineCutToolStripMenuItem.Click
        CutToClipboard()
    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        PasteFromClipboard()
    End Sub

    ''' <summary>
    ''' Runs the view's periodic work; any exception is only logged, so the rest of that tick is
    ''' skipped and the next tick tries again.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim iloopid As Integer
        Dim drstat As DataRow
        Dim lDiffSec As Long
        Dim lDiffMin As Long
        Dim lDiffHr As Long
        Dim lDiffEFT As Single
        Dim SynItem As SynElement

        ' The interval is reset to 500 ms on every tick, whatever the designer set, and the
        ' count-based timing below depends on it.
        Timer1.Interval = 500
        If mbReadCfg Then
            mbReadCfg = False
            ReadSynopticConfig()
            SetFormTitle()
            pnlStatus.BringToFront()
        End If
        Try
            miTimerCount += 1
            If miTimerCount > 3 Then
                miTimerCount = 0
            End If
            ' Elapsed time is shown only for "Batch" databases. The start time is fetched again
            ' each time, so an EFT reset shows on the next update.
            If (miTimerCount = 0 Or miTimerCount = 2) AndAlso msDBType = "Batch" Then

                If mbBatchEnded = True Then
                    lblEFT.Text = "EFT:  Batch Ended"
                Else
                    mdBatchStartTime = GetLastEFTReset()
                    ' Example: 3725 seconds gives 62 minutes and 5 seconds, then 1 hour and 2
                    ' minutes, so the label reads "EFT:  1:02:05".
                    If mbDecHrs = False Then
                        lDiffSec = DateDiff(DateInterval.Second, mdBatchStartTime, Date.Now)
                        lDiffMin = lDiffSec \ 60
                        lDiffSec = lDiffSec Mod 60
                        lDiffHr = lDiffMin \ 60
                        lDiffMin = lDiffMin Mod 60
                        lblEFT.Text = "EFT:  " & Format(lDiffHr, "###0") & ":" & Format(lDiffMin, "00") & ":" & Format(lDiffSec, "00")
                    Else
                        ' Decimal hours: 3725 / 3600 = 1.0347..., which the "###0.000" format
                        ' shows as "1.035".
                        lDiffEFT = CSng(DateDiff(DateInterval.Second, mdBatchStartTime, Date.Now) / 3600)
                        lblEFT.Text = "EFT:  " & Format(lDiffEFT, "###0.000")
                    End If
                End If

            End If

            If miTimerCount = 0 And msDBType = "Batch" Then
                'Get status info
                For Each SynItem In colSynCtrl
                    iloopid = SynItem.LoopID
                    If Not moStatus Is Nothing Then
                        ' For each element, the status rows are scanned until the first row with
                        ' the same LoopID; Exit For leaves only this inner scan. Elements with no
                        ' matching row keep their old values.
                        For Each drstat In moStatus.Rows
                            'Find the loop id
                            If drstat("LoopID") = iloopid Then
                                ' A value that CSng cannot convert throws here; the catch logs it,
                                ' and the elements after it are not updated on this tick.
                                SynItem.PV = CSng(drstat("PV"))
                                SynItem.SP = CSng(drstat("SP"))
                                SynItem.OU = CSng(drstat("Output"))
                                SynItem.Mode = drstat("Mode").ToString()
                                SynItem.Units = drstat("Units").ToString()
                                SynItem.UpdateElement()
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.EventError, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmSynoptic.Timer1Tick- " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub mnuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        SynElementPropDialog()
    End Sub

    ''' <summary>
    ''' Edits the first selected element, either through its own custom dialog or through frmSetup
    ''' filled from its values. The frmSetup result is then written to every selected element.
    ''' </summary>
    Private Sub SynElementPropDialog()
        Dim fSet As frmSetup
        Dim drfill As DataRow
        Dim SynItem As SynElement
        Dim iRes As Boolean
        Try
            fSet = New frmSetup(moErrLog)
            'If there are no elements, get out.
            If colSynCtrl.Count = 0 Then
                Exit Sub
            End If

            fSet.Text = "Synoptic Element Properties"
            If Not moLpTbl Is Nothing Then
                moLpTbl.Clear()
            End If
            ' The loop table is cleared and read again on each call, from the batch database by
            ' name or from the recipe database by recipe ID, so the dialog lists the current loop
            ' aliases.
            If msDBType = "Batch" Then
                moDB.GetDb(False, moLpTbl, msDBName, "Loops")
            Else
                moDB.GetDb(CDec(miRecipeID), moLpTbl, "RecipeDatabase", "Loops")
            End If

            If Not moLpTbl Is Nothing Then
                For Each drfill In moLpTbl.Rows
                    fSet.AddLoopsItem(CStr(drfill("AliasName")))
                Next
            End If

            For Each SynItem In colSynCtrl
                If SynItem.Selected = True Then
                    SynItem.Refresh()
                    ' Only the first selected element is examined (Exit For below). An element
                    ' with a custom dialog shows and saves its own dialog, and frmSetup is never
                    ' shown.
                    iRes = SynItem.CustomPropertyDialog
                    If iRes = True Then
                        SynItem.DoCustomPropertyDialog()
                        SaveSynopticElementToDB(SynItem)
                    Else

                        'Put in the values from the synopticelement
                        fSet.Color = SynItem.Color
                        ' LoopStatus and BarGauge elements hide the parameter and color choices,
                        ' and only BarGauge shows the min/max fields.
                        If SynItem.CtrlName = "LoopStatus" Or SynItem.CtrlName = "BarGauge" Then
                            fSet.cmbColor.Enabled = False
                            fSet.ShowParamOptions = False
                            fSet.ShowColor = False
                        End If
                        If SynItem.CtrlName = "BarGauge" Then
                            fSet.ShowMinMax = True
                        Else
                            fSet.ShowMinMax = False
                        End If
                        fSet.Format = SynItem.DispFormat
                        fSet.Max = SynItem.DispHigh
                        fSet.Min = SynItem.DispLow
                        fSet.Param = SynItem.Param
                        fSet.LoopName = SynItem.LpName
                    End If
                    SynItem.Refresh()
                    Exit For
                End If
            Next
            ' iRes stays False when no element is selected, so frmSetup still opens with its own
            ' defaults, and its result is applied to no element.
            If Not iRes Then
                fSet.ShowDialog()
                If fSet.Cancel = True Then
                    Exit Sub
                End If
                'Selected element is changeable!
                For Each SynItem In colSynCtrl
                    If SynItem.Selected = True Then
                        SynItem.Color = fSet.Color
                        SynItem.Param = fSet.Param
                        SynItem.DispHigh = fSet.Max
                        SynItem.DispLow = fSet.Min
                        SynItem.DispFormat = fSet.Format
                        SynItem.LpName = fSet.LoopName

                        ' The loop name "none" unlinks the element with LoopID -1. Any other name
                        ' is looked up by alias, and when no row matches, the old LoopID is kept
                        ' even though LpName changed.
                        If fSet.LoopName = "none" Then
                            SynItem.LoopID = -1
                        Else
                            If Not moLpTbl Is Nothing Then
                                For Each drfill In moLpTbl.Rows
                                    If drfill("AliasName") = SynItem.LpName Then
                                        SynItem.LoopID = CInt(drfill("LoopID"))
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        SynItem.Refresh()
                        SaveSynopticElementToDB(SynItem)
                    End If
                Next
            End If

            Refresh()
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.EventError, NbsEventLogger.NBSEventLogger.LogTargets.File, "Error in frmSynoptic - SynElement Properties - " & ex.ToString)
            End If
        Finally
            If Not fSet Is Nothing Then
                fSet.Dispose()
            End If
        End Try
    End Sub

    Private Sub btnPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPicture.Click

        ToolBarButtonHandler(sender)

    End Sub

    ''' <summary>
    ''' Z-order changes apply to every selected element, unlike the properties dialog, which reads
    ''' only the first one.
    ''' </summary>
    Private Sub mnuToBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToBack.Click

        Dim SynItem As SynElement

        For Each SynItem In colSynCtrl
            If SynItem.Selected = True Then
                SynItem.MoveToBack()
            End If
        Next

    End Sub

    Private Sub mnuToFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToFront.Click

        Dim SynItem As SynElement

        For Each SynItem In colSynCtrl
            If SynItem.Selected = True Then
                SynItem.MoveToFront()
            End If
        Next

    End Sub


    ''' <summary>
    ''' Keeps the status panel full width and right-aligns the buttons from Save leftward with
    ''' 20-pixel gaps. Example: a form 800 wide with a 75-wide Print button puts Save at 650 and
    ''' Print at 555.
    ''' </summary>
    Private Sub frmSynoptic_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize 'SYView
        pnlStatus.Left = 0
        pnlStatus.Width = Me.ClientRectangle.Width

        ' Me.Width is the outer width, border included, so the 150-pixel offset is measured from
        ' the window edge, not from the client area.
        btnSave.Left = Me.Width - 150
        btnPrint.Left = btnSave.Left - btnPrint.Width - 20
        btnCopy.Left = btnPrint.Left - btnCopy.Width - 20

        pnlStatus.BringToFront()
    End Sub


    ''' <summary>
    ''' Drops the template menu just below the toolbar, at client point (2,30) turned into screen
    ''' coordinates.
    ''' </summary>
    Private Sub btnTmplt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTmplt.Click
        Dim ptScreen As System.Drawing.Point
        ptScreen = New Point
        ptScreen.X = 2
        ptScreen.Y = 30
        ptScreen = Me.PointToScreen(ptScreen)
        mnuTemplate.Show(ptScreen)
    End Sub

    ''' <summary>
    ''' Writes the whole view as template text. An empty result writes no file and leaves the
    ''' remembered template name unchanged.
    ''' </summary>
    Private Sub mnuSaveTmpAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveTmpAs.Click
        Dim dlg As New SaveFileDialog()
        Dim sData As String
        Dim outFile As System.IO.StreamWriter

        dlg.DefaultExt = ".stp"
        dlg.Title = "Save Synoptic Template File"
        dlg.Filter = "Synoptic template files (*.stp)|*.stp"
        dlg.FilterIndex = 1
        dlg.RestoreDirectory = True
        dlg.InitialDirectory = Application.StartupPath
        If dlg.ShowDialog() = DialogResult.OK Then
            'make a string
            sData = SaveSynopticViewToString(True)
            If sData <> "" Then
                outFile = New System.IO.StreamWriter(dlg.FileName)
                outFile.Write(sData)
                outFile.Close()
                msTemplateName = dlg.FileName
                mnuSaveTmp.Enabled = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' The current items go through DeleteSelectedControls and DeleteSelectedLines before the file
    ''' is parsed. The load passes no paste point, so elements keep the positions stored in the
    ''' file.
    ''' </summary>
    Private Sub mnuOpenTmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenTmp.Click
        Dim dlg As New OpenFileDialog()
        Dim sData As String
        Dim inFile As System.IO.StreamReader

        dlg.InitialDirectory = Application.StartupPath
        dlg.Filter = "Synoptic template files (*.stp)|*.stp"
        dlg.FilterIndex = 1
        dlg.RestoreDirectory = True

        If dlg.ShowDialog() = DialogResult.OK Then
            'Load the file into a string and then deal with it
            DeleteSelectedControls(True)
            DeleteSelectedLines(True)
            inFile = New System.IO.StreamReader(dlg.FileName)
            sData = inFile.ReadToEnd()
            inFile.Close()
            LoadSynopticFromString(sData, Nothing)
            ResetSizeMode()
            ' The name is remembered even when the file lacks the header and nothing loaded, so a
            ' later Save writes the current view over that file.
            msTemplateName = dlg.FileName
            mnuSaveTmp.Enabled = True
            pnlStatus.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Overwrites the last opened or saved template file, with no dialog.
    ''' </summary>
    Private Sub mnuSaveTmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveTmp.Click
        Dim sData As String
        Dim outFile As System.IO.StreamWriter
        If msTemplateName <> "" Then
            'make a string
            sData = SaveSynopticViewToString(True)
            If sData <> "" Then
                outFile = New System.IO.StreamWriter(msTemplateName)
                outFile.Write(sData)
                outFile.Close()
            End If

        End If
    End Sub


    ''' <summary>
    ''' Holds two points; it is used for a line segment and for a box whose X2 and Y2 are exclusive
    ''' bounds.
    ''' </summary>
    Private Class LineSeg
        Public X1 As Integer
        Public Y1 As Integer
        Public X2 As Integer
        Public Y2 As Integer
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Walks the segment one X step at a time, works out Y from the slope, and records the first
    ''' and last points inside the box as offsets from the box's top-left. All four values stay -1
    ''' when no point falls inside.
    ''' </summary>
    Private Function GetIntersectionRect(ByVal L As LineSeg, ByVal CtlR As LineSeg) As LineSeg
        Dim TestR As LineSeg = New LineSeg
        Dim i As Integer, iY As Integer, m As Single
        Dim iStep As Object
        TestR.X1 = -1
        TestR.Y1 = -1
        TestR.X2 = -1
        TestR.Y2 = -1
        'For simplicity, we'll just use x as an independent variable
        If L.X2 >= L.X1 Then
            iStep = 1
        Else
            iStep = -1
        End If
        ' A vertical segment gets slope 0, and the loop runs once, so only its starting point
        ' (X1,Y1) is tested.
        If L.X1 = L.X2 Then
            m = 0
        Else
            m = (L.Y2 - L.Y1) / (L.X2 - L.X1)
        End If
        For i = L.X1 To L.X2 Step iStep
            'Get the slope of the line... and rescale to box offset as necessary
            iY = CInt((i - L.X1) * m) + L.Y1
            If i >= CtlR.X1 And i < CtlR.X2 And iY >= CtlR.Y1 And iY < CtlR.Y2 Then
                'This is, by definition, if the loop starts at 0, the "left" end
                If TestR.X1 < 0 Then
                    TestR.X1 = i - CtlR.X1
                    TestR.Y1 = iY - CtlR.Y1
                End If
                TestR.X2 = i - CtlR.X1
                TestR.Y2 = iY - CtlR.Y1
            End If
        Next
        Return TestR
    End Function


    ''' <summary>
    ''' Prints the form title at (75,75) and the captured image below it at (75,100), in page units,
    ''' all on one page.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage

        Dim brush1 As System.Drawing.Brush
        brush1 = New SolidBrush(System.Drawing.Color.Black)
        Dim NewFont As Font = New Font("Arial", 8, System.Drawing.FontStyle.Bold)
        e.Graphics.DrawString(Me.Text, NewFont, brush1, 75, 75)

        e.Graphics.DrawImage(memImage, 75, 100)
        NewFont.Dispose()
        brush1.Dispose()
    End Sub


    ''' <summary>
    ''' Pastes clipboard text, at the right-click point if one is set. The point is cleared after
    ''' each paste, so the next paste uses stored positions. Text without the synoptic header adds
    ''' nothing.
    ''' </summary>
    Private Sub mnuFormPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormPaste.Click
        Dim sCheck As String
        Try
            sCheck = System.Windows.Forms.Clipboard.GetText()
            If Not moPastePoint Is Nothing Then
                LoadSynopticFromString(sCheck, moPastePoint)
            Else
                LoadSynopticFromString(sCheck)
            End If
            moPastePoint = Nothing
            Me.Refresh()

        Catch ex As Exception
            MsgBox("Error in frmSynoptic.PasteFromClipboard - " & ex.ToString)
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Captures the visible client area between the tool strip and the status strip from the
    ''' screen, then prints it. Example: a client area of 800x600 with strips 25 and 22 high gives
    ''' an 800x553 image taken from client Y 25.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Dim MyPoint As New Point(0, ToolStrip1.Height)
        Dim ptScreen As System.Drawing.Point
        ptScreen = Me.PointToScreen(MyPoint)

        Dim g As Graphics = Me.CreateGraphics()
        Dim ScrnSize As Size = New Drawing.Size(Me.ClientSize.Width, Me.ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height)

        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height, g)
        g.Dispose()

        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        ' CopyFromScreen copies the screen pixels, so whatever covers the form at that moment is
        ' captured as well.
        memGraphics.CopyFromScreen(ptScreen.X, ptScreen.Y, 0, 0, ScrnSize)
        memGraphics.Dispose()

        ' PD is wired through Handles, so assigning a new PrintDocument here makes its PrintPage
        ' event call PD_PrintPage.
        PD = New System.Drawing.Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD
        'Get the dialog
        PPD.UseEXDialog = True
        If PPD.ShowDialog() = DialogResult.OK Then
            PD.Print()
        End If
        PD.Dispose()
        memImage.Dispose()
    End Sub

    ''' <summary>
    ''' Takes the same screen capture as printing and places it on the clipboard. The bitmap is kept
    ''' in memImage, and the previous one is disposed first.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim g As Graphics
        Dim ptScreen As System.Drawing.Point

        Dim MyPoint As New Point(0, ToolStrip1.Height)
        Dim ScrnSize As Size = New Drawing.Size(Me.ClientSize.Width, Me.ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height)

        ptScreen = Me.PointToScreen(MyPoint)

        g = Me.CreateGraphics()

        If Not memImage Is Nothing Then
            memImage.Dispose()
        End If
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height, g)
        g.Dispose()

        Dim memGraphics As Graphics = Graphics.FromImage(memImage)
        memGraphics.CopyFromScreen(ptScreen.X, ptScreen.Y, 0, 0, ScrnSize)
        memGraphics.Dispose()
        My.Computer.Clipboard.SetImage(memImage)


    End Sub
End Class
