Imports Microsoft.Win32


''' <summary>
''' Silences the code-analysis warning about uninstantiated classes, since module members are used
''' without creating an instance.
''' </summary>
<CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses")>
Module RevisionTracking
    ''' <summary>
    ''' This is a field rather than a constant, so any code can reassign it at run time.
    ''' </summary>
    Public RevisionString As String = "ProgramView Release 1.0.0.9, April 11, 2020"
End Module
