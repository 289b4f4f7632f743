' Reads the Oracle schema into a DataSet. Names of tables in the USERS tablespace go into a table
' called "Tables", and each table's columns go into a DataTable of its own name, where Key is PRI
' for primary key columns. createDataset runs the read through getAllTablesFields and then hands
' the DataSet and the connection fields to ImportHelpers. Both query methods build their
' connection from the username and password fields, so these must be set before any call.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System
Imports Microsoft.Win32

Imports Oracle.DataAccess.Client

Public Class clsOracle
    Public dt As DataTable
    ''' <summary>
    ''' In this class ip, port, codetype and mulLanguage are only passed on to
    ''' ImportHelpers.InitSet; the connection strings use database, username and password.
    ''' </summary>
    Public ip As String
    Public port As String
    Public username As String
    Public password As String
    Public database As String
    Public codetype As String
    Public mulLanguage As Boolean

#Region "连接Oracle数据库 先查询，不连接数据库用reader；连接数据库打开数据用dataset"

    ''' <summary>
    ''' Fill opens the connection itself when it starts closed and closes it again, and the rows are
    ''' added to ds1.Tables(tableName). On any error the stack trace is shown and the function ends
    ''' without a Return, so it gives Nothing.
    ''' </summary>
    Public Function Query(ByVal ds1 As DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable

        Try
            Dim tb1 As DataTable
            Dim da As OracleDataAdapter
            Dim cn As OracleConnection

            cn = New OracleConnection("Data Source=" & database & ";user id=" & username & ";password=" & password)

            da = New OracleDataAdapter(sql, cn)
            da.Fill(ds1, tableName)
            tb1 = ds1.Tables(tableName)
            cn.Close()
            Return tb1
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' The data source comes from the database field rather than a parameter. A failure shows a
    ''' short message and then the WriteErr dialog, and the new DataTable is still returned, empty
    ''' or part-filled and never Nothing.
    ''' </summary>
    Public Function GetDataTable(ByVal sql As String) As System.Data.DataTable
        Dim dt As New System.Data.DataTable
        Try
            Dim sqlconn As New OracleConnection("Data Source=" & database & ";user id=" & username & ";password=" & password)
            Dim sqladp As New OracleDataAdapter(New OracleCommand(sql, sqlconn))
            sqladp.Fill(dt)
            sqlconn.Close()
        Catch ex As Exception
            MessageBox.Show("操作失败！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            data_all.WriteErr(ex, sql)
        End Try
        Return dt
    End Function

    Sub getAllTablesFields(ByVal ds_tmp As System.Data.DataSet)
        Dim sql As String
        ' Reset drops every table, so columns from an earlier read cannot remain.
        ds_tmp.Reset()
        '获取所有表
        sql = "select TABLE_NAME from all_tables where TABLESPACE_NAME='USERS'"
        Dim dt As System.Data.DataTable = Query(ds_tmp, sql, database, "Tables")
        ' Query has shown the error and returns Nothing when it fails; the read stops there.
        If dt Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1

            '查找表下的所有字段
            sql = "select COLUMN_NAME as ""Field"",DATA_TYPE as ""Type"",DATA_LENGTH as ""Len"",NULLABLE as ""Null"",'' AS ""Key"", '' as ""caption"" from user_tab_columns where table_name ='" & dt.Rows(i)("TABLE_NAME").ToString().Replace("'", "''") & "'"
            ' Each column list is stored under the table's own name, with single quotes in that
            ' name doubled for the SQL literal. Key and caption start empty.
            Query(ds_tmp, sql, database, dt.Rows(i)("TABLE_NAME"))
        Next
        For i = 0 To dt.Rows.Count - 1

            '查找表中的主键
            sql = "select col.column_name from user_constraints con,  user_cons_columns col where con.constraint_name = col.constraint_name and con.constraint_type='P' and col.table_name = '" & dt.Rows(i)("TABLE_NAME").ToString().Replace("'", "''") & "'"
            ' A table with no primary key keeps every Key as the empty string from the column
            ' query.
            Dim dt_key As DataTable = GetDataTable(sql)
            If dt_key.Rows.Count > 0 Then
                ' Every row of dt_key is compared, so each column of a multi-column key gets PRI
                ' and the others get "". Column lookups such as "column_name" and "field" ignore
                ' case in a DataTable.
                For m = 0 To ds_tmp.Tables(dt.Rows(i)("TABLE_NAME")).Rows.Count - 1

                    Dim field As Object = ds_tmp.Tables(dt.Rows(i)("TABLE_NAME")).Rows(m)("field")
                    If dt_key.Rows.Cast(Of DataRow)().Any(Function(k) k("column_name") = field) Then
                        ds_tmp.Tables(dt.Rows(i)("TABLE_NAME")).Rows(m)("Key") = "PRI"
                    Else
                        ds_tmp.Tables(dt.Rows(i)("TABLE_NAME")).Rows(m)("Key") = ""
                    End If
                Next
            End If

        Next
    End Sub
    '初始设置并创建数据结构
    Sub createDataset(ByVal ds_tmp As System.Data.DataSet)
        ds_tmp.Reset()
        Dim i As Integer
        Dim tbname As String
        Dim currentCol As New System.Data.DataColumn


        getAllTablesFields(ds_tmp)
        ' When the table-list query fails, getAllTablesFields leaves no "Tables" table, and
        ' nothing more is set up.
        If ds_tmp.Tables("Tables") Is Nothing Then Exit Sub

        ' InitSet runs after getAllTablesFields because that method's Reset would clear anything
        ' placed in ds_tmp earlier.
        ImportHelpers.InitSet(ds_tmp, "oracle", ip, port, username, password, database, mulLanguage, codetype)

        '加列
        '修改表名列
        ds_tmp.Tables("Tables").Columns(0).ColumnName = "name"
        '添加是否需要翻译列
        currentCol.ColumnName = "mulLanguage"
        currentCol.DataType = System.Type.GetType("System.Boolean")
        ' Adding a column with a DefaultValue puts that value into the rows already in the table,
        ' so every listed table starts with mulLanguage True and type "table".
        currentCol.DefaultValue = True
        ds_tmp.Tables("Tables").Columns.Add(currentCol)
        '添加类型列
        currentCol = New System.Data.DataColumn
        currentCol.ColumnName = "type"
        currentCol.DataType = System.Type.GetType("System.String")
        currentCol.DefaultValue = "table"
        ds_tmp.Tables("Tables").Columns.Add(currentCol)

        For i = 0 To ds_tmp.Tables("Tables").Rows.Count - 1
            ' Item(0) is the column renamed to name above.
            tbname = ds_tmp.Tables("Tables").Rows(i).Item(0)
            ImportHelpers.CreateFields(ds_tmp, tbname)
        Next
    End Sub
#End Region
End Class
