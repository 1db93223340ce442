' Stand-in for SQL Server's System.Data.SqlClient (SQL Server cannot be had here, and Mono's own SqlClient cannot
' log in with Windows integrated security): the classes and members TalriRia calls, handing each statement to a local
' PostgreSQL through Npgsql. Compiled into TalriRia, where it shadows the framework's classes.
' Which PostgreSQL serves is the setting TALRIRIA_PG (host, port and user; default this machine, as
' stubs/SqlServer/start makes it); "Initial Catalog" names the database, and the connection string's host, user
' and password are not used. stubs/SqlServer/sqlserver.sql holds the rest of SQL Server's dialect.
Imports System.Linq
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace Global.System.Data.SqlClient

    Public Class SqlConnectionStringBuilder
        Inherits Common.DbConnectionStringBuilder

        Public Property DataSource As String
            Get
                Return Value("Data Source")
            End Get
            Set(value As String)
                Me("Data Source") = value
            End Set
        End Property

        Public Property InitialCatalog As String
            Get
                Return Value("Initial Catalog")
            End Get
            Set(value As String)
                Me("Initial Catalog") = value
            End Set
        End Property

        Public Property IntegratedSecurity As Boolean
            Get
                Return CBool(If(Value("Integrated Security"), "False"))
            End Get
            Set(value As Boolean)
                Me("Integrated Security") = value
            End Set
        End Property

        Private Function Value(key As String) As String
            Dim found As Object = Nothing
            Return If(TryGetValue(key, found), CStr(found), Nothing)
        End Function
    End Class

    Public Class SqlConnection
        Implements IDisposable

        Friend Npgsql As NpgsqlConnection
        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            Dim target As New NpgsqlConnectionStringBuilder(If(Environment.GetEnvironmentVariable("TALRIRIA_PG"), "Host=127.0.0.1;Port=5433;Username=postgres"))
            target.Database = New SqlConnectionStringBuilder() With {.ConnectionString = ConnectionString}.InitialCatalog
            Npgsql = New NpgsqlConnection(target.ConnectionString)
            Npgsql.Open()
        End Sub

        Public Sub Close()
            If Npgsql IsNot Nothing Then Npgsql.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Npgsql IsNot Nothing Then Npgsql.Dispose()
        End Sub
    End Class

    Public Class SqlParameter
        Public Property ParameterName As String
        Public Property Direction As ParameterDirection = ParameterDirection.Input
        Public Property DbType As DbType
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(parameterName As String, dbType As SqlDbType)
            Me.ParameterName = parameterName
        End Sub
    End Class

    Public Class SqlParameterCollection
        Inherits List(Of SqlParameter)

        Public Overloads Function Add(parameter As SqlParameter) As SqlParameter
            MyBase.Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(parameterName As String, value As Object) As SqlParameter
            Return Add(New SqlParameter() With {.ParameterName = parameterName, .Value = value})
        End Function

        Default Public Overloads ReadOnly Property Item(parameterName As String) As SqlParameter
            Get
                Return Find(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class SqlCommand
        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As SqlConnection
        Public ReadOnly Property Parameters As New SqlParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(commandText As String)
            Me.CommandText = commandText
        End Sub

        Public Sub New(commandText As String, connection As SqlConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' A procedure is called as a function with its input parameters by name; otherwise [name] quoting,
        ''' @@IDENTITY and the place of nulls in a sort become PostgreSQL's.
        ''' </summary>
        Friend Function ToNpgsql() As NpgsqlCommand
            Dim text As String
            Dim inputs = Parameters.Where(Function(p) p.Direction <> ParameterDirection.Output).ToList()
            If CommandType = CommandType.StoredProcedure Then
                text = String.Format("SELECT * FROM {0}({1})", CommandText,
                    String.Join(", ", inputs.Select(Function(p) p.ParameterName.TrimStart("@"c) & " => " & p.ParameterName)))
            Else
                text = Regex.Replace(CommandText, "\[(\w+)\]", "$1").Replace("@@IDENTITY", "lastval()")
                ' SQL Server sorts nulls as the lowest values.
                text = Regex.Replace(Regex.Replace(text, "\bDESC\b", "DESC NULLS LAST", RegexOptions.IgnoreCase), "\bASC\b", "ASC NULLS FIRST", RegexOptions.IgnoreCase)
            End If
            Dim command As New NpgsqlCommand(text, Connection.Npgsql)
            For Each p In inputs
                command.Parameters.AddWithValue(p.ParameterName, If(p.Value, DBNull.Value))
            Next
            Return command
        End Function

        ''' <summary>A procedure's output parameters are filled from the columns of its first row.</summary>
        Public Function ExecuteNonQuery() As Integer
            Using command = ToNpgsql()
                If CommandType <> CommandType.StoredProcedure Then Return command.ExecuteNonQuery()
                Using reader = command.ExecuteReader()
                    If reader.Read() Then
                        For Each p In Parameters.Where(Function(x) x.Direction <> ParameterDirection.Input)
                            p.Value = reader(p.ParameterName.TrimStart("@"c))
                        Next
                    End If
                End Using
                Return -1
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using command = ToNpgsql()
                Return command.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As SqlDataReader
            Return New SqlDataReader(ToNpgsql().ExecuteReader())
        End Function
    End Class

    Public Class SqlDataReader
        Implements IDisposable

        Private ReadOnly reader As NpgsqlDataReader

        Friend Sub New(reader As NpgsqlDataReader)
            Me.reader = reader
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Default Public ReadOnly Property Item(i As Integer) As Object
            Get
                Return reader(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            reader.Dispose()
        End Sub
    End Class

    Public Class SqlDataAdapter
        Private ReadOnly command As SqlCommand

        Public Sub New(command As SqlCommand)
            Me.command = command
        End Sub

        ''' <summary>One table for each statement; column names as SQL Server gives them for this schema, upper case.</summary>
        Public Function Fill(dataSet As DataSet) As Integer
            Dim count As Integer
            Using adapter As New NpgsqlDataAdapter(command.ToNpgsql())
                count = adapter.Fill(dataSet)
            End Using
            For Each table As DataTable In dataSet.Tables
                For Each column As DataColumn In table.Columns
                    column.ColumnName = column.ColumnName.ToUpperInvariant()
                Next
            Next
            Return count
        End Function
    End Class
End Namespace
