Imports DbSetup.DatabaseSetup
Imports QuavovexEventLogger
Imports System.Data.SqlClient
Imports GlobalVariables

Partial Public Class frmProgram
    Inherits System.Windows.Forms.Form

#Region "  Code  "
#Region "  Properties...  "


    ''' <summary>
    ''' Reads the program's view name, works out the lock and read-only state, and builds the button
    ''' collection. Any exception is logged, and the form then opens empty. miRecipeID
    ''' and msDBType must be settled here before GetLoopsTable, GetEquipementTable and the loop
    ''' methods can hit the right database.
    ''' </summary>
    Private Sub InitializeProgramFormControls()
        Try
            Dim SqlInfo As DbSetup.SqlInformation
            Dim bLock As Boolean = False
            ' The remembered right-click point starts at the origin on each initialisation.
            moRightClickPt.X = 0
            moRightClickPt.Y = 0
            If moDB Is Nothing Then moDB = New DbSetup.DatabaseSetup(moErrLog)
            If moDB Is Nothing Then Exit Sub
            If _globalVars IsNot Nothing Then
                ' Locking applies only when both hold: the command type is READ_ONLY and security
                ' is enabled. Either one alone leaves bLock False.
                If _globalVars.BioCommandType = GlobalVariables.GlobalVar.Type.READ_ONLY And _globalVars.SecurityEnabled Then bLock = True
            End If
            Dim dtProgram As New DataTable
            ' A batch is read from its own database by name and never has a recipe ID. Every other
            ' type is treated as a recipe and read from the shared recipe database, filtered by
            ' miRecipeID.
            If msDBType = "Batch" Then
                SqlInfo = moDB.GetDb(False, dtProgram, msDBName, "Program")
                miRecipeID = 0
                ' A locked batch shows only the unlock button. An unlocked batch hides both lock
                ' buttons, so the toolbar cannot be locked from here.
                If bLock Then
                    mbLocked = True
                    btnUnlock.Visible = True
                Else
                    mbLocked = False
                    btnUnlock.Visible = False
                    btnLock.Visible = False
                End If
            Else
                ' The recipe ID must be found before the in-use check and the GetDb call below,
                ' which both depend on it.
                miRecipeID = GetRecipeID()
                mbRecipeInUse = GetRecipeInUse()
                ' A recipe already used in a batch becomes read-only, and the toolbar is disabled.
                ' ReadOnlyMode will refuse to undo this while mbRecipeInUse stays True.
                If mbRecipeInUse Then
                    mbReadOnly = True
                    ToolStrip1.Enabled = False
                End If
                SqlInfo = moDB.GetDb(miRecipeID, dtProgram, "RecipeDatabase", "Program")
            End If
            ' Only the first row with this program ID is used. A new form keeps the view name it
            ' already has rather than taking the stored one.
            Dim rows() As DataRow = dtProgram.Select("ProgramID = '" & CStr(miProgramID) & "'")
            If rows.Length > 0 Then
                Dim row As DataRow = rows(0)
                If Not mbNewForm Then msViewName = CStr(row("ProgramViewName"))
            Else
                ' When the table has no row for this program ID yet, SaveProgramViewname is called
                ' instead of reading a name.
                SaveProgramViewname()
            End If
            ' Both collections are given this form as their owner and are created fresh. Any
            ' earlier contents are dropped.
            colProgCtrl = New clsPBlkCollection(Me)
            colLinks = New clsLinkCollection(Me)
            ' colButtons holds the palette buttons in a fixed order. It does not include
            ' btnSelect, btnLock or btnUnlock.
            colButtons = New Collection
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
            ' The title is set only after the view name and the lock and read-only flags are
            ' known, because SetFormTitle reads all of them.
            Call SetFormTitle()
            ' The flag is raised and Timer1 started as the last steps, after the collections and
            ' the title are in place.
            mbReadCfg = True
            Timer1.Enabled = True
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.InitializeProgFormControls - " + ex.ToString)
            If colProgCtrl Is Nothing Then colProgCtrl = New clsPBlkCollection(Me)
            If colLinks Is Nothing Then colLinks = New clsLinkCollection(Me)
            If colButtons Is Nothing Then colButtons = New Collection
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Loops table of the current batch or recipe, choosing the source the same way as
    ''' InitializeProgramFormControls. It depends on miRecipeID having already been set.
    ''' </summary>
    Friend Function GetLoopsTable() As DataTable
        Dim dtLoops As New DataTable
        Dim SqlInfo As DbSetup.SqlInformation
        If msDBType = "Batch" Then
            SqlInfo = moDB.GetDb(False, dtLoops, msDBName, "Loops")
        Else
            SqlInfo = moDB.GetDb(miRecipeID, dtLoops, "RecipeDatabase", "Loops")
        End If
        Return dtLoops
    End Function

    ''' <summary>
    ''' Returns the Equipment table, using the same batch-or-recipe choice as GetLoopsTable.
    ''' </summary>
    Friend Function GetEquipementTable() As DataTable
        Dim dtEquipment As New DataTable
        Dim SqlInfo As DbSetup.SqlInformation
        If msDBType = "Batch" Then
            SqlInfo = moDB.GetDb(False, dtEquipment, msDBName, "Equipment")
        Else
            SqlInfo = moDB.GetDb(miRecipeID, dtEquipment, "RecipeDatabase", "Equipment")
        End If
        Return dtEquipment
    End Function

    'Flag to convert floating point Times (in days) to Formated String
    Public Property DisplayDecimalEFT() As Boolean
        Get
            Return mbDecEFT
        End Get
        Set(ByVal value As Boolean)
            mbDecEFT = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True always makes the form read-only and disables the toolbar. Setting False is
    ''' ignored while the recipe is in use or the batch has ended. In either case the title is
    ''' rebuilt to match.
    ''' </summary>
    Public Property ReadOnlyMode() As Boolean
        Get
            Return mbReadOnly
        End Get
        Set(ByVal value As Boolean)
            If value Then
                mbReadOnly = True
                ToolStrip1.Enabled = False
            Else
                ' For example, with mbBatchEnded True, ReadOnlyMode = False leaves mbReadOnly True
                ' and the toolbar disabled.
                If Not mbRecipeInUse And Not mbBatchEnded Then
                    mbReadOnly = False
                    ToolStrip1.Enabled = True
                End If
            End If
            Call SetFormTitle()
        End Set
    End Property

    ''' <summary>
    ''' Returns the negated scroll bar values. With HScrollBar1 at 120 and VScrollBar1 at 40, this
    ''' gives (-120, -40).
    ''' </summary>
    Friend ReadOnly Property ScrollPos() As System.Drawing.Point
        Get
            Dim ptScrollPos As New System.Drawing.Point()
            ptScrollPos.X = -(HScrollBar1.Value)
            ptScrollPos.Y = -(VScrollBar1.Value)
            Return ptScrollPos
        End Get
    End Property

    ''' <summary>
    ''' Builds the title from the type, the name and the view. For example, "Batch", "B1" and "Main"
    ''' while read-only give "Batch: B1 - Main (ReadOnly)". Read-only wins over locked, so both are
    ''' never shown together.
    ''' </summary>
    Private Sub SetFormTitle()
        Dim sTitle As String

        sTitle = msDBType & ": " & msDBName
        sTitle = sTitle & " - " & msViewName
        If mbReadOnly Then
            sTitle += " (ReadOnly)"
        ElseIf mbLocked Then
            sTitle += " (Locked)"
        End If
        Me.Text = sTitle

    End Sub

    ''' <summary>
    ''' Finds the recipe by a linear search on RecipeName equal to msDBName, stopping at the first
    ''' match. It returns 0 when nothing matches or the lookup throws.
    ''' </summary>
    Private Function GetRecipeID() As Integer
        Dim riRecipeID As Integer
        Dim SqlInfo As DbSetup.SqlInformation
        Dim alRecipe As New ArrayList
        Dim thisRecipe As DbSetup.Recipe
        Dim i As Integer
        Try
            SqlInfo = moDB.GetDb(alRecipe, "RecipeDatabase", "Recipe")
            For i = 0 To alRecipe.Count - 1
                thisRecipe = CType(alRecipe(i), DbSetup.Recipe)
                If thisRecipe.RecipeName = msDBName Then
                    riRecipeID = CInt(thisRecipe.RecipeID)
                    Exit For
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.GetRecipeID - " + ex.ToString)
        End Try
        Return riRecipeID
    End Function

    ''' <summary>
    ''' Uses the same name search as GetRecipeID, but returns UsedInBatch for the first match. It
    ''' returns False when nothing matches or on error.
    ''' </summary>
    Private Function GetRecipeInUse() As Boolean
        Dim rbInUse As Boolean
        Dim SqlInfo As DbSetup.SqlInformation
        Dim alRecipe As New ArrayList
        Dim thisRecipe As DbSetup.Recipe
        Dim i As Integer
        Try
            SqlInfo = moDB.GetDb(alRecipe, "RecipeDatabase", "Recipe")
            For i = 0 To alRecipe.Count - 1
                thisRecipe = CType(alRecipe(i), DbSetup.Recipe)
                If thisRecipe.RecipeName = msDBName Then
                    rbInUse = thisRecipe.UsedInBatch
                    Exit For
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.GetRecipeInUse - " + ex.ToString)
            rbInUse = False
        End Try
        Return rbInUse
    End Function


    ''' <summary>
    ''' Returns the StartTime of the last EFT row, or the current time when there is no database or
    ''' the value is not a date. An empty EFT table makes the row lookup throw, which is caught,
    ''' shows a message and also yields the current time.
    ''' </summary>
    Private Function GetLastEFTReset() As DateTime
        If moDB Is Nothing Then Return DateTime.Now
        Try
            Dim Info As DbSetup.SqlInformation
            Dim EFTtable As New DataTable
            Info = moDB.GetDb(False, EFTtable, msDBName, "EFT")
            Dim trow As DataRow = EFTtable.Rows(EFTtable.Rows.Count - 1)
            If IsDate(trow("StartTime")) Then
                Return CDate(trow("StartTime"))
            Else
                Return DateTime.Now
            End If
        Catch ex As Exception
            MsgBox("Error in ReadLastEFTTReset")
            Return DateTime.Now
        End Try
    End Function

    ''' <summary>
    ''' Reloads every block and link of this program from the database into the collections, after
    ''' settling the batch start time and the ended state. It assumes InitializeProgramFormControls
    ''' has already created colProgCtrl and colLinks.
    ''' </summary>
    Private Sub ReadProgramConfig()
        Cursor = Cursors.WaitCursor
        If moDB Is Nothing Then Exit Sub
        Dim SqlInfo As DbSetup.SqlInformation
        If msDBType = "Batch" Then
            Try
                ' Only batches use the last EFT reset as their start time. Recipes take the
                ' current time instead.
                mdBatchStartTime = GetLastEFTReset()
                Dim EFTtable As New DataTable
                SqlInfo = moDB.GetDb(False, EFTtable, msDBName, "EFT")
                Dim trow As DataRow = EFTtable.Rows(EFTtable.Rows.Count - 1)
                ' Only an EndTime later than 1 Jan 1800 marks the batch as ended, which forces
                ' read-only mode and disables the toolbar. When the batch is still running and
                ' mbLocked is set, only the palette buttons are disabled.
                If IsDate(trow("EndTime")) Then
                    If trow("EndTime") > CDate("1/1/1800") Then
                        mbBatchEnded = True
                        mbReadOnly = True
                        ToolStrip1.Enabled = False
                    ElseIf mbLocked Then
                        Call LockToolbar()
                    End If
                    Call SetFormTitle()
                End If
            Catch ex As Exception
                MsgBox("Error in ReadProgramConfig - GetStartEFT - " + ex.ToString)
            End Try
        Else
            mdBatchStartTime = Date.Now
        End If


        ' Both collections are emptied first, so that reloading does not duplicate blocks or
        ' links.
        colProgCtrl.ClearItems()
        colLinks.ClearItems()

        Try
            Dim alProgram As New ArrayList
            Dim pProgram As DbSetup.Program
            Dim link As clsLink
            Dim pc As ProgControl

            If msDBType = "Batch" Then
                SqlInfo = moDB.GetDb(alProgram, msDBName, "Program")
            Else
                SqlInfo = moDB.GetDb(alProgram, miRecipeID, "RecipeDatabase", "Program")
            End If

            For i As Integer = 0 To alProgram.Count - 1
                pProgram = CType(alProgram(i), DbSetup.Program)
                ' Rows for other program IDs in the same database are skipped.
                If pProgram.ProgramID = miProgramID Then
                    If Not mbNewForm Then msViewName = pProgram.ProgramViewName
                    ' "Link" rows become links and "View" rows are ignored. Every other element
                    ' becomes a block control. All of them are added unselected.
                    If pProgram.Element = "Link" Then
                        link = New clsLink(pProgram)
                        colLinks.AddNewLink(link)
                        link.Selected = False
                        link = Nothing
                    ElseIf pProgram.Element <> "View" Then
                        pc = New ProgControl(pProgram, Me)
                        ' The stored position is offset by the current scroll values. For example,
                        ' XPos 50 with HScrollBar1 at 20 gives Left 70.
                        pc.Left = pc.XPos + Me.HScrollBar1.Value
                        pc.Top = pc.YPos + Me.VScrollBar1.Value
                        colProgCtrl.AddNewElement(pc)
                        pc.Selected = False
                        pc = Nothing
                    End If
                End If
            Next

            ' Called once, after every block and link is in place.
            UpdateProgramSyntax()

        Catch ex As Exception
            MsgBox("Error in ReadProgramConfig - " + ex.ToString)
        End Try

        Me.Refresh()
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Reports whether another program in the same batch or recipe already has this view name. Rows
    ''' of this form's own program are excluded, so keeping the current name is never a clash.
    ''' </summary>
    Private Function IsViewnameUsed(ByVal Name As String) As Boolean
        Dim SqlInfo As DbSetup.SqlInformation
        Dim alProgram As New ArrayList
        Dim pProgram As DbSetup.Program

        If msDBType = "Batch" Then
            SqlInfo = moDB.GetDb(alProgram, msDBName, "Program")
        Else
            SqlInfo = moDB.GetDb(alProgram, miRecipeID, "RecipeDatabase", "Program")
        End If

        For i As Integer = 0 To alProgram.Count - 1
            pProgram = CType(alProgram(i), DbSetup.Program)
            If pProgram.ProgramID <> miProgramID And pProgram.ProgramViewName = Name Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Disables the same palette buttons that UnlockToolbar enables, so the two lists must be kept
    ''' in step. It then swaps the lock buttons so that only Unlock is shown.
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
    ''' Mirror of LockToolbar: it re-enables the palette buttons and shows only the Lock button.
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

    ''' <summary>
    ''' Returns the RecordID of the first "SetPt" element bound to this loop through LoopID1, across
    ''' all programs and not just this view. It returns 0 when none is found or on error.
    ''' </summary>
    Friend Function GetSetPtCtrlElement(ByVal LoopID As Integer) As Integer
        Try
            Dim alProgram As New ArrayList
            Dim SqlInfo As DbSetup.SqlInformation
            If msDBType = "Batch" Then
                SqlInfo = moDB.GetDb(alProgram, miRecipeID, msDBName, "Program")
            Else
                SqlInfo = moDB.GetDb(alProgram, miRecipeID, "RecipeDatabase", "Program")
            End If
            For i As Integer = 0 To alProgram.Count - 1
                Dim pProgram As DbSetup.Program
                pProgram = CType(alProgram(i), DbSetup.Program)
                If pProgram.LoopID1 = LoopID And pProgram.Element = "SetPt" Then
                    Return CInt(pProgram.RecordID)
                End If
            Next
            Return 0
        Catch ex As Exception
            MsgBox("Error in GetSetPtCtrlElement - " + ex.ToString)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Same search as the overload above, but for any element type. For example, ("SetPt", 3)
    ''' behaves exactly like GetSetPtCtrlElement(3).
    ''' </summary>
    Friend Function GetSetPtCtrlElement(ByVal ElementType As String, ByVal LoopID As Integer) As Integer
        Try
            Dim alProgram As New ArrayList
            Dim SqlInfo As DbSetup.SqlInformation
            If msDBType = "Batch" Then
                SqlInfo = moDB.GetDb(alProgram, miRecipeID, msDBName, "Program")
            Else
                SqlInfo = moDB.GetDb(alProgram, miRecipeID, "RecipeDatabase", "Program")
            End If
            For i As Integer = 0 To alProgram.Count - 1
                Dim pProgram As DbSetup.Program
                pProgram = CType(alProgram(i), DbSetup.Program)
                If pProgram.LoopID1 = LoopID And pProgram.Element = ElementType Then
                    Return CInt(pProgram.RecordID)
                End If
            Next
            Return 0
        Catch ex As Exception
            MsgBox("Error in GetSetPtCtrlElement - " + ex.ToString)
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Adds a user loop whose name matches no existing LoopName or AliasName, with the alias equal
    ''' to the name, and returns True. An existing match returns False, unless it is an inactive
    ''' batch loop with no equipment, which is reactivated instead.
    ''' </summary>
    Friend Function AddUserLpToDB(ByVal LpName As String) As Boolean
        Dim SqlInfo As DbSetup.SqlInformation
        Dim alLoops As New ArrayList
        Dim pLoops As DbSetup.Loops
        Try
            If msDBType = "Batch" Then
                SqlInfo = moDB.GetDb(alLoops, msDBName, "Loops")
            Else
                SqlInfo = moDB.GetDb(alLoops, miRecipeID, "RecipeDatabase", "Loops")
            End If
            For i As Integer = 0 To alLoops.Count - 1
                pLoops = CType(alLoops(i), DbSetup.Loops)
                If pLoops.LoopName = LpName Or pLoops.AliasName = LpName Then
                    ' Only user loops have no EquipmentID, and only batches mark loops inactive
                    ' rather than deleting them (see RemoveUserLoop). So this is the path that
                    ' brings back a previously removed batch loop.
                    If msDBType = "Batch" And pLoops.InActive And Not pLoops.EquipmentID.HasValue Then
                        pLoops.InActive = False
                        moDB.UpdateDb(pLoops, msDBName, "Loops")
                        Dim ReactivatedLoopEvent As New ChildFormEventArgs("Loops Table Changed")
                        ReactivatedLoopEvent.BatchName = msDBName
                        RaiseEvent ParentNotify(Me, ReactivatedLoopEvent)
                        Return True
                    End If
                    Return False
                End If
            Next
            ' New loops start active, not shut down and not shutdownable. Recipe loops must also
            ' carry RecipeID so that they are filtered into this recipe.
            pLoops = New DbSetup.Loops
            pLoops.LoopName = LpName
            pLoops.AliasName = LpName
            pLoops.EquipmentID = Nothing
            pLoops.InActive = False
            pLoops.LoopShutdown = False
            pLoops.LoopShutdownable = False
            If msDBType = "Batch" Then
                moDB.AddDb(pLoops, msDBName, "Loops")
            Else
                pLoops.RecipeID = CInt(miRecipeID)
                moDB.AddDb(pLoops, "RecipeDatabase", "Loops")
            End If
            Dim LoopEvent As New ChildFormEventArgs("Loops Table Changed")
            LoopEvent.BatchName = msDBName
            RaiseEvent ParentNotify(Me, LoopEvent)
            Return True
        Catch ex As Exception
            ' Errors are both shown to the user and logged, and the method returns False.
            MsgBox(ex.ToString)
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.AddUserLpToDB - " + ex.ToString)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Removes the loop with this ID and returns True. It returns False when no loop has that ID or
    ''' on error.
    ''' </summary>
    Friend Function RemoveUserLoop(ByVal LoopID As Integer) As Boolean
        Dim SqlInfo As DbSetup.SqlInformation
        Dim alLoops As New ArrayList
        Dim pLoops As DbSetup.Loops
        Try
            ' Recipe loops are deleted outright. Batch loops, meaning any type other than
            ' "Recipe", are only marked InActive, so that AddUserLpToDB can later reactivate them.
            If msDBType = "Recipe" Then
                SqlInfo = moDB.GetDb(alLoops, miRecipeID, "RecipeDatabase", "Loops")
            Else
                SqlInfo = moDB.GetDb(alLoops, msDBName, "Loops")
            End If
            For i As Integer = 0 To alLoops.Count - 1
                pLoops = CType(alLoops(i), DbSetup.Loops)
                If pLoops.LoopID = LoopID Then
                    If msDBType = "Recipe" Then
                        moDB.DeleteDb(pLoops, "RecipeDatabase", "Loops")
                        Dim LoopEvent As New ChildFormEventArgs("Loops Table Changed")
                        LoopEvent.BatchName = msDBName
                        RaiseEvent ParentNotify(Me, LoopEvent)
                        Return True
                    Else
                        pLoops.InActive = True
                        moDB.UpdateDb(pLoops, msDBName, "Loops")
                        Dim LoopEvent As New ChildFormEventArgs("Loops Table Changed")
                        LoopEvent.BatchName = msDBName
                        RaiseEvent ParentNotify(Me, LoopEvent)
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.RemoveUserLoop - " + ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Renames the alias of the loop with this ID and notifies the parent. It returns False when
    ''' the rename is blocked, when no loop has that ID (the default return value) or on error.
    ''' </summary>
    Friend Function ChangeAliasName(ByVal LoopId As Integer, ByVal NewName As String) As Boolean
        Dim SqlInfo As DbSetup.SqlInformation
        Dim alLoops As New ArrayList
        Dim pLoops As DbSetup.Loops
        If _globalVars IsNot Nothing Then
            ' READ_ONLY blocks alias changes only for batches. Recipes can still be renamed.
            If _globalVars.BioCommandType = GlobalVariables.GlobalVar.Type.READ_ONLY Then
                If msDBType = "Batch" Then Return False
            End If
        End If
        Try
            If msDBType = "Recipe" Then
                SqlInfo = moDB.GetDb(alLoops, miRecipeID, "RecipeDatabase", "Loops")
            Else
                SqlInfo = moDB.GetDb(alLoops, msDBName, "Loops")
            End If
            For i As Integer = 0 To alLoops.Count - 1
                pLoops = CType(alLoops(i), DbSetup.Loops)
                If pLoops.LoopID = LoopId Then
                    pLoops.AliasName = NewName
                    If msDBType = "Recipe" Then
                        moDB.UpdateDb(pLoops, "RecipeDatabase", "Loops")
                    Else
                        moDB.UpdateDb(pLoops, msDBName, "Loops")
                    End If
                    Dim LoopEvent As New ChildFormEventArgs("Loops Table Changed")
                    LoopEvent.BatchName = msDBName
                    RaiseEvent ParentNotify(Me, LoopEvent)
                    Return True
                End If
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.ChangeAliasName - " + ex.ToString)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns NONE when no global variables are available.
    ''' </summary>
    Friend Function GetBioCommandType() As GlobalVariables.GlobalVar.Type
        If _globalVars IsNot Nothing Then Return _globalVars.BioCommandType
        Return GlobalVariables.GlobalVar.Type.NONE
    End Function

    Friend Function DBType() As String
        Return msDBType
    End Function

    ''' <summary>
    ''' Saves the view name first, then every block, then every link. An exception stops the
    ''' remaining saves and is only logged, so what was saved before it stays in the database.
    ''' </summary>
    Private Sub SaveProgramViewToDB()
        Try
            SaveProgramViewname()
            'save elements
            For Each pc As ProgControl In colProgCtrl.Items
                SaveProgramElementToDB(pc)
            Next
            'save links
            For Each link As clsLink In colLinks.Items
                SaveProgramLinkToDB(link)
            Next
        Catch ex As Exception
            If moErrLog IsNot Nothing Then moErrLog.LogEvent(QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogType.ErrorMessage, QUAVOVEXEventLogger.QUAVOVEXEventLogger.LogTargets.All, "Error in frmProgram.SaveProgramViewToDB - " + ex.ToString)
        End Try
    End Sub


#End Region
#End Region

End Class
