' Keeps the links of one host form in a dictionary keyed by each link's RecordID. Adding a link
' sets its host, which gives the link its sizer control, and subscribes to its sizer events so
' they surface as collection events. ClearItems and Dispose dispose every link before emptying the
' dictionary.
Imports QuavovexEventLogger

Public Class clsLinkCollection
    Implements IDisposable

    Private moLinks As Dictionary(Of Integer, clsLink)


    Private ReadOnly HostForm As Form

    Public Event SizerMoved(ByVal Sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
    Public Event DragSizerDone(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)

    Public Sub New(ByVal host As Form)
        moLinks = New Dictionary(Of Integer, clsLink)
        HostForm = host
    End Sub

    ''' <summary>
    ''' Dictionary.Add throws ArgumentException on a duplicate RecordID, so two links sharing an ID,
    ''' such as two links both still at 0, cannot both be added. A Nothing link is ignored.
    ''' </summary>
    Public Sub AddNewLink(ByVal link As clsLink)
        If Not link Is Nothing Then
            link.Host = Me.HostForm
            AddHandler link.DragSizer, AddressOf DragSizerHandler
            AddHandler link.DragSizerEnd, AddressOf DragSizerEndHandler
            moLinks.Add(link.RecordID, link)
        End If
    End Sub

    Public Sub ClearItems()
        For Each oLink As clsLink In moLinks.Values
            oLink.Dispose()
        Next
        moLinks.Clear()
    End Sub

    Public Sub DragSizerHandler(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
        RaiseEvent SizerMoved(sender, Index, X, Y)
    End Sub

    Public Sub DragSizerEndHandler(ByVal sender As clsLink, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
        RaiseEvent DragSizerDone(sender, Index, X, Y)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no link has that RecordID instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As clsLink
        Get
            Try
                If moLinks.ContainsKey(Index) Then
                    Return moLinks.Item(Index)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                MsgBox(ex.ToString & " - " & ex.StackTrace)
                Return Nothing
            End Try
        End Get
    End Property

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

    ''' <summary>
    ''' Only drops the entry; the removed link is neither disposed nor unsubscribed, so its sizer
    ''' events still reach this collection.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)
        Try
            If moLinks.ContainsKey(Index) Then
                moLinks.Remove(Index)
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            For Each oLink As clsLink In Me.moLinks.Values
                oLink.Dispose()
            Next
            moLinks.Clear()
        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
