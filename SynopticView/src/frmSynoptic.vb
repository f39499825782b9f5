' A partial Windows Forms class that stores a synoptic view layout, made of its name record plus
' placed elements and lines, in either a per-batch database or the shared recipe database, chosen
' by msDBType. When a new form closes, RenameView asks for a name and checks that it is unique. A
' new, changed name saves the whole view through SaveSynopticViewToDB; otherwise only the name
' record is written. Every close then raises ParentNotify. Records not yet stored are inserted
' with a temporary "NewCtrl" colour marker so the database-assigned RecordID can be read back, and
' are then updated with their real values. ReadOnlyMode and the key handlers decide whether
' editing, including Delete-key removal, is allowed.
#Region "Imports"
Imports QuavovexEventLogger
Imports DbSetup
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

#End Region

#Region "Namespace"
Partial Public Class frmSynoptic
    Inherits System.Windows.Forms.Form

#Region "Controls"
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnTmplt As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuTemplate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenTmp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveTmp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveTmpAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFormPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFormPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblEFT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnSave As System.Windows.Forms.Button
#End Region

#Region "Class Fields"
    ''' <summary>
    ''' msDBType picks the target for every database call: "Batch" uses the database named by
    ''' msDBName, and any other value uses "RecipeDatabase" filtered by miRecipeID.
    ''' </summary>
    Private msDBName As String
    Private msDBType As String
    Private moDB As dbSetup.DatabaseSetup
    Private moErrLog As QuavovexEventLogger.QUAVOVEXEventLogger
    ''' <summary>
    ''' Every record written for this view carries this ID, and all lookups match on it to tell this
    ''' view's records from those of other views.
    ''' </summary>
    Private miSynopticID As Integer

    ''' <summary>
    ''' Both collections are walked by SaveSynopticViewToDB; each item's RecordID of -1 means it has
    ''' not been stored yet.
    ''' </summary>
    Private WithEvents colSynCtrl As clsCtrlCollection
    Private WithEvents colLines As clsLineCollection

    ''' <summary>
    ''' Set when a KeyDown arrives with Shift held and cleared on any KeyUp, so it reflects the last
    ''' key transition rather than the live Shift state.
    ''' </summary>
    Private mbShift As Boolean
    Private mbDecHrs As Boolean
    Private miRecipeID As Integer
    ''' <summary>
    ''' When True, closing the form prompts for a name and may save the layout; otherwise closing
    ''' only notifies the parent.
    ''' </summary>
    Private mbNewForm As Boolean
    Private mbReadOnly As Boolean
    ''' <summary>
    ''' Together with mbBatchEnded, blocks ReadOnlyMode from being switched off.
    ''' </summary>
    Private mbRecipeInUse As Boolean
    Private msViewName As String

    Private mbBatchEnded As Boolean

#End Region


#Region "Events - Form Activated to Grab KeyDown Events"

#Region "Events Declarations"
    Public Event FormRenamed As FormRenamedEventHandler
    Public Event ParentNotify As ParentNotifyEventHandler
#End Region

#Region "Window Activated"
    ''' <summary>
    ''' KeyPreview is re-enabled on each activation so the form-level KeyDown/KeyUp handlers see
    ''' keys before the focused control does; focus then moves to the colour combo.
    ''' </summary>
    Private Sub frmSynoptic_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        KeyPreview = True
        cmbColor.Focus()
    End Sub
#End Region

#Region "Form Closing"
    Private Sub frmSynoptic_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oSynEvent As ChildFormEventArgs

        ' Example: the dialog returns "Pump Loop", which is unused and differs from msViewName, so
        ' RenameView returns True and the full layout is saved. Returning the same name or an
        ' empty one gives False, and only the name record is written.
        If mbNewForm Then
            If RenameView() Then
                SaveSynopticViewToDB()
                oSynEvent = New ChildFormEventArgs(msViewName)
                oSynEvent.BatchName = msDBName
                RaiseEvent FormRenamed(Me, oSynEvent)
            Else
                SaveSynopticViewname()
            End If
        End If

        ' Raised on every close, new form or not, with the fixed text "Synoptic Closing" and the
        ' batch name, so the parent hears about each closing.
        oSynEvent = New ChildFormEventArgs("Synoptic Closing")
        oSynEvent.BatchName = msDBName
        RaiseEvent ParentNotify(Me, oSynEvent)
    End Sub

#End Region

#Region "Rename Template - Check Valid Template Name"
    ''' <summary>
    ''' Returns True only when the user enters a non-empty name that differs from msViewName, and
    ''' stores it in msViewName as a side effect. A name already used by another view sends the user
    ''' back to a fresh dialog.
    ''' </summary>
    Private Function RenameView() As Boolean
        Dim sNewName As String

Reinput:
        ' Each pass builds a new dialog pre-filled with msViewName, not with the rejected name,
        ' and disposes it after reading the result.
        Dim dlgViewname As New frmRenameView
        dlgViewname.Text = LangStrings.strReName
        dlgViewname.Viewname = msViewName
        dlgViewname.ShowDialog()
        sNewName = dlgViewname.Viewname
        dlgViewname.Dispose()

        ' The uniqueness check runs before the empty-name check, so an empty entry is also looked
        ' up first.
        If IsViewnameUsed(sNewName) Then
            MsgBox(sNewName & " is already used as a synoptic view name in this " & msDBType & ".  Please enter a unique name.", , "BioCommand Synoptic View")
            GoTo Reinput
        End If

        If sNewName = "" Then
            Return False
        ElseIf sNewName <> msViewName Then
            msViewName = sNewName
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Scans every Synoptic record from the current target and reports a clash only for a record
    ''' with the same view name but a different SynopticID. The view's own records therefore never
    ''' count against keeping its current name.
    ''' </summary>
    Private Function IsViewnameUsed(ByVal Name As String) As Boolean
        Dim oArray As New ArrayList
        Dim DbViewname As DbSetup.Synoptic

        ' The batch branch passes no recipe ID to GetDb, unlike the recipe branch, which filters
        ' by miRecipeID.
        If msDBType = "Batch" Then
            moDB.GetDb(oArray, msDBName, "Synoptic")
        Else
            moDB.GetDb(oArray, miRecipeID, "RecipeDatabase", "Synoptic")
        End If
        For i As Integer = 0 To oArray.Count - 1
            DbViewname = CType(oArray(i), Synoptic)
            If DbViewname.SynopticID <> miSynopticID And DbViewname.SynopticViewName = Name Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region " Save Synoptic View"
    ''' <summary>
    ''' Order matters: the name record is written first, then each element, then each line. An
    ''' exception stops the remaining writes and is logged, and records already written stay in the
    ''' database.
    ''' </summary>
    Private Sub SaveSynopticViewToDB()
        Dim tmpCtrl As SynElement
        Dim tmpLine As clsLine

        Try
            SaveSynopticViewname()

            For Each tmpCtrl In colSynCtrl
                SaveSynopticElementToDB(tmpCtrl)
            Next
            For Each tmpLine In colLines
                SaveSynopticLineToDB(tmpLine)

            Next
        Catch ex As Exception
            If Not moErrLog Is Nothing Then
                moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorDebug, _
                    QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                    "Error in frmSynoptic.SaveSynopticViewToDB - " & ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Looks for this view's header record, the one with this SynopticID and Element "View". If
    ''' found, only its name is updated; if not, a header is inserted with "none" text fields and
    ''' zero coordinates. Nothing happens when moDB is Nothing.
    ''' </summary>
    Private Sub SaveSynopticViewname()
        Dim myDbInfo As DbSetup.Synoptic = Nothing
        Dim bFound As Boolean = False

        If Not moDB Is Nothing Then
            Try
                Dim myArrayList As New ArrayList
                If msDBType = "Batch" Then
                    moDB.GetDb(myArrayList, miRecipeID, msDBName, "Synoptic")
                Else
                    moDB.GetDb(myArrayList, miRecipeID, "RecipeDatabase", "Synoptic")
                End If
                For i As Integer = 0 To myArrayList.Count - 1
                    myDbInfo = CType(myArrayList(i), DbSetup.Synoptic)
                    If myDbInfo.SynopticID = miSynopticID And myDbInfo.Element = "View" Then
                        bFound = True
                        Exit For
                    End If
                Next

                ' After Exit For, myDbInfo still holds the matched header, so only its name
                ' changes before the update.
                If bFound Then
                    myDbInfo.SynopticViewName = msViewName

                    If msDBType = "Batch" Then
                        moDB.UpdateDb(myDbInfo, msDBName, "Synoptic")
                    Else
                        moDB.UpdateDb(myDbInfo, "RecipeDatabase", "Synoptic")
                    End If
                    Return
                End If

                ' No header exists yet for this SynopticID, so a placeholder row is created to
                ' carry the view name.
                myDbInfo = New DbSetup.Synoptic
                myDbInfo.SynopticViewName = msViewName
                myDbInfo.Element = "View"
                myDbInfo.LoopID = Nothing
                myDbInfo.Param = "none"
                myDbInfo.Format = "none"
                myDbInfo.Color = "none"
                myDbInfo.X1 = 0
                myDbInfo.Y1 = 0
                myDbInfo.X2 = 0
                myDbInfo.Y2 = 0
                myDbInfo.RecipeID = miRecipeID
                myDbInfo.SynopticID = miSynopticID
                myDbInfo.UserName = ""

                If msDBType = "Batch" Then
                    moDB.AddDb(myDbInfo, msDBName, "Synoptic")
                Else
                    moDB.AddDb(myDbInfo, "RecipeDatabase", "Synoptic")
                End If
            Catch ex As Exception
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorDebug, _
                        QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                        "Error in frmSynoptic.SaveSynopticViewName - " & ex.ToString)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps one element onto a generic Synoptic row. X1/Y1 hold Left/Top, but X2/Y2 hold
    ''' Width/Height rather than an end point, and a LoopID of -1 is stored as Nothing.
    ''' </summary>
    Private Sub SaveSynopticElementToDB(ByVal ctrl As SynElement)
        If Not moDB Is Nothing Then
            Try
                Dim myDbInfo As New DbSetup.Synoptic
                myDbInfo.SynopticViewName = msViewName
                myDbInfo.Element = ctrl.CtrlName
                If ctrl.LoopID = -1 Then
                    myDbInfo.LoopID = Nothing
                Else
                    myDbInfo.LoopID = ctrl.LoopID
                End If
                myDbInfo.Param = ctrl.Param
                myDbInfo.Format = ctrl.DispFormat
                myDbInfo.X1 = ctrl.Left
                myDbInfo.Y1 = ctrl.Top
                myDbInfo.X2 = ctrl.Width
                myDbInfo.Y2 = ctrl.Height
                myDbInfo.DisplayHigh = ctrl.DispHigh
                myDbInfo.DisplayLow = ctrl.DispLow
                myDbInfo.Color = ctrl.Color.Name
                myDbInfo.RecipeID = miRecipeID
                myDbInfo.SynopticID = miSynopticID
                myDbInfo.UserName = ""
                ' A RecordID of -1 means the element has never been stored. The row is inserted
                ' with Color set to "NewCtrl" as a marker. All rows are then re-read, and the
                ' first row of this view still carrying the marker supplies the database-assigned
                ' RecordID. If stale marker rows exist, the first one in read order wins.
                If ctrl.RecordID = -1 Then
                    myDbInfo.Color = "NewCtrl"
                    If msDBType = "Batch" Then
                        moDB.AddDb(myDbInfo, msDBName, "Synoptic")
                    Else
                        moDB.AddDb(myDbInfo, "RecipeDatabase", "Synoptic")
                    End If

                    Dim myArrayList As New ArrayList
                    If msDBType = "Batch" Then
                        moDB.GetDb(myArrayList, miRecipeID, msDBName, "Synoptic")
                    Else
                        moDB.GetDb(myArrayList, miRecipeID, "RecipeDatabase", "Synoptic")
                    End If
                    For i As Integer = 0 To myArrayList.Count - 1
                        myDbInfo = CType(myArrayList(i), DbSetup.Synoptic)
                        If myDbInfo.SynopticID = miSynopticID And myDbInfo.Color = "NewCtrl" Then
                            ctrl.RecordID = CInt(myDbInfo.RecordID)
                            ' Restores the real colour on the re-read row, which the update below
                            ' then writes over the marker.
                            myDbInfo.Color = ctrl.Color.Name
                            Exit For
                        End If
                    Next
                    ' No marked row was found, so the element keeps -1 and the next save will try
                    ' the insert again.
                    If ctrl.RecordID = -1 Then
                        MsgBox("Add new synoptic record failed")
                        Exit Sub
                    End If
                End If

                ' For an element that already exists, the freshly built row replaces the stored
                ' one, matched by RecordID.
                myDbInfo.RecordID = ctrl.RecordID

                If msDBType = "Batch" Then
                    moDB.UpdateDb(myDbInfo, msDBName, "Synoptic")
                Else
                    moDB.UpdateDb(myDbInfo, "RecipeDatabase", "Synoptic")
                End If

                ' Reports the case where the row just written still holds the marker text as its
                ' colour.
                If myDbInfo.Color = "NewCtrl" Then
                    MsgBox("Error adding element-ctrl")
                End If

            Catch ex As Exception
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorDebug, _
                        QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                        "Error in frmSynoptic.SaveSynopticElementToDB - " & ex.ToString)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lines reuse the generic columns: Param holds the width as text, Format holds the EndStyle
    ''' enum's integer as text, and X1/Y1 and X2/Y2 hold the start and stop points. Example: width 3
    ''' with an end style whose value is 2 gives Param "3" and Format "2".
    ''' </summary>
    Private Sub SaveSynopticLineToDB(ByVal line As clsLine)
        If Not moDB Is Nothing Then
            Try
                Dim myDbInfo As New DbSetup.Synoptic
                myDbInfo.SynopticViewName = msViewName
                myDbInfo.Element = "Line"
                myDbInfo.LoopID = Nothing
                myDbInfo.Param = CStr(line.Width)
                myDbInfo.Format = CStr(CInt(line.EndStyle))
                myDbInfo.Color = line.Color.Name
                myDbInfo.X1 = line.PStart.X
                myDbInfo.Y1 = line.PStart.Y
                myDbInfo.X2 = line.PStop.X
                myDbInfo.Y2 = line.PStop.Y
                myDbInfo.RecipeID = miRecipeID
                myDbInfo.SynopticID = miSynopticID
                myDbInfo.UserName = ""

                ' Same insert-then-find-by-"NewCtrl" sequence as for elements, used to learn the
                ' line's new RecordID.
                If line.RecordID = -1 Then
                    myDbInfo.Color = "NewCtrl"
                    If msDBType = "Batch" Then
                        moDB.AddDb(myDbInfo, msDBName, "Synoptic")
                    Else
                        moDB.AddDb(myDbInfo, "RecipeDatabase", "Synoptic")
                    End If

                    Dim myArrayList As New ArrayList
                    If msDBType = "Batch" Then
                        moDB.GetDb(myArrayList, miRecipeID, msDBName, "Synoptic")
                    Else
                        moDB.GetDb(myArrayList, miRecipeID, "RecipeDatabase", "Synoptic")
                    End If
                    For i As Integer = 0 To myArrayList.Count - 1
                        myDbInfo = CType(myArrayList(i), Synoptic)

                        If myDbInfo.SynopticID = miSynopticID And myDbInfo.Color = "NewCtrl" Then
                            line.RecordID = CInt(myDbInfo.RecordID)
                            myDbInfo.Color = line.Color.Name
                            Exit For
                        End If
                    Next
                    ' Leaving RecordID at -1 makes the next save retry the insert for this line.
                    If line.RecordID = -1 Then
                        MsgBox("Add new synoptic line record failed")
                        Exit Sub
                    End If
                End If

                myDbInfo.RecordID = line.RecordID

                If msDBType = "Batch" Then
                    moDB.UpdateDb(myDbInfo, msDBName, "Synoptic")
                Else
                    moDB.UpdateDb(myDbInfo, "RecipeDatabase", "Synoptic")
                End If

                If myDbInfo.Color = "NewCtrl" Then
                    MsgBox("Error adding element-line")
                End If

            Catch ex As Exception
                If Not moErrLog Is Nothing Then
                    moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorDebug, _
                        QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                        "Error in frmSynoptic.SaveSynopticLineToDB - " & ex.ToString)
                End If
            End Try
        End If
    End Sub
#End Region

#Region "Delete Synoptic"
    ''' <summary>
    ''' Deletes one row identified only by RecordID. IDs of 0 or below, including -1 for never-saved
    ''' items, are skipped without touching the database.
    ''' </summary>
    Private Sub DeleteSynopticElement(ByVal RecordID As Integer)
        Dim myDbInfo As DbSetup.Synoptic

        If Not moDB Is Nothing Then
            If RecordID > 0 Then
                Try
                    myDbInfo = New DbSetup.Synoptic
                    myDbInfo.RecordID = RecordID
                    If msDBType = "Batch" Then
                        moDB.DeleteDb(myDbInfo, msDBName, "Synoptic")
                    Else
                        moDB.DeleteDb(myDbInfo, "RecipeDatabase", "Synoptic")
                    End If

                Catch ex As Exception
                    If Not moErrLog Is Nothing Then
                        moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorDebug, _
                            QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.File, _
                            "Error in frmSynoptic.DeleteSynopticElement - " & ex.ToString)
                    End If
                End Try
            End If
        End If
    End Sub
#End Region

#End Region

#Region "Public Read-Only Properties"
    Public ReadOnly Property Revision() As String
        Get
            Return VersionTracking.RevisionString
        End Get
    End Property

    ''' <summary>
    ''' Setting True always locks the toolbar and the three combos. Setting False unlocks them only
    ''' when the recipe is not in use and the batch has not ended; otherwise the previous state
    ''' stays without any message. The title is refreshed in every case.
    ''' </summary>
    Public Property ReadOnlyMode() As Boolean
        Get
            Return mbReadOnly
        End Get
        Set(ByVal bVal As Boolean)
            If bVal Then
                mbReadOnly = True
                ToolStrip1.Enabled = False
                cmbColor.Enabled = False
                cmbWidth.Enabled = False
                cmbStyle.Enabled = False
            Else
                If Not mbRecipeInUse And Not mbBatchEnded Then
                    mbReadOnly = False
                    ToolStrip1.Enabled = True
                    cmbColor.Enabled = True
                    cmbWidth.Enabled = True
                    cmbStyle.Enabled = True
                End If
            End If
            SetFormTitle()
        End Set
    End Property


    ''' <summary>
    ''' Only stores the flag; nothing here reads it.
    ''' </summary>
    Public Property DisplayDecimalEFT() As Boolean
        Get
            Return mbDecHrs
        End Get
        Set(ByVal bVal As Boolean)
            mbDecHrs = bVal
        End Set
    End Property

#End Region

#Region "Key Presses"
    Private Sub frmSynoptic_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Shift Then mbShift = True
    End Sub

    Private Sub frmSynoptic_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        mbShift = False

        ' In read-only mode the Delete key is ignored, but mbShift is still cleared above.
        If mbReadOnly Then Exit Sub

        ' Selected controls are removed before selected lines; both calls receive False.
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedControls(False)
            DeleteSelectedLines(False)
        End If
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' One handler serves all six add-element buttons; the sender tells ToolBarButtonHandler which
    ''' button was clicked.
    ''' </summary>
    Private Sub btnValve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddBtl.Click, btnFilter.Click, btnFlowCtrl.Click, btnLabel.Click, btnPump.Click, btnVessel.Click
        ToolBarButtonHandler(sender)
    End Sub

#End Region

#Region "Printing"
    ''' <summary>
    ''' Declared WithEvents so its printing events can be handled by this form.
    ''' </summary>
    Private WithEvents PD As PrintDocument

#End Region

End Class
#End Region
