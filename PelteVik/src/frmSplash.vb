''' <summary>
''' The start form. It shows while the program starts, then opens frmMain as a dialog (so that
''' frmMain's Close button, whose DialogResult is Cancel, closes it); frmMain hides this form once
''' loaded. The program ends when frmMain closes.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim frm As New frmMain

        Me.Refresh()
        frm.SetStartForm(Me)
        frm.ShowDialog()
        frm.Dispose()
        Me.Close()
    End Sub

End Class
