' Reads, adds and deletes the type-5 rows (種類=5) of 画像マスタ for one stock number, and keeps two
' summary fields on the stock table in step with them. AddImage and DeleteImage each run their
' statement and then UpdateStockImageFields between BeginTransaction and Commit.
' UpdateStockImageFields first calls GetImageCode, which flips character 11 of 画像有無コード, and then
' GetImagePublicCode, which computes a 0–3 visibility code. It then writes both values back to the
' table chosen by CommandLineInfo.StockClassification. GetImageInfo returns either the stored row
' or a default record flagged with AddFlag.
Imports System.Data.OleDb
Imports System.Text

''' <summary>
''' 画像関連のDB元アクセス
''' </summary>
Public Class DBImage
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
    ''' 物件に紐つくパノラマ画像の画像情報を取得
    ''' </summary>
    ''' <param name="stockNumber">物件番号</param>
    Public Function GetImageInfo(ByVal stockNumber As Long) As MstImageInfo
        Dim stbSql As New StringBuilder
        Dim rtn As New MstImageInfo

        ' Only type-5 rows for this stock number are selected, and if several exist only the first
        ' one read below is used.
        stbSql.AppendLine("SELECT * FROM 画像マスタ WHERE 物件番号=" & stockNumber & " AND 種類=5")

        Try
            ' SQLを実行
            ExecuteReader(stbSql.ToString)

            ' データが取得できなかった場合
            If Not Read() Then
                ' No stored row exists, so the record is filled with defaults: sort order 1, type
                ' 5, both visibility states from CommandLineInfo and empty comments. ImageID is
                ' left at its default.
                rtn.StockNumber = stockNumber
                rtn.SortNumber = 1
                rtn.ImageType = 5
                rtn.WebState = CommandLineInfo.MoviePublic
                rtn.MemberState = CommandLineInfo.MovieMember
                rtn.Comment = ""
                rtn.SimpleComment = ""

                ' AddFlag is set only on this branch, so it tells the caller that the record came
                ' from defaults rather than from 画像マスタ.
                rtn.AddFlag = True
            Else
                ' The stored row is read into the record; AddFlag stays False.
                rtn.ImageID = GetLongField("ID")
                rtn.StockNumber = GetLongField("物件番号")
                rtn.ImageType = GetLongField("種類")
                rtn.SortNumber = GetLongField("表示順")
                rtn.WebState = GetIntegerField("公開")
                rtn.MemberState = GetIntegerField("画像公開")
                rtn.Comment = GetStringField("コメント")
                rtn.SimpleComment = GetStringField("簡易コメント")
            End If

            ' Returning inside Try still runs the Finally block, so the reader is closed before
            ' the record reaches the caller.
            Return rtn
        Catch ex As Exception
            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        Finally
            ' Readerをクローズ
            ReaderClose()
        End Try
    End Function

    ''' <summary>
    ''' 物件に新しい画像を追加する
    ''' </summary>
    ''' <param name="info">画像情報クラス</param>
    Public Function AddImage(ByVal info As MstImageInfo) As Boolean
        Dim stb As New StringBuilder

        stb.AppendLine("INSERT ")
        stb.AppendLine("INTO 画像マスタ( ")
        stb.AppendLine("  物件番号, ")
        stb.AppendLine("  種類, ")
        stb.AppendLine("  表示順, ")
        stb.AppendLine("  公開, ")
        stb.AppendLine("  画像公開, ")
        stb.AppendLine("  コメント, ")
        stb.AppendLine("  簡易コメント")
        stb.AppendLine(") ")
        stb.AppendLine("VALUES ( ")
        stb.AppendLine("  " & info.StockNumber & ", ")
        stb.AppendLine("  " & info.ImageType & ", ")
        stb.AppendLine("  " & info.SortNumber & ", ")
        stb.AppendLine("  " & info.WebState & ", ")
        stb.AppendLine("  " & info.MemberState & ", ")
        ' Single quotes in the two comment strings are doubled so the text stays inside its SQL
        ' string literal, while the numeric fields above go in as bare numbers.
        stb.AppendLine("  '" & Replace(info.Comment, "'", "''") & "', ")
        stb.AppendLine("  '" & Replace(info.SimpleComment, "'", "''") & "'")
        stb.AppendLine(")")

        Try
            ' 画像マスタに画像情報を追加、物件マスタの画像関連の項目を更新
            BeginTransaction()

            ' SQLを実行
            ExecuteNonQuery(stb.ToString)

            ' The insert runs first so the new row is already in 画像マスタ when GetImagePublicCode
            ' recounts images for this stock. With the order reversed, the summary would miss the
            ' new image.
            UpdateStockImageFields(info.StockNumber, False)

            ' コミット
            Commit()

            ' Success is only ever reported as True. Every failure leaves through the Catch, which
            ' rolls back, logs and rethrows.
            Return True
        Catch ex As Exception
            ' ロールバック
            RollBack()

            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 物件に紐つくパノラマ画像を削除する
    ''' </summary>
    ''' <param name="stockNumber">物件番号</param>
    Public Function DeleteImage(ByVal stockNumber As Long) As Boolean
        Dim stb As New StringBuilder

        ' Every type-5 row for the stock number is removed, not just one.
        stb.AppendLine("DELETE FROM 画像マスタ WHERE 物件番号=" & stockNumber & " AND 種類=5")

        Try
            ' 画像マスタから画像情報を削除、物件マスタの画像関連の項目を更新
            BeginTransaction()

            ' SQLを実行
            ExecuteNonQuery(stb.ToString)

            ' isDelete True makes GetImageCode write "0" at position 11 and makes
            ' GetImagePublicCode leave type 5 out of its count.
            UpdateStockImageFields(stockNumber, True)

            ' コミット
            Commit()

            ' As in AddImage, only True is returned; failures roll back, log and rethrow.
            Return True
        Catch ex As Exception
            ' ロールバック
            RollBack()

            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 物件マスタの画像関連項目の公開状態を更新する
    ''' </summary>
    ''' <param name="stockNumber">物件番号</param>
    ''' <param name="isDelete">true:画像情報が削除されている場合</param>
    Private Function UpdateStockImageFields(ByVal stockNumber As Long, ByVal isDelete As Boolean) As Boolean
        Dim stbSql As New StringBuilder
        Dim strCode As String
        Dim intPublicCode As Integer

        ' 画像有無コードを取得（有：1、無：0）
        strCode = GetImageCode(stockNumber, isDelete)
        ' 画像公開コードを取得（一般：1、会員：2）
        intPublicCode = GetImagePublicCode(stockNumber, isDelete)

        ' A StockClassification of "0" targets T_取扱物件 and any other value targets T_不要物件.
        ' GetImageCode makes the same test, so the code is read from and written back to the same
        ' table. Both readers are already closed before this UPDATE is built.
        If CommandLineInfo.StockClassification = "0" Then
            ' 物件マスタより取得した時
            stbSql.AppendLine("UPDATE T_取扱物件 ")
            stbSql.AppendLine("SET")
            ' 画像有無コード is written as a quoted string and 画像公開方式 as a bare integer. If GetImageCode
            ' found no row, strCode is empty, but this UPDATE then also matches no row for that
            ' stock number.
            stbSql.AppendLine("  画像有無コード = '" & strCode & "',  ")
            stbSql.AppendLine("  画像公開方式 = " & intPublicCode & "")
            stbSql.AppendLine("WHERE")
            stbSql.AppendLine("  物件番号 =" & stockNumber)
        Else
            ' 不要物件マスタより取得した時
            stbSql.AppendLine("UPDATE T_不要物件 ")
            stbSql.AppendLine("SET")
            stbSql.AppendLine("  画像有無コード = '" & strCode & "',  ")
            stbSql.AppendLine("  画像公開方式 = " & intPublicCode & "")
            stbSql.AppendLine("WHERE")
            stbSql.AppendLine("  物件番号 =" & stockNumber)
        End If

        Try
            ' SQL実行
            ExecuteNonQuery(stbSql.ToString)

        Catch ex As Exception
            ' The exception is rethrown here without logging; AddImage and DeleteImage roll back
            ' and log it.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 画像有無コードを物件番号で画像マスタから取得
    ''' </summary>
    ''' <param name="stockNumber">物件番号</param>
    ''' <param name="isDelete">true:画像情報が削除されている場合</param>
    Private Function GetImageCode(ByVal stockNumber As Long, ByVal isDelete As Boolean) As String
        Dim stbSql As New StringBuilder
        Dim rtnString As String = String.Empty

        ' This uses the same table choice as UpdateStockImageFields, so the flipped code goes back
        ' where it came from.
        If CommandLineInfo.StockClassification = "0" Then
            ' 物件マスタより取得した時
            stbSql.AppendLine("SELECT 画像有無コード FROM T_取扱物件 WHERE 物件番号 =" & stockNumber)
        Else
            ' 不要物件マスタより取得した時
            stbSql.AppendLine("SELECT 画像有無コード FROM T_不要物件 WHERE 物件番号 =" & stockNumber)
        End If

        Try
            ' 物件に紐つく画像情報を取得
            ' SQLを実行
            ExecuteReader(stbSql.ToString)

            ' データが取得できた場合
            If Read() Then
                ' The Mid statement overwrites the 11th character (counting from 1) in place
                ' without changing the string's length. For example, "00000000000" with isDelete
                ' False becomes "00000000001".
                rtnString = GetStringField("画像有無コード")
                If isDelete Then
                    ' 削除
                    Mid(rtnString, 11, 1) = "0"
                Else
                    ' 登録
                    Mid(rtnString, 11, 1) = "1"
                End If
            End If
            ' When the stock row does not exist, rtnString stays String.Empty.
            Return rtnString
        Catch ex As Exception
            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        Finally
            ' Readerをクローズ
            ReaderClose()
        End Try
    End Function

    ''' <summary>
    ''' 一般画像と会員用画像に少なくともひとつある場合と、無い場合の
    ''' 排他処理のための数値（0,1,2,3）を取得
    ''' </summary>
    ''' <param name="stockNumber">物件番号</param>
    Private Function GetImagePublicCode(ByVal stockNumber As Long, ByVal isDelete As Boolean) As Integer
        Dim stbSql As New StringBuilder
        Dim rtnInt As Integer

        ' The result is a sum of two flags: 1 if any counted image has 画像公開 = 0, plus 2 if any has
        ' 画像公開 = 1, giving a value from 0 to 3. For example, one type-1 image with 画像公開 = 0 and
        ' one type-2 image with 画像公開 = 1 give 1 + 2 = 3. This delete branch counts only types 1
        ' and 2.
        If isDelete Then
            ' 物件に紐つく画像情報を取得
            stbSql.AppendLine("SELECT")
            ' Each LEFT JOIN subquery yields an ID only for base rows of its type and state, and
            ' COUNT skips the NULLs. Each COUNT is therefore the number of such rows for this
            ' stock.
            stbSql.AppendLine("  IIF(COUNT(IMAGE1_GENELAL.ID) + COUNT(IMAGE2_GENELAL.ID) > 0,1,0) +")
            stbSql.AppendLine("  IIF(COUNT(IMAGE1_PUBLIC.ID) + COUNT(IMAGE2_PUBLIC.ID) > 0,2,0) AS 画像公開コード")
            stbSql.AppendLine("FROM")
            ' One opening parenthesis per join nests the joins, so each ON applies to the result
            ' of the joins before it.
            stbSql.AppendLine("  ((((画像マスタ")
            ' "種類 = 1 AND 画像公開 = 0" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 1 AND 画像公開 = 0) AS IMAGE1_GENELAL")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE1_GENELAL.ID)")
            ' "種類 = 2 AND 画像公開 = 0" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 2 AND 画像公開 = 0) AS IMAGE2_GENELAL")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE2_GENELAL.ID)")
            ' "種類 = 1 AND 画像公開 = 1" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 1 AND 画像公開 = 1) AS IMAGE1_PUBLIC")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE1_PUBLIC.ID)")
            ' "種類 = 2 AND 画像公開 = 1" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 2 AND 画像公開 = 1) AS IMAGE2_PUBLIC")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE2_PUBLIC.ID)")
            stbSql.AppendLine("WHERE")
            stbSql.AppendLine("  物件番号 = " & stockNumber & "")
            stbSql.AppendLine("GROUP BY 物件番号")
        Else
            ' 物件に紐つく画像情報を取得
            stbSql.AppendLine("SELECT")
            stbSql.AppendLine("  IIF(COUNT(IMAGE1_GENELAL.ID) + COUNT(IMAGE2_GENELAL.ID) + COUNT(IMAGE5_GENELAL.ID) > 0,1,0) +")
            stbSql.AppendLine("  IIF(COUNT(IMAGE1_PUBLIC.ID) + COUNT(IMAGE2_PUBLIC.ID) + COUNT(IMAGE5_PUBLIC.ID) > 0,2,0) AS 画像公開コード")
            stbSql.AppendLine("FROM")
            ' This add branch also counts type 5, so the image just inserted by AddImage affects
            ' the code.
            stbSql.AppendLine("  ((((((画像マスタ")
            ' "種類 = 1 AND 画像公開 = 0" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 1 AND 画像公開 = 0) AS IMAGE1_GENELAL")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE1_GENELAL.ID)")
            ' "種類 = 2 AND 画像公開 = 0" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 2 AND 画像公開 = 0) AS IMAGE2_GENELAL")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE2_GENELAL.ID)")
            ' "種類 = 5 AND 画像公開 = 0" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 5 AND 画像公開 = 0) AS IMAGE5_GENELAL")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE5_GENELAL.ID)")
            ' "種類 = 1 AND 画像公開 = 1" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 1 AND 画像公開 = 1) AS IMAGE1_PUBLIC")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE1_PUBLIC.ID)")
            ' "種類 = 2 AND 画像公開 = 1" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 2 AND 画像公開 = 1) AS IMAGE2_PUBLIC")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE2_PUBLIC.ID)")
            ' "種類 = 5 AND 画像公開 = 1" の画像があるか
            stbSql.AppendLine("   LEFT JOIN (SELECT ID FROM 画像マスタ WHERE 物件番号 = " & stockNumber & " AND 種類 = 5 AND 画像公開 = 1) AS IMAGE5_PUBLIC")
            stbSql.AppendLine("    ON 画像マスタ.ID = IMAGE5_PUBLIC.ID)")
            stbSql.AppendLine("WHERE")
            stbSql.AppendLine("  物件番号 = " & stockNumber & "")
            stbSql.AppendLine("GROUP BY 物件番号")
        End If
        Try
            ' 物件に紐つく画像情報を取得
            ' SQLを実行
            ExecuteReader(stbSql.ToString)

            ' データが取得できた場合
            If Read() Then
                ' If the stock has no 画像マスタ rows, the grouped query returns no row and rtnInt
                ' stays 0.
                rtnInt = GetIntegerField("画像公開コード")
            End If
            Return rtnInt
        Catch ex As Exception
            ' ログ出力
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            ' 上位処理へ渡す
            Throw ex
        Finally
            ' Readerをクローズ
            ReaderClose()
        End Try
    End Function

End Class
