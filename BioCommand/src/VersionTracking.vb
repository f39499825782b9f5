' Holds the program's revision text as one shared public string.
Option Strict Off

Public Module VersionTracking
    Public RevisionString As String = "BioCommand Revision 6.03.0002, March 8th, 2023"
End Module
