''' <summary>
''' Holds the values the application receives at startup in shared fields behind shared properties:
''' business details, several counts, StockNumber, StockClassification, SoftType, a read-only flag
''' and two day counts for the viewer's movies. Nothing here parses input. GetCommandLine in
''' MyApplication splits each command-line argument and assigns the matching property, and other
''' code reads the values back through the same properties. Because every member is shared, there is
''' one set of values per process, and any writer replaces a value for all readers. The shared
''' constructor fills NowDate before any member is first touched, so NowDate holds the launch day
''' rather than a passed value.
''' </summary>
Public Class CommandLineInfo

    ''' <summary>
    ''' A string field stays Nothing until it is assigned, so an option missing from the command
    ''' line leaves its field Nothing.
    ''' </summary>
    Private Shared _Company As String
    Private Shared _Address As String
    Private Shared _Tel As String
    Private Shared _Fax As String
    Private Shared _Email As String 'メールアドレス
    Private Shared _URL As String       'HP・ブログ等のシンボルURL
    Private Shared _PhURL As String       '写真加工時の著作権表示に使用するURL
    Private Shared _NowDate As String       '現在の日付
    ''' <summary>
    ''' The counts are kept exactly as the text that was passed in and are never converted to
    ''' numbers, so "12" and a non-numeric string are stored unchanged alike.
    ''' </summary>
    Private Shared _AllCnt As String       '全物件数
    Private Shared _EmptyCnt As String       '空地物件数
    Private Shared _PurchaseCnt As String       '購入希望者数
    Private Shared _NegotiateCnt As String       '交渉中数
    Private Shared _WebCnt As String       'ウェブ公開中数
    Private Shared _NoWebCnt As String       'ウェブ公開していない数
    Private Shared _NewCnt As String       '新着数
    Private Shared _MemberCnt As String       '会員数
    Private Shared _StockNumber As String       'レンジ番号
    Private Shared _StockClassification As String       '市区町村名等
    Private Shared _SoftType As String       'ソフトタイプ
    ''' <summary>
    ''' True only when the /rm: option carries exactly "2"; an absent option or any other value
    ''' leaves it False.
    ''' </summary>
    Private Shared _IsReadOnlyMode As Boolean       'ビュアーの周辺情報書き換えができ参照のみモードかどうか
    ''' <summary>
    ''' Unlike the counts above, the two day counts are Integers converted at startup with CInt, and
    ''' an absent option leaves them 0.
    ''' </summary>
    Private Shared _MoviePublic As Integer       'ビュアーの動画公開日数
    Private Shared _MovieMember As Integer       'ビュアーの動画会員限定公開日数


    ''' <summary>
    ''' 商号
    ''' </summary>
    Public Shared Property Company() As String
        Set(value As String)
            ' The setters store the value with no validation or trimming, so whitespace inside the
            ' argument is kept.
            _Company = value
        End Set
        Get
            Return _Company
        End Get
    End Property

    ''' <summary>
    ''' 住所
    ''' </summary>
    Public Shared Property Address() As String
        Set(value As String)
            _Address = value
        End Set
        Get
            Return _Address
        End Get
    End Property

    ''' <summary>
    ''' 電話番号
    ''' </summary>
    Public Shared Property Tel() As String
        Set(value As String)
            _Tel = value
        End Set
        Get
            Return _Tel
        End Get
    End Property

    ''' <summary>
    ''' FAX番号
    ''' </summary>
    Public Shared Property Fax() As String
        Set(value As String)
            _Fax = value
        End Set
        Get
            Return _Fax
        End Get
    End Property

    ''' <summary>
    ''' メールアドレス
    ''' </summary>
    Public Shared Property Email() As String
        Set(value As String)
            _Email = value
        End Set
        Get
            Return _Email
        End Get
    End Property

    ''' <summary>
    ''' HP・ブログ等のシンボルURL
    ''' </summary>
    Public Shared Property URL() As String
        Set(value As String)
            _URL = value
        End Set
        Get
            Return _URL
        End Get
    End Property

    ''' <summary>
    ''' 写真加工時の著作権表示に使用するURL
    ''' </summary>
    Public Shared Property PhURL() As String
        Set(value As String)
            _PhURL = value
        End Set
        Get
            Return _PhURL
        End Get
    End Property

    ''' <summary>
    ''' 現在の日付
    ''' </summary>
    Public Shared Property NowDate() As String
        Set(value As String)
            ' The shared constructor has already set this before any setter can run, so an
            ' assignment here replaces the launch-day value.
            _NowDate = value
        End Set
        Get
            Return _NowDate
        End Get
    End Property

    ''' <summary>
    ''' 全物件数
    ''' </summary>
    Public Shared Property AllCnt() As String
        Set(value As String)
            _AllCnt = value
        End Set
        Get
            Return _AllCnt
        End Get
    End Property

    ''' <summary>
    ''' 空地物件数
    ''' </summary>
    Public Shared Property EmptyCnt() As String
        Set(value As String)
            _EmptyCnt = value
        End Set
        Get
            Return _EmptyCnt
        End Get
    End Property

    ''' <summary>
    ''' 購入希望者数
    ''' </summary>
    Public Shared Property PurchaseCnt() As String
        Set(value As String)
            _PurchaseCnt = value
        End Set
        Get
            Return _PurchaseCnt
        End Get
    End Property

    ''' <summary>
    ''' 交渉中数
    ''' </summary>
    Public Shared Property NegotiateCnt() As String
        Set(value As String)
            _NegotiateCnt = value
        End Set
        Get
            Return _NegotiateCnt
        End Get
    End Property

    ''' <summary>
    ''' ウェブ公開中数
    ''' </summary>
    Public Shared Property WebCnt() As String
        Set(value As String)
            _WebCnt = value
        End Set
        Get
            Return _WebCnt
        End Get
    End Property

    ''' <summary>
    ''' ウェブ公開していない数
    ''' </summary>
    Public Shared Property NoWebCnt() As String
        Set(value As String)
            _NoWebCnt = value
        End Set
        Get
            Return _NoWebCnt
        End Get
    End Property

    ''' <summary>
    ''' 新着数
    ''' </summary>
    Public Shared Property NewCnt() As String
        Set(value As String)
            _NewCnt = value
        End Set
        Get
            Return _NewCnt
        End Get
    End Property

    ''' <summary>
    ''' 会員数
    ''' </summary>
    Public Shared Property MemberCnt() As String
        Set(value As String)
            _MemberCnt = value
        End Set
        Get
            Return _MemberCnt
        End Get
    End Property

    ''' <summary>
    ''' レンジ番号
    ''' </summary>
    Public Shared Property StockNumber() As String
        Set(value As String)
            _StockNumber = value
        End Set
        Get
            Return _StockNumber
        End Get
    End Property

    ''' <summary>
    ''' 市区町村名等
    ''' </summary>
    Public Shared Property StockClassification() As String
        Set(value As String)
            _StockClassification = value
        End Set
        Get
            Return _StockClassification
        End Get
    End Property

    ''' <summary>
    ''' ソフトタイプ
    ''' </summary>
    Public Shared Property SoftType() As String
        Set(value As String)
            _SoftType = value
        End Set
        Get
            Return _SoftType
        End Get
    End Property

    ''' <summary>
    ''' ビュアーの周辺情報書き換えができ参照のみモードかどうか
    ''' </summary>
    Public Shared Property IsReadOnlyMode() As Boolean
        Set(value As Boolean)
            _IsReadOnlyMode = value
        End Set
        Get
            Return _IsReadOnlyMode
        End Get
    End Property

    ''' <summary>
    ''' ビュアーの動画公開日数
    ''' </summary>
    Public Shared Property MoviePublic() As Integer
        Set(value As Integer)
            ' There is no range check, so zero or a negative number is stored as given.
            _MoviePublic = value
        End Set
        Get
            Return _MoviePublic
        End Get
    End Property

    ''' <summary>
    ''' ビュアーの動画会員限定公開日数
    ''' </summary>
    Public Shared Property MovieMember() As Integer
        Set(value As Integer)
            _MovieMember = value
        End Set
        Get
            Return _MovieMember
        End Get
    End Property

    ''' <summary>
    ''' Runs once, before the first access to any shared member of this class, so NowDate is ready
    ''' even if nothing else was ever assigned.
    ''' </summary>
    Shared Sub New()
        ' Gives month and day only, zero-padded: a run on 5 March yields "03/05". The slash in the
        ' pattern is replaced by the current culture's date separator.
        NowDate = Format(Now(), "MM/dd")
    End Sub


End Class
