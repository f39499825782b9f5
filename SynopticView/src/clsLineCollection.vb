' Holds the lines drawn on one form and hands each new line that form as its host. It relays every
' line's drag and release events as its own SizerMoved and DragSizerDone events, so a listener
' subscribes once rather than to each line.
Imports VB = Microsoft.VisualBasic

Public Class clsLineCollection
    Inherits CollectionBase
    'These Event Delegates which needed to be fired from collection
    ' when the corresponding events of line is raised

    Public Delegate Sub SizerMovedEventHandler(ByVal Sender As clsLine, ByVal Index As Int32, ByVal X As Single, ByVal Y As Single)
    Public Event SizerMoved As SizerMovedEventHandler

    Public Delegate Sub DragSizerDoneEventHandler(ByVal sender As clsLine)
    Public Event DragSizerDone As DragSizerDoneEventHandler

    ' To keep reference of the host form on which lines are placed
    Private ReadOnly HostForm As Form

    Public Sub New(ByVal host As Form)
        HostForm = host
    End Sub

    Public Sub AddNewLine(ByVal line As clsLine)
        If Not line Is Nothing Then
            ' Setting Host disposes any earlier sizer and builds a new clsSizerControl on this
            ' form, which the line's drag events come from.
            line.Host = HostForm
            AddHandler line.DragSizer, New clsLine.DragSizerEventHandler(AddressOf DragSizerHandler)
            AddHandler line.DragSizerEnd, New clsLine.DragSizerEndEventHandler(AddressOf DragSizerEndHandler)
            List.Add(line)
        End If
    End Sub

    Public Sub DragSizerHandler(ByVal sender As clsLine, ByVal Index As Int32, ByVal X As Single, ByVal Y As Single)
        RaiseEvent SizerMoved(sender, Index, X, Y)
    End Sub

    Public Sub DragSizerEndHandler(ByVal sender As clsLine)
        RaiseEvent DragSizerDone(sender)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Int32) As clsLine
        Get
            Return (CType(List(Index), clsLine))
        End Get
    End Property

    ''' <summary>
    ''' The line is disposed before it leaves the list, and any exception is reported in a message
    ''' box instead of being thrown.
    ''' </summary>
    Public Sub Remove(ByVal line As clsLine)
        Try
            line.Dispose()
            List.Remove(line)
        Catch excep As Exception
            MsgBox("Error in clsLineCollection: " & excep.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' An out-of-range Index throws from List(Index) outside the Try, while errors in Dispose or
    ''' RemoveAt are swallowed silently.
    ''' </summary>
    Public Overloads Sub RemoveAt(ByVal Index As Int32)
        Dim line As clsLine

        line = CType(List(Index), clsLine)
        If Not line Is Nothing Then
            Try
                line.Dispose()
                List.RemoveAt(Index)
            Catch excep As Exception

            End Try
        End If
    End Sub

End Class
