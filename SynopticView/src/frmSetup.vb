''' <summary>
''' Element properties dialog of the synoptic view: loop, parameter, colour, display format and
''' display range. Cancel stays True unless OK closes it with valid numbers.
''' </summary>
Public Class frmSetup

    Private moErrLog As NbsEventLogger.NBSEventLogger
    Private mbCancel As Boolean = True

    Public Sub New(ByVal ErrLog As NbsEventLogger.NBSEventLogger)
        InitializeComponent()
        moErrLog = ErrLog
        lblLoop.Text = LangStrings.strLoop
        lblColor.Text = LangStrings.strColor
        lblFormat.Text = LangStrings.strFormat
        lblMax.Text = LangStrings.strMax
        lblMin.Text = LangStrings.strMin
        optPV.Text = LangStrings.strPV
        optSP.Text = LangStrings.strSP
        optOU.Text = LangStrings.strOU
        cmbLoop.Items.Add(LangStrings.strNone)
        cmbLoop.SelectedIndex = 0
    End Sub

    Public ReadOnly Property Cancel() As Boolean
        Get
            Return mbCancel
        End Get
    End Property

    Public Sub AddLoopsItem(ByVal LoopName As String)
        cmbLoop.Items.Add(LoopName)
    End Sub

    ''' <summary>
    ''' A loop not in the list shows as "none".
    ''' </summary>
    Public Property LoopName() As String
        Get
            Return cmbLoop.Text
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing AndAlso cmbLoop.Items.Contains(Value) Then cmbLoop.SelectedItem = Value Else cmbLoop.SelectedIndex = 0
        End Set
    End Property

    ''' <summary>
    ''' PV, SP or OU, as the elements compare it.
    ''' </summary>
    Public Property Param() As String
        Get
            If optSP.Checked Then Return "SP"
            If optOU.Checked Then Return "OU"
            Return "PV"
        End Get
        Set(ByVal Value As String)
            optSP.Checked = (Value = "SP")
            optOU.Checked = (Value = "OU")
            optPV.Checked = Not (optSP.Checked Or optOU.Checked)
        End Set
    End Property

    ''' <summary>
    ''' Colours are kept by name; a colour not yet listed is added to the list.
    ''' </summary>
    Public Property Color() As System.Drawing.Color
        Get
            Return System.Drawing.Color.FromName(cmbColor.Text)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not cmbColor.Items.Contains(Value.Name) Then cmbColor.Items.Add(Value.Name)
            cmbColor.SelectedItem = Value.Name
        End Set
    End Property

    Public Property Format() As String
        Get
            Return cmbFormat.Text
        End Get
        Set(ByVal Value As String)
            cmbFormat.Text = Value
        End Set
    End Property

    Public Property Max() As Single
        Get
            Return CSng(txtMax.Text)
        End Get
        Set(ByVal Value As Single)
            txtMax.Text = CStr(Value)
        End Set
    End Property

    Public Property Min() As Single
        Get
            Return CSng(txtMin.Text)
        End Get
        Set(ByVal Value As Single)
            txtMin.Text = CStr(Value)
        End Set
    End Property

    Public WriteOnly Property ShowParamOptions() As Boolean
        Set(ByVal Value As Boolean)
            pnlParam.Visible = Value
        End Set
    End Property

    Public WriteOnly Property ShowColor() As Boolean
        Set(ByVal Value As Boolean)
            lblColor.Visible = Value
            cmbColor.Visible = Value
        End Set
    End Property

    Public WriteOnly Property ShowMinMax() As Boolean
        Set(ByVal Value As Boolean)
            lblMax.Visible = Value
            txtMax.Visible = Value
            lblMin.Visible = Value
            txtMin.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Max and Min must be numbers and Min may not exceed Max; otherwise the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IsNumeric(txtMax.Text) Then
            MsgBox(LangStrings.strMaxNum)
        ElseIf Not IsNumeric(txtMin.Text) Then
            MsgBox(LangStrings.strMinNum)
        ElseIf CSng(txtMin.Text) > CSng(txtMax.Text) Then
            MsgBox(LangStrings.strMin_Max)
        Else
            mbCancel = False
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mbCancel = True
        Me.Close()
    End Sub

End Class
