''' <summary>
''' Holds the build identifier and build timestamp as public module-wide strings.
''' </summary>
Friend Module ReleaseBuildData
    Public Version As String = "308440"
    Public BuildDate As String = "Tue Aug 14 06:13:57 PDT 2012"
End Module
