Imports Mono.Data.Sqlite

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

    ''' <summary>A program folder with a fresh copy of the host's sample database in db\C7ProDB.mdb.</summary>
    Function NewAppDirWithDatabase() As String
        Dim dir As String = NewAppDir()
        Directory.CreateDirectory(Path.Combine(dir, "db"))
        Dim script As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "C7ProDB.sql"))
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(dir, "db", "C7ProDB.mdb"))
            conn.Open()
            Using cmd As New SqliteCommand(script, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return dir
    End Function

    ''' <summary>The first column of the first row of a query on the test's database.</summary>
    Function QueryDatabase(sql As String) As Object
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(SystemProperty.AppPath, "db", "C7ProDB.mdb"))
            conn.Open()
            Using cmd As New SqliteCommand(sql, conn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
