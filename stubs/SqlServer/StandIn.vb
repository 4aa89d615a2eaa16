' Stand-in for Microsoft SQL Server: an ADO.NET provider that runs the T-SQL sent by LINQ to SQL and
' by the code on a SQLite file, through Mono.Data.Sqlite (taken from DbProviderFactories, no reference).
Namespace SqlServerStandIn

    Public Class StandInFactory
        Inherits DbProviderFactory
        Public Shared ReadOnly Instance As New StandInFactory
        Friend Shared ReadOnly Sqlite As DbProviderFactory = DbProviderFactories.GetFactory("Mono.Data.Sqlite")

        Public Overrides Function CreateConnection() As DbConnection
            Return New StandInConnection()
        End Function

        Public Overrides Function CreateCommand() As DbCommand
            Return New StandInCommand(Sqlite.CreateCommand(), Nothing)
        End Function

        Public Overrides Function CreateParameter() As DbParameter
            ' Gives a SQLite parameter rather than the SqlParameter that SqlClientFactory returns,
            ' so SqlDbType is not available on it.
            Return Sqlite.CreateParameter()
        End Function
    End Class

    Public Class StandInConnection
        Inherits DbConnection
        Friend ReadOnly Inner As DbConnection = StandInFactory.Sqlite.CreateConnection()

        Public Overrides Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property

        ' Read by LINQ to SQL to choose its SQL dialect: SQL Server 2008.
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "10.00.1600"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Protected Overrides ReadOnly Property DbProviderFactory As DbProviderFactory
            Get
                Return StandInFactory.Instance
            End Get
        End Property

        Public Overrides Sub Open()
            Inner.Open()
            ' SQL Server enforces the schema's foreign keys; SQLite does only when each connection asks.
            Using cmd As DbCommand = Inner.CreateCommand()
                cmd.CommandText = "PRAGMA foreign_keys = ON"
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return New StandInTransaction(Inner.BeginTransaction(isolationLevel), Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New StandInCommand(Inner.CreateCommand(), Me)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' A transaction of the SQLite connection that reports the stand-in connection.
    Public Class StandInTransaction
        Inherits DbTransaction
        Friend ReadOnly Inner As DbTransaction
        Private ReadOnly _cn As StandInConnection

        Friend Sub New(inner As DbTransaction, cn As StandInConnection)
            Me.Inner = inner
            _cn = cn
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return _cn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Inner.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' A command whose T-SQL is rewritten for SQLite when it runs.
    Public Class StandInCommand
        Inherits DbCommand
        Private ReadOnly _inner As DbCommand
        Private _cn As StandInConnection
        Private _tx As StandInTransaction

        Friend Sub New(inner As DbCommand, cn As StandInConnection)
            _inner = inner
            _cn = cn
        End Sub

        Public Overrides Property CommandText As String

        Public Overrides Property CommandTimeout As Integer
            Get
                Return _inner.CommandTimeout
            End Get
            Set(value As Integer)
                _inner.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return _inner.CommandType
            End Get
            Set(value As CommandType)
                _inner.CommandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return _inner.UpdatedRowSource
            End Get
            Set(value As UpdateRowSource)
                _inner.UpdatedRowSource = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _cn
            End Get
            Set(value As DbConnection)
                _cn = DirectCast(value, StandInConnection)
                _inner.Connection = If(_cn Is Nothing, Nothing, _cn.Inner)
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return _tx
            End Get
            Set(value As DbTransaction)
                _tx = DirectCast(value, StandInTransaction)
                _inner.Transaction = If(_tx Is Nothing, Nothing, _tx.Inner)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _inner.Parameters
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return _inner.CreateParameter()
        End Function

        Public Overrides Sub Cancel()
            _inner.Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing, where SqlCommand.Prepare prepares the command on the server.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return Run(Function() _inner.ExecuteReader(behavior))
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Run(Function() _inner.ExecuteNonQuery())
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Run(Function() _inner.ExecuteScalar())
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Function Run(Of T)(action As Func(Of T)) As T
            _inner.CommandText = StandInDatabase.ToSqlite(CommandText)
            Try
                Return action()
            Catch ex As DbException
                Dim index As String = UniqueIndexOf(ex.Message)
                If index Is Nothing Then Throw
                ' SQL Server raises a SqlException numbered 2601 whose message also gives the
                ' duplicate key value; this exception has no error number and no key value.
                Throw New StandInException(String.Format("Cannot insert duplicate key row in object 'dbo.{0}' with unique index '{1}'.", index.Split("|"c)(0), index.Split("|"c)(1)), ex)
            End Try
        End Function

        ' "Table|Index" of the unique index named by SQLite's "UNIQUE constraint failed: T.a, T.b", or Nothing.
        Private Function UniqueIndexOf(message As String) As String
            Dim m As Match = Regex.Match(message, "UNIQUE constraint failed: ([^\r\n]+)")
            If Not m.Success Then Return Nothing
            Dim cols() As String = m.Groups(1).Value.Split(","c).Select(Function(c) c.Trim()).ToArray()
            Dim table As String = cols(0).Split("."c)(0)
            Using cmd As DbCommand = _cn.Inner.CreateCommand()
                cmd.Transaction = _inner.Transaction
                ' Only indexes made by CREATE INDEX (origin 'c') are matched, so primary key and
                ' UNIQUE constraint violations keep SQLite's own error, where SQL Server reports a
                ' constraint violation.
                cmd.CommandText = "SELECT l.name FROM pragma_index_list(@t) l WHERE l.""unique"" = 1 AND l.origin = 'c' " &
                    "AND (SELECT group_concat(i.name, ',') FROM pragma_index_info(l.name) i) = @c"
                Dim p As DbParameter = cmd.CreateParameter()
                p.ParameterName = "@t"
                p.Value = table
                cmd.Parameters.Add(p)
                p = cmd.CreateParameter()
                p.ParameterName = "@c"
                p.Value = String.Join(",", cols.Select(Function(c) c.Split("."c)(1)))
                cmd.Parameters.Add(p)
                Dim name As Object = cmd.ExecuteScalar()
                Return If(name Is Nothing, Nothing, table & "|" & name.ToString())
            End Using
        End Function
    End Class

    Public Class StandInException
        Inherits DbException
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class StandInDatabase
        ' T-SQL to SQLite: only what SQLite does not take.
        Public Shared Function ToSqlite(sql As String) As String
            sql = Regex.Replace(sql, "\[dbo\]\.|\bdbo\.", "", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\s*SELECT\s+CONVERT\s*\(\s*Int\s*,\s*SCOPE_IDENTITY\(\)\s*\)", "; SELECT last_insert_rowid()", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\bINT\s+IDENTITY\s*\(\s*1\s*,\s*1\s*\)\s+(NOT\s+NULL\s+)?PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            ' The length is dropped, so SQLite stores any length where SQL Server rejects longer
            ' text. NOCASE folds only ASCII letters, unlike SQL Server's case-insensitive
            ' collations.
            sql = Regex.Replace(sql, "\bNVARCHAR\s*\(\s*(\d+|MAX)\s*\)", "NVARCHAR COLLATE NOCASE", RegexOptions.IgnoreCase)
            ' Only views get || for +; elsewhere + on strings is numeric addition in SQLite, where
            ' SQL Server concatenates them.
            If Regex.IsMatch(sql, "^\s*CREATE\s+VIEW\b", RegexOptions.IgnoreCase) Then sql = Regex.Replace(sql, "\s\+\s", " || ")
            ' Only TOP with parentheses is rewritten; SQL Server also takes TOP n without them,
            ' which passes through unchanged.
            Dim top As Match = Regex.Match(sql, "\bSELECT\s+TOP\s*\(\s*([^)]+)\)", RegexOptions.IgnoreCase)
            While top.Success
                ' LIMIT goes at the end of the SELECT that holds TOP: before the parenthesis that closes it.
                Dim depth As Integer = 0, i As Integer = top.Index + top.Length
                While i < sql.Length AndAlso depth >= 0
                    If sql(i) = "("c Then depth += 1
                    If sql(i) = ")"c Then depth -= 1
                    i += 1
                End While
                If depth < 0 Then i -= 1
                sql = sql.Substring(0, i) & " LIMIT " & top.Groups(1).Value & sql.Substring(i)
                sql = sql.Remove(top.Index, top.Length).Insert(top.Index, "SELECT")
                top = Regex.Match(sql, "\bSELECT\s+TOP\s*\(\s*([^)]+)\)", RegexOptions.IgnoreCase)
            End While
            Return sql
        End Function

        ' Creates the database from a T-SQL script whose batches are separated by GO lines.
        Public Shared Sub CreateFromScript(connectionString As String, scriptPath As String)
            Using cn As New StandInConnection
                cn.ConnectionString = connectionString
                cn.Open()
                For Each batch As String In Regex.Split(IO.File.ReadAllText(scriptPath), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    If batch.Trim().Length = 0 Then Continue For
                    Using cmd As DbCommand = cn.CreateCommand()
                        cmd.CommandText = batch.Trim()
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        End Sub
    End Class
End Namespace
