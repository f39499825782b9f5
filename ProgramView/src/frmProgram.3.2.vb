' Loads one program view of either a batch database (when msDBType is "Batch") or a recipe
' database (other values, keyed by miRecipeID) and keeps the form's read-only, locked and toolbar
' state in step with that data. InitializeProgramFormControls runs first: it creates moDB,
' resolves miRecipeID, sets the lock and read-only flags, builds the element, link and button
' collections, then sets mbReadCfg and starts Timer1. ReadProgramConfig later rebuilds colProgCtrl
' and colLinks from the Program records that match miProgramID. The loop-editing functions write
' to the Loops table of whichever database msDBType selects and, on success, raise ParentNotify
' with "Loops Table Changed" so the parent form can refresh.
Option Explicit On

Imports GlobalVariables
Imports System.Environment
Imports System.Math
Imports System.Threading
Imports System.ComponentModel
Imports QuavovexEventLogger.QUAVOVEXEventLogger
Imports DbSetup


Partial Public Class frmProgram
    Inherits Form

#Region " InitializeProgControls "
    ''' <summary>
    ''' Any exception is logged and the three collections are still created, so later code that
    ''' walks them never meets Nothing even when loading failed.
    ''' </summary>
    Private Sub InitializeProgramFormControls()

        Try
            Dim blnRecipeReadOnly As Boolean = False

            moRightClickPt.X = 0
            moRightClickPt.Y = 0

            ' The second check catches a constructor that returns without producing an object; the
            ' form then stays uninitialized, with Timer1 never enabled.
            If moDB Is Nothing Then moDB = New DbSetup.DatabaseSetup(moErrLog)
            If moDB Is Nothing Then Exit Sub

            If _globalVariables IsNot Nothing Then
                ' The recipe is forced read-only only when the program runs as the report designer
                ' and security is on; a missing _globalVariables leaves it editable.
                If _globalVariables.BioCommandType = GlobalVariables.GlobalVar.Type.ReportDesigner And _globalVariables.SecurityEnabled Then
                    blnRecipeReadOnly = True
                End If
            End If

            Dim modtSrcDB As New DataTable

            If msDBType = "Batch" Then
                'Get needed program data specific to this programview
                moDB.GetDb(False, modtSrcDB, msDBName, "Program")
                ' Batch views have no recipe, so 0 is used; GetLoopsTable and GetEquipementTable
                ' pass False instead of this ID on the batch path.
                miRecipeID = 0

                ' In the report designer a batch view opens locked with only the unlock button
                ' shown; otherwise both lock buttons are hidden, so the lock cannot be toggled at
                ' all.
                If blnRecipeReadOnly Then
                    'batch program can't be edited in recipe editor!
                    mbLocked = True
                    btnUnlock.Visible = True
                Else
                    'not readonly or locked
                    mbLocked = False
                    btnUnlock.Visible = False
                    btnLock.Visible = False
                End If

            Else
                'get program data for recipe
                miRecipeID = GetRecipeID()      'based on recipe name
                ' GetRecipeID must run first because the lookups and later GetDb calls use the
                ' recipe name and ID it depends on; a recipe used by a batch becomes read-only and
                ' keeps its toolbar disabled.
                mbRecipeInUse = GetRecipeInUse()
                If mbRecipeInUse Then
                    mbReadOnly = True
                    ToolStrip1.Enabled = False
                End If
                moDB.GetDb(miRecipeID, modtSrcDB, "RecipeDatabase", "Program")
            End If

            ' miProgramID is quoted into the filter, so the ProgramID column is matched as text,
            ' e.g. ID 7 gives "ProgramID = '7'".
            Dim rows() As DataRow = modtSrcDB.Select("ProgramID = '" & miProgramID & "'")

            If rows.Length > 0 Then
                Dim myRow As DataRow = rows(0)
                ' A new form keeps the view name it was given; existing views take the stored name
                ' from the first matching row.
                If mbNewForm = False Then msViewName = CStr(myRow.Item("ProgramViewName"))
            Else
                'this ProgramViewID is NOT yet in the database
                'Need to save the ProgramID, loop and view to the database
                SaveProgramViewname()
            End If

            'Initialize control array
            colProgCtrl = New clsPBlkCollection(Me)
            colLinks = New clsLinkCollection(Me)

            'Build collection of buttons on form so can disable as needed
            colButtons = New Collection
            ' Only these editing buttons go into colButtons; btnSelect, btnLock and btnUnlock are
            ' left out, so disabling through this collection does not touch them.
            colButtons.Add(btnInp)
            colButtons.Add(btnSP)
            colButtons.Add(btnUsr)

            colButtons.Add(btnPGain)
            colButtons.Add(btnIGain)
            colButtons.Add(btnMode)
            colButtons.Add(btnPrimary)

            colButtons.Add(btnAdd)
            colButtons.Add(btnSub)
            colButtons.Add(btnMul)
            colButtons.Add(btnDiv)

            colButtons.Add(btnAbs)
            colButtons.Add(btnInv)
            colButtons.Add(btnExp)
            colButtons.Add(btnLog)
            colButtons.Add(btnSqrt)

            colButtons.Add(btnIf)
            colButtons.Add(btnSet)

            colButtons.Add(btnAnd)
            colButtons.Add(btnOr)
            colButtons.Add(btnNot)
            colButtons.Add(btnXor)

            colButtons.Add(btnTotal)
            colButtons.Add(btnLimit)
            colButtons.Add(btnPWM)
            colButtons.Add(btnTmPro)

            colButtons.Add(btnVB)

            colButtons.Add(btnLink)
            colButtons.Add(btnLabel)
            colButtons.Add(btnComment)

            colButtons.Add(btnPaste)

            SetFormTitle()
            mbReadCfg = True            'trigger reading of form components
            Timer1.Enabled = True

        Catch ex As Exception
            ' Recreating only the collections that are still Nothing keeps any that were built
            ' before the failure.
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.InitializeProgFormControls - " & ex.ToString())
            If colProgCtrl Is Nothing Then colProgCtrl = New clsPBlkCollection(Me)
            If colLinks Is Nothing Then colLinks = New clsLinkCollection(Me)
            If colButtons Is Nothing Then colButtons = New Collection
        End Try

    End Sub

    ''' <summary>
    ''' Returns the whole Loops table from the batch database or from the recipe database filtered
    ''' by miRecipeID; an empty table comes back if GetDb adds no rows.
    ''' </summary>
    Friend Function GetLoopsTable() As DataTable
        Dim modtSrcDB As New DataTable

        If msDBType = "Batch" Then
            'Get needed program data specific to this batch
            moDB.GetDb(False, modtSrcDB, msDBName, "Loops")
        Else
            'get program data for recipe
            moDB.GetDb(miRecipeID, modtSrcDB, "RecipeDatabase", "Loops")
        End If
        GetLoopsTable = modtSrcDB

    End Function

    ''' <summary>
    ''' Same source selection as GetLoopsTable, applied to the Equipment table.
    ''' </summary>
    Friend Function GetEquipementTable() As DataTable

        Dim modtSrcDB As New DataTable

        If msDBType = "Batch" Then
            'Get needed program data specific to this batch
            moDB.GetDb(False, modtSrcDB, msDBName, "Equipment")
        Else
            'get program data for recipe
            moDB.GetDb(miRecipeID, modtSrcDB, "RecipeDatabase", "Equipment")
        End If
        GetEquipementTable = modtSrcDB

    End Function


    ''' <summary>
    ''' Only stores the flag; nothing in this file reads mbDecEFT.
    ''' </summary>
    Public Property DisplayDecimalEFT() As Boolean
        Get
            DisplayDecimalEFT = mbDecEFT
        End Get
        Set(ByVal Value As Boolean)
            mbDecEFT = Value
        End Set
    End Property

    ''' <summary>
    ''' Turning read-only on always works, but turning it off is ignored while the recipe is in use
    ''' or the batch has ended, so those states are one-way; the title is refreshed either way.
    ''' </summary>
    Public Property ReadOnlyMode() As Boolean
        Get
            ReadOnlyMode = mbReadOnly
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                mbReadOnly = True
                ToolStrip1.Enabled = False
            Else
                'doesn't allow form to be un-readonly if the recipe is in use
                If Not mbRecipeInUse And Not mbBatchEnded Then
                    mbReadOnly = False
                    ToolStrip1.Enabled = True
                End If
            End If
            SetFormTitle()
        End Set
    End Property

    ''' <summary>
    ''' Returns the negated scroll offsets, e.g. horizontal value 40 and vertical 10 give (-40,
    ''' -10), which shifts content drawn at stored positions into view.
    ''' </summary>
    Friend ReadOnly Property ScrollPos() As Point
        Get
            Dim pt As Point
            pt.X = -HScrollBar1.Value
            pt.Y = -VScrollBar1.Value
            ScrollPos = pt
        End Get
    End Property

    ''' <summary>
    ''' Read-only takes precedence over locked in the title, e.g. "Batch: Run1 - Main (ReadOnly)"
    ''' even when mbLocked is also set.
    ''' </summary>
    Private Sub SetFormTitle()

        Dim strTitle As String
        strTitle = msDBType & ": " & msDBName
        strTitle = strTitle & " - " & msViewName

        If mbReadOnly Then
            strTitle = strTitle & " (ReadOnly)"
        ElseIf mbLocked Then
            strTitle = strTitle & " (Locked)"
        End If
        Me.Text = strTitle

    End Sub

    ''' <summary>
    ''' Scans every Recipe record for a name equal to msDBName; with no match or on error the
    ''' function returns the default 0.
    ''' </summary>
    Private Function GetRecipeID() As Integer
        'Retrieve Recipe Data Name and convert to Recipe ID number.
        Dim modtSrcDB As New ArrayList

        Try
            moDB.GetDb(modtSrcDB, "RecipeDatabase", "Recipe")

            Dim moRecipeData As DbSetup.Recipe
            For i As Integer = 0 To modtSrcDB.Count - 1
                moRecipeData = CType(modtSrcDB(i), DbSetup.Recipe)

                If moRecipeData.RecipeName = msDBName Then
                    GetRecipeID = Convert.ToInt32(moRecipeData.RecipeID)
                    Exit For
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.GetRecipeID - " & ex.ToString())
        End Try

    End Function

    ''' <summary>
    ''' Returns UsedInBatch for the first recipe whose name equals msDBName; with no match it
    ''' returns the default False.
    ''' </summary>
    Private Function GetRecipeInUse() As Boolean
        Dim modtSrcDB As New ArrayList

        Try
            moDB.GetDb(modtSrcDB, "RecipeDatabase", "Recipe")

            Dim moRecipeData As DbSetup.Recipe
            For i As Integer = 0 To modtSrcDB.Count - 1
                moRecipeData = CType(modtSrcDB(i), DbSetup.Recipe)

                If moRecipeData.RecipeName = msDBName Then
                    GetRecipeInUse = moRecipeData.UsedInBatch
                    Exit For
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.GetRecipeInUse - " & ex.ToString())
            GetRecipeInUse = False
        End Try

    End Function

    ''' <summary>
    ''' Uses the last row of the batch EFT table; an empty table makes Rows(-1) throw, which is
    ''' caught, and the current time is returned, as it is when StartTime is not a date or moDB is
    ''' Nothing.
    ''' </summary>
    Private Function GetLastEFTReset() As DateTime

        If moDB Is Nothing Then
            Return DateTime.Now
        End If

        Try
            Dim modtSrcDB As New DataTable

            moDB.GetDb(False, modtSrcDB, msDBName, "EFT")
            Dim myRow As DataRow = modtSrcDB.Rows(modtSrcDB.Rows.Count - 1)

            If IsDate(myRow("StartTime")) Then
                GetLastEFTReset = CDate(myRow("StartTime"))
            Else 'error
                GetLastEFTReset = DateTime.Now
            End If

        Catch ex As Exception
            MsgBox("Error in ReadLastEFTTReset")
            GetLastEFTReset = DateTime.Now
        End Try

    End Function

    ''' <summary>
    ''' The batch path reads the EFT table twice, once inside GetLastEFTReset for the start time and
    ''' again here for the end time of the last row.
    ''' </summary>
    Private Sub ReadProgramConfig()

        Me.Cursor = Cursors.WaitCursor

        ' Leaving here skips the rest of the load and the cursor reset at the end.
        If moDB Is Nothing Then Exit Sub

        If msDBType = "Batch" Then
            Try
                mdBatchStartTime = GetLastEFTReset()

                Dim modtSrcDB As New DataTable
                moDB.GetDb(False, modtSrcDB, msDBName, "EFT")
                Dim myRow As DataRow = modtSrcDB.Rows(modtSrcDB.Rows.Count - 1)
                If IsDate(myRow("EndTime")) Then
                    ' An EndTime later than this cutoff means the batch has finished, so the view
                    ' becomes permanently read-only; a non-date or earlier EndTime keeps the
                    ' locked toolbar if mbLocked is set.
                    If myRow("EndTime") > CDate("1/1/1800") Then
                        'Batch ended, this program is ReadOnly
                        mbBatchEnded = True
                        mbReadOnly = True
                        ToolStrip1.Enabled = False
                    ElseIf mbLocked Then
                        LockToolbar()
                    End If
                    SetFormTitle()
                End If
            Catch ex As Exception
                MsgBox("Error in ReadProgramConfig - GetStartEFT - " & ex.ToString)
            End Try
        Else
            'Set batch start time to Recipe start time
            mdBatchStartTime = Date.Now
        End If

        ' Both collections are emptied before reloading, so calling this again replaces rather
        ' than duplicates the elements and links.
        colProgCtrl.ClearItems()
        colLinks.ClearItems()

        Try
            Dim moTempProg As DbSetup.Program
            Dim moTempLink As clsLink
            Dim k As Integer
            Dim ProgCtl As ProgControl

            Dim moRecords As New ArrayList

            'Initialize objects.
            'Pull program data from Database
            If msDBType = "Batch" Then
                'Get needed program data specific to this batch
                moDB.GetDb(moRecords, msDBName, "Program")
            Else
                'retrieve and post data from recipe
                moDB.GetDb(moRecords, miRecipeID, "RecipeDatabase", "Program")
            End If

            'Load program settings
            For k = 0 To moRecords.Count - 1
                ' The records hold every program view of the database, so only those whose
                ' ProgramID equals miProgramID are loaded here.
                moTempProg = CType(moRecords(k), DbSetup.Program)

                'Check for ProgramViewID
                If moTempProg.ProgramID = miProgramID Then
                    'Set screen specific program variables
                    If Not mbNewForm Then
                        msViewName = CStr(moTempProg.ProgramViewName)
                    End If

                    'Add all elements to the collection
                    If moTempProg.Element = "Link" Then
                        ' Links go to colLinks, the "View" record only carries the view name, and
                        ' every other element type becomes a ProgControl.
                        moTempLink = New clsLink(moTempProg)
                        colLinks.AddNewLink(moTempLink)
                        moTempLink.Selected = False
                        moTempLink = Nothing
                    ElseIf moTempProg.Element = "View" Then
                        'don't do anything with the view
                        'already have the viewname
                    Else
                        ProgCtl = New ProgControl(moTempProg, Me)
                        'this code sets the label position, it overwrites the position in ProgControl since that had the top left corner of the program control
                        ProgCtl.Left = ProgCtl.XPos + HScrollBar1.Value
                        ProgCtl.Top = ProgCtl.YPos + VScrollBar1.Value
                        colProgCtrl.AddNewElement(ProgCtl)
                        ProgCtl.Selected = False
                        ProgCtl = Nothing
                    End If

                End If
            Next
            ' Runs only after every element and link of the view is loaded, so the syntax pass
            ' sees the complete program.
            UpdateProgramSyntax()

        Catch ex As Exception
            MsgBox("Error in ReadProgramConfig - " & ex.ToString)
        End Try
        Me.Refresh()
        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Returns True only when a different ProgramID already uses Name, so a view may keep its own
    ''' current name.
    ''' </summary>
    Private Function IsViewnameUsed(ByVal Name As String) As Boolean
        Dim modtSrcDB As New ArrayList

        If msDBType = "Batch" Then
            'Get needed program data specific to this batch
            moDB.GetDb(modtSrcDB, msDBName, "Program")
        Else
            'get program data for recipe
            moDB.GetDb(modtSrcDB, miRecipeID, "RecipeDatabase", "Program")
        End If

        Dim moTempProg As DbSetup.Program
        For i As Integer = 0 To modtSrcDB.Count - 1
            moTempProg = CType(modtSrcDB(i), DbSetup.Program)
            If moTempProg.ProgramID <> miProgramID And moTempProg.ProgramViewName = Name Then
                Return True
            End If
        Next

        IsViewnameUsed = False

    End Function

#End Region

#Region " Lock / Unlock Toolbar buttons "

    ''' <summary>
    ''' Disables the element buttons and swaps the lock button for the unlock button; UnlockToolbar
    ''' reverses exactly the same set of buttons.
    ''' </summary>
    Private Sub LockToolbar()
        btnAbs.Enabled = False
        btnAdd.Enabled = False
        btnAnd.Enabled = False
        btnDiv.Enabled = False
        btnExp.Enabled = False
        btnIf.Enabled = False
        btnInp.Enabled = False
        btnInv.Enabled = False
        btnLimit.Enabled = False
        btnLink.Enabled = False
        btnLog.Enabled = False
        btnMul.Enabled = False
        btnNot.Enabled = False
        btnOr.Enabled = False
        btnPaste.Enabled = False
        btnPWM.Enabled = False
        btnSelect.Enabled = False
        btnSet.Enabled = False
        btnSP.Enabled = False
        btnSqrt.Enabled = False
        btnSub.Enabled = False
        btnTmPro.Enabled = False
        btnTotal.Enabled = False
        btnUsr.Enabled = False
        btnVB.Enabled = False
        btnXor.Enabled = False
        btnLock.Visible = False
        btnUnlock.Visible = True
        btnUnlock.Enabled = True
    End Sub

    ''' <summary>
    ''' Re-enables the same buttons that LockToolbar disables and shows the lock button instead of
    ''' the unlock button.
    ''' </summary>
    Private Sub UnlockToolbar()
        btnAbs.Enabled = True
        btnAdd.Enabled = True
        btnAnd.Enabled = True
        btnDiv.Enabled = True
        btnExp.Enabled = True
        btnIf.Enabled = True
        btnInp.Enabled = True
        btnInv.Enabled = True
        btnLimit.Enabled = True
        btnLink.Enabled = True
        btnLog.Enabled = True
        btnMul.Enabled = True
        btnNot.Enabled = True
        btnOr.Enabled = True
        btnPaste.Enabled = True
        btnPWM.Enabled = True
        btnSelect.Enabled = True
        btnSet.Enabled = True
        btnSP.Enabled = True
        btnSqrt.Enabled = True
        btnSub.Enabled = True
        btnTmPro.Enabled = True
        btnTotal.Enabled = True
        btnUsr.Enabled = True
        btnVB.Enabled = True
        btnXor.Enabled = True
        btnLock.Visible = True
        btnLock.Enabled = True
        btnUnlock.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Returns the RecordID of the first "SetPt" element on the given loop; 0 means no match or an
    ''' error, so callers must treat 0 as not found.
    ''' </summary>
    Friend Function GetSetPtCtrlElement(ByVal LoopID As Integer) As Integer

        'Retrieve the element ID associated with the setpoint control of a Loop ID
        'Used in SetDescriptor and Show/Hide Loop Parameters features

        Dim moTempProg As DbSetup.Program

        Try
            Dim moRecords As New ArrayList

            'Initialize objects.
            'Pull program data from Database
            If msDBType = "Batch" Then
                'Get needed program data specific to this batch
                moDB.GetDb(moRecords, miRecipeID, msDBName, "Program")
            Else
                'retrieve and post data from recipe
                moDB.GetDb(moRecords, miRecipeID, "RecipeDatabase", "Program")
            End If

            'Pull needed element info
            For i As Integer = 0 To moRecords.Count - 1
                moTempProg = CType(moRecords(i), DbSetup.Program)
                If moTempProg.LoopID1 = LoopID And moTempProg.Element = "SetPt" Then
                    Return CInt(moTempProg.RecordID)
                End If
            Next
            Return 0

        Catch ex As Exception
            MsgBox("Error in GetSetPtCtrlElement - " & ex.ToString())
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Same search as the overload above, but for any element type, e.g. ElementType "SetPt" gives
    ''' the same result as the one-argument version.
    ''' </summary>
    Friend Function GetSetPtCtrlElement(ByVal ElementType As String, ByVal LoopID As Integer) As Integer

        'Retrieve the element ID associated with the given element type of a Loop ID
        'Used in SetDescriptor and Show/Hide Loop Parameters features

        Dim moTempProg As DbSetup.Program

        Try
            Dim moRecords As New ArrayList

            'Initialize objects.
            'Pull program data from Database
            If msDBType = "Batch" Then
                'Get needed program data specific to this batch
                moDB.GetDb(moRecords, miRecipeID, msDBName, "Program")
            Else
                'retrieve and post data from recipe
                moDB.GetDb(moRecords, miRecipeID, "RecipeDatabase", "Program")
            End If

            'Pull needed element info
            For i As Integer = 0 To moRecords.Count - 1
                moTempProg = CType(moRecords(i), DbSetup.Program)
                If moTempProg.LoopID1 = LoopID And moTempProg.Element = ElementType Then
                    Return CInt(moTempProg.RecordID)
                End If
            Next
            Return 0

        Catch ex As Exception
            MsgBox("Error in GetSetPtCtrlElement - " & ex.ToString())
            Return 0
        End Try

    End Function

#Region "  Loop Control Code  "

#Region " Add User Loop to DB"

    ''' <summary>
    ''' Returns True when a loop is created or reactivated and False when LpName already matches a
    ''' loop's name or alias that cannot be reactivated, so duplicate names are refused.
    ''' </summary>
    Friend Function AddUserLpToDB(ByVal LpName As String) As Boolean
        Dim moUserLp As DbSetup.Loops
        Dim modtSrcDB As New ArrayList

        Try
            If msDBType = "Batch" Then
                moDB.GetDb(modtSrcDB, msDBName, "Loops")
            Else
                moDB.GetDb(modtSrcDB, miRecipeID, "RecipeDatabase", "Loops")
            End If

            For i As Integer = 0 To modtSrcDB.Count - 1
                moUserLp = CType(modtSrcDB(i), DbSetup.Loops)

                If moUserLp.LoopName = LpName Or moUserLp.AliasName = LpName Then
                    ' Reactivation happens only for an inactive batch loop with no equipment; any
                    ' match in a recipe, or an active or equipment-assigned batch loop, returns
                    ' False without changes.
                    If (msDBType = "Batch" And moUserLp.InActive = True) And moUserLp.EquipmentID Is Nothing Then
                        'don't update recipe loops or batch loops that are assigned to equipment
                        moUserLp.InActive = False
                        moDB.UpdateDb(moUserLp, msDBName, "Loops")

                        Dim myArgs As New ChildFormEventArgs("Loops Table Changed")
                        myArgs.BatchName = msDBName
                        RaiseEvent ParentNotify(Me, myArgs)

                        Return True
                    Else
                        Return False
                    End If
                End If
            Next

            ' With no name match a new active loop is added, using LpName as both its name and its
            ' alias.
            moUserLp = New DbSetup.Loops
            moUserLp.LoopName = LpName
            moUserLp.AliasName = LpName

            moUserLp.EquipmentID = Nothing
            moUserLp.InActive = False
            moUserLp.LoopShutdown = False
            moUserLp.LoopShutdownable = False

            If msDBType = "Batch" Then
                moDB.AddDb(moUserLp, msDBName, "Loops")
            Else
                ' Recipe loops are tied to the recipe by RecipeID; batch loops are kept apart by
                ' being written to the batch database itself.
                moUserLp.RecipeID = miRecipeID
                moDB.AddDb(moUserLp, "RecipeDatabase", "Loops")
            End If

            Dim myArgs2 As New ChildFormEventArgs("Loops Table Changed")
            myArgs2.BatchName = msDBName
            RaiseEvent ParentNotify(Me, myArgs2)

            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.AddUserLpToDB - " & ex.ToString())
            Return False
        End Try

    End Function

#End Region

#Region " Remove usr loop "

    ''' <summary>
    ''' Recipe loops are deleted outright, while batch loops are only marked InActive, which lets
    ''' AddUserLpToDB reactivate them later by name.
    ''' </summary>
    Friend Function RemoveUserLoop(ByVal LoopID As Integer) As Boolean

        Dim moUserLp As DbSetup.Loops
        Dim modtSrcDB As New ArrayList


        Try
            If msDBType = "Recipe" Then
                moDB.GetDb(modtSrcDB, miRecipeID, "RecipeDatabase", "Loops")
            Else
                moDB.GetDb(modtSrcDB, msDBName, "Loops")
            End If

            For i As Integer = 0 To modtSrcDB.Count - 1
                moUserLp = CType(modtSrcDB(i), DbSetup.Loops)

                If moUserLp.LoopID = LoopID Then
                    If msDBType = "Recipe" Then
                        'delete the loop from the recipe table
                        moDB.DeleteDb(moUserLp, "RecipeDatabase", "Loops")

                        Dim myArgs As New ChildFormEventArgs("Loops Table Changed")
                        myArgs.BatchName = msDBName
                        RaiseEvent ParentNotify(Me, myArgs)

                    Else
                        moUserLp.InActive = True
                        moDB.UpdateDb(moUserLp, msDBName, "Loops")

                        Dim myArgs As New ChildFormEventArgs("Loops Table Changed")
                        myArgs.BatchName = msDBName
                        RaiseEvent ParentNotify(Me, myArgs)

                    End If

                    Return True
                End If
            Next
            ' Returns False when no loop has the given ID, without raising ParentNotify.
            Return False

        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.RemoveUserLoop - " & ex.ToString())
            Return False
        End Try

    End Function

#End Region

#Region "Changing Name on Screen & DB"

    'frmProgram routine to change the alias name in the database
    Friend Function ChangeAliasName(ByVal LoopId As Integer, ByVal NewName As String) As Boolean

        'Names of NON-USER described inputs can not be changed
        If _globalVariables IsNot Nothing Then
            ' In the report designer batch loop names are fixed, so the call returns False before
            ' touching the database.
            If _globalVariables.BioCommandType = GlobalVariables.GlobalVar.Type.ReportDesigner AndAlso msDBType = "Batch" Then
                Return False
            End If
        End If

        Dim moTempLoop As DbSetup.Loops
        Dim modtSrcDB As New ArrayList

        Try
            If msDBType = "Recipe" Then
                'get program data for recipe
                moDB.GetDb(modtSrcDB, miRecipeID, "RecipeDatabase", "Loops")
            Else
                'Get needed program data specific to this batch
                moDB.GetDb(modtSrcDB, msDBName, "Loops")
            End If

            For i As Integer = 0 To modtSrcDB.Count - 1
                moTempLoop = CType(modtSrcDB(i), DbSetup.Loops)
                ' Only the alias changes; LoopName stays as it was, and AddUserLpToDB matches on
                ' either of them.
                If moTempLoop.LoopID = LoopId Then
                    moTempLoop.AliasName = NewName
                    If msDBType = "Recipe" Then
                        moDB.UpdateDb(moTempLoop, "RecipeDatabase", "Loops")
                    Else
                        moDB.UpdateDb(moTempLoop, msDBName, "Loops")
                    End If

                    Dim myArgs As New ChildFormEventArgs("Loops Table Changed")
                    myArgs.BatchName = msDBName
                    RaiseEvent ParentNotify(Me, myArgs)

                    Return True
                End If
            Next


        Catch ex As Exception
            ' With no matching loop the function falls out of the loop and returns the default
            ' False.
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.ChangeAliasName - " & ex.ToString())
            Return False
        End Try

    End Function

#End Region

#End Region

#Region " Global Variables - Set and Retrieval "

    ''' <summary>
    ''' Without _globalVariables the form behaves as StartupConfiguration, which also keeps the
    ''' report-designer restrictions off.
    ''' </summary>
    Friend Function GetBioCommandType() As GlobalVariables.GlobalVar.Type

        If _globalVariables IsNot Nothing Then
            Return _globalVariables.BioCommandType
        Else
            Return GlobalVariables.GlobalVar.Type.StartupConfiguration
        End If

    End Function

    Friend Function DBType() As String
        Return msDBType
    End Function

#End Region

#Region " Form Closing and Saving to DB "

    ''' <summary>
    ''' The view name record is saved before the elements and links; one exception aborts the
    ''' remaining saves and is only logged.
    ''' </summary>
    Private Sub SaveProgramViewToDB()
        Try
            'saves View location, Element, Input & Output Loops & Labels
            'Add New Program ID records for each
            SaveProgramViewname()

            Dim Ctrl As ProgControl
            For Each Ctrl In colProgCtrl.Items
                SaveProgramElementToDB(Ctrl)
            Next

            Dim myLink As clsLink
            For Each myLink In colLinks.Items
                SaveProgramLinkToDB(myLink)
            Next

        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(LogType.ErrorOccurred, LogTargets.Database, "Error in frmProgram.SaveProgramViewToDB - " & ex.ToString())
        End Try

    End Sub

#End Region

End Class
