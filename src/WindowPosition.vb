' Saves and restores the size, position and maximized state of Windows Forms in one XML file at
' SystemProperty.WinXMLPath. Each form has its own DataTable, named after Form.Name and holding a
' single row. InitDataSet must run first; ReadWindowPosition then applies a stored row to a form,
' and WriteWindowPosition updates or creates that row and rewrites the whole file. Errors are
' logged, not raised.
Imports System.Windows
Imports System.Data


Public Class WindowPosition

#Region "Member Field"
    ''' <summary>
    ''' This DataSet is shared by all forms and stays Nothing until InitDataSet runs, so earlier
    ''' calls fail inside their Try and only log.
    ''' </summary>
    Private Shared dsWindow As DataSet

#End Region

#Region "Method"
    ''' <summary>
    ''' DataSet初期化
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InitDataSet() As Boolean
        If IO.File.Exists(SystemProperty.WinXMLPath) Then
            dsWindow = New DataSet("WindowPosition")
            dsWindow.ReadXml(SystemProperty.WinXMLPath)
        Else
            dsWindow = New DataSet("WindowPosition")

        End If
        Return True
    End Function

    ''' <summary>
    ''' ウィンドウ座標を取得
    ''' </summary>
    ''' <param name="f">ウィンドウ座標をセットするウィンドウ</param>
    ''' <remarks></remarks>
    Public Shared Sub ReadWindowPosition(ByRef f As Forms.Form)
        Try

            If dsWindow.Tables.Contains(f.Name) Then

                ' Values loaded from XML without a schema come back as strings, hence CInt here
                ' and the implicit conversions below; a state other than 0 or 2 leaves the form
                ' untouched.
                Select Case CInt(dsWindow.Tables(f.Name).Rows(0).Item("WindowState"))

                    Case 0 'Normal
                        f.Left = dsWindow.Tables(f.Name).Rows(0).Item("Left")
                        f.Top = dsWindow.Tables(f.Name).Rows(0).Item("Top")
                        f.Width = dsWindow.Tables(f.Name).Rows(0).Item("Width")
                        f.Height = dsWindow.Tables(f.Name).Rows(0).Item("Height")
                        f.WindowState = Forms.FormWindowState.Normal

                    ' Only the state is restored here; the stored bounds are those of the
                    ' maximized window and are not applied.
                    Case 2 'Maximized
                        f.WindowState = Forms.FormWindowState.Maximized

                End Select

            End If

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
        End Try

    End Sub
    ''' <summary>
    ''' ウィンドウ座標を保存
    ''' </summary>
    ''' <param name="f">保存するフォーム</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteWindowPosition(ByVal f As Forms.Form)
        Try

            ' A minimized form is never saved, so the last normal or maximized layout survives.
            If f.WindowState <> Forms.FormWindowState.Minimized Then

                If dsWindow.Tables.Contains(f.Name) Then

                    dsWindow.Tables(f.Name).Rows(0).Item("Left") = f.Left
                    dsWindow.Tables(f.Name).Rows(0).Item("Top") = f.Top
                    dsWindow.Tables(f.Name).Rows(0).Item("Width") = f.Width
                    dsWindow.Tables(f.Name).Rows(0).Item("Height") = f.Height

                    Select Case f.WindowState
                        Case Forms.FormWindowState.Normal
                            dsWindow.Tables(f.Name).Rows(0).Item("WindowState") = 0
                        Case Forms.FormWindowState.Maximized
                            dsWindow.Tables(f.Name).Rows(0).Item("WindowState") = 2
                    End Select

                Else
                    '未生成なら
                    CreateTable(f)
                End If
                ' Runs after both the update branch and the create branch, writing every form's
                ' table back to the file.
                dsWindow.WriteXml(SystemProperty.WinXMLPath)

            End If

        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
        End Try
    End Sub
    ''' <summary>
    ''' テーブル生成
    ''' </summary>
    ''' <param name="f"></param>
    ''' <remarks></remarks>
    Private Shared Sub CreateTable(ByVal f As Forms.Form)

        Dim dtWindow As DataTable = dsWindow.Tables.Add(f.Name)
        Dim windowStateInt As Integer

        ' Only Normal and Maximized reach here because the caller skips Minimized; 0 and 2 match
        ' the FormWindowState values.
        Select Case f.WindowState
            Case Forms.FormWindowState.Normal
                windowStateInt = 0
            Case Forms.FormWindowState.Maximized
                windowStateInt = 2
        End Select

        dtWindow.Columns.Add("Left", GetType(Int32))
        dtWindow.Columns.Add("Top", GetType(Int32))
        dtWindow.Columns.Add("Width", GetType(Int32))
        dtWindow.Columns.Add("Height", GetType(Int32))
        dtWindow.Columns.Add("WindowState", GetType(Int32))

        dtWindow.Rows.Add(f.Left, f.Top, f.Width, f.Height, windowStateInt)


    End Sub

#End Region

End Class
