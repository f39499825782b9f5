''' <summary>
''' Holds the program's release text in one shared public string.
''' </summary>
Module VersionTracking

    Public RevisionString As String = "SynopticView Release 1.0.0.8, August 5, 2021"

End Module
