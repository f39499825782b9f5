''' <summary>
''' Creates synoptic display elements from a type name, gives each a default size, puts it on one
''' host form and keeps it in this collection's inner list. Every element made here gets handlers
''' that re-raise its mouse, keyboard, double-click and sizer events as this class's own events, so
''' a single listener can serve all elements. Adding puts an element in both the list and the form's
''' Controls. Removing disposes the control and takes it out of both. The host form is fixed at
''' construction.
''' </summary>
Public Class clsCtrlCollection
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' Each new element is added to this form's Controls and gets it as Host, and removals take
    ''' controls back out of it.
    ''' </summary>
    Private ReadOnly HostForm As Windows.Forms.Form
    Sub New(ByVal host As Windows.Forms.Form)
        HostForm = host
    End Sub

    ''' <summary>
    ''' Each known name maps to one element type with a fixed width and height in pixels, so
    ''' "SynValve" gives a 30 by 28 element. An unknown name returns Nothing before anything is
    ''' created, wired or added, so callers must check the result.
    ''' </summary>
    Public Function AddNewElement(ByVal SynType As String) As SynElement
        Dim E As SynElement
        Select Case [SynType]
            Case "LoopStatus"
                E = New synLpStat
                E.Width = 90
                E.Height = 60
            Case "UserPic"
                E = New synPictureBox
                E.Width = 90
                E.Height = 72
            Case "SynTag"
                E = New synTag
                E.Width = 80
                E.Height = 18
            Case "BarGauge"
                E = New synBarG
                E.Width = 140
                E.Height = 200
            Case "SynLabel"
                E = New synLabel
                E.Width = 60
                E.Height = 18
            Case "SynPump"
                E = New synPump
                E.Width = 48
                E.Height = 58
            Case "SynMotor"
                E = New synMotor
                E.Width = 106
                E.Height = 100
            Case "SynVessel"
                E = New synVessel
                E.Width = 180
                E.Height = 360
            Case "SynValve"
                E = New synValve
                E.Width = 30
                E.Height = 28
            Case "SynFilter"
                E = New synFilter
                E.Width = 64
                E.Height = 90
            Case "SynFlCtrl"
                E = New synFlCtrl
                E.Width = 56
                E.Height = 68
            Case "SynAddBtl"
                E = New synAddBtl
                E.Width = 64
                E.Height = 90
            Case Else
                Return Nothing
        End Select
        ' Host and handlers are set before the element is added anywhere, so it is fully wired by
        ' the time it appears on the form.
        E.Host = HostForm
        AddHandler E.MouseUp, AddressOf MouseUpHandler
        AddHandler E.MouseDown, AddressOf MouseDownHandler
        AddHandler E.MouseMove, AddressOf MouseMoveHandler
        AddHandler E.DoubleClick, AddressOf DoubleClickHandler
        AddHandler E.KeyDown, AddressOf KeyDownHandler
        AddHandler E.KeyUp, AddressOf KeyUpHandler
        AddHandler E.DragSizer, AddressOf DragSizerHandler
        AddHandler E.DragSizerEnd, AddressOf DragSizerEndHandler

        List.Add(E)
        HostForm.Controls.Add(E)
        ' "UserPic" picture boxes go to the back so the other elements stay drawn over them, and
        ' every other type comes to the front.
        If SynType <> "UserPic" Then
            E.MoveToFront()
        Else
            E.MoveToBack()
        End If

        Return E
    End Function

    ''' <summary>
    ''' The entry is returned typed as Control, not SynElement, and an index out of range throws
    ''' from the inner list.
    ''' </summary>
    Default ReadOnly Property Item(ByVal Index As Integer) As Windows.Forms.Control
        Get
            Return CType(List.Item(Index), Windows.Forms.Control)
        End Get
    End Property

    ''' <summary>
    ''' The control is disposed first, then dropped from the list and the form. Any exception is
    ''' shown in a message box instead of reaching the caller.
    ''' </summary>
    Public Overloads Sub Remove(ByVal ctrl As Windows.Forms.Control)
        Try
            ctrl.Dispose()
            List.Remove(ctrl)
            HostForm.Controls.Remove(ctrl)
        Catch ex As Exception
            MsgBox("Error in clsCtrlCollection: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The entry is read outside the Try, so a bad index throws to the caller. Errors during
    ''' disposal or removal are then swallowed silently, unlike in Remove.
    ''' </summary>
    Public Overloads Sub RemoveAt(ByVal Index As Integer)
        Dim Obj As Windows.Forms.Control = CType(List.Item(Index), Windows.Forms.Control)
        If Not Obj Is Nothing Then
            Try
                Obj.Dispose()
                HostForm.Controls.Remove(Obj)
                List.RemoveAt(Index)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each of these events passes on an element's event unchanged, with the element itself as
    ''' sender.
    ''' </summary>
    Public Event Control_MouseUp(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
    Public Event Control_MouseDown(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
    Public Event Control_MouseMove(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
    Public Event Control_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SizerMoved(ByVal Sender As SynElement, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
    Public Event DragSizerDone(ByVal sender As SynElement)
    Public Event Control_KeyDown(ByVal sender As SynElement, ByVal e As Windows.Forms.KeyEventArgs)
    Public Event Control_KeyUp(ByVal sender As SynElement, ByVal e As Windows.Forms.KeyEventArgs)

    Public Sub MouseUpHandler(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
        RaiseEvent Control_MouseUp(sender, e)
    End Sub

    Public Sub MouseDownHandler(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
        RaiseEvent Control_MouseDown(sender, e)
    End Sub

    Public Sub MouseMoveHandler(ByVal sender As Object, ByVal e As Windows.Forms.MouseEventArgs)
        RaiseEvent Control_MouseMove(sender, e)
    End Sub
    Public Sub DragSizerHandler(ByVal sender As SynElement, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single)
        RaiseEvent SizerMoved(sender, Index, X, Y)
    End Sub
    Public Sub DoubleClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Control_DoubleClick(sender, e)
    End Sub
    ''' <summary>
    ''' The sender arrives as Object and is cast to SynElement, so a sender of any other type throws
    ''' here.
    ''' </summary>
    Public Sub DragSizerEndHandler(ByVal sender As Object)
        RaiseEvent DragSizerDone(CType(sender, SynElement))
    End Sub
    Public Sub KeyDownHandler(ByVal sender As SynElement, ByVal e As Windows.Forms.KeyEventArgs)
        RaiseEvent Control_KeyDown(sender, e)
    End Sub

    Public Sub KeyUpHandler(ByVal sender As SynElement, ByVal e As Windows.Forms.KeyEventArgs)
        RaiseEvent Control_KeyUp(sender, e)
    End Sub


End Class
