''' <summary>
''' Asks for the name of a new folder. OK puts it in Globals.GFolderName.
''' </summary>
Public Class FolderName
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If TextBoxFolderName.Text.Trim = "" Then
            MsgBox("Please enter a folder name", MsgBoxStyle.OkOnly, "New Folder")
            Exit Sub
        End If
        GFolderName = TextBoxFolderName.Text.Trim
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
