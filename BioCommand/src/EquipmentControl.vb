''' <summary>
''' A form that lists one batch's lockable equipment and lets the user switch each controller
''' between locked and unlocked. On load and on every Timer1 tick it refills dtEquip from the
''' batch's "Equipment" table and drops rows whose DeviceLockable is 'False'; the grid is bound to
''' that table, so each refill redraws it. A click on a row's lock cell flips that row's lock value
''' and passes it to the data logger, and the row shows a pending image for a few ticks. The
''' form-wide Locked state disables the grid. The Copy and Print buttons capture the client area
''' from the screen.
''' </summary>
Public Class EquipmentControl
    ''' <summary>
    ''' Built before the constructor body runs, so it is ready when the constructor sets the title.
    ''' </summary>
    Dim LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(BatchSummary).Assembly)
    Private culture As System.Globalization.CultureInfo
    Private database As String
    Private runningBatch As Boolean
    Private dataLogger As BCDataLogger.clsBatchDataLogger
    Private errorLogger As QuavovexEventLogger.QUAVOVEXEventLogger
    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs) ' raises notification events
    Public Event RequestUnlock(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Private db As DbSetup.DatabaseSetup
    Private dtEquip As New DataTable
    Private Lock As New DataGridViewButtonColumn
    Private gbls As GlobalVariables.GlobalVar
    Private _startTime As DateTime
    ''' <summary>
    ''' Number of timer ticks the pending image is still shown after a lock click. Zero means no row
    ''' is pending.
    ''' </summary>
    Private AddDelay As Int16 = 0
    ''' <summary>
    ''' Grid row that shows the pending image while AddDelay is above zero. -1 means none.
    ''' </summary>
    Private AddDelayRowIndex As Int16 = -1

    Public Property startTime() As DateTime
        Get
            Return _startTime
        End Get
        Set(ByVal value As DateTime)
            _startTime = value
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim Result As CreateParams = MyBase.CreateParams
            ' Assigns the style instead of combining it with the base value, so this value
            ' replaces any class style the base class set.
            Result.ClassStyle = &H208
            Return Result
        End Get
    End Property

    Private Sub InitializeMyButton(ByVal dr As DataRow)
        Try
            Dim Label1 As Label = New Label
            ' Takes the label text from column 1 of the given row.
            Label1.Text = CStr(dr(1))
            Me.Controls.Add(Label1)

            Dim MyButton As Button = New Button
            MyButton.DialogResult = Windows.Forms.DialogResult.OK
            Me.Controls.Add(MyButton)
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.InitializeMyButton -  " + ex.ToString)
        End Try
    End Sub

    Private Sub EquipmentControl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Tells the parent that this batch's equipment view is closing. The batch name travels
            ' in the event arguments.
            Dim notice As New ChildFormEventArgs("EquipmentControl Closing", database, 0)
            RaiseEvent ParentNotify(Me, notice)
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.EquipmentControl_FormClosing -  " + ex.ToString)
        End Try
    End Sub

    Private _read_only As Boolean
    Public Property ReadOnlyMode() As Boolean
        Get
            Return _read_only
        End Get
        Set(ByVal value As Boolean)
            Try
                '   make sure variable is set
                _read_only = value
                '   handle read_only setting
                If value Then
                    '   set read only text
                    Me.dgvEquipment.Enabled = False
                    Me.ToolStripButtonLock.Enabled = False
                    Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & database & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrEquipmentControl") & LocRM.GetString("StrReadOnly")
                Else
                    '   set read/write
                    Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & database & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrEquipmentControl")
                    Me.ToolStripButtonLock.Enabled = True
                    Me.dgvEquipment.Enabled = True
                    ' Going back to read/write does not leave a security-enabled terminal
                    ' unlocked, because it relocks through the Locked property. `And` evaluates
                    ' both operands.
                    If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.Terminal And gbls.SecurityEnabled Then
                        Me.Locked = True
                    End If
                End If
            Catch ex As Exception
                errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.ReadOnlyMode - " + ex.ToString)
            End Try
        End Set
    End Property
    Private _locked As Boolean
    Public Property Locked() As Boolean
        Get
            Return _locked
        End Get
        Set(ByVal value As Boolean)
            ' Any exception here is swallowed without logging.
            Try
                '   make sure variable is set
                _locked = value
                '   handle lock/unlock
                If value Then

                    Me.dgvEquipment.Enabled = False
                    ' ToolStripButtonLock_Click reads this exact text to decide which way to
                    ' toggle. Changing these literals breaks that check.
                    Me.ToolStripButtonLock.Text = "Lock"
                    Me.ToolStripButtonLock.ToolTipText = "UnLock Equipment View"
                    ' Image 0 marks locked and image 1 marks unlocked. dgvEquipment_CellFormatting
                    ' uses the same indexes for the per-row cells.
                    Me.ToolStripButtonLock.Image = ImageList1.Images(0)
                    Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & database & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrEquipmentControl") & LocRM.GetString("StrLocked")
                Else

                    Me.ToolStripButtonLock.Text = "UnLock"
                    Me.ToolStripButtonLock.ToolTipText = "Lock Equipment View"
                    Me.ToolStripButtonLock.Image = ImageList1.Images(1)
                    Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & database & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrEquipmentControl") & LocRM.GetString("StrUnLocked")
                    Me.dgvEquipment.Enabled = True
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property


    Private Sub EquipmentControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            db.GetDb(dtEquip, database, "Equipment")
            ' Only lockable equipment is listed. The same filter is repeated in Timer1_Tick, and
            ' both places must stay in step.
            Dim drow() As DataRow = dtEquip.Select("DeviceLockable = 'False'")
            Dim i3 As DataRow
            For Each i3 In drow
                dtEquip.Rows.Remove(i3)
            Next


            Me.dgvEquipment.DataSource = dtEquip
            With Me.dgvEquipment
                .ReadOnly = True
                .RowHeadersWidth = 20
                Dim x As Integer
                ' Hides every bound column first. Only EquipmentName is then made visible,
                ' followed by the image column added below.
                For x = 0 To .Columns.Count - 1
                    .Columns(x).Visible = False
                    .Columns(x).Width = 50
                    .Columns(x).ReadOnly = True
                    .Columns(x).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Next
                .Columns("EquipmentName").HeaderText = LocRM.GetString("StrEquipmentName")
                .Columns("EquipmentName").Width = 150
                .Columns("EquipmentName").Visible = True

                ' Lock
                Dim Lock As New DataGridViewImageColumn(False)
                ' Binds the column to the table's "Locked" field. dgvEquipment_CellFormatting
                ' turns each value into image 0 or 1.
                Lock.DataPropertyName = "Locked"
                Lock.HeaderText = "Lock/Unlock"
                Lock.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Lock.Width = 110

                Lock.Image = Me.ImageList1.Images(0)

                Lock.CellTemplate = New DatagridviewImageCellBlank(False)
                ' A null cell draws nothing instead of the default missing-image graphic.
                Lock.DefaultCellStyle.NullValue = Nothing
                .Columns.Add(Lock)

            End With

            ' Only a terminal with security enabled shows the lock button, and it starts locked
            ' there. Otherwise the button keeps its designer visibility.
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.Terminal And gbls.SecurityEnabled Then
                ToolStripButtonLock.Visible = True
                Me.Locked = True
            End If

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.EquipmentControl_Load -  " + ex.ToString)

        End Try
    End Sub

    Sub New(ByVal database As String, ByVal datalog As BCDataLogger.clsBatchDataLogger, ByVal errorLog As QuavovexEventLogger.QUAVOVEXEventLogger, ByVal culture As System.Globalization.CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)

        ' This call is required by the designer.
        Try
            Me.culture = culture
            ' The UI culture is set before InitializeComponent, so designer resources and later
            ' LocRM lookups resolve in that culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = culture
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            Me.database = database      ' this becomes the name of the batch: DB1, DB2, etc
            ' runningBatch determines whether a batch is being displayed or shut down
            runningBatch = True
            dataLogger = datalog
            errorLogger = errorLog
            ' The only place db is created. Load and Timer1_Tick both depend on it.
            db = New DbSetup.DatabaseSetup(errorLogger)
            gbls = gbl
            Me.Text = LocRM.GetString("StrBatch") & LocRM.GetString("StrColon") & " " & database & "  " & LocRM.GetString("StrDashes") & " " & LocRM.GetString("StrEquipmentControl")

        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.new -  " + ex.ToString)
        End Try

    End Sub

    Private Sub dgvEquipment_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvEquipment.CellFormatting
        Try
            ' Only the image column needs translating. Other columns keep default formatting.
            If TypeOf Me.dgvEquipment.Columns(e.ColumnIndex) Is DataGridViewImageColumn Then
                'Check for the null value, since this is the failure point
                If ReferenceEquals(e.Value, Nothing) Then
                ElseIf AddDelay > 0 And AddDelayRowIndex = e.RowIndex Then
                    ' The row that was just clicked shows image 3 until AddDelay runs out,
                    ' whatever its bound value is.
                    e.Value = ImageList1.Images(3)
                    e.FormattingApplied = True
                Else
                    ' The value's string form is matched against True and False through implicit
                    ' conversion. A value matching neither case is not marked as formatted.
                    Dim i As String = e.Value.ToString
                    Select Case i
                        Case True
                            e.Value = ImageList1.Images(0)
                            e.FormattingApplied = True
                        Case False
                            e.Value = ImageList1.Images(1)
                            e.FormattingApplied = True
                    End Select
                End If


            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.dgvEquipment_CellFormatting -  " + ex.ToString)
        End Try
    End Sub

    Private Sub dgvEquipment_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvEquipment.CellMouseClick
        Try
            ' Column 13 is the image column appended in Load after the table's columns. The click
            ' is accepted only when the row's field 11 is True, and header clicks (row -1) are
            ' ignored.
            If e.RowIndex > -1 AndAlso (e.ColumnIndex = 13 And dtEquip.Rows.Item(e.RowIndex).Item(11) = True) Then
                ' Flips field 12 in place. The new value is what is sent to the logger on the next
                ' line.
                dtEquip.Rows.Item(e.RowIndex).Item(12) = Not (dtEquip.Rows.Item(e.RowIndex).Item(12))
                ' Field 0 of the row is passed as an integer identifier with the new lock state.
                dataLogger.LockController(CInt(Me.dtEquip.Rows.Item(e.RowIndex).Item(0)), CBool(Me.dtEquip.Rows.Item(e.RowIndex).Item(12)))
                ' Shows the pending image for five ticks. Example: click, then ticks 1 to 4 count
                ' AddDelay down from 5 to 1, and tick 5 reaches 0 and resets the row index to -1.
                ' From then on the cell shows the reloaded value.
                AddDelay = 5
                AddDelayRowIndex = CShort(e.RowIndex)
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.dgvEquipment_CellMouseClick -  " + ex.ToString)
        End Try
    End Sub

    Private Sub dgvEquipment_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvEquipment.DataBindingComplete
        Try
            ' deselect first row selected
            dgvEquipment.ClearSelection()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.dgvEquipment_DataBindingComplete -  " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Handling this event, even with an empty body, stops the grid from showing its default
    ''' data-error dialog.
    ''' </summary>
    Private Sub dgvEquipment_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvEquipment.DataError

    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.ButtonClose_Click -  " + ex.ToString)
        End Try
    End Sub

    Private Sub ToolStripButtonLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLock.Click
        Try
            If Me.ToolStripButtonLock.Text = "Lock" Then
                Dim notice As New ChildFormEventArgs("Unlock", database, 0)
                RaiseEvent RequestUnlock(Me, notice)
                If gbls.UserGroup = LocRM.GetString("StrBioCommandAdministrator") Or gbls.UserGroup = LocRM.GetString("StrBioCommandSupervisor") Then
                    Me.Locked = False
                End If
            Else
                Dim notice As New ChildFormEventArgs("Lock", database, 0)
                RaiseEvent RequestUnlock(Me, notice)
                Me.Locked = True
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "EquipmentControl.ToolStripButtonLock_Click -  " + ex.ToString)
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' The status label is shown only when DisplayEFT returns text. Otherwise it is hidden.
            Dim DiplayText As String = MainForm.DisplayEFT(Me, startTime, database)
            If DiplayText <> Nothing Then
                ToolStripStatusLabelEFT.Text = DiplayText
                ToolStripStatusLabelEFT.Visible = True
            Else
                ToolStripStatusLabelEFT.Visible = False
            End If
            ' Clears and refills the table the grid is bound to, so each tick redraws from the
            ' database. Any local edit, including the flip made on click, is replaced by the
            ' stored value.
            dtEquip.Clear()
            db.GetDb(dtEquip, database, "Equipment")
            Dim drow() As DataRow = dtEquip.Select("DeviceLockable = 'False'")
            Dim i3 As DataRow
            ' Repeats the Load filter, because the refill brings back the rows with DeviceLockable
            ' 'False'.
            For Each i3 In drow
                dtEquip.Rows.Remove(i3)
            Next
            ' Counts down the pending-image window started in dgvEquipment_CellMouseClick.
            If AddDelay > 0 Then
                AddDelay = CShort(AddDelay - 1)
                If AddDelay = 0 Then AddDelayRowIndex = -1
            End If
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "BatchSummary.Timer1_Tick -  " + ex.ToString)
        End Try
    End Sub


    Private Sub EquipmentControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Reposition button when window size changes
        Try
            ' Keeps the three buttons at fixed offsets from the right edge: Close at 131, Print at
            ' 231 and Copy at 336 pixels.
            ButtonClose.Left = Me.Width - 131
            ButtonPrint.Left = Me.Width - 231
            ButtonCopy.Left = Me.Width - 336
        Catch ex As Exception
            errorLogger.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.FileOnly, "BatchSummary.EquipmentControl_Resize -  " + ex.ToString)
        End Try
    End Sub


    ' BITMAP handling
    Private WithEvents PD As Printing.PrintDocument
    Private PPD As PrintDialog
    Private memImage As Bitmap

    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        ' obtain screen image
        ' handles cut/paste to other applications

        ' create bitmap large enough to hold the image
        Dim pnt As New Point(0, 0)
        ' CopyFromScreen needs screen coordinates, so the client origin is converted first.
        pnt = PointToScreen(pnt)

        Dim gfx As Graphics = CreateGraphics
        Dim sz As New Size(Me.ClientSize.Width, Me.ClientSize.Height)

        ' Releases the previous capture before replacing it.
        If memImage IsNot Nothing Then memImage.Dispose()
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, gfx)

        ' create a Graphics instance from the picturebox
        Dim picbitmap As Graphics = Graphics.FromImage(memImage)

        ' copy the screen image to the bitmap
        picbitmap.CopyFromScreen(pnt.X, pnt.Y, 0, 0, sz)
        picbitmap.Dispose()
        gfx.Dispose()

        ' copy the bitmap to the clipboard
        My.Computer.Clipboard.SetImage(memImage)

    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        ' obtain image from screen
        ' handles printing

        ' create bitmap large enough to hold the image
        Dim pnt As New Point(0, 0)
        pnt = PointToScreen(pnt)

        Dim gfx As Graphics = CreateGraphics
        Dim sz As New Size(Me.ClientSize.Width, Me.ClientSize.Height)

        ' memImage must be filled before PD.Print, because PD_PrintPage draws it.
        memImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, gfx)

        ' create a Graphics instance from the picturebox
        Dim picbitmap As Graphics = Graphics.FromImage(memImage)

        ' copy the screen image to the bitmap
        picbitmap.CopyFromScreen(pnt.X, pnt.Y, 0, 0, sz)
        picbitmap.Dispose()
        gfx.Dispose()
        ' print the document
        PD = New Printing.PrintDocument
        PPD = New PrintDialog
        PPD.Document = PD
        PPD.UseEXDialog = True
        If PPD.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Print raises PrintPage before it returns. Only after that can the image and document
            ' be disposed below.
            PD.Print()
        End If
        PD.Dispose()
        memImage.Dispose()
        PPD.Dispose()

    End Sub

    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        ' print the images, window title, and date/time/print comment
        Dim fnt As System.Drawing.Font
        Dim b As Brush = New SolidBrush(Color.Black)
        fnt = New Font("Arial", 8, FontStyle.Bold)
        ' Prints the window title with the image under it, both 75 units from the left edge.
        ' HasMorePages is never set, so the job is one page.
        e.Graphics.DrawString(Me.Text, fnt, b, 75, 75)
        e.Graphics.DrawImage(memImage, 75, 100)
        fnt.Dispose()
        b.Dispose()
    End Sub


End Class
