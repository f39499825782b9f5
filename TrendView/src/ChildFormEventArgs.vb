''' <summary>
''' What the trend view tells its parent window: Text is the notice or the view's new name, and
''' BatchName the batch or recipe the view belongs to.
''' </summary>
Public Class ChildFormEventArgs
    Inherits System.EventArgs
    Public Text As String
    Public BatchName As String
    Public Sub New(ByVal Text As String)
        Me.Text = Text
    End Sub
End Class
