''' <summary>
''' Drives frmTorviRen end to end with the sample data StartFor sets up, and answers its modal
''' windows through Dialogs.Answering. Open shows the form and answers the two windows Load opens
''' there: the image dialog, which registers room1.swf and room2.swf, and then an OK. Tests then
''' press toolbar buttons and menu items. They check the page Page reads from the workspace, the
''' template Template reads, the database and the files. Answering clears Seen on each call, so Seen
''' holds only the windows of the latest action.
''' </summary>
Public Class MainFormTest

    ''' <summary>The image-selection dialog as Load shows it: the given files picked and registered.</summary>
    Private Shared Function Register(ParamArray names() As String) As Action(Of Form)
        ' SetPanoramaInfo is private, so each file is registered through reflection, as picking it
        ' would; btnAdd then commits the list.
        Return Sub(dialog)
                   For Each file As String In SourceFiles(names)
                       CallPrivate(dialog, "SetPanoramaInfo", file)
                   Next
                   CType(dialog, frmPanorama).btnAdd.PerformClick()
               End Sub
    End Function

    ''' <summary>The main window shown for the current start, with room1 and room2 registered first.</summary>
    Private Shared Function Open() As frmTorviRen
        Dim form As New frmTorviRen()
        ' Show returns only after Load's modal windows are answered; DoEvents then handles
        ' messages still queued for the new window.
        Answering(AddressOf form.Show, Register("room1.swf", "room2.swf"), Press(DialogResult.OK))
        Application.DoEvents()
        Return form
    End Function

    Private Shared Function Page() As String
        ' Code page 932 is the Japanese Shift_JIS page, matching how the test expects the page to
        ' be written.
        Return File.ReadAllText(Path.Combine(Workspace(), "torviren.html"), Encoding.GetEncoding(932))
    End Function

    Private Shared Function Template() As String
        Return File.ReadAllText(Path.Combine(SystemProperty.AppPath, "Temp", "gpswftemp.html"), Encoding.GetEncoding(932))
    End Function

    <Fact>
    Public Sub LoadShowsTheImageDialogFirstThenTheKeysTheTemplateAndAWorkspace()
        StartFor("1001", "0")
        Using form As frmTorviRen = Open()
            ' There are 44 rows: the 28 keys of the property plus 16 more, so index 43 is the
            ' last.
            Assert.Equal(28 + 16, form.dgvFixedKey.Rows.Count)
            Assert.Equal("[[ %物件番号% ]]", form.dgvFixedKey.Rows(0).Cells("FixedKey").Value)
            Assert.Equal("[[ %会員物件数% ]]", form.dgvFixedKey.Rows(43).Cells("FixedKey").Value)
            Assert.Contains("<title>TorviRen Solution</title>", form.rtbHtml.Text)
            ' Ordinal order puts Panorama.xml first, because 'P' sorts before every lower-case
            ' letter.
            Assert.Equal({"Panorama.xml", "autoviewer3.js", "flashvr.swf", "room1.swf", "room2.swf", "torviren.html"},
                         Directory.GetFiles(Workspace()).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
            Assert.True(form.tsbAddHtml.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LoadReusesThePublishedPanoramaWithoutJarFilesDisablesSaveAndRestoresThePosition()
        StartFor("1001", "0")
        ' With a published folder and a type-5 row, Load opens no window, and it copies the
        ' published files except .jar files into the workspace.
        Publish("ptviewer.jar")
        QueryDatabase("INSERT INTO 画像マスタ (物件番号, 種類) VALUES (1001, 5)")
        ' The position is written under frmTorviRen's name before the form exists; InitDataSet
        ' reloads it so that Load restores those bounds.
        Using saved As New Form With {.Name = "frmTorviRen", .StartPosition = FormStartPosition.Manual}
            saved.SetBounds(30, 40, 900, 700)
            WindowPosition.WriteWindowPosition(saved)
        End Using
        WindowPosition.InitDataSet()

        Using form As New frmTorviRen()
            Answering(AddressOf form.Show)
            Application.DoEvents()

            ' No window opens at all, and save stays disabled until an update is made.
            Assert.Empty(Seen)
            Assert.False(form.tsbAddHtml.Enabled)
            Assert.False(form.tsmiAddHTML.Enabled)
            Assert.Equal(New Drawing.Rectangle(30, 40, 900, 700), form.Bounds)
        End Using
        Assert.True(File.Exists(Path.Combine(Workspace(), "room1.swf")))
        Assert.False(File.Exists(Path.Combine(Workspace(), "ptviewer.jar")))
    End Sub

    <Fact>
    Public Sub LoadClosesTheWindowWhenTheImageDialogIsLeftWithoutRegistering()
        StartFor("1001", "0")
        Using form As New frmTorviRen()
            ' Leaving the image dialog through btnClose registers nothing, and the main window
            ' ends up closed.
            Answering(AddressOf form.Show, Sub(dialog) CType(dialog, frmPanorama).btnClose.PerformClick())
            Application.DoEvents()
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DisplaySettingsShowTheStoredSizeResetToDefaultsAndSaveTheNewSize()
        StartFor("1001", "0")
        XMLTorviRenConfig.AddField("Width", "500")
        XMLTorviRenConfig.AddField("Height", "300")
        ' Values are captured while the dialog is open and checked after it closes.
        Dim shown As String = Nothing, defaults As String = Nothing
        Using form As frmTorviRen = Open()
            Answering(AddressOf form.tsmiTorviRenConfig.PerformClick,
                      Sub(dialog)
                          Dim config As frmTorviRenConfig = CType(dialog, frmTorviRenConfig)
                          shown = config.numWidth.Value & "x" & config.numHeight.Value
                          ' btnEstablish resets the fields to the defaults, 360 by 280; only the
                          ' width is then changed to 400 before btnAdd saves.
                          config.btnEstablish.PerformClick()
                          defaults = config.numWidth.Value & "x" & config.numHeight.Value
                          config.numWidth.Value = 400
                          config.btnAdd.PerformClick()
                      End Sub)
        End Using

        Assert.Equal("500x300", shown)
        Assert.Equal("360x280", defaults)
        Dim saved As String = File.ReadAllText(SystemProperty.ConfigXMLPath)
        Assert.Contains("<Width>400</Width>", saved)
        Assert.Contains("<Height>280</Height>", saved)
        ' Saving also rewrites the page, so the new 400 by 280 size reaches setDimensions.
        Assert.Contains("setDimensions(400, 280)", Page())
    End Sub

    <Fact>
    Public Sub UpdateWritesThePageWithEveryPanoramaAndKeyAndEnablesSave()
        StartFor("1001", "0")
        ' A stored type-5 row keeps save disabled after Load, even once the text is edited, until
        ' Update runs.
        QueryDatabase("INSERT INTO 画像マスタ (物件番号, 種類) VALUES (1001, 5)")
        Using form As frmTorviRen = Open()
            form.rtbHtml.SelectionStart = 0
            form.rtbHtml.SelectedText = "<p>[[ %会社名% ]] [[ %物件名% ]] [[ %諸費用名2% ]]</p>"
            Assert.False(form.tsbAddHtml.Enabled)

            form.tsbUpdate.PerformClick()

            Dim html As String = Page()
            Assert.StartsWith("<p>サンプル不動産 サンプルマンション101 修繕積立金</p>", html)
            ' No '[[ %' left means every key in the page was replaced, not only the three typed.
            Assert.DoesNotContain("[[ %", html)
            Assert.Equal(2, Regex.Matches(html, "new PV_FlashVRViewer").Count)
            ' room2 is the second registered file, so it is viewer index 1 and option value 1;
            ' room1 comes first and is passed as s=room1.swf.
            Assert.Contains("AllViewers.newViewer('room2.swf', 'slideshow', 1).setViewers( [].concat(viewers[1].flashvr) ).setDimensions(360, 280).assocElementId('av_2_if_slideshow_1');", html)
            Assert.Contains("<div id=""av_2_if_slideshow_1""style=""display: none;""></div>", html)
            Assert.Contains("<option value=""1"">room2</option>", html)
            Assert.Contains("&s=room1.swf&", html)
            ' Without a stored size, the page uses the 360 pixel default width.
            Assert.Contains("style=""width:360px;""", html)
            Assert.True(form.tsbAddHtml.Enabled)
            Assert.True(form.tsmiAddHTML.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReloadPutsTheSavedTemplateBackAfterConfirmation()
        StartFor("1001", "0")
        ' The saved template has CRLF line ends; after OK the editor holds them as LF, as the
        ' assertion below expects.
        File.WriteAllText(Path.Combine(SystemProperty.AppPath, "Temp", "gpswftemp.html"), "<p>保存済み [[ %会社名% ]]</p>" & vbCrLf & "@selectbox@", Encoding.GetEncoding(932))
        Using form As frmTorviRen = Open()
            form.rtbHtml.Text = "<p>編集中</p>"
            ' Cancel at the confirmation leaves the edit in place.
            Answering(AddressOf form.tsmiReloadTemp.PerformClick, Press(DialogResult.Cancel))
            Assert.StartsWith("<p>編集中</p>", form.rtbHtml.Text)

            Answering(AddressOf form.tsmiReloadTemp.PerformClick, Press(DialogResult.OK))
            Assert.Equal("<p>保存済み [[ %会社名% ]]</p>" & vbLf & "@selectbox@", form.rtbHtml.Text)
            ' Reloading also applies the keys and writes the page.
            Assert.StartsWith("<p>保存済み サンプル不動産</p>", Page())
        End Using
    End Sub

    <Fact>
    Public Sub ResetPutsTheBuiltInPageInTheEditorAfterConfirmation()
        StartFor("1001", "0")
        Using form As frmTorviRen = Open()
            form.rtbHtml.Text = "<p>編集中</p>@selectbox@"
            Answering(AddressOf form.tsbResetTemp.PerformClick, Press(DialogResult.Cancel))
            Assert.StartsWith("<p>編集中</p>", form.rtbHtml.Text)

            Answering(AddressOf form.tsbResetTemp.PerformClick, Press(DialogResult.OK))
            ' The built-in page starts with a DOCTYPE and carries the title that the written page
            ' shows as well.
            Assert.StartsWith("<!DOCTYPE HTML PUBLIC", form.rtbHtml.Text)
            Assert.Contains("<title>TorviRen Solution</title>", Page())
        End Using
    End Sub

    ''' <summary>
    ''' The folder depends on the classification and the two movie flags. For '0', both flags give
    ''' Html/kaiin/a, public only gives Html/a and member only gives Jpeg/a. Classification '1'
    ''' gives Jpeg/a even with both flags set. The published folder is that folder plus the number
    ''' and 'torviren', for example Html/kaiin/a/1001torviren.
    ''' </summary>
    <Theory>
    <InlineData("1001", "0", 1, 1, "Html/kaiin/a", "T_取扱物件")>
    <InlineData("1001", "0", 1, 0, "Html/a", "T_取扱物件")>
    <InlineData("1001", "0", 0, 1, "Jpeg/a", "T_取扱物件")>
    <InlineData("2001", "1", 1, 1, "Jpeg/a", "T_不要物件")>
    Public Sub SavePublishesTheWorkspaceWritesTheTemplateAndRecordsThePanorama(number As String, classification As String,
            moviePublic As Integer, movieMember As Integer, folder As String, table As String)
        StartFor(number, classification, moviePublic, movieMember)
        Using form As frmTorviRen = Open()
            form.rtbHtml.SelectionStart = 0
            form.rtbHtml.SelectedText = "<!-- 追記 -->"
            ' Save runs with no window at all and closes the form.
            Answering(AddressOf form.tsbAddHtml.PerformClick)
            Assert.Empty(Seen)
            Assert.False(form.Visible)
        End Using

        Dim published As String = Path.Combine(SystemProperty.AppPath, folder, number & "torviren")
        Assert.True(File.Exists(Path.Combine(published, "torviren.html")))
        Assert.True(File.Exists(Path.Combine(published, "room2.swf")))
        ' The editor's text, with the inserted comment at its start, becomes the saved template.
        Assert.StartsWith("<!-- 追記 -->", Template())
        Assert.Equal(1L, QueryDatabase("SELECT COUNT(*) FROM 画像マスタ WHERE 種類 = 5 AND 物件番号 = " & number))
        ' The eleventh character of the code is 1 once the type-5 row is recorded, in either
        ' table.
        Assert.Equal("1", Mid(CStr(QueryDatabase("SELECT 画像有無コード FROM " & table & " WHERE 物件番号 = " & number)), 11, 1))
    End Sub

    <Fact>
    Public Sub DeleteRemovesThePublishedFolderAndThePanoramaRecord()
        StartFor("1001", "0")
        Dim published As String = Publish()
        QueryDatabase("INSERT INTO 画像マスタ (物件番号, 種類, 画像公開) VALUES (1001, 5, 0)")
        QueryDatabase("UPDATE T_取扱物件 SET 画像有無コード = '11000000001000000000' WHERE 物件番号 = 1001")
        Using form As New frmTorviRen()
            ' With the published folder and the type-5 row, Load opens no window, so no answers
            ' are given.
            Answering(AddressOf form.Show)
            Answering(AddressOf form.tsbDelete.PerformClick, Press(DialogResult.OK))
            Assert.False(form.Visible)
        End Using

        Assert.False(Directory.Exists(published))
        Assert.Equal(0L, QueryDatabase("SELECT COUNT(*) FROM 画像マスタ WHERE 種類 = 5"))
        ' Only the eleventh character is cleared: 11000000001... becomes 11000000000...
        Assert.Equal("11000000000000000000", QueryDatabase("SELECT 画像有無コード FROM T_取扱物件 WHERE 物件番号 = 1001"))
    End Sub

    <Fact>
    Public Sub DeleteWithNothingPublishedSaysSoAndKeepsTheRecord()
        StartFor("1001", "0")
        Using form As frmTorviRen = Open()
            ' The row is inserted after Load, so Load still ran the image dialog, and nothing has
            ' been published.
            QueryDatabase("INSERT INTO 画像マスタ (物件番号, 種類) VALUES (1001, 5)")
            Answering(AddressOf form.tsmiDelete.PerformClick, Press(DialogResult.OK), Press(DialogResult.OK))
            ' Seen(1) is the second window, the message after the confirmation, given as
            ' caption:text.
            Assert.Equal("未作成:GoPanoファイルが存在しません。", Seen(1))
            Assert.True(form.Visible)
        End Using
        Assert.Equal(1L, QueryDatabase("SELECT COUNT(*) FROM 画像マスタ WHERE 種類 = 5"))
    End Sub

    <Fact>
    Public Sub FixedKeyGridIsShownAndHiddenAndADoubleClickedKeyGoesToTheCaret()
        StartFor("1001", "0")
        Using form As frmTorviRen = Open()
            Assert.True(form.scEdit.Panel2Collapsed)
            form.tsbFixedKey.PerformClick()
            Assert.False(form.scEdit.Panel2Collapsed)
            form.tsmiFixedKey.PerformClick()
            Assert.True(form.scEdit.Panel2Collapsed)

            form.rtbHtml.Text = "<p></p>"
            form.rtbHtml.SelectionStart = 3
            ' OnCellDoubleClick is protected, and CallPrivate's non-public lookup reaches it; row
            ' 1 holds the property-name key, which is inserted at caret 3, right after '<p>'.
            CallPrivate(form.dgvFixedKey, "OnCellDoubleClick", New DataGridViewCellEventArgs(form.dgvFixedKey.Columns("FixedKey").Index, 1))
            Assert.StartsWith("<p>[[ %物件名% ]]</p>", form.rtbHtml.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BrowserAndManualHandThePageAndTheManualAddressToTheDesktopOpener()
        Dim dir As String = StartFor("1001", "0")
        ' A desktop opener that records what it is given, first on PATH.
        Dim bin As String = Path.Combine(dir, "bin"), calls As String = Path.Combine(dir, "calls.txt")
        Directory.CreateDirectory(bin)
        ' The script writes each argument in brackets on its own line of calls.txt, one line for
        ' each page or address opened.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "printf '[%s]\n' ""$@"" >> '" & calls & "'" & vbLf)
        ' Shell with Wait True blocks until chmod ends, so the script is executable before
        ' anything calls it.
        Shell("chmod +x """ & Path.Combine(bin, "xdg-open") & """", AppWinStyle.Hide, True)
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting bin first on PATH makes the shell find this xdg-open before any other.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Using form As frmTorviRen = Open()
                form.tsbBrowser.PerformClick()
                form.tsmiManual.PerformClick()
            End Using
            ' The opener is started through Shell without waiting, so the file is polled up to 100
            ' times at 100 ms, about 10 s, until both calls are in.
            For attempt As Integer = 1 To 100
                If File.Exists(calls) AndAlso File.ReadAllLines(calls).Length = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
        Finally
            ' PATH is restored even on failure, since other tests run in the same process.
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try

        Dim page As String = Path.Combine(Workspace(), "torviren.html")
        Assert.True(File.Exists(page))
        ' Order matters: the page from Browser comes first, then the address from Manual.
        Assert.Equal({"[" & page & "]", "[http://www.manual-host.example/torviren/torviren_manual.pdf]"}, File.ReadAllLines(calls))
    End Sub

    <Fact>
    Public Sub CloseAsksAboutUnsavedWorkThenCleansTheWorkspaceAndSavesThePosition()
        StartFor("1001", "0")
        Using form As frmTorviRen = Open()
            ' A stray file in the workspace, which closing must remove along with torviren.html
            ' and Panorama.xml.
            File.WriteAllText(Path.Combine(Workspace(), "photo.jpg"), "x")
            ' Cancel at the unsaved-work question keeps the window open.
            Answering(AddressOf form.Close, Press(DialogResult.Cancel))
            Assert.True(form.Visible)
            Answering(AddressOf form.tsbClose.PerformClick, Press(DialogResult.OK))
            Assert.False(form.Visible)
        End Using

        ' The second Answering cleared Seen, so Seen(0) is the question raised by tsbClose.
        Assert.StartsWith("確認:保存を行っていない作業があります。", Seen(0))
        Assert.Equal({"autoviewer3.js", "flashvr.swf", "room1.swf", "room2.swf"},
                     Directory.GetFiles(Workspace()).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        ' The window file is named from the computer name plus TorviRenWindow.xml, and it now
        ' holds an frmTorviRen entry.
        Assert.Contains("<frmTorviRen>", File.ReadAllText(Path.Combine(SystemProperty.AppPath, "system", SystemProperty.ComputerName & "TorviRenWindow.xml")))
    End Sub

    <Fact>
    Public Sub ReadOnlyStartLeavesOnlyCloseAndBrowserEnabled()
        StartFor("1001", "0", readOnlyMode:=True)
        Using form As frmTorviRen = Open()
            ' Lists each enabled top menu followed by its enabled drop-down items, so the order is
            ' checked as well as the names.
            Dim menus As IEnumerable(Of ToolStripItem) = form.MenuStrip1.Items.Cast(Of ToolStripMenuItem)().Where(Function(m) m.Enabled) _
                .SelectMany(Function(m) {CType(m, ToolStripItem)}.Concat(m.DropDownItems.Cast(Of ToolStripItem)().Where(Function(i) i.Enabled)))
            Assert.Equal({"tsmipFile", "tsmiClose", "tsmipIndication", "tsmiBrowser"}, menus.Select(Function(i) i.Name))
            Assert.Equal({"tsbBrowser", "tsbClose"}, form.ToolStrip1.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Enabled).Select(Function(i) i.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarButtonsGetTheirTooltipsWhenTheMouseMovesOverThem()
        StartFor("1001", "0")
        Using form As frmTorviRen = Open()
            Dim buttons As ToolStripButton() = form.ToolStrip1.Items.OfType(Of ToolStripButton)().ToArray()
            For Each button As ToolStripButton In buttons
                ' OnMouseMove is protected, so it is called through reflection with the pointer at
                ' (1, 1).
                CallPrivate(button, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
            Next
            ' Moving over the buttons must give nine different tooltips that end in '。'.
            Assert.Equal(9, buttons.Select(Function(b) b.ToolTipText).Where(Function(t) t.EndsWith("。")).Distinct().Count())
            Assert.Equal("デザインソースを適用し、HTMLの再読み込みを行います。", form.tsbUpdate.ToolTipText)
            Assert.Equal("画面を閉じます。", form.tsbClose.ToolTipText)
        End Using
    End Sub
End Class
