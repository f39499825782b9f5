Imports System.Drawing

Public Class clsPBlkCollection
    Implements IDisposable

    ''' <summary>
    ''' Blocks keyed by their RecordID, so each record number maps to at most one block, and
    ''' lookups, removal and disposal all go through this map.
    ''' </summary>
    Dim moProgElements As New Dictionary(Of Integer, ProgControl)
    ''' <summary>
    ''' The form every added block is given as its Host and placed on; it is set once by the
    ''' constructor.
    ''' </summary>
    Private ReadOnly HostForm As Form

    ''' <summary>
    ''' These events re-raise the blocks' own mouse and key events, so the form subscribes once here
    ''' rather than to every block.
    ''' </summary>
    Public Event Control_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event Control_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event Control_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Control_KeyDown(ByVal sender As ProgControl, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event Control_KeyUp(ByVal sender As ProgControl, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event Control_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Control_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Sub New(ByVal host As Form)
        MyBase.New()
        HostForm = host
    End Sub
    Public Sub AddNewElement(ByVal ctrl As ProgControl)
        If ctrl Is Nothing Then Exit Sub
        ' The block gets its Host before it is wired up and shown, so it already knows its form
        ' when its first event fires.
        ctrl.Host = HostForm
        AddHandler ctrl.MouseUp, AddressOf MouseUpHandler
        AddHandler ctrl.MouseDown, AddressOf MouseDownHandler
        AddHandler ctrl.MouseMove, AddressOf MouseMoveHandler
        AddHandler ctrl.DoubleClick, AddressOf DoubleClickHandler
        AddHandler ctrl.KeyDown, AddressOf KeyDownHandler
        AddHandler ctrl.KeyUp, AddressOf KeyUpHandler
        ' Child mouse presses go to the same handlers as presses on the block itself, so
        ' subscribers see both through Control_MouseUp and Control_MouseDown.
        AddHandler ctrl.ChildMouseUp, AddressOf MouseUpHandler
        AddHandler ctrl.ChildMouseDown, AddressOf MouseDownHandler
        AddHandler ctrl.MouseEnter, AddressOf MouseEnterHandler
        AddHandler ctrl.MouseLeave, AddressOf MouseLeaveHandler
        ' A second block with an existing RecordID makes Add throw here, after its handlers are
        ' attached but before it is put on the form.
        moProgElements.Add(ctrl.RecordID, ctrl)
        HostForm.Controls.Add(ctrl)
    End Sub
    ''' <summary>
    ''' An unknown record number gives Nothing instead of the KeyNotFoundException a direct
    ''' dictionary lookup would throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As ProgControl
        Get
            If moProgElements.ContainsKey(Index) Then
                Return moProgElements(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' This is a live view of the dictionary rather than a copy, so adding or removing blocks while
    ''' enumerating it throws.
    ''' </summary>
    Public ReadOnly Property Items() As Dictionary(Of Integer, ProgControl).ValueCollection
        Get
            Return moProgElements.Values
        End Get
    End Property
    Public ReadOnly Property KeyCollection() As Dictionary(Of Integer, ProgControl).KeyCollection
        Get
            Return moProgElements.Keys
        End Get
    End Property
    ''' <summary>
    ''' Only the dictionary entry is dropped; the block is neither disposed nor taken off the form
    ''' here.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)
        Try
            moProgElements.Remove(Index)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each block is disposed before the map is emptied, because after Clear the collection no
    ''' longer holds them to dispose.
    ''' </summary>
    Public Sub ClearItems()
        For Each objTemp As ProgControl In moProgElements.Values
            objTemp.Dispose()
        Next
        moProgElements.Clear()
    End Sub

    ''' <summary>
    ''' Every relay handler passes the original sender and arguments through unchanged.
    ''' </summary>
    Public Sub MouseUpHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent Control_MouseUp(sender, e)
    End Sub
    Public Sub MouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent Control_MouseDown(sender, e)
    End Sub
    Public Sub MouseMoveHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent Control_MouseMove(sender, e)
    End Sub
    Public Sub MouseEnterHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Control_MouseEnter(sender, e)
    End Sub
    Public Sub MouseLeaveHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Control_MouseLeave(sender, e)
    End Sub
    Public Sub DoubleClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Control_DoubleClick(sender, e)
    End Sub
    Public Sub KeyDownHandler(ByVal sender As ProgControl, ByVal e As System.Windows.Forms.KeyEventArgs)
        RaiseEvent Control_KeyDown(sender, e)
    End Sub
    Public Sub KeyUpHandler(ByVal sender As ProgControl, ByVal e As System.Windows.Forms.KeyEventArgs)
        RaiseEvent Control_KeyUp(sender, e)
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes repeated Dispose calls do nothing after the first.
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Blocks are disposed whether or not disposing is True, since this code sits outside
            ' the disposing branch.
            For Each objTemp As ProgControl In moProgElements.Values
                objTemp.Dispose()
            Next

            moProgElements.Clear()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
