' Stand-in for System.Data.SqlServerCe, the SQL Server CE engine of the Pocket PC.
' The .sdf file is an SQLite database and the work is handed to Mono.Data.Sqlite. Only the
' members eLog calls are here. The command turns the T-SQL forms eLog uses into SQLite's, text
' written to a datetime column is stored as a date, and foreign keys are enforced.
' SqlCeRemoteDataAccess reads the server's catalog from <ELOG_RDA_SERVER>/<catalog>.sdf.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits Exception

        Private ReadOnly _nativeError As Integer

        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
            Dim sqliteError As SqliteException = TryCast(inner, SqliteException)
            ' NativeError here carries the SQLite result code of the inner exception, or 0. SQL CE
            ' reports its own native error numbers, so a test against SQL CE's codes will not
            ' match here.
            If sqliteError IsNot Nothing Then _nativeError = sqliteError.ErrorCode
        End Sub

        Public ReadOnly Property NativeError As Integer
            Get
                Return _nativeError
            End Get
        End Property
    End Class

    Public Enum RdaTrackOption
        TrackingOff
        TrackingOnWithIndexes
    End Enum

    Friend Module SqlCeShared

        ''' <summary>The file named by "Data Source", read as MONO_IOMAP reads a device path.</summary>
        Function DataSource(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso String.Equals(pair(0).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return pair(1).Trim().Replace("\"c, "/"c)
                End If
            Next
            Throw New SqlCeException("The connection string names no Data Source.")
        End Function

        Function OpenFile(ByVal path As String) As SqliteConnection
            If Not File.Exists(path) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ File name = " & path & " ]")
            End If
            Dim connection As New SqliteConnection("Data Source=" & path)
            connection.Open()
            Run(connection, "PRAGMA foreign_keys = ON")
            Return connection
        End Function

        Function Run(ByVal connection As SqliteConnection, ByVal sql As String) As Integer
            Using command As New SqliteCommand(sql, connection)
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Function Fail(ByVal ex As Exception) As SqlCeException
            Return New SqlCeException(ex.Message, ex)
        End Function

        ''' <summary>Turns the T-SQL forms eLog writes into SQLite's.</summary>
        Function Translate(ByVal sql As String) As String
            ' N'...' literals: drop the N outside string literals
            Dim text As New StringBuilder()
            Dim inLiteral As Boolean = False
            For i As Integer = 0 To sql.Length - 1
                Dim c As Char = sql(i)
                If c = "'"c Then inLiteral = Not inLiteral
                If Not inLiteral AndAlso (c = "N"c OrElse c = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c _
                        AndAlso (i = 0 OrElse Not (Char.IsLetterOrDigit(sql(i - 1)) OrElse sql(i - 1) = "_"c)) Then
                    Continue For
                End If
                text.Append(c)
            Next
            sql = text.ToString()
            ' CONVERT(DATETIME, 'date', style): the date as SQLite stores it
            sql = Regex.Replace(sql, "CONVERT\s*\(\s*DATETIME\s*,\s*'([^']*)'\s*,\s*\d+\s*\)", _
                Function(m) "'" & StoredDate(m.Groups(1).Value) & "'", RegexOptions.IgnoreCase)
            ' UPDATE t SET t.col = ...: SQLite takes no table name left of = in SET
            Dim update As Match = Regex.Match(sql, "^(\s*UPDATE\s+\w+\s+SET\s)(.*?)(\sWHERE\s.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If update.Success Then
                sql = update.Groups(1).Value & Regex.Replace(update.Groups(2).Value, "\b\w+\.(\w+)\s*=", "$1 =") & update.Groups(3).Value
            End If
            Return sql
        End Function

        Function StoredDate(ByVal value As String) As String
            Dim stored As String = DateText(value)
            If stored Is Nothing Then Throw New SqlCeException("The date is not valid: " & value)
            Return stored
        End Function

        ''' <summary>The date as SQLite stores it, Nothing when the text is no date.</summary>
        Function DateText(ByVal value As String) As String
            Dim d As DateTime
            If Not DateTime.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return Nothing
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' ALTER TABLE t ADD CONSTRAINT n FOREIGN KEY ... : SQLite can't add a constraint to a table,
        ''' so the table is built again with the constraint and its rows.
        ''' </summary>
        Function AddConstraint(ByVal connection As SqliteConnection, ByVal sql As String) As Boolean
            Dim alter As Match = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+(\w+)\s+ADD\s+(CONSTRAINT\s+\w+\s+FOREIGN\s+KEY\s.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not alter.Success Then Return False
            Dim table As String = alter.Groups(1).Value
            Dim create As String
            Using command As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @name", connection)
                command.Parameters.AddWithValue("@name", table)
                create = TryCast(command.ExecuteScalar(), String)
            End Using
            If create Is Nothing Then Throw New SqlCeException("The specified table does not exist. [ " & table & " ]")
            Dim body As String = create.Substring(create.IndexOf("("c) + 1)
            body = body.Substring(0, body.LastIndexOf(")"c))
            Run(connection, "PRAGMA foreign_keys = OFF")
            Try
                Using transaction As SqliteTransaction = connection.BeginTransaction()
                    Run(connection, "CREATE TABLE ce_rebuild (" & body & ", " & alter.Groups(2).Value & ")")
                    Run(connection, "INSERT INTO ce_rebuild SELECT * FROM " & table)
                    Run(connection, "DROP TABLE " & table)
                    Run(connection, "ALTER TABLE ce_rebuild RENAME TO " & table)
                    transaction.Commit()
                End Using
            Finally
                Run(connection, "PRAGMA foreign_keys = ON")
            End Try
            InstallDateTriggers(connection)
            Return True
        End Function

        ''' <summary>
        ''' SQL CE stores text written to a datetime column as a date. Temporary triggers on each
        ''' datetime column do the same here, and refuse text that is no date.
        ''' </summary>
        Sub InstallDateTriggers(ByVal connection As SqliteConnection)
            Dim columns As New List(Of String())
            Using command As New SqliteCommand("SELECT m.name, p.name FROM sqlite_master m, pragma_table_info(m.name) p " & _
                    "WHERE m.type = 'table' AND lower(p.type) = 'datetime'", connection)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    While reader.Read()
                        columns.Add(New String() {reader.GetString(0), reader.GetString(1)})
                    End While
                End Using
            End Using
            For Each tc As String() In columns
                For Each action As String In New String() {"INSERT", "UPDATE OF " & tc(1)}
                    Run(connection, String.Format( _
                        "CREATE TEMP TRIGGER IF NOT EXISTS ce_date_{0}_{1}_{2} AFTER {3} ON main.{0} " & _
                        "WHEN NEW.{1} IS NOT ce_date(NEW.{1}) BEGIN " & _
                        "SELECT RAISE(ABORT, 'The date is not valid.') WHERE ce_date(NEW.{1}) IS NULL; " & _
                        "UPDATE {0} SET {1} = ce_date(NEW.{1}) WHERE rowid = NEW.rowid; END", _
                        tc(0), tc(1), action.Split(" "c)(0), action))
                Next
            Next
        End Sub
    End Module

    ''' <summary>ce_date(text): the date as SQLite stores it, NULL when the text is no date.</summary>
    <SqliteFunction(Name:="ce_date", Arguments:=1, FuncType:=FunctionType.Scalar)> _
    Public Class CeDateFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim stored As String = Nothing
            If TypeOf args(0) Is String Then stored = DateText(CStr(args(0)))
            If stored Is Nothing Then Return DBNull.Value
            Return stored
        End Function
    End Class

    Public Class SqlCeConnection

        Private ReadOnly _path As String
        Friend Inner As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(CeDateFunction))
        End Sub

        Public Sub New(ByVal connectionString As String)
            _path = DataSource(connectionString)
        End Sub

        Public Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Try
                Dim connection As SqliteConnection = OpenFile(_path)
                InstallDateTriggers(connection)
                Inner = connection
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Sub

        Public Sub Close()
            If Inner Is Nothing Then Return
            Inner.Close()
            Inner.Dispose()
            Inner = Nothing
        End Sub
    End Class

    Public Class SqlCeParameter
        Friend ReadOnly Name As String
        Friend ReadOnly Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Name = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Friend ReadOnly Items As New List(Of SqlCeParameter)

        Public Function Add(ByVal value As SqlCeParameter) As SqlCeParameter
            Items.Add(value)
            Return value
        End Function
    End Class

    Public Class SqlCeCommand

        Private ReadOnly _sql As String
        Private ReadOnly _connection As SqlCeConnection
        Private ReadOnly _parameters As New SqlCeParameterCollection()

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            _sql = commandText
            _connection = connection
        End Sub

        Public ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Friend Function Prepare() As SqliteCommand
            If _connection Is Nothing OrElse _connection.Inner Is Nothing Then
                Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
            End If
            Dim command As New SqliteCommand(Translate(_sql), _connection.Inner)
            For Each p As SqlCeParameter In _parameters.Items
                command.Parameters.AddWithValue(p.Name, p.Value)
            Next
            Return command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                If _connection IsNot Nothing AndAlso _connection.Inner IsNot Nothing AndAlso AddConstraint(_connection.Inner, _sql) Then Return 0
                Using command As SqliteCommand = Prepare()
                    Return command.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Try
                Using command As SqliteCommand = Prepare()
                    Return command.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Return New SqlCeDataReader(Prepare().ExecuteReader())
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function
    End Class

    Public Class SqlCeDataReader

        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            _reader = reader
        End Sub

        Public Function Read() As Boolean
            Try
                Return _reader.Read()
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _reader(name)
            End Get
        End Property

        Public Function GetString(ByVal ordinal As Integer) As String
            Return _reader.GetString(ordinal)
        End Function

        Public Sub Close()
            _reader.Close()
        End Sub
    End Class

    Public Class SqlCeDataAdapter

        Friend ReadOnly Inner As SqliteDataAdapter

        Public Sub New(ByVal selectCommand As SqlCeCommand)
            Inner = New SqliteDataAdapter(selectCommand.Prepare())
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Try
                Return Inner.Fill(dataSet, srcTable)
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function

        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Try
                Return Inner.Update(dataSet, srcTable)
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Function
    End Class

    Public Class SqlCeCommandBuilder
        Private ReadOnly _inner As SqliteCommandBuilder

        Public Sub New(ByVal adapter As SqlCeDataAdapter)
            _inner = New SqliteCommandBuilder(adapter.Inner)
        End Sub
    End Class

    Public Class SqlCeEngine
        Implements IDisposable

        Private ReadOnly _path As String

        Public Sub New(ByVal connectionString As String)
            _path = DataSource(connectionString)
        End Sub

        Public Sub CreateDatabase()
            If File.Exists(_path) Then Throw New SqlCeException("The database file already exists. [ File name = " & _path & " ]")
            SqliteConnection.CreateFile(_path)
        End Sub

        ''' <summary>Writes a compacted copy of the database to the Data Source of destConnection.</summary>
        Public Sub Compact(ByVal destConnection As String)
            ' SqlCeEngine.Compact compacts the database in place when given no destination. This
            ' stub instead requires a Data Source in destConnection and throws when there is none.
            Dim dest As String = DataSource(destConnection)
            If File.Exists(dest) Then Throw New SqlCeException("The database file already exists. [ File name = " & dest & " ]")
            Try
                Using connection As SqliteConnection = OpenFile(_path)
                    Using command As New SqliteCommand("VACUUM INTO @dest", connection)
                        command.Parameters.AddWithValue("@dest", dest)
                        command.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The body is empty, so nothing is released here, unlike SqlCeEngine.Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Remote data access to a SQL Server behind IIS. The server can't be had here: the catalog
    ''' named by Initial Catalog is read from the SQLite file &lt;catalog&gt;.sdf in the folder named by
    ''' the setting ELOG_RDA_SERVER. The URL is kept, never dialled; nothing is pushed back.
    ''' </summary>
    Public Class SqlCeRemoteDataAccess
        Implements IDisposable

        Public Property InternetUrl As String
        Public Property LocalConnectionString As String

        Public Sub Pull(ByVal localTableName As String, ByVal sqlSelectString As String, ByVal oleDBConnectionString As String)
            Pull(localTableName, sqlSelectString, oleDBConnectionString, RdaTrackOption.TrackingOff)
        End Sub

        Public Sub Pull(ByVal localTableName As String, ByVal sqlSelectString As String, ByVal oleDBConnectionString As String, ByVal trackOption As RdaTrackOption)
            Dim builder As New Common.DbConnectionStringBuilder() With {.ConnectionString = oleDBConnectionString}
            Dim catalog As Object = Nothing
            Dim folder As String = Environment.GetEnvironmentVariable("ELOG_RDA_SERVER")
            Dim serverFile As String = Nothing
            If builder.TryGetValue("Initial Catalog", catalog) AndAlso Not String.IsNullOrEmpty(folder) Then serverFile = Path.Combine(folder, CStr(catalog).Trim() & ".sdf")
            If serverFile Is Nothing OrElse Not File.Exists(serverFile) Then
                Throw New SqlCeException("A request to send data to the computer running IIS has failed. [ " & InternetUrl & " ]")
            End If
            Try
                Using server As SqliteConnection = OpenFile(serverFile), local As SqliteConnection = OpenFile(DataSource(LocalConnectionString))
                    Dim keys As New List(Of String)
                    ' With TrackingOnWithIndexes, SQL CE also copies the server table's indexes
                    ' and sets up change tracking. This stub copies only the primary key and
                    ' tracks nothing.
                    If trackOption = RdaTrackOption.TrackingOnWithIndexes Then
                        Using command As New SqliteCommand("SELECT name FROM pragma_table_info(@table) WHERE pk > 0 ORDER BY pk", server)
                            command.Parameters.AddWithValue("@table", localTableName)
                            Using reader As SqliteDataReader = command.ExecuteReader()
                                While reader.Read()
                                    keys.Add(reader.GetString(0))
                                End While
                            End Using
                        End Using
                    End If
                    Using command As New SqliteCommand(sqlSelectString, server), reader As SqliteDataReader = command.ExecuteReader()
                        Dim columns As New List(Of String)
                        For i As Integer = 0 To reader.FieldCount - 1
                            columns.Add(reader.GetName(i) & " " & reader.GetDataTypeName(i))
                        Next
                        If keys.Count > 0 Then columns.Add("PRIMARY KEY (" & String.Join(", ", keys) & ")")
                        Using transaction As SqliteTransaction = local.BeginTransaction()
                            Run(local, "CREATE TABLE " & localTableName & " (" & String.Join(", ", columns) & ")")
                            Dim names As New List(Of String)
                            For i As Integer = 0 To reader.FieldCount - 1
                                names.Add("@p" & i)
                            Next
                            Using insert As New SqliteCommand("INSERT INTO " & localTableName & " VALUES (" & String.Join(", ", names) & ")", local)
                                While reader.Read()
                                    insert.Parameters.Clear()
                                    For i As Integer = 0 To reader.FieldCount - 1
                                        insert.Parameters.AddWithValue(names(i), reader.GetValue(i))
                                    Next
                                    insert.ExecuteNonQuery()
                                End While
                            End Using
                            transaction.Commit()
                        End Using
                    End Using
                End Using
            Catch ex As SqliteException
                Throw Fail(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The body is empty, so nothing is released here, unlike SqlCeRemoteDataAccess.Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
