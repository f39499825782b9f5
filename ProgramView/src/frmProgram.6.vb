Option Explicit On

Imports DbSetup

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form


#Region "Declarations ********************************************************************************************************************************************"

    ''' <summary>
    ''' The three delegate types share one signature: a sender plus a ChildFormEventArgs that
    ''' carries a message text and, in the handlers below, the batch name.
    ''' </summary>
    Public Delegate Sub FormRenamedEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Delegate Sub ParentNotifyEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Public Delegate Sub RequestUnlockEventHandler(ByVal Sender As Object, ByVal e As ChildFormEventArgs)


#End Region

#Region "Menu Item Handlers ********************************************************************************************************************************************"
    'This handles the right click menu addition of the batch script
    Private Sub mnuEditControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditControl.Click
        ' With nothing selected, the menu item has no effect.
        If _selectedControl Is Nothing Then Exit Sub

        ' The Element text picks the editor; element types other than "TimePro" and "VB" fall
        ' through with no action.
        If _selectedControl.Element = "TimePro" Then
            Dim dialog As New frmTimepro

            dialog.ProgramString = _selectedControl.ProgramText
            ' EFT is offered only for a batch database whose batch is still running, because it
            ' needs mdBatchStartTime.
            If msDBType = "Batch" And mbBatchEnded = False Then
                dialog.BatchStartTime = mdBatchStartTime
                dialog.ShowEFT = True
                dialog.DecimalEFT = mbDecEFT
            Else
                dialog.ShowEFT = False
            End If
            ' The dialog is modal; its text is written back and saved only when it closes with OK,
            ' so Cancel leaves the element unchanged.
            dialog.ShowDialog()

            If dialog.DialogResult = DialogResult.OK Then
                _selectedControl.ProgramText = dialog.ProgramString
                SaveProgramElementToDB(_selectedControl)
            End If
            dialog.Dispose()
        ElseIf _selectedControl.Element = "VB" Then
            ' The script editor runs without a result check, so whatever ScriptCode holds
            ' afterwards is stored and saved, even when the user changed nothing.
            Dim ScriptEng As New VBScriptEngine.clsScriptEng
            ScriptEng.ScriptCode = _selectedControl.ProgramText
            ScriptEng.Edit(False)
            _selectedControl.ProgramText = ScriptEng.ScriptCode
            SaveProgramElementToDB(_selectedControl)
        End If

    End Sub

#End Region

#Region "Mouse Scroll Handler ********************************************************************************************************************************************"

    Private Sub frmProgram_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' One standard wheel notch has a Delta of 120, which gives -10 (wheel up, toward Minimum)
        ' or +10 (wheel down); the sign is flipped so that rolling forward scrolls back.
        Dim newValue As Integer = (-e.Delta) \ 12

        ' The clamping keeps Value inside Minimum..Maximum, because setting a ScrollBar value
        ' outside that range throws ArgumentOutOfRangeException.
        If mbHScrollFocus Then
            If HScrollBar1.Value + newValue > HScrollBar1.Maximum Then
                HScrollBar1.Value = HScrollBar1.Maximum
            ElseIf HScrollBar1.Value + newValue < HScrollBar1.Minimum Then
                HScrollBar1.Value = HScrollBar1.Minimum
            Else
                HScrollBar1.Value += newValue
            End If
        ElseIf mbVScrollFocus Then
            If VScrollBar1.Value + newValue > VScrollBar1.Maximum Then
                VScrollBar1.Value = VScrollBar1.Maximum
            ElseIf VScrollBar1.Value + newValue < VScrollBar1.Minimum Then
                VScrollBar1.Value = VScrollBar1.Minimum
            Else
                VScrollBar1.Value += newValue
            End If
        End If

    End Sub

#End Region

#Region "Copy and Paste from and to clipboard ********************************************************************************************************************************************"
    'copies the selected components to the clipboard in the form of a string
    Private Function CopyToClipboard() As Boolean
        Dim ProgID As ProgControl
        Dim LinkID As clsLink
        Dim iMinX As Integer
        Dim iMinY As Integer
        Dim MinSep As String = Chr(174)
        Dim ClipStr As String
        'find the IDs of all selected controls
        Try
            ' The minimum starts at the largest integer so that any selected item lowers it; with
            ' nothing selected, the clipboard gets only the header and pasting it adds nothing.
            iMinX = Integer.MaxValue
            iMinY = Integer.MaxValue

            ' Finds the top-left corner of the selection's bounding box. Elements at (200,150) and
            ' (260,90) give a minimum of (200,90), so they are serialized at (0,60) and (60,0).
            For Each ProgID In colProgCtrl.Items
                If ProgID.Selected = True Then
                    If ProgID.XPos < iMinX Then iMinX = ProgID.XPos
                    If ProgID.YPos < iMinY Then iMinY = ProgID.YPos
                End If
            Next

            ' Both endpoints of each selected link count toward the minimum, so a link that
            ' reaches further left or up than any element moves the origin.
            For Each LinkID In colLinks.Items
                If LinkID.Selected = True Then
                    If LinkID.PStart.X < iMinX Then iMinX = LinkID.PStart.X
                    If LinkID.PStop.X < iMinX Then iMinX = LinkID.PStop.X
                    If LinkID.PStart.Y < iMinY Then iMinY = LinkID.PStart.Y
                    If LinkID.PStop.Y < iMinY Then iMinY = LinkID.PStop.Y
                End If
            Next

            ' The format is a "ProgramView" header, then one record per item with every record
            ' followed by the record separator; fields inside a record use a different separator.
            ClipStr = "ProgramView" & MinSep
            For Each ProgID In colProgCtrl.Items
                If ProgID.Selected = True Then
                    ClipStr = ClipStr & SerializeProgControl(ProgID, iMinX, iMinY) & MinSep
                End If
            Next


            For Each LinkID In colLinks.Items
                If LinkID.Selected = True Then
                    ClipStr = ClipStr & SerializeLink(LinkID, iMinX, iMinY) & MinSep
                End If
            Next
            Clipboard.SetText(ClipStr)
            Return True
        Catch Ex As Exception
            ' Copy failures are only logged and return False, while paste failures are shown to
            ' the user in a message box.
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Exception, NbsEventLogger.NBSEventLogger.LogTargets.Both, "Error in frmProgram.CopyToClipBoard - " & Ex.ToString)
            End If
        End Try
    End Function

    'copies an element to the clipboard and deletes it from the program
    Private Sub CutToClipboard()
        ' Copying comes first so the clipboard holds the items before they are deleted; deletion
        ' works from the same Selected flags that the copy read. A failed copy deletes nothing.
        If Not CopyToClipboard() Then Exit Sub
        DeleteSelectedControls() 'to delete any selected elements
        DeleteSelectedLinks()
    End Sub

    ''' <summary>
    ''' Writes ten fields, each followed by the field separator: Element, Active, Comment, LoopID1,
    ''' LoopID2, Param1, Param2, ProgramText, then X and Y relative to the selection origin.
    ''' ProgObjFromString reads them back in exactly this order.
    ''' </summary>
    Private Function SerializeProgControl(ByVal ctrl As ProgControl, ByVal XAdj As Integer, ByVal YAdj As Integer) As String
        Dim retStr As String = ""
        Dim Sep As String = Chr(169)

        If Not ctrl Is Nothing Then
            retStr = retStr & ctrl.Element & Sep
            If ctrl.Active Then
                retStr = retStr & "True" & Sep
            Else
                retStr = retStr & "False" & Sep
            End If
            retStr = retStr & ctrl.Comment & Sep
            ' A missing loop ID is written as "Nothing", which fails IsNumeric on paste, so the
            ' rebuilt record keeps its default loop ID.
            If Not ctrl.LoopID1 Is Nothing Then
                retStr = retStr & CStr(ctrl.LoopID1) & Sep
            Else
                retStr = retStr & "Nothing" & Sep
            End If
            If Not ctrl.LoopID2 Is Nothing Then
                retStr = retStr & CStr(ctrl.LoopID2) & Sep
            Else
                retStr = retStr & "Nothing" & Sep
            End If
            retStr = retStr & ctrl.Param1 & Sep
            retStr = retStr & ctrl.Param2 & Sep
            retStr = retStr & ctrl.ProgramText & Sep
            retStr = retStr & CStr(ctrl.XPos - XAdj) & Sep
            retStr = retStr & CStr(ctrl.YPos - YAdj) & Sep
        End If

        Return retStr
    End Function

    ''' <summary>
    ''' Writes "Link" and the two endpoints relative to the selection origin. Input and output
    ''' connections are not written; after pasting, they are rebuilt from how close the endpoints
    ''' lie to other pasted items.
    ''' </summary>
    Private Function SerializeLink(ByVal link As clsLink, ByVal XAdj As Integer, ByVal YAdj As Integer) As String
        Dim retStr As String = ""
        Dim Sep As String = Chr(169)

        If Not link Is Nothing Then
            retStr = retStr & "Link" & Sep
            retStr = retStr & CStr(link.PStart.X - XAdj) & Sep
            retStr = retStr & CStr(link.PStart.Y - YAdj) & Sep
            retStr = retStr & CStr(link.PStop.X - XAdj) & Sep
            retStr = retStr & CStr(link.PStop.Y - YAdj) & Sep
        End If

        Return retStr
    End Function
    'pastes from clipboard via an offset in points for the upper left corner
    Private Sub PasteFromClipboard(Optional ByVal XOffset As Integer = 0, Optional ByVal YOffset As Integer = 0)
        Dim progObj As DbSetup.Program
        Dim ctrl As ProgControl
        Dim link As clsLink
        Dim ptStart As Point
        Dim ptStop As Point
        Dim iIndex As Integer
        Dim ClipStr As String
        Dim TempStr As String
        Dim MinSep As String = Chr(174)

        Try
            ResetSizeMode()
            ClipStr = Clipboard.GetText
            ' 12 is the 11 characters of "ProgramView" plus the one-character record separator;
            ' any other clipboard text is ignored.
            If Strings.Left(ClipStr, 12) <> "ProgramView" & MinSep Then Exit Sub   'not for us, eliminates accidental pasting
            ClipStr = Strings.Right(ClipStr, Len(ClipStr) - 12)
            iIndex = InStr(ClipStr, MinSep) 'find the next seperator
            ' InStr returns 0 when no separator is left and 1 when the next record is empty, so
            ' the loop stops on either case and handles each non-empty record that is closed by a
            ' separator.
            Do Until iIndex < 2 'keep going as long as there is more than a seperator at the beginning of the string
                TempStr = Strings.Left(ClipStr, iIndex - 1)
                progObj = ProgObjFromString(TempStr)
                If progObj.Element <> "Link" Then
                    ' Left and Top place the control in view coordinates, while XPos and YPos keep
                    ' canvas coordinates that include the scroll position. For a relative X of 60,
                    ' an offset of 100 and an HScroll value of 40, Left is 160 and XPos is 200.
                    ctrl = New ProgControl(progObj, Me)
                    ctrl.Left = ctrl.XPos + XOffset
                    ctrl.Top = ctrl.YPos + YOffset
                    ctrl.XPos = ctrl.XPos + HScrollBar1.Value + XOffset
                    ctrl.YPos = ctrl.YPos + VScrollBar1.Value + YOffset
                    SaveProgramElementToDB(ctrl)
                    colProgCtrl.AddNewElement(ctrl)
                    ctrl.BringToFront()
                    ' Leaving each pasted element selected is what makes the connection pass below
                    ' consider it.
                    ctrl.Selected = True
                    ctrl.ShowSizers()
                    ctrl.Cursor = Cursors.SizeAll
                Else
                    ' PStart and PStop are Point structures, so they are copied to locals,
                    ' shifted, and assigned back; changing the property's copy in place would not
                    ' update the link.
                    link = New clsLink(progObj)
                    ptStart = link.PStart
                    ptStop = link.PStop
                    ' Links keep only canvas coordinates, so they are shifted by the scroll
                    ' position plus the offset, the same amount as an element's XPos and YPos.
                    ptStart.X = ptStart.X + HScrollBar1.Value + XOffset
                    ptStart.Y = ptStart.Y + VScrollBar1.Value + YOffset
                    ptStop.X = ptStop.X + HScrollBar1.Value + XOffset
                    ptStop.Y = ptStop.Y + VScrollBar1.Value + YOffset
                    link.PStart = ptStart
                    link.PStop = ptStop
                    SaveProgramLinkToDB(link)
                    colLinks.AddNewLink(link)
                    link.Selected = True
                End If
                ' Drops the record just handled together with its trailing separator.
                ClipStr = Strings.Right(ClipStr, Len(ClipStr) - iIndex)
                iIndex = InStr(ClipStr, MinSep)
            Loop
            'connect links on the inputs or outputs of other pasted elements for links
            For Each link In colLinks.Items
                If link.Selected Then
                    ConnectLinkStart(link)
                    ConnectLinkEnd(link)
                End If
            Next
            ' Pasted controls were brought to the front, so the scrollbars, toolbar and status
            ' panel are raised again to stay on top of them.
            HScrollBar1.BringToFront()
            VScrollBar1.BringToFront()
            ToolStrip1.BringToFront()
            pnlStatus.BringToFront()
            Refresh()
        Catch Ex As Exception
            MsgBox("Error in frmProgram.PasteFromClipboard - " & Ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh Program record with RecordID 0 and this view's recipe, program and view name;
    ''' nothing of the source record's identity is carried over.
    ''' </summary>
    Private Function ProgObjFromString(ByVal ObjStr As String) As DbSetup.Program
        Dim ProgObj As DbSetup.Program
        Dim FieldStr As String
        Dim TempStr As String
        Dim Sep As String = Chr(169)

        TempStr = ObjStr
        ProgObj = New DbSetup.Program
        ProgObj.RecipeID = miRecipeID
        ProgObj.ProgramID = miProgramID
        ProgObj.ProgramViewName = msViewName
        ProgObj.RecordID = 0
        ProgObj.Element = GetNextStringSegment(TempStr)
        ' Link records zero all three Input fields, so a pasted link starts with no connections
        ' until ConnectLinkStart and ConnectLinkEnd run.
        If ProgObj.Element = "Link" Then
            ProgObj.X1 = CInt(GetNextStringSegment(TempStr))
            ProgObj.Y1 = CInt(GetNextStringSegment(TempStr)) + ToolStrip1.Height  'original toolstrip height plus serialized header
            ProgObj.X2 = CInt(GetNextStringSegment(TempStr))
            ProgObj.Y2 = CInt(GetNextStringSegment(TempStr)) + ToolStrip1.Height

            ProgObj.Input1 = 0
            ProgObj.Input2 = 0
            ProgObj.Input3 = 0
        Else
            ' Any text other than exactly "True" makes the element inactive.
            If GetNextStringSegment(TempStr) = "True" Then
                ProgObj.Active = True
            Else
                ProgObj.Active = False
            End If
            ProgObj.Comments = GetNextStringSegment(TempStr)
            FieldStr = GetNextStringSegment(TempStr)
            If IsNumeric(FieldStr) Then ProgObj.LoopID1 = CInt(FieldStr)
            ' For the six loop element types, LoopID1 is cleared even when the clipboard holds a
            ' number, so these pasted elements never keep the source loop ID.
            If ProgObj.Element = "UserLp" Or ProgObj.Element = "SetPt" _
                Or ProgObj.Element = "PGain" Or ProgObj.Element = "IGain" _
                Or ProgObj.Element = "Mode" Or ProgObj.Element = "Direction" Then ProgObj.LoopID1 = Nothing
            FieldStr = GetNextStringSegment(TempStr)
            If IsNumeric(FieldStr) Then ProgObj.LoopID2 = CInt(FieldStr)
            ProgObj.Param1 = GetNextStringSegment(TempStr)
            ProgObj.Param2 = GetNextStringSegment(TempStr)
            ProgObj.ProgramText = GetNextStringSegment(TempStr)
            FieldStr = GetNextStringSegment(TempStr)
            ' A coordinate that is not numeric leaves X1 or Y1 at its default, and in that case
            ' the toolbar height is not added to Y.
            If IsNumeric(FieldStr) Then ProgObj.X1 = CInt(FieldStr)
            FieldStr = GetNextStringSegment(TempStr)
            If IsNumeric(FieldStr) Then ProgObj.Y1 = CInt(FieldStr) + ToolStrip1.Height
        End If

        Return ProgObj
    End Function

    ''' <summary>
    ''' Takes the field before the next field separator and removes it, with the separator, from
    ''' InpStr (ByRef). For "SetPt&lt;sep&gt;True&lt;sep&gt;" it returns "SetPt" and leaves
    ''' "True&lt;sep&gt;". A leading separator gives "". With no separator or empty input it returns
    ''' "" and leaves InpStr unchanged, so a last field with no closing separator is never returned.
    ''' </summary>
    Private Function GetNextStringSegment(ByRef InpStr As String) As String
        Dim i As Integer
        Dim Sep As String = Chr(169)
        Dim TempStr As String = ""

        Try
            If InpStr <> "" Then
                i = InStr(InpStr, Sep)
                If i > 1 Then
                    TempStr = Strings.Left(InpStr, i - 1)
                    InpStr = Strings.Right(InpStr, Len(InpStr) - i)
                ElseIf i = 1 Then
                    TempStr = ""
                    InpStr = Strings.Right(InpStr, Len(InpStr) - i)
                End If
            End If
            GetNextStringSegment = TempStr
        Catch Ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Exception, NbsEventLogger.NBSEventLogger.LogTargets.Both, "Error in frmPorgram.GetNextStringSegment- " & Ex.ToString)
            End If
            GetNextStringSegment = ""
        End Try

    End Function

    ''' <summary>
    ''' Compares the link start, turned from canvas into view coordinates by subtracting the scroll
    ''' values, with each selected element's output point (OutX+Left, OutY+Top). A squared distance
    ''' under 130 (about 11.4 pixels) counts as a hit: dx=8, dy=8 gives 128 and connects, while
    ''' dx=9, dy=8 gives 145 and does not. Elements are tried before links, and the first hit ends
    ''' the search.
    ''' </summary>
    Private Sub ConnectLinkStart(ByVal link As clsLink)
        Dim objCtrl As ProgControl
        Dim objLink As clsLink
        Dim iXPos As Integer
        Dim iYPos As Integer
        Dim iXStart As Integer
        Dim iYStart As Integer
        iXStart = link.PStart.X - HScrollBar1.Value
        iYStart = link.PStart.Y - VScrollBar1.Value

        For Each objCtrl In colProgCtrl.Items
            If objCtrl.Selected And Not objCtrl.OutX Is Nothing Then
                iXPos = CInt(objCtrl.OutX) + objCtrl.Left
                If Not objCtrl.OutY Is Nothing Then
                    iYPos = CInt(objCtrl.OutY + objCtrl.Top)
                    If ((iXPos - iXStart) * (iXPos - iXStart) + (iYPos - iYStart) * (iYPos - iYStart)) < 130 Then
                        link.InputID = objCtrl.RecordID
                        SaveProgramLinkToDB(link)
                        Exit Sub
                    End If
                End If
            End If
        Next

        For Each objLink In colLinks.Items
            ' Comparing a Point with Nothing compares it with an empty (0,0) point, so links whose
            ' stop is at the origin are skipped. Only links whose output is still free (OutputID
            ' 0) can feed this one.
            If objLink.Selected And objLink.PStop <> Nothing And objLink.OutputID = 0 Then
                iXPos = objLink.PStop.X - HScrollBar1.Value
                iYPos = objLink.PStop.Y - VScrollBar1.Value
                If ((iXPos - iXStart) * (iXPos - iXStart) + (iYPos - iYStart) * (iYPos - iYStart)) < 130 Then
                    link.InputID = objLink.RecordID
                    SaveProgramLinkToDB(link)
                    ' Both sides of a link-to-link chain are recorded and saved, so each link
                    ' refers to the other.
                    objLink.OutputID = link.RecordID
                    SaveProgramLinkToDB(objLink)
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Looks for a free input (InLink = 0) among inputs 0 to 3 of each selected element within the
    ''' same squared-distance limit of 130 around the link's stop point. On a hit, it stores the
    ''' element and input index on the link and the link's RecordID on the element, saving both.
    ''' </summary>
    Private Sub ConnectLinkEnd(ByVal link As clsLink)
        Dim ctrl As ProgControl
        Dim iXPos As Integer
        Dim iYPos As Integer
        Dim iXStop As Integer
        Dim iYStop As Integer
        Dim i As Integer

        iXStop = link.PStop.X - HScrollBar1.Value
        iYStop = link.PStop.Y - VScrollBar1.Value

        For Each ctrl In colProgCtrl.Items
            For i = 0 To 3
                If ctrl.Selected And ctrl.InX(i) <> Nothing Then
                    iXPos = CInt(ctrl.InX(i)) + ctrl.Left
                    If ctrl.InY(i) <> Nothing Then
                        iYPos = CInt(ctrl.InY(i) + ctrl.Top)
                        If ((iXPos - iXStop) * (iXPos - iXStop) + (iYPos - iYStop) * (iYPos - iYStop)) < 130 Then
                            If ctrl.InLink(i) = 0 Then
                                ' If IsCircularReference reports true, the link end is left
                                ' unconnected and the search stops at once, so no other input is
                                ' tried.
                                If IsCircularReference(ctrl, miLinkStartID) = True Then Exit Sub
                                link.OutputID = ctrl.RecordID
                                link.OutIndex = i
                                SaveProgramLinkToDB(link)
                                ctrl.InLink(i) = link.RecordID
                                SaveProgramElementToDB(ctrl)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Pastes with no offset, so items land at their relative positions from the top-left of the
    ''' visible canvas, shifted down by the toolbar height that ProgObjFromString adds.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        UnCheckAllButtons()
        PasteFromClipboard(0, 0)
    End Sub

    ''' <summary>
    ''' The element and link menus call the same copy and cut routines, so each acts on every
    ''' selected element and link, not only on the item that was clicked.
    ''' </summary>
    Private Sub mnuCopyElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyElement.Click
        CopyToClipboard()
    End Sub

    Private Sub mnuCutElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCutElement.Click
        CutToClipboard()
    End Sub

    Private Sub mnuLinkCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLinkCopy.Click
        CopyToClipboard()
    End Sub

    Private Sub mnuLinkCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLinkCut.Click
        CutToClipboard()
    End Sub

    Private Sub mnuSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveClose.Click
        Me.Close()
    End Sub
    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        PasteFromClipboard(moRightClickPt.X, moRightClickPt.Y)
    End Sub

    ''' <summary>
    ''' For a BioSystem command type, the unlock request is always raised, but the form unlocks
    ''' itself only for the administrator and supervisor groups; other users stay locked, and the
    ''' title is refreshed in every case.
    ''' </summary>
    Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click
        Dim NotifyEventArg As ChildFormEventArgs

        If Not _globalVars Is Nothing Then
            If _globalVars.BioCommandType = GlobalVariables.GlobalVar.Type.BioSystem Then
                NotifyEventArg = New ChildFormEventArgs("ProgramView Unlock Request")
                NotifyEventArg.BatchName = msDBName
                RaiseEvent RequestUnlock(Me, NotifyEventArg)
                If _globalVars.UserGroup = "BioCommand Administrator" Or _globalVars.UserGroup = "BioCommand Supervisor" Then
                    UnlockToolbar()
                    mbLocked = False
                End If
            Else
                UnlockToolbar()
                mbLocked = False
            End If
        Else
            UnlockToolbar()
            mbLocked = False
        End If
        SetFormTitle()
    End Sub

    ''' <summary>
    ''' Locking is never refused: listeners are told through the same RequestUnlock event, and the
    ''' toolbar is then locked at once.
    ''' </summary>
    Private Sub btnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLock.Click
        Dim NotifyEventArg As ChildFormEventArgs

        NotifyEventArg = New ChildFormEventArgs("ProgramView Lock")
        NotifyEventArg.BatchName = msDBName
        RaiseEvent RequestUnlock(Me, NotifyEventArg)
        LockToolbar()
        mbLocked = True
        SetFormTitle()
    End Sub

    Private Sub moPlaceTool_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles moPlaceTool.MouseDown
        frmProgram_MouseDown(sender, e)
    End Sub

    Private Sub moPlaceTool_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles moPlaceTool.MouseMove
        ' e.X and e.Y are relative to the tool itself, so adding them moves the tool's top-left
        ' corner onto the cursor on every move event.
        moPlaceTool.Left = moPlaceTool.Left + e.X
        moPlaceTool.Top = moPlaceTool.Top + e.Y
    End Sub

    Private Sub moPlaceTool_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles moPlaceTool.MouseUp
        frmProgram_MouseUp(sender, e)
    End Sub

    ''' <summary>
    ''' The toolbar element buttons all pass their sender to ToolBarButtonHandler, which tells them
    ''' apart.
    ''' </summary>
    Private Sub btnLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabel.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComment.Click
        ToolBarButtonHandler(sender)
    End Sub

    ''' <summary>
    ''' Prints one page: the form title at (75,75) and the captured canvas image below it at
    ''' (75,100). HasMorePages is never set, so printing always ends after this page.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintJob.PrintPage
        Dim oBrush As Brush
        Dim oFont As Font

        oBrush = New SolidBrush(Color.Black)
        oFont = New Font("Arial", 8, FontStyle.Bold)
        e.Graphics.DrawString(Me.Text, oFont, oBrush, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)
        oFont.Dispose()
        oBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Only the six loop element types are switched on; each one is saved and redrawn one by one,
    ''' and all other elements are left as they were.
    ''' </summary>
    Private Sub mnuRunAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunAll.Click
        Dim ctrl As ProgControl

        For Each ctrl In colProgCtrl.Items
            If ctrl.Element = "UserLp" Or ctrl.Element = "SetPt" Or ctrl.Element = "PGain" _
            Or ctrl.Element = "IGain" Or ctrl.Element = "Mode" Or ctrl.Element = "Direction" Then
                ctrl.Active = True
                SaveProgramElementToDB(ctrl)
                ctrl.Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors mnuRunAll_Click, clearing Active on the same six element types and saving each one.
    ''' </summary>
    Private Sub mnuStopAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStopAll.Click
        Dim ctrl As ProgControl

        For Each ctrl In colProgCtrl.Items
            If ctrl.Element = "UserLp" Or ctrl.Element = "SetPt" Or ctrl.Element = "PGain" _
            Or ctrl.Element = "IGain" Or ctrl.Element = "Mode" Or ctrl.Element = "Direction" Then
                ctrl.Active = False
                SaveProgramElementToDB(ctrl)
                ctrl.Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs only for batch databases. It reads every Program record of the batch and copies the
    ''' ErrorText of the record with the matching RecordID onto each loop element, using "" when
    ''' that text is Nothing. An element with no matching record keeps its earlier error text.
    ''' </summary>
    Private Sub UpdateErrorReport()
        Dim ErrorList As New ArrayList
        Dim ErrorProg As DbSetup.Program
        Dim iID As Integer
        Dim i As Integer
        Dim SqlInfo As SqlInformation

        If msDBType <> "Batch" Then Exit Sub

        SqlInfo = moDB.GetDb(ErrorList, msDBName, "Program")

        For Each ctrl As ProgControl In colProgCtrl.Items

            If ctrl.Element = "UserLp" Or ctrl.Element = "SetPt" Or ctrl.Element = "PGain" _
            Or ctrl.Element = "IGain" Or ctrl.Element = "Mode" Or ctrl.Element = "Direction" Then
                iID = ctrl.RecordID
                For i = 0 To ErrorList.Count - 1 'loop through the error list
                    ErrorProg = CType(ErrorList(i), DbSetup.Program) 'cast current elemenet as a program object
                    If ErrorProg.RecordID = iID Then 'check for matching record ID, if yes set the error text
                        If Not ErrorProg.ErrorText Is Nothing Then ctrl.ErrorText = ErrorProg.ErrorText Else ctrl.ErrorText = ""
                        Exit For
                    End If
                Next
                ' Selected controls are not redrawn here, so their new error text shows at their
                ' next repaint.
                If ctrl.Selected = False Then ctrl.Refresh()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Copies screen pixels, not the controls, from the area below the toolbar, leaving out the
    ''' scrollbars and the status strip. A client area of 800x600 with a 17-pixel scrollbar, a
    ''' 25-pixel toolbar and a 22-pixel status strip gives a 783x536 image. Any window covering the
    ''' form is captured too.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim pt As New Point(0, ToolStrip1.Height)

        pt = Me.PointToScreen(pt)

        Dim g As Graphics = Me.CreateGraphics
        Dim gs As Graphics
        Dim sz As Size = New Size(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height)
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height, g)
        gs = Graphics.FromImage(memImage)
        gs.CopyFromScreen(pt.X, pt.Y, 0, 0, sz)
        gs.Dispose()
        g.Dispose()
        My.Computer.Clipboard.SetImage(memImage)

    End Sub

    ''' <summary>
    ''' Makes the same screen capture as btnCopy_Click into memImage before the dialog opens, so the
    ''' printed image shows the canvas as it was when Print was clicked. Printing starts only if the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Dim pt As New Point(0, ToolStrip1.Height)

        pt = Me.PointToScreen(pt)

        Dim g As Graphics = Me.CreateGraphics
        Dim gs As Graphics
        Dim sz As Size = New Size(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height)
        memImage = New Bitmap(ClientSize.Width - VScrollBar1.Width, ClientSize.Height - ToolStrip1.Height - StatusStrip1.Height - HScrollBar1.Height, g)
        gs = Graphics.FromImage(memImage)
        gs.CopyFromScreen(pt.X, pt.Y, 0, 0, sz)
        gs.Dispose()
        g.Dispose()

        PrintJob = New Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PrintJob
        PPD.UseEXDialog = True
        If PPD.ShowDialog = DialogResult.OK Then PrintJob.Print()
        PrintJob.Dispose()
        PPD.Dispose()
        memImage.Dispose()

    End Sub
    ''' <summary>
    ''' Closing is all this does; the edits in this file are written to the database as they are
    ''' made.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Me.Close()
    End Sub

    Private Sub btnPGain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPGain.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnIGain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIGain.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMode.Click
        ToolBarButtonHandler(sender)
    End Sub

    Private Sub btnPrimary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrimary.Click
        ToolBarButtonHandler(sender)
    End Sub
    ''' <summary>
    ''' Lays out the controls from the current size: the scrollbars are 16 pixels thick, and their
    ''' fixed offsets are measured from the outer Height, which includes the borders and title bar.
    ''' With a Width of 1000 and 75-pixel buttons, Save sits at 850, Print at 755 and Copy at 660.
    ''' </summary>
    Private Sub frmProgram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HScrollBar1.Width = ClientSize.Width - 16
        HScrollBar1.Top = Me.Height - 72
        VScrollBar1.Height = Me.Height - 98
        VScrollBar1.Left = ClientSize.Width - 16
        pnlStatus.Left = 0
        pnlStatus.Width = Me.ClientRectangle.Width
        btnSave.Left = Me.Width - 150
        btnPrint.Left = btnSave.Left - btnPrint.Width - 20
        btnCopy.Left = btnPrint.Left - btnCopy.Width - 20
        pnlStatus.BringToFront()
    End Sub
#End Region

End Class
