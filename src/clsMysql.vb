' Reads the schema of a MySQL database into a DataSet laid out like the SQL Server reader's, with
' a "Tables" list plus one column table per name. getAllTablesFields loads the names with the
' four-argument Query, then runs SHOW FULL FIELDS for each name through getFields. getFields
' copies Field, Type, Key and Comment into a fixed five-column table named after the table.
' createDataset renames and extends "Tables" and passes each name to ImportHelpers. Each query
' opens its own connection from the public fields, port included.
Imports System.Data
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Web.UI
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic

Public Class clsMysql
    Public dt As DataTable
    Public ip As String
    Public port As String
    Public username As String
    Public password As String
    Public database As String
    Public codetype As String
    Public mulLanguage As Boolean
    ''' <summary>
    ''' Unlike the SQL Server version, this assigns the public dt field, which keeps the last table
    ''' filled. Fill appends into the table named tableName; on failure the error is shown and
    ''' Nothing is returned.
    ''' </summary>
    Public Function Query(ByVal ds1 As DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable

        Try
            Dim conn As MySqlConnection = New MySqlConnection("Persist Security Info=False;database=" & database & ";server=" & ip & ";port=" & port & ";user id=" & username & ";Password=" & password)
            Dim da As New MySqlDataAdapter(sql, conn)
            da.Fill(ds1, tableName)
            dt = ds1.Tables(tableName)
            conn.Close()
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace + vbCrLf + ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Uses the database field and returns a new DataTable, or Nothing after showing the error.
    ''' </summary>
    Public Function Query(ByVal sql As String) As DataTable

        Try
            Dim dt As New DataTable
            Dim conn As New MySqlConnection("Persist Security Info=False;database=" & database & ";server=" & ip & ";port=" & port & ";user id=" & username & ";Password=" & password)
            Dim da As New MySqlDataAdapter(sql, conn)
            da.Fill(dt)
            conn.Close()
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace + vbCrLf + ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Returns the text between the first "(" and the first ")": "varchar(45)" gives "45" and
    ''' "decimal(10,2)" gives "10,2". No "(" or a "(" at index 0 gives "", and a ")" that is missing
    ''' or comes before "(" makes the length negative so Substring throws.
    ''' </summary>
    Private Function getFieldLen(ByVal str As String) As String
        Dim _i1 As Integer = str.IndexOf("(")
        Dim _i2 As Integer = str.IndexOf(")")
        If _i1 > 0 Then
            Return str.Substring(_i1 + 1, _i2 - _i1 - 1)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns a table with string columns Field, Type, Len, Key and caption, each defaulting to
    ''' "", which has no rows when the query failed. Len is set to 30 for every field, and Key
    ''' values such as PRI are copied as MySQL reports them.
    ''' </summary>
    Private Function getFields(ByVal sql As String) As DataTable
        Dim tempDt As DataTable = New DataTable()
        Dim dt1 As DataTable = Query(sql)
        Dim col As DataColumn = New DataColumn()
        col.ColumnName = "Field"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        tempDt.Columns.Add(col)
        col = New DataColumn()
        col.ColumnName = "Type"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        tempDt.Columns.Add(col)
        col = New DataColumn()
        col.ColumnName = "Len"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        tempDt.Columns.Add(col)
        col = New DataColumn()
        col.ColumnName = "Key"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        tempDt.Columns.Add(col)
        col = New DataColumn()
        col.ColumnName = "caption"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        tempDt.Columns.Add(col)

        Dim dr As DataRow
        Dim _i As Integer
        If dt1 Is Nothing Then Return tempDt
        For _i = 0 To dt1.Rows.Count - 1
            dr = tempDt.NewRow
            dr("caption") = dt1.Rows(_i)("Comment")
            dr("Field") = dt1.Rows(_i)("Field")
            dr("Len") = 30
            dr("Type") = dt1.Rows(_i)("Type")
            dr("Key") = dt1.Rows(_i)("Key")
            tempDt.Rows.Add(dr)
        Next
        Return tempDt
    End Function

    ''' <summary>
    ''' There is no Try here. If Query fails it has shown the error and returns Nothing, and the
    ''' read stops with no "Tables" in ds_tmp.
    ''' </summary>
    Public Sub getAllTablesFields(ByVal ds_tmp As DataSet)
        ds_tmp.Reset()
        Dim _dt, _dt1 As DataTable
        Dim _i As Integer
        Dim _szSql As String
        '读表名
        _szSql = "SHOW tables FROM `" & Replace(database, "`", "``") & "`"
        _dt = Query(ds_tmp, _szSql, database, "Tables")
        If _dt Is Nothing Then Exit Sub
        For _i = 0 To _dt.Rows.Count - 1
            ' The table name is quoted the same way before its full field list is read.
            _szSql = "show full fields from `" & Replace(CStr(_dt.Rows(_i)(0)), "`", "``") & "`"
            _dt1 = getFields(_szSql)
            ' The column table is named after its table so it sits beside "Tables" under that
            ' name.
            _dt1.TableName = _dt.Rows(_i)(0)
            ds_tmp.Tables.Add(_dt1)
        Next
    End Sub
    ''' <summary>
    ''' Unlike the SQL Server reader, no "type" column is added; the new "mulLanguage" column gets
    ''' True in every existing row through its DefaultValue.
    ''' </summary>
    Public Sub createDataset(ByVal ds_tmp As DataSet)
        Dim _i As Integer
        Dim _szName As String
        Dim col As DataColumn = New DataColumn()
        getAllTablesFields(ds_tmp)
        If ds_tmp.Tables("Tables") Is Nothing Then Exit Sub
        ImportHelpers.InitSet(ds_tmp, "mysql", ip, port, username, password, database, mulLanguage, codetype)
        ds_tmp.Tables("Tables").Columns(0).ColumnName = "name"
        col.ColumnName = "mulLanguage"
        col.DataType = System.Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables("Tables").Columns.Add(col)
        For _i = 0 To ds_tmp.Tables("Tables").Rows.Count - 1
            _szName = ds_tmp.Tables("Tables").Rows(_i)(0)
            ImportHelpers.CreateFields(ds_tmp, _szName)
        Next
    End Sub
End Class
