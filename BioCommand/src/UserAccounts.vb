Imports NbsEventLogger.NBSEventLogger
Imports System.DirectoryServices
Imports System.Threading
Imports System.Resources
Imports System.Globalization
Imports System.Collections.Specialized

''' <summary>
''' Dialog that creates local Windows users and adds each to an access-level group. It will not
''' close while the administrator group has no members.
''' </summary>
Public Class UserAccounts

    Private errorLogger As NbsEventLogger.NBSEventLogger   'error logger
    Dim LocRM As New ResourceManager("BioCommand.MainStrings", GetType(UserAccounts).Assembly)
    ''' <summary>
    ''' The selected text is used directly as the local group name, so these resource strings must
    ''' match group names on this machine.
    ''' </summary>
    Dim accessLevels() As String
    Dim LogOffTime() As String = {5, 10, 15, 30, 60, 90, 120, LocRM.GetString("StrNever")}
    Dim db As DbSetup.DatabaseSetup   'database object holds connection
    Dim dt As New DataTable   'datatable holds information from database
    Dim gbls As GlobalVariables.GlobalVar
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As CultureInfo, ByVal gbl As GlobalVariables.GlobalVar)

        Try
            ' Set before InitializeComponent so the designer resources load in the requested
            ' culture.
            Thread.CurrentThread.CurrentUICulture = culture
            accessLevels = New String() {LocRM.GetString("StrBioCommandAdministrator"), LocRM.GetString("StrBioCommandSupervisor"), LocRM.GetString("StrBioCommandOperator")}

            ' Initialize all the controls on the form
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any constructor code after InitializeComponent(); call.

            errorLogger = errorLog  'set the error looger
            gbls = gbl
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ERROR_MESSAGE, LogTargets.LOG_BOTH, "UserAccounts.New -  " & ex.ToString)
        End Try

    End Sub

    'this disables the close button of the window
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Assigning replaces the base class style instead of adding to it.
            cp.ClassStyle = 520
            Return cp
        End Get
    End Property

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If GetGroupMembers(LocRM.GetString("StrBioCommandAdministrator")) <> 0 Then
                Me.Close()
            Else
                MsgBox("Please create atleast one user in the group 'BioCommand Administrator', you will not be able to axis the system with out administrator account", , "BioCommand Security")
                Exit Sub
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ERROR_MESSAGE, LogTargets.LOG_BOTH, "UserAccounts.ButtonCancel_Click -  " & ex.ToString)
        End Try
    End Sub

    Private Sub UserAccounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The database object is created here and used by ButtonCreateUser_Click to write the
            ' event record.
            db = New DbSetup.DatabaseSetup(errorLogger)

            ' The data source is a string array, so SelectedValue is the group name text itself.
            ComboBoxGroup.DataSource = accessLevels

        Catch ex As Exception
            errorLogger.LogEvent(LogType.ERROR_MESSAGE, LogTargets.LOG_BOTH, "UserAccounts.UserAccounts_Load -  " & ex.ToString)
        End Try

    End Sub

    Private Sub ButtonCreateUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreateUser.Click
        Try ' Creating machine object
            ' The WinNT provider binds to the local machine's account database.
            Using dirEntry As DirectoryEntry = New DirectoryEntry("WinNT://" + System.Environment.MachineName + ",computer")

            ' Check if mandatory fields are empty
            If TextBoxUserName.Text = Nothing Then
                ' In VB a string compared with Nothing matches an empty string, so these checks
                ' catch blank fields.
                MsgBox(LocRM.GetString("StrUserName"), , "BioCommand")
                Exit Sub
            ElseIf TextBoxPasword.Text = Nothing Then
                MsgBox(LocRM.GetString("StrPassword"), , "BioCommand")
                Exit Sub
            ElseIf TextBoxConfirmPassword.Text = Nothing Then
                MsgBox(LocRM.GetString("StrConfirmPassword"), , "BioCommand")
                Exit Sub
            ElseIf TextBoxPasword.Text <> TextBoxConfirmPassword.Text Then
                MsgBox(LocRM.GetString("StrPasswordMatch"), , "BioCommand")
                ' Both fields are cleared so the user must retype both passwords.
                TextBoxConfirmPassword.Text = Nothing
                TextBoxPasword.Text = Nothing
                Exit Sub
            ElseIf ComboBoxGroup.SelectedValue = Nothing Then
                MsgBox(LocRM.GetString("StrSelectGroup"), , "BioCommand")
                Exit Sub
            Else
                ' adding  the user
                Dim dirEntryUser As DirectoryEntry = dirEntry.Children.Add(TextBoxUserName.Text, "user")
                Dim dirEntryDevGroup As DirectoryEntry = Nothing
                Try
                    ' setting the password
                    dirEntryUser.Invoke("SetPassword", New Object() {TextBoxPasword.Text})
                    ' The account is committed before the group lookup, so its Path refers to a saved
                    ' account.
                    dirEntryUser.CommitChanges()

                    Try
                        ' Retrieve innformation about the group
                        dirEntryDevGroup = dirEntry.Children.Find(ComboBoxGroup.SelectedValue, "group")
                        ' Any error after the commit removes the new account again.
                        If Not dirEntryDevGroup Is Nothing Then
                            ' add user to the required group
                            dirEntryDevGroup.Invoke("Add", New Object() {dirEntryUser.Path.ToString()})
                        Else
                            Throw New InvalidOperationException("Group not found: " & ComboBoxGroup.SelectedValue)
                        End If
                    Catch
                        dirEntry.Children.Remove(dirEntryUser)
                        Throw
                    End Try
                Finally
                    dirEntryUser.Close()
                    If Not dirEntryDevGroup Is Nothing Then dirEntryDevGroup.Close()
                End Try

                MsgBox("User Account Created Successfully", , "BioCommand")

                ' The record names the logged-in operator from gbls, not the new account.
                Dim eventLogItem As New DbSetup.EventLog With {
                    .UserName = gbls.UserName,
                    .TimeStamp = DateTime.Now,
                    .Description = "New User Account Created for Group " & ComboBoxGroup.SelectedValue
                }

                db.AddDb(eventLogItem, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.EventsLog.ToString)

                ' refresh the system event log
                GdtEventLog.Clear()
                ' The shared event table is cleared and then refilled, so it includes the entry
                ' just added.
                db.GetDb(GdtEventLog, "RecipeDatabase", DbSetup.DatabaseSetup.DatabaseTables.EventsLog.ToString)

                ' Clear the text fields and combo box
                TextBoxConfirmPassword.Text = Nothing
                TextBoxPasword.Text = Nothing
                TextBoxUserName.Text = Nothing
                ComboBoxGroup.SelectedItem = Nothing

            End If
            End Using
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ERROR_MESSAGE, LogTargets.LOG_BOTH, "UserAccounts.ButtonCreateUser_Click -  " + ex.ToString)
            ' The user sees the raw exception message, while the full trace goes to the log.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Try
            ' Closing is refused while the count is zero. A failed lookup (-1) lets the dialog
            ' close instead of holding it open for good, e.g. when the group is absent.
            If GetGroupMembers(LocRM.GetString("StrBioCommandAdministrator")) <> 0 Then
                Me.Close()
            Else
                MsgBox("Please create atleast one user in the group 'BioCommand Administrator', you will not be able to axis the system with out administrator account", , "BioCommand Security")
                Exit Sub
            End If
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ERROR_MESSAGE, LogTargets.LOG_BOTH, "UserAccounts.ButtonClose_Click -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the members of a local group. It returns 0 when the group has no members and -1 when
    ''' any error is caught.
    ''' </summary>
    Public Function GetGroupMembers(ByVal strGroup As String) As Integer
        Dim collectionOfMembers As New StringCollection
        Dim memberCount As Integer = 0
        Try
            ' get the machine information
            Using dirEntry As DirectoryEntry = New DirectoryEntry("WinNT://" + System.Environment.MachineName + ",computer")
            ' find the group
            Using grpEntry As DirectoryEntry = dirEntry.Children.Find(strGroup, "group")
            If Not grpEntry Is Nothing Then
                ' groups have members, so get the members using Invoke
                Dim objMembers As Object = grpEntry.Invoke("members")
                ' enumerate though the objects returned
                For Each objMember As Object In CType(objMembers, IEnumerable)
                    ' create a DirectoryEntry from each member object
                    Using userEntry As New DirectoryEntry(objMember)
                        memberCount = memberCount + 1
                    End Using
                Next
            End If
            End Using
            End Using
        Catch ex As Exception
            errorLogger.LogEvent(LogType.ERROR_MESSAGE, LogTargets.LOG_BOTH, "UserAccounts.GetGroupMembers -  " & ex.ToString)
            memberCount = -1
        End Try
        Return memberCount
    End Function
End Class
