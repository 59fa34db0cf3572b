' Keeps the program's configuration in a shared DataSet whose Config table has a single row with
' one column per setting. ReadXML loads the file or, if it is missing, creates the defaults Width
' 360 and Height 280. GetField and AddField then read and set settings, and WriteXML saves the
' set. A new setting is instead written into the XML file at SystemProperty.ConfigXMLPath, and the
' DataSet is rebuilt from that file. Most public calls catch their errors, log them and report
' failure through False or an empty string.
Imports System.Data
Imports System.Xml

Public Class XMLTorviRenConfig
#Region "Member Field"
    ''' <summary>
    ''' Created once when the class is first used, so GetField before ReadXML finds no Config table
    ''' and returns String.Empty.
    ''' </summary>
    Private Shared dsTorviRenConfig As New DataSet("TorviRenConfig")

#End Region
#Region "Method"
    ''' <summary>
    ''' TorviRenConfig.xmlを読み込む
    ''' </summary>
    ''' <param name="path">xmlファイル</param>
    ''' <returns>true,false</returns>
    ''' <remarks></remarks>
    Public Shared Function ReadXML(ByVal path As String) As Boolean
        Try

            If IO.File.Exists(path) Then
                ' ReadXml merges into whatever the set already holds, which is why MakeNodeValue
                ' replaces the DataSet before reloading.
                dsTorviRenConfig.ReadXml(path)
            Else

                '新規にXMLファイル作る
                CreateTable()

            End If
            Return True

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' TorviRenConfig.xmlを出力する
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns>true,false</returns>
    ''' <remarks></remarks>
    Public Shared Function WriteXML(ByVal path As String) As Boolean

        Try
            dsTorviRenConfig.WriteXml(path)
            Return True

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' テーブル作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub CreateTable()

        Dim dtConfig As DataTable = dsTorviRenConfig.Tables.Add("Config")
        dtConfig.Columns.Add("Width", GetType(String))
        dtConfig.Columns.Add("Height", GetType(String))

        ' One row is added so that Rows(0) exists for every later read and write.
        dtConfig.Rows.Add("360", "280")

    End Sub

    ''' <summary>
    ''' フィールドをセット
    ''' </summary>
    ''' <param name="fieldName">フィールド名</param>
    ''' <param name="value">値</param>
    ''' <returns>true,false</returns>
    ''' <remarks></remarks>
    Public Shared Function AddField(ByVal fieldName As String, ByVal value As String) As Boolean

        Try
            ' An existing field changes only in memory, while a new field is written straight to
            ' the file and reloaded; without the file it is added in memory like an existing one.
            If dsTorviRenConfig.Tables("Config").Columns.Contains(fieldName) Then
                'フィールドが存在する場合セットし直す。
                dsTorviRenConfig.Tables("Config").Rows(0).Item(fieldName) = value
            Else
                '新規にフィールドを追加
                If Not MakeNodeValue("Config", fieldName, value) Then
                    ' Reached only when the config file does not exist; the new column defaults to
                    ' String, and Rows(0) must already be there.
                    dsTorviRenConfig.Tables("Config").Columns.Add(fieldName)
                    dsTorviRenConfig.Tables("Config").Rows(0).Item(fieldName) = value
                End If
            End If
            Return True

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' ノードの追加
    ''' </summary>
    ''' <param name="tableName">当該テーブル</param>
    ''' <param name="columnName">フィールド</param>
    ''' <param name="value">フィールドに格納する値</param>
    ''' <returns>true,false</returns>
    ''' <remarks></remarks>
    Private Shared Function MakeNodeValue(ByVal tableName As String, ByVal columnName As String, ByVal value As String) As Boolean

        ' Returns False without changes when the file is missing, letting AddField fall back to
        ' the in-memory column.
        If IO.File.Exists(SystemProperty.ConfigXMLPath) = True Then

            Dim document As New XmlDocument()
            Dim node As XmlElement
            Dim dst As XmlElement
            Dim col As XmlElement

            ' Stops the loader from resolving external resources, such as DTDs referenced by the
            ' file.
            document.XmlResolver = Nothing
            document.Load(SystemProperty.ConfigXMLPath)

            '最上位ノードの取得
            Dim top As XmlElement = document.Item("TorviRenConfig")

            dst = top.Item(tableName)

            If dst IsNot Nothing Then

                col = dst.Item(columnName)

                If col IsNot Nothing Then
                    '該当ノードがあるとき
                    col.RemoveAll()
                    col.AppendChild(document.CreateTextNode(value))

                Else
                    '該当するセクションがあるが、キー以下が存在しないとき
                    node = document.CreateElement(columnName)
                    node.AppendChild(document.CreateTextNode(value))
                    dst.AppendChild(node)
                End If

            Else
                '該当ノードがないとき
                node = document.CreateElement(tableName)
                col = document.CreateElement(columnName)
                col.AppendChild(document.CreateTextNode(value))
                node.AppendChild(col)
                top.AppendChild(node)
            End If

            document.Save(SystemProperty.ConfigXMLPath)

            '値をデータセットに反映

            If dsTorviRenConfig IsNot Nothing Then
                ' Clearing and then creating a new DataSet makes the reload start empty instead of
                ' merging with old rows; in-memory changes not yet saved by WriteXML are lost
                ' here.
                dsTorviRenConfig.Clear()
                dsTorviRenConfig = New DataSet("TorviRenConfig")
            End If

            ' Its Boolean result is ignored, so this method returns True even if the reload fails.
            ReadXML(SystemProperty.ConfigXMLPath)

            Return True

        End If

        '該当するXMLファイルが存在しない
        Return False

    End Function

    ''' <summary>
    ''' フィールド値の取得
    ''' </summary>
    ''' <param name="fieldName">フィールド名</param>
    ''' <returns>戻り値</returns>
    ''' <remarks></remarks>
    Public Shared Function GetField(ByVal fieldName As String) As String

        Try

            ' A missing column and an empty value both give String.Empty, so callers cannot tell
            ' them apart.
            If CheckField(fieldName) Then
                Return dsTorviRenConfig.Tables("Config").Rows(0).Item(fieldName).ToString

            Else
                Return String.Empty

            End If

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Return String.Empty
        End Try


    End Function

    ''' <summary>
    ''' フィールドのチェック
    ''' </summary>
    ''' <param name="fieldName">フィールド名</param>
    ''' <returns>true,false</returns>
    ''' <remarks></remarks>
    Private Shared Function CheckField(ByVal fieldName As String) As Boolean

        Try
            If dsTorviRenConfig.Tables("Config").Columns.Contains(fieldName) Then
                ' An empty string and DBNull both become String.Empty through ToString and count
                ' as absent.
                If Not dsTorviRenConfig.Tables("Config").Rows(0).Item(fieldName).ToString = String.Empty Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False

            End If

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' データセットの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ClearDataSet()
        ' Removes rows but keeps tables and columns; later reads of Rows(0) fail and GetField
        ' returns String.Empty.
        dsTorviRenConfig.Clear()
    End Sub

#End Region

End Class
