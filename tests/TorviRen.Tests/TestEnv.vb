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

    ''' <summary>XMLTorviRenConfig keeps its data set for the process; this empties it, as a new start has it.</summary>
    Sub EmptyConfig()
        GetType(XMLTorviRenConfig).GetField("dsTorviRenConfig", BindingFlags.NonPublic Or BindingFlags.Static) _
            .SetValue(Nothing, New DataSet("TorviRenConfig"))
    End Sub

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

''' <summary>
''' A program folder laid out as the host leaves it (database, template, display settings, viewer
''' files), with the settings MyApplication_Startup makes for a start with these arguments.
''' </summary>
Module ProgramFolder
    ''' <summary>A program folder with the database, template, display settings and viewer files.</summary>
    Function LayOut() As String
        Dim dir As String = NewAppDirWithDatabase()
        Dim shipped As String = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "app")
        For Each file As String In Directory.GetFiles(shipped, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(dir, file.Substring(shipped.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            IO.File.Copy(file, target)
        Next
        Return dir
    End Function

    Function StartFor(stockNumber As String, classification As String, Optional moviePublic As Integer = 1,
                      Optional movieMember As Integer = 0, Optional readOnlyMode As Boolean = False) As String
        Dim dir As String = LayOut()
        CommandLineInfo.Company = "サンプル不動産"
        CommandLineInfo.Tel = "03-0000-0000"
        CommandLineInfo.StockNumber = stockNumber
        CommandLineInfo.StockClassification = classification
        CommandLineInfo.SoftType = "sa"
        CommandLineInfo.MoviePublic = moviePublic
        CommandLineInfo.MovieMember = movieMember
        CommandLineInfo.IsReadOnlyMode = readOnlyMode

        SystemProperty.WinXMLPath = dir & "\system\" & SystemProperty.ComputerName & "TorviRenWindow.xml"
        WindowPosition.InitDataSet()
        SystemProperty.ConfigXMLPath = dir & "\system\TorviRenConfig.xml"
        EmptyConfig()
        XMLTorviRenConfig.ReadXML(SystemProperty.ConfigXMLPath)
        SystemProperty.SourceImageDirPath = dir & "\system\TorviRenImgDir.txt"
        Return dir
    End Function

    ''' <summary>A published folder of property 1001 (/sc:0 /mp:1 /mm:0) listing room1.swf.</summary>
    Function Publish(ParamArray extraFiles() As String) As String
        Dim dir As String = Path.Combine(SystemProperty.AppPath, "Html", "a", "1001torviren")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "Panorama.xml"), "<Panorama><FileInfo><FileName>room1.swf</FileName><DisplayName>居間</DisplayName></FileInfo></Panorama>")
        For Each name As String In extraFiles.Concat({"room1.swf"})
            File.WriteAllText(Path.Combine(dir, name), "x")
        Next
        Return dir
    End Function

    ''' <summary>The workspace of a /st:sa start.</summary>
    Function Workspace() As String
        Return Path.Combine(SystemProperty.AppPath, "workgopano", SystemProperty.ComputerName & "torviren")
    End Function

    ''' <summary>Panorama files to pick, with names as given.</summary>
    Function SourceFiles(ParamArray names() As String) As String()
        Dim dir As String = Path.Combine(SystemProperty.AppPath, "source")
        Directory.CreateDirectory(dir)
        Return names.Select(Function(n)
                                File.WriteAllText(Path.Combine(dir, n), "swf")
                                Return Path.Combine(dir, n)
                            End Function).ToArray()
    End Function
End Module
