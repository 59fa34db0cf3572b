' Appends timestamped messages to a daily log file in the application folder. LogWrite, the public
' entry, builds a Logger and passes the message and the type's name to FileLogWrite; for Err, Warn
' and Fatal it also appends the exception's message and stack trace. Any failure while logging is
' swallowed, so LogWrite does not throw.
Imports System.IO
Imports System.Text

''' ---------------------------------------------------------------------------------------------
''' <summary>
''' ログクラス
''' </summary>
''' <remarks></remarks>
''' ---------------------------------------------------------------------------------------------
Public Class Logger

#Region "定数、列挙"

    ''' <summary>
    ''' メッセージの種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MessageType
        Debug
        Warn
        Err
        Fatal
        Log
    End Enum
#End Region

#Region "静的メソッド"

    ''' <summary>
    ''' ログの書き込み
    ''' </summary>
    ''' <param name="msg">ログメッセージ</param>
    ''' <param name="mtype">メッセージ種類</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <remarks></remarks>
    Public Shared Sub LogWrite(ByVal msg As String, ByVal mtype As MessageType, Optional ByVal ex As Exception = Nothing)
        Dim logger As Logger

        Try

            logger = New Logger()

            'ファイルログへの書込み
            If mtype = MessageType.Err OrElse _
                mtype = MessageType.Warn OrElse _
                mtype = MessageType.Fatal Then

                ' An exception must be passed for these three types; without one, reading
                ' ex.Message throws, the empty Catch swallows it and no line is written.
                logger.FileLogWrite(msg & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, mtype.ToString())
            Else

                logger.FileLogWrite(msg, mtype.ToString())
            End If

        Catch excep As Exception
        End Try
    End Sub

#End Region

#Region "インスタンスメソッド"

    Private Sub ConsoleLogWrite(ByVal msg As String, ByVal mtype As String)
        Dim str As String = _
            Format(Now(), "yyyy/MM/dd HH:mm:ss") & " 【ログタイプ：" & mtype & "】" & msg

        Console.WriteLine(str)
    End Sub

    Private Sub FileLogWrite(ByVal msg As String, ByVal mtype As String)
        Dim str As String, fileName As String

        ' The date's slashes become underscores so the name is usable as a file name, giving
        ' yyyy_MM_dd_TorviRen.log: one file per day, appended to in Shift_JIS.
        fileName = Replace(Format(Now.Date, "yyyy/MM/dd"), "/", "_")
        Using aws As StreamWriter = New StreamWriter(Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & fileName & "_TorviRen.log", True, Encoding.GetEncoding("Shift_JIS"))

            str = Format(Now(), "yyyy/MM/dd HH:mm:ss") & " 【ログタイプ：" & mtype & "】" & vbCrLf & msg
            aws.WriteLine(str)
            aws.Flush()

        End Using

    End Sub

#End Region

End Class
