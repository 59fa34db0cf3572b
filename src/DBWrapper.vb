' Base class for data-access objects that run SQL over one OleDb connection, either opened here
' from the application settings or handed in by the caller. Derived classes call ExecuteScalar,
' ExecuteNonQuery, ExecuteReader and AdapterFill, and each of these enlists its command in the
' held transaction when one is set. ExecuteReader keeps a single open reader in a field that Read,
' the GetField family and ReaderClose then work on, so those calls need a reader opened first.
' Dispose and AllClose release the held objects and close the connection only if this instance
' opened it. Most database calls log a failure through Logger before rethrowing it.
Imports System.Data.OleDb

''' -------------------------------------------------------
''' <summary>
'''    データベース操作のラッパークラス
''' </summary>
''' <remarks></remarks>
''' -------------------------------------------------------
Public MustInherit Class DBWrapper
    Implements IDisposable

#Region "Fields"

    '==========================================================================
    ' 変数
    '==========================================================================
    Private _conn As OleDbConnection                    'DB Connection
    ''' <summary>
    ''' True only when the constructor opened the connection itself; AllClose closes and disposes
    ''' the connection only in that case.
    ''' </summary>
    Private _isNewConn As Boolean                       'コネクションが新規かどうか
    ''' <summary>
    ''' Comes from the constructor, BeginTransaction or the Transaction property; every command
    ''' built here is enlisted in it while it is not Nothing.
    ''' </summary>
    Private _oleDbTran As OleDbTransaction              'DBトランザクション
    ''' <summary>
    ''' Holds one reader at a time: ExecuteReader overwrites it, and ReaderClose and AllClose close
    ''' it and clear it.
    ''' </summary>
    Private _oleDbReader As OleDbDataReader             'DataReader
    Private _oleDbAdapter As OleDbDataAdapter           'DataAdapter

#End Region

#Region "Implements IDisposable"

    ' To detect redundant calls
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' AllClose runs only when disposing is True and no earlier call has set the flag.
        If Not Me.disposedValue Then
            If disposing Then AllClose()
        End If
        ' The flag is set only after AllClose returns, so if AllClose throws, the flag stays False
        ' and a later Dispose tries the release again.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

#Region "Constructor"
    ''' <summary>
    ''' With no connection given, a new one is opened at once, so a failed open throws from the
    ''' constructor. A given transaction is held so that ExecuteScalar, ExecuteReader,
    ''' ExecuteNonQuery and AdapterFill enlist their commands in it.
    ''' </summary>
    Protected Sub New(oleConn As OleDbConnection, Optional oleTran As OleDbTransaction = Nothing)
        If oleConn Is Nothing Then
            Call ConnOpen()
            _isNewConn = True
        Else
            _conn = oleConn
            _isNewConn = False
        End If

        ' Without a transaction, commands run outside one until BeginTransaction or the
        ' Transaction property supplies it.
        If oleTran IsNot Nothing Then
            _oleDbTran = oleTran
        End If
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Passing this connection to another wrapper's constructor shares it; that wrapper then treats
    ''' it as supplied and never closes it.
    ''' </summary>
    Protected ReadOnly Property Conn As OleDbConnection
        Get
            Return _conn
        End Get
    End Property

    ''' <summary>
    ''' Setting it replaces the transaction that later commands enlist in; the previous one is
    ''' neither committed nor rolled back here.
    ''' </summary>
    Protected Property Transaction As OleDbTransaction
        Set(value As OleDbTransaction)
            _oleDbTran = value
        End Set
        Get
            Return _oleDbTran
        End Get
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Needs an open connection; the new transaction replaces the held reference, and commands
    ''' issued afterwards are enlisted in it.
    ''' </summary>
    Protected Sub BeginTransaction()
        'トランザクション開始
        _oleDbTran = _conn.BeginTransaction()
    End Sub

    ''' <summary>
    ''' Does nothing without a transaction. Like Commit, it keeps the reference afterwards, so begin
    ''' a new transaction before the next unit of work; otherwise a later Commit or RollBack acts on
    ''' a finished one.
    ''' </summary>
    Protected Sub RollBack()
        Try
            'ロールバック
            If _oleDbTran IsNot Nothing Then
                _oleDbTran.Rollback()
            End If
        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Sub

    Protected Sub Commit()
        Try
            'コミット
            If _oleDbTran IsNot Nothing Then
                _oleDbTran.Commit()
            End If
        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Advances the reader opened by ExecuteReader and returns False after the last row; with no
    ''' open reader the field is Nothing, and the resulting exception is logged and rethrown.
    ''' </summary>
    Protected Function Read() As Boolean
        Try
            Return _oleDbReader.Read
        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Clearing the field lets AllClose skip the reader; calling this with no reader open throws.
    ''' </summary>
    Protected Sub ReaderClose()
        Try
            _oleDbReader.Close()
            _oleDbReader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' DBNull becomes Nothing so the typed getters below can test a single value for a missing
    ''' column value; an ordinal outside the row's columns throws.
    ''' </summary>
    Protected Function GetField(ByVal i As Integer) As Object
        Try
            Dim reval As Object = _oleDbReader(i)
            If IsDBNull(reval) Then
                Return Nothing
            Else
                Return reval
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' NULL or non-numeric values give 0. CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives
    ''' 4, and a value outside the Integer range throws OverflowException.
    ''' </summary>
    Protected Function GetIntegerField(ByRef i As Integer) As Integer
        Try
            Dim reval As Object = GetField(i)
            If reval Is Nothing Then
                Return 0
            ElseIf IsNumeric(reval) Then
                Return CInt(reval)
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps DBNull the same way as the ordinal overload but looks the column up by name; a name the
    ''' result set lacks throws.
    ''' </summary>
    Protected Function GetField(ByVal str As String) As Object
        Try
            Dim reval As Object = _oleDbReader(str)
            If IsDBNull(reval) Then
                Return Nothing
            Else
                Return reval
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A result of 0 may mean a stored 0, a NULL or a non-numeric value; the caller cannot tell
    ''' them apart.
    ''' </summary>
    Protected Function GetLongField(ByVal str As String) As Long
        Try
            Dim reval As Object = GetField(str)
            If reval Is Nothing Then
                Return 0
            ElseIf IsNumeric(reval) Then
                Return CLng(reval)
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Protected Function GetIntegerField(ByVal str As String) As Integer
        Try
            Dim reval As Object = GetField(str)
            If reval Is Nothing Then
                Return 0
            ElseIf IsNumeric(reval) Then
                Return CInt(reval)
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' NULL gives an empty string here, whereas GetStringDateField gives Nothing for NULL.
    ''' </summary>
    Protected Function GetStringField(ByVal str As String) As String
        Try
            Dim reval As Object = GetField(str)
            If reval Is Nothing Then
                Return ""
            Else
                Return reval.ToString()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' DateTime.MinValue marks NULL or a value that IsDate rejects; a text column holding a date
    ''' string is converted by CDate under the current culture.
    ''' </summary>
    Protected Function GetDateField(ByVal str As String) As DateTime
        Try
            Dim reval As Object = GetField(str)
            If reval Is Nothing Then
                Return DateTime.MinValue
            ElseIf IsDate(reval) Then
                Return CDate(reval)
            Else
                Return DateTime.MinValue
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Formats through the Visual Basic Format function, so a strFormat such as "yyyy/MM/dd"
    ''' follows its date patterns; NULL or a non-date value gives Nothing.
    ''' </summary>
    Protected Function GetStringDateField(ByVal str As String, strFormat As String) As String
        Try
            Dim reval As Object = GetField(str)
            If reval Is Nothing Then
                Return Nothing
            ElseIf IsDate(reval) Then
                Return Format(CDate(reval), strFormat)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A numeric value is True only when it equals exactly 1, so 2 gives False. Text is True only
    ''' as "true", "True" or "TRUE", which is also how a Boolean (a Yes/No column) is read.
    ''' </summary>
    Protected Function GetBoolField(ByVal str As String) As Boolean
        Try
            Dim reval As Object = GetField(str)

            '0:FALSE 1:TRUE
            If reval Is Nothing Then
                Return False
            ElseIf IsNumeric(reval) AndAlso Not TypeOf reval Is Boolean Then
                Return CInt(reval) = 1
            ElseIf reval.ToString() = "true" Or reval.ToString() = "True" Or reval.ToString() = "TRUE" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row through CInt. No rows give Nothing, which CInt
    ''' turns into 0, while a NULL value or non-numeric text throws InvalidCastException, which is
    ''' logged.
    ''' </summary>
    Protected Function ExecuteScalar(ByVal sql As String) As Integer
        Dim reval As Integer = 0
        Try
            Using cmd As OleDbCommand = New OleDbCommand()
                If _oleDbTran IsNot Nothing Then
                    cmd.Transaction = _oleDbTran
                End If

                cmd.Connection = _conn
                cmd.CommandText = sql
                reval = CInt(cmd.ExecuteScalar())
            End Using
            Return reval
        Catch myException As Exception
            Logger.LogWrite(myException.Message, Logger.MessageType.Err, myException)
            Throw myException
        End Try
    End Function

    ''' <summary>
    ''' The reader stays in _oleDbReader after the command's Using block ends; read its rows with
    ''' Read and the getters, then call ReaderClose.
    ''' </summary>
    Protected Sub ExecuteReader(ByVal sql As String)
        Try
            Using cmd As OleDbCommand = New OleDbCommand()
                If _oleDbTran IsNot Nothing Then
                    cmd.Transaction = _oleDbTran
                End If

                cmd.Connection = _conn
                cmd.CommandText = sql
                _oleDbReader = cmd.ExecuteReader()
            End Using
        Catch myException As Exception
            Logger.LogWrite(myException.Message, Logger.MessageType.Err, myException)
            Throw myException
        End Try
    End Sub

    ''' <summary>
    ''' Fill opens the connection if it is closed and returns it to the closed state afterwards.
    ''' </summary>
    Protected Function AdapterFill(ByVal sql As String) As DataTable

        Dim datatable As New DataTable()
        Try
            Using comm As New OleDbCommand(sql, _conn)
                If _oleDbTran IsNot Nothing Then comm.Transaction = _oleDbTran
                Using adap As New OleDbDataAdapter(comm)
                    Try
                        adap.Fill(datatable)
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using
            End Using
        Catch myException As Exception
            Logger.LogWrite(myException.Message, Logger.MessageType.Err, myException)
            Throw myException
        End Try
        Return datatable
    End Function

    ''' <summary>
    ''' Fills the caller's table without clearing it: fetched rows are added, or merged into rows
    ''' with the same primary key when the table has one.
    ''' </summary>
    Protected Sub AdapterFill(ByVal sql As String, ByRef datatable As DataTable)
        Try
            Using comm As New OleDbCommand(sql, _conn)
                If _oleDbTran IsNot Nothing Then comm.Transaction = _oleDbTran
                Using adap As New OleDbDataAdapter(comm)
                    Try
                        adap.Fill(datatable)
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using
            End Using
        Catch myException As Exception
            Logger.LogWrite(myException.Message, Logger.MessageType.Err, myException)
            Throw myException
        End Try
    End Sub

    ''' <summary>
    ''' The affected row count returned by the provider is discarded.
    ''' </summary>
    Protected Sub ExecuteNonQuery(ByVal sql As String)
        Try
            Using cmd As OleDbCommand = New OleDbCommand()
                cmd.Connection = _conn
                If _oleDbTran IsNot Nothing Then
                    cmd.Transaction = _oleDbTran
                End If

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        Catch myException As Exception
            Logger.LogWrite(myException.Message, Logger.MessageType.Err, myException)
            Throw myException
        End Try

    End Sub

    Private Sub ConnOpen()

        Dim strPath As String, strPassword As String
        Dim strConnectString As String = ""
        Try

            ' The database file is always db\C7ProDB.mdb under the application folder.
            strPath = Utils.AddBackslashEndsWith(SystemProperty.AppPath, "\") & SystemDefine.DATASOURCE
            strPassword = SystemDefine.DATABASE_PASSWORD
            strConnectString = My.Settings.OleDbConnection

            ' The template from application settings gets its @DataSource@ and @Password@
            ' placeholders replaced with the file path and password; a template without a
            ' placeholder keeps that part unchanged.
            strConnectString = strConnectString.Replace("@DataSource@", strPath)
            strConnectString = strConnectString.Replace("@Password@", strPassword)

            'DB Connection
            _conn = New OleDbConnection()
            _conn.ConnectionString = strConnectString
            _conn.Open()
        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub

    Protected Sub AllClose()
        '解放処理
        Try
            ' The transaction and reader are released before the connection is closed. Disposing a
            ' transaction that was never committed rolls it back, so call Commit first.
            If _oleDbTran IsNot Nothing Then _oleDbTran.Dispose()
            If _oleDbReader IsNot Nothing Then _oleDbReader.Close()
            If _oleDbAdapter IsNot Nothing Then _oleDbAdapter.Dispose()
            _oleDbTran = Nothing
            _oleDbReader = Nothing
            _oleDbAdapter = Nothing

            ' Only a connection this instance opened is closed; one supplied by the caller stays open
            ' for its other holders.
            If _conn IsNot Nothing Then
                ' A connection this instance opened that is already Closed is not closed or
                ' disposed again here; in either case the reference is cleared below.
                If _isNewConn AndAlso _conn.State <> ConnectionState.Closed Then
                    _conn.Close()
                    _conn.Dispose()
                End If

                ' After this, Conn returns Nothing and every command method fails, so AllClose
                ' ends the instance's use.
                _conn = Nothing
            End If
        Catch ex As Exception
            Logger.LogWrite(ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub

#End Region

End Class
