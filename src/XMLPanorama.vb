' Holds one DataSet, named by the constructor, which ReadXML fills from an XML file. When the file
' is missing, ReadXML seeds it with an empty FileInfo table of FileName and DisplayName columns
' instead. Callers work on the public ds, and WriteXML saves it. Failures are logged and then
' rethrown to the caller.
Imports System.Data

Public Class XMLPanorama
    Implements IDisposable


#Region "Member Field"
    ''' <summary>
    ''' Public so that callers add and read FileInfo rows directly between ReadXML and WriteXML.
    ''' </summary>
    Public ds As DataSet
#Region "IDisposable"
    Private disposedValue As Boolean
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not disposedValue Then

        End If

        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

#Region "Constructor"
    Public Sub New(ByVal dsName As String)

        ds = New DataSet(dsName)

    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' xmlを読み込みデータセットに格納
    ''' </summary>
    ''' <param name="path">読み込むパスとファイル名</param>
    ''' <remarks></remarks>
    Public Sub ReadXML(ByVal path As String)

        Try

            If IO.File.Exists(path) Then
                ' An existing file supplies its own tables, so the FileInfo schema is built only
                ' for a new file.
                ds.ReadXml(path)
            Else
                '新しくテーブル作る
                Dim dtPanorama As DataTable = ds.Tables.Add("FileInfo")
                dtPanorama.Columns.Add("FileName", GetType(String))
                dtPanorama.Columns.Add("DisplayName", GetType(String))
            End If

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' geoPanoImport.xmlを出力する
    ''' </summary>
    ''' <param name="path">書き込むパスとファイル名</param>
    ''' <remarks></remarks>
    Public Sub WriteXML(ByVal path As String)
        Try

            ds.WriteXml(path)

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub

#End Region
End Class
