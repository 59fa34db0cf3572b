''' <summary>
''' Keeps process-wide settings in shared properties over shared fields, so every part of the
''' program reads and writes a single copy without creating an instance. The shared constructor
''' fills the application folder, machine name and user name on first use of the class; every other
''' path and the target stock number stay Nothing until other code assigns them. DBWrapper and
''' Logger build file paths from AppPath each time they run, so a later assignment changes where
''' they read and write.
''' </summary>
Public Class SystemProperty

#Region "Fields"

    ''' <summary>システム起動フォルダーパス</summary>
    Private Shared _AppPath As String

    ''' <summary>コンピュータ名</summary>
    Private Shared _ComputerName As String

    ''' <summary>作業者</summary>
    Private Shared _UserName As String

    ''' <summary>作業者pano表示フォルダーパス</summary>
    Private Shared _WorkspacePath As String
    ''' <summary>GoPanoフォルダーパス</summary>
    Private Shared _TorviRenDirPath As String
    ''' <summary>処理対象ストックナンバー</summary>
    Private Shared _TargetStockNumber As String
    ''' <summary>PanoramaXML格納先パス</summary>
    Private Shared _PanoramaXMLPath As String
    ''' <summary>テンプレートフォルダパス</summary>
    Private Shared _TemplatePath As String
    ''' <summary>torviren.html格納先パス</summary>
    Private Shared _WorkTorviRenHTMLPath As String
    ''' <summary>環境取得設定用config.xml格納先パス</summary>
    Private Shared _ConfigXMLPath As String
    ''' <summary>GoPano初期設定用config.xml格納先パス</summary>
    Private Shared _WinXMLPath As String
    ''' <summary>ソース用JPegフォルダパス</summary>
    Private Shared _SourceImageDirPath As String
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Runs once, before the first access to any shared member, so these three values stay fixed
    ''' from then on unless code assigns them.
    ''' </summary>
    Shared Sub New()

        ' Folder of the running executable, without the executable's name.
        AppPath = System.Windows.Forms.Application.StartupPath

        ' Captured once at startup and not refreshed if the machine is renamed while the program
        ' runs.
        ComputerName = System.Environment.MachineName
        ' Name of the user the current thread runs as, also read only once.
        UserName = System.Environment.UserName

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' フォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property AppPath() As String
        Get
            Return _AppPath
        End Get
        Set(ByVal value As String)
            ' An assignment takes effect for the next log line and the next connection opened, not
            ' for a connection already open.
            _AppPath = value
        End Set
    End Property

    ''' <summary>
    ''' コンピュータ名
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property ComputerName() As String
        Get
            Return _ComputerName
        End Get
        Set(ByVal value As String)
            _ComputerName = value
        End Set
    End Property

    ''' <summary>
    ''' 作業者
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            _UserName = value
        End Set
    End Property

    ''' <summary>
    ''' 作業者pano表示フォルダーパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property WorkspacePath() As String
        Get
            ' WorkspacePath and the paths below have no default and stay Nothing until other code
            ' sets them; the setters store any value without checking that the path exists.
            Return _WorkspacePath
        End Get
        Set(ByVal value As String)
            _WorkspacePath = value
        End Set
    End Property

    ''' <summary>
    ''' GoPanoフォルダーパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property TorviRenDirPath() As String
        Get
            Return _TorviRenDirPath
        End Get
        Set(ByVal value As String)
            _TorviRenDirPath = value
        End Set
    End Property

    ''' <summary>
    ''' 処理対象ストックナンバー
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property TargetStockNumber() As String
        Get
            ' Nothing until assigned, so a read before then gets Nothing, not an empty string.
            Return _TargetStockNumber
        End Get
        Set(ByVal value As String)
            _TargetStockNumber = value
        End Set
    End Property

    ''' <summary>
    ''' PanoramaXML格納先パス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property PanoramaXMLPath() As String
        Get
            Return _PanoramaXMLPath
        End Get
        Set(ByVal value As String)
            _PanoramaXMLPath = value
        End Set
    End Property

    ''' <summary>
    ''' テンプレートフォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property TemplatePath() As String
        Get
            Return _TemplatePath
        End Get
        Set(ByVal value As String)
            _TemplatePath = value
        End Set
    End Property

    ''' <summary>
    ''' torviren.html格納先パス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property WorkTorviRenHTMLPath() As String
        Get
            Return _WorkTorviRenHTMLPath
        End Get
        Set(ByVal value As String)
            _WorkTorviRenHTMLPath = value
        End Set
    End Property

    ''' <summary>
    ''' 環境取得設定用config.xml格納先パス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property ConfigXMLPath() As String
        Get
            Return _ConfigXMLPath
        End Get
        Set(ByVal value As String)
            _ConfigXMLPath = value
        End Set
    End Property

    ''' <summary>
    ''' GoPano初期設定用config.xml格納先パス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property WinXMLPath() As String
        Get
            Return _WinXMLPath
        End Get
        Set(ByVal value As String)
            _WinXMLPath = value
        End Set
    End Property

    ''' <summary>
    ''' ソース用JPegフォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Property SourceImageDirPath() As String
        Get
            Return _SourceImageDirPath
        End Get
        Set(ByVal value As String)
            ' Like every setter here, this stores the value as given; no trailing separator is
            ' added or removed.
            _SourceImageDirPath = value
        End Set
    End Property
#End Region
End Class
