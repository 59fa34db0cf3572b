' Loads one stock record, joined to four fee queries and two agent queries, and turns it into a
' list of placeholder/value pairs, one per result column. GetStockInfo reads from T_取扱物件 and
' GetDisusedStockInfo reads the same shape from T_不要物件 and its own fee queries. Both fill a
' DataTable through AdapterFill, read only its first row and dispose it in Finally. Each key has
' the form "[[ %column% ]]", and each value is the column's text.
Imports System.Data.OleDb
Imports System.Text

''' <summary>
''' 元付台帳のDB元アクセス
''' </summary>
Public Class DBStock
    Inherits DBWrapper

    ''' <summary>
    ''' DBWrapperのコンストラクタを使用
    ''' </summary>
    Public Sub New(Optional ByVal conn As OleDbConnection = Nothing, Optional ByVal tran As OleDbTransaction = Nothing)
        ' Both arguments are handed unchanged to the DBWrapper constructor, and either may be
        ' Nothing.
        MyBase.New(conn, tran)
    End Sub

    ''' <summary>
    ''' DBWrapperの全てのコネクション終了処理を呼ぶ
    ''' </summary>
    Public Sub DBClose()
        MyBase.AllClose()
    End Sub

    ''' <summary>
    ''' 指定物件番号の物件情報を取得（アクティブ）
    ''' </summary>
    Public Function GetStockInfo(ByVal stockNumber As Long) As List(Of FixedInfo)
        Dim dt As DataTable = Nothing
        Dim fixedInfoList As New List(Of FixedInfo)
        Dim stbSql As New StringBuilder

        ' T_取扱物件.* brings every stock column, and the fee names and amounts 1–4 plus the agent
        ' contact columns are appended after it. Each of these becomes its own placeholder.
        stbSql.AppendLine("SELECT")
        stbSql.AppendLine("  T_取扱物件.*,")
        stbSql.AppendLine("  Q_取扱物件諸費用1.諸費用名1,")
        stbSql.AppendLine("  Q_取扱物件諸費用1.諸費用額1,")
        stbSql.AppendLine("  Q_取扱物件諸費用2.諸費用名2,")
        stbSql.AppendLine("  Q_取扱物件諸費用2.諸費用額2,")
        stbSql.AppendLine("  Q_取扱物件諸費用3.諸費用名3,")
        stbSql.AppendLine("  Q_取扱物件諸費用3.諸費用額3,")
        stbSql.AppendLine("  Q_取扱物件諸費用4.諸費用名4,")
        stbSql.AppendLine("  Q_取扱物件諸費用4.諸費用額4,")
        stbSql.AppendLine("  Q_元付業者.元付業者名,")
        stbSql.AppendLine("  Q_元付業者.元付業者Tel,")
        stbSql.AppendLine("  Q_元付業者.元付業者Fax,")
        stbSql.AppendLine("  Q_元付業者.元付業者Email,")
        stbSql.AppendLine("  Q_元付業者.元付業者URL,")
        stbSql.AppendLine("  Q_元付業者.元付業者携帯電話,")
        stbSql.AppendLine("  Q_客付業者.客付業者名,")
        stbSql.AppendLine("  Q_客付業者.客付業者Tel,")
        stbSql.AppendLine("  Q_客付業者.客付業者Fax,")
        stbSql.AppendLine("  Q_客付業者.客付業者Email,")
        stbSql.AppendLine("  Q_客付業者.客付業者URL,")
        stbSql.AppendLine("  Q_客付業者.客付業者携帯電話")
        stbSql.AppendLine("FROM")
        ' Five opening parentheses pair up the six joins. LEFT JOIN keeps the stock row when a fee
        ' or agent row is missing, and those columns then come back as DBNull.
        stbSql.AppendLine("   (((((T_取扱物件 ")
        stbSql.AppendLine("     LEFT JOIN Q_取扱物件諸費用1 ON T_取扱物件.物件番号 = Q_取扱物件諸費用1.諸費用物件番号1) ")
        stbSql.AppendLine("		LEFT JOIN Q_取扱物件諸費用2 ON T_取扱物件.物件番号 = Q_取扱物件諸費用2.諸費用物件番号2)")
        stbSql.AppendLine("		LEFT JOIN Q_取扱物件諸費用3 ON T_取扱物件.物件番号 = Q_取扱物件諸費用3.諸費用物件番号3)")
        stbSql.AppendLine("		LEFT JOIN Q_取扱物件諸費用4 ON T_取扱物件.物件番号 = Q_取扱物件諸費用4.諸費用物件番号4)")
        stbSql.AppendLine("		LEFT JOIN Q_元付業者 ON T_取扱物件.元付業者No = Q_元付業者.元付業者番号)")
        stbSql.AppendLine("		LEFT JOIN Q_客付業者 ON T_取扱物件.客付業者No = Q_客付業者.客付業者番号")
        stbSql.AppendLine("WHERE")
        stbSql.AppendLine("  T_取扱物件.物件番号 =" & stockNumber)

        Try
            ' SQLを実行
            dt = AdapterFill(stbSql.ToString)
            ' For example, column 物件番号 holding 123 yields the key "[[ %物件番号% ]]" and the value
            ' "123", and a DBNull value becomes an empty string through ToString. Only row 0 is
            ' read, so a stock number with no match makes Rows(0) throw, and the exception is
            ' logged and rethrown.
            For Each col As DataColumn In dt.Columns
                Dim inf As New FixedInfo
                inf.FixedKey = "[[ %" & col.ColumnName & "% ]]"
                inf.FixedValue = dt.Rows(0).Item(col.ColumnName).ToString
                fixedInfoList.Add(inf)
            Next

            Return fixedInfoList
        Catch ex As Exception
            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        Finally
            ' The table is disposed whether or not the loop finished; dt is still Nothing if
            ' AdapterFill itself threw.
            If dt IsNot Nothing Then
                dt.Dispose()
                dt = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' 指定物件番号の物件情報を取得（不要物件）
    ''' </summary>
    Public Function GetDisusedStockInfo(ByVal stockNumber As Long) As List(Of FixedInfo)
        Dim dt As DataTable = Nothing
        Dim fixedInfoList As New List(Of FixedInfo)
        Dim stbSql As New StringBuilder

        ' The fee and agent columns match those of GetStockInfo, so their placeholder keys are the
        ' same for both tables.
        stbSql.AppendLine("SELECT")
        stbSql.AppendLine("  T_不要物件.*,")
        stbSql.AppendLine("  Q_不要物件諸費用1.諸費用名1,")
        stbSql.AppendLine("  Q_不要物件諸費用1.諸費用額1,")
        stbSql.AppendLine("  Q_不要物件諸費用2.諸費用名2,")
        stbSql.AppendLine("  Q_不要物件諸費用2.諸費用額2,")
        stbSql.AppendLine("  Q_不要物件諸費用3.諸費用名3,")
        stbSql.AppendLine("  Q_不要物件諸費用3.諸費用額3,")
        stbSql.AppendLine("  Q_不要物件諸費用4.諸費用名4,")
        stbSql.AppendLine("  Q_不要物件諸費用4.諸費用額4,")
        stbSql.AppendLine("  Q_元付業者.元付業者名,")
        stbSql.AppendLine("  Q_元付業者.元付業者Tel,")
        stbSql.AppendLine("  Q_元付業者.元付業者Fax,")
        stbSql.AppendLine("  Q_元付業者.元付業者Email,")
        stbSql.AppendLine("  Q_元付業者.元付業者URL,")
        stbSql.AppendLine("  Q_元付業者.元付業者携帯電話,")
        stbSql.AppendLine("  Q_客付業者.客付業者名,")
        stbSql.AppendLine("  Q_客付業者.客付業者Tel,")
        stbSql.AppendLine("  Q_客付業者.客付業者Fax,")
        stbSql.AppendLine("  Q_客付業者.客付業者Email,")
        stbSql.AppendLine("  Q_客付業者.客付業者URL,")
        stbSql.AppendLine("  Q_客付業者.客付業者携帯電話")
        stbSql.AppendLine("FROM")
        stbSql.AppendLine("   (((((T_不要物件 ")
        stbSql.AppendLine("     LEFT JOIN Q_不要物件諸費用1 ON T_不要物件.物件番号 = Q_不要物件諸費用1.諸費用物件番号1) ")
        stbSql.AppendLine("		LEFT JOIN Q_不要物件諸費用2 ON T_不要物件.物件番号 = Q_不要物件諸費用2.諸費用物件番号2)")
        stbSql.AppendLine("		LEFT JOIN Q_不要物件諸費用3 ON T_不要物件.物件番号 = Q_不要物件諸費用3.諸費用物件番号3)")
        stbSql.AppendLine("		LEFT JOIN Q_不要物件諸費用4 ON T_不要物件.物件番号 = Q_不要物件諸費用4.諸費用物件番号4)")
        stbSql.AppendLine("		LEFT JOIN Q_元付業者 ON T_不要物件.元付業者No = Q_元付業者.元付業者番号)")
        stbSql.AppendLine("		LEFT JOIN Q_客付業者 ON T_不要物件.客付業者No = Q_客付業者.客付業者番号")
        stbSql.AppendLine("WHERE")
        stbSql.AppendLine("  T_不要物件.物件番号 =" & stockNumber)

        Try
            ' SQLを実行
            dt = AdapterFill(stbSql.ToString)
            ' As in GetStockInfo, only the first row is read, and an unknown stock number throws
            ' at Rows(0).
            For Each col As DataColumn In dt.Columns
                Dim inf As New FixedInfo
                inf.FixedKey = "[[ %" & col.ColumnName & "% ]]"
                inf.FixedValue = dt.Rows(0).Item(col.ColumnName).ToString
                fixedInfoList.Add(inf)
            Next

            Return fixedInfoList
        Catch ex As Exception
            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        Finally
            If dt IsNot Nothing Then
                dt.Dispose()
                dt = Nothing
            End If
        End Try
    End Function

End Class
