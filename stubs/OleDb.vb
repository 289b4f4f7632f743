' Stand-in for System.Data.OleDb with the Jet provider (Access files), which Mono does not
' implement. Here an "Access file" is an SQLite database file at the connection string's
' Data Source path, read and written through Mono.Data.Sqlite. Provider and Jet OLEDB keys are
' accepted and not passed on. Commands bind their parameters by position to "?" markers, as
' OleDb does.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = Guid.NewGuid()
        Public Shared ReadOnly Columns As Guid = Guid.NewGuid()
        Public Shared ReadOnly Primary_Keys As Guid = Guid.NewGuid()
        Public Shared ReadOnly Procedures As Guid = Guid.NewGuid()
        Public Shared ReadOnly Provider_Types As Guid = Guid.NewGuid()
        Public Shared ReadOnly Catalogs As Guid = Guid.NewGuid()
        Public Shared ReadOnly Column_Privileges As Guid = Guid.NewGuid()
        Public Shared ReadOnly Indexes As Guid = Guid.NewGuid()
        Public Shared ReadOnly Procedure_Parameters As Guid = Guid.NewGuid()
        Public Shared ReadOnly Schemata As Guid = Guid.NewGuid()
        Public Shared ReadOnly Statistics As Guid = Guid.NewGuid()
        Public Shared ReadOnly Table_Statistics As Guid = Guid.NewGuid()
        Public Shared ReadOnly Tables_Info As Guid = Guid.NewGuid()
    End Class

    Public Class OleDbConnection
        Inherits DbConnection

        Private _connectionString As String = ""
        Private sqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
            End Set
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim builder As New DbConnectionStringBuilder()
                builder.ConnectionString = _connectionString
                Return If(builder.ContainsKey("Data Source"), CStr(builder("Data Source")), "")
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return sqlite.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(sqlite Is Nothing, ConnectionState.Closed, sqlite.State)
            End Get
        End Property

        Friend ReadOnly Property Inner As SqliteConnection
            Get
                Return sqlite
            End Get
        End Property

        Public Overrides Sub Open()
            If Not File.Exists(DataSource) Then Throw New FileNotFoundException("Could not find file '" & DataSource & "'.", DataSource)
            sqlite = New SqliteConnection("Data Source=" & DataSource & ";Version=3")
            sqlite.Open()
        End Sub

        Public Overrides Sub Close()
            If sqlite IsNot Nothing Then sqlite.Close()
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return sqlite.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ' Serves the Tables, Columns and Primary_Keys rowsets; restriction 2 is the table name and
        ' restriction 3 the table type.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim tableName As Object = If(restrictions IsNot Nothing AndAlso restrictions.Length > 2, restrictions(2), Nothing)
            Dim tableType As Object = If(restrictions IsNot Nothing AndAlso restrictions.Length > 3, restrictions(3), Nothing)
            Dim result As New DataTable(schema.ToString())
            Dim tables As New DataTable()
            Using cmd As New SqliteCommand("select name, type from sqlite_master where type in ('table','view') order by name", sqlite)
                tables.Load(cmd.ExecuteReader())
            End Using
            If schema = OleDbSchemaGuid.Tables Then
                AddColumns(result, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "DESCRIPTION")
                For Each t As DataRow In tables.Rows
                    Dim type As String = If(CStr(t("type")) = "view", "VIEW", If(CStr(t("name")).StartsWith("sqlite_"), "SYSTEM TABLE", "TABLE"))
                    If (tableName Is Nothing OrElse tableName.Equals(t("name"))) AndAlso (tableType Is Nothing OrElse tableType.Equals(type)) Then
                        result.Rows.Add(DBNull.Value, DBNull.Value, t("name"), type, DBNull.Value)
                    End If
                Next
                Return result
            End If
            If schema = OleDbSchemaGuid.Columns Then
                AddColumns(result, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME")
                result.Columns.Add("ORDINAL_POSITION", GetType(Long))
                result.Columns.Add("COLUMN_HASDEFAULT", GetType(Boolean))
                result.Columns.Add("COLUMN_DEFAULT", GetType(String))
                result.Columns.Add("IS_NULLABLE", GetType(Boolean))
                result.Columns.Add("DATA_TYPE", GetType(Integer))
                result.Columns.Add("CHARACTER_MAXIMUM_LENGTH", GetType(Long))
                result.Columns.Add("CHARACTER_OCTET_LENGTH", GetType(Long))
                result.Columns.Add("DESCRIPTION", GetType(String))
            ElseIf schema = OleDbSchemaGuid.Primary_Keys Then
                AddColumns(result, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME")
                result.Columns.Add("ORDINAL", GetType(Long))
                result.Columns.Add("PK_NAME", GetType(String))
            Else
                Throw New NotSupportedException("This schema rowset is not served.")
            End If
            For Each t As DataRow In tables.Rows
                If tableName IsNot Nothing AndAlso Not tableName.Equals(t("name")) Then Continue For
                Dim info As New DataTable()
                Using cmd As New SqliteCommand("PRAGMA table_info(""" & CStr(t("name")).Replace("""", """""") & """)", sqlite)
                    info.Load(cmd.ExecuteReader())
                End Using
                For Each c As DataRow In info.Rows
                    If schema = OleDbSchemaGuid.Primary_Keys Then
                        If CLng(c("pk")) > 0 Then result.Rows.Add(DBNull.Value, DBNull.Value, t("name"), c("name"), c("pk"), "PrimaryKey")
                        Continue For
                    End If
                    Dim declared As String = If(IsDBNull(c("type")), "", CStr(c("type")))
                    Dim size As Match = Regex.Match(declared, "\(\s*(\d+)")
                    Dim code As Integer = OleDbTypeCode(declared)
                    Dim maxLength As Object = DBNull.Value
                    Dim octetLength As Object = DBNull.Value
                    If code = 130 Then
                        maxLength = If(size.Success, CLng(size.Groups(1).Value), 0L)
                        octetLength = CLng(maxLength) * 2
                    End If
                    result.Rows.Add(DBNull.Value, DBNull.Value, t("name"), c("name"), CLng(c("cid")) + 1, Not IsDBNull(c("dflt_value")), c("dflt_value"),
                                    CLng(c("notnull")) = 0, code, maxLength, octetLength, DBNull.Value)
                Next
            Next
            Return result
        End Function

        Private Shared Sub AddColumns(ByVal table As DataTable, ByVal ParamArray names As String())
            For Each name As String In names
                table.Columns.Add(name, GetType(String))
            Next
        End Sub

        ' The OLE DB type code of a declared column type, by its name before any "(".
        Private Shared Function OleDbTypeCode(ByVal declared As String) As Integer
            Select Case Regex.Replace(declared, "\(.*$", "").Trim().ToUpperInvariant()
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT" : Return 3
                Case "SMALLINT", "SHORT" : Return 2
                Case "TINYINT", "BYTE" : Return 17
                Case "REAL", "SINGLE" : Return 4
                Case "FLOAT", "DOUBLE", "NUMBER" : Return 5
                Case "MONEY", "CURRENCY" : Return 6
                Case "DATE", "DATETIME", "TIME", "TIMESTAMP" : Return 7
                Case "BIT", "YESNO", "BOOLEAN", "LOGICAL" : Return 11
                Case "GUID", "UNIQUEIDENTIFIER" : Return 72
                Case "DECIMAL", "NUMERIC" : Return 131
                Case "BLOB", "BINARY", "VARBINARY", "IMAGE", "LONGBINARY", "OLEOBJECT" : Return 128
                Case Else : Return 130
            End Select
        End Function
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly sqlite As New SqliteCommand()
        Private oleDbConnection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            sqlite.CommandText = cmdText
            oleDbConnection = connection
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return sqlite.CommandText
            End Get
            Set(ByVal value As String)
                sqlite.CommandText = value
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return oleDbConnection
            End Get
            Set(ByVal value As DbConnection)
                oleDbConnection = CType(value, OleDbConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return sqlite.Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqliteParameter()
        End Function

        ' OleDb ignores parameter names and binds in order, so the names are dropped. As Jet
        ' converts a value into its column's type, a text bound to a date column of an insert is
        ' stored as a date.
        Private Function Bound() As SqliteCommand
            sqlite.Connection = oleDbConnection.Inner
            Dim insert As Match = Regex.Match(sqlite.CommandText, "^\s*insert\s+into\s+(\S+)\s*\(([^)]*)\)", RegexOptions.IgnoreCase)
            Dim columns As String() = If(insert.Success, insert.Groups(2).Value.Split(","c), New String() {})
            Dim types As DataTable = If(insert.Success, oleDbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, insert.Groups(1).Value, Nothing}), Nothing)
            For i As Integer = 0 To sqlite.Parameters.Count - 1
                Dim p As SqliteParameter = sqlite.Parameters(i)
                p.ParameterName = Nothing
                If i < columns.Length AndAlso TypeOf p.Value Is String AndAlso types.Select("COLUMN_NAME = '" & columns(i).Trim().Replace("'", "''") & "' and DATA_TYPE = 7").Length > 0 Then
                    p.Value = Date.Parse(CStr(p.Value))
                    p.DbType = DbType.DateTime
                End If
            Next
            Return sqlite
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Bound().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Bound().ExecuteScalar()
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return Bound().ExecuteReader(behavior)
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub
    End Class

End Namespace
