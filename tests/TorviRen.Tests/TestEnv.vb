''' <summary>
''' Gives each test a fresh program folder, as the folder of TorviRen.exe would be.
''' </summary>
Module TestEnv
    Function NewAppDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "torviren-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "system"))
        SystemProperty.AppPath = dir
        Return dir
    End Function
End Module
