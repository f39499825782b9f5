Imports System.Windows.Forms.Form
Imports System.Windows.Forms.Control

'************************************************************************************
'* Class:		clsSizerControl
'* Description:	This class creates 8 small sizing boxes around a control. These
'*				boxes can be dragged with the mouse in order to resize the control.
'*				The class expects an instance of the 'form' object to be passed in
'*				to its constructor.
'*				This 'host' object is responsible for creating a private instance of
'*				this class, typically at form load time.
'*
'*				When the application needs to resize a control, a call should be made
'*				to the 'ShowSizers' method, passing a reference to the control which has
'*				to be resized.
'*				
'* Method:		ShowSizers(control)
'*				Displays the sizers around the 'control' control.
'*				The sizers will be interrogated by the parent form, utilising the
'*				'ReleaseSizer' event as the user releases the mouse and the DragSizer
'*				event as the user moves the mouse whilst depressed. These event can
'*				be used to resize or move a control or to draw an outline whilst the
'*				sizer moves. If movement is the aim, the host control may usefully
'*				'BringToFront' within the processing of this event.
'*				
'* Method:		HideSizers()
'*				Releases the current target control and hides the eight sizters.
'*
'* Properties:	Target
'*				Returns the current target control if there is one.
'*
'* Events:		ReleaseSizer
'*				Triggered when the user releases the mouse button after having been
'*				dragging any sizer control.
'*
'*				DragSizer
'*				Triggered when the user is dragging any sizer control and has moved
'*				the mouse.
'*
'************************************************************************************
Public Class clsSizerControl
	Inherits CollectionBase
	Implements IDisposable

#Region "Decalrations"
	Private mSelIndex As Integer
	Private mbNoMove As Boolean

    Private ReadOnly HostForm As Form
    Private oCtrl As Control
#End Region

#Region "Form and eight sizer picturebox initialisation"
	Public Sub New(ByVal host As Form)

		HostForm = host

		mSelIndex = -1
		Dim iCount As Int32
		Dim oPicBox As PictureBox

		' Eight 5x5 boxes are added, hidden, to the host's Controls. Each Tag holds the index 0 to
		' 7 that the mouse handlers use.
		For iCount = 0 To 7
			oPicBox = New System.Windows.Forms.PictureBox

			oPicBox.Visible = False
			oPicBox.Width = 5
			oPicBox.Height = 5
			oPicBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
			oPicBox.BackColor = System.Drawing.Color.White

			oPicBox.Tag = iCount

			List.Add(oPicBox)
			HostForm.Controls.Add(oPicBox)

			AddHandler oPicBox.Click, AddressOf ClickHandler
			AddHandler oPicBox.MouseMove, AddressOf MouseMoveHandler
			AddHandler oPicBox.MouseDown, AddressOf MouseDownHandler
			AddHandler oPicBox.MouseUp, AddressOf MouseUpHandler
		Next iCount

		' The index layout is 0 top-left, 1 top, 2 top-right, 3 left, 4 right, 5 bottom-left, 6
		' bottom, 7 bottom-right. This matches the positions set in ShowSizers(Ctrl).
		Me(0).Cursor = Cursors.SizeNWSE
		Me(1).Cursor = Cursors.SizeNS
		Me(2).Cursor = Cursors.SizeNESW
		Me(3).Cursor = Cursors.SizeWE
		Me(4).Cursor = Cursors.SizeWE
		Me(5).Cursor = Cursors.SizeNESW
		Me(6).Cursor = Cursors.SizeNS
		Me(7).Cursor = Cursors.SizeNWSE
	End Sub      'New

	Default Public ReadOnly Property Item(ByVal Index As Int32) As Control
		Get
			Return (CType(List(Index), Control))
		End Get
	End Property

	Public Sub ShowSizers(ByVal Ctrl As Control)
		Dim I, t, l, w, h As Integer

		oCtrl = Ctrl
		mbNoMove = False
		l = Ctrl.Left
		t = Ctrl.Top
		w = Ctrl.Width
		h = Ctrl.Height

		' Boxes sit just outside the control's bounds, and the middle boxes are shifted 2 to
		' centre the 5-pixel box. Example: a 40x20 control at (100,50) puts box 0 at (95,45), box
		' 1 at (118,45) and box 7 at (140,70).
		Me(0).Left = l - 5
		Me(0).Top = t - 5
		Me(1).Left = l + w \ 2 - 2
		Me(1).Top = t - 5
		Me(2).Left = l + w
		Me(2).Top = t - 5
		Me(3).Left = l - 5
		Me(3).Top = t + h \ 2 - 2
		Me(4).Left = l + w
		Me(4).Top = t + h \ 2 - 2
		Me(5).Left = l - 5
		Me(5).Top = t + h
		Me(6).Left = l + w \ 2 - 2
		Me(6).Top = t + h
		Me(7).Left = l + w
		Me(7).Top = t + h
		For I = 0 To 7
			Me(I).Visible = True
		Next I
	End Sub

	Public Sub ShowSizers(ByVal P1 As Point, ByVal P2 As Point)

		' In line mode, only boxes 0 and 7 are used, each centred on its point. Target is not
		' changed here.
		mbNoMove = False
		Me(0).Left = P1.X - 2
		Me(0).Top = P1.Y - 2
		Me(7).Left = P2.X - 2
		Me(7).Top = P2.Y - 2

		Me(0).Visible = True
		Me(7).Visible = True

	End Sub

	' Marks the control as selected: the eight boxes are shown but cannot be dragged.
	Public Sub ShowSizersNoMove(ByVal Ctrl As Control)
		ShowSizers(Ctrl)
		mbNoMove = True
	End Sub

	' Line mode with one free end: only box 0 (start) or box 7 (end) is shown.
	Public Sub ShowStartSizer(ByVal P1 As Point)
		mbNoMove = False
		Me(0).Left = P1.X - 2
		Me(0).Top = P1.Y - 2
		Me(0).Visible = True
		Me(7).Visible = False
	End Sub

	Public Sub ShowEndSizer(ByVal P2 As Point)
		mbNoMove = False
		Me(7).Left = P2.X - 2
		Me(7).Top = P2.Y - 2
		Me(7).Visible = True
		Me(0).Visible = False
	End Sub

	Public Sub HideSizers()
		Dim I As Integer
		oCtrl = Nothing
		For I = 0 To 7
			Me(I).Visible = False
		Next I
	End Sub
#End Region

#Region "Properties"
	Public ReadOnly Property Target() As Control
		Get
			Return (oCtrl)
		End Get
	End Property
#End Region 'Properties

#Region "Event handlers"
	' Events
	Public Event DragSizer(ByVal Index As Int32, ByVal X As Single, ByVal Y As Single)

	Public Event ReleaseSizer(ByVal Index As Int32)

	'Local sub
	Public Sub ClickHandler(ByVal sender As Object, _
												  ByVal e As System.EventArgs)

		Dim Index, lCounter As Int32

		Index = CType(CType(sender, System.Windows.Forms.PictureBox).Tag, Int32)

	End Sub

	' Both of the MouseMove and MouseDown are raised with Index of the sizer
	Public Sub MouseMoveHandler(ByVal sender As Object, _
												  ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index, lCounter As Int32

		Index = CType(CType(sender, System.Windows.Forms.PictureBox).Tag, Int32)
		' Drag events fire only between a MouseDown on a box and the following MouseUp. X and Y
		' are relative to the pressed box, not the form.
		If mSelIndex >= 0 Then RaiseEvent DragSizer(mSelIndex, e.X, e.Y)

	End Sub

	Public Sub MouseDownHandler(ByVal sender As Object, _
												  ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim Index, lCounter As Int32

		Index = CType(CType(sender, System.Windows.Forms.PictureBox).Tag, Int32)
		If mbNoMove Then Exit Sub
		' All boxes turn SlateBlue while a drag is in progress.
		mSelIndex = Index
		For lCounter = 0 To 7
			Me(lCounter).BackColor = System.Drawing.Color.SlateBlue
		Next lCounter

	End Sub

	Public Sub MouseUpHandler(ByVal sender As Object, _
												  ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim lCounter As Int32

		' This is raised before mSelIndex is reset, so handlers still get the dragged index.
		RaiseEvent ReleaseSizer(mSelIndex)
		mSelIndex = -1
		For lCounter = 0 To 7
			Me(lCounter).BackColor = System.Drawing.Color.White
		Next lCounter

		' With no control target, as when only line end sizers are shown, the whole form is
		' refreshed so anything drawn on it is repainted.
		If oCtrl Is Nothing Then
			HostForm.Refresh()
		End If

	End Sub
#End Region 'Event handlers

	Public Sub SizersToFront()

		For I As Int32 = 0 To 7
			Me(I).BringToFront()
		Next I

	End Sub

	Public Sub SizersToBack()

		For I As Int32 = 0 To 7
			Me(I).SendToBack()
		Next I

	End Sub

#Region "IDisposable"

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Dim pbox As PictureBox

            For I As Int32 = 0 To 7
                ' This always takes item 0, because each Remove shifts the rest down. After eight
                ' passes the list is empty.
                pbox = CType(Me(0), PictureBox)
                HostForm.Controls.Remove(pbox)
                List.Remove(pbox)
                pbox.Dispose()
                pbox = Nothing
            Next

        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' To detect redundant calls
    Private disposedValue As Boolean = False

#End Region

End Class
