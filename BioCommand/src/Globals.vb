''' <summary>
''' Process-wide mutable state shared by any code in the program: a login flag, folder and comment
''' strings, two tables, two Batches dictionaries and alarm settings.
''' </summary>
Module Globals
    Public Const Recipedatabase As String = "RecipeDatabase"
    Public GUserLoggedIn As Boolean = False
    Public GAutoLogOff As String
    Public GFolderName As String
    Public GComments As String
    Public GUserNameFullPath As String
    Public GdtFolder As New DataTable
    Public GdtEventLog As New DataTable
    ''' <summary>
    ''' Keys are unique, so Add with an existing key throws, while assigning through the indexer
    ''' replaces the stored Batches.
    ''' </summary>
    Public bDict As New Dictionary(Of String, Batches)
    Public rDict As New Dictionary(Of String, Batches)
    Public AlarmsCount As Integer

    Public AlarmSound As String = "c:\Windows\Media\notify.wav"


End Module
