' Shared string and file helpers: four functions add or strip a separator at the start or end of a
' string, one checks for half-width ASCII text, and one clears a file's read-only attribute. They
' keep no state and do not call one another.
Imports System.Text.RegularExpressions
Public Class Utils


    ''' <summary>
    ''' 文字列の先頭に区切り文字がなければ追加する
    ''' </summary>
    ''' <param name="str">変換する元の文字列</param>
    ''' <param name="separator">変換する文字</param>
    ''' <returns></returns>
    Public Shared Function AddBackslashStartsWith(ByVal str As String, ByVal separator As String) As String

        ' A null str throws NullReferenceException here; the separator is added only once, so "a"
        ' with "\" gives "\a" and "\a" stays as it is.
        If Not str.StartsWith(separator) Then
            str = separator + str
        End If
        Return str

    End Function

    ''' <summary>
    ''' 文字列の先頭に区切り文字があったら削除する
    ''' </summary>
    ''' <param name="str">変換する元の文字列</param>
    ''' <param name="separator">変換する文字</param>
    ''' <returns></returns>
    Public Shared Function RemoveBackslashStartsWith(ByVal str As String, ByVal separator As String) As String

        If str.StartsWith(separator) Then
            ' Removes only the first character, so "\\a" with "\" becomes "\a" after one call.
            str = str.Remove(0, 1)
        End If
        Return str

    End Function
    ''' <summary>
    ''' 文字列の末尾に区切り文字がなければ追加する
    ''' </summary>
    ''' <param name="str">変換する元の文字列</param>
    ''' <param name="separator">変換する文字</param>
    ''' <returns></returns>
    Public Shared Function AddBackslashEndsWith(ByVal str As String, ByVal separator As String) As String

        If Not str.EndsWith(separator) Then
            str = str + separator
        End If
        Return str

    End Function

    ''' <summary>
    ''' 文字列の末尾に区切り文字があったら削除する
    ''' </summary>
    ''' <param name="str">変換する元の文字列</param>
    ''' <param name="separator">変換する文字</param>
    ''' <returns></returns>
    Public Shared Function RemoveBackslashEndsWith(ByVal str As String, ByVal separator As String) As String

        If str.EndsWith(separator) Then
            str = str.Substring(0, str.Length - 1)
        End If
        Return str

    End Function

    ''' <summary>
    ''' 半角のみの文字チェック
    ''' </summary>
    ''' <param name="str">チェックする文字列</param>
    ''' <returns>ture:半角のみの文字</returns>
    Public Shared Function IsHalf(ByVal str As String) As Boolean
        ' The + needs at least one character, so an empty string returns False; the ranges !-/,
        ' :-@, [-` and {-~ cover the ASCII symbols, so any full-width character makes it False.
        Return Regex.IsMatch(str, "^[a-zA-Z0-9!-/:-@¥[-`{-~ ]+$")

    End Function

    ''' <summary>
    ''' ファイルの読み込み専用チェック
    ''' </summary>
    ''' <param name="path">ファイルパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckReadOnlyFile(ByVal path As String) As Boolean

        Try
            ' Only the ReadOnly bit is cleared and other attributes are kept; a missing path or
            ' denied access lands in the Catch and gives False.
            If (IO.File.GetAttributes(path) And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                IO.File.SetAttributes(path, System.IO.File.GetAttributes(path) And (Not IO.FileAttributes.ReadOnly))
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
End Class
