' Stand-in for the Visual Basic run-time's CurDir(Drive), which Mono's run-time throws on for a
' drive letter ("Drive 'C' not found"). Compiled in only where the build is not on Windows; it
' answers the current directory, as CurDir() does.
Module FileSystemStandIn
    Public Function CurDir(ByVal Drive As Char) As String
        Return System.IO.Directory.GetCurrentDirectory()
    End Function
End Module
