Public Class SystemDefine
    ''' <summary>DATABASE パスワード</summary>
    Public Const DATABASE_PASSWORD As String = "YOUR_DATABASE_PASSWORD"
    ''' <summary>データーソース</summary>
    Public Const DATASOURCE As String = "db\C7ProDB.mdb"
    ''' <summary>固定ファイル名</summary>
    Public Const TORVIREN_HTML As String = "torviren.html"
    ''' <summary>Jarテンプレートhtml名</summary>
    Public Const JAR_TEMPLATE_HTML As String = "gpjartemp.html"
    ''' <summary>Swfテンプレートhtml名</summary>
    Public Const SWF_TEMPLATE_HTML As String = "gpswftemp.html"
    ''' <summary>
    ''' These are bare file names with no folder part.
    ''' </summary>
    Public Const CONFIG_XML As String = "TorviRenConfig.xml"
    ''' <summary>
    ''' Like CONFIG_XML, this name has no folder, so any code that opens it must first join it to a
    ''' directory.
    ''' </summary>
    Public Const PANORAMA_XML As String = "Panorama.xml"
    ''' <summary>
    ''' This also needs a directory joined to it before it can be opened.
    ''' </summary>
    Public Const WINDOW_XML As String = "TorviRenWindow.xml"
    ''' <summary>
    ''' Unlike the three XML names above it, this one names a plain text file, and it too holds no
    ''' folder part.
    ''' </summary>
    Public Const PANO_DIR_TXT As String = "TorviRenImgDir.txt"

    ''' <summary>作業フォルダー</summary>
    Public Const WORK_DIR As String = "workgopano"
    ''' <summary>テンプレートフォルダー名</summary>
    Public Const TEMPLATE_DIR As String = "Temp"
    ''' <summary>Systemフォルダー</summary>
    Public Const SYSTEM_DIR As String = "system"
    ''' <summary>PC用Htmlフォルダー</summary>
    Public Const HTML_DIR As String = "Html\a"
    ''' <summary>会員用Htmlフォルダー</summary>
    Public Const MEMBER_DIR As String = "Html\kaiin\a"
    ''' <summary>Jpegフォルダー</summary>
    Public Const JPEG_DIR As String = "Jpeg\a"
    ''' <summary>TorviRen Libraryフォルダー</summary>
    Public Const LIBRARY_DIR As String = "torviren_library"

    ''' <summary>JSファイル名</summary>
    Public Const JS_FILE As String = "autoviewer3.js"
    ''' <summary>Jarファイル名</summary>
    Public Const JAR_FILE As String = "ptviewer.jar"
    ''' <summary>Swfファイル名</summary>
    Public Const SWF_FILE As String = "flashvr.swf"

    ''' <summary>Jarテンプレート用スクリプト１</summary>
    Public Const JAR_SCRIPT1 As String = _
    vbTab & vbTab & "viewers[@index@] = {ptviewer: [new PV_PTViewer(320, 240, {tiltmin: '-50', tiltmax: '52.153721', tilt: '-50', fov: '96.418342969401', file: '@file@', auto: '-0.02'})]" & vbTab & "};"
    ''' <summary>Jarテンプレート用スクリプト2</summary>
    Public Const JAR_SCRIPT2 As String = _
    vbTab & vbTab & "AllViewers.newViewer('@file@', 'slideshow', @index@).setViewers( [].concat(viewers[@index@].ptviewer) ).setDimensions(@width@, @height@).assocElementId('av_@number@_if_slideshow_@index@');"
    ''' <summary>Swfテンプレート用スクリプト1</summary>
    Public Const SWF_SCRIPT1 As String = _
    vbTab & vbTab & "viewers[@index@] = {flashvr: [new PV_FlashVRViewer(320, 240, {flashvars: 'q=3&f=96.418342969401&s=./@file@&p=359.999969&a=-0.8'})]" & vbTab & "};"
    ''' <summary>Swfテンプレート用スクリプト2</summary>
    Public Const SWF_SCRIPT2 As String = _
    vbTab & vbTab & "AllViewers.newViewer('@file@', 'slideshow', @index@).setViewers( [].concat(viewers[@index@].flashvr) ).setDimensions(@width@, @height@).assocElementId('av_@number@_if_slideshow_@index@');"
    ''' <summary>divスクリプト</summary>
    Public Const HTML_DIV As String = _
    vbTab & "<div id=""av_@number@_if_slideshow_@index@""style=""display: none;""></div>"
    ''' <summary>selectboxスクリプト</summary>
    Public Const HTML_SELECTBOX As String = _
    vbTab & vbTab & vbTab & "<option value=""@index@"">@displayname@</option>"
End Class
