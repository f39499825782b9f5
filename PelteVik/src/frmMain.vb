' Loads the controller setup from up to four XML files into the 32 shared slots of
' QUAVOVEXCfg.Devices, probes each configured controller, shows the result in an owner-drawn list,
' and writes the slots back out. Load fills every slot with a "none" placeholder, reads the three
' serial files and the TCP file into those slots, then calls UpdateStatus, which probes the
' devices and ends by rebuilding the list through UpdateListBox. The writers produce the same
' element and item layout the readers parse: the key attribute comes before the value attribute,
' and elements are named after each DevID. Edit, Add, Remove, Search and Refresh change the slots,
' set QUAVOVEXCfg.bDirty, and call UpdateStatus or UpdateListBox again. Save and the close prompt
' write one file per protocol, and each file holds only the devices whose Protocol matches it.
Imports System.Xml
Imports System.IO
Imports QuavovexAfsModbus

''' <summary>
''' Main setup window. It holds the controller slots in QUAVOVEXCfg.Devices and shows those with a
''' DevID other than "none" in an owner-drawn list. It probes them through UpdateStatus and writes
''' one XML file per protocol. A slot is freed by setting DevID to "none"; the object stays in the
''' array.
''' </summary>
Public Class frmMain
    Dim ConfigFile As String

    ''' <summary>
    ''' A new table is built on every AFS-side read, so names from an earlier read are not reused.
    ''' </summary>
    Dim AFSnt As NameTable
    Dim AFSnsmgr As XmlNamespaceManager

    Dim MODnt As NameTable
    Dim MODnsmgr As XmlNamespaceManager

    Dim PreviousListItem As Integer = -1

    Dim RefFlag As Boolean = False
    Private StartForm As Form
    Dim bUnitInfo As Boolean = False
    Dim Revison As String = "Rev. " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
    Dim cnfgChanged As Boolean = False
    Const NUM_LOOPS As Int16 = 56

    ''' <summary>
    ''' Shared between ReadTCPXMLFile and ProcessXmlAttr: Section names the TCP element being read,
    ''' and DevID is the slot claimed by the current TCP_DEVICE, or -1 when none has been claimed.
    ''' </summary>
    Dim Section As String = ""
    Dim DevID As Integer = -1

    ''' <summary>
    ''' Ends the process before the form shows if a second setup instance is running or if any of
    ''' the named server processes is running, because the servers read the files this form
    ''' rewrites.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'this call is required by the windows form designer.
        InitializeComponent()

        ' Need to protect against multiple instances of the server - being configured and running.
        Dim parr() As Process = Process.GetProcessesByName("NBSOPCSvrCfg")
        If Not parr Is Nothing Then
            ' The search also finds this process, so one running copy gives UBound 0 and startup
            ' continues. A second copy gives UBound 1 and ends.
            If UBound(parr) > 0 Then
                End
            End If
        End If

        ' Warn the user if the OPC Server is currently running.
        parr = Process.GetProcessesByName("NBSAFS")
        If Not parr Is Nothing Then
            ' For the server processes, a single match is enough to stop: UBound >= 0 means at
            ' least one is running.
            If UBound(parr) >= 0 Then
                MsgBox("The QUAVOVEX OPCServer must be shut down before it can be configured. ", MsgBoxStyle.OkOnly)
                End
            End If
        End If

        parr = Process.GetProcessesByName("NBSMODBUS")
        If Not parr Is Nothing Then
            If UBound(parr) >= 0 Then
                MsgBox("The QUAVOVEX OPCServer must be shut down before it can be configured. ", MsgBoxStyle.OkOnly)
                End
            End If
        End If

        parr = Process.GetProcessesByName("BIOFLOPROAB")
        If Not parr Is Nothing Then
            If UBound(parr) >= 0 Then
                MsgBox("The BioFloProAB OPCServer must be shut down before it can be configured. ", MsgBoxStyle.OkOnly)
                End
            End If
        End If

        ' The assembly version, taken when the field was initialised, is appended to the caption.
        Me.Text = Me.Text & "  " & Revison
        QUAVOVEXCfg.bDirty = False

    End Sub

    ''' <summary>
    ''' Streams one serial-protocol file into QUAVOVEXCfg.Devices. Mode becomes the Protocol of each
    ''' slot created from the DEVICELIST section. The reader remembers the last element that has no
    ''' attributes as the current section in location, and it treats each element that has
    ''' attributes as an item whose key is tr(0) and whose value is tr(1), the order AddXMLItem
    ''' writes them in.
    ''' </summary>
    Private Sub ReadXMLFile(ByVal FileName As String, ByVal Mode As String)
        Dim tr As XmlTextReader
        Dim VA As Double
        Dim location As String = ""   'Attribute("device")
        Dim devname As String = ""    'attribute("devname")
        Dim version As String = ""
        Dim pos As Integer
        Dim j As Integer

        ' If the file is missing, the slots keep whatever Load or an earlier read put in them.
        If Not File.Exists(FileName) Then Exit Sub

        ' Any exception thrown in the body ends the read without a message. Slots filled before
        ' the failure stay as they are.
        Try

            ' Only "MOD" uses the MOD name table. Every other mode, "MODBUSAB" included, rebuilds
            ' and uses the AFS fields.
            If Mode = "MOD" Then
                MODnt = New NameTable
                MODnsmgr = New XmlNamespaceManager(MODnt)
                MODnsmgr.AddNamespace(String.Empty, "MODSetup")
                tr = New XmlTextReader(FileName, MODnt)
            Else
                AFSnt = New NameTable
                AFSnsmgr = New XmlNamespaceManager(AFSnt)
                AFSnsmgr.AddNamespace(String.Empty, "AFSSetup")
                tr = New XmlTextReader(FileName, AFSnt)
            End If
            ' With no resolver, external resources such as DTDs named in the file are not fetched.
            tr.XmlResolver = Nothing

            While tr.Read()
                Select Case tr.NodeType
                    Case XmlNodeType.Element

                        If tr.HasAttributes Then
                            ' WriteSysCfg writes the date item before the version item, so the
                            ' label ends up showing the version, two spaces, then the date.
                            If location = "SYSCONFIG" Then
                                If tr(0) = "date" Then
                                    version = tr(1)
                                ElseIf tr(0) = "version" Then
                                    version = tr(1) & "  " & version

                                    If Mode = "AFS" Then
                                        lblFileInfo.Text = version
                                    Else
                                        lblModFileInfo.Text = version
                                    End If

                                End If
                            ElseIf location = "DEVICELIST" Then
                                ' DEVICELIST items have numeric keys, and their values are DevIDs
                                ' such as "Dev3" or "none". Only "Dev" values create a slot, so
                                ' the "none" padding is skipped.
                                If IsNumeric(tr(0)) Then
                                    devname = tr(1)

                                    If Microsoft.VisualBasic.Left(devname, 3) = "Dev" Then
                                        ' Turns "Dev3" into slot index 2: the text after "Dev"
                                        ' minus one.
                                        pos = CInt(Microsoft.VisualBasic.Right(devname, Len(devname) - 3)) - 1

                                        If pos >= 0 And pos < 32 Then
                                            ' The old object is replaced rather than updated. A
                                            ' later file that names the same DevN therefore
                                            ' overwrites a slot that an earlier file filled.
                                            QUAVOVEXCfg.Devices(pos) = Nothing   'necessary to clear out any previously configured information.
                                            QUAVOVEXCfg.Devices(pos) = New clsCtrlConfig(tr(1), Mode)
                                        End If
                                    End If
                                End If

                            ElseIf Microsoft.VisualBasic.Left(location, 3) = "Dev" Then
                                ' For "Dev12Loops" this gives "12Loops". The second character is a
                                ' digit, so the slot is 11. For "Dev3RefreshRate" the second
                                ' character is "R", so the slot is 2.
                                devname = Microsoft.VisualBasic.Right(location, Len(location) - 3)

                                If IsNumeric(Mid(devname, 2, 1)) Then
                                    pos = CInt(Microsoft.VisualBasic.Left(devname, 2)) - 1
                                Else
                                    pos = CInt(Microsoft.VisualBasic.Left(devname, 1)) - 1
                                End If

                                ' Only per-device sections for slots 0 to 15 are applied.
                                If pos >= 0 And pos < 16 Then   'Min/max values.

                                    ' Only these four keys are copied. Refresh-rate items and
                                    ' other device items, such as baud or unit info, are ignored
                                    ' on read.
                                    If tr(0) = "name" Then
                                        QUAVOVEXCfg.Devices(pos).Name = tr(1)

                                    ElseIf tr(0) = "id" Then
                                        QUAVOVEXCfg.Devices(pos).ID = tr(1)

                                    ElseIf tr(0) = "port" Then
                                        QUAVOVEXCfg.Devices(pos).Port = tr(1)

                                    ElseIf tr(0) = "loopsperdevice" Then
                                        QUAVOVEXCfg.Devices(pos).LpMax = tr(1)
                                    End If

                                    ' Loop values are "name,order" for most protocols and
                                    ' "name,units,order" for MODBUSAB, as written by
                                    ' WriteDevConfig. The order field picks the item index.
                                    If Microsoft.VisualBasic.Right(location, 5) = "Loops" Then
                                        If (IsNumeric(tr(0))) Then
                                            devname = tr(1)

                                            If InStr(devname, ",") > 1 Then
                                                Try
                                                    ' For example, "TEMP,3" on a MOD device sets Item(2)
                                                    ' to "TEMP". A malformed value is dropped by the
                                                    ' empty Catch.
                                                    Dim s() As String = devname.Split(","c)
                                                    If QUAVOVEXCfg.Devices(pos).Protocol = "MODBUSAB" Then
                                                        j = CDbl(s(2)) - 1
                                                        QUAVOVEXCfg.Devices(pos).Item(j) = s(0)
                                                    Else
                                                        j = CDbl(s(1)) - 1
                                                        QUAVOVEXCfg.Devices(pos).Item(j) = s(0)
                                                    End If

                                                Catch ex As Exception
                                                End Try
                                            End If

                                            If j >= 0 And j < QUAVOVEXCfg.Devices(pos).LpMax Then
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' An element with no attributes becomes the current section for the
                            ' items nested under it.
                            location = tr.Name
                        End If
                    ' The setup files are expected to hold only elements, comments and whitespace.
                    ' Any text, CDATA, processing instruction, doctype or entity reference is
                    ' shown in a message box, and reading then continues.
                    Case XmlNodeType.Text
                        MsgBox("Text: " & tr.Value)
                    Case XmlNodeType.CDATA
                        MsgBox("CDATA: " & tr.Value)
                    Case XmlNodeType.ProcessingInstruction
                        MsgBox("Inst: " & tr.Name & ", " & tr.Value)
                    Case XmlNodeType.Comment
                    Case XmlNodeType.DocumentType
                        MsgBox("Document Type: " & tr.Name & ", " & tr.Value)
                    Case XmlNodeType.EntityReference
                        MsgBox("EntityRef: " & tr.Name)
                    Case XmlNodeType.DocumentFragment
                    Case XmlNodeType.Notation
                    Case XmlNodeType.Whitespace
                    Case XmlNodeType.SignificantWhitespace
                    Case XmlNodeType.EndElement
                    Case XmlNodeType.EndEntity
                    Case XmlNodeType.XmlDeclaration
                    Case Else
                End Select
            End While

            tr.Close()

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Reads the TCP file, whose TCP_DEVICE sections hold item elements with key and value
    ''' attributes. Each item is passed to ProcessXmlAttr together with the current Section, so the
    ''' order of items in the file decides which slot later keys go to.
    ''' </summary>
    Private Sub ReadTCPXMLFile(ByVal CfgFile As String, ByVal Mode As String)
        Dim settextreader As XmlTextReader
        Dim strTxtRdr As StreamReader
        Dim err As Boolean = False
        Dim eof As Boolean = False
        Dim key As String
        Dim value As String
        Dim nodename As String = ""
        Dim attribute As String = ""
        Dim itmkey As String = ""
        Dim itmvalue As String = ""

        If CfgFile = "" Then Exit Sub       ' No file so leave.
        If Not File.Exists(CfgFile) Then Exit Sub

        strTxtRdr = New StreamReader(CfgFile)
        ' The XML reader works on the stream's BaseStream, and closing the StreamReader at the end
        ' also closes that stream.
        settextreader = New XmlTextReader(strTxtRdr.BaseStream)
        settextreader.XmlResolver = Nothing

        Do

            Try
                ' Despite its name, eof is True while Read still returns nodes. The loop stops at
                ' the real end of file or on any exception, because both set it False.
                eof = settextreader.Read()

                If eof = True Then
                    Try
                        If settextreader.IsStartElement = True Then
                            nodename = settextreader.LocalName

                            If nodename = "TCP_DEVICE" Then
                                ' Each TCP_DEVICE section begins without a slot. The slot is only
                                ' claimed when its DeviceName item arrives.
                                Section = "TCP_DEVICE"
                                DevID = -1

                            ElseIf nodename = "LOOPS" Then      'MULTIPLE LOOPS
                                Section = "LOOPS"
                            ElseIf nodename = "item" Then
                                If settextreader.HasAttributes Then
                                    ' Reads every attribute, whatever its order, and keeps the key
                                    ' and value ones. Any other attribute is ignored.
                                    For i = 0 To settextreader.AttributeCount - 1
                                        settextreader.MoveToAttribute(i)
                                        key = settextreader.Name
                                        value = (settextreader.Value)

                                        If key = "key" Then
                                            itmkey = value 'Key

                                        ElseIf key = "value" Then
                                            itmvalue = value  'Value
                                        Else

                                        End If
                                    Next i

                                    If Section = "TCP_DEVICE" Or Section = "LOOPS" Then
                                        ProcessXmlAttr(Section, itmkey, itmvalue)
                                    End If
                                End If

                            Else
                                ' Any other start element, LOOPS and item excepted, ends the
                                ' current section. Items that follow it are then ignored until the
                                ' next TCP_DEVICE or LOOPS.
                                Section = ""
                            End If
                        End If

                    Catch ex As Exception
                        eof = False
                    End Try
                End If

            Catch ex As Exception
                eof = False
            End Try
        Loop While (eof = True)

        strTxtRdr.Close()

    End Sub

    'Searching or loading form a file.
    Private Sub ProcessXmlAttr(ByVal Grp As String, ByVal Key As String, ByVal Val As String)
        ' DeviceName must come before DeviceID, HostName and TCPPort in a TCP_DEVICE, because it
        ' is the key that claims the slot those keys write to. WriteTCPDevConfig writes it first.
        If Grp = "TCP_DEVICE" Then
            'add a check to see if the device name has already been taken (added).
            If Key = "DeviceName" Then
                Dim idx As Int16
                ' Claims the first free slot in the whole 0 to 31 range. Serial files are read
                ' first in Load, so TCP devices land after them. If all 32 slots are taken, DevID
                ' stays -1 and the HostName, TCPPort and loop keys that follow are skipped.
                For idx = 0 To 31
                    If QUAVOVEXCfg.Devices(idx).DevID = "none" Then
                        ' The slot index becomes the DevID text, e.g. "4", which takes the slot
                        ' out of the "none" state.
                        QUAVOVEXCfg.Devices(idx).DevID = idx
                        DevID = idx
                        QUAVOVEXCfg.Devices(DevID).Name = Val
                        QUAVOVEXCfg.Devices(DevID).Protocol = "TCPMOD"
                        Exit For
                    End If
                Next
            End If

            If Key = "DeviceID" Then
                If IsNumeric(Val) Then
                    QUAVOVEXCfg.Devices(DevID).ID = Val
                End If
            End If

            If Key = "HostName" And (DevID >= 0) Then
                Try
                    ' For TCP devices, Port holds the host name and Option1 holds the TCP port
                    ' number. UpdateStatus and WriteTCPDevConfig use the same mapping.
                    QUAVOVEXCfg.Devices(DevID).Port = Val
                Catch ex As Exception
                End Try
            End If

            If Key = "TCPPort" And (DevID >= 0) Then
                Try
                    QUAVOVEXCfg.Devices(DevID).Option1 = Val
                Catch ex As Exception
                End Try
            End If

        ElseIf Grp = "LOOPS" And (DevID >= 0) Then
            Try
                ' A LOOPS key is the raw item index, because WriteTCPDevConfig writes the index i
                ' as the key. A key that is not a number is dropped by the Catch.
                QUAVOVEXCfg.Devices(DevID).Item(CInt(Key)) = Val
            Catch ex As Exception
            End Try
        End If

    End Sub


    ' Prompt to save the configuration if it has changed and then exit.
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' CloseForm returns True only when the user picks Cancel, which keeps the form open.
        e.Cancel = CloseForm()
    End Sub


    ''' <summary>
    ''' Requires SetStartForm to have been called first, since StartForm is hidden at the end. The
    ''' wait dialog stays up while the files are read and every configured device is probed.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim aLoop As Integer
        Dim LPUnits As String
        Dim FrmWait As Dialog1      'Wait dialog. 
        Dim CurWaitCursor As Cursor

        Me.Top = 40
        Me.Left = 60

        ' Creation of the dotnet configuration file.
        ConfigFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\\DorvoRia\\Afs Opc Server\\AFSOPC.xml"


        lblFileName.Text = QUAVOVEXCfg.AFSCFGFILE
        lblModFileName.Text = QUAVOVEXCfg.MODCFGFILE

        Dim s As String

        s = "The BioCommand OPC server controller configuration is summarized below.  " & vbCrLf &
          " > Use ""Search"" to automatically scan for connected controllers.  " & vbCrLf &
          " > Use ""Refresh"" to update the status of existing connections." & vbCrLf &
          " > Use ""Add"" or ""Edit"" to manually configure a connection."
        lblHeader.Text = s

        Me.Cursor = Cursors.Arrow
        lblRefresh.Visible = True

        Me.Refresh()

        FrmWait = New Dialog1
        FrmWait.Message = "One moment please, reading device status."
        CurWaitCursor = FrmWait.Cursor
        FrmWait.Cursor = Cursors.WaitCursor
        FrmWait.Show()
        FrmWait.Update()


        ' Every slot starts as a "none" placeholder, so the later loops over Devices can read
        ' DevID without a null check. The readers then replace or claim slots.
        For i = 0 To 31
            QUAVOVEXCfg.Devices(i) = New clsCtrlConfig("none", "AFS")
        Next

        ' The order matters. Serial files take slots by their DevN names, and the TCP file then
        ' takes the first slots still free.
        ReadXMLFile(QUAVOVEXCfg.AFSCFGFILE, "AFS")
        ReadXMLFile(QUAVOVEXCfg.MODCFGFILE, "MOD")  'OPCSERVER_CFG_FILE
        ReadXMLFile(QUAVOVEXCfg.BIOFLOPROABFILE, "MODBUSAB")
        ReadTCPXMLFile(QUAVOVEXCfg.TCPMODFILE, "TCPMOD")

        lblRefresh.Visible = True
        Me.Refresh()

        ' UpdateStatus fills Status and the loop names, then rebuilds the list.
        UpdateStatus()
        StartForm.Hide()

        FrmWait.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds the list from the slots. Row 0 is a placeholder drawn as the column header. Each
    ''' active slot adds one tab-separated row of name, port, protocol, ID and status, and fills the
    ''' loop combo box that matches its display position.
    ''' </summary>
    Private Sub UpdateListBox()
        Dim s As String
        Dim cb As ComboBox
        Dim protocol As String
        Dim lexeme As String
        Dim DispPos As Integer = 0

        lstDevices.BeginUpdate()
        lstDevices.Items.Clear()
        lstDevices.Items.Add("Header")

        ' Empties all sixteen loop boxes first, so boxes for rows that have gone do not keep stale
        ' names.
        For i = 0 To 15
            cb = Me.GetLoopBox(i)

            If Not cb Is Nothing Then
                cb.Items.Clear()
            End If
        Next

        For aDev = 0 To 31
            If QUAVOVEXCfg.Devices(aDev) Is Nothing = False AndAlso QUAVOVEXCfg.Devices(aDev).DevID <> "none" Then
                s = QUAVOVEXCfg.Devices(aDev).Name & vbTab
                s = s & QUAVOVEXCfg.Devices(aDev).Port & vbTab
                s = s & QUAVOVEXCfg.Devices(aDev).Protocol & vbTab
                s = s & QUAVOVEXCfg.Devices(aDev).ID & vbTab
                s = s & QUAVOVEXCfg.Devices(aDev).Status & vbTab

                ' The combo box follows the display row, not the slot index. The third active
                ' device gets cmbDev3Loops even if it sits in slot 10. Rows after the sixteenth
                ' get no box.
                cb = Me.GetLoopBox(DispPos)

                ' LpMax is treated as the top index, so the loop is inclusive. Blank and "none"
                ' names are not listed.
                For idx = 0 To QUAVOVEXCfg.Devices(aDev).LpMax
                    If (QUAVOVEXCfg.Devices(aDev).Item(idx) <> "" And QUAVOVEXCfg.Devices(aDev).Item(idx) <> "none") Then
                        If Not cb Is Nothing Then
                            cb.Items.Add(QUAVOVEXCfg.Devices(aDev).Item(idx))
                        End If
                    End If
                Next

                If Not cb Is Nothing Then
                    If cb.Items.Count > 0 Then
                        cb.SelectedIndex = 0
                    End If
                End If

                lstDevices.Items.Add(s)
                DispPos += 1
            End If
        Next

        Me.lstDevices.EndUpdate()
        lstDevices.Refresh()
    End Sub

    ''' <summary>
    ''' Maps a display row 0 to 15 to its loop combo box. Any other index returns Nothing, and
    ''' callers check for that.
    ''' </summary>
    Private Function GetLoopBox(ByVal Index As Integer) As ComboBox
        Select Case Index
            Case 0
                Return Me.cmbDev1Loops

            Case 1
                Return Me.cmbDev2Loops

            Case 2
                Return Me.cmbDev3Loops

            Case 3
                Return Me.cmbDev4Loops

            Case 4
                Return Me.cmbDev5Loops

            Case 5
                Return Me.cmbDev6Loops

            Case 6
                Return Me.cmbDev7Loops

            Case 7
                Return Me.cmbDev8Loops

            Case 8
                Return Me.cmbDev9Loops

            Case 9
                Return Me.cmbDev10Loops

            Case 10
                Return Me.cmbDev11Loops

            Case 11
                Return Me.cmbDev12Loops

            Case 12
                Return Me.cmbDev13Loops

            Case 13
                Return Me.cmbDev14Loops

            Case 14
                Return Me.cmbDev15Loops

            Case 15
                Return Me.cmbDev16Loops

            Case Else
                Return Nothing
        End Select
    End Function

    Private Sub lstDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDevices.SelectedIndexChanged
        ' The selection highlight is painted by DrawItem itself, so the list is redrawn whenever
        ' the selection changes.
        lstDevices.Refresh()
    End Sub

    ''' <summary>
    ''' Paints row 0 as bold column titles with an underline, and every other row as five fields cut
    ''' from its tab-separated text. Each field is drawn at a fixed offset (2, 102, 202, 302, 382),
    ''' blue with white text when the row is selected.
    ''' </summary>
    Private Sub lstDevices_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstDevices.DrawItem
        Dim rect As System.Drawing.Rectangle
        Dim rectTxt As System.Drawing.Rectangle
        Dim s As String
        Dim lexeme As String = ""
        Dim DevName As String = ""
        Dim Com As String = ""
        Dim Proto As String = ""
        Dim ID As String = ""
        Dim DevStat As String = ""
        Dim NoBox As ComboBox = Nothing
        Dim pos As Integer
        Dim sbr As System.Drawing.Brush
        Dim a As System.Drawing.Font
        Dim scolr As System.Drawing.Brush

        If e.Index < 0 Then Exit Sub
        ' sender is used late-bound, so Items, GetItemRectangle and SelectedIndex resolve at run
        ' time against the ListBox.
        If e.Index >= sender.Items.Count Then Exit Sub

        rect = sender.GetItemRectangle(e.Index)

        If e.Index = 0 Then

            a = New System.Drawing.Font("Microsoft SansSerif", 8, (FontStyle.Bold))
            scolr = New System.Drawing.SolidBrush(System.Drawing.Color.White)
            sbr = New System.Drawing.SolidBrush(System.Drawing.Color.Black)


            e.Graphics.FillRectangle(scolr, rect)
            e.Graphics.DrawString("Controller", a, sbr, rect.Left + 2, rect.Top + 2)
            e.Graphics.DrawString("Comm Port", a, sbr, rect.Left + 102, rect.Top + 2)
            e.Graphics.DrawString("Protocol", a, sbr, rect.Left + 202, rect.Top + 2)
            e.Graphics.DrawString("  ID  ", a, sbr, rect.Left + 302, rect.Top + 2)

            e.Graphics.DrawString("Status", a, sbr, rect.Left + 382, rect.Top + 2)
            e.Graphics.DrawString("Loops", a, sbr, rect.Left + 490, rect.Top + 2)
            e.Graphics.DrawLine(System.Drawing.Pens.Black, rect.Left, rect.Bottom, rect.Right, rect.Bottom)

        Else

            s = sender.Items(e.Index)
            ' Each field is taken only when a tab follows at least one character.
            ' "R1\tCOM3\tMOD\t1\tActive\t" yields all five fields. If a field is empty, its tab
            ' sits at position 1, s is not shortened, and every later field stays blank too.
            pos = InStr(s, vbTab)

            If pos > 1 Then
                DevName = Microsoft.VisualBasic.Left(s, pos - 1)
                s = Microsoft.VisualBasic.Right(s, Len(s) - pos)
            End If

            pos = InStr(s, vbTab)

            If pos > 1 Then
                Com = Microsoft.VisualBasic.Left(s, pos - 1)
                s = Microsoft.VisualBasic.Right(s, Len(s) - pos)
            End If

            pos = InStr(s, vbTab)

            If pos > 1 Then
                Proto = Microsoft.VisualBasic.Left(s, pos - 1)
                s = Microsoft.VisualBasic.Right(s, Len(s) - pos)
            End If

            pos = InStr(s, vbTab)

            If pos > 1 Then
                ID = Microsoft.VisualBasic.Left(s, pos - 1)
                s = Microsoft.VisualBasic.Right(s, Len(s) - pos)
            End If

            pos = InStr(s, vbTab)

            If pos > 1 Then
                DevStat = Microsoft.VisualBasic.Left(s, pos - 1)
                s = Microsoft.VisualBasic.Right(s, Len(s) - pos)
            End If

            ' Selected and unselected rows differ only in their fill and text colours. Both fill
            ' one pixel below the top of the row, so the header's underline is not painted over.
            If e.Index = sender.SelectedIndex Then
                a = New System.Drawing.Font("Microsoft SansSerif", 8)
                sbr = New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
                scolr = New System.Drawing.SolidBrush(System.Drawing.Color.White)

                e.Graphics.FillRectangle(sbr, rect.Left, rect.Top + 1, rect.Right - rect.Left, rect.Bottom - rect.Top - 1)
                e.Graphics.DrawString(DevName, a, scolr, rect.Left + 2, rect.Top + 6)
                e.Graphics.DrawString(Com, a, scolr, rect.Left + 102, rect.Top + 6)
                e.Graphics.DrawString(Proto, a, scolr, rect.Left + 202, rect.Top + 6)
                e.Graphics.DrawString(ID, a, scolr, rect.Left + 302, rect.Top + 6)
                e.Graphics.DrawString(DevStat, a, scolr, rect.Left + 382, rect.Top + 6)

            Else
                a = New System.Drawing.Font("Microsoft SansSerif", 8)
                sbr = New System.Drawing.SolidBrush(System.Drawing.Color.White)
                scolr = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
                e.Graphics.FillRectangle(sbr, rect.Left, rect.Top + 1, rect.Right - rect.Left, rect.Bottom - rect.Top - 1)
                e.Graphics.DrawString(DevName, a, scolr, rect.Left + 2, rect.Top + 6)
                e.Graphics.DrawString(Com, a, scolr, rect.Left + 102, rect.Top + 6)
                e.Graphics.DrawString(Proto, a, scolr, rect.Left + 202, rect.Top + 6)
                e.Graphics.DrawString(ID, a, scolr, rect.Left + 302, rect.Top + 6)
                e.Graphics.DrawString(DevStat, a, scolr, rect.Left + 382, rect.Top + 6)

            End If
        End If

        ' The brushes and font are created anew for each row, so they are disposed here.
        sbr.Dispose()
        scolr.Dispose()
        a.Dispose()

    End Sub

    ''' <summary>
    ''' Frees the selected controller's slot by setting DevID to "none". The object stays in the
    ''' array, so later searches for a free slot can reuse it.
    ''' </summary>
    Private Sub cmdRmv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRmv.Click
        Dim strSvr As String
        Dim ctrlr As clsCtrlConfig
        Dim ans As Long

        strSvr = GetSelectedControllerName()
        If strSvr = "" Then
            MsgBox("Select an item before clicking Remove")
            Exit Sub
        End If

        ans = MsgBox("Are you sure you want to remove controller " & strSvr & " from the server configuration?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Remove Controller")
        If ans = MsgBoxResult.No Then
            Exit Sub
        End If

        QUAVOVEXCfg.bDirty = True
        Me.cmdSave.Enabled = True

        ' The lookup is by the name shown in the list's first column.
        ctrlr = QUAVOVEXCfg.GetControllerByName(strSvr)

        If Not ctrlr Is Nothing Then
            ctrlr.DevID = "none"
            ctrlr.Name = ""
            ctrlr.ID = -1
        End If

        UpdateListBox()

    End Sub

    ''' <summary>
    ''' Returns the text before the first tab of the selected row, which is the controller name. It
    ''' returns "" when nothing is selected, when the header row 0 is selected, or when the name is
    ''' empty.
    ''' </summary>
    Private Function GetSelectedControllerName() As String
        Dim s As String
        Dim pos As Integer

        If (lstDevices.SelectedIndex < 1) Or (lstDevices.SelectedIndex >= lstDevices.Items.Count) Then
            Return ""
        Else
            s = Me.lstDevices.Items.Item(lstDevices.SelectedIndex)
            pos = InStr(s, vbTab)

            If pos < 2 Then
                Return ""
            Else
                Return Microsoft.VisualBasic.Left(s, pos - 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' frmSearch edits the controller object in place through SetCtrlrRef. If the dialog is not
    ''' cancelled, the loop names are wiped and then read again from the controller by UpdateStatus.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        'Need to allow a user to specify or the wizard to fill in the device information.
        'Only the loops with names is important.
        Dim IFC As frmSearch
        Dim ctrlr As clsCtrlConfig
        Dim Cursr As Cursor
        Dim strSvr As String
        Dim i As Integer

        strSvr = GetSelectedControllerName()
        If strSvr = "" Then
            MsgBox("Select an item before clicking Edit")
            Exit Sub
        End If

        ctrlr = QUAVOVEXCfg.GetControllerByName(strSvr)

        If ctrlr Is Nothing = False Then
            IFC = New frmSearch
            ' Tab 2 opens the dialog on the editing page. Add uses tab 3 and Search uses tab 0.
            IFC.TabControl.SelectedIndex = 2

            IFC.SetCtrlrRef(ctrlr)
            IFC.ShowDialog()

            'first kill all loops 0 - loop Max.
            If IFC.Cancel = False Then
                lblRefresh.Visible = True
                Me.Refresh()

                ' Covers indexes 0 to 61, the highest LpMax that UpdateStatus sets (MODBUSAB).
                For i = 0 To 61
                    ctrlr.Item(i) = "none"
                Next

                QUAVOVEXCfg.bDirty = True
                Me.cmdSave.Enabled = True

                Cursr = Me.Cursor
                Me.Cursor = Cursors.WaitCursor

                UpdateStatus()

                Me.Cursor = Cursr
            End If


        End If

    End Sub

    ''' <summary>
    ''' Takes the first free slot among 0 to 15 and creates a new controller named by position, then
    ''' lets frmSearch fill it in. A cancelled dialog frees the slot again by setting DevID to
    ''' "none".
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' Adding a sensoric device/controller must be performed manually using a dialog.  
        ' All aspects of the config file are required.  
        '            Must enter the controller  address along with the protocol. 
        Dim sr As Integer = -1
        Dim IFC As frmSearch
        Dim ctrlr As clsCtrlConfig
        Dim i As Integer

        For i = 0 To 15
            If QUAVOVEXCfg.Devices(i).DevID = "none" Then
                sr = i
                Exit For
            End If
        Next

        If (sr < 0) Or (sr >= 16) Then
            MsgBox("Cannot add a new controller.  Maximun number of controllers has been reached.")
            Exit Sub
        End If

        QUAVOVEXCfg.Devices(sr) = Nothing
        ' & binds more loosely than +, so slot 0 gets DevID "Dev1". This is the DevN form that
        ' ReadXMLFile parses back into slot 0.
        ctrlr = New clsCtrlConfig("Dev" & sr + 1, "AFS")      ' Create controller with unique id. Sr+1
        QUAVOVEXCfg.Devices(sr) = ctrlr

        IFC = New frmSearch
        IFC.TabControl.SelectedIndex = 3

        IFC.SetCtrlrRef(ctrlr)
        IFC.ShowDialog()

        If IFC.Cancel = True Then  ' clear the device info before exit
            QUAVOVEXCfg.Devices(sr).DevID = "none"
            Exit Sub
        End If

        lblRefresh.Visible = True
        Me.Refresh()

        QUAVOVEXCfg.bDirty = True
        Me.cmdSave.Enabled = True

        ' The new device's loops are cleared up to its LpMax, and UpdateStatus then reads the real
        ' names from the controller.
        For i = 0 To QUAVOVEXCfg.Devices(sr).LpMax
            QUAVOVEXCfg.Devices(sr).Item(i) = "none"
        Next

        UpdateStatus()
    End Sub

    ''' <summary>
    ''' Writes the DEVICE_TABLE document for one protocol: SYSCONFIG, DEVICELIST, then one section
    ''' for each active slot whose Protocol equals Mode. Mode "ALL" writes every active slot. An
    ''' existing file is overwritten.
    ''' </summary>
    Private Sub WriteXMLFile(ByVal FileName As String, ByVal Mode As String)
        Dim writer As XmlTextWriter
        Dim pos As Integer
        Dim lastpos

        'The file path will be verified here ... If the file path
        'does not exist the path will be created.
        If Not File.Exists(FileName) = True Then
            ' Finds the last backslash so that only the folder part of the path is created. For
            ' "C:\a\b\x.xml", Left gives "C:\a\b\". CreateDirectory does nothing if the folder
            ' already exists.
            pos = InStr(FileName, "\")
            lastpos = 1

            Do While pos > 0
                lastpos = pos
                pos = InStr(lastpos + 1, FileName, "\")
            Loop

            Directory.CreateDirectory(Microsoft.VisualBasic.Left(FileName, lastpos))
        End If

        Try
            writer = New XmlTextWriter(FileName, System.Text.Encoding.UTF8)

        Catch e As Exception
            ' If the file cannot be opened, the exception text is shown and nothing is written.
            MsgBox(e.ToString)
            Exit Sub

        End Try

        writer.Formatting = Formatting.Indented

        ' Write the Xml declaration.
        writer.WriteStartDocument()

        ' Write first element of the Station Address Table.
        writer.WriteStartElement("DEVICE_TABLE")

        ' Write the SysInfo node
        WriteSysCfg(writer, Mode)

        ' Write the Devicelist node
        WriteDevList(writer, Mode)

        ' Write the device configuration 
        ' write devices based on mode. 

        For anItem = 0 To 31
            If QUAVOVEXCfg.Devices(anItem).DevID <> "none" And
                (QUAVOVEXCfg.Devices(anItem).Protocol = Mode Or Mode = "ALL") Then

                ' TCP devices are written as TCP_DEVICE sections, which ReadTCPXMLFile reads.
                ' Every other protocol uses the DevN layout read by ReadXMLFile.
                If Mode = "TCPMOD" Then
                    WriteTCPDevConfig(writer, QUAVOVEXCfg.Devices(anItem))
                Else
                    WriteDevConfig(writer, QUAVOVEXCfg.Devices(anItem))
                End If

            End If
        Next

        ' End the Modbus Station Address Table.
        writer.WriteEndElement()

        ' Write the XML to file and close the writer.
        writer.WriteEndDocument()
        writer.Close()

    End Sub

    ''' <summary>
    ''' Writes &lt;item key=".." value=".."/&gt;. ReadXMLFile reads the key as attribute 0 and the
    ''' value as attribute 1, so the two attributes must stay in this order.
    ''' </summary>
    Private Sub AddXMLItem(ByVal writer As System.Xml.XmlTextWriter, ByVal key As String, ByVal value As String)
        writer.WriteStartElement("item")
        ' Write the key
        writer.WriteAttributeString("key", key)
        ' Write the value
        writer.WriteAttributeString("value", value)
        ' Close the item element.
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The date item must be written before version, because ReadXMLFile joins them in that order
    ''' for the file-info labels. Serial line settings are written per protocol. TCPMOD gets none.
    ''' </summary>
    Private Sub WriteSysCfg(ByVal writer As System.Xml.XmlTextWriter, ByVal mode As String)
        Dim version As String

        ' Start a system info element.
        writer.WriteStartElement("SYSCONFIG")
        writer.WriteComment("Wizard generated configuration file.")
        ' Now is turned into a string using the current culture's date format.
        AddXMLItem(writer, "date", Now)
        version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

        AddXMLItem(writer, "version", version)

        If mode = "AFS" Then
            AddXMLItem(writer, "data_bits", "8")
            AddXMLItem(writer, "stop_bits", "2")
            AddXMLItem(writer, "parity", "even")
        ElseIf mode = "MOD" Then
            AddXMLItem(writer, "data_bits", "8")
            AddXMLItem(writer, "stop_bits", "1")
            AddXMLItem(writer, "parity", "none")
        ElseIf mode = "MODBUSAB" Then
            AddXMLItem(writer, "data_bits", "8")
            AddXMLItem(writer, "stop_bits", "1")
            AddXMLItem(writer, "parity", "none")
            AddXMLItem(writer, "Port1", "1")
        ElseIf mode = "TCPMOD" Then
        End If

        writer.WriteComment("debug logger option settings")
        'The CRITICAL,ERROR,WARNING,INFO, and DEBUG setting muse be disabled.
        writer.WriteComment("NONE=0,CRITICAL=1,ERR=2,WARNING=4,INFO=8,DEBUG=16,OTHER=32,ALL=255")
        ' By the legend written above, 2 selects ERR logging.
        AddXMLItem(writer, "logoption", "2")
        writer.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Lists the active devices of this protocol under keys 1, 2, 3… with their DevID as the value.
    ''' It then pads the list with "none" entries up to key 16. Example: three devices give keys 1
    ''' to 3, then 4 to 16 set to "none". Nothing is written for TCPMOD.
    ''' </summary>
    Private Sub WriteDevList(ByVal writer As System.Xml.XmlTextWriter, ByVal Mode As String)
        Dim numconfigured As Integer = 0
        Dim ValueCount As Integer
        Dim i As Int16

        If Mode <> "TCPMOD" Then

            If Mode = "ALL" Then
                ValueCount = 32
            Else
                ValueCount = 16
            End If

            writer.WriteStartElement("DEVICELIST")

            writer.WriteComment("Contains current defined devices")

            writer.WriteComment("Assign name of device configuration data, none if not defined")

            For i = 0 To 31
                If QUAVOVEXCfg.Devices(i).DevID <> "none" And
                    (QUAVOVEXCfg.Devices(i).Protocol = Mode Or Mode = "ALL") Then

                    numconfigured = numconfigured + 1

                    ' Keys are numbered in the order the devices are written, not by slot. The
                    ' reader finds the slot from the DevID value, so the numbering does not affect
                    ' where a device is loaded.
                    AddXMLItem(writer, numconfigured, QUAVOVEXCfg.Devices(i).DevID)

                End If
            Next


            ' flesh out the remaining number of devices.
            If numconfigured < ValueCount Then
                For i = numconfigured To 15
                    AddXMLItem(writer, i + 1, "none")
                Next
            End If

            writer.WriteComment("Serial communicaion receive timeout")
            AddXMLItem(writer, "comtimeout", "1000")

            writer.WriteComment("Maximum number of devices")

            AddXMLItem(writer, "maxdevices", 16)

            'End the device name table
            writer.WriteEndElement()
        End If

    End Sub


    ''' <summary>
    ''' Writes three elements for one serial device, each named from its DevID: DevN, holding
    ''' identity and line settings; DevNRefreshRate, holding read rates in seconds; and DevNLoops,
    ''' holding loop names. ReadXMLFile finds the slot again from the number after "Dev".
    ''' </summary>
    Private Sub WriteDevConfig(ByVal writer As System.Xml.XmlTextWriter, ByVal Device As clsCtrlConfig)
        Dim i As Int16

        writer.WriteStartElement(Device.DevID)
        writer.WriteComment("Device definition")

        AddXMLItem(writer, "name", Device.Name)

        AddXMLItem(writer, "id", Device.ID)

        AddXMLItem(writer, "port", Device.Port)
        ' Booleans are written as 1 or 0.
        AddXMLItem(writer, "Unit info", System.Convert.ToInt16(Device.UnitTypeInfo))
        AddXMLItem(writer, "Loop shutdown", System.Convert.ToInt16(Device.LoopShutdown))

        ' AFS always advertises 10 loops. MOD and MODBUSAB advertise LpMax + 1, since LpMax is the
        ' top index.
        If Device.Protocol = "AFS" Then
            AddXMLItem(writer, "baud", "9600")
            AddXMLItem(writer, "loopsperdevice", "10")
        ElseIf Device.Protocol = "MOD" Then
            AddXMLItem(writer, "baud", "19200")
            AddXMLItem(writer, "loopsperdevice", (Device.LpMax + 1).ToString)
        ElseIf Device.Protocol = "MODBUSAB" Then
            AddXMLItem(writer, "baud", "19200")
            AddXMLItem(writer, "Port1", "1")
            AddXMLItem(writer, "loopsperdevice", (Device.LpMax + 1).ToString)
        End If

        AddXMLItem(writer, "loops", Device.LoopCount)
        ' The value names the refresh-rate element written next, e.g. "Dev3RefreshRate".
        AddXMLItem(writer, "readrefresh", Device.DevID & "RefreshRate")

        ' Close the device
        writer.WriteEndElement()

        'Add the read refresh rate
        writer.WriteStartElement(Device.DevID & "RefreshRate")
        writer.WriteComment("Loop read refresh rate in seconds")

        ' MODBUSAB uses slower rates and no UNITS item. For the other protocols, LOCK is only
        ' written when the unit-info probe in UpdateStatus succeeded.
        If Device.Protocol = "MODBUSAB" Then
            AddXMLItem(writer, "PV", "5")
            AddXMLItem(writer, "SP", "8")
            AddXMLItem(writer, "OU", "12")
            AddXMLItem(writer, "MODE", "20")
            AddXMLItem(writer, "LOCK", "30")

        Else
            AddXMLItem(writer, "PV", "2")
            AddXMLItem(writer, "SP", "4")
            AddXMLItem(writer, "OU", "10")
            AddXMLItem(writer, "UNITS", "300")
            AddXMLItem(writer, "MODE", "10")

            If Device.UnitTypeInfo = True Then
                AddXMLItem(writer, "LOCK", "30")
            End If

        End If

        writer.WriteEndElement()

        'Add the loops
        writer.WriteStartElement(Device.DevID & "Loops")

        writer.WriteComment("Names of available loops")

        ' Needs a special handler for MODBUSAB
        If Device.Protocol = "MODBUSAB" Then
            ' HMM get the order number.
            Dim j As Integer = 1

            ' MODBUSAB keeps each loop's original position: with items A, none, B it writes
            ' "A,u,1" and "B,u,3". Read back, the third field puts B at index 2 again, and the
            ' middle field carries the units read by UpdateStatus.
            For i = 0 To Device.LpMax
                If Device.Item(i) <> "none" Then
                    AddXMLItem(writer, j, Device(i) & "," & Device.LpUnits(i) & "," & CStr(i + 1))
                    j = j + 1
                End If
            Next

        Else
            'Order the loops accrdingly.
            Dim j As Integer = 1

            ' Other protocols write consecutive order numbers: A, none, B gives "A,1" and "B,2".
            ' Read back, B moves to index 1, so gaps close up.
            For i = 0 To Device.LpMax
                If Device.Item(i) <> "none" Then
                    AddXMLItem(writer, j, Device(i) & "," & j)
                    j = j + 1
                End If
            Next
        End If

        writer.WriteEndElement()

    End Sub


    ''' <summary>
    ''' Writes one TCP_DEVICE section. DeviceName comes first because ProcessXmlAttr claims a slot
    ''' on that key.
    ''' </summary>
    Private Sub WriteTCPDevConfig(ByVal writer As System.Xml.XmlTextWriter, ByVal Device As clsCtrlConfig)
        Dim i As Int16

        writer.WriteStartElement("TCP_DEVICE")
        writer.WriteComment("Device Name and ID")
        ' Doesn't make sense to have a null name. 
        AddXMLItem(writer, "DeviceName", Device.Name)

        'Device ID is not required for TCPModbus communications because the 
        'controller is always known.
        AddXMLItem(writer, "DeviceID", Device.ID)

        writer.WriteComment("Device addressing")

        ' Port holds the host name for TCP devices, and Option1 holds the TCP port.
        AddXMLItem(writer, "HostName", Device.Port)

        AddXMLItem(writer, "TCPPort", Device.Option1)

        '''''''''''Add the loops''''''''''''
        writer.WriteStartElement("LOOPS")

        writer.WriteComment("Names of available loops")

        ' The key is the item index itself, so ProcessXmlAttr puts each name back at the same
        ' index. Gaps are kept, unlike the serial layout.
        For i = 0 To Device.LpMax
            If Device.Item(i) <> "none" And Device.Item(i) <> "" Then
                AddXMLItem(writer, i, Device.Item(i))
            End If
        Next
        writer.WriteEndElement()

        'End the device.
        writer.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Writes all four protocol files and clears the dirty flag. Each file keeps only devices of
    ''' its own protocol, so a device is saved only through its own file.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' This assumes the server is not active on the machine.  AFS64.exe
        WriteXMLFile(QUAVOVEXCfg.AFSCFGFILE, "AFS")
        WriteXMLFile(QUAVOVEXCfg.MODCFGFILE, "MOD")
        WriteXMLFile(QUAVOVEXCfg.BIOFLOPROABFILE, "MODBUSAB")
        WriteXMLFile(QUAVOVEXCfg.TCPMODFILE, "TCPMOD")
        QUAVOVEXCfg.bDirty = False
        Me.cmdSave.Enabled = False

    End Sub

    ''' <summary>
    ''' Probes each configured device in slots 0 to 15 that has a port. It sets Status, LpMax and
    ''' the loop names from what the device reports, and for serial devices also the unit-info,
    ''' loop-shutdown and unit fields, before rebuilding the list. Each probe blocks the UI thread.
    ''' TCP probes also include two 2-second pauses.
    ''' </summary>
    Private Sub UpdateStatus()
        Dim AFS As Object = Nothing
        Dim temp As String
        ' Keyed by port name. It records ports already reported as failing to open, so devices
        ' that share a port produce only one message.
        Dim anME As New Collection
        Dim SerialError As Boolean
        Dim i As Integer, j As Integer
        Dim strmsg As String

        For idx = 0 To 15       '  interate through devices configured and connection status.

            If QUAVOVEXCfg.Devices(idx).DevID <> "none" And QUAVOVEXCfg.Devices(idx).Port <> "" Then
                'determine protocol used, assume MODBUS

                If QUAVOVEXCfg.Devices(idx).Protocol = "MODBUSAB" Then
                    'BIOFLOPROAB opcserver initial query.
                    AFS = New ABModbusComSP(QUAVOVEXCfg.Devices(idx).Port)
                    AFS.setupport()
                    QUAVOVEXCfg.Devices(idx).LpMax = 61

                ElseIf QUAVOVEXCfg.Devices(idx).Protocol = "MOD" Then
                    AFS = New AfsModbus(QUAVOVEXCfg.Devices(idx).Port, QUAVOVEXCfg.Devices(idx).Protocol)
                    QUAVOVEXCfg.Devices(idx).LpMax = 32

                ElseIf QUAVOVEXCfg.Devices(idx).Protocol = "TCPMOD" Then
                    ' An empty Option1 falls back to the library's default TCP port. The pause
                    ' that follows gives the socket time to connect before Scaleup and Connected
                    ' are read.
                    AFS = New TCPModbus.clsTCPModbusSkt(QUAVOVEXCfg.Devices(idx).Name, QUAVOVEXCfg.Devices(idx).ID, QUAVOVEXCfg.Devices(idx).Port, If(QUAVOVEXCfg.Devices(idx).Option1 = "", TCPModbus.TCPModbusSrv.DefaultPort, CInt(QUAVOVEXCfg.Devices(idx).Option1)))
                    System.Threading.Thread.Sleep(2000)

                    ' The loop range depends on what the controller reports through Scaleup: top
                    ' index 56 if true, otherwise 31.
                    If AFS.Scaleup = True Then
                        QUAVOVEXCfg.Devices(idx).LpMax = 56
                    Else
                        QUAVOVEXCfg.Devices(idx).LpMax = 31
                    End If

                Else
                    AFS = New AfsModbus(QUAVOVEXCfg.Devices(idx).Port, QUAVOVEXCfg.Devices(idx).Protocol)

                    QUAVOVEXCfg.Devices(idx).LpMax = 31
                End If

                If QUAVOVEXCfg.Devices(idx).Protocol = "TCPMOD" Then
                    Dim TCPSkt As TCPModbus.clsTCPModbusSkt
                    Dim x As Integer
                    ' The ID is replaced by the slot number plus one, whatever was loaded from the
                    ' file.
                    QUAVOVEXCfg.Devices(idx).ID = idx + 1     'necessary because this is configured derived from local testing.

                    TCPSkt = AFS

                    ' An offline controller keeps the loops it has, so that Save does not drop them.
                    If TCPSkt.Connected = False Then
                        QUAVOVEXCfg.Devices(idx).Status = "InActive"
                    Else
                        QUAVOVEXCfg.Devices(idx).Status = "Active"
                        QUAVOVEXCfg.Devices(idx).Option1 = TCPSkt.TCPPort

                        ' Only a connected controller has its names cleared and refilled. Each
                        ' name is stored at the loop number the controller reports for it, not in
                        ' key order.
                        For x = 0 To QUAVOVEXCfg.Devices(idx).LpMax
                            QUAVOVEXCfg.Devices(idx).Item(x) = "none"
                        Next

                        For Each lp As String In TCPSkt.Controller.Loops.Keys
                            Dim nLp As TCPModbus.clsQUAVOVEXLoop
                            nLp = TCPSkt.Controller.Loops.Item(lp)
                            QUAVOVEXCfg.Devices(idx).Item(nLp.LoopNum) = lp
                        Next

                    End If

                    TCPSkt.Dispose()
                    TCPSkt = Nothing        'clear and continue
                    AFS = Nothing
                    System.Threading.Thread.Sleep(2000)
                ElseIf Not AFS.Open Then
                    Try
                        ' Collection.Item throws for an unknown key, so the message is shown and
                        ' the port is recorded only the first time. With two devices on COM3, one
                        ' message appears.
                        temp = anME.Item(QUAVOVEXCfg.Devices(idx).Port)
                    Catch ex As Exception

                        MsgBox("Unable to open " & QUAVOVEXCfg.Devices(idx).Port & ".  It may be in use by another application.", MsgBoxStyle.OkOnly, "QUAVOVEX OPC Server Setup")
                        anME.Add(QUAVOVEXCfg.Devices(idx).Port, QUAVOVEXCfg.Devices(idx).Port)

                    End Try

                    QUAVOVEXCfg.Devices(idx).Status = "InActive"

                    For j = 0 To QUAVOVEXCfg.Devices(idx).LpMax
                        QUAVOVEXCfg.Devices(idx).Item(j) = "none"
                    Next
                Else

                    ' Both GetLoopnames and getunitinfo signal success by returning False, hence
                    ' the Not.
                    If Not AFS.GetLoopnames(QUAVOVEXCfg.Devices(idx).ID) Then
                        QUAVOVEXCfg.Devices(idx).Status = "Active"

                        ' LpMax takes the number of names returned. MODBUSAB lowers it by one so
                        ' that it becomes a top index.
                        QUAVOVEXCfg.Devices(idx).LpMax = AFS.readmsglist.count

                        If QUAVOVEXCfg.Devices(idx).Protocol = "MODBUSAB" Then
                            QUAVOVEXCfg.Devices(idx).LpMax -= 1
                        End If

                        For j = 0 To QUAVOVEXCfg.Devices(idx).LpMax
                            Try

                                temp = AFS.ReadMsgList(j)
                                temp = Trim(temp)

                                ' Makes repeated names unique by padding them to five characters
                                ' and adding a digit. A loop 0 "TEMP" followed by a loop 1 "TEMP"
                                ' gives "TEMP 1" and "TEMP 2". A third "TEMP" becomes "TEMP 3",
                                ' because comparing it with "TEMP 2" takes the Else branch and
                                ' raises the sixth character by one.
                                If j > 0 Then
                                    For k = 0 To j - 1
                                        If InStr(QUAVOVEXCfg.Devices(idx).Item(k), temp) = 1 Then
                                            If Len(temp) < 5 Then
                                                temp = temp & Space(5 - Len(temp))
                                                QUAVOVEXCfg.Devices(idx).Item(k) = temp & "1"
                                                temp = temp & "2"
                                            ElseIf Len(temp) = 5 Then
                                                QUAVOVEXCfg.Devices(idx).Item(k) = temp & "1"
                                                temp = temp & "2"
                                            Else
                                                Dim km As String
                                                km = Mid(temp, 6, 1)

                                                If IsNumeric(km) = True Then
                                                    km = CStr(CInt(km) + 1)
                                                Else
                                                    QUAVOVEXCfg.Devices(idx).Item(k) = Microsoft.VisualBasic.Left(temp, 5) & "1"
                                                    km = "2"
                                                End If
                                                temp = Microsoft.VisualBasic.Left(temp, 5) & km

                                            End If

                                        End If
                                    Next
                                End If

                            Catch ex As Exception
                                temp = "none"

                                ' A failure reading index 1 marks the whole device InActive and
                                ' clears all its names. A failure at any other index only sets
                                ' that one name to "none".
                                If j = 1 Then
                                    QUAVOVEXCfg.Devices(idx).Status = "InActive"
                                    QUAVOVEXCfg.Devices(idx).UnitTypeInfo = False      'Setup based on loop status.
                                    For x = 0 To QUAVOVEXCfg.Devices(idx).LpMax
                                        QUAVOVEXCfg.Devices(idx).Item(x) = "none"
                                    Next
                                    Exit For
                                End If
                            End Try

                            ' Placeholders the device returns, any name starting "NoLp" or equal
                            ' to "NA", are stored as "none" so that the list and the writers skip
                            ' them.
                            If Microsoft.VisualBasic.Left(temp, 4) = "NoLp" Or temp = "NA" Then
                                temp = "none"
                            End If
                            QUAVOVEXCfg.Devices(idx).Item(j) = temp

                        Next

                        ' For non-MODBUSAB devices, both flags start False and only become True if
                        ' getunitinfo succeeds. The port is opened again for this second query.
                        If QUAVOVEXCfg.Devices(idx).Protocol <> "MODBUSAB" Then
                            QUAVOVEXCfg.Devices(idx).UnitTypeInfo = False      'Setup based on loop status.
                            QUAVOVEXCfg.Devices(idx).LoopShutdown = False      'Setup based on loop status.
                            AFS.Open()

                            If Not AFS.getunitinfo(QUAVOVEXCfg.Devices(idx).ID) Then
                                QUAVOVEXCfg.Devices(idx).UnitTypeInfo = True

                                'Recreate as the ability to shutdown is not as important as the threshold setting.
                                Try
                                    QUAVOVEXCfg.Devices(idx).LoopShutdown = True
                                    ' LoopShutdown starts True, and the reply is then searched for
                                    ' the token before "B310CTRL". An exception while parsing
                                    ' leaves the flag as it was at that moment.
                                    strmsg = AFS.ReadMsg()

                                    If strmsg <> "" Then
                                        Dim sMSG As String()
                                        sMSG = strmsg.Split(CChar(" "))

                                        'Check for the OUT=MAX setting at the bottom.
                                        If sMSG.Length > 1 Then
                                            ' Scans the space-separated tokens from the end down
                                            ' to index 1, so cnt - 1 is always a valid index. Only
                                            ' the last "B310CTRL" counts.
                                            For cnt = sMSG.Length - 1 To 1 Step -1

                                                If sMSG(cnt) = "B310CTRL" Then
                                                    Dim ans As String, atest As Char
                                                    ans = sMSG(cnt - 1)

                                                    atest = ans.Substring(0, 1).ToUpper
                                                    ' The decision rests on the preceding token's first
                                                    ' letter: below "K", as in "J5", clears the flag;
                                                    ' "K" with a number of 3 or more, as in "K3", keeps
                                                    ' it; a bare "K" or "K2" clears it; a letter after
                                                    ' "K", as in "L1", keeps it.
                                                    If CStr(atest) < "K" Then
                                                        QUAVOVEXCfg.Devices(idx).LoopShutdown = False
                                                        Exit For
                                                    ElseIf CStr(atest) = "K" Then
                                                        If ans.Length > 1 Then
                                                            If System.Convert.ToInt16(ans.Substring(1, ans.Length - 1)) >= 3 Then Exit For
                                                            QUAVOVEXCfg.Devices(idx).LoopShutdown = False
                                                        Else
                                                            QUAVOVEXCfg.Devices(idx).LoopShutdown = False
                                                        End If
                                                        Exit For
                                                    End If
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If

                                Catch ex As Exception
                                    'If there is something wrong with the reply from the controller 
                                    ' Then no shutdown.
                                End Try
                            End If
                        End If

                        If QUAVOVEXCfg.Devices(idx).Protocol = "MODBUSAB" Then
                            AFS.Open()

                            ' For MODBUSAB, the per-loop units are read into LpUnits with "NA"
                            ' turned into "". WriteDevConfig writes them as the middle field of
                            ' each loop value.
                            If Not AFS.GetUnits(QUAVOVEXCfg.Devices(idx).ID) Then

                                Try
                                    For k = 0 To QUAVOVEXCfg.Devices(idx).LpMax
                                        QUAVOVEXCfg.Devices(idx).LpUnits(k) = AFS.ReadMsgList(k)

                                        If QUAVOVEXCfg.Devices(idx).LpUnits(k) = "NA" Then QUAVOVEXCfg.Devices(idx).LpUnits(k) = ""
                                    Next

                                Catch ex As Exception
                                End Try
                                AFS.close()
                            End If
                        End If

                    Else
                        QUAVOVEXCfg.Devices(idx).Status = "InActive"

                    End If

                    AFS.Close()
                End If

                AFS = Nothing

            End If
        Next

        ' Hides the refresh notice that callers show before a probe, then redraws the list with
        ' the new status.
        Me.lblRefresh.Visible = False
        UpdateListBox()


    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ' The notice is shown and painted before the blocking probe starts.
        lblRefresh.Visible = True
        Me.Refresh()
        UpdateStatus()

    End Sub

    ''' <summary>
    ''' Returns True only to cancel closing. Choosing Yes writes all four files and No skips
    ''' writing; both then end the process at once with End, so the FormClosing handler never gets a
    ''' result back. With no unsaved changes it returns False and the form closes normally. An
    ''' exception is shown and closing goes ahead.
    ''' </summary>
    Private Function CloseForm() As Boolean
        Dim ans As Long

        Try

            ' Prompts must occur once to write the file or exit.
            ' remaining controllers flagged for edit can be skipped. 
            If QUAVOVEXCfg.bDirty = True Then
                ans = MsgBox("Changes have been made to the configuration - do you wish to save them?", MsgBoxStyle.YesNoCancel, "Close Server Setup")

                If ans = MsgBoxResult.Cancel Then   'return to main form.
                    Return True
                End If

                If ans = MsgBoxResult.Yes Then
                    'write the file configuration
                    WriteXMLFile(QUAVOVEXCfg.AFSCFGFILE, "AFS")
                    WriteXMLFile(QUAVOVEXCfg.MODCFGFILE, "MOD")
                    WriteXMLFile(QUAVOVEXCfg.BIOFLOPROABFILE, "MODBUSAB")
                    WriteXMLFile(QUAVOVEXCfg.TCPMODFILE, "TCPMOD")
                    Me.cmdClose.Enabled = False
                    Me.Text += "  -- Closing"
                    End
                Else
                    Me.cmdClose.Enabled = False
                    Me.Text += "  -- Closing"
                    End
                End If

            Else
                Me.cmdClose.Enabled = False
                Me.Text += "  -- Closing"
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Return False
    End Function

    Private Sub cmdRmvAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRmvAll.Click
        Dim ans As MsgBoxResult
        Dim idx As Int16

        ans = MsgBox("Are you sure you want to remove all controllers from the server configuration?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Remove All Controllers")

        If ans = MsgBoxResult.No Then
            Exit Sub
        End If

        QUAVOVEXCfg.bDirty = True
        Me.cmdSave.Enabled = True

        ' Frees every slot in the array, including slots above 15, by clearing name and ID and
        ' setting DevID to "none". The objects remain for reuse.
        For idx = 0 To UBound(QUAVOVEXCfg.Devices)
            QUAVOVEXCfg.Devices(idx).Name = ""
            QUAVOVEXCfg.Devices(idx).ID = -1
            QUAVOVEXCfg.Devices(idx).DevID = "none"
        Next

        UpdateListBox()
    End Sub

    ''' <summary>
    ''' Opens frmSearch on its scan page with no controller reference. Whatever it adds to the slots
    ''' is then probed, and Save is enabled whether or not anything changed.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim IFC As frmSearch

        IFC = New frmSearch
        IFC.TabControl.SelectedIndex = 0
        IFC.ShowDialog()

        lblRefresh.Visible = True
        Me.Refresh()
        UpdateStatus()
        Me.cmdSave.Enabled = True

    End Sub


    ''' <summary>
    ''' Load hides this form when it finishes, so this must be called before the main form loads.
    ''' </summary>
    Public Sub SetStartForm(frm As Form)
        StartForm = frm
    End Sub

    Private Sub cmdhelp_Click(sender As Object, e As EventArgs) Handles cmdhelp.Click

        ' The help file is expected next to the executable.
        Help.ShowHelp(Me, System.Windows.Forms.Application.StartupPath & "\nbsopcsvrcfgA.chm")

    End Sub

End Class
