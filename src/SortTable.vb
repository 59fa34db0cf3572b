''' ------------------------------------------------------------------------------------------------
''' <summary>
''' データテーブルソートクラス
''' </summary>
''' <remarks></remarks>
''' ------------------------------------------------------------------------------------------------
Public Class SortTable
    Implements IDisposable

#Region "Enum"

    ''' <summary>
    ''' ソート種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SortType
        ''' <summary>
        ''' Top and Bottom move the chosen row to an end of the table; Up and Down swap it with one
        ''' neighbor.
        ''' </summary>
        Top     'トップ
        Up      '１つ上
        Down    '１つ下
        Bottom  'ボトム
    End Enum

#End Region

#Region "Implements IDisposable"

    ' 多重呼び出しを検出するには
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are held, so disposing only sets the flag.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable "
    ''' <summary>
    ''' オブジェクトの破棄
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#Region "Constructor"
    Public Sub New()
    End Sub
#End Region

#Region "Function"

    ''' -------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' データテーブルのソート処理
    ''' </summary>
    ''' <param name="dtTarget">ソート後の出力データテーブル</param>
    ''' <param name="dtOld">ソート前のデータテーブル</param>
    ''' <param name="sorttype">ソート種類</param>
    ''' <param name="rowIndex">ソート行位置</param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------------------------------------------------
    Public Sub DataSort(ByRef dtTarget As DataTable, dtOld As DataTable, sorttype As SortType, rowIndex As Integer)
        ' Clone copies the columns and constraints but no rows; the reordered rows are built here
        ' before dtTarget is touched.
        Dim dtWork As DataTable = dtOld.Clone()
        Dim i As Integer
        Dim alreadyInPlace As Boolean

        'レコードゼロの場合は処理終了
        If dtOld.Rows.Count = 0 Then
            ' An empty source leaves dtTarget unchanged.
            Return
        End If

        'ソート処理
        Dim movedRow As DataRow = dtOld.Rows(rowIndex)
        ' movedRow needs rowIndex from 0 to the row count minus one. The counter i numbers source
        ' rows from 0, and each case walks the rows once.
        Select Case sorttype
            'トップ
            Case SortType.Top
                If rowIndex = 0 Then
                    alreadyInPlace = True
                    Exit Select
                End If

                ' Top example: rows A,B,C,D with rowIndex 2 give C,A,B,D.
                dtWork.ImportRow(movedRow) 'ソート後に一番最初に行くレコード
                For Each dr As DataRow In dtOld.Rows
                    If rowIndex = i Then
                    Else
                        dtWork.ImportRow(dr)
                    End If
                    i += 1
                Next

            ' １つ上
            Case SortType.Up
                If rowIndex = 0 Then
                    alreadyInPlace = True
                    Exit Select
                End If

                ' Up swaps the row with the one above it: A,B,C,D with rowIndex 2 give A,C,B,D.
                Dim neighborRow As DataRow = dtOld.Rows(rowIndex - 1)
                For Each dr As DataRow In dtOld.Rows
                    If (rowIndex - 1) = i Then
                        dtWork.ImportRow(movedRow)
                    ElseIf rowIndex = i Then
                        dtWork.ImportRow(neighborRow)
                    Else
                        dtWork.ImportRow(dr)
                    End If
                    i += 1
                Next

            ' 1つ下
            Case SortType.Down
                If rowIndex = dtOld.Rows.Count - 1 Then
                    alreadyInPlace = True
                    Exit Select
                End If

                ' Down swaps the row with the one below it: A,B,C,D with rowIndex 1 give A,C,B,D.
                Dim neighborRow As DataRow = dtOld.Rows(rowIndex + 1)
                For Each dr As DataRow In dtOld.Rows
                    If (rowIndex + 1) = i Then
                        dtWork.ImportRow(movedRow)
                    ElseIf rowIndex = i Then
                        dtWork.ImportRow(neighborRow)
                    Else
                        dtWork.ImportRow(dr)
                    End If
                    i += 1
                Next

            ' ボトム
            Case SortType.Bottom
                ' Bottom on the last row, like Top on row 0, needs no move and leaves dtTarget as
                ' it is.
                If rowIndex = dtOld.Rows.Count - 1 Then
                    alreadyInPlace = True
                    Exit Select
                End If

                For Each dr As DataRow In dtOld.Rows
                    If rowIndex = i Then
                    Else
                        dtWork.ImportRow(dr)
                    End If
                    i += 1
                Next
                ' Bottom example: A,B,C,D with rowIndex 1 give A,C,D,B.
                dtWork.ImportRow(movedRow) 'ソート後に一番最後に行くレコード
        End Select

        '移動不要の場合は処理しない
        If Not alreadyInPlace Then
            ' Clearing first still works when dtTarget and dtOld are the same table, because
            ' dtWork already holds copies of every row.
            dtTarget.Clear()
            For Each dr As DataRow In dtWork.Rows
                ' ImportRow copies values and row state, so rows keep their Added, Modified or
                ' Unchanged state in dtTarget.
                dtTarget.ImportRow(dr)
            Next
        End If

    End Sub

#End Region

End Class
