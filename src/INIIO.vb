' Reads strings from INI files through the Win32 profile functions declared from KERNEL32.
' GetIniString sizes a StringBuilder to the caller's capacity and lets GetPrivateProfileString
' copy into it the key's value, or the default when the key is absent, then returns that text.
Imports System.Text
Imports System.Runtime.InteropServices

''' ************************************************************************************************
''' <summary>
'''  INIファイル操作クラス.
''' </summary>
Public Class INIIO

#Region "【変数】"

#End Region

#Region "【関数】"

    '1.標準の戻り値は、取得したキーの値の文字数です.
    Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    '2.指定されたINI ファイルのセクションにある指定されたキーに対応する文字列を、キーの値に書きます.
    '【戻り値】セクションを含み、正しく書かれている場合は、0 以外の値を返します.
    '           ファイルが見つからない場合、または書き込みが失敗した場合、0 を返します.
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Returns the key's value read as an integer, or nDefault when the key is not found.
    ''' </summary>
    Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer

    ''' ***************************************************************************************
    ''' <summary>
    ''' iniファイルの読込み
    ''' </summary>
    ''' <param name="appName"></param>
    ''' <param name="keyName"></param>
    ''' <param name="def"></param>
    ''' <param name="capacity"></param>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    ''' ***************************************************************************************
    Public Shared Function GetIniString(ByVal appName As String, ByVal keyName As String, ByVal def As String, _
                                        ByVal capacity As Integer, ByVal filePath As String) As String

        Dim buffer As StringBuilder

        buffer = New StringBuilder()
        ' The buffer holds at most capacity characters including the terminating null, so a longer
        ' value comes back cut to capacity minus one characters; capacity 5, for example, returns
        ' at most 4.
        buffer.Capacity = capacity '最大読込み文字数

        '初期値はcapacity（StringBuilderオブジェクトに設定した文字列のバッファ サイズ）の長さと同じ
        GetPrivateProfileString(appName, keyName, def, buffer, buffer.Capacity, filePath)

        ' The character count returned by the API is ignored; the result is whatever text the
        ' buffer holds.
        Return buffer.ToString()
    End Function

#End Region

End Class
