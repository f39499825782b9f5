''' <summary>
''' Keeps a set of ProgControl instances keyed by their RecordID, places each one on a host form,
''' and re-raises their mouse, key, double-click and hover events as its own events. This lets a
''' consumer subscribe once instead of once per control. AddNewElement wires the handlers and adds
''' the control both to the dictionary and to the form's Controls. Lookups go through the default
''' Item property. ClearItems and Dispose both dispose every held control and empty the dictionary.
''' </summary>
Public Class clsPBlkCollection
    Implements IDisposable

    ''' <summary>
    ''' Keyed by RecordID. Adding a second control with an existing RecordID makes Dictionary.Add
    ''' throw before the control reaches the form, although its handlers are already attached by
    ''' then.
    ''' </summary>
    Private moProgElements As New Dictionary(Of Integer, ProgControl)

    ReadOnly HostForm As Form

    Sub New(host As Form)
        HostForm = host

    End Sub

#Region "Event Declarations"
    Public Event Control_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Public Event Control_MouseDown(sender As Object, e As MouseEventArgs)
    Public Event Control_MouseMove(sender As Object, e As MouseEventArgs)
    Public Event Control_DoubleClick(sender As Object, e As EventArgs)
    Public Event Control_KeyDown(sender As ProgControl, e As KeyEventArgs)
    Public Event Control_KeyUp(sender As ProgControl, e As KeyEventArgs)


    Public Event Control_MouseEnter(sender As Object, e As EventArgs)
    Public Event Control_MouseLeave(sender As Object, e As EventArgs)
#End Region
    Public Sub AddNewElement(ctrl As ProgControl)


        If ctrl IsNot Nothing Then
            ctrl.Host = HostForm
            AddHandler ctrl.MouseUp, AddressOf MouseUpHandler
            AddHandler ctrl.MouseDown, AddressOf MouseDownHandler
            AddHandler ctrl.MouseMove, AddressOf MouseMoveHandler
            AddHandler ctrl.DoubleClick, AddressOf DoubleClickHandler
            AddHandler ctrl.KeyDown, AddressOf KeyDownHandler
            AddHandler ctrl.KeyUp, AddressOf KeyUpHandler


            ' Child mouse up and down events feed the same handlers, so Control_MouseUp and
            ' Control_MouseDown subscribers receive both the control's own clicks and its
            ' children's clicks, with whatever sender the control supplies.
            AddHandler ctrl.ChildMouseUp, AddressOf MouseUpHandler
            AddHandler ctrl.ChildMouseDown, AddressOf MouseDownHandler

            AddHandler ctrl.MouseEnter, AddressOf MouseEnterHandler
            AddHandler ctrl.MouseLeave, AddressOf MouseLeaveHandler

            Me.moProgElements.Add(ctrl.RecordID, ctrl)
            Me.HostForm.Controls.Add(ctrl)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing for an unknown key instead of throwing, so callers must check the result
    ''' before using it.
    ''' </summary>
    Default ReadOnly Property Item(ByVal Index As Integer) As ProgControl
        Get
            If Me.moProgElements.ContainsKey(Index) = True Then
                Return Me.moProgElements(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' This is a live view of the dictionary's values, so calling Remove or ClearItems while
    ''' enumerating it throws InvalidOperationException.
    ''' </summary>
    ReadOnly Property Items() As Dictionary(Of Integer, ProgControl).ValueCollection
        Get
            Return Me.moProgElements.Values

        End Get
    End Property

    Public ReadOnly Property KeyCollection() As Dictionary(Of Integer, ProgControl).KeyCollection
        Get
            Return Me.moProgElements.Keys

        End Get

    End Property

    Public Sub Remove(ByVal Index As Integer)


        ' Dictionary.Remove returns False for a missing key rather than throwing, so removing an
        ' absent RecordID does nothing. Only the dictionary entry is dropped; the control stays on
        ' the form with its handlers attached.
        Try
            Me.moProgElements.Remove(Index)

        Catch ex As Exception

        End Try


    End Sub
    Public Sub ClearItems()
        ' Disposing a WinForms control also detaches it from its parent form. Clear runs after the
        ' loop because changing the dictionary during For Each would throw.
        For Each ctrl As Control In Me.moProgElements.Values
            ctrl.Dispose()
        Next
        Me.moProgElements.Clear()
    End Sub


    Public Sub MouseUpHandler(sender As Object, e As MouseEventArgs)
        RaiseEvent Control_MouseUp(sender, e)
    End Sub
    Public Sub MouseDownHandler(sender As Object, e As MouseEventArgs)
        RaiseEvent Control_MouseDown(sender, e)
    End Sub
    Public Sub MouseMoveHandler(sender As Object, e As MouseEventArgs)
        RaiseEvent Control_MouseMove(sender, e)
    End Sub
    Public Sub MouseEnterHandler(sender As Object, e As EventArgs)
        RaiseEvent Control_MouseEnter(sender, e)
    End Sub

    Public Sub MouseLeaveHandler(sender As Object, e As EventArgs)
        RaiseEvent Control_MouseLeave(sender, e)
    End Sub

    Public Sub DoubleClickHandler(sender As Object, e As EventArgs)
        RaiseEvent Control_DoubleClick(sender, e)
    End Sub
    Public Sub KeyDownHandler(sender As ProgControl, e As KeyEventArgs)
        RaiseEvent Control_KeyDown(sender, e)
    End Sub
    Public Sub KeyUpHandler(sender As ProgControl, e As KeyEventArgs)
        RaiseEvent Control_KeyUp(sender, e)
    End Sub
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes repeated calls do nothing. The disposing argument is never read, so the
        ' same cleanup runs either way.
        If Not Me.disposedValue Then
            For Each ctrl As Control In moProgElements.Values
                ctrl.Dispose()
            Next
            Me.moProgElements.Clear()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
