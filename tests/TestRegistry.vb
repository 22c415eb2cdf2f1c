<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestRegistry
    ''' <summary>
    ''' Points the advapi32 stand-in at a new, empty root folder, so that a test starts on a
    ''' registry of its own.
    ''' </summary>
    Public Function UseNewRoot() As String
        UseNewRoot = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(UseNewRoot)
        Environment.SetEnvironmentVariable("REGISTRY_ROOT", UseNewRoot)
    End Function
End Module
