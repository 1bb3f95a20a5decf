' Stand-in for the Oracle client and server (System.Data.OracleClient): every call goes on to SQLite (Mono.Data.Sqlite).
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Inherits DbConnection
        Friend mcnnSqlite As New SqliteConnection
        Private mstrConnect As String = ""

        Public Sub New()
        End Sub
        Public Sub New(ByVal strConnect As String)
            ConnectionString = strConnect
        End Sub

        ' Data Source = the database file; relative: from the program's folder. A missing file is not created.
        Public Overrides Property ConnectionString As String
            Get
                Return mstrConnect
            End Get
            Set(ByVal value As String)
                mstrConnect = value
                Dim bld As New DbConnectionStringBuilder With {.ConnectionString = value}
                Dim strFile As String = ""
                If bld.ContainsKey("Data Source") Then strFile = bld("Data Source").ToString().Replace("\"c, "/"c)
                If strFile <> "" AndAlso Not Path.IsPathRooted(strFile) Then
                    strFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFile)
                End If
                ' Only Data Source is carried over, as a SQLite file path; keys such as User Id
                ' and Password are dropped, whereas the Oracle client logs on to a named server
                ' with them.
                mcnnSqlite.ConnectionString = "Data Source=" & strFile & ";FailIfMissing=True"
            End Set
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return "main"
            End Get
        End Property
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return mcnnSqlite.DataSource
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return mcnnSqlite.ServerVersion
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return mcnnSqlite.State
            End Get
        End Property
        Public Overrides Sub Open()
            mcnnSqlite.Open()
        End Sub
        Public Overrides Sub Close()
            mcnnSqlite.Close()
        End Sub
        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        End Sub
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return mcnnSqlite.BeginTransaction(isolationLevel)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OracleCommand("", Me)
        End Function
    End Class

    ''' <summary>
    ''' A plain class, not a DbParameter as in System.Data.OracleClient, so it has no type,
    ''' direction or size.
    ''' </summary>
    Public Class OracleParameter
        Public ParameterName As String
        Public Value As Object
    End Class

    ' AddWithValue("NAME", v) fills :NAME of the SQL (":NAME" is taken too).
    Public Class OracleParameterCollection
        Inherits List(Of OracleParameter)
        Public Function AddWithValue(ByVal strName As String, ByVal objValue As Object) As OracleParameter
            Dim prm As New OracleParameter With {.ParameterName = strName, .Value = objValue}
            Add(prm)
            Return prm
        End Function
    End Class

    Public Class OracleCommand
        Inherits DbCommand
        Private mcmdSqlite As New SqliteCommand
        Public Shadows Property Connection As OracleConnection
        Public Shadows ReadOnly Property Parameters As New OracleParameterCollection
        Public Overrides Property CommandText As String
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Public Sub New(ByVal strSql As String, ByVal cnn As OracleConnection)
            CommandText = strSql
            Connection = cnn
        End Sub

        ' The SQLite command with this command's text, connection and parameters.
        Private Function fncSqlite() As SqliteCommand
            With mcmdSqlite
                .CommandText = CommandText
                .Connection = Connection.mcnnSqlite
                .Parameters.Clear()
                For Each prm As OracleParameter In Parameters
                    .Parameters.AddWithValue(":" & prm.ParameterName.TrimStart(":"c), prm.Value)
                Next
            End With
            Return mcmdSqlite
        End Function

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Connection
            End Get
            Set(ByVal value As DbConnection)
                Connection = value
            End Set
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return fncSqlite().Parameters
            End Get
        End Property
        ''' <summary>
        ''' Only stored; fncSqlite never passes it on, whereas an OracleCommand runs in the
        ''' transaction set here.
        ''' </summary>
        Protected Overrides Property DbTransaction As DbTransaction
        Public Overrides Sub Cancel()
        End Sub
        Public Overrides Sub Prepare()
        End Sub
        ''' <summary>
        ''' Gives a SqliteParameter, not the OracleParameter the Oracle client gives.
        ''' </summary>
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return mcmdSqlite.CreateParameter()
        End Function
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return fncSqlite().ExecuteReader(behavior)
        End Function
        Public Overrides Function ExecuteNonQuery() As Integer
            Return fncSqlite().ExecuteNonQuery()
        End Function
        Public Overrides Function ExecuteScalar() As Object
            Return fncSqlite().ExecuteScalar()
        End Function
    End Class

    Public Class OracleDataAdapter
        Inherits DbDataAdapter
        Public Sub New(ByVal cmd As OracleCommand)
            SelectCommand = cmd
        End Sub
    End Class

End Namespace
