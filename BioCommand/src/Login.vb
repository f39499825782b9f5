Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.ComponentModel

Public Class Impersonator
    Implements IDisposable
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Dim LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(LoginForm1).Assembly)
    ''' <summary>
    ''' Field initializers run before the constructor body, so these names are resolved under the UI
    ''' culture in force before the culture below is set.
    ''' </summary>
    Dim accessLevels() As String = {LocRM.GetString("StrBioCommandAdministrator"), LocRM.GetString("StrBioCommandSupervisor"), LocRM.GetString("StrBioCommandOperator")}
    Public szOldPass As String
    Public szNewPass As String

    Const LOGON32_LOGON_INTERACTIVE As Integer = 2
    Const LOGON32_PROVIDER_DEFAULT As Integer = 0

    <DllImport("advapi32.dll", SetLastError:=True)> _
        Private Shared Function LogonUser(ByVal lpszUserName As String, _
            ByVal lpszDomain As String, ByVal lpszPassword As String, _
            ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, _
            ByRef phToken As IntPtr) As Integer
    End Function
    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Private Shared Function DuplicateToken(ByVal hToken As IntPtr, _
            ByVal impersonationLevel As Integer, _
            ByRef hNewToken As IntPtr) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function RevertToSelf() As Boolean
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
    End Function

    Dim impersonationContext As WindowsImpersonationContext = Nothing

    Public Sub New(ByVal userName As String, ByVal domainName As String, ByVal password As String, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo)
        ' This changes the UI culture of the whole thread, not just this object.
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture
        errorLogger = errorLog
        ImpersonateValidUser(userName, domainName, password)
    End Sub
    ''' <summary>
    ''' Releases all resources used by the current instance of the <see cref="Impersonator" /> class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UndoImpersonation()
    End Sub


    ''' <summary>
    ''' Logs on as the user.
    ''' </summary>
    ''' <param name="userName">The name of the user to impersonate.</param>
    ''' <param name="domain">The Windows domain.</param>
    ''' <param name="password">The user's account password.</param>
    Private Sub ImpersonateValidUser(ByVal userName As String, ByVal domain As String, ByVal password As String)
        Dim tempWindowsIdentity As WindowsIdentity = Nothing
        Dim token As IntPtr = IntPtr.Zero
        Dim tokenDuplicate As IntPtr = IntPtr.Zero

        Try
            ' Drop any impersonation already on this thread, so the expiry check and the logon run
            ' as the process account. If that fails, nothing else is attempted.
            If RevertToSelf() Then
                Try
                    ' This looks up the local account through the ADSI WinNT provider. Any failure
                    ' of the expiry check is only logged, and logon then goes ahead with the typed
                    ' password.
                    If CType(GetObject("WinNT://" & Environment.MachineName & "/" & userName & ",user"), ActiveDs.IADsUser).Get("PasswordExpired") = 1 Then
                        Dim newform As New ChangePassword(userName, Me)
                        newform.StartPosition = FormStartPosition.CenterParent
                        newform.ShowDialog()
                        ' A String compared with Nothing is also equal to an empty string. An
                        ' empty szNewPass therefore keeps the typed password.
                        If szNewPass <> Nothing Then
                            password = szNewPass
                        End If
                    End If
                Catch ex As Exception
                    errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Impersonator.ImpersonateValidUser -  " & ex.ToString)
                End Try
                If LogonUser(userName, domain, password, LOGON32_LOGON_INTERACTIVE, LOGON32_PROVIDER_DEFAULT, token) <> 0 Then

                    ' Level 2 is SecurityImpersonation in the Win32 impersonation-level
                    ' enumeration.
                    If DuplicateToken(token, 2, tokenDuplicate) <> 0 Then

                        tempWindowsIdentity = New WindowsIdentity(tokenDuplicate)
                        impersonationContext = tempWindowsIdentity.Impersonate()

                    Else
                        Throw New Win32Exception(Marshal.GetLastWin32Error())
                    End If
                Else
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If
            Else
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If
            ' This runs while impersonating. A user with no group still gets CheckSecurity, and
            ' errors here are logged and rethrown, so the logon fails.
            Try
                MainForm.GetCurrentUser()
                If MainForm.gbls.UserGroup = Nothing Then
                    MsgBox(LocRM.GetString("StrUserNotInGroup"), MsgBoxStyle.Exclamation, LocRM.GetString("StrLogin"))
                    errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Information, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Impersonator.ImpersonateValidUser -  " & LocRM.GetString("StrUserNotInGroup"))
                End If
                MainForm.CheckSecurity()
            Catch ex As Exception
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Warning, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Impersonator.ImpersonateValidUser -  " & ex.ToString)
                Throw
            End Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Login")
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Warning, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "Impersonator.ImpersonateValidUser -  " & ex.ToString)
            ' Rethrowing out of the constructor skips Me.Close in OK_Click, so a failed logon
            ' leaves the dialog open.
            UndoImpersonation()
            Throw
        Finally
            ' Both raw handles are closed on every path, including success.
            If token <> IntPtr.Zero Then
                CloseHandle(token)
            End If
            If tokenDuplicate <> IntPtr.Zero Then
                CloseHandle(tokenDuplicate)
            End If
            If tempWindowsIdentity IsNot Nothing Then
                tempWindowsIdentity.Dispose()
            End If
        End Try
    End Sub

    Private Sub UndoImpersonation()
        If impersonationContext IsNot Nothing Then
            impersonationContext.Undo()
        End If
    End Sub
End Class
Public Class LoginForm1
    Dim LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(LoginForm1).Assembly)
    Dim errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Dim cult As System.Globalization.CultureInfo
    Private db As DbSetup.DatabaseSetup
    Private comment As Boolean
    Public Sub New(ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo)
        Try
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture
            cult = culture
            InitializeComponent()
            errorLogger = errorLog
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "NewBatch.New -  " & ex.ToString)
        End Try
    End Sub
    Public Sub New(ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo, ByVal comments As Boolean)
        Try
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture
            cult = culture
            InitializeComponent()
            errorLogger = errorLog
            comment = comments
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "NewBatch.New -  " & ex.ToString)
        End Try
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Const CS_NOCLOSE As Integer = &H200
            Dim cp As CreateParams = MyBase.CreateParams
            ' This replaces the base class style rather than adding to it. CS_NOCLOSE disables the
            ' title-bar close box and &H8 is CS_DBLCLKS, so only OK or Cancel end the dialog.
            cp.ClassStyle = CS_NOCLOSE Or &H8
            Return cp
        End Get
    End Property
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Try
            If comment Then
                ' A blank box counts as Nothing, but whitespace alone passes.
                If TextBoxComments.Text = Nothing Then
                    MsgBox(LocRM.GetString("StrEnterComments"), MsgBoxStyle.OkOnly, "Login")
                    Return
                Else
                    ' The comment is stored before logon is tried, so it stays set even when logon
                    ' then fails.
                    GComments = TextBoxComments.Text
                End If
            End If

            Me.Cursor = Cursors.WaitCursor
            Try
                ' All the work happens in the constructor. The empty Using block reverts the
                ' impersonation at once, so the rest of the program keeps running as the process
                ' account and only the state set in MainForm survives.
                Using unlocker As New Impersonator(UsernameTextBox.Text, Environment.MachineName, PasswordTextBox.Text, errorLogger, cult)
                End Using
            Finally
                Me.Cursor = Cursors.Default
            End Try
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "LoginForm1.OK_Click -  " & ex.ToString)
        End Try
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Try

            ' Cancel signs out the current user instead of leaving the previous session in place.
            MainForm.UserLogout()
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "LoginForm1.Cancel_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub LoginForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            db = New DbSetup.DatabaseSetup(errorLogger)
            If comment Then
                TextBoxComments.Visible = True
                LabelComments.Visible = True
                LabelUnlock.Visible = True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.File, "LoginForm1.LoginForm1_Load -  " & ex.ToString)
        End Try
    End Sub
End Class
