''' -------------------------------------------------------------------------------------
''' <summary>
''' 固定情報モデルクラス
''' </summary>
''' <remarks></remarks>
''' -------------------------------------------------------------------------------------
''' <summary>
''' Plain key and value pair. Both stay Nothing until set.
''' </summary>
Public Class FixedInfo
#Region "プロパティ"
    ''' <summary>
    ''' 固定Key
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FixedKey() As String
        Set(ByVal value As String)
            _FixedKey = value
        End Set
        Get
            Return _FixedKey
        End Get
    End Property
    Private _FixedKey As String

    Public Property FixedValue() As String
        Set(ByVal value As String)
            _FixedValue = value
        End Set
        Get
            Return _FixedValue
        End Get
    End Property
    Private _FixedValue As String
#End Region

End Class
