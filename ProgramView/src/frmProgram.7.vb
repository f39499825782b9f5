' Implements the program view's editing commands: running and stopping loop blocks, scrolling the
' canvas, editing block scripts, clipboard copy, cut and paste, locking, and printing. Each block
' (ProgControl) keeps a logical position in XPos/YPos and a screen position in Left/Top, and the
' screen position is always the logical one minus the scroll bar values. Clipboard text starts
' with "ProgramView" and Chr(174), then holds one record per block or link, ended by Chr(174),
' with fields ended by Chr(169). Pasting rebuilds each record as a DbSetup.Program, saves it, and
' then snaps the pasted link ends onto nearby block outputs and inputs.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports GlobalVariables
Imports VBScriptEngine

Partial Public Class frmProgram
  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Program Members"

  ''' <summary>
  ''' Shared settings that decide whether unlocking needs a user-group check; when it is Nothing,
  ''' unlock works with no role check.
  ''' </summary>
  Private _globalVariables As GlobalVar


  ' Print Members

#End Region

#Region "ProgControl Toolbar Event Handlers"


  ''' <summary>
  ''' Only the six loop element types can be started; for any other selection, or none, nothing
  ''' happens.
  ''' </summary>
  Private Sub mnuRunElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRunElement.Click
    If _selectedControl IsNot Nothing AndAlso (_selectedControl.Element = "UserLp" _
            Or _selectedControl.Element = "SetPt" _
            Or _selectedControl.Element = "PGain" _
            Or _selectedControl.Element = "IGain" _
            Or _selectedControl.Element = "Mode" _
            Or _selectedControl.Element = "Direction") Then

      _selectedControl.Active = True
      ' The new Active state is stored first, and then Refresh repaints the block so its drawing
      ' matches the stored state.
      SaveProgramElementToDB(_selectedControl)

      _selectedControl.Refresh()
    End If

  End Sub
  Private Sub mnuStopElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStopElement.Click
    If _selectedControl IsNot Nothing AndAlso (_selectedControl.Element = "UserLp" _
            Or _selectedControl.Element = "SetPt" _
            Or _selectedControl.Element = "PGain" _
            Or _selectedControl.Element = "IGain" _
            Or _selectedControl.Element = "Mode" _
            Or _selectedControl.Element = "Direction") Then
      ' Mirrors mnuRunElement_Click, clearing Active for the same six element types.
      _selectedControl.Active = False
      SaveProgramElementToDB(_selectedControl)
      _selectedControl.Refresh()
    End If

  End Sub

  'Purpose:    Set some of the members to their appropriate states when
  '            the select button is pressed.  Don't allow any object currently
  '            selected to be moved
  Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
    ' Clears any pressed placement tool and any sizing or moving state, so the next click selects
    ' instead of placing or moving.
    UnCheckAllButtons()
    ResetSizeMode()
    Me.Cursor = Cursors.Arrow
  End Sub

  Private Sub VScrollBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.MouseEnter
    ' The flag routes mouse wheel input to this bar in frmProgram_MouseWheel, and Select gives the
    ' bar keyboard focus.
    mbVScrollFocus = True
    VScrollBar1.Select()
  End Sub
  Private Sub VScrollBar1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.MouseLeave
    mbVScrollFocus = False
  End Sub
  Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
    Dim objCtrl As ProgControl
    ' XPos/YPos hold the unscrolled position, so each block's Top is recomputed from it; for
    ' example, YPos 400 with Value 150 gives Top 250.
    For Each objCtrl In colProgCtrl.Items.Values
      objCtrl.Top = objCtrl.YPos - VScrollBar1.Value
    Next

    ' Sizing state is dropped because its handles were placed at the positions from before the
    ' scroll.
    ResetSizeMode()
  End Sub

  Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
    Dim objCtrl As ProgControl
    For Each objCtrl In colProgCtrl.Items.Values
      ' Same mapping as the vertical bar, using XPos and the horizontal scroll value.
      objCtrl.Left = objCtrl.XPos - HScrollBar1.Value
    Next

    ResetSizeMode()
  End Sub

  Private Sub HScrollBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.MouseEnter
    mbHScrollFocus = True
    HScrollBar1.Select()
  End Sub

  Private Sub HScrollBar1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.MouseLeave
    mbHScrollFocus = False
  End Sub

  ''' <summary>
  ''' TimePro blocks are edited in a dialog and VB blocks in the script engine's editor; other
  ''' element types are ignored.
  ''' </summary>
  Private Sub mnuEditControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditControl.Click
    If _selectedControl IsNot Nothing Then
      If _selectedControl.Element = "TimePro" Then
        Dim frm As New frmTimepro
        frm.ProgramString = _selectedControl.ProgramText
        ' Elapsed-time display is offered only while a batch database is still running, using that
        ' batch's start time.
        If msDBType = "Batch" And (Not mbBatchEnded) Then
          frm.BatchStartTime = mdBatchStartTime
          frm.ShowEFT = True
          frm.DecimalEFT = mbDecEFT
        Else
          frm.ShowEFT = False
        End If


        frm.ShowDialog()

        ' A cancelled dialog leaves the program text and database untouched.
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
          _selectedControl.ProgramText = frm.ProgramString
          SaveProgramElementToDB(_selectedControl)

        End If
        ' ShowDialog forms are not disposed when closed, so Dispose releases the dialog here.
        frm.Dispose()
      ElseIf _selectedControl.Element = "VB" Then
        Dim myScript As New clsScriptEng

        myScript.ScriptCode = _selectedControl.ProgramText
        ' Whatever text the editor returns is written back and saved, without checking a result.
        myScript.Edit(False)
        _selectedControl.ProgramText = myScript.ScriptCode
        SaveProgramElementToDB(_selectedControl)
      End If
    End If
  End Sub

  Private Sub frmProgram_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
    Dim miScrollAmount As Integer

    'determine the direction of the code activation
    miScrollAmount = (0 - e.Delta) \ 12
    ' Only the scroll bar under the mouse scrolls; when neither hover flag is set, the wheel does
    ' nothing.
    If mbHScrollFocus Then
      'set the increment of the scroll

      If HScrollBar1.Value + miScrollAmount > HScrollBar1.Maximum Then
        HScrollBar1.Value = HScrollBar1.Maximum
      ElseIf HScrollBar1.Value + miScrollAmount < HScrollBar1.Minimum Then
        HScrollBar1.Value = HScrollBar1.Minimum
      Else
        HScrollBar1.Value += miScrollAmount
      End If

    ElseIf mbVScrollFocus Then
      'set the increment of the scroll

      If VScrollBar1.Value + miScrollAmount > VScrollBar1.Maximum Then
        VScrollBar1.Value = VScrollBar1.Maximum
      ElseIf VScrollBar1.Value + miScrollAmount < VScrollBar1.Minimum Then
        VScrollBar1.Value = VScrollBar1.Minimum
      Else
        VScrollBar1.Value += miScrollAmount
      End If

    End If

  End Sub
#End Region

#Region " Copy, Cut, and Paste"

  Private Function CopyToClipboard() As Boolean
    Try
      Dim ctrl As ProgControl
      Dim link As clsLink
      Dim intXAdj As Integer = Integer.MaxValue
      Dim intYAdj As Integer = Integer.MaxValue
      ' Chr(174) separates whole records, while Chr(169) separates fields inside a record, so the
      ' two levels can be split apart again on paste.
      Dim delim As String = Chr(174)
      Dim str As String
      ' The offsets start at the largest integer and shrink to the top-left-most selected block or link
      ' end, so stored positions are relative to the selection. For example, blocks at XPos 300
      ' and 450 are stored as X 0 and 150.
      For Each ctrl In colProgCtrl.Items.Values
        If ctrl.Selected Then
          If ctrl.XPos < intXAdj Then intXAdj = ctrl.XPos
          If ctrl.YPos < intYAdj Then intYAdj = ctrl.YPos
        End If
      Next
      For Each link In colLinks.Items.Values
        If link.Selected Then
          If (link.PStart).X < intXAdj Then intXAdj = (link.PStart).X
          If (link.PStop).X < intXAdj Then intXAdj = (link.PStop).X

          If (link.PStart).Y < intYAdj Then intYAdj = (link.PStart).Y
          If (link.PStop).Y < intYAdj Then intYAdj = (link.PStop).Y

        End If
      Next

      ' The "ProgramView" plus delimiter header is 12 characters, which PasteFromClipboard checks
      ' and strips.
      str = "ProgramView" & delim
      For Each ctrl In colProgCtrl.Items.Values
        If ctrl.Selected Then str &= SerializeProgControl(ctrl, intXAdj, intYAdj) & delim
      Next
      For Each link In colLinks.Items.Values
        If link.Selected Then str &= SerializeLink(link, intXAdj, intYAdj) & delim
      Next
      ' When nothing is selected, the clipboard still receives the bare header, and a paste of it
      ' adds nothing.
      Clipboard.SetText(str)
      Return True
    Catch ex As Exception
      ' Copy errors are only logged and return False, while paste errors are shown to the user.
      If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.Errors, LogTargets.Database, "Error in frmProgram.CopyToClipBoard - " & ex.ToString)
    End Try
  End Function

  ''' <summary>
  ''' The cut runs only when CopyToClipboard returns True; on failure the function ends without a
  ''' Return and so yields False.
  ''' </summary>
  Private Sub CutToClipboard()
    ' The selection is copied before it is deleted. If copying fails, the error is only logged and
    ' the selection is kept.
    If Not CopyToClipboard() Then Exit Sub
    ' Selected blocks are deleted before selected links.
    DeleteSelectedControls()
    DeleteSelectedLinks()
  End Sub

  ''' <summary>
  ''' Writes ten fields in a fixed order, each followed by Chr(169): Element, Active, Comment,
  ''' LoopID1, LoopID2, Param1, Param2, ProgramText, X, Y. ProgObjFromString reads them in the same
  ''' order, so both must change together. A null loop ID is written as "Nothing", which is not
  ''' numeric and so stays unset when read back.
  ''' </summary>
  Private Function SerializeProgControl(ByVal ctrl As ProgControl, ByVal XAdj As Integer, ByVal YAdj As Integer) As String
    Dim str As String = ""
    Dim delim As String = Chr(169)
    If ctrl IsNot Nothing Then
      str &= ctrl.Element & delim
      If ctrl.Active = True Then
        str &= "True" & delim
      Else
        str &= "False" & delim
      End If
      str &= ctrl.Comment & delim
      If ctrl.LoopID1 IsNot Nothing Then
        str &= CStr(ctrl.LoopID1) & delim
      Else
        str &= "Nothing" & delim
      End If
      If ctrl.LoopID2 IsNot Nothing Then
        str &= CStr(ctrl.LoopID2) & delim
      Else
        str &= "Nothing" & delim
      End If
      str &= ctrl.Param1 & delim
      str &= ctrl.Param2 & delim
      str &= ctrl.ProgramText & delim
      str &= CStr(ctrl.XPos - XAdj) & delim
      str &= CStr(ctrl.YPos - YAdj) & delim
    End If
    Return str
  End Function

  ''' <summary>
  ''' Writes a link as the marker "Link" followed by the start and end points, each made relative to
  ''' the selection's top-left corner.
  ''' </summary>
  Private Function SerializeLink(ByVal link As clsLink, ByVal XAdj As Integer, ByVal YAdj As Integer) As String
    Dim str As String = ""
    Dim delim As String = Chr(169)
    If link IsNot Nothing Then
      str &= "Link" & delim
      str &= CStr((link.PStart).X - XAdj) & delim
      str &= CStr((link.PStart).Y - YAdj) & delim
      str &= CStr((link.PStop).X - XAdj) & delim
      str &= CStr((link.PStop).Y - YAdj) & delim
    End If
    Return str
  End Function

  ''' <summary>
  ''' The offsets say where the selection's top-left lands on screen: 0,0 from the toolbar button
  ''' puts it at the view's top-left, and the right-click point from the context menu puts it there.
  ''' Pasted blocks and links are saved as new records and left selected.
  ''' </summary>
  Private Sub PasteFromClipboard(Optional ByVal XOffset As Integer = 0, Optional ByVal YOffset As Integer = 0)
    Try
      Dim delim As String = Chr(174)
      Dim element As DbSetup.Program
      Dim pbEle As ProgControl
      Dim link As clsLink
      Dim ptLoc As Point, ptLoc2 As Point
      Dim idx As Integer
      Dim EleStr As String
      Dim str As String

      ResetSizeMode()
      str = Clipboard.GetText()
      If Strings.Left(str, 12) <> "ProgramView" & delim Then Exit Sub
      ' Removes the 12-character header so that only records are left.
      str = Strings.Right(str, Len(str) - 12)

      idx = InStr(str, delim)
      ' The loop stops at the first empty record or when no delimiter is left, so the trailing
      ' delimiter after the last record ends it cleanly.
      Do While idx > 1
        EleStr = Strings.Left(str, idx - 1)
        element = ProgObjFromString(EleStr)
        If element.Element <> "Link" Then
          pbEle = New ProgControl(element, Me)
          ' The screen position takes only the paste offset, while the logical position also adds
          ' the current scroll. For example, relative X 0 with XOffset 40 and scroll 100 gives
          ' Left 40 and XPos 140.
          pbEle.Left = pbEle.XPos + XOffset
          pbEle.Top = pbEle.YPos + YOffset
          pbEle.XPos = pbEle.XPos + HScrollBar1.Value + XOffset
          pbEle.YPos = pbEle.YPos + VScrollBar1.Value + YOffset
          SaveProgramElementToDB(pbEle)
          colProgCtrl.AddNewElement(pbEle)
          pbEle.BringToFront()
          pbEle.Selected = True
          pbEle.ShowSizers()
          pbEle.Cursor = Cursors.SizeAll
        Else
          link = New clsLink(element)
          ' Point is a structure, so the endpoints are copied, shifted and assigned back; changing
          ' link.PStart.X directly would not compile.
          ptLoc = link.PStart
          ptLoc2 = link.PStop
          ptLoc.X += HScrollBar1.Value + XOffset
          ptLoc.Y += VScrollBar1.Value + YOffset
          ptLoc2.X += HScrollBar1.Value + XOffset
          ptLoc2.Y += VScrollBar1.Value + YOffset
          link.PStart = ptLoc
          link.PStop = ptLoc2
          SaveProgramLinkToDB(link)
          colLinks.AddNewLink(link)
          link.Selected = True
        End If

        str = Strings.Right(str, Len(str) - idx)
        idx = InStr(str, delim)
      Loop

      ' Links are snapped only after every record has been created, so a link can attach to a
      ' block that came later in the clipboard text.
      For Each link In colLinks.Items.Values
        If link.Selected Then
          ConnectLinkStart(link)
          ConnectLinkEnd(link)
        End If
      Next
      ' Moves the scroll bars, toolbar and status panel back above the newly added blocks so those
      ' blocks do not cover them.
      HScrollBar1.BringToFront()
      VScrollBar1.BringToFront()
      ToolStrip1.BringToFront()
      pnlStatus.BringToFront()
      Me.Refresh()
    Catch ex As Exception
      MsgBox("Error in frmProgram.PasteFromClipboard - " & ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Builds an unsaved record (RecordID 0) for the current recipe, program and view from one
  ''' serialized record, in the field order written by SerializeProgControl or SerializeLink.
  ''' </summary>
  Private Function ProgObjFromString(ByVal ObjStr As String) As DbSetup.Program
    Dim delim As String = Chr(169)
    Dim Str As String = ObjStr
    Dim obProg As New DbSetup.Program
    obProg.RecipeID = miRecipeID
    obProg.ProgramID = miProgramID
    obProg.ProgramViewName = msViewName
    obProg.RecordID = 0

    obProg.Element = GetNextStringSegment(Str)
    If obProg.Element = "Link" Then
      'link data
      obProg.X1 = CType(GetNextStringSegment(Str), Integer)
      ' ToolStrip1.Height is added to every Y value, so a selection whose top sits at relative Y 0
      ' is pasted just below the toolbar.
      obProg.Y1 = CType(GetNextStringSegment(Str), Integer) + ToolStrip1.Height
      obProg.X2 = CType(GetNextStringSegment(Str), Integer)
      obProg.Y2 = CType(GetNextStringSegment(Str), Integer) + ToolStrip1.Height

      obProg.Input1 = 0
      obProg.Input2 = 0
      obProg.Input3 = 0
    Else
      If GetNextStringSegment(Str) = "True" Then
        obProg.Active = True
      Else
        obProg.Active = False
      End If

      obProg.Comments = GetNextStringSegment(Str)

      Dim ele As String = GetNextStringSegment(Str)
      ' A value that is not numeric, such as "Nothing", leaves LoopID1 at its default.
      If IsNumeric(ele) Then
        obProg.LoopID1 = CDec(CInt(ele))
      End If
      ' For the six loop element types, LoopID1 is always cleared after reading, so a pasted loop
      ' block does not keep the copied block's first loop ID.
      If obProg.Element = "UserLp" Or obProg.Element = "SetPt" _
             Or obProg.Element = "PGain" _
             Or obProg.Element = "IGain" _
             Or obProg.Element = "Mode" Or obProg.Element = "Direction" Then

        obProg.LoopID1 = Nothing
      End If

      ele = GetNextStringSegment(Str)
      If IsNumeric(ele) Then
        obProg.LoopID2 = CDec(CInt(ele))
      End If
      obProg.Param1 = GetNextStringSegment(Str)
      obProg.Param2 = GetNextStringSegment(Str)
      obProg.ProgramText = GetNextStringSegment(Str)

      ele = GetNextStringSegment(Str)
      If IsNumeric(ele) Then
        obProg.X1 = CInt(ele)
      End If

      ele = GetNextStringSegment(Str)
      If IsNumeric(ele) Then
        obProg.Y1 = CInt(ele) + ToolStrip1.Height
      End If
    End If

    Return obProg
  End Function

  ''' <summary>
  ''' Returns the text before the first Chr(169) and removes that text and the delimiter from InpStr
  ''' by reference. A leading delimiter gives an empty field, and input with no delimiter returns ""
  ''' and leaves InpStr unchanged.
  ''' </summary>
  Private Function GetNextStringSegment(ByRef InpStr As String) As String
    Dim iIdx As Integer
    Dim delim As String = Chr(169)
    Dim OutStr As String = ""
    Try
      If InpStr <> "" Then

        iIdx = InStr(InpStr, delim)
        If iIdx > 1 Then
          OutStr = Strings.Left(InpStr, iIdx - 1)
          InpStr = Strings.Right(InpStr, Len(InpStr) - iIdx)
        ElseIf iIdx = 1 Then
          OutStr = ""
          InpStr = Strings.Right(InpStr, Len(InpStr) - iIdx)
        End If
      End If
      Return OutStr
    Catch ex As Exception
      If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.Errors, LogTargets.Database, "Error in frmPorgram.GetNextStringSegment- " & ex.ToString)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Attaches a link's start to the first nearby output. Selected block outputs are checked first,
  ''' then the free end points (OutputID 0) of other selected links. The first match is saved and
  ''' ends the search.
  ''' </summary>
  Private Sub ConnectLinkStart(ByVal link As clsLink)
    Dim ctrl As ProgControl
    Dim link2 As clsLink
    Dim inX As Integer
    Dim inY As Integer
    Dim X2 As Integer
    Dim Y2 As Integer
    ' Link points are logical positions, so the scroll is subtracted to compare them with the
    ' screen positions built from Left and Top.
    X2 = (link.PStart).X - HScrollBar1.Value
    Y2 = (link.PStart).Y - VScrollBar1.Value

    For Each ctrl In colProgCtrl.Items.Values
      If ctrl.Selected And ctrl.OutX IsNot Nothing Then
        inX = CInt(ctrl.OutX) + ctrl.Left
        If ctrl.OutY IsNot Nothing Then
          inY = CInt(ctrl.OutY + ctrl.Top)
          ' A squared distance under 130 means within about 11 pixels. For example, dx 8 and dy 8
          ' gives 128 and connects, while dx 8 and dy 9 gives 145 and does not.
          If (inX - X2) * (inX - X2) + (inY - Y2) * (inY - Y2) < 130 Then
            link.InputID = ctrl.RecordID
            SaveProgramLinkToDB(link)
            Exit Sub
          End If
        End If
      End If
    Next

    For Each link2 In colLinks.Items.Values
      If link2.Selected And (link2.PStop <> Nothing) And link2.OutputID = 0 Then

        inX = (link2.PStop).X - HScrollBar1.Value

        inY = (link2.PStop).Y - VScrollBar1.Value

        If (inX - X2) * (inX - X2) + (inY - Y2) * (inY - Y2) < 130 Then

          link.InputID = link2.RecordID
          SaveProgramLinkToDB(link)

          ' Both links are updated and saved so that the connection is recorded on each side.
          link2.OutputID = link.RecordID
          SaveProgramLinkToDB(link2)
          Exit Sub
        End If
      End If
    Next

  End Sub
  ''' <summary>
  ''' Attaches a link's end to the first free input (InLink 0) of a selected block, checking each
  ''' block's four input slots, 0 to 3, in order.
  ''' </summary>
  Private Sub ConnectLinkEnd(ByVal link As clsLink)
    Dim ctrl As ProgControl
    Dim inX As Integer
    Dim inY As Integer
    Dim X2 As Integer
    Dim Y2 As Integer

    X2 = (link.PStop).X - HScrollBar1.Value
    Y2 = (link.PStop).Y - VScrollBar1.Value

    For Each ctrl In colProgCtrl.Items.Values
      For ndx As Integer = 0 To 3
        If ctrl.Selected And ctrl(ndx) IsNot Nothing Then
          ' The default indexer ctrl(ndx) gives the input's X offset inside the block, and
          ' InY(ndx) gives its Y offset.
          inX = CInt(ctrl(ndx)) + ctrl.Left
          If ctrl.InY(ndx) IsNot Nothing Then
            inY = CInt(ctrl.InY(ndx) + ctrl.Top)
            If (inX - X2) * (inX - X2) + (inY - Y2) * (inY - Y2) < 130 And ctrl.InLink(ndx) = 0 Then
              ' When IsCircularReference reports a loop for miLinkStartID, the method returns
              ' without connecting, and the end stays unattached.
              If IsCircularReference(ctrl, miLinkStartID) Then
                Exit Sub
              End If
              link.OutputID = ctrl.RecordID
              link.OutIndex = ndx
              SaveProgramLinkToDB(link)
              ' The block's slot records the link's RecordID, so the block is saved as well as the
              ' link.
              ctrl.InLink(ndx) = link.RecordID
              SaveProgramElementToDB(ctrl)
              Exit Sub
            End If
          End If
        End If
      Next
    Next
  End Sub

  Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
    UnCheckAllButtons()
    PasteFromClipboard(0, 0)
  End Sub
  Private Sub mnuCopyElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopyElement.Click
    CopyToClipboard()
  End Sub

  Private Sub mnuCutElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCutElement.Click
    CutToClipboard()
  End Sub

  Private Sub mnuLinkCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLinkCopy.Click
    CopyToClipboard()
  End Sub

  Private Sub mnuLinkCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLinkCut.Click
    CutToClipboard()
  End Sub

  Private Sub mnuSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveClose.Click
    Me.Close()
  End Sub

  Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
    PasteFromClipboard(moRightClickPt.X, moRightClickPt.Y)
  End Sub

#End Region

#Region " Security and Locks and Unlocks Event Handlers "

  'Purpose:  Unlocks the application with the current user password
  Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click
    Dim obChildFormEvent As ChildFormEventArgs

    If _globalVariables IsNot Nothing Then
      If _globalVariables.BioCommandType = GlobalVar.Type.BMS Then
        'then when the user wants to edit the program view log the event.
        obChildFormEvent = New ChildFormEventArgs("ProgramView Unlock Request")
        obChildFormEvent.BatchName = msDBName
        'Raise the event, as long as the user is authorized to unlock the screen.
        RaiseEvent RequestUnlock(Me, obChildFormEvent)

        ' For BMS installations, the unlock request is always raised, but only these two user
        ' groups actually unlock the toolbar; for any other group the view stays locked.
        If _globalVariables.UserGroup = "BioCommand Administrator" Or _globalVariables.UserGroup = "BioCommand Supervisor" Then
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
    ' The title is refreshed after either branch so that it shows the current lock state.
    SetFormTitle()
  End Sub

  'Purpose:  Locks the application
  Private Sub btnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLock.Click
    Dim obChildFormEvent As ChildFormEventArgs

    'then when the user wants to edit the program view log the event.
    obChildFormEvent = New ChildFormEventArgs("ProgramView Locked")
    obChildFormEvent.BatchName = msDBName
    'Raise the event, as long as the user is authorized to unlock the screen.
    RaiseEvent RequestUnlock(Me, obChildFormEvent)

    LockToolbar()
    mbLocked = True
    SetFormTitle()
  End Sub

#End Region

#Region " Program ctrl bar toolbar handlers "

  'routes the toolbar mouse down activity through to the form
  Private Sub moPlaceTool_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles moPlaceTool.MouseDown
    frmProgram_MouseDown(sender, e)
  End Sub
  'moves the placement tool with the mouse
  Private Sub moPlaceTool_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles moPlaceTool.MouseMove
    ' e.X and e.Y are relative to the tool itself, so adding them moves the tool's top-left corner
    ' to the cursor.
    moPlaceTool.Left += e.X
    moPlaceTool.Top += e.Y
  End Sub
  'routes the toolbar mouse up activity through to the form
  Private Sub moPlaceTool_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles moPlaceTool.MouseUp
    frmProgram_MouseUp(sender, e)
  End Sub

  'routes the label click to the mother ship
  Private Sub btnLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabel.Click
    ' Label and comment buttons share the toolbar's common handler, which is given the button that
    ' was clicked.
    ToolBarButtonHandler(sender)
  End Sub
  'routes to the comment click to the motherships
  Private Sub btnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComment.Click
    ToolBarButtonHandler(sender)
  End Sub

#End Region

#Region " Print Handlers "

  ''' <summary>
  ''' Draws the form title at (75, 75) and the image held in memImage at (75, 100). HasMorePages is
  ''' never set, so the job always prints one page.
  ''' </summary>
  Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
    Dim brush1 As Brush = New SolidBrush(Color.Black)
    Dim f As New Font("Arial", 8, FontStyle.Bold)

    'Print the dialog report title
    e.Graphics.DrawString(Me.Text, f, brush1, 75, 75)
    e.Graphics.DrawImage(memImage, 75, 100)

    'Dispose of the font and brush
    'objects.
    f.Dispose()
    brush1.Dispose()
  End Sub

  Private Sub mnuRunAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRunAll.Click
    Dim ctrl As ProgControl

    ' Starts every block of the six loop types across the whole view, regardless of selection, and
    ' saves and repaints each one.
    For Each ctrl In colProgCtrl.Items.Values
      If ctrl.Element = "UserLp" Or ctrl.Element = "SetPt" _
              Or ctrl.Element = "PGain" _
              Or ctrl.Element = "IGain" _
              Or ctrl.Element = "Mode" _
              Or ctrl.Element = "Direction" Then
        ctrl.Active = True
        SaveProgramElementToDB(ctrl)
        ctrl.Refresh()
      End If
    Next

  End Sub


  Private Sub mnuStopAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStopAll.Click
    Dim ctrl As ProgControl

    ' Stops the same six loop types across the whole view, saving and repainting each block.
    For Each ctrl In colProgCtrl.Items.Values
      If ctrl.Element = "UserLp" Or ctrl.Element = "SetPt" _
        Or ctrl.Element = "PGain" _
        Or ctrl.Element = "IGain" _
        Or ctrl.Element = "Mode" _
        Or ctrl.Element = "Direction" Then
        ctrl.Active = False
        SaveProgramElementToDB(ctrl)
        ctrl.Refresh()
      End If
    Next
  End Sub

#End Region

End Class
