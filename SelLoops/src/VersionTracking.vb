''' <summary>
''' Holds one public release-description string, which any code can reassign.
''' </summary>
Module VersionTracking
    Public RevisionString As String = "SelLoops Release 1.0.0.9, April 12, 2020"
End Module
