' Handles application startup: it registers handlers for unhandled exceptions, refuses to run
' without command-line arguments, and otherwise parses those arguments into CommandLineInfo before
' building paths under the system directory. The order matters. GetCommandLine must run first
' because SoftType decides which window-layout XML path is used, and WinXMLPath is set before
' WindowPosition.InitDataSet is called. The config path is then built and read, and the source
' image directory path is stored. Both exception handlers funnel into ShowErrorMessage, which logs
' the error and shows one fixed dialog.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            '事前に未処理の例外を捕捉
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
            ' ThreadException sees exceptions on the Windows Forms message loop; this second
            ' handler is raised for exceptions that escape elsewhere in the application domain.
            AddHandler System.Threading.Thread.GetDomain.UnhandledException, AddressOf Application_UnhandledException



            ' Started with no arguments, the app shows a warning and exits with code 1, so it runs
            ' only when given at least one argument.
            If My.Application.CommandLineArgs.Count <> 0 Then


                GetCommandLine()

                ' When SoftType is "sa" the layout file is named after the computer, and when it
                ' is "ms" after the user; with any other value, or no /st: option, WinXMLPath is
                ' not assigned before InitDataSet.
                If CommandLineInfo.SoftType = "sa" Then
                    SystemProperty.WinXMLPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.SYSTEM_DIR, "\") & SystemProperty.ComputerName & SystemDefine.WINDOW_XML

                ElseIf CommandLineInfo.SoftType = "ms" Then
                    SystemProperty.WinXMLPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.SYSTEM_DIR, "\") & SystemProperty.UserName & SystemDefine.WINDOW_XML
                End If


                WindowPosition.InitDataSet()

                SystemProperty.ConfigXMLPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.SYSTEM_DIR, "\") & SystemDefine.CONFIG_XML
                ' These paths are built and the config is read only on the branch that has
                ' arguments, because the other branch exits first.
                XMLTorviRenConfig.ReadXML(SystemProperty.ConfigXMLPath)

                SystemProperty.SourceImageDirPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & Utils.AddBackslashEndsWith(SystemDefine.SYSTEM_DIR, "\") & SystemDefine.PANO_DIR_TXT


            Else
                MessageBox.Show("本アプリケーションは単体起動はできません。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Environment.Exit ends the process at once, so startup goes no further and no
                ' form opens.
                System.Environment.Exit(1)

            End If


        End Sub

        ''' <summary>
        ''' Application.ThreadExceptionによる例外通知のハンドラ
        ''' </summary>
        Public Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
            ShowErrorMessage(e.Exception, "Application.ThreadExceptionによる例外通知です。")
        End Sub

        ''' <summary>
        ''' Application.UnhandledExceptionによる例外通知のハンドラ
        ''' </summary>
        Public Shared Sub Application_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            ' The null check skips the log and the dialog when no exception object is supplied.
            Dim ex As Exception = CType(e.ExceptionObject, Exception)
            If ex IsNot Nothing Then
                ShowErrorMessage(ex, "Application.UnhandledExceptionによる例外通知です。")
            End If
        End Sub

        ''' <summary>
        ''' 異常終了時の処理
        ''' </summary>
        Public Shared Sub ShowErrorMessage(ByVal ex As Exception, ByVal extraMessage As String)
            ' The entry is logged before the dialog appears. The message shown to the user is
            ' fixed, and the exception details go only to the log.
            Logger.LogWrite("システムエラー", Logger.MessageType.Err, ex)
            MessageBox.Show("システムエラーが発生しました。" & vbCrLf & "ご不便をお掛けしまして申し訳ござません" & vbCrLf & "お手数ですがサポートまでお問い合わせ下さい", "システムエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>
        ''' Splits each argument into a four-character option such as "/co:" and the value after it,
        ''' then stores the value in the matching CommandLineInfo property.
        ''' </summary>
        Private Sub GetCommandLine()

            ' Both lengths are 4, counting the leading slash and the trailing colon, so the option
            ' ends and the value begins at the same index.
            Dim nStart As Integer = 4   'オプションからパス文字列までの長さを指定しておく
            Dim nOptlen As Integer = 4  'オプションの長さ( -xx: = 4)

            For Each arg As String In My.Application.CommandLineArgs

                ' Each argument needs at least four characters, or Substring raises an exception;
                ' "/co:Sample" splits into "/co:" and "Sample".
                Dim strOpt As String = arg.Substring(0, nStart)  'オプション文字列を取得
                Dim strPath As String = arg.Substring(nOptlen)   'パス文字列を取得

                'オプション別にパスを格納する
                Select Case strOpt.ToLower
                    ' Matching uses the lower-cased option, so "/CO:" also matches. Unknown
                    ' options fall through and are ignored, and a repeated option keeps its last
                    ' value.
                    Case "/co:"
                        '商号
                        CommandLineInfo.Company = strPath

                    Case "/ad:"
                        '住所
                        CommandLineInfo.Address = strPath

                    Case "/te:"
                        '電話番号
                        CommandLineInfo.Tel = strPath

                    Case "/fa:"
                        'FAX番号
                        CommandLineInfo.Fax = strPath

                    Case "/em:"
                        'メールアドレス
                        CommandLineInfo.Email = strPath

                    Case "/ur:"
                        'HP・ブログ等のシンボルURL
                        CommandLineInfo.URL = strPath

                    Case "/ph:"
                        '写真加工時の著作権表示に使用するURL
                        CommandLineInfo.PhURL = strPath

                    Case "/al:"
                        '全物件数
                        CommandLineInfo.AllCnt = strPath

                    Case "/ep:"
                        '空地物件数
                        CommandLineInfo.EmptyCnt = strPath

                    Case "/pu:"
                        '購入希望者数
                        CommandLineInfo.PurchaseCnt = strPath

                    Case "/ng:"
                        '交渉中数
                        CommandLineInfo.NegotiateCnt = strPath

                    Case "/we:"
                        'ウェブ公開中数
                        CommandLineInfo.WebCnt = strPath

                    Case "/no:"
                        'ウェブ公開していない数
                        CommandLineInfo.NoWebCnt = strPath

                    Case "/ne:"
                        '新着数
                        CommandLineInfo.NewCnt = strPath

                    Case "/me:"
                        '会員数
                        CommandLineInfo.MemberCnt = strPath

                    Case "/sn:"
                        'レンジ番号
                        CommandLineInfo.StockNumber = strPath

                    Case "/sc:"
                        '市区町村名等
                        CommandLineInfo.StockClassification = strPath

                    Case "/st:"
                        'ソフトタイプ
                        CommandLineInfo.SoftType = strPath

                    ' Only the exact text "2" yields True; "1", "02" or anything else yields
                    ' False.
                    Case "/rm:"
                        'ビュアーの周辺情報書き換えができ参照のみモードかどうか
                        CommandLineInfo.IsReadOnlyMode = (strPath = "2")

                    ' CInt turns numeric text into a number, so "30" gives 30; non-numeric text
                    ' raises an exception here.
                    Case "/mp:"
                        'ビュアーの動画公開日数
                        CommandLineInfo.MoviePublic = CInt(strPath)

                    Case "/mm:"
                        'ビュアーの動画会員限定公開日数
                        CommandLineInfo.MovieMember = CInt(strPath)

                End Select

            Next

        End Sub


    End Class


End Namespace
