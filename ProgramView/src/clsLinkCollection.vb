''' <summary>
''' This is stores a collection of the links we are using to arrange programs
''' </summary>
''' <remarks></remarks>
Public Class clsLinkCollection
    Implements IDisposable
    ''' <summary>
    ''' Links are keyed by their RecordID, so each record can hold only one link here.
    ''' </summary>
    Private moLinks As New Dictionary(Of Integer, clsLink)
    Private ReadOnly HostForm As Form
    Public Sub New(host As Form)
        HostForm = host
    End Sub
    ''' <summary>
    ''' Setting Host also creates the link's sizer, and the two handlers relay its drag events
    ''' through this collection. Dictionary.Add throws if another link already uses the same
    ''' RecordID; that happens after the link has already been given its host and handlers.
    ''' </summary>
    Public Sub AddNewLink(link As clsLink)
        If link Is Nothing Then Return
        link.Host = HostForm
        AddHandler link.DragSizer, AddressOf DragSizerHandler
        AddHandler link.DragSizerEnd, AddressOf DragSizerEndHandler
        moLinks.Add(link.RecordID, link)
    End Sub
    ''' <summary>
    ''' Disposes every link before emptying the dictionary, so their sizers are released as well.
    ''' </summary>
    Public Sub ClearItems()
        For Each vLink As clsLink In moLinks.Values
            vLink.Dispose()
        Next
        moLinks.Clear()
    End Sub

    Public Event SizerMoved(Sender As clsLink, Index As Integer, X As Single, Y As Single)
    Public Event DragSizerDone(sender As clsLink, Index As Integer, X As Single, Y As Single)
    Public Sub DragSizerHandler(sender As clsLink, Index As Integer, X As Single, Y As Single)
        RaiseEvent SizerMoved(sender, Index, X, Y)
    End Sub
    Public Sub DragSizerEndHandler(sender As clsLink, Index As Integer, X As Single, Y As Single)
        RaiseEvent DragSizerDone(sender, Index, X, Y)
    End Sub

    ''' <summary>
    ''' Looks a link up by RecordID, not by position, and returns Nothing when no link has that ID.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As clsLink
        Get

            Try
                If moLinks.ContainsKey(Index) Then
                    Return CType(moLinks(Index), clsLink)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                MsgBox(ex.ToString & " - " & ex.StackTrace)
                Return Nothing
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Items and KeyCollection are live views of the dictionary, so they change as links are added
    ''' or removed and must not be enumerated while doing so.
    ''' </summary>
    Public ReadOnly Property Items() As Dictionary(Of Integer, clsLink).ValueCollection
        Get
            Return moLinks.Values
        End Get
    End Property
    Public ReadOnly Property KeyCollection() As Dictionary(Of Integer, clsLink).KeyCollection
        Get
            Return moLinks.Keys
        End Get
    End Property
    'Remove a link from our collection
    Public Sub Remove(ByVal Index As Integer)

        ' Only the dictionary entry goes; the link is not disposed here and an unknown ID is
        ' ignored.
        Try
            If moLinks.ContainsKey(Index) Then
                moLinks.Remove(Index)
            End If
        Catch ex As Exception
            'do nothing
        End Try

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Disposing the collection disposes every link it still holds, as ClearItems does.
            For Each vLink As clsLink In moLinks.Values
                vLink.Dispose()
            Next
            moLinks.Clear()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
