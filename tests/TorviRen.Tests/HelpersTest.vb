''' <summary>
''' Checks the shared helpers: WindowPosition writing a form's bounds and state to the XML file at
''' SystemProperty.WinXMLPath and reading them back, Utils' separator, half-width and read-only-file
''' routines, and Logger's daily log file.
''' </summary>
Public Class HelpersTest

    Private Shared Function NewForm() As Form
        ' With a Manual start position, the form keeps the bounds set in code.
        Return New Form With {.Name = "frmSample", .StartPosition = FormStartPosition.Manual}
    End Function

    <Fact>
    Public Sub WindowPositionIsSavedAndRestored()
        SystemProperty.WinXMLPath = Path.Combine(NewAppDir(), "system", "hostTorviRenWindow.xml")
        WindowPosition.InitDataSet()
        Using f As Form = NewForm()
            f.SetBounds(40, 50, 420, 330)
            WindowPosition.WriteWindowPosition(f)
        End Using

        ' Calling InitDataSet again before reading makes the restore work as it would on a later
        ' start.
        WindowPosition.InitDataSet()
        Using g As Form = NewForm()
            WindowPosition.ReadWindowPosition(g)
            Assert.Equal(New Drawing.Rectangle(40, 50, 420, 330), g.Bounds)
            Assert.Equal(FormWindowState.Normal, g.WindowState)
        End Using
    End Sub

    <Fact>
    Public Sub MaximisedWindowIsRestoredMaximised()
        SystemProperty.WinXMLPath = Path.Combine(NewAppDir(), "system", "hostTorviRenWindow.xml")
        WindowPosition.InitDataSet()
        Using f As Form = NewForm()
            f.WindowState = FormWindowState.Maximized
            WindowPosition.WriteWindowPosition(f)
        End Using

        WindowPosition.InitDataSet()
        Using g As Form = NewForm()
            WindowPosition.ReadWindowPosition(g)
            Assert.Equal(FormWindowState.Maximized, g.WindowState)
        End Using
    End Sub

    <Fact>
    Public Sub SeparatorsAreAddedAndRemovedOnce()
        ' Each helper adds or removes a separator only when it is needed, so a second call leaves
        ' the text as it is.
        Assert.Equal("dir\", Utils.AddBackslashEndsWith("dir", "\"))
        Assert.Equal("dir\", Utils.AddBackslashEndsWith("dir\", "\"))
        Assert.Equal("\a", Utils.AddBackslashStartsWith("a", "\"))
        Assert.Equal("\a", Utils.AddBackslashStartsWith("\a", "\"))
        Assert.Equal("a", Utils.RemoveBackslashStartsWith("\a", "\"))
        Assert.Equal("a", Utils.RemoveBackslashStartsWith("a", "\"))
        Assert.Equal("C:\dir", Utils.RemoveBackslashEndsWith("C:\dir\", "\"))
        Assert.Equal("C:\dir", Utils.RemoveBackslashEndsWith("C:\dir", "\"))
    End Sub

    <Fact>
    Public Sub IsHalfAcceptsOnlyHalfWidthText()
        Assert.True(Utils.IsHalf("room_1-A.b ~"))
        Assert.False(Utils.IsHalf("部屋1"))
        Assert.False(Utils.IsHalf("ＡＢＣ"))
        ' Empty text is refused, as well as full-width characters.
        Assert.False(Utils.IsHalf(""))
    End Sub

    <Fact>
    Public Sub CheckReadOnlyFileClearsTheFlagAndRefusesMissingFiles()
        Dim file As String = Path.Combine(NewAppDir(), "page.html")
        IO.File.WriteAllText(file, "x")
        IO.File.SetAttributes(file, FileAttributes.ReadOnly)

        Assert.True(Utils.CheckReadOnlyFile(file))
        ' The And with ReadOnly gives 0 once the bit is cleared.
        Assert.Equal(0, CInt(IO.File.GetAttributes(file) And FileAttributes.ReadOnly))
        Assert.False(Utils.CheckReadOnlyFile(file & ".missing"))
    End Sub

    <Fact>
    Public Sub LoggerAppendsToTheDatedShiftJisLog()
        Dim dir As String = NewAppDir()
        Logger.LogWrite("最初", Logger.MessageType.Log)
        Logger.LogWrite("二番目", Logger.MessageType.Err, New InvalidOperationException("原因"))

        ' The log's name is today's date as yyyy_MM_dd plus _TorviRen.log, in the directory
        ' NewAppDir returned, and the file is read as Shift_JIS.
        Dim log As String = Path.Combine(dir, Date.Now.ToString("yyyy_MM_dd") & "_TorviRen.log")
        Dim text As String = IO.File.ReadAllText(log, Encoding.GetEncoding("Shift_JIS"))
        Assert.Contains("【ログタイプ：Log】" & vbCrLf & "最初", text)
        ' An Err entry puts the exception's message on the line after its text, and each line ends
        ' in CRLF.
        Assert.Contains("【ログタイプ：Err】" & vbCrLf & "二番目" & vbCrLf & "原因", text)
    End Sub
End Class
