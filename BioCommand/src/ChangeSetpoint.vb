' Shows a modal dialog for changing one loop's setpoint in a batch, either as a typed number or,
' in control-mode, as an Off/On choice. The constructor stores the loop, batch, current value and
' shared settings in fields. Load reads those fields to pick which controls to show. The OK
' handler validates the input, writes the chosen value into TextBoxSP and closes with
' DialogResult.OK. Comments are required only when the product type is IMS-PRO and security is
' enabled.
Imports System.Windows.Forms
Imports System.Threading

Public Class ChangeSetpoint
    Private LocRM As New Resources.ResourceManager("BioCommand.MainStrings", GetType(ChangeSetpoint).Assembly)
    Private ln As String
    Private bn As String
    Private cSP As Single
    Private errorLogger As NbsEventLogger.NBSEventLogger
    Private glbs As GlobalVariables.GlobalVar
    Private hdr As String
    Private isControlModeChng As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' The same product and security condition is checked in Load to show the comment box,
            ' so the requirement applies only when the box is visible.
            If glbs.BioCommandType = GlobalVariables.GlobalVar.Type.eIMS_PRO And glbs.SecurityEnabled = True Then 'check the comments are entered only for IMS-PRO-Log
                ' In VB, comparing a String to Nothing with = also matches an empty string, so a
                ' blank box blocks OK and keeps the dialog open.
                If TextBoxComments.Text = Nothing Then
                    MsgBox(LocRM.GetString("StrComments"), , "Change Setpoint")
                    Exit Sub
                Else
                    Globals.GComments = TextBoxComments.Text
                End If
            End If

            ' Control-mode writes 0 or 1 into TextBoxSP, so both paths leave their result in the
            ' same text box. If neither radio button is checked, the text is empty but the dialog
            ' still closes with OK.
            If isControlModeChng Then 'setpoint value set based on checked radio button value
                If RbtnOff.Checked = True Then
                    TextBoxSP.Text = 0
                ElseIf RbtnOn.Checked = True Then
                    TextBoxSP.Text = 1
                Else
                    TextBoxSP.Text = ""
                End If

                DialogResult = Windows.Forms.DialogResult.OK   'so when the button is clicked it signals that everything is OK and no action is needed
                Me.Close()

            ElseIf Not MainForm.IsThisNumeric(TextBoxSP.Text) Then
                MsgBox("Please enter a numeric number with no Commas", , "Setpoint Change")
                TextBoxSP.Focus()

            Else
                DialogResult = Windows.Forms.DialogResult.OK   'so when the button is clicked it signals that everything is OK and no action is needed
                Me.Close()
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.RecoverableError, NbsEventLogger.NBSEventLogger.LogTargets.LogFile_Only, "ChangeSetpoint.OK_Button_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = Windows.Forms.DialogResult.Cancel
            ' Cancel clears the typed value as well as returning Cancel.
            TextBoxSP.Text = Nothing
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.RecoverableError, NbsEventLogger.NBSEventLogger.LogTargets.LogFile_Only, "ChangeSetpoint.Cancel_Button_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This constructor leaves every field at its default, so Load has no globals, logger or values
    ''' to work with.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Public Sub New(ByVal header As String, ByVal loopname As String, ByVal CurrentValue As Single, ByVal BatchName As String, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar,
                   Optional ByVal IsitCntrlMode As Boolean = False)
        MyBase.New()
        Try
            ' The UI culture is set on the whole calling thread, and it is set before
            ' InitializeComponent so that localized resources load in that culture.
            Thread.CurrentThread.CurrentUICulture = culture
            InitializeComponent()
            ln = loopname
            cSP = CurrentValue
            bn = BatchName
            errorLogger = errorLog
            glbs = gbl
            hdr = header
            isControlModeChng = IsitCntrlMode
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.RecoverableError, NbsEventLogger.NBSEventLogger.LogTargets.LogFile_Only, "ChangeSetpoint.New -  " & ex.ToString)
        End Try
    End Sub

    Private Sub ChangeSetpoint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Control-mode hides the numeric boxes and keeps Panel1. The initial radio button
            ' follows the current value: 0 selects Off, and any other value, for example 0.5,
            ' selects On.
            If isControlModeChng Then
                LabelcurrentSP.Visible = False
                Label1.Visible = False
                TextBoxCurrentSP.Visible = False
                TextBoxSP.Visible = False
                If cSP = 0 Then
                    RbtnOff.Checked = True
                Else
                    RbtnOn.Checked = True
                End If
            Else
                Panel1.Visible = False
            End If

            ' The title becomes the localized batch label, a colon and the batch name.
            Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & bn
            LabelLoopName.Text = hdr & " " & ln

            TextBoxCurrentSP.Enabled = False
            TextBoxCurrentSP.TextAlign = HorizontalAlignment.Center
            TextBoxCurrentSP.TextAlign = HorizontalAlignment.Center
            TextBoxCurrentSP.Text = cSP.ToString

            If glbs.BioCommandType = GlobalVariables.GlobalVar.Type.eIMS_PRO And glbs.SecurityEnabled = True Then
                LabelComments.Visible = True
                TextBoxComments.Visible = True
            End If

            ' Pressing Enter runs the OK handler and its validation.
            Me.AcceptButton = OK_Button
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.RecoverableError, NbsEventLogger.NBSEventLogger.LogTargets.LogFile_Only, "ChangeSetpoint.ChangeSetpoint_Load -  " & ex.ToString)
        End Try
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The base class style is replaced outright with this value rather than combined with
            ' it.
            cp.ClassStyle = &H208
            Return cp
        End Get
    End Property
End Class
