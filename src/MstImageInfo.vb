''' -------------------------------------------------------------------------------------------
''' <summary>
''' 画像Masterエンティティクラス
''' </summary>
''' -------------------------------------------------------------------------------------------
Public Class MstImageInfo

#Region "プロパティ"

    ''' <summary>
    ''' 画像ID
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ImageID() As Long
        Set(ByVal value As Long)
            _ImageID = value
        End Set
        Get
            Return _ImageID
        End Get
    End Property
    ''' <summary>
    ''' Backing fields start at 0, False or Nothing, so a new instance returns those values for
    ''' every property until it is set.
    ''' </summary>
    Private _ImageID As Long

    ''' <summary>
    ''' ストックナンバー
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StockNumber() As Long
        Set(ByVal value As Long)
            _StockNumber = value
        End Set
        Get
            Return _StockNumber
        End Get
    End Property
    ''' <summary>
    ''' This is a Long, while SystemProperty.TargetStockNumber is a String, so comparing the two
    ''' needs a conversion.
    ''' </summary>
    Private _StockNumber As Long

    ''' <summary>
    ''' 画像タイプ ：0=表示画像（GoPano用＆WEB用）のコピー元フォルダ 1=パノラマ用（S）　2=パノラマ用（L）
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ImageType() As Long
        Set(ByVal value As Long)
            _ImageType = value
        End Set
        Get
            Return _ImageType
        End Get
    End Property
    ''' <summary>
    ''' Stored as a plain Long; the setter accepts any value, not only the codes listed in the
    ''' summary.
    ''' </summary>
    Private _ImageType As Long

    ''' <summary>
    ''' ソート番号
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SortNumber() As Long
        Set(ByVal value As Long)
            _SortNumber = value
        End Set
        Get
            Return _SortNumber
        End Get
    End Property
    Private _SortNumber As Long

    ''' <summary>
    ''' Web販売可否フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property WebState() As Integer
        Set(ByVal value As Integer)
            _WebState = value
        End Set
        Get
            Return _WebState
        End Get
    End Property
    ''' <summary>
    ''' WebState and MemberState are Integer flags rather than Boolean, and their setters store any
    ''' value unchecked.
    ''' </summary>
    Private _WebState As Integer

    ''' <summary>
    ''' 会員可否フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MemberState() As Integer
        Set(ByVal value As Integer)
            _MemberState = value
        End Set
        Get
            Return _MemberState
        End Get
    End Property
    Private _MemberState As Integer

    ''' <summary>
    ''' コメント
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Comment() As String
        Set(ByVal value As String)
            _Comment = value
        End Set
        Get
            Return _Comment
        End Get
    End Property
    ''' <summary>
    ''' Nothing until set; a value read through DBWrapper.GetStringField would arrive as an empty
    ''' string for NULL rather than Nothing.
    ''' </summary>
    Private _Comment As String

    ''' <summary>
    ''' コメント(簡易)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SimpleComment() As String
        Set(ByVal value As String)
            _SimpleComment = value
        End Set
        Get
            Return _SimpleComment
        End Get
    End Property
    ''' <summary>
    ''' Stored separately from Comment; neither string is derived from the other.
    ''' </summary>
    Private _SimpleComment As String


    Public Property AddFlag() As Boolean
        Set(ByVal value As Boolean)
            _AddFlag = value
        End Set
        Get
            Return _AddFlag
        End Get
    End Property
    ''' <summary>
    ''' Boolean that stays False until set.
    ''' </summary>
    Private _AddFlag As Boolean

#End Region

End Class
