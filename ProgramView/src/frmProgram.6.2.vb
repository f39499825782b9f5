Imports System.Math
Imports DbSetup
Imports QuavovexEventLogger.QUAVOVEXEventLogger

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    'Database name of management database to write configuration to
    'Flag to specify whether to write to batch database (defined by msDBName) 
    'or recipe database
    'Reference to the event logger 
    'Locked (Cannot be modified)
    '=True if we are in read only mode.  Cannot modify program
    'Have we stopped the batch or is it still running?
    'Use decimal hours for efts?

    'Reference to the database control that we will use to write preference values.

    '=True if a link is being drawn
    '=True if we are resizing link Sizers
    'Starting and end points of Link being drawn
    'RecordID of the program element that started the link being drawn.
    '=True if shift key is pressed down
    'Time batch starts
    '=True if we should reload the program elements.

    'A count used to determine how often to update the efts and to check
    'PID programs.

#End Region

#Region "Program and Link Collections"
    'Deletes the link and all forward links.
    Private Sub DeleteForwardLinks(ByVal link As clsLink)
        Dim NextLink As clsLink
        Dim PControl As ProgControl

        Dim nextid As Integer = link.OutputID
        Dim nextIndx As Integer = link.OutIndex

        ' Walks downstream from the given link; the loop ends when nextid no longer names a link,
        ' leaving it at 0 (exit link) or at the element the chain feeds.
        Do 'delete all forward links
            NextLink = colLinks(nextid)
            If Not NextLink Is Nothing Then
                ' Read the next id and input slot before this link is removed and disposed.
                nextid = NextLink.OutputID
                nextIndx = NextLink.OutIndex

                DeleteProgramElement(NextLink.RecordID)
                colLinks.Remove(NextLink.RecordID)
                NextLink.Dispose()
            End If
        Loop While Not NextLink Is Nothing

        ' nextIndx is now the OutIndex of the last link, the element input slot the chain
        ' occupied. If the given link feeds an element directly, these are its own OutputID and
        ' OutIndex.
        If nextid > 0 Then
            'Erase control so that we can attach a new link in the future.
            PControl = colProgCtrl(nextid)
            If Not PControl Is Nothing Then
                PControl.InLink(nextIndx) = 0
                SaveProgramElementToDB(PControl)
            End If

        End If

        'Now delete this link
        DeleteProgramElement(link.RecordID)
        ' The given link goes last, after everything downstream of it.
        colLinks.Remove(link.RecordID)
        link.Dispose()
    End Sub

    ''' <summary>Deletes the program element record from the database.</summary>    
    ''' <param name="RecordID">RecordID of program element to be deleted.</param>
    Private Sub DeleteProgramElement(ByVal RecordID As Integer)
        Dim Program As Program

        ' RecordID 0 or less means the element was never saved.
        If (moDB Is Nothing) OrElse (RecordID <= 0) Then Exit Sub

        Try
            Program = New Program
            Program.RecordID = RecordID
            If (msDBType = "Batch") Then
                moDB.DeleteDb(Program, msDBName, "Program")
            Else
                moDB.DeleteDb(Program, "RecipeDatabase", "Program")
            End If
            ' Runs once per deleted record, so deleting a chain updates the syntax once per link.
            UpdateProgramSyntax()

        Catch ex As Exception
            ' Errors are shown and logged but not passed on; callers still remove the item from
            ' memory.
            MsgBox(ex.ToString & " - " & ex.StackTrace)
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(LogType.Errors, LogTargets.File, _
                    "Error in frmProgram.DeleteProgramElement - " & ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>Enables movement of program element when a single left mouse
    ''' click is performed on program element in move mode.</summary>
    ''' <param name="Ctrl">Program element control to be modified.</param>    
    Private Sub SetSizeMode(ByVal Ctrl As ProgControl)
        If Ctrl Is Nothing Then Exit Sub
        Try
            Ctrl.ShowSizers()
            Ctrl.Selected = True
            Ctrl.Cursor = Cursors.SizeAll
            Refresh()
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(LogType.Errors, LogTargets.File, _
                    "Error in frmProgram.SetSizeMode - " & ex.ToString)
            End If
        End Try
    End Sub

#End Region
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Reset on every tick, so only the first tick uses the designer interval; after that ticks
        ' are 500 ms.
        Timer1.Interval = 500

        'Read config if we have saved new config to the database.
        If mbReadCfg Then
            mbReadCfg = False
            ReadProgramConfig()
        End If

        Try
            miTimerCount += 1
            ' The count runs 1, 2, 3, 0; showing on 0 and 2 gives one update per two 500 ms ticks,
            ' i.e. every second.
            If miTimerCount > 3 Then miTimerCount = 0

            'Display EFT every second
            If miTimerCount = 0 Or miTimerCount = 2 Then
                If msDBType = "Batch" Then
                    If mbBatchEnded Then
                        EftLabel.Text = "EFT:  Batch Ended"
                    Else
                        Dim DiffInSeconds As Long
                        Dim DiffInMinutes As Long
                        Dim DiffInHours As Long
                        Dim HoursEFT As Single

                        ' Re-read on every update so an EFT reset made elsewhere shows within a
                        ' second.
                        mdBatchStartTime = GetLastEFTReset()

                        If Not mbDecEFT Then
                            DiffInSeconds = DateDiff(DateInterval.Second, mdBatchStartTime, DateTime.Now)
                            ' Example: 90061 s gives 1501 min and 1 s, then 25 h and 1 min, shown
                            ' as "25:01:01"; hours do not wrap at 24.
                            DiffInMinutes = DiffInSeconds \ 60
                            DiffInSeconds = DiffInSeconds Mod 60
                            DiffInHours = DiffInMinutes \ 60
                            DiffInMinutes = DiffInMinutes Mod 60
                            EftLabel.Text = "EFT:  " & Format(DiffInHours, "###0") & ":" & Format(DiffInMinutes, "00") & ":" & Format(DiffInSeconds, "00")
                        Else
                            '	 Current EFT in decimal hours (three decimal places)    
                            DiffInSeconds = DateDiff(DateInterval.Second, mdBatchStartTime, DateTime.Now)
                            ' / divides as floating point; 5400 s gives 1.500 and 3725 s gives
                            ' 1.035.
                            HoursEFT = DiffInSeconds / 3600
                            EftLabel.Text = "EFT:  " & Format(HoursEFT, "###0.000")
                        End If
                        '****  Enter Err Report	
                        UpdateErrorReport()
                        '****  End Enter Err Report
                    End If
                End If
            End If
            
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(LogType.Errors, LogTargets.File, _
                    "Error in frmProgram.Timer1Tick- " & ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmProgram_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Shift Then mbShift = True
    End Sub

    Private Sub frmProgram_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Any key release clears the flag, not only Shift.
        mbShift = False
        ' Deletion happens on key release and obeys the read-only and locked checks in
        ' DeleteSelectedItems.
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then DeleteSelectedItems()
    End Sub

    Private Sub frmProgram_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim lnk As clsLink

        For Each lnk In colLinks.Items
            ' Exit links are gray; a link feeding another link is black only if that chain reaches
            ' an element; a link feeding an element directly is black.
            If lnk.OutputID = 0 Then
                lnk.Color = Color.Gray
                lnk.DrawNoDiag(e.Graphics, True)
            ElseIf Not colLinks(lnk.OutputID) Is Nothing Then
                If IsLinkConnected(colLinks(lnk.OutputID)) Then
                    lnk.Color = Color.Black
                Else
                    lnk.Color = Color.Gray
                End If
                lnk.DrawNoDiag(e.Graphics, False)
            Else
                lnk.Color = Color.Black
                lnk.DrawNoDiag(e.Graphics, True)
            End If
        Next
    End Sub

    ''' <summary>Determines whether the input to the output link has the
    ''' required inputs.</summary>
    ''' <param name="Link">Link whose inputs we are testing.</param>
    Private Function IsLinkConnected(ByVal Link As clsLink) As Boolean
        ' Follows OutputID forward: reaching an element gives True, reaching 0 or an unknown id
        ' gives False.
        If Link.OutputID = 0 Then
            Return False
        ElseIf Not colProgCtrl(Link.OutputID) Is Nothing Then
            Return True
        ElseIf Not colLinks(Link.OutputID) Is Nothing Then
            Return IsLinkConnected(colLinks(Link.OutputID))
        Else
            Return False
        End If
    End Function

    ''' <summary>Starts drawing links. Ensures that link starts from the input
    ''' (top) of a program element or at the end of an existing link.</summary>
    ''' <param name="XPos">Distance from the upper left hand corner of the 
    ''' control to the start of the link.</param>
    ''' <param name="YPos">Distance from the upper left hand corner of the 
    ''' control to the start of the link.</param>
    Private Sub StartLinkDraw(ByVal XPos As Integer, ByVal YPos As Integer)
        Dim PSource As ProgControl
        Dim Lnk As clsLink
        Dim X As Integer, Y As Integer

        For Each PSource In colProgCtrl.Items
            If Not PSource.OutX Is Nothing Then
                X = CInt(PSource.OutX) + PSource.Left
                If Not PSource.OutY Is Nothing Then
                    Y = PSource.OutY + PSource.Top
                    ' 130 is a squared distance, so an output must be hit within about 11.4
                    ' pixels; element outputs are tested before link ends.
                    If (X - XPos) * (X - XPos) + (Y - YPos) * (Y - YPos) < 130 Then
                        mbDrawing = True
                        ' Link points are kept in scrolled form coordinates (client position plus
                        ' scroll value) so they stay valid after scrolling.
                        moLinkStart.X = X + HScrollBar1.Value
                        moLinkStart.Y = Y + VScrollBar1.Value
                        moLinkStop.X = X + HScrollBar1.Value
                        moLinkStop.Y = Y + VScrollBar1.Value

                        ' miLinkStartID holds either an element RecordID or a link RecordID;
                        ' EndLinkDraw tells them apart by looking it up in colLinks.
                        miLinkStartID = PSource.RecordID
                        mbDrawing = True
                        Exit Sub
                    End If
                End If
            End If
        Next

        For Each Lnk In colLinks.Items
            ' Only a free link end (OutputID 0) can start a new link. A Point compared with
            ' Nothing is the (0,0) point, so a link ending at the origin is skipped.
            If Lnk.PStop <> Nothing And Lnk.OutputID = 0 Then
                ' Stored points include the scroll offset; remove it to compare with the mouse
                ' position.
                X = Lnk.PStop.X - HScrollBar1.Value
                Y = Lnk.PStop.Y - VScrollBar1.Value
                If (X - XPos) * (X - XPos) + (Y - YPos) * (Y - YPos) < 130 Then
                    mbDrawing = True
                    moLinkStart.X = X + HScrollBar1.Value
                    moLinkStart.Y = Y + VScrollBar1.Value
                    moLinkStop.X = X + HScrollBar1.Value
                    moLinkStop.Y = Y + VScrollBar1.Value

                    miLinkStartID = Lnk.RecordID
                    mbDrawing = True
                    Exit Sub
                End If
            End If
        Next

        MsgBox("Links must start at outputs of Program Elements or ends of other Links.", , "BioCommand Program Editor")
        mbDrawing = False
    End Sub

    ''' <summary>
    ''' Rubber-band update: the last line is overdrawn in the back colour, then a gray line is drawn
    ''' to the mouse. Nothing drawn here is kept; the next Paint redraws from colLinks.
    ''' </summary>
    Private Sub MoveLinkDraw(ByVal XPos As Integer, ByVal YPos As Integer)
        Dim G As Graphics = CreateGraphics
        Dim MorphPen As New Pen(BackColor)
        Dim PTemp1, PTemp2 As Point
        PTemp1 = Nothing
        PTemp2 = Nothing
        PTemp1.X = moLinkStart.X - HScrollBar1.Value
        PTemp1.Y = moLinkStart.Y - VScrollBar1.Value
        PTemp2.X = moLinkStop.X - HScrollBar1.Value
        PTemp2.Y = moLinkStop.Y - VScrollBar1.Value

        G.DrawLine(MorphPen, PTemp1, PTemp2)
        MorphPen.Color = Color.Gray
        moLinkStop.X = XPos + HScrollBar1.Value
        moLinkStop.Y = YPos + VScrollBar1.Value
        PTemp2.X = XPos
        PTemp2.Y = YPos
        G.DrawLine(MorphPen, PTemp1, PTemp2)
        MorphPen.Dispose()
        G.Dispose()
    End Sub

    ''' <summary>Ends the draw portion of the link. Perform basic error
    ''' checking on user's input.  Create the new link.  Attach the new
    ''' link to the program element the link ends at.</summary>
    ''' <param name="XPos">Horizontal distance from the left most corner
    ''' of the program element (remember effect of forms scrollbar).</param>
    ''' <param name="YPos">Vertical distance from the top of the program
    ''' element.</param>
    Private Sub EndLinkDraw(ByVal XPos As Integer, ByVal YPos As Integer)
        Dim PDest As ProgControl
        Dim i, X, Y As Integer
        Dim Link As clsLink
        Dim PrevLink As clsLink
        Dim Graph As Graphics = CreateGraphics

        For Each PDest In colProgCtrl.Items
            For i = 0 To 3
                If PDest.InX(i) IsNot Nothing Then
                    X = CInt(PDest.InX(i)) + PDest.Left
                    If PDest.InY(i) IsNot Nothing Then
                        Y = PDest.InY(i) + PDest.Top
                        ' 13 * 13 = 169, a 13 pixel hit radius around each input.
                        If (X - XPos) * (X - XPos) + (Y - YPos) * (Y - YPos) < 13 * 13 Then
                            ' An input that already has a link is passed over and the search goes
                            ' on; if no free input is hit the link becomes an exit link below.
                            If PDest.InLink(i) = 0 Then
                                'Error check for circular references
                                If IsCircularReference(PDest, miLinkStartID) Then
                                    MsgBox("This link cannot be added because it would complete a circular reference.", , "BioCommand Program Editor")
                                    mbDrawing = False
                                    Refresh()
                                    Graph.Dispose()
                                    Exit Sub
                                End If

                                'Now add the link
                                moLinkStop.X = X + HScrollBar1.Value
                                moLinkStop.Y = Y + VScrollBar1.Value
                                Link = New clsLink(moLinkStart, moLinkStop)

                                'Attach link to input at which it terminates
                                Link.InputID = miLinkStartID
                                Link.OutputID = PDest.RecordID
                                Link.OutIndex = i
                                Link.Color = Color.Black
                                ' Link.RecordID is needed below for PDest.InLink and
                                ' PrevLink.OutputID, so the link is saved and added before those
                                ' are set.
                                SaveProgramLinkToDB(Link)
                                'Gets recordid
                                colLinks.AddNewLink(Link)
                                Link.DrawNoDiag(Graph, True)

                                'Attach Link to Program Element
                                PDest.InLink(i) = Link.RecordID
                                SaveProgramElementToDB(PDest)

                                ' Attach link to output of previous link
                                PrevLink = colLinks(miLinkStartID)
                                If Not PrevLink Is Nothing Then
                                    PrevLink.OutputID = Link.RecordID
                                    SaveProgramLinkToDB(PrevLink)
                                    ' The upstream chain now reaches an element, so every link
                                    ' back along it is redrawn black.
                                    ChangeLinkColor(Graph, PrevLink, Color.Black)
                                End If

                                mbDrawing = False
                                Graph.Dispose()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next i
        Next

        'If not attached to an input then make this link an exit link!
        moLinkStop.X = XPos + HScrollBar1.Value
        moLinkStop.Y = YPos + VScrollBar1.Value
        Link = New clsLink(moLinkStart, moLinkStop)
        Link.InputID = miLinkStartID
        Link.OutputID = 0
        Link.OutIndex = 0
        SaveProgramLinkToDB(Link)
        Link.Color = Color.Gray
        'Gets recordid
        colLinks.AddNewLink(Link)
        Link.DrawNoDiag(Graph, True)

        ' Attach link to output of previous link
        PrevLink = colLinks(miLinkStartID)
        If Not PrevLink Is Nothing Then
            PrevLink.OutputID = Link.RecordID
            SaveProgramLinkToDB(PrevLink)
            ChangeLinkColor(Graph, PrevLink, Color.Gray)
        End If

        mbDrawing = False
        Graph.Dispose()
    End Sub

    ''' <summary>
    ''' Redraws the link in the new colour, then follows InputID back through earlier links; the
    ''' recursion stops at the first InputID that is not a link, the source element or 0.
    ''' </summary>
    Private Sub ChangeLinkColor(ByVal G As Graphics, ByVal Link As clsLink, ByVal Color As Color)
        Dim PrevLink As clsLink

        ' Drawing in the back colour erases the old line before the new colour is drawn.
        Link.Color = BackColor
        Link.DrawNoDiag(G, True)
        Link.Color = Color
        Link.DrawNoDiag(G, False)
        PrevLink = colLinks(Link.InputID)
        If Not PrevLink Is Nothing Then
            ChangeLinkColor(G, PrevLink, Color)
        End If
    End Sub

    ''' <summary>
    ''' Moves link ends to follow a moved element: each linked input (slots 0 to 3) moves the end of
    ''' its link, and every link whose InputID is this element moves its start. Save = True also
    ''' writes each moved link.
    ''' </summary>
    Private Sub MoveAttachedLinks(ByVal ctrl As ProgControl, Optional ByVal Save As Boolean = False)
        Dim i As Integer
        Dim RefPoint As Point
        Dim Link As clsLink
        Dim Graph As Graphics = CreateGraphics
        Dim C As Color

        For i = 0 To 3
            If ctrl.InLink(i) <> 0 Then
                Link = colLinks(ctrl.InLink(i))
                If Not Link Is Nothing Then
                    Link.Color = BackColor
                    Link.DrawNoDiag(Graph, True)
                    RefPoint = Nothing
                    RefPoint.X = ctrl.Left + ctrl.InX(i) + HScrollBar1.Value
                    RefPoint.Y = ctrl.Top + ctrl.InY(i) + VScrollBar1.Value
                    Link.PStop = RefPoint
                    ' Links into an input are connected, so they are always redrawn black.
                    Link.Color = Color.Black
                    Link.DrawNoDiag(Graph, True)
                    If Save Then SaveProgramLinkToDB(Link)
                End If
            End If
        Next
        RefPoint = Nothing
        RefPoint.X = ctrl.Left + ctrl.OutX + HScrollBar1.Value
        RefPoint.Y = ctrl.Top + ctrl.OutY + VScrollBar1.Value
        'moving the outputs links as well
        For Each Link In colLinks.Items
            If Link.InputID = ctrl.RecordID Then
                ' Output links keep their colour, since it depends on what lies downstream.
                C = Link.Color
                Link.Color = BackColor
                Link.DrawNoDiag(Graph, True)
                Link.PStart = RefPoint
                Link.Color = C
                Link.DrawNoDiag(Graph, False)
                If Save Then SaveProgramLinkToDB(Link)
            End If
        Next
        Graph.Dispose()
    End Sub

    Private Sub SaveAttachedLinksToDB(ByVal ctrl As ProgControl)
        ' Recomputes the positions from the element before writing, so the stored points match
        ' what is drawn.
        Me.MoveAttachedLinks(ctrl, True)
    End Sub

    ''' <summary>Determines whether we are inadvertantly creating a circular
    ''' reference in the program links.</summary>
    ''' <param name="Ctrl">Program element we are linking to.</param>
    ''' <param name="StartID">RecordID of program element that started the 
    ''' link that ends at the program element defined by the Ctrl parameter.</param>
    ''' <returns>True if circular reference detected.</returns>
    Private Function IsCircularReference(ByVal Ctrl As ProgControl, ByVal StartID As Integer) As Boolean
        Try
            Dim lnk As clsLink
            Dim PPrev As ProgControl
            Dim nextid, i As Integer

            'Reverse back through the links to find the source program element.
            nextid = StartID
            Do  'trace backwards to beginning
                lnk = colLinks(nextid)
                If Not lnk Is Nothing Then
                    nextid = lnk.InputID
                End If
            Loop While Not lnk Is Nothing

            ' The new link would leave its own destination, directly or through a chain of links.
            If nextid = Ctrl.RecordID Then
                Return True
            End If

            PPrev = colProgCtrl(nextid)
            If Not PPrev Is Nothing Then
                'We have found the beginning of the sequence.  Can only go back one in this loop
                For i = 0 To 3
                    If PPrev.InLink(i) > 0 Then
                        lnk = colLinks(PPrev.InLink(i))
                        If IsCircularReference(Ctrl, lnk.InputID) Then Return True
                    End If
                Next
            End If

            Return False
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only when every input the element shows is linked, every upstream element passes this
    ''' same test, and the element's required parameters are set.
    ''' </summary>
    Private Function InputRequirementsSatisfied(ByVal ctl As ProgControl) As Boolean
        Dim Link As clsLink
        Dim PCtrl As ProgControl
        Dim I As Integer

        Select Case ctl.Element
            ' These elements need no input links.
            Case "TimePro", "VB"

            Case "Total"
                ' Total needs only input 0, and only when the element shows it.
                If ctl.InX(0) Is Nothing Then Exit Select
                If ctl.InLink(0) = 0 Then
                    ' InpWarning is set only for an unlinked input; other failures return False
                    ' without setting it, and nothing here clears it.
                    ctl.InpWarning = True
                    Return False
                End If
                Link = colLinks(ctl.InLink(0))
                If Link Is Nothing Then Return False
                If Link.InputID = 0 Then
                    Return False
                End If

                PCtrl = colProgCtrl(Link.InputID)
                If PCtrl Is Nothing Then Return False
                If (InputRequirementsSatisfied(PCtrl) = False) Then Return False
            Case Else
                For I = 0 To 3
                    If ctl.InX(I) Is Nothing Then Continue For
                    If ctl.InLink(I) = 0 Then
                        ctl.InpWarning = True
                        Return False
                    End If
                    Link = colLinks(ctl.InLink(I))
                    If Link Is Nothing Then Return False
                    If Link.InputID = 0 Then
                        Return False
                    End If

                    PCtrl = colProgCtrl(Link.InputID)
                    If PCtrl Is Nothing Then Return False
                    If (InputRequirementsSatisfied(PCtrl) = False) Then Return False
                Next
        End Select

        'Now see if the required parameters are defined.
        Select Case ctl.Element
            Case "If", "Set"
                ' In VB an unset string compares equal to "", so Nothing and empty both count as
                ' missing; a parameter is satisfied by either a loop or a value.
                If ctl.LoopID1 Is Nothing And ctl.Param1 = "" Then Return False
                If ctl.LoopID2 Is Nothing And ctl.Param2 = "" Then Return False
            Case "Input"
                If ctl.LoopID1 Is Nothing And ctl.Param1 = "" Then Return False
            Case "Limit", "PWM"
                If ctl.Param1 = "" Then Return False
                If ctl.Param2 = "" Then Return False
            Case "Total"
                If (ctl.Param1 = "") Then Return False
            Case "TimePro", "VB"
                If ctl.ProgramText = "" Then Return False
            Case "SetPt", "UserLp", "PGain", "IGain", "Mode", "Direction"
                If (ctl.LoopID1 Is Nothing) Then Return False
        End Select

        Return True
    End Function

    Private Sub mnuCtrlDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCtrlDelete.Click
        DeleteSelectedItems()
    End Sub

    Private Sub mnuLnkDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLnkDelete.Click
        DeleteSelectedItems()
    End Sub

    Private Sub DeleteSelectedItems()
        ' Read-only and locked programs cannot lose elements or links, whether by the Delete key
        ' or a menu.
        If mbReadOnly Or mbLocked Then Exit Sub
        DeleteSelectedControls()
        DeleteSelectedLinks()
        Refresh()
    End Sub

    Private Sub btnPWM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPWM.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub colLinks_DragSizerDone(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles colLinks.DragSizerDone
        Dim lnk As clsLink
        If mbReadOnly Or mbLocked Then Exit Sub
        ' The flag is set by SizerMoved; a drop without a move writes nothing.
        If Not mbSizerMoved Then Exit Sub
        mbSizerMoved = False
        If sender Is Nothing Then Exit Sub

        'If the user has moved the output end of the link to a new input then
        'make the change.
        If Index <> 7 Or sender.OutputID <> 0 Then GoTo SkipFindNewInput

        Dim PDest As ProgControl
        Dim PPnt As Point
        Dim i, X2, Y2 As Integer

        For Each PDest In colProgCtrl.Items
            For i = 0 To 3
                If PDest.InLink(i) <> 0 Then Continue For
                If PDest.InX(i) Is Nothing Then Continue For
                X2 = CInt(PDest.InX(i)) + PDest.Left + HScrollBar1.Value
                If PDest.InY(i) Is Nothing Then Continue For
                Y2 = PDest.InY(i) + PDest.Top + VScrollBar1.Value
                If (sender.PStop.X - X2) * (sender.PStop.X - X2) + (sender.PStop.Y - Y2) * (sender.PStop.Y - Y2) < 13 * 13 Then
                    'Now see if we are creating a circular reference.
                    If IsCircularReference(PDest, sender.InputID) Then
                        MsgBox("This connection cannot be made because it would complete a circular reference.", , "BioCommand Program Editor")
                        ' The link stays free but its moved position is still saved below.
                        GoTo SkipOutputIDZero
                    End If
                    sender.OutputID = PDest.RecordID
                    sender.OutIndex = i
                    PPnt = New Point(X2, Y2)
                    sender.PStop = PPnt
                    PDest.InLink(i) = sender.RecordID
                    SaveProgramElementToDB(PDest)
                    ' Exit For leaves only the input loop; the check below leaves the element
                    ' loop.
                    Exit For
                End If
            Next i
            If sender.OutputID <> 0 Then GoTo SkipOutputIDZero
        Next
SkipOutputIDZero:

SkipFindNewInput:
        ' SizerMoved also moved the joined end of the neighbouring links, so those are saved as
        ' well.
        SaveProgramLinkToDB(sender)

        lnk = colLinks(sender.OutputID)
        If Not lnk Is Nothing Then SaveProgramLinkToDB(lnk)

        lnk = colLinks(sender.InputID)
        If Not lnk Is Nothing Then SaveProgramLinkToDB(lnk)

    End Sub

    Private Sub colLinks_SizerMoved(ByVal Sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single) Handles colLinks.SizerMoved
        Try
            If Sender Is Nothing Then Exit Sub
            If mbReadOnly Or mbLocked Then Exit Sub
            mbSizerMoved = True
            'Change the location of the sizers
            Dim PTemp1 As Point
            Dim PTemp2 As Point
            Dim Graph As Graphics = CreateGraphics
            Dim C As Color = Sender.Color
            Dim LinkTemp As clsLink
            Dim CTemp As Color

            Sender.Color = BackColor
            Sender.DrawNoDiag(Graph)
            PTemp1 = Sender.PStart
            PTemp2 = Sender.PStop
            LinkTemp = Nothing
            If Index = 0 Then
                LinkTemp = colLinks(Sender.InputID)
                ' X and Y are offsets from the last position, added to the dragged end.
                PTemp1.X += CInt(X)
                PTemp1.Y += CInt(Y)
            ElseIf Index = 7 Then
                LinkTemp = colLinks(Sender.OutputID)
                PTemp2.X += CInt(X)
                PTemp2.Y += CInt(Y)
            End If
            If Not LinkTemp Is Nothing Then
                CTemp = LinkTemp.Color
                LinkTemp.Color = BackColor
                LinkTemp.DrawNoDiag(Graph)
                ' Move the joined end of the neighbouring link too, so chained links stay
                ' connected.
                If Index = 0 Then
                    LinkTemp.PStop = PTemp1
                ElseIf Index = 7 Then
                    LinkTemp.PStart = PTemp2
                End If
                LinkTemp.Color = CTemp
                LinkTemp.DrawNoDiag(Graph)
            End If
            Sender.PStart = PTemp1
            Sender.PStop = PTemp2
            Sender.Color = C

            ' A sizer is shown only at an end not attached to a program element; a link fixed at
            ' both ends shows none.
            If colProgCtrl(Sender.InputID) Is Nothing Then
                If colProgCtrl(Sender.OutputID) Is Nothing Then
                    Sender.ShowSizers()
                    Sender.DrawNoDiag(Graph)
                Else
                    Sender.ShowStartSizer()
                    Sender.DrawNoDiag(Graph, True)
                End If
            ElseIf colProgCtrl(Sender.OutputID) Is Nothing Then
                Sender.ShowEndSizer()
                Sender.DrawNoDiag(Graph)
            Else
                Sender.HideSizers()
                Sender.DrawNoDiag(Graph, True)
            End If

            Graph.Dispose()
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(LogType.Errors, LogTargets.File, _
                    "Error in frmProgram.colLinksSizerMoved - " & ex.ToString)
            End If
        End Try
    End Sub

End Class
