''' <summary>
''' Setup of one trend channel: its loop ("none" for no loop), the value drawn (PV, SP or OU),
''' the pen colour, the display range and the number format. Cancel stays True unless OK is
''' pressed with a numeric range whose Min is below its Max.
''' </summary>
Friend Class frmSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbLoop As New ComboBox
    Friend WithEvents cmbParam As New ComboBox
    Friend WithEvents cmbColor As New ComboBox
    Friend WithEvents txtMax As New TextBox
    Friend WithEvents txtMin As New TextBox
    Friend WithEvents cmbFormat As New ComboBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button
    Public Cancel As Boolean = True
    Private moRes As New System.Resources.ResourceManager("TrendView.LangStrings", GetType(frmSetup).Assembly)

    Public Sub New()
        Dim oCtrls() As Control = {cmbLoop, cmbParam, cmbColor, txtMax, txtMin, cmbFormat}
        Dim sKeys() As String = {"strLoop", "strParam", "strColor", "strMax", "strMin", "strFormat"}
        Dim oLbl As Label

        For i As Integer = 0 To 5
            oLbl = New Label
            oLbl.Text = moRes.GetString(sKeys(i))
            oLbl.SetBounds(10, 13 + i * 28, 80, 20)
            oCtrls(i).SetBounds(95, 10 + i * 28, 150, 21)
            Controls.Add(oLbl)
            Controls.Add(oCtrls(i))
        Next
        cmbLoop.DropDownStyle = ComboBoxStyle.DropDownList
        cmbLoop.Items.Add(moRes.GetString("strNone"))
        cmbParam.DropDownStyle = ComboBoxStyle.DropDownList
        cmbParam.Items.AddRange(New Object() {"PV", "SP", "OU"})
        cmbColor.DropDownStyle = ComboBoxStyle.DropDownList
        cmbColor.Items.AddRange(New Object() {"Red", "MediumBlue", "Fuchsia", "Green", "DarkRed", "MidnightBlue", "DarkMagenta", "DarkCyan", "Black"})
        cmbFormat.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        btnOK.Text = "OK"
        btnOK.SetBounds(95, 185, 70, 25)
        btnCancel.Text = "Cancel"
        btnCancel.SetBounds(175, 185, 70, 25)
        Controls.Add(btnOK)
        Controls.Add(btnCancel)
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(260, 220)
        Text = moRes.GetString("strSetup")
    End Sub

    Public Sub AddLoopsItem(ByVal LoopName As String)
        cmbLoop.Items.Add(LoopName)
    End Sub

    ''' <summary>
    ''' "" when no loop is chosen.
    ''' </summary>
    Public Property LoopName() As String
        Get
            Return IIf(cmbLoop.SelectedIndex > 0, cmbLoop.Text, "")
        End Get
        Set(ByVal Value As String)
            cmbLoop.SelectedIndex = Math.Max(cmbLoop.Items.IndexOf(Value), 0)
        End Set
    End Property

    Public Property Param() As String
        Get
            Return cmbParam.Text
        End Get
        Set(ByVal Value As String)
            cmbParam.SelectedIndex = Math.Max(cmbParam.Items.IndexOf(Value), 0)
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return Drawing.Color.FromName(cmbColor.Text)
        End Get
        Set(ByVal Value As Color)
            If Not cmbColor.Items.Contains(Value.Name) Then cmbColor.Items.Add(Value.Name)
            cmbColor.SelectedItem = Value.Name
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

    Public Property Format() As String
        Get
            Return cmbFormat.Text
        End Get
        Set(ByVal Value As String)
            cmbFormat.Text = Value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IsNumeric(txtMax.Text) Then
            MsgBox(moRes.GetString("strMaxNum"))
        ElseIf Not IsNumeric(txtMin.Text) Then
            MsgBox(moRes.GetString("strMinNum"))
        ElseIf Min >= Max Then
            MsgBox(moRes.GetString("strMin>Max"))
        Else
            Cancel = False
            Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
