' Draws one element of a graphical program diagram as a user control and hosts the small editors
' (combo boxes, text boxes, spinners and suffix labels) that edit it in place. The element kind
' string in msElement picks every per-kind branch: the size and connection points set in
' SetupProgElement, the shape drawn in the Paint handler, and the fields shown and saved when
' Selected changes. An element is built either blank from a kind name or from a stored program
' record. Selecting it fills the editors from the parent view's loops table. Deselecting it while
' edits are pending writes the editor contents back into the loop ID and parameter fields and asks
' the parent to save the element. The view reads the InX/InY/OutX/OutY coordinates to attach links
' and switches connection-point markers and sizers on and off.
#Region " Imports "
Imports System.Environment
Imports System.Data
Imports VB = Microsoft.VisualBasic
Imports GlobalsVariables
Imports System.Drawing
#End Region

''' <summary>
''' msElement has to be set before SetupProgElement runs and before the control paints, because both
''' branch on it. A kind that matches none of the cases gets the default 80 by 50 box with no
''' connection points.
''' </summary>
Public Class ProgControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' These events are raised only from txtA_Click, for a read-only Comment box, with this control
    ''' as the sender. The host can then treat a click on the embedded text box as a click on the
    ''' element itself.
    ''' </summary>
    Public Delegate Sub ChildMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event ChildMouseUp As ChildMouseUpEventHandler
    Public Delegate Sub ChildMouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event ChildMouseDown As ChildMouseDownEventHandler

#Region " Member Variables "
    ''' <summary>
    ''' The owning view supplies the loops and equipment tables and does every database save, rename
    ''' and add. The constructors set it before any setup, and each lookup and save in this class
    ''' depends on it.
    ''' </summary>
    Private moParent As frmProgram
    Private mbSelected As Boolean                         'Is this program element currently selected
    Private moHost As Form                                'The Host Form for this control
    Private miRecordID As Integer                         'The unique ID for this program element
    Private miProgramID As Integer                        'ID of program
    Private msViewName As String = ""                    'View name
    Private msElement As String = ""                      'Tells what program element this is
    Private mbActive As Boolean = False                   'Tells if program element is active
    Private mbSyntaxOK As Boolean = False                 'Used by the compiler when checking program syntax
    Private mbInpWarn As Boolean = False                  'Used by the compiler when checking program syntax
    ''' <summary>
    ''' Nothing means the first slot holds a constant kept in msParam1; otherwise it holds a loop
    ''' ID. SetPt-style and UserLp elements also keep their single loop here.
    ''' </summary>
    Private moLoopID1 As Object = Nothing                 'Tells what loop in block A is linked for say 'WatchLoop' alarm
    Private moLoopID2 As Object = Nothing                 'Tells what loop in block B is linked for say 'WatchLoop' alarm
    ''' <summary>
    ''' The array has four slots, indices 0 to 3, because VB array bounds are upper bounds. A value
    ''' of 0 marks an unconnected input.
    ''' </summary>
    Private miInLink() As Integer = New Integer(3) {}     'Linked list of input links for If
    ''' <summary>
    ''' For If and Set, this holds either the loop field name ("PV", "SP" or "Output") when slot A
    ''' is linked to a loop, or the constant text when it is not. For PWM, Limit and Total it holds
    ''' the first text box value.
    ''' </summary>
    Private msParam1 As String = ""                       'Program element parameter 1
    Private msParam2 As String = ""                       'Program element parameter 2
    Private mfValue As Single = 0.0F                      'Current value
    Private msComment As String = ""                      'Comment
    Private msProgText As String = ""                     'Stores program text
    Private msErrText As String = ""                      'Stores any compiler errors
    Private mbSizersOn As Boolean = False                 'Tells if sizers are visable
    Private moSizers As clsSizerControl                   'Sizer class
    ''' <summary>
    ''' Each coordinate is relative to the control's top-left corner, and Nothing marks an input
    ''' that this kind does not have. SetupProgElement clears all of them before it assigns the ones
    ''' for the current kind.
    ''' </summary>
    Private moInX(3) As Object                            'Holds X coordinates for possible input link connection points
    Private moInY(3) As Object                            'Holds Y coordinates for possible input link connection points
    Private moOutX As Object                              'Holds X coordinate for output connection point
    Private moOutY As Object                              'Holds Y coordinate for output connection point
    ''' <summary>
    ''' The drop-down close handlers and FillEditFields set this flag. The next TextChanged consumes
    ''' it and takes the list-pick path, which skips the typed-constant checks.
    ''' </summary>
    Private cmbChg As Boolean = False                     'Utility variable if combo box changed
    Private mbSpinFlag As Boolean = False                 'Utility variable to prevent spinner control recursion
    ''' <summary>
    ''' Holds the selected index of cmbA: 0 and 1 are the two fixed entries FillLpsCombo adds first,
    ''' 2 and above is a loop row, and -1 is a typed constant. ShowControls and SaveEdits both
    ''' branch on whether the index is below 2.
    ''' </summary>
    Private miIndexA As Integer = -1                      'Used for the Select Case statement
    Private miIndexC As Integer = -1                      'Used for the Select Case statement
    Private mbDirty As Boolean = False                    'Next time the program element loses focus, the editted changes are saved to the database
    Private mbPointsOn As Boolean = False                 'Tells if connection points are showing
    Private miXPos As Integer = 0                         'X position of program element on the view
    Private miYPos As Integer = 0                         'Y position of program element on the view
#End Region

#Region " Properties "

#Region " OutX, OutY, InX, InY points "
    ReadOnly Property OutX() As Object                    'Return relative output X coordinate of the program element
        Get
            Return moOutX
        End Get
    End Property
    ReadOnly Property OutY() As Object                    'Return relative output Y coordinate of the program element
        Get
            Return moOutY
        End Get
    End Property
    ''' <summary>
    ''' This is the default property, so an indexer on the control returns InX. An index outside 0
    ''' to 3 returns Nothing, and so does any input slot the current kind does not use.
    ''' </summary>
    Default ReadOnly Property InX(ByVal Index As Integer) As Object          'Return Input X coordinate of the program element
        Get
            If Index >= 0 And Index < 4 Then
                Return moInX(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ReadOnly Property InY(ByVal Index As Integer) As Object          'Return Input Y coordinate of the program element
        Get
            If Index >= 0 And Index < 4 Then
                Return moInY(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The Paint handler reads this flag together with ErrorText to choose between the green "On"
    ''' and orange "Err" status on SetPt-style and UserLp elements.
    ''' </summary>
    Property SyntaxOK() As Boolean
        Get
            Return mbSyntaxOK
        End Get
        Set(ByVal Value As Boolean)
            mbSyntaxOK = Value
        End Set
    End Property
    ''' <summary>
    ''' When true, the Paint handler draws the input connection markers in dark orange instead of
    ''' black.
    ''' </summary>
    Property InpWarning() As Boolean
        Get
            Return mbInpWarn
        End Get
        Set(ByVal Value As Boolean)
            mbInpWarn = Value
        End Set
    End Property

#Region " Host (Form that this control lives on)"
    ''' <summary>
    ''' Each assignment creates a new sizer object bound to the given form. Until a host is
    ''' assigned, ShowSizers and HideSizers do nothing.
    ''' </summary>
    Property Host() As Form
        Get
            Return moHost
        End Get
        Set(ByVal Value As Form)
            moHost = Value
            moSizers = New clsSizerControl(moHost)
        End Set
    End Property
#End Region

#Region " XPos / YPos "
    ''' <summary>
    ''' XPos and YPos only store the position loaded from the record or set by the view. Setting
    ''' them does not move the control.
    ''' </summary>
    Property XPos() As Integer
        Get
            Return miXPos
        End Get
        Set(ByVal Value As Integer)
            miXPos = Value
        End Set
    End Property
    Property YPos() As Integer
        Get
            Return miYPos
        End Get
        Set(ByVal Value As Integer)
            miYPos = Value
        End Set
    End Property
#End Region

    Property ErrorText() As String
        Get
            Return msErrText
        End Get
        Set(ByVal Value As String)
            msErrText = Value
        End Set
    End Property
    ''' <summary>
    ''' The new value is stored first, so the ShowControls calls below see the new state and show or
    ''' hide the editors to match. On select, each kind refills its lists. On deselect, the editor
    ''' contents are committed only when mbDirty is set.
    ''' </summary>
    Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
            ' For an If element, cmbB holds the comparison operator and is shown only while the
            ' element is selected.
            If msElement = "If" Then
                Call ShowControls(0)
                Call ShowControls(1)
                cmbB.Visible = Value
                If Value Then
                    Call FillLpsCombo(Me.cmbA)
                    Call FillLpsCombo(Me.cmbC)
                Else
                    ' mbDirty is cleared before the save, so a later deselect without new edits
                    ' does not save again.
                    If mbDirty Then
                        mbDirty = False
                        ' The operator text is kept in ProgramText. SetupProgElement reads it back
                        ' to reselect the matching operator item.
                        msProgText = cmbB.Text
                        Call SaveEdits(0)
                        Call SaveEdits(1)
                        Call moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "Set" Then
                Call ShowControls(0)
                Call ShowControls(1)
                If Value Then
                    Call FillLpsCombo(Me.cmbA)
                    Call FillLpsCombo(Me.cmbC)
                Else
                    If mbDirty Then
                        mbDirty = False
                        Call SaveEdits(0)
                        Call SaveEdits(1)
                        Call moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "PWM" Then
                ' The PWM text boxes are visible only while the element is selected. Otherwise the
                ' Paint handler draws copies of their text.
                Me.txtA.Visible = Value
                Me.txtB.Visible = Value
                If Value = False And mbDirty Then
                    mbDirty = False
                    ' The parameters are taken as raw text. The TextChanged handlers have already
                    ' cleared any non-numeric entry.
                    Me.msParam1 = Me.txtA.Text
                    Me.msParam2 = Me.txtB.Text
                    Call moParent.SaveProgramElementToDB(Me)
                End If
            ElseIf msElement = "Limit" Then
                Me.txtA.Visible = Value
                Me.txtB.Visible = Value
                If Value = False And mbDirty Then
                    mbDirty = False
                    msParam1 = txtA.Text
                    msParam2 = txtB.Text
                    Call moParent.SaveProgramElementToDB(Me)
                End If
            ElseIf msElement = "Total" Then
                Me.txtA.Visible = Value
                If Value = False And mbDirty Then
                    mbDirty = False
                    Me.msParam1 = Me.txtA.Text
                    Call moParent.SaveProgramElementToDB(Me)
                End If
            ElseIf msElement = "Input" Then
                Call ShowControls(0)
                If Value Then
                    Call FillLpsCombo(Me.cmbA)
                Else
                    If mbDirty Then
                        mbDirty = False
                        Call SaveEdits(0)
                        Call moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "Label" Then
                Me.txtA.Visible = Value
                If Value Then
                    ' The text box edits a copy of msProgText. The stored text changes only when
                    ' the element is deselected with pending edits.
                    Me.txtA.Text = msProgText
                Else 'Unselect
                    If mbDirty Then
                        mbDirty = False
                        msProgText = txtA.Text
                        Call moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "Comment" Then
                If Value Then
                    Me.txtA.Text = msProgText
                    ' The Comment box is always visible. Selecting it makes it white and editable,
                    ' and deselecting it turns it gray and read-only again.
                    Me.txtA.BackColor = Color.White
                    Me.txtA.ReadOnly = False
                Else    'Unselect
                    Me.txtA.BackColor = Color.Gainsboro
                    Me.txtA.ReadOnly = True
                    If mbDirty Then
                        mbDirty = False
                        msProgText = txtA.Text
                        Call moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or msElement = "Mode" Or msElement = "Direction" Then
                ' SetPt-style elements use only cmbA. On commit, the chosen alias is turned into a
                ' loop ID, and text with no matching alias stores Nothing.
                Me.cmbA.Visible = Value
                If Value Then  'Is currently selected
                    Call FillSPCombo(msElement, Me.cmbA)
                Else                        'Currently deselected
                    If mbDirty Then
                        mbDirty = False
                        moLoopID1 = LoopIDFromAliasName(Me.cmbA.Text)
                        Call moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "UserLp" Then
                Me.txtA.Visible = Value
                If Value Then
                    Call FillUserLoop(Me.txtA)
                Else    'Deselect
                    If mbDirty Then
                        mbDirty = False
                        ' An empty name leaves the element unchanged and nothing is saved.
                        If Me.txtA.Text <> "" Then
                            If Me.moLoopID1 Is Nothing = False Then
                                ' The current alias of the linked loop is looked up. If the loop
                                ' is no longer in the table, the rename path and its save are both
                                ' skipped.
                                Dim sOldAliasName As Object = AliasNameFromLoopID(CInt(moLoopID1))
                                If sOldAliasName Is Nothing = False Then
                                    If Me.txtA.Text <> sOldAliasName Then   'The user changed the user loop name
                                        ' The parent performs the rename. When it reports failure,
                                        ' the text reverts to the old alias, but the element is
                                        ' still saved.
                                        If moParent.ChangeAliasName(CInt(Me.moLoopID1), Me.txtA.Text) = False Then
                                            Me.txtA.Text = sOldAliasName
                                        End If
                                        Call moParent.SaveProgramElementToDB(Me)
                                    End If
                                End If
                            Else 'The user name was blank but then they entered a new name.  We need to add the user loop
                                ' No loop is linked yet, so a new user loop is added under the
                                ' typed name. Its ID is then read back by alias so the element can
                                ' store it before saving.
                                Dim Ret As Boolean = moParent.AddUserLpToDB(Me.txtA.Text)
                                If Ret Then
                                    moLoopID1 = LoopIDFromAliasName(Me.txtA.Text)
                                    Call moParent.SaveProgramElementToDB(Me)
                                Else
                                    ' On failure, the name is cleared and the box is unlocked so
                                    ' the user can enter a different name.
                                    MsgBox("Unable to add user loop " & Me.txtA.Text & ".  The loop name may already exist in this batch or recipe.", , "BioCommand Program Editor")
                                    txtA.Text = ""
                                    txtA.ReadOnly = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter acts only on a real change. It switches to an up-arrow cursor as a hint and
    ''' repaints, because the Paint handler draws the connection dots only while mbPointsOn is true.
    ''' </summary>
    Property ConnectionPointsOn() As Boolean
        Get
            Return mbPointsOn
        End Get
        Set(ByVal value As Boolean)
            If value <> mbPointsOn Then
                mbPointsOn = value
                If value Then
                    Me.Cursor = Windows.Forms.Cursors.UpArrow
                Else
                    Me.Cursor = Windows.Forms.Cursors.Default
                End If
                Me.Refresh()
            End If
        End Set
    End Property
#End Region

#Region " Private routine to fill the loop list box "
    ''' <summary>
    ''' The two fixed entries always take indices 0 and 1, and loop aliases follow from index 2 in
    ''' table row order. Example: with loops "Temp" and "pH" the list is EFT, Constant, Temp, pH.
    ''' Picking pH gives index 3, so ShowControls shows the suffix spinner and SaveEdits looks up a
    ''' loop ID.
    ''' </summary>
    Private Sub FillLpsCombo(ByVal cmb As ComboBox)
        'Puts a list of all loops int he current recipe or batch into the combo box
        Call cmb.BeginUpdate()   'Make the loading of the combo box faster
        cmb.Items.Clear()   'Clear the current combo box contents
        cmb.Items.Add("EFT")    'Add a hard coded EFT constant into the combo box
        cmb.Items.Add("Constant")   'Add an empty constant value into the combo box
        'Get the current list of loops for the recipe or batch
        Dim lpstbl As DataTable = moParent.GetLoopsTable
        ' When the parent returns no table, only the two fixed entries remain.
        If Not lpstbl Is Nothing Then
            For Each r As DataRow In lpstbl.Rows    'Put each valid loop into the combo box
                cmb.Items.Add(r.Item("AliasName"))
            Next
        End If
        Call cmb.EndUpdate() 'Turn on combo box redraws
    End Sub
    ''' <summary>
    ''' DropDownList stops typed entries, so these elements can only name a listed loop, never a
    ''' constant. There are no fixed entries here, so index positions carry no special meaning.
    ''' </summary>
    Private Sub FillSPCombo(ByVal ElementType As String, ByVal cmb As ComboBox) 'Reads all loops into SetPt combo box
        cmb.DropDownStyle = ComboBoxStyle.DropDownList
        Call cmb.BeginUpdate()
        cmb.Items.Clear()
        Dim lpstbl As DataTable = moParent.GetLoopsTable
        If Not lpstbl Is Nothing Then
            For Each r As DataRow In lpstbl.Rows    'Put each loop into the combo box
                Dim iLpID As Integer = r.Item("LoopID")
                ' The parent is asked which element of this kind already uses the loop. The loop
                ' is listed only when the answer is 0 or this element's own record ID. Example: if
                ' record 17 uses a loop and this is record 12, the loop is left out.
                Dim iElemID As Integer = moParent.GetSetPtCtrlElement(ElementType, iLpID)
                If iElemID = 0 Or iElemID = miRecordID Then
                    ' Gain, Mode and Direction kinds are filtered further by the eligibility
                    ' checks. Any other kind, such as SetPt, lists every loop that passed the
                    ' check above.
                    If ElementType = "PGain" Or ElementType = "IGain" Or ElementType = "DGain" _
                                                Or ElementType = "Mode" Or ElementType = "Direction" Then
                        If ElementType = "Direction" Then
                            If CheckDirectionEligibility(r) Then 'check for pumps/agitators only
                                cmb.Items.Add(r.Item("AliasName"))
                            End If
                        Else
                            If CheckPIDEligibility(r) Then  'Add loop to list if is SHM10 equipped
                                cmb.Items.Add(r.Item("AliasName"))
                            End If
                        End If
                    Else
                        cmb.Items.Add(r.Item("AliasName"))
                    End If
                End If
                ' The current loop is pre-selected only when it was added to the list on this
                ' pass.
                If moLoopID1 Is Nothing = False Then
                    If iLpID = moLoopID1 AndAlso cmb.Items.IndexOf(r.Item("AliasName")) >= 0 Then
                        cmb.SelectedIndex = cmb.Items.IndexOf(r.Item("AliasName"))
                    End If
                End If
            Next
        End If
        Call cmb.EndUpdate()
    End Sub
    ''' <summary>
    ''' A loop qualifies when it is not marked InActive, has a numeric EquipmentID above 0, and its
    ''' first matching equipment row has an OPCServer string whose characters 5 to 11 equal
    ''' "R320TCP" ignoring case. Any exception is swallowed, and the function then ends with the
    ''' Boolean default, False.
    ''' </summary>
    Private Function CheckPIDEligibility(ByVal LpRow As DataRow) As Boolean
        'Only PID loops which are not inactivated 
        'and are on an SHM10 can be SetPt, PGain, IGain, Mode, or Direction program elements
        Try
            Dim eqTable As DataTable = moParent.GetEquipementTable
            ' And does not short-circuit, so both the InActive test and the IsNumeric test are
            ' always evaluated.
            If Not LpRow.Item("InActive") And IsNumeric(LpRow.Item("EquipmentID")) Then
                Dim iEqID As Integer = LpRow.Item("EquipmentID")
                If iEqID > 0 Then
                    ' The ID is compared as quoted text in the DataTable filter expression, and
                    ' only the first returned row is examined.
                    Dim EqRows() As DataRow = eqTable.Select("EquipmentID = '" & iEqID & "'")
                    If EqRows.Length > 0 Then
                        ' Mid counts from 1, so Mid(s, 5, 7) takes the seven characters from
                        ' position 5 through 11. UCase makes the comparison case-insensitive.
                        Return (UCase(Mid(EqRows(0).Item("OPCServer"), 5, 7))) = "R320TCP" 'Return true if the loop is PID
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' This runs the same equipment test as CheckPIDEligibility and also requires LoopName, not
    ''' AliasName, to contain "PUMP" or "AGIT" in any case. Example: "Agitator 1" upper-cases to
    ''' "AGITATOR 1", which contains AGIT, so it qualifies. An exception falls through to the
    ''' default False.
    ''' </summary>
    Private Function CheckDirectionEligibility(ByVal LpRow As DataRow) As Boolean
        'Only PID loops with names beginning with pump or agit
        'and that are not inactivated can be assigned Direction elements
        Try
            Dim eqTable As DataTable = moParent.GetEquipementTable
            If Not LpRow.Item("InActive") And IsNumeric(LpRow.Item("EquipmentID")) Then
                Dim iEqID As Integer = LpRow.Item("EquipmentID")
                If iEqID > 0 Then
                    Dim EqRows() As DataRow = eqTable.Select("EquipmentID = '" & iEqID & "'")
                    If EqRows.Length > 0 Then
                        If UCase(Mid(EqRows(0).Item("OPCServer"), 5, 7)) = "R320TCP" Then   'If the signal is PID
                            Dim sName As String = LpRow.Item("LoopName").ToString
                            If sName.ToUpper.Contains("PUMP") Or sName.ToUpper.Contains("AGIT") Then
                                'Since the signal is not inactive and is a PID loop and has the word 
                                'Pump or Agit in it, it's eligible to be assigned to a Direction element
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region " RecordID, ProgramID, ViewName, Element, Active, LoopID1, LoopID2, InLink(), Param1, Param2 Properties "
    ''' <summary>
    ''' FillSPCombo also compares this ID with the parent's answer to recognize a loop that this
    ''' element already uses.
    ''' </summary>
    Property RecordID() As Integer          'Unique record ID to tie to a record in the program table
        Get
            Return miRecordID
        End Get
        Set(ByVal Value As Integer)
            miRecordID = Value
        End Set
    End Property
    Property ProgramID() As Integer          'ID of the program
        Get
            Return miProgramID
        End Get
        Set(ByVal value As Integer)
            miProgramID = value
        End Set
    End Property

    Property Element() As String          'Tells if this is an If or Set element, etc...
        Get
            Return msElement
        End Get
        Set(ByVal Value As String)
            msElement = Value
        End Set
    End Property
    Property Active() As Boolean         'Tells if program element is currently active
        Get
            Return mbActive
        End Get
        Set(ByVal Value As Boolean)
            mbActive = Value
        End Set
    End Property
    Property LoopID1() As Object            'Loop ID of first loop if program element is watching a loop alarm
        Get
            Return moLoopID1
        End Get
        Set(ByVal value As Object)
            moLoopID1 = value
        End Set
    End Property
    Property LoopID2() As Object            'Loop ID of second loop if program element is watching a loop alarm
        Get
            Return moLoopID2
        End Get
        Set(ByVal value As Object)
            moLoopID2 = value
        End Set
    End Property
    ''' <summary>
    ''' A get outside 0 to 3 returns Nothing, which becomes 0 for an Integer, the same value as an
    ''' unconnected input. A set outside that range is ignored.
    ''' </summary>
    Property InLink(ByVal Index As Integer) As Integer
        Get
            If Index >= 0 And Index < 4 Then
                Return miInLink(Index)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Integer)
            If Index >= 0 And Index < 4 Then
                miInLink(Index) = value
            End If
        End Set
    End Property
    Property Param1() As String           'Program element parameter 1
        Get
            Return msParam1
        End Get
        Set(ByVal Value As String)
            msParam1 = Value
        End Set
    End Property

    Property Param2() As String            'Program element parameter 2
        Get
            Return msParam2
        End Get
        Set(ByVal Value As String)
            msParam2 = Value
        End Set
    End Property

#End Region

#Region " Comment and ProgramText Properties "
    Property Comment() As String             'User comment
        Get
            Return msComment
        End Get
        Set(ByVal Value As String)
            msComment = Value
        End Set
    End Property
    Property ProgramText() As String            'Program text
        Get
            Return msProgText
        End Get
        Set(ByVal Value As String)
            msProgText = Value
        End Set
    End Property
#End Region

#Region " Value Property "
    ''' <summary>
    ''' The value stays 0 unless the stored record held a numeric value.
    ''' </summary>
    Property ElemValue() As Single              'Current value
        Get
            Return mfValue
        End Get
        Set(ByVal Value As Single)
            mfValue = Value
        End Set
    End Property
#End Region

#Region " ShowSizer() and HideSizer() "
    ''' <summary>
    ''' The flag is set only when a sizer exists, so SizersOn stays false until Host has been
    ''' assigned.
    ''' </summary>
    Public Sub ShowSizers()
        If Not moSizers Is Nothing Then
            mbSizersOn = True
            moSizers.ShowSizersNoMove(Me)
        End If
    End Sub
    Public Sub HideSizers()
        If Not moSizers Is Nothing Then
            mbSizersOn = False
            moSizers.HideSizers()
        End If
    End Sub
    ReadOnly Property SizersOn() As Boolean
        Get
            Return mbSizersOn
        End Get
    End Property
#End Region

#Region "New "
    ''' <summary>
    ''' Builds a fresh element of the named kind. Setup runs in image-only mode, so no lists or
    ''' editors are filled and the editors stay hidden. All four inputs start unconnected.
    ''' </summary>
    Public Sub New(ByVal Element As String, ByVal Parent As frmProgram)
        MyBase.New()
        InitializeComponent()

        'Save reference to the parent view
        moParent = Parent

        'Assign element to be modeled
        msElement = Element

        'Set up the image
        Call SetupProgElement(True)

        'Mark list as available for saving
        mbDirty = False

        'Initialize input links
        For i As Integer = 0 To 3
            Me.miInLink(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Builds an element from a stored program record. Every field is copied before setup, because
    ''' SetupProgElement reads the loop IDs, parameters and program text to fill the editors.
    ''' </summary>
    Public Sub New(ByVal ProgObj As DbSetup.Program, ByVal Parent As frmProgram)
        MyBase.New()
        InitializeComponent()

        'Save reference to the parent view
        moParent = Parent

        'Get the program object data from the database
        miProgramID = ProgObj.ProgramID
        miRecordID = ProgObj.RecordID
        msViewName = ProgObj.ProgramViewName
        msElement = ProgObj.Element
        mbActive = ProgObj.Active

        'Get the loop IDs
        If IsNumeric(ProgObj.LoopID1) Then
            moLoopID1 = ProgObj.LoopID1
        Else
            moLoopID1 = Nothing
        End If
        If IsNumeric(ProgObj.LoopID2) Then
            moLoopID2 = ProgObj.LoopID2
        Else
            moLoopID2 = Nothing
        End If

        'Get the input links
        If IsNumeric(ProgObj.Input1) Then
            miInLink(0) = ProgObj.Input1
        Else
            miInLink(0) = 0
        End If
        If IsNumeric(ProgObj.Input2) Then
            miInLink(1) = ProgObj.Input2
        Else
            miInLink(1) = 0
        End If
        If IsNumeric(ProgObj.Input3) Then
            miInLink(2) = ProgObj.Input3
        Else
            miInLink(2) = 0
        End If
        If IsNumeric(ProgObj.Input4) Then
            miInLink(3) = ProgObj.Input4
        Else
            miInLink(3) = 0
        End If

        'Get parameters
        msParam1 = ProgObj.Param1
        msParam2 = ProgObj.Param2

        'Get value
        If IsNumeric(ProgObj.Value) Then
            mfValue = ProgObj.Value
        End If

        'Get comment
        msComment = ProgObj.Comments
        msProgText = ProgObj.ProgramText

        'Get position
        miXPos = ProgObj.X1
        miYPos = ProgObj.Y1

        'Set up the image
        Call SetupProgElement(False)

        'Mark list as available for saving
        mbDirty = False
    End Sub
    ''' <summary>
    ''' ImageOnly true skips filling lists and editors and hides the combo boxes, spinners and
    ''' suffix text, leaving only the drawn shape. For each kind this sets the control size, the
    ''' connection point coordinates and the editor positions, so Paint and link drawing agree.
    ''' </summary>
    Private Sub SetupProgElement(Optional ByVal ImageOnly As Boolean = False)
        'Clear input connection point know from previous
        For i As Integer = 0 To 3
            moInX(i) = Nothing
            moInY(i) = Nothing
        Next
        moOutX = Nothing
        moOutY = Nothing

        Select Case msElement   'Set up on-screen image for edit

            Case "Input"
                If ImageOnly = False Then
                    Call FillLpsCombo(Me.cmbA)
                End If
                Me.Width = 100
                Me.Height = 54
                ' The output sits on the right edge at half the height, 54 / 2 = 27.
                moOutX = 100
                moOutY = 27
                cmbA.Left = 10
                cmbA.Top = 17
                lblA.Top = 18
                lblA.Left = 60
                lblA.Visible = True
                spinA.Top = 17
                spinA.Left = 75
                If ImageOnly = False Then
                    Call FillEditFields(0)
                Else
                    spinA.Visible = False
                    cmbA.Visible = False
                    lblA.Text = ""
                End If

            Case "SetPt", "PGain", "IGain", "Mode", "Direction"
                If ImageOnly = False Then
                    Call FillSPCombo(msElement, cmbA)
                Else
                    cmbA.Visible = False
                End If
                Me.Width = 100
                Me.Height = 54
                ' An input X of -1 places the marker at x 1 to 3, because Paint draws it at moInX
                ' + 2 with width 3.
                moInX(0) = -1
                moInY(0) = 27
                cmbA.Left = 12
                cmbA.Width = 77
                cmbA.Top = 16

            Case "UserLp"
                Me.Width = 100
                Me.Height = 54
                moInX(0) = -1
                moInY(0) = 27
                txtA.Left = 12
                txtA.Top = 16
                txtA.Width = 77
                If ImageOnly = False Then
                    FillUserLoop(txtA)
                End If

            Case "And"
                Me.Width = 48
                Me.Height = 40
                moInX(0) = -1
                moInY(0) = 10
                moInX(1) = -1
                moInY(1) = 30
                moOutX = 48
                moOutY = 20

            Case "Or"
                Me.Width = 48
                Me.Height = 40
                ' Or and Xor use X = 1 because their Paint branches draw the marker at moInX - 1,
                ' which puts it at x 0 to 2 against the curved back edge.
                moInX(0) = 1
                moInY(0) = 10
                moInX(1) = 1
                moInY(1) = 30
                moOutX = 48
                moOutY = 20

            Case "Xor"
                Me.Width = 54
                Me.Height = 40
                moInX(0) = 1
                moInY(0) = 10
                moInX(1) = 1
                moInY(1) = 30
                moOutX = 54
                moOutY = 20

            Case "Not"
                Me.Width = 50
                Me.Height = 40
                moInX(0) = -1
                moInY(0) = 20
                moOutX = 50
                moOutY = 20

            Case "If"
                If ImageOnly = False Then
                    Call FillLpsCombo(Me.cmbA)
                    Call FillLpsCombo(Me.cmbC)
                End If
                Me.Width = 120
                Me.Height = 72
                moOutX = 120
                moOutY = 36
                cmbA.Left = 37
                cmbA.Top = 10
                lblA.Top = 11
                lblA.Left = 87
                lblA.Visible = True
                spinA.Top = 10
                spinA.Left = 102
                cmbB.Left = 2
                cmbB.Top = 40
                cmbC.Left = 37
                cmbC.Top = 40
                lblB.Top = 41
                lblB.Left = 87
                lblB.Visible = True
                spinB.Top = 40
                spinB.Left = 102
                If ImageOnly = False Then
                    ' The four comparison operators are added, and the one equal to msProgText is
                    ' selected. With no match, no operator is selected.
                    cmbB.Items.Add(">")     'Add symbol constants that relate to allowed logic operations
                    cmbB.Items.Add(">=")
                    cmbB.Items.Add("<")
                    cmbB.Items.Add("<=")
                    For i As Integer = 0 To cmbB.Items.Count - 1    'Select symbol
                        If cmbB.Items(i) = msProgText Then
                            cmbB.SelectedIndex = i
                            Exit For
                        End If
                    Next
                    ' FillEditFields selects items by matching text, so it must run after the
                    ' lists above have been filled.
                    Call FillEditFields(0)
                    Call FillEditFields(1)
                Else
                    spinA.Visible = False
                    spinB.Visible = False
                    cmbA.Visible = False
                    cmbC.Visible = False
                    cmbB.Visible = False
                    lblA.Text = ""
                    lblB.Text = ""
                End If

            Case "TimePro"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                moInX(0) = -1
                moInY(0) = 36

            Case "VB"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                ' The four function inputs are spaced 18 pixels apart, at 9, 27, 45 and 63 within
                ' a height of 72.
                moInX(0) = -1
                moInY(0) = 9
                moInX(1) = -1
                moInY(1) = 27
                moInX(2) = -1
                moInY(2) = 45
                moInX(3) = -1
                moInY(3) = 63

            Case "PWM"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                txtA.Left = 36
                txtA.Top = 24
                txtB.Left = 36
                txtB.Top = 46
                If ImageOnly = False Then
                    ' A non-numeric parameter is replaced by a default of period 10 and duty 0.
                    ' The default is written back into the parameter too, so a later save stores
                    ' it.
                    If IsNumeric(msParam1) Then
                        txtA.Text = msParam1
                    Else
                        txtA.Text = 10
                        msParam1 = 10
                    End If
                    If IsNumeric(msParam2) Then
                        txtB.Text = msParam2
                    Else
                        txtB.Text = 0
                        msParam2 = 0
                    End If
                End If

            Case "Set"
                If ImageOnly = False Then
                    Call FillLpsCombo(Me.cmbA)
                    Call FillLpsCombo(Me.cmbC)
                End If
                Me.Width = 120
                Me.Height = 72
                moInX(0) = -1
                moInY(0) = 36
                moOutX = 120
                moOutY = 36
                cmbA.Left = 36
                cmbA.Top = 18
                lblA.Top = 19
                lblA.Left = 86
                lblA.Visible = True
                spinA.Top = 18
                spinA.Left = 101
                cmbB.Visible = False
                cmbC.Left = 36
                cmbC.Top = 42
                lblB.Top = 43
                lblB.Left = 86
                lblB.Visible = True
                spinB.Top = 42
                spinB.Left = 101
                If ImageOnly = False Then
                    Call FillEditFields(0)
                    Call FillEditFields(1)
                Else
                    cmbA.Visible = False
                    cmbC.Visible = False
                    spinA.Visible = False
                    spinB.Visible = False
                    cmbB.Visible = False
                    lblA.Text = ""
                    lblB.Text = ""
                End If

            Case "Limit"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                moInX(0) = -1
                moInY(0) = 36
                txtA.Left = 34
                txtA.Top = 22
                txtB.Left = 34
                txtB.Top = 44
                If ImageOnly = False Then
                    ' The defaults of high 100 and low 0 already satisfy the rule in the LostFocus
                    ' handlers that high must exceed low.
                    If IsNumeric(msParam1) Then
                        txtA.Text = msParam1
                    Else
                        txtA.Text = 100
                        msParam1 = 100
                    End If
                    If IsNumeric(msParam2) Then
                        txtB.Text = msParam2
                    Else
                        txtB.Text = 0
                        msParam2 = 0
                    End If
                End If

            Case "Total"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                moInX(0) = -1
                moInY(0) = 24
                moInX(1) = -1
                moInY(1) = 48
                txtA.Left = 34
                txtA.Top = 44
                If ImageOnly = False Then
                    If IsNumeric(msParam1) Then
                        txtA.Text = msParam1
                    Else
                        txtA.Text = 0
                        msParam1 = 0
                    End If
                End If

            ' Inputs at y 12 and 38 line up with the plus, minus and times symbols that Paint
            ' draws for these kinds.
            Case "Add", "Sub", "Mult", "Div"
                Me.Width = 40
                Me.Height = 50
                moInX(0) = -1
                moInY(0) = 12
                moInX(1) = -1
                moInY(1) = 38
                moOutX = 40
                moOutY = 25

            Case "Abs", "Inv", "Exp", "Log", "Sqrt"
                Me.Width = 48
                Me.Height = 39
                moInX(0) = -1
                moInY(0) = 19
                moOutX = 48
                moOutY = 19

            Case "Label"
                Me.Width = 88
                Me.Height = 24
                txtA.Left = 10
                txtA.Top = 3
                txtA.Width = 67
                If ImageOnly = False Then
                    txtA.Text = msProgText
                End If

            ' The Comment text box stays visible, multi-line and gray read-only until the element
            ' is selected. Its text is the program text itself.
            Case "Comment"
                Me.Width = 140
                Me.Height = 100
                txtA.Multiline = True
                txtA.Left = 1
                txtA.Top = 18
                txtA.Width = 138
                txtA.Height = 80
                txtA.BackColor = Color.Gainsboro
                txtA.ReadOnly = True
                txtA.Visible = True
                If ImageOnly = False Then
                    txtA.Text = msProgText
                End If

            Case Else
                Me.Width = 80
                Me.Height = 50

        End Select
    End Sub
#End Region

#Region " Paint Routine "
    'Paint Each of the program elements
    Private Sub ProgControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Each kind draws its own shape with a 2-pixel black pen over a gray fill. While the
        ' element is unselected its editors are hidden, so copies of their text are drawn instead.
        ' The pen, brush, last font and path are disposed at the end. Connection markers are 3 by
        ' 4 rectangles at the stored points, drawn only while mbPointsOn is true or, in orange,
        ' while InpWarning is true.
        Dim rect As New Rectangle, font As Font = Nothing, brush As SolidBrush = Nothing
        rect = Me.ClientRectangle
        Dim pen As New Pen(Color.Black, 2)
        brush = New SolidBrush(Color.Gainsboro)
        Dim path As System.Drawing.Drawing2D.GraphicsPath = Nothing
        Select Case msElement

            Case "Input"    'ProgElementType.IsInput
                ' Subtracting 1 from the width and height keeps the outline inside the client
                ' rectangle.
                e.Graphics.FillEllipse(brush, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
                e.Graphics.DrawEllipse(pen, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Input", font, Brushes.Black, rect.Left + 34, rect.Top + 2)
                ' The box is drawn 29 pixels wider than the combo so it also covers the suffix
                ' label and spinner area. Its text is the combo text plus the suffix, for example
                ' "Temp" and ".P" give "Temp.P".
                If mbSelected = False Then
                    pen.Width = 1
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.cmbA.Left + 1, Me.cmbA.Top + 1, Me.cmbA.Width + 28, Me.cmbA.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.cmbA.Left, Me.cmbA.Top, Me.cmbA.Width + 29, Me.cmbA.Height)
                    e.Graphics.DrawString(Me.cmbA.Text & Me.lblA.Text, font, Brushes.Black, Me.cmbA.Left, Me.cmbA.Top + 2)
                    If mbPointsOn Then
                        ' The output marker sits just inside the edge. For Input, (100, 27) gives
                        ' a rectangle at x 96 to 98 and y 25 to 28.
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    End If
                Else
                    ' While selected, the real editors are visible, so only two lines are drawn
                    ' above and below the suffix label to join it visually to the combo.
                    If Me.lblA.Visible Then
                        With Me.cmbA
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top, .Left + .Width + lblA.Width, .Top)
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top + .Height - 1, .Left + .Width + lblA.Width, .Top + .Height - 1)
                        End With
                    End If
                End If

            Case "SetPt", "PGain", "IGain", "Mode", "Direction", "UserLp"     'ProgElementType.IsSetValConst, ProgElementType.IsSetValMenu1
                ' The gray brush is disposed before it is replaced with the status colour. The
                ' Dispose at the end of the handler then releases the status brush.
                brush.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                Dim sTxt As String = ""
                ' Active with SyntaxOK and an empty ErrorText draws green "On". Active with a
                ' failed check or any error text draws orange "Err". Inactive draws red "Off".
                If Active = True Then   'Loop is active
                    If SyntaxOK And ErrorText = "" Then
                        brush = New SolidBrush(Color.ForestGreen) 'Loop has passed syntax check (On) If=green
                        sTxt = "On"
                    Else
                        brush = New SolidBrush(Color.DarkOrange)   'Loop is On, but there is an error in the setup
                        sTxt = "Err"
                    End If
                Else
                    brush = New SolidBrush(Color.Red)    'Loop is off or disabled (if=red)
                    sTxt = "Off"
                End If
                e.Graphics.FillEllipse(brush, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
                e.Graphics.DrawEllipse(pen, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
                e.Graphics.DrawString(msElement, font, Brushes.White, rect.Left + 32, rect.Top + 1)
                e.Graphics.DrawString(sTxt, font, Brushes.White, rect.Left + 40, rect.Top + rect.Height - 17)
                If Me.mbSelected = False Then
                    pen.Width = 1
                    ' SetPt-style kinds show a copy of cmbA, and UserLp shows a copy of txtA,
                    ' matching the editor each kind uses.
                    If msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or msElement = "Mode" Or msElement = "Direction" Then
                        e.Graphics.FillRectangle(Brushes.LemonChiffon, Me.cmbA.Left + 1, Me.cmbA.Top + 1, Me.cmbA.Width - 2, Me.cmbA.Height - 1)
                        e.Graphics.DrawRectangle(pen, Me.cmbA.Left, Me.cmbA.Top, Me.cmbA.Width - 1, Me.cmbA.Height)
                        e.Graphics.DrawString(Me.cmbA.Text, font, Brushes.Black, Me.cmbA.Left + 4, Me.cmbA.Top + 2)
                    Else
                        e.Graphics.FillRectangle(Brushes.LemonChiffon, Me.txtA.Left + 1, Me.txtA.Top + 1, Me.txtA.Width - 2, Me.txtA.Height - 1)
                        e.Graphics.DrawRectangle(pen, Me.txtA.Left, Me.txtA.Top, Me.txtA.Width - 1, Me.txtA.Height)
                        e.Graphics.DrawString(Me.txtA.Text, font, Brushes.Black, Me.txtA.Left + 4, Me.txtA.Top + 2)
                    End If
                    ' The orange warning marker takes precedence over the black connection marker
                    ' at the same spot.
                    If mbInpWarn Then
                        e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    ElseIf mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                End If

            Case "And" 'ProgElementType.IsAnd
                path = New System.Drawing.Drawing2D.GraphicsPath
                ' The path is a flat-backed D shape. For 48 by 40, the top edge runs from (1,1) to
                ' (28,1), a half circle of diameter 39 turns from -90 to +90 degrees out to about
                ' x 47, and the bottom and left edges close it.
                path.AddLine(rect.Left + 1, rect.Top + 1, rect.Left + rect.Width - (rect.Height \ 2), rect.Top + 1)
                path.AddArc(rect.Left + rect.Width - rect.Height, rect.Top, rect.Height - 1, rect.Height - 1, -90, 180)
                path.AddLine(rect.Left + rect.Width - (rect.Height \ 2) + 1, rect.Top + rect.Height - 1, rect.Left + 1, rect.Top + rect.Height - 1)
                path.AddLine(rect.Left + 1, rect.Top + rect.Height - 1, rect.Left + 1, rect.Top + 1)
                e.Graphics.FillPath(brush, path)
                e.Graphics.DrawPath(pen, path)
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("AND", font, Brushes.Black, rect.Left + 10, rect.Top + (rect.Height \ 2) - 7)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) + 2, moInY(1) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) + 2, moInY(1) - 2, 3, 4)
                End If

            Case "Or" 'ProgElementType.IsOr
                path = New System.Drawing.Drawing2D.GraphicsPath
                ' Two Bezier curves run from the top-left corner to the middle of the right edge
                ' and back to the bottom-left corner, forming the pointed front of the gate.
                path.AddBezier(rect.Left + 1, rect.Top + 1, rect.Left + (rect.Width \ 3), rect.Top + (rect.Height \ 12), rect.Left + (rect.Width * 2 \ 3), rect.Top + (rect.Height * 3 \ 16), rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2) - 1)
                path.AddBezier(rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2), rect.Left + (rect.Width * 2 \ 3), rect.Top + (rect.Height * 13 \ 16), rect.Left + (rect.Width \ 3), rect.Top + (rect.Height * 11 \ 12), rect.Left + 1, rect.Top + rect.Height - 1)
                ' For height 40, the circle has diameter 120 with its bounding box at (-116, -41),
                ' so its centre is at (-56, 19) and its radius is 60. From +18.1 to -18.1 degrees
                ' it runs from about (1, 37.6) up to about (1, 0.4) and bulges to x 4, giving the
                ' concave back.
                path.AddArc(rect.Left - ((rect.Height * 3) - 4), rect.Top - rect.Height - 1, rect.Height * 3, rect.Height * 3, 18.1F, -36.2F)
                e.Graphics.FillPath(brush, path)
                e.Graphics.DrawPath(pen, path)
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("OR", font, Brushes.Black, rect.Left + 12, rect.Top + (rect.Height \ 2) - 7)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If

            Case "Xor" 'ProgElementType.IsXor
                path = New System.Drawing.Drawing2D.GraphicsPath
                ' Xor uses the Or outline shifted 6 pixels: a short top edge to x 7, the two
                ' curves, then a short bottom edge back to x 1.
                path.AddLine(rect.Left + 1, rect.Top + 1, rect.Left + 7, rect.Top + 1)
                path.AddBezier(rect.Left + 7, rect.Top + 1, rect.Left + ((rect.Width - 6) \ 3) + 6, rect.Top + (rect.Height \ 12), rect.Left + ((rect.Width - 6) * 2 \ 3) + 6, rect.Top + (rect.Height * 3 \ 16), rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2) - 1)
                path.AddBezier(rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2), rect.Left + ((rect.Width - 6) * 2 \ 3) + 6, rect.Top + (rect.Height * 13 \ 16), rect.Left + ((rect.Width - 6) \ 3) + 6, rect.Top + (rect.Height * 11 \ 12), rect.Left + 7, rect.Top + rect.Height - 2)
                path.AddLine(rect.Left + 7, rect.Top + rect.Height - 1, rect.Left + 1, rect.Top + rect.Height - 1)
                path.AddArc(rect.Left - ((rect.Height * 3) - 4), rect.Top - rect.Height - 1, rect.Height * 3, rect.Height * 3, 18.1F, -36.2F)
                e.Graphics.FillPath(brush, path)
                e.Graphics.DrawPath(pen, path)
                ' The extra arc uses the same circle moved 6 pixels right, drawing the second back
                ' line that tells Xor apart from Or.
                e.Graphics.DrawArc(pen, rect.Left - ((rect.Height * 3) - 10), rect.Top - rect.Height - 1, rect.Height * 3, rect.Height * 3, 18, -36)
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("XOR", font, Brushes.Black, rect.Left + 12, rect.Top + (rect.Height \ 2) - 7)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If

            Case "Not" 'ProgElementType.IsNot
                path = New System.Drawing.Drawing2D.GraphicsPath
                ' The triangle runs from the top-left corner to 7 pixels short of the right edge
                ' at mid-height, leaving room for the bubble. For 50 by 40 the tip is at (43, 20).
                path.AddLine(rect.Left + 1, rect.Top + 1, rect.Left + rect.Width - 7, rect.Top + (rect.Height \ 2))
                path.AddLine(rect.Left + rect.Width - 7, rect.Top + (rect.Height \ 2), rect.Left + 1, rect.Top + rect.Height - 1)
                path.AddLine(rect.Left + 1, rect.Top + rect.Height - 1, rect.Left + 1, rect.Top + 1)
                e.Graphics.FillPath(brush, path)
                e.Graphics.DrawPath(pen, path)
                ' The filled 6-pixel circle and the 7-pixel outline form the negation bubble at
                ' the triangle's tip.
                e.Graphics.FillEllipse(brush, rect.Left + rect.Width - 7, rect.Top + (rect.Height \ 2) - 3, 6, 6)
                e.Graphics.DrawEllipse(pen, rect.Left + rect.Width - 8, rect.Top + (rect.Height \ 2) - 4, 7, 7)
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("NOT", font, Brushes.Black, rect.Left + 4, rect.Top + (rect.Height \ 2) - 6)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If

            Case "Add", "Sub", "Mult", "Div" 'ProgElementType.IsAddSubMultDiv
                path = New System.Drawing.Drawing2D.GraphicsPath
                ' The trapezoid narrows from the full left edge to 16 pixels on the right, 8 above
                ' and 8 below the middle. For 40 by 50 that is (39,17) to (39,33).
                path.AddLine(rect.Left + 1, rect.Top + 1, rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2) - 8)
                path.AddLine(rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2) - 8, rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2) + 8)
                path.AddLine(rect.Left + rect.Width - 1, rect.Top + (rect.Height \ 2) + 8, rect.Left + 1, rect.Top + rect.Height - 1)
                path.AddLine(rect.Left + 1, rect.Top + rect.Height - 1, rect.Left + 1, rect.Top + 1)
                e.Graphics.FillPath(brush, path)
                e.Graphics.DrawPath(pen, path)
                font = New System.Drawing.Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString(msElement, font, Brushes.Black, rect.Left + 8, rect.Top + (rect.Height \ 2) - 8)
                ' Symbols are drawn at y 12 and 38, next to the two input points set in
                ' SetupProgElement.
                If msElement = "Add" Then
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 12, rect.Left + 12, rect.Top + 12)	'Makes the plus sign on the icon itself
                    e.Graphics.DrawLine(pen, rect.Left + 9, rect.Top + 9, rect.Left + 9, rect.Top + 15)
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 38, rect.Left + 12, rect.Top + 38)
                    e.Graphics.DrawLine(pen, rect.Left + 9, rect.Top + 35, rect.Left + 9, rect.Top + 41)
                ElseIf msElement = "Sub" Then
                    ' For Sub, the top input gets a plus made of a horizontal and a vertical
                    ' stroke, and the bottom input gets only the horizontal stroke.
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 12, rect.Left + 12, rect.Top + 12)	'Makes the minus sign on the icon itself
                    e.Graphics.DrawLine(pen, rect.Left + 9, rect.Top + 9, rect.Left + 9, rect.Top + 15)
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 38, rect.Left + 12, rect.Top + 38)
                ElseIf msElement = "Mult" Then
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 9, rect.Left + 12, rect.Top + 15)  	'Makes the muliplication sign on the icon itself
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 15, rect.Left + 12, rect.Top + 9)
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 35, rect.Left + 12, rect.Top + 41)
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 41, rect.Left + 12, rect.Top + 35)
                ElseIf msElement = "Div" Then
                    ' For Div, the top input gets a diagonal cross, and the bottom input gets a
                    ' bar with short dashes above and below it.
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 9, rect.Left + 12, rect.Top + 15)  	'Makes the division sign on the icon itself
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 15, rect.Left + 12, rect.Top + 9)
                    e.Graphics.DrawLine(pen, rect.Left + 6, rect.Top + 38, rect.Left + 12, rect.Top + 38)
                    e.Graphics.DrawLine(pen, rect.Left + 8, rect.Top + 35, rect.Left + 10, rect.Top + 35)
                    e.Graphics.DrawLine(pen, rect.Left + 8, rect.Top + 41, rect.Left + 10, rect.Top + 41)
                End If
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) + 2, moInY(1) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) + 2, moInY(1) - 2, 3, 4)
                End If

            ' The boxed labels do not always match the kind name: "Inv" shows "Recip" and "Log"
            ' shows "Ln".
            Case "Abs", "Inv", "Exp", "Log", "Sqrt" 'ProgElementType.IsSingleInput
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                If msElement = "Abs" Then   'Abs
                    font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Abs", font, Brushes.Black, rect.Left + 10, rect.Top + (rect.Height \ 2) - 5)
                ElseIf msElement = "Inv" Then   'Inverse
                    font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Recip", font, Brushes.Black, rect.Left + 8, rect.Top + (rect.Height \ 2) - 5)
                ElseIf msElement = "Exp" Then
                    font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Exp", font, Brushes.Black, rect.Left + 10, rect.Top + (rect.Height \ 2) - 5)
                ElseIf msElement = "Log" Then
                    font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Ln", font, Brushes.Black, rect.Left + 12, rect.Top + (rect.Height \ 2) - 5)
                ElseIf msElement = "Sqrt" Then
                    font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Sqrt", font, Brushes.Black, rect.Left + 10, rect.Top + (rect.Height \ 2) - 5)
                End If
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If

            Case "If" 'ProgElementType.IsIf
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The first font is disposed before the smaller one replaces it, so only the last
                ' font is left for the Dispose at the end.
                e.Graphics.DrawString("If", font, Brushes.Black, rect.Left + 8, Me.cmbA.Top)
                e.Graphics.DrawString(Me.cmbB.Text, font, Brushes.Black, Me.cmbB.Left + 8, Me.cmbB.Top + 2)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                If Me.mbSelected = False Then
                    pen.Width = 1
                    ' Both operand boxes are drawn 29 pixels wider than their combos to cover the
                    ' suffix label and spinner that ShowControls hides while unselected.
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.cmbA.Left + 1, Me.cmbA.Top + 1, Me.cmbA.Width + 28, Me.cmbA.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.cmbA.Left, Me.cmbA.Top, Me.cmbA.Width + 29, Me.cmbA.Height)
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.cmbC.Left + 1, Me.cmbC.Top + 1, Me.cmbC.Width + 28, Me.cmbC.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.cmbC.Left, Me.cmbC.Top, Me.cmbC.Width + 29, Me.cmbC.Height)
                    e.Graphics.DrawString(Me.cmbA.Text & Me.lblA.Text, font, Brushes.Black, Me.cmbA.Left + 2, Me.cmbA.Top + 2)
                    e.Graphics.DrawString(Me.cmbC.Text & Me.lblB.Text, font, Brushes.Black, Me.cmbC.Left + 2, Me.cmbC.Top + 2)
                    ' If has an output but no input, so only the output marker is drawn.
                    If mbPointsOn Then e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                Else
                    If Me.lblA.Visible Then
                        With Me.cmbA
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top, .Left + .Width + lblA.Width, .Top)
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top + .Height - 1, .Left + .Width + lblA.Width, .Top + .Height - 1)
                        End With
                    End If
                    If Me.lblB.Visible Then
                        With Me.cmbC
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top, .Left + .Width + lblB.Width, .Top)
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top + .Height - 1, .Left + .Width + lblB.Width, .Top + .Height - 1)
                        End With
                    End If
                End If

            Case "Set" 'ProgElementType.IsSet
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Set", font, Brushes.Black, rect.Left + 20, rect.Top + 2)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The two rows are captioned True and False, and cmbA and cmbC hold the values for
                ' those two cases.
                e.Graphics.DrawString("True:", font, Brushes.Black, rect.Left + 2, Me.cmbA.Top + 2)
                e.Graphics.DrawString("False:", font, Brushes.Black, rect.Left + 2, Me.cmbC.Top + 2)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                If Me.mbSelected = False Then
                    pen.Width = 1
                    ' Set draws its boxes 27 pixels wide instead of 29 because its labels sit one
                    ' pixel closer to the combos than in If.
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.cmbA.Left + 1, Me.cmbA.Top + 1, Me.cmbA.Width + 26, Me.cmbA.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.cmbA.Left, Me.cmbA.Top, Me.cmbA.Width + 27, Me.cmbA.Height)
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.cmbC.Left + 1, Me.cmbC.Top + 1, Me.cmbC.Width + 26, Me.cmbC.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.cmbC.Left, Me.cmbC.Top, Me.cmbC.Width + 27, Me.cmbC.Height)
                    e.Graphics.DrawString(Me.cmbA.Text & Me.lblA.Text, font, Brushes.Black, Me.cmbA.Left + 1, Me.cmbA.Top + 2)
                    e.Graphics.DrawString(Me.cmbC.Text & Me.lblB.Text, font, Brushes.Black, Me.cmbC.Left + 1, Me.cmbC.Top + 2)
                    If mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                    If mbInpWarn Then
                        e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                Else
                    If Me.lblA.Visible Then
                        With Me.cmbA
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top, .Left + .Width + lblA.Width, .Top)
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top + .Height - 1, .Left + .Width + lblA.Width, .Top + .Height - 1)
                        End With
                    End If
                    If Me.lblB.Visible Then
                        With Me.cmbC
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top, .Left + .Width + lblB.Width, .Top)
                            e.Graphics.DrawLine(Pens.CornflowerBlue, .Left + .Width, .Top + .Height - 1, .Left + .Width + lblB.Width, .Top + .Height - 1)
                        End With
                    End If
                End If

            Case "PWM" 'ProgElementType.IsPWM
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                ' PWM shows the period and duty fields with "(min)" units drawn under their
                ' captions.
                e.Graphics.DrawString("PWM Wave", font, Brushes.Black, rect.Left + 4, rect.Top + 4)
                font.Dispose()
                font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("(min)", font, Brushes.Black, rect.Left + 6, txtA.Top + 10)
                e.Graphics.DrawString("(min)", font, Brushes.Black, rect.Left + 6, txtB.Top + 10)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Per.", font, Brushes.Black, rect.Left + 4, txtA.Top)
                e.Graphics.DrawString("Duty", font, Brushes.Black, rect.Left + 4, txtB.Top)
                If Me.mbSelected = False Then
                    pen.Width = 1
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtA.Left + 1, txtA.Top + 1, txtA.Width - 2, txtA.Height - 1)
                    e.Graphics.DrawRectangle(pen, txtA.Left, txtA.Top, txtA.Width - 1, txtA.Height)
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtB.Left + 1, txtB.Top + 1, txtB.Width - 2, txtB.Height - 1)
                    e.Graphics.DrawRectangle(pen, txtB.Left, txtB.Top, txtB.Width - 1, txtB.Height)
                    e.Graphics.DrawString(txtA.Text, font, Brushes.Black, txtA.Left + 4, txtA.Top + 2)
                    e.Graphics.DrawString(txtB.Text, font, Brushes.Black, txtB.Left + 4, txtB.Top + 2)
                    If mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    End If
                End If

            ' The function box draws four input captions and four input markers, matching the four
            ' inputs placed at 9, 27, 45 and 63.
            Case "VB" 'ProgElementType.IsFunc
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Function", font, Brushes.Black, rect.Left + 24, rect.Top + 4)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("X1", font, Brushes.Black, rect.Left + 4, rect.Top + 2)
                e.Graphics.DrawString("X2", font, Brushes.Black, rect.Left + 4, rect.Top + 20)
                e.Graphics.DrawString("X3", font, Brushes.Black, rect.Left + 4, rect.Top + 38)
                e.Graphics.DrawString("X4", font, Brushes.Black, rect.Left + 4, rect.Top + 56)
                e.Graphics.DrawString("F", font, Brushes.Black, rect.Left + rect.Width - 12, rect.Top + 29)
                pen.Width = 1
                e.Graphics.DrawRectangle(pen, rect.Left + 24, rect.Top + 24, 60, 40)
                e.Graphics.FillRectangle(Brushes.PowderBlue, rect.Left + 25, rect.Top + 25, 59, 39)
                font.Dispose()
                font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Sub", font, Brushes.Black, rect.Left + 28, rect.Top + 28)
                e.Graphics.DrawString("End", font, Brushes.Black, rect.Left + 28, rect.Top + 48)
                e.Graphics.DrawLine(pen, rect.Left + 30, rect.Top + 40, rect.Left + 50, rect.Top + 40)
                e.Graphics.DrawLine(pen, rect.Left + 30, rect.Top + 46, rect.Left + 50, rect.Top + 46)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) + 2, moInY(1) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(2) + 2, moInY(2) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(3) + 2, moInY(3) - 2, 3, 4)
                End If

            ' A short flat line and then a rising line sketch a time profile inside the inner box.
            ' There is one trigger input and one output.
            Case "TimePro" 'ProgElementType.IsTimePro
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Time Profile", font, Brushes.Black, rect.Left + 10, rect.Top + 6)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Trg", font, Brushes.Black, rect.Left + 2, rect.Top + (rect.Height \ 2) - 7)
                pen.Width = 1
                e.Graphics.DrawRectangle(pen, rect.Left + 24, rect.Top + 24, 60, 40)
                e.Graphics.FillRectangle(Brushes.PowderBlue, rect.Left + 25, rect.Top + 25, 59, 39)
                e.Graphics.DrawLine(pen, rect.Left + 32, rect.Top + 60, rect.Left + 43, rect.Top + 60)
                e.Graphics.DrawLine(pen, rect.Left + 43, rect.Top + 60, rect.Left + 80, rect.Top + 30)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If

            Case "Limit" 'ProgElementType.IsLimit
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Limit", font, Brushes.Black, rect.Left + 16, rect.Top + 4)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("High", font, Brushes.Black, rect.Left + 4, Me.txtA.Top + 4)
                e.Graphics.DrawString("Low", font, Brushes.Black, rect.Left + 4, Me.txtB.Top + 4)
                If Me.mbSelected = False Then
                    pen.Width = 1
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.txtA.Left + 1, Me.txtA.Top + 1, Me.txtA.Width - 2, Me.txtA.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.txtA.Left, Me.txtA.Top, Me.txtA.Width - 1, Me.txtA.Height - 1)
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.txtB.Left + 1, Me.txtB.Top + 1, Me.txtB.Width - 2, Me.txtB.Height - 1)
                    e.Graphics.DrawRectangle(pen, Me.txtB.Left, Me.txtB.Top, Me.txtB.Width - 1, Me.txtB.Height - 1)
                    e.Graphics.DrawString(Me.txtA.Text, font, Brushes.Black, Me.txtA.Left + 4, Me.txtA.Top + 2)
                    e.Graphics.DrawString(Me.txtB.Text, font, Brushes.Black, Me.txtB.Left + 4, Me.txtB.Top + 2)
                    If mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                    ' The orange input warning for Limit, Set and Total is drawn only while the
                    ' element is unselected.
                    If mbInpWarn Then
                        e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                End If

            Case "Total" 'ProgElementType.IsTotalizer
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Totalizer", font, Brushes.Black, rect.Left + 8, rect.Top + 2)
                font.Dispose()
                font = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("In", font, Brushes.Black, rect.Left + 6, rect.Top + 17)
                e.Graphics.DrawString("Clr", font, Brushes.Black, rect.Left + 6, rect.Top + 42)
                ' The gain caption sits 14 pixels above txtA, the only editor a Totalizer uses.
                e.Graphics.DrawString("Gain / min", font, Brushes.Black, rect.Left + 32, Me.txtA.Top - 14)
                If Me.mbSelected = False Then
                    pen.Width = 1
                    e.Graphics.FillRectangle(Brushes.PowderBlue, Me.txtA.Left + 1, Me.txtA.Top + 1, Me.txtA.Width - 2, Me.txtA.Height - 2)
                    e.Graphics.DrawRectangle(pen, Me.txtA.Left, Me.txtA.Top, Me.txtA.Width - 1, Me.txtA.Height - 1)
                    e.Graphics.DrawString(Me.txtA.Text, font, Brushes.Black, Me.txtA.Left + 4, Me.txtA.Top + 2)
                    If mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.Black, moInX(1) + 2, moInY(1) - 2, 3, 4)
                    End If
                    If mbInpWarn Then
                        e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) + 2, moInY(1) - 2, 3, 4)
                    End If
                End If

            Case "Label" 'ProgElementType.IsLabel
                path = New System.Drawing.Drawing2D.GraphicsPath
                ' The path draws an octagon with 8-pixel corner cuts. For 88 by 24 the top edge
                ' runs from x 8 to x 79.
                path.AddLine(rect.Left + 8, rect.Top + 1, rect.Left + rect.Width - 9, rect.Top + 1)
                path.AddLine(rect.Left + rect.Width - 9, rect.Top + 1, rect.Left + rect.Width - 1, rect.Top + 9)
                path.AddLine(rect.Left + rect.Width - 1, rect.Top + 9, rect.Left + rect.Width - 1, rect.Top + rect.Height - 9)
                path.AddLine(rect.Left + rect.Width - 1, rect.Top + rect.Height - 9, rect.Left + rect.Width - 9, rect.Top + rect.Height - 1)
                path.AddLine(rect.Left + rect.Width - 9, rect.Top + rect.Height - 1, rect.Left + 8, rect.Top + rect.Height - 1)
                path.AddLine(rect.Left + 8, rect.Top + rect.Height - 1, rect.Left + 1, rect.Top + rect.Height - 8)
                path.AddLine(rect.Left + 1, rect.Top + rect.Height - 8, rect.Left + 1, rect.Top + 8)
                path.AddLine(rect.Left + 1, rect.Top + 8, rect.Left + 8, rect.Top + 1)
                e.Graphics.FillPath(brush, path)
                e.Graphics.DrawPath(pen, path)
                ' The label text is drawn only while unselected, because selection shows the
                ' editable txtA over the shape.
                If Selected = False Then
                    font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString(msProgText, font, Brushes.Black, rect.Left + 8, rect.Top + (rect.Height \ 2) - 8)
                End If

            ' The comment text lives in the always-visible txtA, so only the header caption is
            ' painted here.
            Case "Comment" 'ProgElementType.IsComment
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Comment Box", font, Brushes.Black, rect.Left + 10, rect.Top + 2)

            Case Else
                e.Graphics.FillRectangle(brush, rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4)
                e.Graphics.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 3, rect.Height - 3)

        End Select
        ' The font, the path, the pen and whichever brush is current are released once for every
        ' kind.
        If font Is Nothing = False Then font.Dispose()
        If path Is Nothing = False Then path.Dispose()
        pen.Dispose()
        brush.Dispose()
    End Sub
#End Region

#Region "Change Combobox Size"
    ''' <summary>
    ''' The combo widens to 90 while its list is open so longer alias names can be read.
    ''' </summary>
    Private Sub cmbA_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.DropDown
        cmbA.Width = 90    'Drop down the combo box
    End Sub
    ''' <summary>
    ''' SetPt-style kinds return to the 77-pixel width set in SetupProgElement. Other kinds return
    ''' to 50, move focus to the spinner and set cmbChg so the next TextChanged is handled as a pick
    ''' from the list.
    ''' </summary>
    Private Sub cmbA_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.DropDownClosed
        If msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or msElement = "Mode" Or msElement = "Direction" Then
            cmbA.Width = 77
        Else
            cmbA.Width = 50
            Call spinA.Focus()
            cmbChg = True
        End If
    End Sub
    ''' <summary>
    ''' The arrow cursor over the combos tells them apart from the control body, which shows the
    ''' SizeAll cursor.
    ''' </summary>
    Private Sub cmbA_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.MouseEnter
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub cmbA_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.MouseLeave
        Me.Cursor = Cursors.SizeAll
    End Sub
    Private Sub cmbB_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbB.MouseEnter
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub cmbC_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.DropDown
        cmbC.Width = 90    'Drop down the combo box
    End Sub
    Private Sub cmbC_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.DropDownClosed
        cmbC.Width = 50
        Call spinB.Focus()
        cmbChg = True
    End Sub
    Private Sub cmbC_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.MouseEnter
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub cmbC_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.MouseLeave
        Me.Cursor = Cursors.SizeAll
    End Sub
    Private Sub cmbB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbB.MouseLeave
        Me.Cursor = Cursors.SizeAll
    End Sub
#End Region

#Region " Text changed events for comboboxes "
    ''' <summary>
    ''' The selected index and the dirty flag are recorded first, for every kind. For If, Set and
    ''' Input, a list pick just updates the suffix controls, and typed text is checked as a numeric
    ''' constant.
    ''' </summary>
    Private Sub cmbA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.TextChanged
        miIndexA = cmbA.SelectedIndex
        mbDirty = True
        If Not (msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or msElement = "Mode" Or msElement = "Direction") Then
            If cmbChg Then  'Combo box drop down was clicked
                Call ShowControls(0)
                cmbChg = False
            Else
                ' A lone minus becomes "-0" with the caret after it, so a negative number can be
                ' typed without the check rejecting it. Typing 5 next gives "-05", which is
                ' numeric.
                If cmbA.Text = "-" Then
                    cmbA.Text = "-0"
                    cmbA.SelectionStart = 2
                    cmbA.SelectionLength = 0
                End If
                ' Any non-empty text that is not numeric is rejected and cleared. Clearing it
                ' raises TextChanged again with empty text, which passes the check.
                If (IsThisNumeric(cmbA.Text) = False) And (cmbA.Text <> "") Then
                    MsgBox("Select an item from the list or enter a numeric constant.", , "BioCommand Program Editor")
                    cmbA.Text = ""
                Else
                    ' Typed constants are marked -1, so ShowControls hides the spinner and
                    ' SaveEdits stores the text as a constant.
                    miIndexA = -1
                    Call ShowControls(0)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' IsNumeric accepts text such as "1,000", so any comma makes this return False before
    ''' IsNumeric is consulted.
    ''' </summary>
    Private Function IsThisNumeric(ByVal Value As String) As Boolean
        If InStr(Value, ",") <> 0 Then
            Return False
        Else
            Return IsNumeric(Value)
        End If
    End Function
    ''' <summary>
    ''' This works like cmbA_TextChanged except that empty text also takes the list-pick path
    ''' straight to ShowControls. It applies only to If and Set, the kinds that use cmbC.
    ''' </summary>
    Private Sub cmbC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.TextChanged
        mbDirty = True
        miIndexC = cmbC.SelectedIndex
        If cmbChg Or cmbC.Text = "" Then
            Call ShowControls(1)
            cmbChg = False
        Else
            If cmbC.Text = "-" Then
                cmbC.Text = "-0"
                cmbC.SelectionStart = 2
                cmbC.SelectionLength = 0
            End If
            If (IsThisNumeric(cmbC.Text) = False) And (cmbC.Text <> "") Then
                MsgBox("Select an item from the list or enter a numeric constant.", , "BioCommand Program Editor")
                cmbC.Text = ""
            Else
                miIndexC = -1
                Call ShowControls(1)
            End If
        End If
    End Sub
#End Region

#Region " Spin button control events "
    ''' <summary>
    ''' The spinner cycles through 0, 1 and 2: going up from 2 to 3 wraps to 0, and going down below
    ''' 0 wraps to 2. mbSpinFlag blocks the ValueChanged that each wrap assignment raises again.
    ''' </summary>
    Private Sub spinA_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spinA.ValueChanged
        If Not mbSpinFlag Then
            mbDirty = True
            mbSpinFlag = True
            If spinA.Value >= 3 Then spinA.Value = 0
            If spinA.Value < 0 Then spinA.Value = 2
            Call ShowControls(0)
            mbSpinFlag = False
        End If
    End Sub
    Private Sub spinB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spinB.ValueChanged
        If Not mbSpinFlag Then
            mbDirty = True
            mbSpinFlag = True
            If spinB.Value >= 3 Then spinB.Value = 0
            If spinB.Value < 0 Then spinB.Value = 2
            Call ShowControls(1)
            mbSpinFlag = False
        End If
    End Sub
#End Region

#Region " Routine to show and hide embedded controls "
    ''' <summary>
    ''' Index 0 drives cmbA, lblA and spinA, and index 1 drives cmbC, lblB and spinB. All three are
    ''' hidden while unselected, and the control is repainted so the painted copies match.
    ''' </summary>
    Private Sub ShowControls(ByVal Index As Integer)    'Show or hide controls
        If Index = 0 Then
            If mbSelected = False Then
                Me.spinA.Visible = False
                Me.lblA.Visible = False
                Me.cmbA.Visible = False
            Else
                Me.cmbA.Visible = True
                ' Indices below 2 are EFT, Constant or a typed constant (-1). None of these has a
                ' loop field, so the suffix is cleared and the spinner hidden.
                If miIndexA < 2 Then
                    Me.lblA.Text = ""
                    Me.spinA.Visible = False
                Else
                    ' Spinner 1 shows ".S", 2 shows ".O", and 0 shows ".P". SaveEdits maps these
                    ' to "SP", "Output" and "PV", and FillEditFields maps them back.
                    If spinA.Value = 1 Then
                        Me.lblA.Text = ".S"
                    ElseIf spinA.Value = 2 Then
                        Me.lblA.Text = ".O"
                    Else
                        Me.lblA.Text = ".P"
                    End If
                    Me.lblA.Visible = True
                    Me.spinA.Visible = True
                End If
            End If
        ElseIf Index = 1 Then
            If mbSelected = False Then
                Me.spinB.Visible = False
                Me.lblB.Visible = False
                Me.cmbC.Visible = False
            Else
                Me.cmbC.Visible = True
                If miIndexC < 2 Then
                    Me.lblB.Text = ""
                    Me.spinB.Visible = False
                Else
                    If spinB.Value = 1 Then
                        Me.lblB.Text = ".S"
                    ElseIf spinB.Value = 2 Then
                        Me.lblB.Text = ".O"
                    Else
                        Me.lblB.Text = ".P"
                    End If
                    Me.lblB.Visible = True
                    Me.spinB.Visible = True
                End If
            End If
        End If
        Call Me.Refresh()
    End Sub
#End Region

#Region " Routine to fill the edit fields with previous information "
    ''' <summary>
    ''' Loads one operand slot (0 for A, 1 for C) from the stored loop ID and parameter into its
    ''' combo, suffix label and spinner. Example: LoopID1 set and Param1 "SP" selects that loop's
    ''' alias, shows ".S" and sets the spinner to 1. Without a loop ID, Param1 "12.5" shows as typed
    ''' text with no suffix.
    ''' </summary>
    Private Sub FillEditFields(ByVal Index As Integer)
        Dim sAlias As String = "", sMod As String, i As Integer, lpstbl As DataTable
        Dim rows() As DataRow, iTyp As Integer
        Dim oloopid As Object = Nothing
        If Index = 0 Then
            oloopid = moLoopID1
            sMod = msParam1
        Else
            oloopid = moLoopID2
            sMod = msParam2
        End If
        If oloopid Is Nothing = False Then  'If linked to a loop
            lpstbl = moParent.GetLoopsTable
            If Not lpstbl Is Nothing Then
                ' The loop ID is matched as quoted text in the filter, and the first row's alias
                ' is used. An unknown ID leaves the alias empty.
                rows = lpstbl.Select("LoopID = '" & CInt(oloopid) & "'")   'Get the Alias Name from the Loops table
                If rows.Length > 0 Then
                    sAlias = rows(0).Item("AliasName")
                End If
            End If
            ' "Output" and "SP" map to their suffixes, and any other parameter, including "PV",
            ' maps to ".P" with spinner 0.
            If sMod = "Output" Then
                sMod = ".O"
                iTyp = 2
            ElseIf sMod = "SP" Then
                sMod = ".S"
                iTyp = 1
            Else
                sMod = ".P"
                iTyp = 0
            End If
        Else            'Not linked to an aliase
            ' Unlinked slots show the parameter itself, but only when it is numeric or "EFT". Any
            ' other text shows blank.
            iTyp = 0    'Must be a constant
            sAlias = sMod
            sMod = ""
            If Not IsNumeric(sAlias) And sAlias <> "EFT" Then sAlias = ""   'If linked to by alias name but not there
        End If

        ' cmbChg makes the TextChanged raised by the selection take the list-pick path without
        ' constant checks, and that handler also records the selected index that SaveEdits later
        ' tests. mbSpinFlag stops the spinner handler from wrapping the value or marking the
        ' element dirty.
        cmbChg = True
        mbSpinFlag = True

        Dim bFound As Boolean = False
        If Index = 0 Then
            For i = 0 To cmbA.Items.Count - 1
                ' Items are compared with the alias text. Only when no item matches is the alias
                ' written as free text, as happens for numeric constants.
                If cmbA.Items.Item(i) = sAlias Then
                    cmbA.SelectedIndex = i
                    bFound = True
                    Exit For
                End If
            Next
            If bFound = False Then cmbA.Text = sAlias
            lblA.Text = sMod
            spinA.Value = iTyp
        Else
            For i = 0 To cmbC.Items.Count - 1
                If cmbC.Items.Item(i) = sAlias Then
                    cmbC.SelectedIndex = i
                    bFound = True
                    Exit For
                End If
            Next
            If bFound = False Then cmbC.Text = sAlias
            lblB.Text = sMod
            spinB.Value = iTyp
        End If

        ' Both flags are cleared so later user edits go through the normal checks.
        mbSpinFlag = False
        cmbChg = False
    End Sub
    ''' <summary>
    ''' Writes one operand slot back from its editors, the reverse of FillEditFields. An index above
    ''' 1 means a loop was picked, so its ID is looked up by alias and the suffix becomes the
    ''' parameter. Otherwise the text is kept as a constant and the loop ID is cleared.
    ''' </summary>
    Private Sub SaveEdits(ByVal Index As Integer)
        If Index = 0 Then
            If miIndexA > 1 Then
                moLoopID1 = LoopIDFromAliasName(cmbA.Text)
                If lblA.Text = ".S" Then
                    msParam1 = "SP"
                ElseIf lblA.Text = ".O" Then
                    msParam1 = "Output"
                Else
                    msParam1 = "PV"
                End If
            Else
                ' The "Constant" entry is saved as "0", and the combo text is changed to match.
                ' "EFT" is saved as the text "EFT" with no loop.
                If cmbA.Text = "Constant" Then
                    cmbA.Text = "0"
                    msParam1 = "0"
                Else
                    msParam1 = cmbA.Text
                End If
                moLoopID1 = Nothing
            End If
        Else
            If miIndexC > 1 Then
                moLoopID2 = LoopIDFromAliasName(cmbC.Text)
                If lblB.Text = ".S" Then
                    msParam2 = "SP"
                ElseIf lblB.Text = ".O" Then
                    msParam2 = "Output"
                Else
                    msParam2 = "PV"
                End If
            Else
                If cmbC.Text = "Constant" Then
                    cmbC.Text = "0"
                    msParam2 = "0"
                Else
                    msParam2 = cmbC.Text
                End If
                moLoopID2 = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Single quotes in the name are doubled for the DataTable filter, so "Pump A's" becomes 'Pump
    ''' A''s'. The first matching row's LoopID is returned, and Nothing is returned when there is no
    ''' table or no match.
    ''' </summary>
    Private Function LoopIDFromAliasName(ByVal Name As String) As Object
        Dim rows() As DataRow, lpsTbl As DataTable = moParent.GetLoopsTable
        If Not lpsTbl Is Nothing Then
            rows = lpsTbl.Select("AliasName = '" & Replace(Name, "'", "''") & "'")
            If rows.Length > 0 Then Return rows(0).Item("LoopID") 'Else return nothing
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' The ID is compared as a number, unquoted, in the filter. Nothing is returned when there is
    ''' no table or no row matches.
    ''' </summary>
    Private Function AliasNameFromLoopID(ByVal ID As Integer) As Object
        Dim lpsTbl As DataTable = moParent.GetLoopsTable
        If Not lpsTbl Is Nothing Then
            Dim rows() As DataRow = lpsTbl.Select("LoopID = " & ID)
            If rows.Length > 0 Then Return rows(0).Item("AliasName") 'Else return nothing
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Any change to the If operator marks the element for saving, and the Selected setter stores
    ''' the operator in ProgramText.
    ''' </summary>
    Private Sub cmbB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbB.TextChanged
        mbDirty = True
    End Sub
    ''' <summary>
    ''' A read-only Comment box would otherwise take the click itself. Raising down then up lets the
    ''' host treat it as a click on the element.
    ''' </summary>
    Private Sub txtA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.Click
        If msElement = "Comment" And txtA.ReadOnly Then
            RaiseEvent ChildMouseDown(Me, e)
            RaiseEvent ChildMouseUp(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' For Limit, when both values are numeric and high is not above low, the edited field is
    ''' cleared and refocused. Example: high 5 with low 10 clears the high value.
    ''' </summary>
    Private Sub txtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.LostFocus
        If msElement = "Limit" And IsThisNumeric(txtA.Text) And IsThisNumeric(txtB.Text) Then
            If CSng(txtA.Text) <= CSng(txtB.Text) Then
                txtA.Text = ""
                MsgBox("The high limit must be greater than the low limit.", , "BioCommand Program Editor")
                txtA.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Label, Comment and UserLp hold free text. Every other kind that uses txtA (PWM, Limit and
    ''' Total) requires a numeric constant or empty text.
    ''' </summary>
    Private Sub txtA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.TextChanged
        mbDirty = True
        If Not (msElement = "Label" Or msElement = "Comment" Or msElement = "UserLp") Then
            If (IsThisNumeric(txtA.Text) = False) And (txtA.Text <> "") Then
                MsgBox("This value must be a numeric constant.", , "BioCommand Program Editor")
                txtA.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' This mirrors txtA_LostFocus but clears and refocuses the low field instead.
    ''' </summary>
    Private Sub txtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtB.LostFocus
        If msElement = "Limit" And IsThisNumeric(txtA.Text) And IsThisNumeric(txtB.Text) Then
            If CSng(txtA.Text) <= CSng(txtB.Text) Then
                txtB.Text = ""
                MsgBox("The high limit must be greater than the low limit.", , "BioCommand Program Editor")
                txtB.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' txtB is used only by PWM and Limit, so it always requires a numeric constant or empty text.
    ''' </summary>
    Private Sub txtB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtB.TextChanged
        mbDirty = True
        If (IsThisNumeric(txtB.Text) = False) And (txtB.Text <> "") Then
            MsgBox("This value must be a numeric constant.", , "BioCommand Program Editor")
            txtB.Text = ""
        End If
    End Sub
#End Region

#Region " Fill Singleton Text field with User Given Loop Name "
    ''' <summary>
    ''' Shows the alias of the loop in moLoopID1, or blank when no loop is linked, no table is
    ''' available or the ID is not found. The lookup quotes the ID as text and uses the first
    ''' matching row.
    ''' </summary>
    Private Sub FillUserLoop(ByVal txt As TextBox)
        If moLoopID1 Is Nothing = False Then
            Dim LoopsTable As DataTable = moParent.GetLoopsTable
            If Not LoopsTable Is Nothing Then
                Dim rows() As DataRow = LoopsTable.Select("LoopID = '" & CInt(moLoopID1) & "'")
                If rows.Length > 0 Then
                    txt.Text = rows(0).Item("AliasName")
                    ' The box follows the parent's read-only mode and is always locked for a Batch
                    ' database when the parent reports the Real_Time type.
                    txt.ReadOnly = moParent.ReadOnlyMode
                    If moParent.DBType() = "Batch" And moParent.GetBioCommandType() = GlobalVar.Type.Real_Time Then txt.ReadOnly = True
                Else
                    txt.Text = ""
                End If
            Else
                txt.Text = ""
            End If
        Else
            txt.Text = ""
        End If
    End Sub
#End Region

End Class
