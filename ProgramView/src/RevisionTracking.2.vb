Option Strict On
Module RevisionTracking
    ''' <summary>
    ''' Module members are shared, so callers read RevisionString without an instance.
    ''' </summary>
    Public RevisionString As String = "ProgramView Release 1.0.0.9, April 11, 2020"
End Module
'---- ALWAYS change RevisionString for ALL changes to this project ---
