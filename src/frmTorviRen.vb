' Drives an editor window that turns one stock number's panorama images into a viewer HTML page.
' On load it reads fixed keys and image info from the database, picks an output directory for the
' stock and a workspace per user or per machine, copies any earlier output into the workspace, and
' loads the shared design template into a colored rich-text editor. Editing, the panorama dialog
' and the config dialog all lead to CreateHtml, which fills the template's placeholders from the
' panorama XML and the fixed keys and writes the workspace HTML that the embedded browser
' previews. Saving copies the workspace back to the output directory and rewrites the template;
' deleting removes the output directory and the image record. The flags isFormLoad, isTextChange
' and checkChangeFlag control recoloring and the unsaved-work prompt on close.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports TorviRen.alladex.soft.development.[Class].Form.Molding.ToolStrip

Public Class frmTorviRen

#Region "プライベート変数"
    ''' <summary>
    ''' Starts as the list of stock entries the DB returns for the stock number, and FixedKeyAdd
    ''' then appends sixteen command-line keys to it. It is bound to the fixed-key grid, and
    ''' CreateHtml replaces each entry's key with its value.
    ''' </summary>
    Dim _fixedInfoList As List(Of FixedInfo)
    ''' <summary>
    ''' Image record read in GetImageInfo. Its AddFlag decides whether saving is enabled at load and
    ''' whether AddTorviRen writes the record back with AddImage.
    ''' </summary>
    Dim _ImageInfo As MstImageInfo
    ''' <summary>
    ''' Stays Nothing until a panorama XML is read in Load or ShowPanoramaForm. CreateHtml reads its
    ''' FileInfo table, so it must be set before any HTML is built.
    ''' </summary>
    Dim _xmlPano As XMLPanorama
    ''' <summary>
    ''' True from the start of Load until Shown. While it is set, TextChanged does no recoloring and
    ''' ChangeRTF leaves checkChangeFlag alone, so loading the template does not count as an edit.
    ''' </summary>
    Dim isFormLoad As Boolean
    ''' <summary>
    ''' ChangeRTF sets it just before assigning Rtf, so the TextChanged raised by that assignment
    ''' skips recoloring instead of calling ChangeRTF again. The handler clears it afterwards.
    ''' </summary>
    Dim isTextChange As Boolean
    ''' <summary>
    ''' Unsaved-work flag checked in FormClosing. Edits, updates, reloads, resets and OK from either
    ''' dialog set it; a save or a delete clears it before closing the form.
    ''' </summary>
    Dim checkChangeFlag As Boolean
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Sends every menu item to ToolStripMenu_Click, every toolbar button to ToolStripButton_Click,
    ''' and button mouse moves to ToolTip_Show, so each action is dispatched by control name in one
    ''' place. The config and manual entries exist only in the menu.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Application.ApplicationExit is a shared event, so it holds a reference to this form
        ' until the exit handler removes it.
        AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit

        ' Any item added to this list needs a matching RemoveHandler in
        ' Application_ApplicationExit.
        AddHandler Me.tsmiAddHTML.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiPanorama.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiTorviRenConfig.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiResetTemp.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiUpdate.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiDelete.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiFixedKey.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiBrowser.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiClose.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiReloadTemp.Click, AddressOf ToolStripMenu_Click
        AddHandler Me.tsmiManual.Click, AddressOf ToolStripMenu_Click

        AddHandler Me.tsbFixedKey.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbBrowser.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbPanorama.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbAddHtml.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbUpdate.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbResetTemp.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbDelete.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbClose.Click, AddressOf ToolStripButton_Click
        AddHandler Me.tsbReloadTemp.Click, AddressOf ToolStripButton_Click

        ' Tooltips are set on mouse move rather than fixed at design time; the text depends only
        ' on the button.
        AddHandler Me.tsbFixedKey.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbBrowser.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbPanorama.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbAddHtml.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbUpdate.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbResetTemp.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbDelete.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbClose.MouseMove, AddressOf ToolTip_Show
        AddHandler Me.tsbReloadTemp.MouseMove, AddressOf ToolTip_Show

    End Sub
#End Region

#Region "イベント"

#Region "終了"
    ''' <summary>
    ''' Removes every handler the constructor added, including this one, when the application exits.
    ''' </summary>
    Private Sub Application_ApplicationExit(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Application.ApplicationExit, AddressOf Application_ApplicationExit
        RemoveHandler Me.tsmiAddHTML.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiPanorama.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiTorviRenConfig.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiResetTemp.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiUpdate.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiDelete.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiFixedKey.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiBrowser.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiClose.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiReloadTemp.Click, AddressOf ToolStripMenu_Click
        RemoveHandler Me.tsmiManual.Click, AddressOf ToolStripMenu_Click

        RemoveHandler Me.tsbFixedKey.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbBrowser.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbPanorama.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbAddHtml.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbUpdate.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbResetTemp.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbDelete.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbClose.Click, AddressOf ToolStripButton_Click
        RemoveHandler Me.tsbReloadTemp.Click, AddressOf ToolStripButton_Click

        RemoveHandler Me.tsbFixedKey.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbBrowser.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbPanorama.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbAddHtml.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbUpdate.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbResetTemp.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbDelete.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbClose.MouseMove, AddressOf ToolTip_Show
        RemoveHandler Me.tsbReloadTemp.MouseMove, AddressOf ToolTip_Show
    End Sub
#End Region

#Region "メニュークリックイベント"
    ''' <summary>
    ''' メニュークリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The cast assumes only menu items are wired to this handler. The Name comparison then
        ' picks the action, so two items with the same name would run the same branch.
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Select Case menu.Name
            Case tsmiAddHTML.Name
                Me.AddTorviRen()
            Case tsmiPanorama.Name
                Me.ShowPanoramaForm()
            Case tsmiTorviRenConfig.Name
                Me.ShowTorviRenConfigForm()
            Case tsmiResetTemp.Name
                Me.ResetTemplate()
            Case tsmiUpdate.Name
                Me.WorkspaceUpdate()
            Case tsmiDelete.Name
                Me.DeleteTorviRen()
            Case tsmiFixedKey.Name
                Me.ShowFixedKeyGrid()
            Case tsmiBrowser.Name
                Me.ShowBrowser()
            Case tsmiReloadTemp.Name
                Me.ReloadTemplate()
            Case tsmiClose.Name
                Close()
            ' Opens the manual's address through the shell, so the viewer is whatever the system
            ' associates with it.
            Case tsmiManual.Name
                System.Diagnostics.Process.Start("http://www.manual-host.example/torviren/torviren_manual.pdf")
        End Select
        ' Returns keyboard focus to the HTML editor after every action, so typing continues there.
        rtbHtml.Focus()
    End Sub
#End Region

#Region "ツールストリップボタンクリックイベント"
    ''' <summary>
    ''' ツールストリップボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Same dispatch as the menu handler, without the config and manual entries, which have no
        ' button.
        Dim button As ToolStripButton = CType(sender, ToolStripButton)
        Select Case button.Name
            Case tsbFixedKey.Name
                Me.ShowFixedKeyGrid()
            Case tsbBrowser.Name
                Me.ShowBrowser()
            Case tsbPanorama.Name
                Me.ShowPanoramaForm()
            Case tsbAddHtml.Name
                Me.AddTorviRen()
            Case tsbUpdate.Name
                Me.WorkspaceUpdate()
            Case tsbResetTemp.Name
                Me.ResetTemplate()
            Case tsbDelete.Name
                Me.DeleteTorviRen()
            Case tsbReloadTemp.Name
                Me.ReloadTemplate()
            Case tsbClose.Name
                Me.Close()
        End Select
        rtbHtml.Focus()
    End Sub
#End Region

#Region "ToolTip表示行う"
    ''' <summary>
    ''' ToolTip表示行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolTip_Show(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The text is fixed per button, so setting it on every mouse move only re-applies the same
        ' value.
        Dim button As ToolStripButton = CType(sender, ToolStripButton)
        Select Case button.Name
            Case tsbFixedKey.Name
                button.ToolTipText = "固定キーグリッドを表示します。"
            Case tsbBrowser.Name
                button.ToolTipText = "作成したHTMLをブラウザで表示します。"
            Case tsbPanorama.Name
                button.ToolTipText = "画像選択画面を表示します。"
            Case tsbAddHtml.Name
                button.ToolTipText = "HTMLファイル及び、デザインテンプレートを保存します。"
            Case tsbUpdate.Name
                button.ToolTipText = "デザインソースを適用し、HTMLの再読み込みを行います。"
            Case tsbResetTemp.Name
                button.ToolTipText = "デザインソースを初期化します。"
            Case tsbDelete.Name
                button.ToolTipText = "GoPano関連のファイルを全て削除します。"
            Case tsbReloadTemp.Name
                button.ToolTipText = "画面呼び出し時のデザインソースを読み込みます。"
            Case tsbClose.Name
                button.ToolTipText = "画面を閉じます。"
        End Select
    End Sub
#End Region

#Region "終了イベント"

    ''' <summary>
    ''' フォームクロージングイベント
    ''' 一時ファイルの削除及び、ワークスペースの終了処理実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmTorviRen_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        'ワークスペースの更新確認
        If checkChangeFlag Then
            ' Asked only while checkChangeFlag is set. The default button is Cancel, so pressing
            ' Enter keeps the window open. Any answer but OK cancels the close and skips the
            ' cleanup below.
            If MessageBox.Show("保存を行っていない作業があります。" & vbCrLf & _
                 "このまま終了すると作業内容は保存されません" & vbCrLf & _
                 "よろしいですか？" & vbCrLf & _
                 "※保存ボタンが押せない場合は、更新ボタンをクリックしてください。", "確認", _
                 MessageBoxButtons.OKCancel, MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.OK Then
                e.Cancel = True
            End If
        End If

        ' Cleanup runs whenever the close goes ahead. That includes closes started by save, by
        ' delete and by a failed load.
        If Not e.Cancel Then
            Try
                'Template以外の一時ファイル削除
                Dim objFile As String
                ' Deletes only workspace files whose full path ends in jpeg, jpg, xml or html, in
                ' any case. The script and movie files copied when the workspace was created are
                ' kept, which matters because Load copies them only when it creates the directory.
                For Each objFile In System.IO.Directory.GetFiles(SystemProperty.WorkspacePath) _
                    .Where(Function(filename As String) System.Text.RegularExpressions.Regex.IsMatch(filename, ".jpeg$|.jpg$|.xml$|.html$", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    ' Files are deleted permanently, not moved to the recycle bin. Only error
                    ' dialogs appear, and a cancelled dialog is ignored.
                    My.Computer.FileSystem.DeleteFile(objFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                Next
                'ウインドウサイズの保存
                WindowPosition.WriteWindowPosition(Me)
            Catch ex As Exception
                Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
                ' A failure while deleting or while saving the window position is logged, and then
                ' the process ends at once with exit code 1.
                Environment.Exit(1)
            End Try
        End If
    End Sub

#End Region

#Region "フォームロードイベント"
    ''' <summary>
    ''' フォームロードイベント
    ''' DBから固定キーを取得し、引数による必須チェックを行った後に、画像情報取得、
    ''' テンプレート呼び込み、workspaceの作成等を行う。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmTorviRen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '初期設定
        isFormLoad = True
        ' Editor setup: Tab inserts a tab into the HTML instead of moving focus, the toolbar gets
        ' a custom renderer, and the fixed-key panel stays collapsed until ShowFixedKeyGrid
        ' toggles it.
        Me.rtbHtml.AcceptsTab = True
        Me.rtbHtml.LanguageOption = RichTextBoxLanguageOptions.UIFonts
        Me.ToolStrip1.Renderer = New System.Windows.Forms.ToolStripProfessionalRenderer(New CustomProfessionalRenderer())
        Me.scEdit.Panel2Collapsed = True
        '画像取得及び、固定キーの取得
        If GetFixedKey() And GetImageInfo() Then
            ' Reached only when both DB reads succeed. VB's And does not short-circuit, so
            ' GetImageInfo runs even when GetFixedKey fails, and two error boxes can appear before
            ' the form closes.
            Dim objFile As String
            '固定キーの使用可チェック完了後のコマンドライン引数値を他formから参照するための設定
            If CommandLineInfo.StockClassification = "0" Then
                ' For a current stock (classification "0"), the movie flags choose the parent
                ' directory: public and member gives MEMBER_DIR, public and not member gives
                ' HTML_DIR, anything else gives JPEG_DIR. For stock number 123 with both flags 1,
                ' the path is the app path, MEMBER_DIR, then "123torviren".
                If CommandLineInfo.MoviePublic = 1 And CommandLineInfo.MovieMember = 1 Then
                    SystemProperty.TorviRenDirPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.MEMBER_DIR, "\") & CommandLineInfo.StockNumber & "torviren"
                ElseIf CommandLineInfo.MoviePublic = 1 And CommandLineInfo.MovieMember = 0 Then
                    SystemProperty.TorviRenDirPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.HTML_DIR, "\") & CommandLineInfo.StockNumber & "torviren"
                Else
                    SystemProperty.TorviRenDirPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.JPEG_DIR, "\") & CommandLineInfo.StockNumber & "torviren"
                End If
            Else
                ' Stocks with any other classification always use JPEG_DIR.
                SystemProperty.TorviRenDirPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.JPEG_DIR, "\") & CommandLineInfo.StockNumber & "torviren"
            End If
            'ユーザキー作成
            If CommandLineInfo.SoftType = "sa" Then
                ' With SoftType "sa" the workspace is named after the computer, otherwise after
                ' the user name, so users on one machine share a workspace only in the "sa" case.
                SystemProperty.WorkspacePath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & _
                    Utils.AddBackslashEndsWith(SystemDefine.WORK_DIR, "\") & _
                    SystemProperty.ComputerName & "torviren"
            Else
                SystemProperty.WorkspacePath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & _
                Utils.AddBackslashEndsWith(SystemDefine.WORK_DIR, "\") & _
                SystemProperty.UserName & "torviren"
            End If

            '作業用ファイルコピー用のワークスペースが作成されていない場合ディレクトリを作成する。
            If Not Directory.Exists(SystemProperty.WorkspacePath) Then
                ' The script and movie files are copied only when the directory is first created.
                ' If they are later removed from an existing workspace, they are not restored.
                Directory.CreateDirectory(SystemProperty.WorkspacePath)
                '必要なjsをコピー
                File.Copy(Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & _
                Utils.AddBackslashEndsWith(SystemDefine.LIBRARY_DIR, "\") & SystemDefine.JS_FILE, Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & SystemDefine.JS_FILE, True)
                ' The third argument True overwrites a file of the same name.
                File.Copy(Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & _
                Utils.AddBackslashEndsWith(SystemDefine.LIBRARY_DIR, "\") & SystemDefine.SWF_FILE, Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & SystemDefine.SWF_FILE, True)
            End If
            'GoPanoフォルダが存在する場合、workspaceにファイルをコピーする
            If Directory.Exists(SystemProperty.TorviRenDirPath) Then
                ' Earlier output for this stock is copied into the workspace, overwriting
                ' workspace files of the same name. The copies are deleted again on close.
                Dim fileList() As String
                fileList = System.IO.Directory.GetFiles(SystemProperty.TorviRenDirPath)
                For Each objFile In fileList
                    ' Skips any file whose name contains some character followed by "jar", in any
                    ' case, for example "viewer.jar".
                    If Not System.Text.RegularExpressions.Regex.IsMatch(System.IO.Path.GetFileName(objFile), "(?=.jar)", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        System.IO.File.Copy(objFile, Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & System.IO.Path.GetFileName(objFile), True)
                    End If
                Next
            End If

            '計算済みテンプレートパスの設定
            SystemProperty.TemplatePath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.TEMPLATE_DIR, "\") & SystemDefine.SWF_TEMPLATE_HTML
            '計算済みパノラマXMLパスの設定
            SystemProperty.PanoramaXMLPath = Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & SystemDefine.PANORAMA_XML
            '計算済み内部stock番号の設定
            SystemProperty.TargetStockNumber = CommandLineInfo.StockNumber
            '計算済みGoPano用のHTMLパスの設定
            SystemProperty.WorkTorviRenHTMLPath = Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & SystemDefine.TORVIREN_HTML
            '計算済みテンプレートデータの読み込み
            If System.IO.File.Exists(SystemProperty.TemplatePath) Then
                ' The template path is built without the stock number, so one template file serves
                ' every stock.
                Try
                    'ファイルを読み込んで表示する
                    Using sr As New System.IO.StreamReader(SystemProperty.TemplatePath, System.Text.Encoding.GetEncoding(932))
                        'ファイルを最後まで読み込む
                        Dim strRead As String = sr.ReadToEnd()
                        ' The editor is still empty here, so this appends the whole text.
                        ' isFormLoad is True, so the TextChanged this raises does nothing, and
                        ' ChangeRTF is called explicitly below to apply the colors.
                        Me.rtbHtml.SelectionStart = strRead.Length
                        Me.rtbHtml.SelectedText = strRead
                        '色付文字列の変更
                        Me.ChangeRTF(Me.rtbHtml)
                        'ファイルを閉じる
                        sr.Close()
                    End Using
                Catch ex As Exception
                    ' A template read error is shown but does not stop loading; the editor keeps
                    ' whatever was inserted.
                    MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            'パノラマXMLの読み込み
            If System.IO.File.Exists(SystemProperty.PanoramaXMLPath) Then
                ' An existing panorama XML, copied from earlier output, is reused without asking.
                ' The preview loads only if a generated HTML page came with it.
                _xmlPano = New XMLPanorama("Panorama")
                _xmlPano.ReadXML(SystemProperty.PanoramaXMLPath)
                If System.IO.File.Exists(SystemProperty.WorkTorviRenHTMLPath) Then
                    Try
                        'プレビュー表示
                        Me.WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            Else
                ' With no panorama XML yet, the image-selection dialog is shown modally before the
                ' form appears. Cancelling it closes this form.
                Dim isDialog As Boolean = False
                Using new_form As New frmPanorama
                    new_form.ShowDialog()
                    If new_form.DialogResult = DialogResult.OK Then isDialog = True
                End Using
                'モーダル終了後
                If isDialog Then
                    ' Choosing images counts as unsaved work, so closing without saving will
                    ' prompt.
                    checkChangeFlag = True
                    _xmlPano = New XMLPanorama("Panorama")
                    Try
                        ' CreateHtml depends on _xmlPano having just been read; with no FileInfo
                        ' rows it throws, and the message box shows the error.
                        _xmlPano.ReadXML(SystemProperty.PanoramaXMLPath)
                        'パノラマビュアー用のKeyを作成する為のHTML作成
                        Me.CreateHtml()
                        'プレビュー表示
                        Me.WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    ' Close is requested from inside Load. Execution still continues to the
                    ' AddFlag check below.
                    Me.Close()
                End If
            End If
            ' When the image record's AddFlag is off, saving starts disabled. WorkspaceUpdate,
            ' ReloadTemplate and ResetTemplate turn it back on.
            If Not _ImageInfo.AddFlag Then
                Me.tsbAddHtml.Enabled = False
                Me.tsmiAddHTML.Enabled = False
            End If
            'ウインドウ位置とサイズの読み込み
            WindowPosition.ReadWindowPosition(Me)
            '最後にhtmlにフォーカスを当てる
            Me.rtbHtml.Focus()
        Else
            ' Either DB read failed and its message has been shown, so the form closes without any
            ' workspace setup.
            Me.Close()
        End If

    End Sub
#End Region

#Region "フォームShownイベント"
    ''' <summary>
    ''' Shown ends the loading phase: from here on, text changes recolor the editor and mark unsaved
    ''' work. isTextChange is reset because the load-time ChangeRTF left it set, and TextChanged
    ''' does not clear it while isFormLoad is True.
    ''' </summary>
    Private Sub frmTorviRen_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        isFormLoad = False
        isTextChange = False
        '読み取り専用の場合
        If CommandLineInfo.IsReadOnlyMode Then
            ' In read-only mode, top-level menus other than tsmipFile and tsmipIndication are
            ' disabled as a whole. Inside those two, every item except Close and Browser is
            ' disabled.
            For Each menu As ToolStripMenuItem In Me.MenuStrip1.Items
                If menu.Equals(tsmipFile) OrElse menu.Equals(tsmipIndication) Then
                    For Each dropdownmenu As ToolStripMenuItem In menu.DropDownItems
                        If Not dropdownmenu.Equals(tsmiClose) AndAlso Not dropdownmenu.Equals(tsmiBrowser) Then
                            dropdownmenu.Enabled = False
                        End If
                    Next
                Else
                    menu.Enabled = False
                End If
            Next

            ' On the toolbar, only Close and Browser stay usable, so the user can view the result
            ' but cannot change it.
            For Each button As ToolStripItem In Me.ToolStrip1.Items
                If Not button.Equals(tsbClose) AndAlso Not button.Equals(tsbBrowser) Then
                    button.Enabled = False
                End If
            Next
        End If
    End Sub
#End Region

#End Region

#Region "プライベートメソッド"

#Region "固定キー取得"
    ''' <summary>
    ''' 固定キー取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFixedKey() As Boolean
        ' The outer Try catches failures in creating DBStock. The inner Finally closes and
        ' disposes the connection whether the read succeeds or fails.
        Try
            Dim myDB As New DBStock()
            Try
                '1:物件 2:廃止物件
                If CommandLineInfo.StockClassification = "0" Then
                    ' Classification "0" reads current stock info; any other value reads disused
                    ' stock info.
                    _fixedInfoList = myDB.GetStockInfo(CommandLineInfo.StockNumber)
                Else
                    _fixedInfoList = myDB.GetDisusedStockInfo(CommandLineInfo.StockNumber)
                End If
                '固定キーの追加
                FixedKeyAdd("[[ %会社名% ]]", CommandLineInfo.Company)
                ' The sixteen keys all use the "[[ %name% ]]" form, which is the pattern ChangeRTF
                ' colors, and CreateHtml replaces each with its command-line value.
                FixedKeyAdd("[[ %住所% ]]", CommandLineInfo.Address)
                FixedKeyAdd("[[ %TEL% ]]", CommandLineInfo.Tel)
                FixedKeyAdd("[[ %FAX% ]]", CommandLineInfo.Fax)
                FixedKeyAdd("[[ %Email% ]]", CommandLineInfo.Email)
                FixedKeyAdd("[[ %URL% ]]", CommandLineInfo.URL)
                FixedKeyAdd("[[ %携帯用URL% ]]", CommandLineInfo.PhURL)
                FixedKeyAdd("[[ %本日% ]]", CommandLineInfo.NowDate)
                FixedKeyAdd("[[ %全物件数% ]]", CommandLineInfo.AllCnt)
                FixedKeyAdd("[[ %空き物件数% ]]", CommandLineInfo.EmptyCnt)
                FixedKeyAdd("[[ %成約物件数% ]]", CommandLineInfo.PurchaseCnt)
                FixedKeyAdd("[[ %商談物件数% ]]", CommandLineInfo.NegotiateCnt)
                FixedKeyAdd("[[ %HP公開物件数% ]]", CommandLineInfo.WebCnt)
                FixedKeyAdd("[[ %HP未公開物件数% ]]", CommandLineInfo.NoWebCnt)
                FixedKeyAdd("[[ %新着全物件数% ]]", CommandLineInfo.NewCnt)
                ' All keys are added before the list is bound to the grid below, so the grid shows
                ' every row.
                FixedKeyAdd("[[ %会員物件数% ]]", CommandLineInfo.MemberCnt)
                '固定キーグリッドに追加
                dgvFixedKey.DataSource = _fixedInfoList
                'グリッドの成形
                Me.DGVMolding(dgvFixedKey)

                ' True tells Load it may continue. Any exception, including one from a null list
                ' in FixedKeyAdd, shows a message box and returns False.
                Return True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                myDB.DBClose()
                myDB.Dispose()
                myDB = Nothing
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
#End Region

#Region "画像情報取得"
    ''' <summary>
    ''' Same shape as GetFixedKey: fills _ImageInfo for the stock number, returns False after
    ''' showing any error, and always closes the connection.
    ''' </summary>
    Private Function GetImageInfo() As Boolean
        Try
            Dim myDB As New DBImage()
            Try
                ' Load uses AddFlag from this record without a null check, so it needs the call to
                ' return an object.
                _ImageInfo = myDB.GetImageInfo(CommandLineInfo.StockNumber)
                Return True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                myDB.DBClose()
                myDB.Dispose()
                myDB = Nothing
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
#End Region

#Region "固定キー追加"
    ''' <summary>
    ''' 固定キーの追加を行う
    ''' </summary>
    ''' <param name="fixedKey"></param>
    ''' <param name="fixedValue"></param>
    ''' <remarks></remarks>
    Private Sub FixedKeyAdd(ByVal fixedKey As String, ByVal fixedValue As String)
        ' Wraps one key and value in a FixedInfo and appends it to _fixedInfoList, which must
        ' already hold a list.
        Dim fixedInfo As New FixedInfo()
        fixedInfo.FixedKey = fixedKey
        fixedInfo.FixedValue = fixedValue

        _fixedInfoList.Add(fixedInfo)
    End Sub
#End Region

#Region "データグリッドの成形"
    ''' <summary>
    ''' データグリッドの成形を行う
    ''' </summary>
    ''' <param name="dgv"></param>
    ''' <remarks></remarks>
    Private Sub DGVMolding(ByVal dgv As DataGridView)
        ' The column names come from the FixedInfo properties picked up by binding. Only the key
        ' column stays visible, and the value is used only in CreateHtml.
        dgv.Columns("FixedKey").HeaderText = "固定キー"
        dgv.Columns("FixedValue").Visible = False
        With dgv
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' EditMode EditProgrammatically together with the disabled add, delete, resize and
            ' sort options makes the grid a read-only picker.
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersVisible = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ScrollBars = ScrollBars.Both

            Dim clm As DataGridViewColumn
            For Each clm In .Columns()
                clm.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Double-clicking a cell inserts its text at the editor's caret, replacing any selection. The
    ''' visible column holds the key, so the key is inserted.
    ''' </summary>
    Private Sub dgvFixedKey_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvFixedKey.CellDoubleClick
        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' A row index of -1 means the header row, which has no value to insert.
        If e.RowIndex >= 0 Then
            ' Inserting the text raises TextChanged, which recolors the new key and marks unsaved
            ' work.
            Me.rtbHtml.SelectedText = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString()
        End If
    End Sub

#Region "固定キーグリッドの表示"
    ''' <summary>
    ''' 固定キーグリッドの表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowFixedKeyGrid()
        ' Each call flips the fixed-key panel between shown and collapsed.
        If Me.scEdit.Panel2Collapsed Then
            Me.scEdit.Panel2Collapsed = False
        Else
            Me.scEdit.Panel2Collapsed = True
        End If
    End Sub
#End Region

#Region "ブラウザで表示"
    ''' <summary>
    ''' ブラウザで表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowBrowser()
        ' Opens the generated page with the system's default handler. Nothing happens if it has
        ' not been created yet.
        If System.IO.File.Exists(SystemProperty.WorkTorviRenHTMLPath) Then
            System.Diagnostics.Process.Start(SystemProperty.WorkTorviRenHTMLPath)
        End If
    End Sub
#End Region

#Region "GoPano追加"
    ''' <summary>
    ''' GoPanoの追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddTorviRen()
        ' Without a generated torviren.html nothing is saved and no message is shown.
        If System.IO.File.Exists(SystemProperty.WorkTorviRenHTMLPath) Then
            ' Saving runs in four steps: copy workspace files to the output directory, write the
            ' editor text over the shared template, update the image record, then close. An
            ' exception in a file step shows a message and leaves the form open with the flag
            ' unchanged.
            Try
                'GoPano用フォルダが存在しない場合、GoPano用フォルダを作成
                If Not Directory.Exists(SystemProperty.TorviRenDirPath) Then
                    ' The output directory may not exist yet for a new stock, so it is created
                    ' first.
                    Directory.CreateDirectory(SystemProperty.TorviRenDirPath)
                End If
                'ワークスペースのファイルをGoPano用フォルダへ上書きコピーする
                Dim objFile As String
                For Each objFile In System.IO.Directory.GetFiles(SystemProperty.WorkspacePath)
                    ' Only files for which Utils.CheckReadOnlyFile returns True are copied. Each
                    ' copy overwrites the old one and gets the current time as its write time.
                    If Utils.CheckReadOnlyFile(objFile) = True Then
                        System.IO.File.Copy(objFile, Utils.AddBackslashEndsWith(SystemProperty.TorviRenDirPath, "\") & System.IO.Path.GetFileName(objFile), True)
                        System.IO.File.SetLastWriteTime(Utils.AddBackslashEndsWith(SystemProperty.TorviRenDirPath, "\") & System.IO.Path.GetFileName(objFile), DateTime.Now)
                    End If
                Next

                'テンプレートパスで上書き保存
                Using sw As StreamWriter = New StreamWriter(SystemProperty.TemplatePath, False, System.Text.Encoding.GetEncoding(932))
                    ' The editor's text separates lines with LF alone, so they are converted to
                    ' CRLF before writing in code page 932.
                    sw.Write(Replace(rtbHtml.Text, vbLf, vbCrLf))
                    sw.Close()
                End Using
                '画像情報を更新
                If _ImageInfo.AddFlag Then
                    ' A DB error here is shown, but the save still finishes and the form closes.
                    Dim myDB As New DBImage()
                    Try
                        myDB.AddImage(_ImageInfo)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Finally
                        myDB.DBClose()
                        myDB.Dispose()
                        myDB = Nothing
                    End Try
                End If
                '完了
                checkChangeFlag = False
                ' checkChangeFlag was cleared just before, so the close goes through without a
                ' prompt, and FormClosing then removes the working images, XML and HTML from the
                ' workspace.
                Me.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "テンプレートの再読み込み"
    ''' <summary>
    ''' テンプレートの再読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReloadTemplate()
        ' Restores the template as last saved on disk and rebuilds the preview from it. The
        ' default button is OK.
        If MessageBox.Show("画面起動時のデザインソースを呼び込みますか？", "確認", _
            MessageBoxButtons.OKCancel, MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button1) = DialogResult.OK Then


            Try
                ' If the template file does not exist, nothing happens and no message is shown.
                If File.Exists(SystemProperty.TemplatePath) Then

                    Using sr As StreamReader = New StreamReader(SystemProperty.TemplatePath, System.Text.Encoding.GetEncoding(932))
                        Dim line As String = sr.ReadToEnd()
                        ' Clearing the text and then inserting each raise TextChanged, so
                        ' ChangeRTF recolors the reloaded text.
                        Me.rtbHtml.Text = String.Empty
                        Me.rtbHtml.SelectionStart = line.Length
                        Me.rtbHtml.SelectedText = line
                        sr.Close()
                    End Using
                    '計算済みgopano.html作成 
                    CreateHtml()
                    'Browserにロード
                    WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
                    ' The reloaded design has not been saved with this stock's output yet, so it
                    ' counts as unsaved and saving is enabled.
                    checkChangeFlag = True
                    If Not tsbAddHtml.Enabled Then tsbAddHtml.Enabled = True
                    If Not tsmiAddHTML.Enabled Then tsmiAddHTML.Enabled = True

                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "テンプレートの初期化"
    ''' <summary>
    ''' テンプレートの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetTemplate()
        ' Replaces the editor contents with the built-in default design. It acts only if a
        ' template file exists, though the file is not read, and nothing is written to disk until
        ' saving.
        If MessageBox.Show("デザインソースを初期化しますか？", "確認", _
            MessageBoxButtons.OKCancel, MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button1) = DialogResult.OK Then

            Try
                If File.Exists(SystemProperty.TemplatePath) Then
                    'デフォルトのテンプレートを作成
                    CreateTemplate()
                    '計算済みgopano.html作成 
                    CreateHtml()
                    'Browserにロード
                    WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
                    ' Same follow-up as ReloadTemplate: the page is rebuilt, the work is marked
                    ' unsaved and saving is enabled.
                    checkChangeFlag = True
                    If Not tsbAddHtml.Enabled Then tsbAddHtml.Enabled = True
                    If Not tsmiAddHTML.Enabled Then tsmiAddHTML.Enabled = True
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "ワークスペース更新"
    ''' <summary>
    ''' ワークスペース更新 
    ''' 加工したデータソースを反映させるための更新を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WorkspaceUpdate()
        ' Applies the current editor text by regenerating the page and reloading the preview. A
        ' generation error goes to the log in CreateHtml and is then shown here.
        Try
            CreateHtml()
            'Browserにロード
            WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
            ' Enabling save here makes it usable even when the image record's AddFlag disabled it
            ' at load.
            checkChangeFlag = True
            If Not tsbAddHtml.Enabled Then tsbAddHtml.Enabled = True
            If Not tsmiAddHTML.Enabled Then tsmiAddHTML.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "GoPanoファイルの削除"
    ''' <summary>
    ''' GoPanoファイルの削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteTorviRen()
        ' The default button is Cancel, because the output directory is deleted permanently.
        If MessageBox.Show("削除しますか？", "確認", _
        MessageBoxButtons.OKCancel, MessageBoxIcon.Question, _
        MessageBoxDefaultButton.Button2) = DialogResult.OK Then

            Try
                ' Without an output directory, only a notice is shown and the DB record is left
                ' alone.
                If Directory.Exists(SystemProperty.TorviRenDirPath) Then
                    '計算済みgopanoディレクトリパスのディレクトリ及び、ファイルを削除する
                    My.Computer.FileSystem.DeleteDirectory(SystemProperty.TorviRenDirPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                    '画像情報の削除
                    Dim myDB As New DBImage()
                    ' A failure deleting the image record is shown, but the form still closes,
                    ' because the files are already gone.
                    Try
                        myDB.DeleteImage(CommandLineInfo.StockNumber)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Finally
                        myDB.DBClose()
                        myDB.Dispose()
                        myDB = Nothing
                    End Try
                    checkChangeFlag = False
                    Me.Close()
                Else
                    MessageBox.Show("GoPanoファイルが存在しません。", "未作成", _
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "GoPano設定画面の表示"
    ''' <summary>
    ''' GoPano設定画面の表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowTorviRenConfigForm()
        ' The config dialog edits the settings read through XMLTorviRenConfig. After OK, the page
        ' is rebuilt so the new width and height appear in the script and select box.
        Dim isDialog As Boolean = False
        Using new_form As New frmTorviRenConfig
            new_form.ShowDialog()
            If new_form.DialogResult = DialogResult.OK Then isDialog = True
        End Using
        'モーダル終了後
        If isDialog Then
            ' Unlike the other regenerating actions, this one does not re-enable saving.
            Try
                'パノラマビュアー用のKeyを作成する為のHTML作成
                Me.CreateHtml()
                'プレビュー表示
                Me.WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
                '変更確認のフラグ
                checkChangeFlag = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "パノラマ画像選択画面の表示"
    ''' <summary>
    ''' パノラマ画像選択画面の表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowPanoramaForm()
        ' After OK in the image dialog, the panorama XML is read again and the page rebuilt.
        Dim isDialog As Boolean = False
        Using new_form As New frmPanorama
            new_form.ShowDialog()
            If new_form.DialogResult = DialogResult.OK Then isDialog = True
        End Using
        'モーダル終了後
        If isDialog Then
            ' A new XMLPanorama is created only on first use. Otherwise the in-memory FileInfo
            ' table is emptied before ReadXML refills it from the file.
            If _xmlPano Is Nothing Then
                _xmlPano = New XMLPanorama("Panorama")
            Else
                _xmlPano.ds.Tables("FileInfo").Clear()
            End If
            Try
                _xmlPano.ReadXML(SystemProperty.PanoramaXMLPath)
                'パノラマビュアー用のKeyを作成する為のHTML作成
                Me.CreateHtml()
                'プレビュー表示
                Me.WebBrowser1.Url = New Uri(SystemProperty.WorkTorviRenHTMLPath)
                '変更確認のフラグ
                checkChangeFlag = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "HTML作成"
    ''' <summary>
    ''' HTML作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateHtml()
        ' Builds the viewer page from the editor text. For each FileInfo row it fills three
        ' SystemDefine fragments (script, div, select option), then puts them into the template's
        ' placeholders, replaces fixed keys with values, and writes the workspace HTML.
        Try
            '現在の情報を作業用HTMLへ書き込む
            Dim htmlData As String = ""
            Dim javaScript As String = ""
            Dim divSwitchBox As String = ""
            Dim selectBox As String = ""
            ' index counts from 0 and number from 1 for each image. With three rows, the fragments
            ' get index 0, 1, 2 and number 1, 2, 3.
            Dim index As Integer = 0
            Dim number As Integer = 1

            ' The editor uses LF alone, so lines are converted to CRLF for the written page.
            htmlData = Replace(Me.rtbHtml.Text, vbLf, vbCrLf)
            ' Row order in the FileInfo table sets the order of viewers, divs and select options,
            ' so option position i refers to image i.
            For Each fileInfo As DataRow In _xmlPano.ds.Tables("FileInfo").Rows
                Dim javaScriptBase As String = _
                    SystemDefine.SWF_SCRIPT1 & vbCrLf & _
                    SystemDefine.SWF_SCRIPT2 & vbCrLf

                Dim divSwitchBoxBase As String = _
                    SystemDefine.HTML_DIV & vbCrLf

                Dim selectBoxBase As String = _
                    SystemDefine.HTML_SELECTBOX & vbCrLf

                ' Replace is the VB string function, which matches exactly and case-sensitively by
                ' default, so each fragment must use the placeholders in this exact lower-case
                ' form.
                javaScriptBase = Replace(javaScriptBase, "@file@", fileInfo("FileName").ToString)
                javaScriptBase = Replace(javaScriptBase, "@index@", index.ToString)
                javaScriptBase = Replace(javaScriptBase, "@number@", number.ToString)
                ' Width and height come from the config and go into every script fragment, so all
                ' viewers share one size.
                javaScriptBase = Replace(javaScriptBase, "@width@", XMLTorviRenConfig.GetField("Width"))
                javaScriptBase = Replace(javaScriptBase, "@height@", XMLTorviRenConfig.GetField("Height"))
                javaScript = javaScript & javaScriptBase

                divSwitchBoxBase = Replace(divSwitchBoxBase, "@index@", index.ToString)
                divSwitchBoxBase = Replace(divSwitchBoxBase, "@number@", number.ToString)
                divSwitchBox = divSwitchBox & divSwitchBoxBase

                selectBoxBase = Replace(selectBoxBase, "@index@", index.ToString)
                ' The option label is the row's DisplayName; its index ties the option to the
                ' matching viewer and div.
                selectBoxBase = Replace(selectBoxBase, "@displayname@", fileInfo("DisplayName").ToString)
                selectBox = selectBox & selectBoxBase

                index = index + 1
                number = number + 1
            Next fileInfo

            ' Wraps the per-image script in registerPanos, which runs on window load through
            ' addEventListener, or attachEvent where only that exists. getVal reads the selected
            ' option's value and switches the "slideshow" element to it.
            Dim functionJavaScript As String = _
               "function registerPanos() {" & vbCrLf & _
               vbTab & vbTab & "var viewers = [];" & vbCrLf & _
               javaScript & _
               vbTab & vbTab & "AllViewers.updateAll();" & vbCrLf & _
               vbTab & "}" & vbCrLf & _
               vbTab & "if (window.addEventListener) {" & vbCrLf & _
               vbTab & vbTab & "window.addEventListener(""load"", registerPanos, true);" & vbCrLf & _
               vbTab & "} else if (window.attachEvent) {" & vbCrLf & _
               vbTab & vbTab & "window.attachEvent(""onload"", registerPanos);" & vbCrLf & _
               vbTab & "}" & vbCrLf & _
               vbTab & "function getVal() {" & vbCrLf & _
               vbTab & vbTab & "var idx = document.getElementById('selectbox').selectedIndex;" & vbCrLf & _
               vbTab & vbTab & "var val = document.getElementById('selectbox').options[idx].value;" & vbCrLf & _
               vbTab & vbTab & "AllViewers.switchElementToSource('slideshow',val);" & vbCrLf & _
               vbTab & vbTab & "return;" & vbCrLf & _
               vbTab & "}"

            ' Each placeholder is replaced wherever it appears, so a template that lacks one
            ' simply leaves that part out of the page.
            htmlData = Replace(htmlData, "@func@", functionJavaScript)
            ' Requires at least one FileInfo row. With none, Rows(0) throws, the error is logged
            ' and rethrown, and torviren.html is not rewritten.
            htmlData = Replace(htmlData, "@firstimg@", _xmlPano.ds.Tables("FileInfo").Rows(0).Item("FileName").ToString)

            htmlData = Replace(htmlData, "@div@", divSwitchBox)

            ' The collected options go inside a select whose onChange calls getVal. Its CSS width
            ' is the configured width in pixels, for example "width:640px;" for a width of 640.
            selectBox = vbTab & "<select id=""selectbox"" onChange=""getVal()"" style=""width:" & XMLTorviRenConfig.GetField("Width") & "px;"">" & vbCrLf & selectBox & vbTab & "</select>"
            htmlData = Replace(htmlData, "@selectbox@", selectBox)

            ' Fixed keys are replaced last, so key text inside file names, display names or
            ' fragments is replaced too. For example, "[[ %TEL% ]]" becomes the command-line Tel
            ' value.
            For Each fixedInfo As FixedInfo In _fixedInfoList
                htmlData = Replace(htmlData, fixedInfo.FixedKey, fixedInfo.FixedValue)
            Next

            'HTMLへデータ書き込み
            Using sw As New StreamWriter(SystemProperty.WorkTorviRenHTMLPath, False, System.Text.Encoding.GetEncoding(932))
                ' Written in code page 932 to match the Shift_JIS charset the default template
                ' declares, overwriting any earlier page.
                sw.Write(htmlData)
                sw.Close()
            End Using
        Catch ex As Exception
            ' Errors are logged and then rethrown, so each caller shows its own message box and
            ' the existing page stays as it was.
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "テンプレートの作成"
    ''' <summary>
    ''' テンプレートの作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateTemplate()
        ' Puts the built-in design into the editor. The marked non-editable regions hold the
        ' @func@, @firstimg@, @div@ and @selectbox@ placeholders that CreateHtml fills; if they
        ' are edited away, those parts are missing from the page.
        Try
            Dim html As String = String.Empty

            ' The first image's file name goes into the noscript fallback through @firstimg@, so
            ' the page works with script disabled only when at least one image exists.
            html = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"">" & vbCrLf & _
            "<html>" & vbCrLf & _
            "<head>" & vbCrLf & _
            vbTab & "<title>TorviRen Solution</title>" & vbCrLf & _
            vbTab & "<meta http-equiv=""Content-Type"" content=""text/html; charset=Shift_JIS"">" & vbCrLf & _
            vbTab & "<style type=""text/css"" media=""screen"">" & vbCrLf & _
            vbTab & vbTab & "body {" & vbCrLf & _
            vbTab & vbTab & vbTab & "background-color: #333;" & vbCrLf & _
            vbTab & vbTab & vbTab & "color: white;" & vbCrLf & _
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf & _
            vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & "a { color: #6CF; }" & vbCrLf & _
            vbTab & vbTab & "a:visited { color: #C6F;}" & vbCrLf & _
            vbTab & "</style>" & vbCrLf & vbCrLf & _
            "<!-- ▼▼▼▼▼▼▼▼▼▼▼▼▼▼ 編集不可領域 start ▼▼▼▼▼▼▼▼▼▼▼▼▼▼ -->" & vbCrLf & _
            vbTab & "<!--[if IE]>" & vbCrLf & _
            vbTab & "<style>" & vbCrLf & _
            vbTab & vbTab & "@media all {IE\:clientCaps {behavior:url(#default#clientcaps)}}" & vbCrLf & _
            vbTab & "</style>" & vbCrLf & _
            vbTab & "<IE:clientCaps ID=""oClientCaps""></IE:clientCaps>" & vbCrLf & _
            vbTab & "<![endif] -->" & vbCrLf & _
            vbTab & "<script src=""autoviewer3.js"" type=""text/javascript""></script>" & vbCrLf & _
            vbTab & "<script type=""text/javascript"">" & vbCrLf & _
            vbTab & "@func@" & vbCrLf & _
            vbTab & "</script>" & vbCrLf & _
            "<!-- ▲▲▲▲▲▲▲▲▲▲▲▲▲▲ 編集不可領域 end ▲▲▲▲▲▲▲▲▲▲▲▲▲▲ -->" & vbCrLf & _
            "</head>" & vbCrLf & vbCrLf & _
            "<body>" & vbCrLf & _
            "<h1>360°Panorama</h1>" & vbCrLf & vbCrLf & _
            "<!-- ▼▼▼▼▼▼▼▼▼▼▼▼▼▼ 編集不可領域 start ▼▼▼▼▼▼▼▼▼▼▼▼▼▼ -->" & vbCrLf & _
            "<div id=""slideshowbox"">" & vbCrLf & _
            vbTab & "<div id=""slideshow"">" & vbCrLf & _
            vbTab & vbTab & "<noscript>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<object classid=""clsid:d27cdb6e-ae6d-11cf-96b8-444553540000"" codebase=""http://fpdownload.macromedia.com/pub/shockwave/cabs/flash/swflash.cab#version=6,0,0,0"" width=""320"" height=""240"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<param name=""allowScriptAccess"" value=""sameDomain""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<param name=""movie"" value=""flashvr.swf""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<param name=""quality"" value=""MEDIUM""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<param name=""bgcolor"" value=""#ffffff""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<param name=""flashvars"" value=""q=3&f=96.418342969401&s=@firstimg@&p=359.999969&a=-0.8""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<embed src=""flashvr.swf"" flashvars=""q=3&f=96.418342969401&s=@firstimg@&p=359.999969&a=-0.8""" & _
            " quality=""MEDIUM""" & _
            " bgcolor=""#ffffff""" & _
            " width=""320""" & _
            " height=""240""" & _
            " allowScriptAccess=""sameDomain""" & _
            " type=""application/x-shockwave-flash""" & _
            " pluginspage=""http://www.macromedia.com/go/getflashplayer"">" & _
            "<p>QuickTime or Flash is required to view this content.</p>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</embed>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</object>" & vbCrLf & _
            vbTab & vbTab & "</noscript>" & vbCrLf & _
            vbTab & "</div>" & vbCrLf & _
            vbTab & "@div@" & vbCrLf & _
            vbTab & "@selectbox@" & vbCrLf & _
            "</div>" & vbCrLf & _
            "<!-- ▲▲▲▲▲▲▲▲▲▲▲▲▲▲ 編集不可領域 end ▲▲▲▲▲▲▲▲▲▲▲▲▲▲ -->" & vbCrLf & vbCrLf & _
            "</body>" & vbCrLf & _
            "</html>"
            ' Assigning Text raises TextChanged, which recolors the fixed keys and marks unsaved
            ' work after load.
            Me.rtbHtml.Text = html
        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "指定色付き文字にする"
    ''' <summary>
    ''' 正規表現を用いて色付き文字に変換する
    ''' </summary>
    ''' <param name="rtb"></param>
    ''' <remarks></remarks>
    Private Sub ChangeRTF(ByVal rtb As RichTextBox)
        ' Rebuilds the editor's RTF so every "[[ %key% ]]" token shows bold in the single color of
        ' a new table. Earlier color and bold commands are stripped first, so repeated calls do
        ' not pile them up.
        Dim colortbl As String
        Dim rtf As String = rtb.Rtf
        ' The caret is saved as a character index before the RTF is replaced, and restored
        ' afterwards so typing continues in the same place.
        Dim index As Integer = rtb.SelectionStart

        ' A color table with one entry, red 0, green 0, blue 255. \cf1 selects it and \cf0 returns
        ' to the default color. For example, "[[ %TEL% ]]" becomes "\cf1\b [[ %TEL% ]]\b0\cf0 ".
        colortbl = "{\colortbl ;\red0\green0\blue255;}"

        ' 文字配色変更のためのコマンドを一度削除する
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "\\cf\d+?\s?|\\b\d?\s?", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' 既存のカラーテーブルを削除する
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "{\\colortbl.+?}+?\n?", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' 新しいカラーテーブルを挿入する
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "(\\viewkind.*)", colortbl + vbCrLf + "$1", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        '変更した文字列に色付け
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "(\[{2}\s+%+.*?%+\s+]{2})", "\cf1\b $1\b0\cf0 ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' Mono writes each character above U+00FF as \' and 3 or 4 upper-case hex digits, which its
        ' reader can't read back; RTF's \uN? form (N the signed 16-bit code) round-trips.
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "\\'([0-9A-F]{3,4})", Function(m) "\u" & Convert.ToInt16(m.Groups(1).Value, 16) & "?")
        ' Mono ends the document with \par and reads that back as one more line break; without it
        ' the text read back is the text written.
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "\\par\s*}\s*$", "}")
        ' Mono leaves some braces of a line's text unescaped when the line also holds a backslash or
        ' other braces, and its reader drops them; escaped, they are read back as written.
        rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "(?<!\\)((?:\\\\)*)(?=[{}])(?<=\\generator Mono RichTextBox;}.*)([{}])(?!\s*$)", "$1\$2", System.Text.RegularExpressions.RegexOptions.Singleline)

        ' Assigning Rtf raises TextChanged. This flag makes that handler skip ChangeRTF, which
        ' would otherwise run again on every pass.
        isTextChange = True
        rtb.Rtf = rtf
        rtb.SelectionStart = index
        rtb.Focus()

        ' During load the coloring is only display setup, so it is not counted as unsaved work.
        If Not isFormLoad Then
            checkChangeFlag = True
        End If
    End Sub
#End Region

#Region "固定キーの色付"
    ''' <summary>
    ''' Runs on every text change, including those from Rtf assignments, Text assignments and
    ''' inserted fixed keys.
    ''' </summary>
    Private Sub rtbHtml_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbHtml.TextChanged
        Dim rtb As RichTextBox = CType(sender, RichTextBox)
        Try
            ' Freezes painting of the box while its whole RTF is rebuilt on each change. The
            ' Finally re-enables the box and passes IntPtr.Zero to release the lock even when
            ' recoloring throws.
            LockWindowUpdate(rtb.Handle)

            ' The box is disabled while its contents are swapped and re-enabled in Finally, so an
            ' exception cannot leave it disabled.
            rtb.Enabled = False

            ' During load nothing is done. Afterwards, a change made by the user or by code is
            ' recolored, while one raised by ChangeRTF's own Rtf assignment only clears
            ' isTextChange.
            If Not isFormLoad Then
                If Not isTextChange Then
                    ChangeRTF(rtb)
                End If
                isTextChange = False
            End If
        Catch ex As Exception
            ' Recoloring errors are only logged; the text stays as typed, and the user sees no
            ' message.
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
        Finally
            rtb.Enabled = True
            LockWindowUpdate(IntPtr.Zero)
        End Try
    End Sub

#Region "windows api"
    ''' <summary>
    ''' Win32 LockWindowUpdate stops drawing of the given window, and only one window can be locked
    ''' at a time. Passing IntPtr.Zero unlocks it, which the Finally in rtbHtml_TextChanged always
    ''' does.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Boolean
#End Region
#End Region

#End Region
End Class
