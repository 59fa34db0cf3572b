' Stand-in for the Access (Jet) OLE DB provider, which Mono lacks ("OleDb is not implemented").
' Compiled into TorviRen only where the real provider is absent; it declares the System.Data.OleDb
' types the program uses, with just the members it calls, and hands the work on to SQLite through
' Mono.Data.Sqlite: the file named by Data Source in the connection string is opened as a SQLite
' database and the program's SQL runs on it unchanged.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend Inner As SqliteConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        ''' <summary>Opens the file named by Data Source; backslashes in it are folder separators.</summary>
        Public Sub Open()
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = ConnectionString
            Dim file As String = builder("Data Source").ToString().Replace("\", "/")
            If Not IO.File.Exists(file) Then
                Throw New IO.FileNotFoundException("Could not find file '" & file & "'.", file)
            End If
            Inner = New SqliteConnection("Data Source=" & file)
            Inner.Open()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Inner.BeginTransaction())
        End Function

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub
    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(inner As SqliteTransaction)
            Me.Inner = inner
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public Property CommandText As String

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, conn As OleDbConnection)
            CommandText = cmdText
            Connection = conn
        End Sub

        ''' <summary>The SQLite command for the SQL as given, inside the transaction when one is set.</summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(CommandText, Connection.Inner)
            If Transaction IsNot Nothing Then cmd.Transaction = Transaction.Inner
            Return cmd
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The reader stays usable after this command is disposed, as the program expects.</summary>
        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader

        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            _reader = reader
        End Sub

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return _reader(ordinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return _reader(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return _reader.Read()
        End Function

        Public Sub Close()
            _reader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly _adapter As SqliteDataAdapter

        Public Sub New(selectCommand As OleDbCommand)
            _adapter = New SqliteDataAdapter(selectCommand.ToSqlite())
        End Sub

        Public Function Fill(dataTable As DataTable) As Integer
            Return _adapter.Fill(dataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _adapter.Dispose()
        End Sub
    End Class

End Namespace
