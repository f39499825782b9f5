' Stand-in for VBScriptEngine.clsScriptEng, the maker's script engine DLL, which is not to be had.
' ProgramView uses it only as the editor of a VB block's script: ScriptCode in, Edit (modal), then
' ScriptCode read back. This stand-in is a modal text editor; it runs no script and keeps no log.

''' <summary>
''' Script editor of a VB program block.
''' </summary>
Public Class clsScriptEng
    Implements IDisposable

    Private msCode As String = ""
    Private moForm As Form

    Public Property ScriptCode() As String
        Get
            Return msCode
        End Get
        Set(ByVal value As String)
            msCode = If(value, "")
        End Set
    End Property

    ''' <summary>
    ''' Shows the script in a modal editor; OK keeps the edited text in ScriptCode, Cancel leaves it.
    ''' createLog asks the real engine for a log file; this stand-in writes none.
    ''' </summary>
    Public Sub Edit(ByVal createLog As Boolean)
        moForm = New Form With {.Text = "VB Script Editor", .ClientSize = New Size(560, 400), .StartPosition = FormStartPosition.CenterParent, .MinimizeBox = False}
        Dim txt As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .AcceptsTab = True, .AcceptsReturn = True,
                                     .Font = New Font(FontFamily.GenericMonospace, 9), .Dock = DockStyle.Fill, .Text = msCode}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        pnl.Controls.Add(btnCancel)
        pnl.Controls.Add(btnOK)
        moForm.Controls.Add(txt)
        moForm.Controls.Add(pnl)
        moForm.CancelButton = btnCancel
        If moForm.ShowDialog() = DialogResult.OK Then msCode = txt.Text
        moForm.Dispose()
        moForm = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If moForm IsNot Nothing Then moForm.Dispose()
        moForm = Nothing
    End Sub
End Class
