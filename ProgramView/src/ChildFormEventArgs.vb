''' <summary>
''' What the program window tells its parent (ParentNotify, RequestUnlock, FormRenamed): a message
''' text and the batch or recipe database it belongs to.
''' </summary>
Public Class ChildFormEventArgs
    Inherits System.EventArgs
    Public Text As String
    Public BatchName As String
    Public Sub New(ByVal Text As String)
        Me.Text = Text
    End Sub
End Class
