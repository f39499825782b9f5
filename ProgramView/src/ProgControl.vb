Imports System.Drawing.Drawing2D
Imports GlobalVariables

''' <summary>
''' Each instance is one block on a program canvas. Its fields are loaded from a database record, or
''' start empty when created from an element name. SetupProgElement sizes the control and places its
''' connection points. The Paint handler draws the block. The Selected property shows the real edit
''' controls, and when the block is deselected it copies edits back into the fields and asks the
''' parent form to save the record. The mbDirty flag ties these steps together.
''' </summary>
Public Class ProgControl

    'This class encapsulates all of the data and functionality for BioCommand
    'program elements.  It handles drawing itself and implementing all of the 
    'common functionality and the specific functionality for individual elements.
    'An instance of this class is created for every program element present in a
    'program view whenever a user opens a program view.  The frmProgram coordinates
    'the actions of the child ProgControl objects and handles their adding, moving,
    'deleting, and copying.

    'Declare mOuse Event for MDI form to handle, so the element can be dragged
    Public Event ChildMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    'Declare mOuse Event for MDI form to handle, so the element can be dragged
    Public Event ChildMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    '******************** Private Members ******************** 
    'Contains a reference to the parent form (required to SaveProgramElementToDB)
    Private moParent As frmProgram
    'Selected flag
    Private mbSelected As Boolean = False
    'Contains a reference to the host form
    Private moHost As Form = Nothing
    'Contains the record ID for this element
    Private miRecordID As Integer = 0
    'Contains the program ID of the view this element is on
    Private miProgramID As Integer
    'Contains the name of the program view
    Private msViewName As String = ""
    'Contains the text of the element
    Private msElement As String = ""
    'Contains the active status of this element
    Private mbActive As Boolean = False
    'Contains the status flag of program syntax
    Private mbSyntaxOK As Boolean = False
    'Warning moveable flag
    Private mbInpWarn As Boolean = False
    'Contains ID of Loop to which this element is linked (IF the first)
    Private moLoopID1 As Object = Nothing
    'Contains ID of second Loop to which this element is linked
    Private moLoopID2 As Object = Nothing
    'Contains ID of up to four program elements where output comes from
    Private miInLink(3) As Integer
    'Comes from textbox
    Private msParam1 As String = ""
    ''' <summary>
    ''' For Input, If and Set this holds the operand's method ("SP", "Output" or "PV") when a loop
    ''' is linked, and otherwise the typed constant or "EFT". PWM keeps its duty here, Limit its low
    ''' value, and msParam1 holds the period, high limit or totalizer gain.
    ''' </summary>
    Private msParam2 As String = ""
    'Contains the numeric value of this element (for use in PWM)
    Private mfValue As Single = 0
    'Contains the user entered comment text for documentation
    Private msComment As String = ""
    'Contains the program text for the program
    Private msProgText As String = ""
    'Contains the error text displayed on the screen
    Private msErrText As String = ""
    'Sizers on flag
    Private mbSizersOn As Boolean = False
    'Instance of clsSizerControl class
    Private moSizers As clsSizerControl
    'Input X, Y pairs
    Private moInX(3) As Object
    ''' <summary>
    ''' Offsets are in pixels within the control's client area. They are Object so that Nothing can
    ''' mark an input the element type does not have. SetupProgElement resets them to Nothing before
    ''' filling in only the ones the type uses.
    ''' </summary>
    Private moInY(3) As Object
    ''' <summary>
    ''' For every type with an output, this is set to the control's width, so the output point sits
    ''' on the right edge.
    ''' </summary>
    Private moOutX As Object
    Private moOutY As Object
    ''' <summary>
    ''' Set when a dropdown closes and while FillEditFields loads values. It tells the next
    ''' TextChanged handler to skip numeric validation and only refresh the spinner display, because
    ''' list items such as loop names are not numeric.
    ''' </summary>
    Private cmbChg As Boolean = False
    ''' <summary>
    ''' Re-entry guard for the spinner handlers. Assigning spinA.Value or spinB.Value inside a
    ''' handler, or in FillEditFields, raises ValueChanged again, and this flag makes that nested
    ''' call exit at once.
    ''' </summary>
    Private mbSpinFlag As Boolean = False
    ''' <summary>
    ''' Mirrors cmbA's selected index. FillLpsCombo puts "EFT" at 0, "Constant" at 1 and loops from
    ''' 2 on, so values of 2 or more mean a loop. The value -1 means the text was typed.
    ''' </summary>
    Private miIndexA As Integer = -1
    Private miIndexC As Integer = -1
    ''' <summary>
    ''' Set by every edit handler and cleared when the Selected setter saves. The constructors also
    ''' clear it, because loading values into the controls fires their TextChanged handlers.
    ''' </summary>
    Private mbDirty As Boolean = False
    'Contains the state of the points on the element property
    Private mbPointsOn As Boolean = False
    'Contains the Xposition of the element property
    Private miXPos As Integer = 0
    'Contains the Yposition of the element property
    Private miYPos As Integer = 0
    '******************** Property Procedures ******************** 
    Public ReadOnly Property OutX() As Object 'Integer
        Get
            Return moOutX
        End Get
    End Property
    Public ReadOnly Property OutY() As Object 'Integer
        Get
            Return moOutY
        End Get
    End Property
    ''' <summary>
    ''' Default indexed property, so element(i) reads an input X offset. Indexes outside 0 to 3
    ''' return Nothing instead of throwing; for example InX(4) is Nothing.
    ''' </summary>
    Default Public ReadOnly Property InX(ByVal Index As Integer) As Object 'Integer
        Get
            If Index >= 0 And Index <= 3 Then
                Return moInX(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Property SyntaxOK() As Boolean
        Get
            Return mbSyntaxOK
        End Get
        Set(ByVal value As Boolean)
            mbSyntaxOK = value
        End Set
    End Property
    ''' <summary>
    ''' When set, Paint draws the input connection points in dark orange instead of black, for the
    ''' element types whose paint code checks this flag.
    ''' </summary>
    Public Property InpWarning() As Boolean
        Get
            Return mbInpWarn
        End Get
        Set(ByVal value As Boolean)
            mbInpWarn = value
        End Set
    End Property
    Public ReadOnly Property InY(ByVal Index As Integer) As Object 'Integer
        Get
            If Index >= 0 And Index <= 3 Then
                Return moInY(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The setter builds a new sizer helper on each assignment. ShowSizers and HideSizers do
    ''' nothing until Host has been set at least once.
    ''' </summary>
    Public Property Host() As Form
        Get
            Return moHost
        End Get
        Set(ByVal value As Form)
            moHost = value
            moSizers = New clsSizerControl(moHost)
        End Set
    End Property
    Public Property XPos() As Integer
        Get
            Return miXPos
        End Get
        Set(ByVal value As Integer)
            miXPos = value
        End Set
    End Property
    Public Property YPos() As Integer
        Get
            Return miYPos
        End Get
        Set(ByVal value As Integer)
            miYPos = value
        End Set
    End Property
    Public Property ErrorText() As String
        Get
            Return msErrText
        End Get
        Set(ByVal value As String)
            msErrText = value
        End Set
    End Property
    ''' <summary>
    ''' Selecting shows the type's edit controls and refreshes their lists. Deselecting hides them,
    ''' and only if mbDirty is set, copies the control values into the fields and saves the record
    ''' through the parent form.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return mbSelected
        End Get
        Set(ByVal value As Boolean)
            'Setting the selected property
            mbSelected = value
            ' ShowControls reads mbSelected, so it has to run after the field has been assigned
            ' above.
            If msElement = "If" Then
                ShowControls(0)
                ShowControls(1)
                ' The operator combo has no spinner or label, so its visibility simply follows the
                ' selection.
                cmbB.Visible = value
                If value Then
                    ' The loop lists are refilled on every selection, so loops added since the
                    ' block was created appear in the dropdowns.
                    FillLpsCombo(cmbA)
                    FillLpsCombo(cmbC)
                Else
                    If mbDirty Then
                        mbDirty = False
                        ' The comparison operator chosen in cmbB is stored as the program text.
                        ' SaveEdits then stores both operands, and only after that is the record
                        ' written.
                        msProgText = cmbB.Text
                        SaveEdits(0)
                        SaveEdits(1)
                        ' The parent saves by reading this control's public properties, so every
                        ' field must be updated before this call.
                        moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "Set" Then
                ShowControls(0)
                ShowControls(1)
                If value Then
                    FillLpsCombo(cmbA)
                    FillLpsCombo(cmbC)
                Else
                    If mbDirty Then
                        mbDirty = False
                        SaveEdits(0)
                        SaveEdits(1)
                        moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "PWM" Then
                ' PWM edits its period and duty directly in the two text boxes; nothing is looked
                ' up by name.
                txtA.Visible = value
                txtB.Visible = value
                ' The values are copied from the text boxes only on deselection with pending
                ' edits. Text cleared by validation is saved as an empty parameter.
                If Not value And mbDirty Then
                    mbDirty = False
                    msParam1 = txtA.Text
                    msParam2 = txtB.Text
                    moParent.SaveProgramElementToDB(Me)
                End If
            ElseIf msElement = "Limit" Then
                txtA.Visible = value
                txtB.Visible = value
                If Not value And mbDirty Then
                    mbDirty = False
                    msParam1 = txtA.Text
                    msParam2 = txtB.Text
                    moParent.SaveProgramElementToDB(Me)
                End If
            ElseIf msElement = "Total" Then
                ' Totalizer has a single editable value, its gain, in txtA.
                txtA.Visible = value
                If Not value And mbDirty Then
                    mbDirty = False
                    msParam1 = txtA.Text
                    moParent.SaveProgramElementToDB(Me)
                End If
            ElseIf msElement = "Input" Then
                ' Input has one operand, so only the first combo, spinner and label are involved.
                ShowControls(0)
                If value Then
                    FillLpsCombo(cmbA)
                Else
                    If mbDirty Then
                        mbDirty = False
                        SaveEdits(0)
                        moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "Label" Then
                txtA.Visible = value
                If value Then
                    ' The text box is reloaded from the stored text on each selection, discarding
                    ' any leftover text from an earlier edit.
                    txtA.Text = msProgText
                Else
                    If mbDirty Then
                        mbDirty = False
                        msProgText = txtA.Text
                        moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "Comment" Then
                ' The comment box stays visible at all times. Selection only switches it between
                ' editable white and read-only gray, and the read-only state makes txtA_Click
                ' forward clicks to the host form.
                If value Then
                    txtA.Text = msProgText
                    txtA.BackColor = Color.White
                    txtA.ReadOnly = False
                Else
                    txtA.BackColor = Color.Gainsboro
                    txtA.ReadOnly = True
                    If mbDirty Then
                        mbDirty = False
                        msProgText = txtA.Text
                        moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or _
                    msElement = "Mode" Or msElement = "Direction" Then
                ' Setpoint-style elements choose only a loop. There is no spinner or method, so
                ' cmbA's text alone decides moLoopID1.
                cmbA.Visible = value
                If value Then
                    ' The list is rebuilt so it shows only the loops that are free or already
                    ' owned by this element.
                    FillSPCombo(msElement, cmbA)
                Else
                    If mbDirty Then
                        mbDirty = False
                        ' If the text matches no alias name, the link becomes Nothing and the
                        ' record is saved without a loop.
                        moLoopID1 = LoopIDFromAliasName(cmbA.Text)
                        moParent.SaveProgramElementToDB(Me)
                    End If
                End If
            ElseIf msElement = "UserLp" Then
                txtA.Visible = value
                If value Then
                    FillUserLoop(txtA)
                Else
                    If mbDirty Then
                        mbDirty = False
                        ' An empty name is neither added nor renamed, and nothing is saved.
                        If txtA.Text <> "" Then
                            If moLoopID1 IsNot Nothing Then
                                'Changing an existing user loop
                                Dim oName As Object = AliasNameFromLoopID(CInt(moLoopID1))
                                ' If the linked loop is no longer in the loops table, no rename is
                                ' tried and nothing is saved.
                                If oName IsNot Nothing Then
                                    If txtA.Text <> oName Then
                                        ' When the parent refuses the rename, the box goes back to
                                        ' the current alias. The record is still saved, with the
                                        ' old name.
                                        If Not moParent.ChangeAliasName(CInt(moLoopID1), txtA.Text) Then
                                            txtA.Text = oName
                                        End If
                                        ' The save happens only when the typed name differs from
                                        ' the stored alias.
                                        moParent.SaveProgramElementToDB(Me)
                                    End If
                                End If
                            Else
                                'Adding a new user loop
                                If moParent.AddUserLpToDB(txtA.Text) Then
                                    ' The parent has just added the loop, so its ID is found by
                                    ' looking up the new alias name in the loops table.
                                    moLoopID1 = LoopIDFromAliasName(txtA.Text)
                                    moParent.SaveProgramElementToDB(Me)
                                Else
                                    ' On failure the name is cleared and the box is left editable
                                    ' so the user can type a different name. moLoopID1 stays
                                    ' Nothing, so the next save attempt goes down the add path
                                    ' again.
                                    MsgBox("Unable to add user loop " & txtA.Text & ".  The loop name may already exist in this batch or recipe.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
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
    ''' Repainting happens only when the value actually changes. Paint then draws or omits the small
    ''' black connection point markers.
    ''' </summary>
    Public Property ConnectionPointsOn() As Boolean
        Get
            Return mbPointsOn
        End Get
        Set(ByVal value As Boolean)
            ' Comparing first avoids a repaint every time the form sets the same value.
            If value <> mbPointsOn Then
                mbPointsOn = value
                If value Then
                    Me.Cursor = Cursors.UpArrow
                Else
                    Me.Cursor = Cursors.Default
                End If
                Me.Refresh()
            End If
        End Set
    End Property
    '******************** Public procedures for populating combo pulldowns ********************
    Private Sub FillLpsCombo(ByVal cmb As ComboBox)
        'Sub fills loops combo with all Loops in this Batch or Recipe for Input element
        Dim LpsTbl As DataTable
        Dim Row As DataRow

        ' BeginUpdate and EndUpdate hold back redrawing while the list is cleared and refilled.
        cmb.BeginUpdate()
        cmb.Items.Clear()
        'Add options that are not loops
        cmb.Items.Add("EFT")
        ' "EFT" has just been placed at index 0 and "Constant" goes at index 1. Loops follow from
        ' index 2, which is why ShowControls and SaveEdits treat indexes of 2 or more as a loop.
        cmb.Items.Add("Constant")
        'Get loops from the databse
        LpsTbl = moParent.GetLoopsTable
        ' With no loops table the combo still offers the two fixed entries.
        If LpsTbl IsNot Nothing Then
            For Each Row In LpsTbl.Rows
                cmb.Items.Add(Row("AliasName"))
            Next Row
        End If
        cmb.EndUpdate()
    End Sub
    ''' <summary>
    ''' Lists only the loops whose control target of this element type is unclaimed, or is claimed
    ''' by this element itself. PGain, IGain and Mode also require CheckPIDEligibility, and
    ''' Direction requires CheckDirectionEligibility. The entry for the currently linked loop is
    ''' then selected.
    ''' </summary>
    Private Sub FillSPCombo(ByVal ElementType As String, ByVal cmb As ComboBox)
        Dim LpsTbl As DataTable
        Dim Row As DataRow
        Dim LoopID As Integer
        Dim SetPtID As Integer

        ' DropDownList style stops free typing, so a setpoint-style element can only hold a listed
        ' loop name.
        cmb.DropDownStyle = ComboBoxStyle.DropDownList
        cmb.BeginUpdate()
        cmb.Items.Clear()
        'Get loops from the databse
        LpsTbl = moParent.GetLoopsTable
        If LpsTbl IsNot Nothing Then
            For Each Row In LpsTbl.Rows
                ' GetSetPtCtrlElement returns the record ID of the element already controlling
                ' this loop for the given type, or 0 when none does. For example, with this
                ' element's record ID 12, a loop claimed by 12 stays in the list and a loop
                ' claimed by 15 is left out.
                LoopID = Row("LoopID")
                'Get the Loop that is controlling 
                SetPtID = moParent.GetSetPtCtrlElement(ElementType, LoopID)
                'Is there a Setpoint AND is it this Setpoint?
                If SetPtID = 0 Or SetPtID = miRecordID Then
                    ' Plain setpoints take every free loop. Gains, mode and direction take only
                    ' loops that pass the eligibility checks.
                    If ElementType = "PGain" Or ElementType = "IGain" Or ElementType = "DGain" Or ElementType = "Mode" Or ElementType = "Direction" Then
                        If ElementType = "Direction" Then
                            ' Direction uses its own check, which adds a loop-name test on top of
                            ' the server test.
                            If CheckDirectionEligibility(Row) Then
                                'Must be PID controlled add this Loop
                                cmb.Items.Add(Row("AliasName"))
                            End If
                        Else
                            If CheckPIDEligibility(Row) Then
                                'Must be PID controlled add this loop
                                cmb.Items.Add(Row("AliasName"))
                            End If
                        End If
                    Else
                        'Add this Loop
                        cmb.Items.Add(Row("AliasName"))
                    End If
                End If
                'Is this the Setpoint being controlled?
                If moLoopID1 IsNot Nothing Then
                    'Is this the Setpoint being controlled?
                    If LoopID = moLoopID1 Then
                        'Select the item for this loop, if it was added
                        cmb.SelectedIndex = cmb.Items.IndexOf(Row("AliasName"))
                    End If
                End If
            Next Row
        End If
        ' The selection set inside the loop happens while updates are suspended, and this call
        ' lets the combo redraw with it.
        cmb.EndUpdate()
    End Sub
    ''' <summary>
    ''' Returns True only for an active loop whose EquipmentID is a positive number and matches an
    ''' equipment row whose OPCServer name has "R320TCP" at characters 5 through 11, compared
    ''' without case. Any other case returns False.
    ''' </summary>
    Private Function CheckPIDEligibility(ByVal LpRow As DataRow) As Boolean
        'Purpose of this procedure is to determine if a loop is configured as an 
        'R320TCP OPC item.  The item must be an R320TCP loop to be PID controlled
        'by the BioCommand PID loop in the R300CPU.
        'Ex - LpRow contains one item from the Loops database table
        Dim TempDt As DataTable
        Dim TmpRows() As DataRow
        Dim TempLoopID As Integer
        Dim ServerName As String

        ' Any exception, for example a missing column, is swallowed, and the function then returns
        ' Boolean's default, False.
        Try
            'Get the Equipment table from the BioFire database.  It is to be 
            'used as a lookup table for all loops.  Just to determine OPC item type
            TempDt = moParent.GetEquipementTable()
            'If this loop is not inactive, it has an equipment ID assigned 
            'and is of type R320TCP then set return value to True.
            'Note: The syntax determines that the loops in-active status is false
            'and that the EquipmentID column contains an item that "is numeric".
            'Then combines that status with the initial BioCommand element status
            'to get the final value of the expression.
            'Note: to determine if an item "is numeric" you have to use the
            'VisualBasic.Information.IsNumeric() function, because VB performs an
            'automatic type conversion when using the = or <> operator. Therefore 
            'you can not tell if the field is numeric with the normal comparision
            'operators.
            If (Not LpRow("InActive")) And IsNumeric(LpRow("EquipmentID")) Then
                'Get the EquipmentID number for the loop
                TempLoopID = CInt(LpRow("EquipmentID"))
                ' Zero or negative equipment IDs are treated as no equipment.
                If TempLoopID > 0 Then
                    'Get the equipment table row that contains the equipment id 
                    'for this Loop
                    TmpRows = TempDt.Select("EquipmentID = '" & CStr(TempLoopID) & "'")
                    ' Only the first matching equipment row is examined.
                    If TmpRows.Length > 0 Then
                        'Get the OPC server name.  If it's "R320TCP" this is the PID controlling Server
                        ServerName = CStr(TmpRows(0).Item("OPCServer"))      'Item() property is default property
                        ' Mid is 1-based, so Mid(name, 5, 7) takes seven characters starting at
                        ' the fifth. A name whose characters 5 to 11 are "r320tcp" matches after
                        ' UCase.
                        CheckPIDEligibility = UCase(Mid(ServerName, 5, 7)) = "R320TCP"
                        ' Exit Function keeps the comparison result instead of falling through to
                        ' the default False below.
                        Exit Function
                    End If
                End If
            End If
            'If I did not perform a eligibilty test and return a value in the 
            'code above then return false as a default value.
            'Failure to get over the above conditional tests, allow me to return
            'the variable a default value and return it at the end of the function
            'below.
            CheckPIDEligibility = False
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Applies the same active, equipment and server tests as CheckPIDEligibility. It also requires
    ''' the loop's LoopName to contain "PUMP" or "AGIT", ignoring case.
    ''' </summary>
    Private Function CheckDirectionEligibility(ByVal LpRow As DataRow) As Boolean
        'Purpose of this procedure is to determine if a loop is configured as an
        'R320TCP OPC item.  The item must be an R320TCP loop to be PID controlled
        'by the BioCommand PID loop in the R300CPU.
        'Ex - LpRow contains one item from the Loops database table
        Dim TempDt As DataTable
        Dim TmpRows() As DataRow
        Dim TempLoopID As Integer
        Dim ServerName As String

        Try
            'Get the Equipment table from the BioFire database.  It is to be 
            'used as a look up table for all loops.  Just to determine OPC item type
            TempDt = moParent.GetEquipementTable()
            ' InActive is negated directly, so the column must hold a value VB can convert to
            ' Boolean. A failed conversion ends in the Catch, which yields False.
            If (Not LpRow("InActive")) And IsNumeric(LpRow("EquipmentID")) Then
                'Get the EquipmentID number for the loop
                TempLoopID = CInt(LpRow("EquipmentID"))
                If TempLoopID > 0 Then
                    'Get the equipment table row that contains the equipment id 
                    'for this Loop
                    TmpRows = TempDt.Select("EquipmentID = '" & CStr(TempLoopID) & "'")
                    If TmpRows.Length > 0 Then
                        'Get the OPC server name
                        ServerName = CStr(TmpRows(0).Item("OPCServer"))      'Item() property is default property
                        ' A server that matches but a name that does not still falls through to
                        ' False.
                        If UCase(Mid(ServerName, 5, 7)) = "R320TCP" Then
                            'Test for Agit or Pump
                            Dim Name As String = LpRow("LoopName").ToString
                            ' The test is a case-insensitive substring match, so a loop named
                            ' "Main Pump 2" qualifies and one named "Feed" does not.
                            If Name.ToUpper.Contains("PUMP") Or Name.ToUpper.Contains("AGIT") Then
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
            'If I did not perform a eligibilty test and return a value in the 
            'code above then return false as a default value.
            'Failure to get over the above conditional tests, allow me to return
            'the variable a default value and return it at the end of the function
            'below.
            CheckDirectionEligibility = False
        Catch ex As Exception

        End Try
    End Function
    Public Property RecordID() As Integer
        Get
            Return miRecordID
        End Get
        Set(ByVal value As Integer)
            miRecordID = value
        End Set
    End Property
    Public Property ProgramID() As Integer
        Get
            Return miProgramID
        End Get
        Set(ByVal value As Integer)
            miProgramID = value
        End Set
    End Property
    Public Property Element() As String
        Get
            Return msElement
        End Get
        Set(ByVal value As String)
            msElement = value
        End Set
    End Property
    Public Property Active() As Boolean
        Get
            Return mbActive
        End Get
        Set(ByVal value As Boolean)
            mbActive = value
        End Set
    End Property
    Public Property LoopID1() As Object
        Get
            Return moLoopID1
        End Get
        Set(ByVal value As Object)
            moLoopID1 = value
        End Set
    End Property
    Public Property LoopID2() As Object
        Get
            Return moLoopID2
        End Get
        Set(ByVal value As Object)
            moLoopID2 = value
        End Set
    End Property
    ''' <summary>
    ''' Record IDs of up to four linked source elements, where 0 means no link. The getter returns 0
    ''' and the setter does nothing for indexes outside 0 to 3.
    ''' </summary>
    Public Property InLink(ByVal Index As Integer) As Integer
        Get
            If Index >= 0 And Index <= 3 Then
                Return miInLink(Index)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            If Index >= 0 And Index <= 3 Then
                miInLink(Index) = value
            End If
        End Set
    End Property
    Public Property Param1() As String
        Get
            Return msParam1
        End Get
        Set(ByVal value As String)
            msParam1 = value
        End Set
    End Property
    Public Property Param2() As String
        Get
            Return msParam2
        End Get
        Set(ByVal value As String)
            msParam2 = value
        End Set
    End Property
    Public Property Comment() As String
        Get
            Return msComment
        End Get
        Set(ByVal value As String)
            msComment = value
        End Set
    End Property
    Public Property ProgramText() As String
        Get
            Return msProgText
        End Get
        Set(ByVal value As String)
            msProgText = value
        End Set
    End Property
    Public Property ElemValue() As Single
        Get
            Return mfValue
        End Get
        Set(ByVal value As Single)
            mfValue = value
        End Set
    End Property
    ''' <summary>
    ''' mbSizersOn changes only when a sizer helper exists, so SizersOn stays False until Host has
    ''' been assigned.
    ''' </summary>
    Public Sub ShowSizers()
        If Not moSizers Is Nothing Then
            mbSizersOn = True
            ' The sizer helper is passed this control so it can position its handles around it.
            moSizers.ShowSizersNoMove(Me)
        End If
    End Sub
    Public Sub HideSizers()
        If Not moSizers Is Nothing Then
            mbSizersOn = False
            moSizers.HideSizers()
        End If
    End Sub
    Public ReadOnly Property SizersOn() As Boolean
        Get
            Return mbSizersOn
        End Get
    End Property

    ''' <summary>
    ''' Creates an element from its type name only. Setup runs in image-only mode, so no loop lists
    ''' are filled and the edit controls stay hidden.
    ''' </summary>
    Public Sub New(ByVal Element As String, ByVal Parent As frmProgram)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        moParent = Parent
        msElement = Element
        ' ImageOnly = True skips every lookup through the parent and the filling of the edit
        ' fields.
        SetupProgElement(True)
        ' Layout can fire TextChanged handlers that set mbDirty. Clearing it here means a freshly
        ' created element is not saved on its first deselection unless the user edits it.
        mbDirty = False
        ' All four input links start at 0, meaning nothing is connected.
        For Count As Integer = 0 To 3
            miInLink(Count) = 0
        Next
    End Sub

    ''' <summary>
    ''' Loads every field from a stored program record, then runs full setup, which fills the combos
    ''' and edit fields from those values.
    ''' </summary>
    Public Sub New(ByVal ProgObj As DbSetup.Program, ByVal Parent As frmProgram)
        'Constructor initializes all variables from an input DB element object.
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        moParent = Parent
        ' Convert.ToInt32 accepts the boxed numeric or string forms the record may hold.
        miProgramID = Convert.ToInt32(ProgObj.ProgramID)
        miRecordID = Convert.ToInt32(ProgObj.RecordID)
        msViewName = ProgObj.ProgramViewName
        msElement = ProgObj.Element
        mbActive = ProgObj.Active
        '
        If IsNumeric(ProgObj.LoopID1) Then
            ' Non-numeric loop IDs, such as empty values, become Nothing. The rest of the class
            ' treats Nothing as no linked loop.
            moLoopID1 = ProgObj.LoopID1
        Else
            moLoopID1 = Nothing
        End If
        If IsNumeric(ProgObj.LoopID2) Then
            moLoopID2 = ProgObj.LoopID2
        Else
            moLoopID2 = Nothing
        End If
        '
        If IsNumeric(ProgObj.Input1) Then
            ' Non-numeric input references become 0, the same no-link value the first constructor
            ' uses.
            miInLink(0) = CInt(ProgObj.Input1)
        Else
            miInLink(0) = 0
        End If
        If IsNumeric(ProgObj.Input2) Then
            miInLink(1) = CInt(ProgObj.Input2)
        Else
            miInLink(1) = 0
        End If
        If IsNumeric(ProgObj.Input3) Then
            miInLink(2) = CInt(ProgObj.Input3)
        Else
            miInLink(2) = 0
        End If
        If IsNumeric(ProgObj.Input4) Then
            miInLink(3) = CInt(ProgObj.Input4)
        Else
            miInLink(3) = 0
        End If
        '
        msParam1 = ProgObj.Param1
        msParam2 = ProgObj.Param2
        ' A non-numeric stored value leaves mfValue at its initial 0.
        If IsNumeric(ProgObj.Value) Then
            mfValue = CSng(ProgObj.Value)
        End If
        msComment = ProgObj.Comments
        msProgText = ProgObj.ProgramText
        miXPos = ProgObj.X1
        miYPos = ProgObj.Y1
        ' Full setup needs msParam1, msParam2, msProgText and the loop IDs already assigned, which
        ' is why this call comes last.
        SetupProgElement(False)
        ' Filling the edit controls during setup raised TextChanged and set mbDirty. Clearing it
        ' keeps a just-loaded element from counting as edited.
        mbDirty = False
    End Sub

    ''' <summary>
    ''' Sets the control size and the connection point offsets for each element type, and places its
    ''' edit controls. Unless ImageOnly is set, it also fills the lists and loads the stored values
    ''' into the controls. With ImageOnly set, the edit controls are hidden and the spinner labels
    ''' blanked.
    ''' </summary>
    Private Sub SetupProgElement(Optional ByVal ImageOnly As Boolean = False)
        '**************************************************************
        'This procedure draws the image in the control and sets up the
        'global input and output x,y connection point offsets.
        '**************************************************************
        For Count As Integer = 0 To 3
            ' Clearing every point first means a type only sets the points it has, and the rest
            ' stay Nothing.
            moInX(Count) = Nothing
            moInY(Count) = Nothing
        Next
        moOutX = Nothing
        moOutY = Nothing
        ' Unknown types fall to Case Else and get an 80 by 50 box with no connection points.
        Select Case msElement
            Case "Input"
                ' The combo must be filled before FillEditFields below, because that method looks
                ' for the stored alias among the combo items.
                If Not ImageOnly Then
                    FillLpsCombo(cmbA)
                End If
                Me.Width = 100
                ' The height is 54, so the output point at Y 27 is exactly half way down the right
                ' edge.
                Me.Height = 50 + 4
                moOutX = 100
                moOutY = 27
                cmbA.Left = 10
                cmbA.Top = 17
                'Set up spinner variables to image
                lblA.Top = 18
                ' The label sits right of the combo and shows the method suffix, with the spinner
                ' just right of it.
                lblA.Left = 60
                lblA.Visible = True
                spinA.Top = 17
                spinA.Left = 75
                ' FillEditFields loads the stored operand into cmbA, lblA and spinA.
                If Not ImageOnly Then
                    FillEditFields(0)
                Else
                    ' Image-only mode hides the edit controls; Paint draws the block without them.
                    spinA.Visible = False
                    cmbA.Visible = False
                    lblA.Text = ""
                End If
            ' These types take one input on the left and have no output. The loop combo is filled
            ' and the stored loop selected only in full mode.
            Case "SetPt", "PGain", "IGain", "Mode", "Direction"
                If Not ImageOnly Then
                    'Fill setpoint drop lists
                    FillSPCombo(msElement, cmbA)
                Else
                    cmbA.Visible = False
                End If
                Me.Width = 100
                Me.Height = 50 + 4
                ' An X of -1 puts the input marker, drawn at X + 2, one pixel inside the left
                ' border.
                moInX(0) = -1
                moInY(0) = 27
                cmbA.Left = 12
                cmbA.Width = 77
                cmbA.Top = 16
            ' A user loop is named in a text box instead of a combo, because the name may be new.
            Case "UserLp"
                Me.Width = 100
                Me.Height = 50 + 4
                moInX(0) = -1
                moInY(0) = 27
                txtA.Left = 12
                txtA.Top = 16
                txtA.Width = 77
                If Not ImageOnly Then
                    FillUserLoop(txtA)
                End If
            ' AND is 48 by 40, with inputs at a quarter and three quarters of the height and the
            ' output at the middle.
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
                ' OR and XOR use X 1 because their concave back places the marker, drawn at X - 1,
                ' at the very left edge.
                moInX(0) = 1
                moInY(0) = 10
                moInX(1) = 1
                moInY(1) = 30
                moOutX = 48
                moOutY = 20
            ' XOR is 6 pixels wider than OR to make room for its second back arc.
            Case "Xor"
                Me.Width = 54
                Me.Height = 40
                moInX(0) = 1
                moInY(0) = 10
                moInX(1) = 1
                moInY(1) = 30
                moOutX = 54
                moOutY = 20
            ' NOT has one input and one output, both at mid height.
            Case "Not"
                Me.Width = 50
                Me.Height = 40
                moInX(0) = -1
                moInY(0) = 20
                moOutX = 50
                moOutY = 20
            ' If has two operand rows: cmbA on top, with the operator combo cmbB and cmbC below.
            ' Each operand has its own label and spinner. The block has an output but no input.
            Case "If"
                If Not ImageOnly Then
                    'Initial fill of loop drop lists
                    FillLpsCombo(cmbA)
                    FillLpsCombo(cmbC)
                End If
                ' The output point sits at half the 72 pixel height.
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
                ' cmbB is placed at the left of the lower row, left of cmbC.
                cmbB.Left = 2
                cmbB.Top = 40
                cmbC.Left = 37
                cmbC.Top = 40
                lblB.Top = 41
                lblB.Left = 87
                lblB.Visible = True
                spinB.Top = 40
                spinB.Left = 102
                ' The four operators are added only in full mode. Each full setup call adds them
                ' again without clearing the list.
                If Not ImageOnly Then
                    'Fille operator selector drop list
                    cmbB.Items.Add(">")
                    cmbB.Items.Add(">=")
                    cmbB.Items.Add("<")
                    cmbB.Items.Add("<=")
                    Dim x As Integer
                    For x = 0 To cmbB.Items.Count - 1
                        ' The stored operator is selected by exact text match. If nothing matches,
                        ' cmbB is left without a selection.
                        If cmbB.Items(x) = msProgText Then
                            cmbB.SelectedIndex = x
                            Exit For
                        End If
                    Next
                    'Fill field determining controls
                    FillEditFields(0)
                    ' The second operand is loaded from moLoopID2 and msParam2.
                    FillEditFields(1)
                Else
                    'Make invisible for the image
                    spinA.Visible = False
                    ' All If edit controls are hidden for the image, and both labels blanked.
                    spinB.Visible = False
                    cmbA.Visible = False
                    cmbC.Visible = False
                    cmbB.Visible = False
                    lblA.Text = ""
                    lblB.Text = ""
                End If
            ' Time profile has one trigger input and one output, both at mid height.
            Case "TimePro"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                moInX(0) = -1
                moInY(0) = 36
            ' The four inputs are spaced 18 pixels apart at Y 9, 27, 45 and 63, level with the X1
            ' to X4 captions Paint draws.
            Case "VB"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                moInX(0) = -1
                moInY(0) = 9
                moInX(1) = -1
                moInY(1) = 27
                moInX(2) = -1
                moInY(2) = 45
                moInX(3) = -1
                moInY(3) = 63
            ' PWM has an output but no inputs; its period and duty come from the two text boxes.
            Case "PWM"
                Me.Width = 100
                Me.Height = 72
                moOutX = 100
                moOutY = 36
                txtA.Left = 36
                txtA.Top = 24
                txtB.Left = 36
                txtB.Top = 46
                If Not ImageOnly Then
                    'Fill values on component
                    If IsNumeric(msParam1) Then
                        ' A numeric stored period is shown as it is.
                        txtA.Text = msParam1
                    Else
                        ' A missing or non-numeric period defaults to 10. The field is updated
                        ' too, so a later save stores the default.
                        txtA.Text = CStr(10)
                        msParam1 = CStr(10)
                    End If
                    If IsNumeric(msParam2) Then
                        txtB.Text = msParam2
                    Else
                        txtB.Text = CStr(0)
                        msParam2 = CStr(0)
                    End If
                End If
            ' Set uses the same two-operand layout as If but has one input on the left. cmbA holds
            ' the True value and cmbC the False value.
            Case "Set"
                If Not ImageOnly Then
                    'Initial fill of loop drop lists
                    FillLpsCombo(cmbA)
                    FillLpsCombo(cmbC)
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
                'Invisible item for the else
                cmbB.Visible = False
                ' The False row sits 24 pixels below the True row.
                cmbC.Left = 36
                cmbC.Top = 42
                lblB.Top = 43
                lblB.Left = 86
                lblB.Visible = True
                spinB.Top = 42
                spinB.Left = 101
                If Not ImageOnly Then
                    'Fill values on component
                    'Fill field determining controls
                    FillEditFields(0)
                    FillEditFields(1)
                Else
                    cmbA.Visible = False
                    cmbC.Visible = False
                    spinA.Visible = False
                    spinB.Visible = False
                    cmbB.Visible = False
                    lblA.Text = ""
                    lblB.Text = ""
                End If
            ' Limit defaults to a high value of 100 and a low value of 0 when the stored values
            ' are not numeric.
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
                If Not ImageOnly Then
                    'Fill values on component
                    If IsNumeric(msParam1) Then
                        txtA.Text = msParam1
                    Else
                        txtA.Text = CStr(100)
                        msParam1 = CStr(100)
                    End If
                    If IsNumeric(msParam2) Then
                        txtB.Text = msParam2
                    Else
                        txtB.Text = CStr(0)
                        msParam2 = CStr(0)
                    End If
                End If
            ' Totalizer has two inputs, In and Clr, at a third and two thirds of its height. Its
            ' gain defaults to 0.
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
                If Not ImageOnly Then
                    'Fill the value box
                    If IsNumeric(msParam1) Then
                        txtA.Text = msParam1
                    Else
                        txtA.Text = CStr(0)
                        msParam1 = CStr(0)
                    End If
                End If
            ' The four arithmetic types share one trapezoid shape. The inputs are at Y 12 and 38
            ' and the output at the 25 pixel middle.
            Case "Add", "Sub", "Mult", "Div"
                Me.Width = 40
                Me.Height = 50
                moInX(0) = -1
                moInY(0) = 12 'Longest distance from element with two inputs
                moInX(1) = -1
                moInY(1) = 38
                moOutX = 40
                moOutY = 25
            ' The single-input functions are a 48 by 39 box with the input and output at Y 19.
            Case "Abs", "Inv", "Exp", "Sqrt", "Log"
                Me.Width = 48
                Me.Height = 39
                moInX(0) = -1
                moInY(0) = 19
                moOutX = 48
                moOutY = 19
            ' A label has no connection points; its text comes from msProgText.
            Case "Label"
                Me.Width = 88
                Me.Height = 24
                txtA.Left = 10
                txtA.Top = 3
                txtA.Width = 67
                If Not ImageOnly Then
                    txtA.Text = msProgText
                End If
            ' The comment box is shown even when unselected, gray and read-only; only the Selected
            ' setter makes it editable.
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
                If Not ImageOnly Then
                    txtA.Text = msProgText
                End If
            ' Unknown element types only get a default size here, and Paint's Case Else draws a
            ' plain box.
            Case Else
                Me.Width = 80
                Me.Height = 50
        End Select

    End Sub

    ''' <summary>
    ''' Draws each element type with a 2 pixel black pen and a gainsboro fill. When unselected, it
    ''' paints imitation edit boxes in place of the hidden real controls. Connection point markers
    ''' are 3 by 4 pixel rectangles, drawn when ConnectionPointsOn is set and in orange when
    ''' InpWarning is set.
    ''' </summary>
    Private Sub ProgControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Redefine the paint event to draw the images of the progrm elements 
        'appropriately.

        Dim Rect As Rectangle
        Dim mPen As Pen
        Dim mBrush As SolidBrush
        Dim mFont As Font
        Dim Path As GraphicsPath
        Dim Str As String

        Rect = New Rectangle
        mFont = Nothing
        mPen = Nothing
        mBrush = Nothing
        Path = Nothing

        ' All shapes are drawn relative to the client rectangle, whose origin is (0, 0).
        Rect = Me.ClientRectangle
        mPen = New Pen(Color.Black, 2)
        mBrush = New SolidBrush(Color.Gainsboro)

        Select Case msElement
            ' Input is a filled ellipse titled "Input", with its operand drawn inside.
            Case "Input"
                e.Graphics.FillEllipse(mBrush, Rect.Left, Rect.Top, Rect.Width - 1, Rect.Height - 1)
                e.Graphics.DrawEllipse(mPen, Rect.Left, Rect.Top, Rect.Width - 1, Rect.Height - 1)
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Input", mFont, Brushes.Black, Rect.Left + 34, Rect.Top + 2)
                'Draw combos after element so the combo box does not dry over the
                'figure
                If Not mbSelected Then
                    mPen.Width = 1
                    'Left input combobox
                    e.Graphics.FillRectangle(Brushes.PowderBlue, cmbA.Left + 1, cmbA.Top + 1, cmbA.Width + 28, cmbA.Height - 1)
                    ' The imitation box is 29 pixels wider than the combo, so it also covers the
                    ' label and spinner area.
                    e.Graphics.DrawRectangle(mPen, cmbA.Left, cmbA.Top, cmbA.Width + 29, cmbA.Height)
                    ' The operand text and method suffix are drawn as one string, for example
                    ' "Loop1" plus ".S" gives "Loop1.S".
                    e.Graphics.DrawString(cmbA.Text + lblA.Text, mFont, Brushes.Black, cmbA.Left, cmbA.Top + 2)
                    'Draw connection points if flag is set
                    If mbPointsOn Then e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                Else
                    'Draw boxes for the spinner buttons
                    'Left input spinner - vertical distance is determined by label width
                    Dim cmb As ComboBox
                    ' While selected, the real controls are on top. Only two lines are drawn,
                    ' above and below the label, to join the combo to the spinner visually.
                    If lblA.Visible Then
                        cmb = cmbA
                        ' The lines span exactly the label's width, starting at the combo's right
                        ' edge.
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top, cmb.Left + cmb.Width + lblA.Width, cmb.Top)
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top + cmb.Height - 1, cmb.Left + cmb.Width + lblA.Width, cmb.Top + cmb.Height - 1)
                        cmb = Nothing
                    End If
                End If
            ' Setpoint-style elements are ellipses whose color shows their state: green "On" when
            ' active with good syntax and no error text, dark orange "Err" when active otherwise,
            ' and red "Off" when inactive.
            Case "SetPt", "UserLp", "PGain", "IGain", "Mode", "Direction"
                'Draw a format window for letting the user know what category
                'a comment belongs to
                'Draw FillRectangle - Background color distinguishes CPU control
                'enabled BioCommand setpoint command state
                mBrush.Dispose()
                ' The default gainsboro brush was disposed just above, and a status color brush
                ' replaces it.
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' Error text must be exactly empty for the "On" state. Any message turns an active
                ' element orange.
                If mbActive Then
                    If mbSyntaxOK And msErrText = "" Then
                        mBrush = New SolidBrush(Color.ForestGreen)
                        Str = "On"
                    Else
                        mBrush = New SolidBrush(Color.DarkOrange)
                        Str = "Err"
                    End If
                Else
                    mBrush = New SolidBrush(Color.Red)
                    Str = "Off"
                End If
                ' The ellipse is one pixel smaller than the client area so the 2 pixel border is
                ' not clipped at the right and bottom.
                e.Graphics.FillEllipse(mBrush, Rect.Left, Rect.Top, Rect.Width - 1, Rect.Height - 1)
                e.Graphics.DrawEllipse(mPen, Rect.Left, Rect.Top, Rect.Width - 1, Rect.Height - 1)
                e.Graphics.DrawString(msElement, mFont, Brushes.White, Rect.Left + 32, Rect.Top + 1)
                ' The status word sits 17 pixels above the bottom, below the combo.
                e.Graphics.DrawString(Str, mFont, Brushes.White, Rect.Left + 40, Rect.Top + Rect.Height - 17)
                'Draw combos after element so the combo box does not dry over the
                'figure
                If Not mbSelected Then
                    mPen.Width = 1
                    ' The combo types draw cmbA's text, and UserLp draws txtA's text, on a light
                    ' yellow box.
                    If msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or _
                    msElement = "Mode" Or msElement = "Direction" Then
                        'Draw a filled rectangle first
                        e.Graphics.FillRectangle(Brushes.LemonChiffon, cmbA.Left + 1, cmbA.Top + 1, cmbA.Width - 2, cmbA.Height - 1)
                        'Draw border after filled rectangle so that the border is
                        'drawn above the rectangle
                        e.Graphics.DrawRectangle(mPen, cmbA.Left, cmbA.Top, cmbA.Width - 1, cmbA.Height)
                        'Draw text on top of filled rectangle and border
                        e.Graphics.DrawString(cmbA.Text, mFont, Brushes.Black, cmbA.Left + 4, cmbA.Top + 2)
                    Else
                        'Draw a filled rectangle first
                        e.Graphics.FillRectangle(Brushes.LemonChiffon, txtA.Left + 1, txtA.Top + 1, txtA.Width - 2, txtA.Height - 1)
                        'Draw border after filled rectangle so that the border is
                        'drawn above the rectangle
                        e.Graphics.DrawRectangle(mPen, txtA.Left, txtA.Top, txtA.Width - 1, txtA.Height)
                        'Draw text on top of filled rectangle and border
                        e.Graphics.DrawString(txtA.Text, mFont, Brushes.Black, txtA.Left + 4, txtA.Top + 2)
                    End If
                    ' The warning color takes priority over the normal black marker, and only one
                    ' of the two is drawn.
                    If mbInpWarn Then
                        e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    ElseIf mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                End If
            Case "And"
                ' The AND body is a straight back and top and bottom lines joined by a half circle
                ' as tall as the control. At 48 by 40, the top line ends at X 28 and the arc,
                ' boxed from X 8 and 39 pixels wide, sweeps 180 degrees from the top to the bottom
                ' and reaches X 47.
                Path = New GraphicsPath
                'Top horizontal
                Path.AddLine(Rect.Left + 1, Rect.Top + 1, Rect.Left + Rect.Width - (Rect.Height \ 2), Rect.Top + 1)
                'Right semicircle
                Path.AddArc(Rect.Left + Rect.Width - Rect.Height, Rect.Top, Rect.Height - 1, Rect.Height - 1, -90, 180)
                'Bottom horizontal
                Path.AddLine(Rect.Left + Rect.Width - (Rect.Height \ 2) + 1, Rect.Top + Rect.Height - 1, Rect.Left + 1, Rect.Top + Rect.Height - 1)
                'Back vertical
                Path.AddLine(Rect.Left + 1, Rect.Top + Rect.Height - 1, Rect.Left + 1, Rect.Top + 1)
                ' The path is filled first so the border drawn next lies on top of the fill.
                e.Graphics.FillPath(mBrush, Path)
                e.Graphics.DrawPath(mPen, Path)
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The caption is centered vertically by moving up 7 pixels from the middle.
                e.Graphics.DrawString("AND", mFont, Brushes.Black, Rect.Left + 10, Rect.Top + (Rect.Height \ 2) - 7)
                ' The output marker starts at OutX - 4 so all 3 pixels of its width fall inside
                ' the control.
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) + 2, moInY(1) - 2, 3, 4)
                End If
                ' Both warning markers are drawn over the black ones when both flags are set.
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) + 2, moInY(1) - 2, 3, 4)
                End If
            ' The OR body is two Bézier curves meeting at the right-hand point, closed by a
            ' concave arc of a circle three heights across. At height 40 that circle's center is
            ' at (-56, 19) with radius 60. Sweeping from 18.1 to -18.1 degrees, the arc runs from
            ' about Y 37.6 to Y 0.4 and bulges to X 4.
            Case "Or"
                ' The Bézier control points at thirds of the width shape the curved top and bottom
                ' toward the output point.
                Path = New GraphicsPath
                'Top curve
                Path.AddBezier(Rect.Left + 1, Rect.Top + 1, _
                                Rect.Left + (Rect.Width \ 3), Rect.Top + (Rect.Height \ 12), _
                                Rect.Left + (Rect.Width * 2 \ 3), Rect.Top + (Rect.Height * 3 \ 16), _
                                Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2) - 1)
                'Bottom Curve
                Path.AddBezier(Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2), _
                                Rect.Left + (Rect.Width * 2 \ 3), Rect.Top + (Rect.Height * 13 \ 16), _
                                Rect.Left + (Rect.Width \ 3), Rect.Top + (Rect.Height * 11 \ 12), _
                                Rect.Left + 1, Rect.Top + Rect.Height - 1)
                'Front arc
                Path.AddArc(Rect.Left - (Rect.Height * 3) + 4, Rect.Top - Rect.Height - 1, Rect.Height * 3, Rect.Height * 3, 18.1F, -36.2F)
                ' The arc closes the figure back to the start of the first curve, so the fill
                ' covers just the OR body.
                e.Graphics.FillPath(mBrush, Path)
                e.Graphics.DrawPath(mPen, Path)
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("OR", mFont, Brushes.Black, Rect.Left + 12, Rect.Top + (Rect.Height \ 2) - 7)
                ' For the concave back the input markers are drawn at InX - 1, which is X 0.
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If
            ' XOR is the OR body moved 6 pixels right behind a 6 pixel straight lead-in, plus a
            ' second back arc drawn separately.
            Case "Xor"
                Path = New GraphicsPath
                'Top curve
                Path.AddLine(Rect.Left + 1, Rect.Top + 1, _
                                Rect.Left + 7, Rect.Top + 1)
                'Top curve
                Path.AddBezier(Rect.Left + 7, Rect.Top + 1, _
                                Rect.Left + ((Rect.Width - 6) \ 3) + 6, Rect.Top + (Rect.Height \ 12), _
                                Rect.Left + ((Rect.Width - 6) * 2 \ 3) + 6, Rect.Top + (Rect.Height * 3 \ 16), _
                                Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2) - 1)
                'Bottom Curve
                Path.AddBezier(Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2), _
                                Rect.Left + ((Rect.Width - 6) * 2 \ 3) + 6, Rect.Top + (Rect.Height * 13 \ 16), _
                                Rect.Left + ((Rect.Width - 6) \ 3) + 6, Rect.Top + (Rect.Height * 11 \ 12), _
                                Rect.Left + 7, Rect.Top + Rect.Height - 2)
                'Bottom horizontal
                Path.AddLine(Rect.Left + 7, Rect.Top + Rect.Height - 1, Rect.Left + 1, Rect.Top + Rect.Height - 1)
                'Rear arc
                Path.AddArc(Rect.Left - (Rect.Height * 3) + 4, Rect.Top - Rect.Height - 1, Rect.Height * 3, Rect.Height * 3, 18.1F, -36.2F)
                ' Only the inner shape is filled. The extra arc, 6 pixels further right than the
                ' closing arc, is drawn next as an outline alone.
                e.Graphics.FillPath(mBrush, Path)
                e.Graphics.DrawPath(mPen, Path)
                'Front arc
                e.Graphics.DrawArc(mPen, Rect.Left - (Rect.Height * 3) + 10, Rect.Top - Rect.Height - 1, Rect.Height * 3, Rect.Height * 3, 18, -36)
                ' The caption uses the same font and X offset as OR.
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("XOR", mFont, Brushes.Black, Rect.Left + 12, Rect.Top + (Rect.Height \ 2) - 7)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If
                If mbInpWarn Then
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) - 1, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(1) - 1, moInY(1) - 2, 3, 4)
                End If
            ' NOT is a triangle whose tip is 7 pixels short of the right edge, followed by a small
            ' bubble.
            Case "Not"
                Path = New GraphicsPath
                'Vertical
                Path.AddLine(Rect.Left + 1, Rect.Top + 1, Rect.Left + Rect.Width - 7, Rect.Top + (Rect.Height \ 2))
                ' The second side returns from the tip to the bottom-left corner, and the next
                ' line closes the vertical back.
                Path.AddLine(Rect.Left + Rect.Width - 7, Rect.Top + (Rect.Height \ 2), Rect.Left + 1, Rect.Top + Rect.Height - 1)
                Path.AddLine(Rect.Left + 1, Rect.Top + Rect.Height - 1, Rect.Left + 1, Rect.Top + 1)
                e.Graphics.FillPath(mBrush, Path)
                e.Graphics.DrawPath(mPen, Path)
                ' The 6 pixel filled bubble sits just right of the tip. Its 7 pixel outline starts
                ' one pixel further left, so it overlaps the tip.
                e.Graphics.FillEllipse(mBrush, Rect.Left + Rect.Width - 7, Rect.Top + (Rect.Height \ 2) - 3, 6, 6)
                e.Graphics.DrawEllipse(mPen, Rect.Left + Rect.Width - 8, Rect.Top + (Rect.Height \ 2) - 4, 7, 7)
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("NOT", mFont, Brushes.Black, Rect.Left + 4, Rect.Top + (Rect.Height \ 2) - 6)
                ' NOT draws only its input marker; the output marker is not drawn for this type.
                If mbPointsOn Then e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                If mbInpWarn Then e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
            ' The arithmetic block is a trapezoid whose right side is 16 pixels tall, centered on
            ' the output. At height 50 it runs from Y 17 to Y 33.
            Case "Add", "Sub", "Mult", "Div"
                Path = New GraphicsPath
                ' The first edge slopes from the top-left corner to 8 pixels above the middle of
                ' the right side.
                Path.AddLine(Rect.Left + 1, Rect.Top + 1, Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2) - 8)
                Path.AddLine(Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2) - 8, Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2) + 8)
                Path.AddLine(Rect.Left + Rect.Width - 1, Rect.Top + (Rect.Height \ 2) + 8, Rect.Left + 1, Rect.Top + Rect.Height - 1)
                Path.AddLine(Rect.Left + 1, Rect.Top + Rect.Height - 1, Rect.Left + 1, Rect.Top + 1)
                e.Graphics.FillPath(mBrush, Path)
                e.Graphics.DrawPath(mPen, Path)
                'Draw the inscription
                mFont = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The type name itself is the caption, for example "Mult".
                e.Graphics.DrawString(msElement, mFont, Brushes.Black, Rect.Left + 8, Rect.Top + (Rect.Height \ 2) - 8)
                ' Each operation draws small signs next to the two inputs, at Y 12 and Y 38,
                ' matching the input offsets.
                If msElement = "Add" Then
                    'Draw horizontal
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 12, Rect.Left + 12, Rect.Top + 12)
                    'Draw vertical
                    e.Graphics.DrawLine(mPen, Rect.Left + 9, Rect.Top + 9, Rect.Left + 9, Rect.Top + 15)
                    'Draw horizontal
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 38, Rect.Left + 12, Rect.Top + 38)
                    'Draw vertical
                    e.Graphics.DrawLine(mPen, Rect.Left + 9, Rect.Top + 35, Rect.Left + 9, Rect.Top + 41)
                ElseIf msElement = "Sub" Then
                    'Draw plus and minus signs for subtract
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 12, Rect.Left + 12, Rect.Top + 12)
                    ' Subtraction shows a plus at the first input and only a minus at the second.
                    e.Graphics.DrawLine(mPen, Rect.Left + 9, Rect.Top + 9, Rect.Left + 9, Rect.Top + 15)
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 38, Rect.Left + 12, Rect.Top + 38)
                ElseIf msElement = "Mult" Then
                    'Draw Xxxxx for multiply
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 9, Rect.Left + 12, Rect.Top + 15)
                    ' Multiplication draws a small X next to each input.
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 15, Rect.Left + 12, Rect.Top + 9)
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 35, Rect.Left + 12, Rect.Top + 41)
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 41, Rect.Left + 12, Rect.Top + 35)
                ElseIf msElement = "Div" Then
                    'Draw X and division sign for divide
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 9, Rect.Left + 12, Rect.Top + 15)
                    ' Division draws an X at the first input and a division sign at the second: a
                    ' bar at Y 38 with dots at Y 35 and Y 41.
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 15, Rect.Left + 12, Rect.Top + 9)
                    e.Graphics.DrawLine(mPen, Rect.Left + 6, Rect.Top + 38, Rect.Left + 12, Rect.Top + 38)
                    e.Graphics.DrawLine(mPen, Rect.Left + 8, Rect.Top + 35, Rect.Left + 10, Rect.Top + 35)
                    e.Graphics.DrawLine(mPen, Rect.Left + 8, Rect.Top + 41, Rect.Left + 10, Rect.Top + 41)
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
            ' These single-input functions share a plain box. The caption shown for "Inv" is
            ' "Recip" and for "Log" is "Ln".
            Case "Abs", "Inv", "Exp", "Log", "Sqrt"
                ' The outline is drawn before the fill here. The fill rectangle starts one pixel
                ' inside, so it covers only the inner half of the 2 pixel border.
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                If msElement = "Abs" Then
                    mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Abs", mFont, Brushes.Black, Rect.Left + 10, Rect.Top + (Rect.Height \ 2) - 5)
                ElseIf msElement = "Inv" Then
                    mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Recip", mFont, Brushes.Black, Rect.Left + 8, Rect.Top + (Rect.Height \ 2) - 5)
                ElseIf msElement = "Exp" Then
                    mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Exp", mFont, Brushes.Black, Rect.Left + 10, Rect.Top + (Rect.Height \ 2) - 5)
                ElseIf msElement = "Log" Then
                    mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Ln", mFont, Brushes.Black, Rect.Left + 12, Rect.Top + (Rect.Height \ 2) - 5)
                ElseIf msElement = "Sqrt" Then
                    mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString("Sqrt", mFont, Brushes.Black, Rect.Left + 10, Rect.Top + (Rect.Height \ 2) - 5)
                End If
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If
                If mbInpWarn Then e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
            ' If shows its large "If" caption and the operator text in every state. The operand
            ' boxes are imitated only when unselected.
            Case "If"
                'Draw If square, same for normal and design mode
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The caption's top is aligned with the first operand combo.
                e.Graphics.DrawString("If", mFont, Brushes.Black, Rect.Left + 8, cmbA.Top)
                ' The operator text is drawn on the shape, so it stays readable while the real
                ' cmbB is hidden.
                e.Graphics.DrawString(cmbB.Text, mFont, Brushes.Black, cmbB.Left + 8, cmbB.Top + 2)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                'Draw combos after element so the combo box does not dry over the
                'figure
                If Not mbSelected Then
                    ' A 1 pixel pen is used for the thin borders of the imitation input boxes.
                    mPen.Width = 1

                    'Left input combobox
                    e.Graphics.FillRectangle(Brushes.PowderBlue, cmbA.Left + 1, cmbA.Top + 1, cmbA.Width + 28, cmbA.Height - 1)
                    ' The border is one pixel wider than the fill so it frames the fill exactly.
                    e.Graphics.DrawRectangle(mPen, cmbA.Left, cmbA.Top, cmbA.Width + 29, cmbA.Height)
                    'Rightt input combobox
                    e.Graphics.FillRectangle(Brushes.PowderBlue, cmbC.Left + 1, cmbC.Top + 1, cmbC.Width + 28, cmbC.Height - 1)
                    e.Graphics.DrawRectangle(mPen, cmbC.Left, cmbC.Top, cmbC.Width + 29, cmbC.Height)

                    ' Each operand is drawn with its method suffix, as in Input.
                    e.Graphics.DrawString(cmbA.Text + lblA.Text, mFont, Brushes.Black, cmbA.Left + 2, cmbA.Top + 2)
                    e.Graphics.DrawString(cmbC.Text + lblB.Text, mFont, Brushes.Black, cmbC.Left + 2, cmbC.Top + 2)
                    'Draw connection points if flag is set
                    If mbPointsOn Then e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                Else
                    'If selected draw over the bottom of the combo boxes so the user 
                    'doesn't think they can see it

                    Dim cmb As ComboBox
                    ' While selected, each operand row that shows a label gets the same joining
                    ' lines as Input.
                    If lblA.Visible Then
                        cmb = cmbA
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top, cmb.Left + cmb.Width + lblA.Width, cmb.Top)
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top + cmb.Height - 1, cmb.Left + cmb.Width + lblA.Width, cmb.Top + cmb.Height - 1)
                        cmb = Nothing
                    End If
                    If lblB.Visible Then
                        cmb = cmbC
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top, cmb.Left + cmb.Width + lblB.Width, cmb.Top)
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top + cmb.Height - 1, cmb.Left + cmb.Width + lblB.Width, cmb.Top + cmb.Height - 1)
                        cmb = Nothing
                    End If
                End If
            ' Set draws "Set" with "True:" and "False:" captions left of its two operand rows,
            ' aligned to the combos' tops.
            Case "Set"
                'Draw Set Box, same for normal and design mode
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Set", mFont, Brushes.Black, Rect.Left + 20, Rect.Top + 2)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The captions take their Y from the combos, so they follow the positions set in
                ' SetupProgElement.
                e.Graphics.DrawString("True:", mFont, Brushes.Black, Rect.Left + 2, cmbA.Top + 2)
                e.Graphics.DrawString("False:", mFont, Brushes.Black, Rect.Left + 2, cmbC.Top + 2)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                'Draw combos after element so the combo box does not dry over the
                'figure
                If Not mbSelected Then
                    mPen.Width = 1

                    'Left input combobox
                    e.Graphics.FillRectangle(Brushes.PowderBlue, cmbA.Left + 1, cmbA.Top + 1, cmbA.Width + 26, cmbA.Height - 1)
                    ' Set's imitation boxes are 27 pixels wider than the combos, 2 less than in
                    ' If, because its controls sit one pixel further left.
                    e.Graphics.DrawRectangle(mPen, cmbA.Left, cmbA.Top, cmbA.Width + 27, cmbA.Height)
                    'Rightt input combobox
                    e.Graphics.FillRectangle(Brushes.PowderBlue, cmbC.Left + 1, cmbC.Top + 1, cmbC.Width + 26, cmbC.Height - 1)
                    e.Graphics.DrawRectangle(mPen, cmbC.Left, cmbC.Top, cmbC.Width + 27, cmbC.Height)

                    ' The operand texts with their suffixes fill the imitation boxes.
                    e.Graphics.DrawString(cmbA.Text + lblA.Text, mFont, Brushes.Black, cmbA.Left + 1, cmbA.Top + 2)
                    e.Graphics.DrawString(cmbC.Text + lblB.Text, mFont, Brushes.Black, cmbC.Left + 1, cmbC.Top + 2)
                    'Draw connection points if flag is set
                    If mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                    If mbInpWarn Then e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                Else
                    'If selected draw over the bottom of the combo boxes so the user 
                    'doesn't think they can see it

                    Dim cmb As ComboBox
                    If lblA.Visible Then
                        cmb = cmbA
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top, cmb.Left + cmb.Width + lblA.Width, cmb.Top)
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top + cmb.Height - 1, cmb.Left + cmb.Width + lblA.Width, cmb.Top + cmb.Height - 1)
                        cmb = Nothing
                    End If
                    If lblB.Visible Then
                        cmb = cmbC
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top, cmb.Left + cmb.Width + lblB.Width, cmb.Top)
                        e.Graphics.DrawLine(Pens.CornflowerBlue, cmb.Left + cmb.Width, cmb.Top + cmb.Height - 1, cmb.Left + cmb.Width + lblB.Width, cmb.Top + cmb.Height - 1)
                        cmb = Nothing
                    End If
                End If
            ' PWM shows "Per." and "Duty" with "(min)" units, aligned to the two text boxes.
            Case "PWM"
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("PWM Wave", mFont, Brushes.Black, Rect.Left + 4, Rect.Top + 4)
                mFont.Dispose()
                mFont = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The unit captions sit 10 pixels below the top of each text box, under the "Per."
                ' and "Duty" captions.
                e.Graphics.DrawString("(min)", mFont, Brushes.Black, Rect.Left + 6, txtA.Top + 10)
                e.Graphics.DrawString("(min)", mFont, Brushes.Black, Rect.Left + 6, txtB.Top + 10)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Per.", mFont, Brushes.Black, Rect.Left + 4, txtA.Top)
                e.Graphics.DrawString("Duty", mFont, Brushes.Black, Rect.Left + 4, txtB.Top)

                ' Unselected PWM draws imitation value boxes. Its connection point is drawn only
                ' in this state.
                If Not mbSelected Then
                    mPen.Width = 1
                    'Draw a filled rectangle first
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtA.Left + 1, txtA.Top + 1, txtA.Width - 2, txtA.Height - 1)
                    'Draw border after filled rectangl so that the border is
                    'drawn above the rectangle
                    e.Graphics.DrawRectangle(mPen, txtA.Left, txtA.Top, txtA.Width - 1, txtA.Height)
                    'Draw a filled rectangle first
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtB.Left + 1, txtB.Top + 1, txtB.Width - 2, txtB.Height - 1)
                    'Draw border after filled rectangl so that the border is
                    'drawn above the rectangle
                    e.Graphics.DrawRectangle(mPen, txtB.Left, txtB.Top, txtB.Width - 1, txtB.Height)
                    'Draw text on top of filled rectangle and border
                    e.Graphics.DrawString(txtA.Text, mFont, Brushes.Black, txtA.Left + 4, txtA.Top + 2)
                    ' The values come from the hidden text boxes, so the drawing shows exactly
                    ' what will be saved.
                    e.Graphics.DrawString(txtB.Text, mFont, Brushes.Black, txtB.Left + 4, txtB.Top + 2)
                    'Draw connection points if flag is set
                    If mbPointsOn Then e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                End If
            ' The function block draws four input captions, X1 to X4, an output caption F, and a
            ' small code-like panel. It has no edit controls.
            Case "VB"
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Function", mFont, Brushes.Black, Rect.Left + 24, Rect.Top + 4)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The captions are 18 pixels apart, matching the input offsets 9, 27, 45 and 63.
                e.Graphics.DrawString("X1", mFont, Brushes.Black, Rect.Left + 4, Rect.Top + 2)
                e.Graphics.DrawString("X2", mFont, Brushes.Black, Rect.Left + 4, Rect.Top + 20)
                e.Graphics.DrawString("X3", mFont, Brushes.Black, Rect.Left + 4, Rect.Top + 38)
                e.Graphics.DrawString("X4", mFont, Brushes.Black, Rect.Left + 4, Rect.Top + 56)
                e.Graphics.DrawString("F", mFont, Brushes.Black, Rect.Left + Rect.Width - 12, Rect.Top + 29)
                mPen.Width = 1
                ' The panel is a 60 by 40 box, filled after its border is drawn.
                e.Graphics.DrawRectangle(mPen, Rect.Left + 24, Rect.Top + 24, 60, 40)
                e.Graphics.FillRectangle(Brushes.PowderBlue, Rect.Left + 25, Rect.Top + 25, 59, 39)
                mFont.Dispose()
                mFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Sub", mFont, Brushes.Black, Rect.Left + 28, Rect.Top + 28)
                e.Graphics.DrawString("End", mFont, Brushes.Black, Rect.Left + 28, Rect.Top + 48)
                e.Graphics.DrawLine(mPen, Rect.Left + 30, Rect.Top + 40, Rect.Left + 50, Rect.Top + 40)
                e.Graphics.DrawLine(mPen, Rect.Left + 30, Rect.Top + 46, Rect.Left + 50, Rect.Top + 46)
                ' All four inputs and the output have markers. This type draws no warning markers.
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(1) + 2, moInY(1) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(2) + 2, moInY(2) - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(3) + 2, moInY(3) - 2, 3, 4)
                End If
            ' Time profile draws a trigger caption and a small panel showing a flat line followed
            ' by a ramp.
            Case "TimePro"
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Time Profile", mFont, Brushes.Black, Rect.Left + 10, Rect.Top + 6)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Trg", mFont, Brushes.Black, Rect.Left + 2, Rect.Top + (Rect.Height \ 2) - 7)
                mPen.Width = 1
                'Draw the profile window with a ramp
                e.Graphics.DrawRectangle(mPen, Rect.Left + 24, Rect.Top + 24, 60, 40)
                e.Graphics.FillRectangle(Brushes.PowderBlue, Rect.Left + 25, Rect.Top + 25, 59, 39)
                ' The flat segment runs along Y 60 to X 43, and the ramp then rises to (80, 30).
                e.Graphics.DrawLine(mPen, Rect.Left + 32, Rect.Top + 60, Rect.Left + 43, Rect.Top + 60)
                e.Graphics.DrawLine(mPen, Rect.Left + 43, Rect.Top + 60, Rect.Left + 80, Rect.Top + 30)
                If mbPointsOn Then
                    e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                    e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If
            ' Limit labels its high value box "High" and its low value box "Low".
            Case "Limit"
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Limit", mFont, Brushes.Black, Rect.Left + 16, Rect.Top + 4)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The captions are 4 pixels below each text box's top.
                e.Graphics.DrawString("High", mFont, Brushes.Black, Rect.Left + 4, txtA.Top + 4)
                e.Graphics.DrawString("Low", mFont, Brushes.Black, Rect.Left + 4, txtB.Top + 4)

                ' Markers and imitation boxes are drawn only while unselected, when the real text
                ' boxes are hidden.
                If Not mbSelected Then
                    mPen.Width = 1
                    'Draw a filled rectangle first
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtA.Left + 1, txtA.Top + 1, txtA.Width - 2, txtA.Height - 1)
                    'Draw border after filled rectangle so that the border is
                    'drawn above the rectangle
                    e.Graphics.DrawRectangle(mPen, txtA.Left, txtA.Top, txtA.Width - 1, txtA.Height - 1)
                    'Draw a filled rectangle first
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtB.Left + 1, txtB.Top + 1, txtB.Width - 2, txtB.Height - 1)
                    'Draw border after filled rectangle so that the border is
                    'drawn above the rectangle
                    e.Graphics.DrawRectangle(mPen, txtB.Left, txtB.Top, txtB.Width - 1, txtB.Height - 1)
                    'Draw text on top of filled rectangle and border
                    e.Graphics.DrawString(txtA.Text, mFont, Brushes.Black, txtA.Left + 4, txtA.Top + 2)
                    e.Graphics.DrawString(txtB.Text, mFont, Brushes.Black, txtB.Left + 4, txtB.Top + 2)
                    'Draw connection points if flag is set
                    If mbPointsOn Then
                        e.Graphics.FillRectangle(Brushes.Black, moOutX - 4, moOutY - 2, 3, 4)
                        e.Graphics.FillRectangle(Brushes.Black, moInX(0) + 2, moInY(0) - 2, 3, 4)
                    End If
                    ' The warning marker is drawn after the black one so it shows on top.
                    If mbInpWarn Then e.Graphics.FillRectangle(Brushes.DarkOrange, moInX(0) + 2, moInY(0) - 2, 3, 4)
                End If
            ' Totalizer labels its two inputs "In" and "Clr" and puts "Gain / min" above its
            ' single value box.
            Case "Total"
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Totalizer", mFont, Brushes.Black, Rect.Left + 8, Rect.Top + 2)
                mFont.Dispose()
                mFont = New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)
                ' The captions at Y 17 and Y 42 sit level with the inputs at Y 24 and Y 48.
                e.Graphics.DrawString("In", mFont, Brushes.Black, Rect.Left + 6, Rect.Top + 17)
                e.Graphics.DrawString("Clr", mFont, Brushes.Black, Rect.Left + 6, Rect.Top + 42)
                ' The gain caption is placed 14 pixels above the text box.
                e.Graphics.DrawString("Gain / min", mFont, Brushes.Black, Rect.Left + 32, txtA.Top - 14)

                ' As with Limit, the value box is imitated only when the real one is hidden.
                If Not mbSelected Then
                    mPen.Width = 1
                    'Draw a filled rectangle first
                    e.Graphics.FillRectangle(Brushes.PowderBlue, txtA.Left + 1, txtA.Top + 1, txtA.Width - 2, txtA.Height - 2)
                    'Draw border after filled rectangl so that the border is
                    'drawn above the rectangle
                    e.Graphics.DrawRectangle(mPen, txtA.Left, txtA.Top, txtA.Width - 1, txtA.Height - 1)
                    'Draw text on top of filled rectangle and border
                    e.Graphics.DrawString(txtA.Text, mFont, Brushes.Black, txtA.Left + 4, txtA.Top + 2)
                    'Draw connection points if flag is set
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
            ' A label is an octagon made by cutting 8 pixel corners from the client rectangle. Its
            ' text is drawn only when unselected, because the real text box covers it while
            ' selected.
            Case "Label"
                Path = New GraphicsPath
                ' The path starts 8 pixels in from the top-left corner and goes clockwise around
                ' the eight sides.
                Path.AddLine(Rect.Left + 8, Rect.Top + 1, Rect.Left + Rect.Width - 9, Rect.Top + 1)
                Path.AddLine(Rect.Left + Rect.Width - 9, Rect.Top + 1, Rect.Left + Rect.Width - 1, Rect.Top + 9)
                Path.AddLine(Rect.Left + Rect.Width - 1, Rect.Top + 9, Rect.Left + Rect.Width - 1, Rect.Top + Rect.Height - 9)
                Path.AddLine(Rect.Left + Rect.Width - 1, Rect.Top + Rect.Height - 9, Rect.Left + Rect.Width - 9, Rect.Top + Rect.Height - 1)
                Path.AddLine(Rect.Left + Rect.Width - 9, Rect.Top + Rect.Height - 1, Rect.Left + 8, Rect.Top + Rect.Height - 1)
                Path.AddLine(Rect.Left + 8, Rect.Top + Rect.Height - 1, Rect.Left + 1, Rect.Top + Rect.Height - 8)
                Path.AddLine(Rect.Left + 1, Rect.Top + Rect.Height - 8, Rect.Left + 1, Rect.Top + 8)
                Path.AddLine(Rect.Left + 1, Rect.Top + 8, Rect.Left + 8, Rect.Top + 1)
                e.Graphics.FillPath(mBrush, Path)
                e.Graphics.DrawPath(mPen, Path)
                ' The text comes from msProgText, which is updated on deselection, so edits appear
                ' once the label is deselected.
                If Not Selected Then
                    mFont = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                    e.Graphics.DrawString(msProgText, mFont, Brushes.Black, Rect.Left + 8, Rect.Top + (Rect.Height \ 2) - 8)
                End If
            ' Only the frame and title are drawn here; the comment text itself is the
            ' always-visible txtA.
            Case "Comment"
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 2, Rect.Height - 2)
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                mFont = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                e.Graphics.DrawString("Comment Box", mFont, Brushes.Black, Rect.Left + 10, Rect.Top + 2)
            ' The fallback box is drawn with its fill first and border second.
            Case Else
                e.Graphics.FillRectangle(mBrush, Rect.Left + 2, Rect.Top + 2, Rect.Width - 4, Rect.Height - 4)
                e.Graphics.DrawRectangle(mPen, Rect.Left + 1, Rect.Top + 1, Rect.Width - 3, Rect.Height - 3)
        End Select
        ' mFont can still be Nothing for types that draw no text, such as Case Else, hence the
        ' guard.
        If Not mFont Is Nothing Then mFont.Dispose()
        If Not Path Is Nothing Then Path.Dispose()
        mPen.Dispose()
        mBrush.Dispose()
    End Sub


    ''' <summary>
    ''' The combo widens to 90 pixels while open so long loop names are readable.
    ''' </summary>
    Private Sub cmbA_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.DropDown
        cmbA.Width = 90
    End Sub

    ''' <summary>
    ''' Closing restores the width set for the type: 77 for setpoint-style elements, 50, the
    ''' designer width, for the others.
    ''' </summary>
    Private Sub cmbA_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.DropDownClosed
        If msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or _
                msElement = "Mode" Or msElement = "Direction" Then
            cmbA.Width = 77
        Else
            cmbA.Width = 50
            ' For operand combos, focus moves to the spinner, and cmbChg tells the next
            ' TextChanged to accept the picked item without numeric validation.
            spinA.Focus()
            cmbChg = True
        End If
    End Sub

    ''' <summary>
    ''' An arrow cursor over the combo shows that it can be clicked. The SizeAll cursor is restored
    ''' on leaving, to show that the block can be dragged.
    ''' </summary>
    Private Sub cmbA_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.MouseEnter
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' The block's SizeAll cursor is set again here.
    ''' </summary>
    Private Sub cmbA_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.MouseLeave
        Me.Cursor = Cursors.SizeAll
    End Sub

    ''' <summary>
    ''' The operator combo switches cursors the same way as the operand combos.
    ''' </summary>
    Private Sub cmbB_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbB.MouseEnter
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The second operand combo widens while open, like cmbA.
    ''' </summary>
    Private Sub cmbC_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.DropDown
        cmbC.Width = 90
    End Sub

    ''' <summary>
    ''' Closing restores the 50 pixel width, moves focus to spinB and marks the change as a list
    ''' pick.
    ''' </summary>
    Private Sub cmbC_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.DropDownClosed
        cmbC.Width = 50
        spinB.Focus()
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

    ''' <summary>
    ''' Any text change marks the element dirty. For operand combos, a list pick only refreshes the
    ''' spinner display. Typed text must be a number: a lone "-" becomes "-0", and anything
    ''' non-numeric is rejected with a message and cleared.
    ''' </summary>
    Private Sub cmbA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.TextChanged
        miIndexA = cmbA.SelectedIndex
        mbDirty = True
        ' Setpoint-style combos are drop-down lists, so they need neither validation nor spinner
        ' handling.
        If msElement = "SetPt" Or msElement = "PGain" Or msElement = "IGain" Or _
                msElement = "Mode" Or msElement = "Direction" Then
        Else
            ' After a list pick, miIndexA keeps the picked index. ShowControls then shows the
            ' spinner only for loop entries, at index 2 or more. Mono raises TextChanged for a pick
            ' before DropDownClosed, while the list is still dropped down.
            If cmbChg Or cmbA.DroppedDown Then
                'If this is before cmbA.Text is changed it writes to the display
                ShowControls(0)
                cmbChg = False
            Else
                ' Typing "-" alone becomes "-0" with the caret after it, so the text stays numeric
                ' while the user keeps typing.
                If cmbA.Text = "-" Then
                    'Insert the numeric 0 after the minus sign if only the negative
                    'sign was entered
                    cmbA.Text = "-0"
                    'Select the reference after the minus sign
                    cmbA.SelectionStart = 2
                    cmbA.SelectionLength = 0
                End If
                ' Cleared text passes this check, so setting the text to "" does not show the
                ' message again.
                If Not IsThisNumeric(cmbA.Text) And cmbA.Text <> "" Then
                    'Show error message and clear text to select another item from
                    'the list
                    MsgBox("Select an item from the list or enter a numeric constant.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                    cmbA.Text = ""
                Else
                    'If this is before cmbA.Text is changed it writes to the display
                    miIndexA = -1
                    ' Numeric or empty text counts as a typed constant, so the index is forced to
                    ' -1 and the spinner is hidden.
                    ShowControls(0)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mono raises no TextChanged when an item of a DropDownList combo is picked, so the pick of a
    ''' setpoint-style loop marks the element dirty here.
    ''' </summary>
    Private Sub cmbA_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbA.SelectedIndexChanged
        If cmbA.DropDownStyle = ComboBoxStyle.DropDownList Then mbDirty = True
    End Sub
    ''' <summary>
    ''' Rejects any string containing a comma before using IsNumeric, which would accept a grouped
    ''' value such as "1,000". For example, "1,000" gives False and "12.5" gives True.
    ''' </summary>
    Private Function IsThisNumeric(ByVal Value As String) As Boolean
        'Note String containing a comma is not really a numeric type 
        'IsNumeric below will return true because it formats the data
        If InStr(Value, ",") Then
            ' InStr returns the comma's 1-based position, and any non-zero position counts as True
            ' here.
            Return False
        Else
            ' Only comma-free strings reach IsNumeric.
            Return IsNumeric(Value)
        End If
    End Function
    ''' <summary>
    ''' The same handling as cmbA_TextChanged, for the second operand. Empty text also takes the
    ''' refresh path, so clearing cmbC never shows the message.
    ''' </summary>
    Private Sub cmbC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbC.TextChanged
        mbDirty = True
        miIndexC = cmbC.SelectedIndex
        ' When the flag is set it is cleared after one use, so only the text change that follows a
        ' pick skips validation.
        If cmbChg Or cmbC.DroppedDown Or cmbC.Text = "" Then
            'If this is before cmbC.Text is changed it writes to the display
            ShowControls(1)
            cmbChg = False
        Else
            ' The lone minus sign becomes "-0" here as well.
            If cmbC.Text = "-" Then
                'Insert the numeric 0 after the minus sign if only the negative
                'sign was entered
                cmbC.Text = "-0"
                'Select the reference after the minus sign
                cmbC.SelectionStart = 2
                cmbC.SelectionLength = 0
            End If
            ' Rejected text is cleared, and that change comes back through the empty-text branch
            ' above.
            If Not IsThisNumeric(cmbC.Text) And cmbC.Text <> "" Then
                'Show error message and clear text to select another item from
                'the list
                MsgBox("Select an item from the list or enter a numeric constant.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                cmbC.Text = ""
            Else
                'If this is before cmbC.Text is changed it writes to the display
                miIndexC = -1
                ShowControls(1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The spinner's designer range is -1 to 3, one step beyond each end of the 0 to 2 range it
    ''' cycles through. Stepping up from 2 gives 3, which wraps to 0; stepping down from 0 gives -1,
    ''' which wraps to 2. ShowControls then turns the value into the suffix.
    ''' </summary>
    Private Sub spinA_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spinA.ValueChanged
        ' The flag is already set when this event comes from the wrap assignments below or from
        ' FillEditFields.
        If mbSpinFlag Then Exit Sub
        mbDirty = True
        mbSpinFlag = True
        'Cycle through the values 0,1,2 so increment and decrement behavior is
        'the same
        '0 = no spinnner
        '1 = .S (setpoint)
        '2 = .O (output)
        If spinA.Value >= 3 Then
            ' A value of 3 or more wraps to 0, the ".P" state.
            spinA.Value = 0
        ElseIf spinA.Value < 0 Then
            ' A negative value wraps to 2, the ".O" state.
            spinA.Value = 2
        End If
        ShowControls(0)
        mbSpinFlag = False
    End Sub
    ''' <summary>
    ''' The same cycling as spinA_ValueChanged, for the second operand.
    ''' </summary>
    Private Sub spinB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spinB.ValueChanged
        If mbSpinFlag Then Exit Sub
        mbDirty = True
        mbSpinFlag = True
        'Cycle through the values 0,1,2 so increment and decrement behavior is
        'the same
        '0 = no spinnner
        '1 = .S (setpoint)
        '2 = .O (output)
        If spinB.Value >= 3 Then
            spinB.Value = 0
        ElseIf spinB.Value < 0 Then
            spinB.Value = 2
        End If
        ShowControls(1)
        mbSpinFlag = False
    End Sub
    ''' <summary>
    ''' Sets the visibility of one operand's combo, label and spinner for the current selection
    ''' state and index, then repaints. Index 0 is cmbA with lblA and spinA; index 1 is cmbC with
    ''' lblB and spinB.
    ''' </summary>
    Private Sub ShowControls(ByVal Index As Integer)
        'Show spinner state
        If Index = 0 Then
            ' When unselected, every operand control is hidden and Paint draws the imitation
            ' instead.
            If Not mbSelected Then
                spinA.Visible = False
                lblA.Visible = False
                cmbA.Visible = False
            Else
                cmbA.Visible = True
                ' Indexes below 2, that is EFT, Constant or typed text, take no method suffix, so
                ' the label is blanked and the spinner hidden.
                If miIndexA < 2 Then
                    lblA.Text = ""
                    spinA.Visible = False
                Else
                    ' Spinner value 1 shows ".S", 2 shows ".O", and anything else shows ".P".
                    ' SaveEdits later turns these into "SP", "Output" and "PV".
                    If spinA.Value = 1 Then
                        lblA.Text = ".S"
                    ElseIf spinA.Value = 2 Then
                        lblA.Text = ".O"
                    Else
                        lblA.Text = ".P"
                    End If
                    lblA.Visible = True
                    spinA.Visible = True
                End If
            End If
        ElseIf Index = 1 Then
            ' The second operand follows the same rules as the first.
            If Not mbSelected Then
                spinB.Visible = False
                lblB.Visible = False
                cmbC.Visible = False
            Else
                cmbC.Visible = True
                ' The same index threshold applies to the second combo.
                If miIndexC < 2 Then
                    lblB.Text = ""
                    spinB.Visible = False
                Else
                    If spinB.Value = 1 Then
                        lblB.Text = ".S"
                    ElseIf spinB.Value = 2 Then
                        lblB.Text = ".O"
                    Else
                        lblB.Text = ".P"
                    End If
                    lblB.Visible = True
                    spinB.Visible = True
                End If
            End If
        End If
        ' Refresh repaints at once, so the imitation boxes or the joining lines match the new
        ' visibility.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Loads one stored operand into its combo, label and spinner. With a linked loop, the loop's
    ''' alias is shown and the stored method is turned into a suffix and spinner value. Without one,
    ''' the stored parameter is shown only if it is numeric or "EFT". For example, parameter "5.5"
    ''' with no loop shows "5.5" with no suffix.
    ''' </summary>
    Private Sub FillEditFields(ByVal Index As Integer)
        'First value Index = 0
        'Second value Index = 1
        '
        Dim sAlias As String = ""
        Dim sMethod As String
        Dim iIndex As Integer
        Dim oID As Object
        Dim oDT As DataTable
        Dim oRow() As DataRow
        '
        'STEP1: Get Loop ID value
        oID = Nothing
        ' Index 0 reads moLoopID1 and msParam1; any other index reads moLoopID2 and msParam2.
        If Index = 0 Then
            oID = moLoopID1
            sMethod = msParam1
        Else
            oID = moLoopID2
            sMethod = msParam2
        End If
        ' The alias stays empty if the loops table is missing or no row has the ID.
        If Not oID Is Nothing Then
            'STEP2: Final Loop AliasName 
            oDT = moParent.GetLoopsTable
            If Not oDT Is Nothing Then
                ' The ID goes through CInt, so an ID stored as Object or string ends up as plain
                ' digits in the filter.
                oRow = oDT.Select("LoopID = '" & CStr(CInt(oID)) & "'")
                If oRow.Length > 0 Then
                    sAlias = oRow(0)("AliasName")
                End If
            End If
            '
            'STEP3: Parse the method string for spinner index and value param
            If sMethod = "Output" Then
                ' "Output" maps to spinner value 2 and "SP" to 1. Anything else, including "PV",
                ' maps to 0 and ".P", so saved values round-trip through SaveEdits.
                sMethod = ".O"
                iIndex = 2
            ElseIf sMethod = "SP" Then
                sMethod = ".S"
                iIndex = 1
            Else
                sMethod = ".P"
                iIndex = 0
            End If
        Else
            ' With no linked loop the spinner is set to 0 and the suffix left empty.
            iIndex = 0
            sAlias = sMethod 'Could be an EFT or constant
            sMethod = ""
            ' Text such as "Constant" or a stale name is dropped, so the combo opens empty instead
            ' of showing something that is neither a number nor "EFT".
            If Not IsNumeric(sAlias) And sAlias <> "EFT" Then
                sAlias = ""
            End If
        End If
        'STEP4: Fill the edit fields
        cmbChg = True
        ' Both guards are raised, so the assignments below neither trigger validation messages nor
        ' count as spinner edits.
        mbSpinFlag = True
        ' The alias is looked up among the items so a matching entry is selected by index. This
        ' keeps SelectedIndex consistent with the 2-or-more-means-loop rule.
        Dim Found As Boolean = False
        If Index = 0 Then
            For Count As Integer = 0 To cmbA.Items.Count - 1
                If cmbA.Items(Count) = sAlias Then
                    cmbA.SelectedIndex = Count
                    Found = True
                    Exit For
                End If
            Next
            ' A constant, or an alias not in the list, is placed as plain text.
            If Not Found Then cmbA.Text = sAlias
            lblA.Text = sMethod
            ' The spinner value is set while mbSpinFlag is raised, so its handler exits without
            ' wrapping or setting mbDirty.
            spinA.Value = iIndex
        Else
            For Count As Integer = 0 To cmbC.Items.Count - 1
                If cmbC.Items(Count) = sAlias Then
                    cmbC.SelectedIndex = Count
                    Found = True
                    Exit For
                End If
            Next
            If Not Found Then cmbC.Text = sAlias
            lblB.Text = sMethod
            spinB.Value = iIndex
        End If
        mbSpinFlag = False
        cmbChg = False
    End Sub
    ''' <summary>
    ''' Copies one operand from its controls back into the loop ID and parameter fields. It must run
    ''' before the parent saves the record.
    ''' </summary>
    Private Sub SaveEdits(ByVal Index As Integer)
        'First value Index = 0
        'Second value Index = 1
        If Index = 0 Then
            ' An index of 2 or more means a loop was picked: its ID is found by alias and the
            ' suffix is stored as "SP", "Output" or "PV".
            If miIndexA > 1 Then
                'A loop has been selected so lookup Loop ID and save method
                moLoopID1 = LoopIDFromAliasName(cmbA.Text)
                ' Any suffix other than ".S" or ".O", including an empty one, is saved as "PV".
                If lblA.Text = ".S" Then
                    msParam1 = "SP"
                ElseIf lblA.Text = ".O" Then
                    msParam1 = "Output"
                Else
                    msParam1 = "PV"
                End If
            ElseIf cmbA.Text = "Constant" Then
                ' Picking "Constant" stores the constant 0 and changes the visible text to "0".
                cmbA.Text = "0"
                msParam1 = "0"
                moLoopID1 = Nothing
            Else
                ' Typed numbers, "EFT" and empty text are stored as they are, with no loop link.
                msParam1 = cmbA.Text
                moLoopID1 = Nothing
            End If
        Else
            ' The second operand is saved into moLoopID2 and msParam2 by the same rules.
            If miIndexC > 1 Then
                'A loop has been selectted so lookup lop id and save method
                moLoopID2 = LoopIDFromAliasName(cmbC.Text)
                If lblB.Text = ".S" Then
                    msParam2 = "SP"
                ElseIf lblB.Text = ".O" Then
                    msParam2 = "Output"
                Else
                    msParam2 = "PV"
                End If
            ElseIf cmbC.Text = "Constant" Then
                cmbC.Text = "0"
                msParam2 = "0"
                moLoopID2 = Nothing
            Else
                msParam2 = cmbC.Text
                moLoopID2 = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the LoopID of the first row whose AliasName equals the name, or Nothing when there
    ''' is no loops table or no match.
    ''' </summary>
    Private Function LoopIDFromAliasName(ByVal Name As String) As Object
        Dim oDT As DataTable
        Dim oDR As DataRow()
        '
        oDT = moParent.GetLoopsTable()
        If oDT IsNot Nothing Then
            ' Single quotes are doubled for the DataTable filter syntax, so a name like Tank'A is
            ' matched as 'Tank''A' instead of breaking the expression.
            oDR = oDT.Select("AliasName = '" & Replace(Name, "'", "''") & "'")
            If oDR.Length > 0 Then
                Return oDR(0)("LoopID")
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Does the reverse lookup, returning the first matching AliasName, or Nothing.
    ''' </summary>
    Private Function AliasNameFromLoopID(ByVal ID As Integer) As Object
        Dim oDT As DataTable
        Dim oDR As DataRow()
        '
        oDT = moParent.GetLoopsTable()
        If oDT IsNot Nothing Then
            ' The ID is an Integer, so the filter compares it as an unquoted number.
            oDR = oDT.Select("LoopID = " & CStr(ID))
            If oDR.Length > 0 Then
                Return oDR(0)("AliasName")
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The operator is copied into msProgText only when an If element is deselected, so this flag
    ''' is all that is needed here.
    ''' </summary>
    Private Sub cmbB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbB.TextChanged
        mbDirty = True
    End Sub
    ''' <summary>
    ''' While the comment box is read-only, that is unselected, a click on its text is passed to the
    ''' host form as a press and release. The user can then select or drag the block by clicking its
    ''' text.
    ''' </summary>
    Private Sub txtA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.Click
        If msElement = "Comment" And txtA.ReadOnly Then
            'This allows the form to handle the unlocked element moue events
            RaiseEvent ChildMouseDown(Me, e)
            ' The release is raised right after the press, so the host sees a complete click.
            RaiseEvent ChildMouseUp(Me, e)
        End If

    End Sub
    ''' <summary>
    ''' For Limit, leaving the high box with both values numeric and the high not above the low
    ''' clears the high box, shows a message and puts focus back. For example, high 50 with low 50
    ''' is rejected.
    ''' </summary>
    Private Sub txtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.LostFocus
        'Do something if user changes this value
        If msElement = "Limit" Then
            'Allow a user to clear a value
            If IsThisNumeric(txtA.Text) And IsThisNumeric(txtB.Text) Then
                'Limit can not be high if second is greater than the first
                If CSng(txtA.Text) <= CSng(txtB.Text) Then
                    ' The text is cleared before the message box so the bad value is gone while
                    ' the dialog is open.
                    txtA.Text = ""
                    MsgBox("The high limit must be greater than the low limit.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                    txtA.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Every change marks the element dirty. Label, Comment and UserLp accept any text, while every
    ''' other type accepts only numbers or empty text.
    ''' </summary>
    Private Sub txtA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtA.TextChanged
        mbDirty = True
        'If msElement = Label, then allow any text
        If msElement = "Label" Or msElement = "Comment" Then
            'Do nothing but let the control pass all characters
        ElseIf msElement <> "UserLp" Then
            'If not numeric and not blank clear text and display messge
            If Not IsThisNumeric(txtA.Text) And txtA.Text <> "" Then
                'Let the user change the value from numeric to nan numeric
                'but display the message box
                MsgBox("This value must be a numeric constant.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                ' Clearing the text raises this handler again with empty text, which passes, so
                ' the message appears once.
                txtA.Text = ""
            End If
        Else
            'Do nothing, Allow the user to place anything in this textbox
        End If
    End Sub
    ''' <summary>
    ''' The same high-above-low check as txtA_LostFocus, run when the low box loses focus, clearing
    ''' the low value instead.
    ''' </summary>
    Private Sub txtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtB.LostFocus
        'Do something if user changes this value
        If msElement = "Limit" Then
            If IsThisNumeric(txtA.Text) And IsThisNumeric(txtB.Text) Then
                ' A non-numeric or empty value on either side skips the comparison.
                If CSng(txtA.Text) <= CSng(txtB.Text) Then
                    txtB.Text = ""
                    MsgBox("The high limit must be greater than the low limit.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
                    txtB.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' txtB always takes numbers, since it is used only by the PWM duty and the Limit low value.
    ''' </summary>
    Private Sub txtB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtB.TextChanged
        mbDirty = True
        If Not IsThisNumeric(txtB.Text) And txtB.Text <> "" Then
            'Let the user change the value from numeric to nan numeric
            'but display the message box
            MsgBox("This value must be a numeric constant.", MsgBoxStyle.OkOnly, "BioCommand Program Editor")
            txtB.Text = ""
        Else
        End If
    End Sub
    ''' <summary>
    ''' Shows the linked user loop's alias in the text box, or empty text when there is no link or
    ''' no matching row. It sets the box's read-only state from the parent's mode.
    ''' </summary>
    Private Sub FillUserLoop(ByVal txt As TextBox)
        Dim oDT As DataTable
        Dim oDR As DataRow()
        ' A new user loop has no ID yet, so its box starts empty and stays editable.
        If moLoopID1 IsNot Nothing Then
            oDT = moParent.GetLoopsTable
            If oDT Is Nothing Then
                txt.Text = ""
            Else
                ' The lookup uses the same quoted-ID filter as FillEditFields.
                oDR = oDT.Select("LoopID = '" & CStr(CInt(moLoopID1)) & "'")
                If oDR.Length > 0 Then
                    txt.Text = oDR(0)("AliasName")
                    ' The box follows the parent's read-only mode, then the batch rule on the next
                    ' line can force it read-only.
                    txt.ReadOnly = moParent.ReadOnlyMode
                    'Allow tagging in the batch editing mode
                    If moParent.DBType = "Batch" And moParent.GetBioCommandType = GlobalVar.Type.GeneralOperationsFlag Then txt.ReadOnly = True
                Else
                    txt.Text = ""
                End If
            End If
        Else
            txt.Text = ""
        End If
    End Sub
End Class
