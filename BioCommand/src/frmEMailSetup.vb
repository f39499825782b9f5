Imports DbSetup
Imports QuavovexEventLogger

''' <summary>
''' Edits a single e-mail alarm settings row, either for one recipe or for a named database, and can
''' send a test message.
''' </summary>
Public Class frmEMailSetup
    Private msDBName As String
    Private msDBType As String
    Private moErrLog As QuavovexEventLogger.QUAVOVEXEventLogger = Nothing
    Private moDB As DatabaseSetup
    Private miRecipeID As Integer
    Private mbReadOnly As Boolean = False
    Private arEMail As ArrayList
    Private EMailObj As Email = Nothing


    Public Sub New(ByVal DBName As String, ByVal DBType As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
    End Sub

    ''' <summary>
    ''' This overload supplies the logger. The other leaves moErrLog Nothing, which is why every
    ''' LogEvent call is guarded.
    ''' </summary>
    Public Sub New(ByVal DBName As String, ByVal DBType As String, ByVal ErrLogger As QuavovexEventLogger.QUAVOVEXEventLogger)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        msDBName = DBName
        msDBType = DBType
        moErrLog = ErrLogger
    End Sub
    Private Sub frmEMailSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        moDB = New DatabaseSetup(moErrLog)

        If moDB Is Nothing Then
            MsgBox("Create DBsetup failed")
        End If

        ' In "Recipe" mode, DBName is matched against recipe names, and the settings live in
        ' "RecipeDatabase" keyed by recipe ID. Otherwise DBName names the database itself.
        If msDBType = "Recipe" Then
            miRecipeID = GetRecipeID()
            'make sure recipe is not running - if it is then present read only items
            If GetRecipeInUse() = True Then
                ' Besides locking the inputs, this flag makes Save and Close only close the form
                ' without writing.
                mbReadOnly = True
                ButtonAdd.Enabled = False
                lstToAddr.Enabled = False
                txtToAddr.ReadOnly = True
                txtFromAddr.ReadOnly = True
                txtServer.ReadOnly = True
                txtUser.ReadOnly = True
                txtPW.ReadOnly = True
                txtPort.ReadOnly = True
                Me.Text = Me.Text & " - (ReadOnly)"
                ButtonClose.Enabled = False
                btnClear.Enabled = False
            End If
            Try
                arEMail = New ArrayList
                moDB.GetDb(arEMail, miRecipeID, "RecipeDatabase", "Email")
            Catch obe As Exception
                MsgBox(obe.ToString)
            End Try
        Else

            Try
                arEMail = New ArrayList
                moDB.GetDb(arEMail, msDBName, "Email")
            Catch obe As Exception
                MsgBox(obe.ToString)
            End Try
        End If

        If arEMail.Count > 0 Then
            'Only one email entry allowed - Get the first (or maybe only) object to see if non-"empty"
            Dim iCounter As Integer = 1
            ' Only the first row is used. Later rows are neither shown nor written back.
            EMailObj = arEMail(0)
            txtFromAddr.Text = EMailObj.EmailFrom
            ' A non-numeric stored port leaves the box empty.
            If IsNumeric(EMailObj.PortNumber) Then
                txtPort.Text = EMailObj.PortNumber
            End If
            Dim sTemp As String = EMailObj.SMTPServer
            ' The SSL checkbox is stored inside SMTPServer as a "###SSL###" prefix; 9 is that
            ' prefix's length. For example, "###SSL###mailhost" loads as checked with server
            ' "mailhost", and a value without the prefix loads unchecked and unchanged.
            If Strings.Left(sTemp, 9) = "###SSL###" Then
                chkSSL.Checked = True
                txtServer.Text = Strings.Right(sTemp, Len(sTemp) - 9)
            Else
                chkSSL.Checked = False
                txtServer.Text = sTemp
            End If

            txtUser.Text = EMailObj.UserName
            txtPW.Text = EMailObj.Password
            sTemp = EMailObj.EmailTo
            ' Peels one address off the front at each ";". "a;b;" adds "a", then "b", then stops
            ' when the remainder is empty. An empty piece, as in "a;;b;", is skipped. A final piece
            ' without ";" is added whole, and the loop ends because InStr returned 0.
            While iCounter > 0
                If Not (sTemp = "") Then
                    iCounter = InStr(sTemp, ";")
                    If iCounter > 1 Then
                        lstToAddr.Items.Add(Strings.Left(sTemp, iCounter - 1))
                        sTemp = Strings.Right(sTemp, Len(sTemp) - iCounter)
                    ElseIf iCounter = 1 Then
                        sTemp = Strings.Right(sTemp, Len(sTemp) - 1)
                    Else
                        lstToAddr.Items.Add(sTemp)
                    End If
                Else
                    iCounter = 0
                End If
            End While

        End If

    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Try
            ' Decides between AddDb and UpdateDb. A new row is written only when nothing was
            ' loaded at startup.
            Dim bNew As Boolean = False
            Dim sTemp As String = ""

            If mbReadOnly Then
                Me.Close()
                Exit Sub
            End If

            'check that minimum parameters are entered
            If ValidateInput() = False Then
                Exit Sub
            End If

            'setup object if this is a new entry
            If EMailObj Is Nothing Then
                EMailObj = New Email()
                bNew = True
            End If

            'done with validation - write out parameters
            EMailObj.EmailFrom = txtFromAddr.Text
            For i As Integer = 0 To lstToAddr.Items.Count - 1
                ' Every entry gets a trailing ";", so two entries "a" and "b" save as "a;b;". The
                ' load loop relies on this separator.
                sTemp = sTemp & lstToAddr.Items(i) & ";"
            Next
            EMailObj.EmailTo = sTemp
            If chkSSL.Checked Then
                ' This prefix must stay identical to the one parsed at load, or SSL settings are
                ' lost on the next open.
                EMailObj.SMTPServer = "###SSL###" & txtServer.Text
            Else
                EMailObj.SMTPServer = txtServer.Text
            End If
            EMailObj.UserName = txtUser.Text
            EMailObj.Password = txtPW.Text
            ' A non-numeric port is not written, so the object keeps its previous port value.
            If IsNumeric(txtPort.Text) Then EMailObj.PortNumber = txtPort.Text

            'write out to db
            If msDBType = "Recipe" Then
                ' Ties the row to this recipe before writing. miRecipeID is 0 when the recipe
                ' lookup failed.
                EMailObj.RecipeID = miRecipeID
                If bNew Then
                    moDB.AddDb(EMailObj, "RecipeDatabase", "Email") '(ByVal {Object}, ByVal {DB Name}, ByVal {TableName})
                Else
                    moDB.UpdateDb(EMailObj, "RecipeDatabase", "Email") '(ByVal {Object}, ByVal {DB Name}, ByVal {TableName})
                End If
            Else
                If bNew Then
                    moDB.AddDb(EMailObj, msDBName, "Email") '(ByVal {Object}, ByVal {DB Name}, ByVal {TableName})
                Else
                    moDB.UpdateDb(EMailObj, msDBName, "Email") '(ByVal {Object}, ByVal {DB Name}, ByVal {TableName})
                End If
            End If

            Me.Close()
        Catch Except As Exception
            MsgBox(Except.ToString)
        End Try
    End Sub

    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        If Not (txtToAddr.Text = "") Then
            lstToAddr.Items.Add(txtToAddr.Text)
            txtToAddr.Text = ""
        End If
    End Sub

    Private Sub lstToAddr_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstToAddr.DoubleClick
        'delete the address
        If MsgBox("Delete entry " & lstToAddr.SelectedItem & "?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.Yes Then
            lstToAddr.Items.Remove(lstToAddr.SelectedItem)
        End If
    End Sub

    Private Sub lstToAddr_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstToAddr.MouseUp
        ' Right-click deletes whichever item is currently selected, after confirmation.
        If e.Button = MouseButtons.Right And lstToAddr.SelectedItem <> "" Then
            'delete the address
            If MsgBox("Delete entry " & lstToAddr.SelectedItem & "?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.Yes Then
                lstToAddr.Items.Remove(lstToAddr.SelectedItem)
            End If
        End If
    End Sub

    Private Function GetRecipeID() As Integer
        Try
            Dim arRecipe As New ArrayList
            Dim i As Integer
            Dim RecipeObj As Recipe
            moDB.GetDb(arRecipe, "RecipeDatabase", "Recipe") ' (ByVal {ArrayList to populate}, ByVal {Strig DB Name}, ByVal {string table name})
            For i = 0 To arRecipe.Count - 1
                RecipeObj = arRecipe(i)
                If RecipeObj.RecipeName = msDBName Then
                    Return Convert.ToInt32(RecipeObj.RecipeID)
                End If
            Next
            MsgBox("Could Not find the specified recipe")
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error_Notify, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LogFile, "Could not find specied recipe")
            End If
            ' Returns 0 both when no recipe matches and when the lookup throws.
            Return 0
        Catch Except As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error_Notify, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LogFile, "Error in frmSelLoop.GetRecipeID - " & Except.ToString)
            End If
            Return 0
        End Try
    End Function

    Private Function GetRecipeInUse() As Boolean
        Try
            Dim arRecipe As New ArrayList
            Dim i As Integer
            Dim RecipeObj As Recipe
            moDB.GetDb(arRecipe, "RecipeDatabase", "Recipe") ' (ByVal {ArrayList to populate}, ByVal {Strig DB Name}, ByVal {string table name})
            ' When no recipe matches, the function ends without a Return and yields False, so the
            ' form stays editable.
            For i = 0 To arRecipe.Count - 1
                RecipeObj = arRecipe(i)
                If RecipeObj.RecipeName = msDBName Then
                    Return RecipeObj.UsedInBatch
                End If
            Next
        Catch Except As Exception
            If moErrLog IsNot Nothing Then
                moErrLog.LogEvent(QuavovexEventLogger.QUAVOVEXEventLogger.LogType.Error_Notify, QuavovexEventLogger.QUAVOVEXEventLogger.LogTargets.LogFile, "Error in frmSelLoop.GetRecipeInUse - " & Except.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shared by save and test. Checks run in this order, and only the first missing field is
    ''' reported.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        If txtFromAddr.Text = "" Then
            MsgBox("eMail notification will not work without an eMail from address.  Please enter an eMail from address.", vbOKOnly, "Incomplete Entry")
            Return False
        ElseIf lstToAddr.Items.Count < 1 Then
            MsgBox("eMail notification will not work without at least one eMail to address.  Please enter an eMail to address.", vbOKOnly, "Incomplete Entry")
            Return False
        ElseIf txtServer.Text = "" Then
            MsgBox("eMail notification will not work without specifying a mail server.  Please enter an SMTP server address.", vbOKOnly, "Incomplete Entry")
            Return False
        ElseIf txtUser.Text = "" Then
            MsgBox("eMail notification will not work without a user name.  Please enter a user name.", vbOKOnly, "Incomplete Entry")
            Return False
        ElseIf txtPW.Text = "" Then
            'pw is optional - but boxed marked up anyway...
            MsgBox("Please enter a password.", vbOKOnly, "Incomplete Entry")
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTest.Click
        'do some validation
        If ValidateInput() = False Then
            Exit Sub
        Else
            Try
                Dim smtpNetCreds As System.Net.NetworkCredential = New System.Net.NetworkCredential(txtUser.Text, txtPW.Text)
                Dim smtpMailServer As System.Net.Mail.SmtpClient
                If IsNumeric(txtPort.Text) Then
                    ' The port text converts implicitly to the Integer parameter. Without a
                    ' numeric port, the client's default port is used.
                    smtpMailServer = New System.Net.Mail.SmtpClient(txtServer.Text, txtPort.Text)
                Else
                    smtpMailServer = New System.Net.Mail.SmtpClient(txtServer.Text)
                End If
                If chkSSL.Checked Then
                    smtpMailServer.EnableSsl = True
                End If
                smtpMailServer.Credentials = smtpNetCreds

                ' The display name is fixed. Only the address comes from the form.
                Dim FromEmail As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(txtFromAddr.Text, "BioCommand eMail Alarm")
                Dim SendMessage As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage
                SendMessage.From = FromEmail
                Dim ToEmail As System.Net.Mail.MailAddress
                For i As Integer = 0 To lstToAddr.Items.Count - 1
                    ToEmail = New System.Net.Mail.MailAddress(lstToAddr.Items(i))
                    SendMessage.To.Add(ToEmail)
                Next
                SendMessage.Subject = "BioCommand eMail Alarm Test"
                SendMessage.Body = "This is a test alarm message sent from BioCommand.  Do not reply."

                ' Sends with the values on screen, not the saved ones. Nothing is written to the
                ' database here.
                smtpMailServer.Send(SendMessage)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        'delete the address
        If lstToAddr.SelectedItem <> "" Then
            If MsgBox("Delete entry " & lstToAddr.SelectedItem & "?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.Yes Then
                lstToAddr.Items.Remove(lstToAddr.SelectedItem)
            End If
        Else
            MsgBox("Highlight a 'To List' entry before clicking 'Remove'.", MsgBoxStyle.OkOnly, "BioCommand SFI")
        End If

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' DefaultButton2 makes No the default, so pressing Enter does not clear the settings.
        If MsgBox("Are you sure you want to clear all email setup information and exit?  This will disable any eMail alarm notification.", vbYesNo + MsgBoxStyle.DefaultButton2, "Confirm Clear and Exit") = MsgBoxResult.Yes Then
            'params were previously setup - need to update them
            If EMailObj Is Nothing Then
                Me.Close()
                Exit Sub
            End If

            ' The text fields are blanked but the row is updated rather than deleted. PortNumber
            ' keeps its value.
            EMailObj.EmailFrom = ""
            EMailObj.EmailTo = ""
            EMailObj.SMTPServer = ""
            EMailObj.UserName = ""
            EMailObj.Password = ""

            'write out to db
            If msDBType = "Recipe" Then
                ' The recipe ID is reapplied so the update targets this recipe's row.
                EMailObj.RecipeID = miRecipeID
                moDB.UpdateDb(EMailObj, "RecipeDatabase", "Email") '(ByVal {Object}, ByVal {DB Name}, ByVal {TableName})
            Else
                moDB.UpdateDb(EMailObj, msDBName, "Email") '(ByVal {Object}, ByVal {DB Name}, ByVal {TableName})
            End If

            Me.Close()
        End If
    End Sub
End Class
