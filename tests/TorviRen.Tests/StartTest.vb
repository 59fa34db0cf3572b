''' <summary>
''' The start runs in TorviRen.exe's own process: these tests start it under Mono in a laid-out
''' program folder, as the host does, and press its keys and buttons with xdotool.
''' </summary>
Public Class StartTest

    ''' <summary>
    ''' Starts a process through the framework's own Process type, late bound: off Windows, TorviRen
    ''' declares a System.Diagnostics.Process of its own, which makes the name ambiguous here.
    ''' </summary>
    Private Shared Function StartProcess(info As ProcessStartInfo) As Object
        Return GetType(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process").GetMethod("Start", {GetType(ProcessStartInfo)}).Invoke(Nothing, {info})
    End Function

    Private Shared Function Xdotool(arguments As String) As String
        Dim p As Object = StartProcess(New ProcessStartInfo("timeout", "60 xdotool " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        p.Dispose()
        Return output.Trim()
    End Function

    ''' <summary>Runs TorviRen.exe from a copy of the program folder; interact drives it until it ends.</summary>
    Private Shared Function Run(dir As String, arguments As String, interact As Action) As Integer
        Dim built As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        For Each file As String In Directory.GetFiles(built).Where(Function(f) Regex.IsMatch(Path.GetFileName(f), "^(TorviRen\.exe.*|.*\.so|System\..*\.dll|Mono\..*\.dll)$"))
            IO.File.Copy(file, Path.Combine(dir, Path.GetFileName(file)))
        Next
        windowsBefore = Windows(".")
        Dim program As Object = StartProcess(New ProcessStartInfo("mono", "TorviRen.exe " & arguments) With {.WorkingDirectory = dir, .UseShellExecute = False})
        interact()
        If Not program.WaitForExit(60000) Then
            program.Kill()
            program.WaitForExit()
        End If
        Dim exitCode As Integer = program.ExitCode
        program.Dispose()
        Return exitCode
    End Function

    Private Shared windowsBefore As String()

    Private Shared Function Windows(name As String) As String()
        Return Xdotool("search --onlyvisible --name '" & name & "'").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>The program's window of this name, not one the test process had already shown.</summary>
    Private Shared Function NewWindow(name As String) As String
        For attempt As Integer = 1 To 120
            Dim found As String = Windows("^" & name & "$").FirstOrDefault(Function(w) Not windowsBefore.Contains(w))
            If found IsNot Nothing Then Return found
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    Private Shared Sub ClickOK()
        Xdotool("mousemove --window " & NewWindow("OK") & " 5 5 click 1")
    End Sub

    <Fact>
    Public Sub StartWithoutArgumentsWarnsAndExitsWithOne()
        Dim dir As String = LayOut()
        Assert.Equal(1, Run(dir, "", AddressOf ClickOK))
        Assert.False(File.Exists(Path.Combine(dir, "system", SystemProperty.ComputerName & "TorviRenWindow.xml")))
    End Sub

    <Fact>
    Public Sub StartReadsEveryOptionAndNamesTheWindowFileByUserForMs()
        Dim dir As String = LayOut()
        File.WriteAllText(Path.Combine(dir, "Temp", "gpswftemp.html"),
                          "[[ %会社名% ]]|[[ %住所% ]]|[[ %TEL% ]]|[[ %FAX% ]]|[[ %Email% ]]|[[ %URL% ]]|[[ %携帯用URL% ]]|[[ %全物件数% ]]|" &
                          "[[ %空き物件数% ]]|[[ %成約物件数% ]]|[[ %商談物件数% ]]|[[ %HP公開物件数% ]]|[[ %HP未公開物件数% ]]|[[ %新着全物件数% ]]|" &
                          "[[ %会員物件数% ]]|[[ %物件名% ]]" & vbCrLf & "@selectbox@", Encoding.GetEncoding(932))
        SystemProperty.AppPath = dir
        Dim published As String = Publish()

        Dim exitCode As Integer = Run(dir, "/CO:会社A /ad:住所B /te:TEL-C /fa:FAX-D /em:E@x /ur:URL-F /ph:PH-G /al:11 /ep:12 /pu:13 /ng:14 " &
                                      "/we:15 /no:16 /ne:17 /me:18 /sn:1001 /sc:0 /st:ms /rm:1 /mp:1 /mm:0",
                                      Sub()
                                          Dim window As String = NewWindow("TorviRen")
                                          Dim page As String = Path.Combine(dir, "workgopano", Environment.UserName & "torviren", "torviren.html")
                                          ' A key sent while the window is still starting up may be lost, so 更新 is repeated until it has written the page.
                                          For attempt As Integer = 1 To 30
                                              Xdotool("key --window " & window & " ctrl+shift+u")
                                              Threading.Thread.Sleep(1000)
                                              If File.Exists(page) Then Exit For
                                          Next
                                          Xdotool("key --window " & window & " ctrl+shift+s")
                                      End Sub)

        Assert.Equal(0, exitCode)
        Assert.StartsWith("会社A|住所B|TEL-C|FAX-D|E@x|URL-F|PH-G|11|12|13|14|15|16|17|18|サンプルマンション101",
                          File.ReadAllText(Path.Combine(published, "torviren.html"), Encoding.GetEncoding(932)))
        Assert.True(File.Exists(Path.Combine(dir, "system", Environment.UserName & "TorviRenWindow.xml")))
        Assert.True(Directory.Exists(Path.Combine(dir, "workgopano", Environment.UserName & "torviren")))
    End Sub

    <Fact>
    Public Sub AnUnhandledErrorIsLoggedAndShownInTheSystemErrorBox()
        Dim dir As String = LayOut()
        Assert.NotEqual(0, Run(dir, "/x", AddressOf ClickOK))
        Dim log As String = File.ReadAllText(Path.Combine(dir, Date.Now.ToString("yyyy_MM_dd") & "_TorviRen.log"), Encoding.GetEncoding(932))
        Assert.Contains("【ログタイプ：Err】" & vbCrLf & "システムエラー", log)
        Assert.Contains("GetCommandLine", log)
    End Sub
End Class
