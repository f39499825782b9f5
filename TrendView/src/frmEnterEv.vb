''' <summary>
''' Asks for the text of a user event. OK closes with DialogResult.OK; Cancel or closing the
''' window gives DialogResult.Cancel.
''' </summary>
Friend Class frmEnterEv
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtEvent As New TextBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        Dim moRes As New System.Resources.ResourceManager("TrendView.LangStrings", GetType(frmEnterEv).Assembly)

        txtEvent.SetBounds(10, 10, 300, 20)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(160, 40, 70, 25)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(240, 40, 70, 25)
        Controls.AddRange(New Control() {txtEvent, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 75)
        Text = moRes.GetString("strEvent")
    End Sub

    Public ReadOnly Property EventDescription() As String
        Get
            Return txtEvent.Text
        End Get
    End Property
End Class
