' Displays a single recipe's stored details and the batches that belong to it. The parameterised
' constructor sets the UI culture, recipe name, logger and globals, and the Load handler relies on
' all of these. Load reads the Recipe table and finds the row by name, then reads the Batch table
' and lists the batches with that recipe's ID. ReadOnlyMode only rebuilds the title text. Closing
' the form raises ParentNotify with the recipe name.
Imports DbSetup
Imports System.Globalization
Imports System.Resources
Imports System.ComponentModel
Public Class RecipeinfoFrm
    Inherits System.Windows.Forms.Form

    Private LocRM As New System.Resources.ResourceManager("BioCommand.MainStrings", GetType(RecipeinfoFrm).Assembly)
    Private recipeName As String
    Private db As DatabaseSetup
    Private errorLogger As NbsEventLogger.NBSEventLogger

    Public Event ParentNotify(ByVal Sender As Object, ByVal e As ChildFormEventArgs)
    Dim cultur As CultureInfo
    Dim recipeID As Decimal

    Dim gbls As GlobalVariables.GlobalVar
    Private _read_only As Boolean


#Region "Form Stuff"
    Private Sub RecipeinfoFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any exception thrown by a ParentNotify handler is logged, and the form still closes.
            Dim e2 As New ChildFormEventArgs("BatchinfoFrm Closing", Me.recipeName, 0.0F)
            RaiseEvent ParentNotify(Me, e2)
        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "RecipeinfoFrm.RecipeinfoFrm_FormClosing -  " & ex.ToString)
        End Try
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The value is assigned rather than combined with the base style, so the class style
            ' ends up as exactly these two flags.
            cp.ClassStyle = &H208  ' Set the CS_NOCLOSE and CS_DBLCLKS window class styles.
            Return cp
        End Get
    End Property
    Private Sub RecipeinfoFrm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load


        Try
            Dim dt As New DataTable

            db = New DatabaseSetup(errorLogger)

            db.GetDb(dt, "RecipeDatabase", "Recipe")

            ' Single quotes are doubled so the name stays inside the filter's quoted literal:
            ' Mix'A becomes 'Mix''A'. If no row matches, dr(0) throws, the catch logs the error,
            ' and the form opens with empty fields.
            Dim dr() As DataRow = dt.Select("RecipeName = '" & Replace(recipeName, "'", "''") & "'")

            ' Columns are read by position: 1 is the name, 2 the description, 4 the owner and 5
            ' the creation time.
            TextBoxRecipeName.Text = dr(0).Item(1).ToString
            TextBoxDescription.Text = dr(0).Item(2).ToString
            TextBoxOwner.Text = dr(0).Item(4).ToString
            TextBoxTimeCreated.Text = dr(0).Item(5).ToString
            Dim batchcount As Integer
            Dim dt2 As New DataTable
            db.GetDb(dt2, "RecipeDatabase", "Batch")
            ' Column 0 of the recipe row is used as an unquoted numeric filter value against
            ' Batch.RecipeID.
            Dim dr2() As DataRow = dt2.Select("RecipeID = " & dr(0).Item(0) & "")
            recipeID = dr(0).Item(0)
            For batchcount = 0 To dr2.Length - 1
                ' Column 1 of each batch row is listed, in the order the table returns the rows.
                ListBoxBatches.Items.Add(dr2(batchcount).Item(1))
            Next

            ' Because And is used, both conditions are evaluated. The owner fields stay visible
            ' only for PharmXP with security enabled.
            If gbls.BioCommandType = GlobalVariables.GlobalVar.Type.PharmXP And gbls.SecurityEnabled Then


            Else
                TextBoxOwner.Visible = False
                LabelOwner.Visible = False
            End If

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "RecipeinfoFrm.RecipeinfoFrm_Load -  " & ex.ToString)
        End Try

    End Sub
#End Region

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub
    Public Sub New(ByVal recipe As String, ByVal errorLog As NbsEventLogger.NBSEventLogger, ByVal culture As CultureInfo, ByRef gbl As GlobalVariables.GlobalVar)
        MyBase.New()

        Try

            ' Setting the culture before InitializeComponent makes the designer load localized
            ' resources. The setting remains on the calling thread afterwards.
            Threading.Thread.CurrentThread.CurrentUICulture = culture
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            recipeName = recipe
            errorLogger = errorLog
            cultur = culture
            Text = LocRM.GetString("StrRecipe") & ": " & recipeName & "  - " & LocRM.GetString("StrRecipeInformation")
            'Add any initialization after the InitializeComponent() call.
            gbls = gbl

        Catch ex As Exception
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Errors, NbsEventLogger.NBSEventLogger.LogTargets.File, "RecipeinfoFrm.New -  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    '''  Display the ReadOnly text in the Title Bar of the Form.
    ''' </summary>
    ''' <value>Boolean true if we have ReadOnlyErrorCode, false otherwise</value>
    ''' <remarks></remarks>
    Public Property ReadOnlyMode() As Boolean
        Get
            Return Me._read_only
        End Get
        Set(ByVal value As Boolean)
            Me._read_only = value
            If (value = True) Then
                ' StrReadOnly is appended straight after StrRecipeInformation with no separator.
                Me.Text = LocRM.GetString("StrRecipe") & ": " & recipeName & "  - " & LocRM.GetString("StrRecipeInformation") & LocRM.GetString("StrReadOnly")
            Else
                Me.Text = LocRM.GetString("StrRecipe") & ": " & recipeName & "  - " & LocRM.GetString("StrRecipeInformation")
            End If
        End Set
    End Property

    Private Sub ButtonClose_Click(sender As System.Object, e As EventArgs) Handles ButtonClose.Click
        ' Because CS_NOCLOSE disables the title-bar close button, this button is the form's own
        ' way to close.
        Close()
    End Sub
End Class
