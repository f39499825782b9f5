''' <summary>
''' The OPC server manager (main menu Tools, "OPC UA Server Manager"). It lists the OPC servers that the
''' browser finds on this computer and keeps NBSServerList.txt beside the program: the controller
''' servers, whose trees frmSelLoops and frmAsgnEq show as controllers and loops and add whole. A
''' checked server is in the list. Names in the file that the browser no longer finds stay listed.
''' </summary>
Public Class frmSvrMgr
    Private ReadOnly msListFile As String = Application.StartupPath & "\NBSServerList.txt"

    Private Sub frmSvrMgr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Servers() As String = Nothing
        Dim Listed As New List(Of String)
        Try
            If IO.File.Exists(msListFile) Then
                For Each sLine As String In IO.File.ReadAllLines(msListFile)
                    If Trim(sLine) <> "" Then Listed.Add(Trim(sLine))
                Next
            End If
            Dim myBrowser As New OPC.OpcServerBrowser()
            myBrowser.GetServerList(Servers)
            Array.Sort(Servers)
            For Each sServer As String In Servers
                clbServers.Items.Add(sServer, Listed.Contains(sServer, StringComparer.OrdinalIgnoreCase))
            Next
        Catch excp As Exception
            MsgBox(excp.Message, , Me.Text)
        End Try
        For Each sServer As String In Listed
            If Not clbServers.Items.Cast(Of String)().Contains(sServer, StringComparer.OrdinalIgnoreCase) Then
                clbServers.Items.Add(sServer, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the checked servers, one per line.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            IO.File.WriteAllLines(msListFile, clbServers.CheckedItems.Cast(Of String)().ToArray())
        Catch excp As Exception
            MsgBox(excp.Message, , Me.Text)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
