' Changes a local Windows account's password through the ActiveDs WinNT provider. The constructor
' takes the account name and an Impersonator; the OK handler validates the three boxes, changes
' the password, then stores the new one in that Impersonator's szNewPass and closes.
Imports ActiveDs

Public Class ChangePassword
    Dim imper As Impersonator
    Public NewPassword As String
    Dim userName As String
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Any failed check shows a message and returns with the form still open.
        If TextBoxNewPassword.Text = Nothing Then
            MsgBox("Please enter New Password", , "Change Password")
            Exit Sub
        End If
        If TextBoxOldPassword.Text = Nothing Then
            MsgBox("Please enter Old Password", , "Change Password")
            Exit Sub
        End If
        If TextBoxNewPassword.Text <> TextBoxConfirm.Text Then
            MsgBox("Confirm password does not match", , "Change Password")
            Exit Sub
        End If
        Try
            Dim user As IADsUser = GetObject("WinNT://" & Environment.MachineName & "/" & userName & ",user")
            ' The confirm text equals the new text here, since any mismatch already returned.
            user.ChangePassword(TextBoxOldPassword.Text, TextBoxConfirm.Text)
            ' Reached only if ChangePassword succeeds; a failure jumps to the Catch, leaving
            ' szNewPass unchanged.
            imper.szNewPass = TextBoxNewPassword.Text
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & " Please check your old password is correct and your new password is in accordance with your password requirements. For minimum password requirments contact your system administrator. ", MsgBoxStyle.Critical, "Change Password")
            Exit Sub
        End Try

    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
    Public Sub New(ByVal UName As String, ByVal imp As Impersonator)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        userName = UName
        imper = imp
    End Sub

End Class
