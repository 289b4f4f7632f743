' Reads the user tables and views of a SQL Server database into a DataSet through the system
' catalogs. getAllTablesFields lists names into "Tables" and fills one column-description table
' per name. createDataset then renames the list column to name, adds the mulLanguage and type
' columns, and has ImportHelpers build the fields for each table. Query is the only path to the
' server, and its Nothing return on failure is what stops the later steps.
Imports System.Data.SqlClient

Public Class clsMssql
    Public dt As DataTable
    Public ip, port, username, password, database As String
    Public codetype As String
    Public mulLanguage As Boolean
    Public Function Query(ByVal ds1 As DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable
        Try
            Dim dt As DataTable
            ' The server is ip and the database is the argument, not the field of the same name.
            ' Fill opens and closes the connection itself, and on failure the error is shown and
            ' Nothing is returned.
            Dim conn As New SqlConnection("Data Source=" & ip & ";database=" & database & ";user id=" & username & ";pwd=" & password)
            Dim ad As New SqlDataAdapter(sql, conn)
            ad.Fill(ds1, tableName)
            dt = ds1.Tables(tableName)
            conn.Close()
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    '获取所有表、视图结构
    Public Sub getAllTablesFields(ByVal ds_tmp As DataSet)
        ds_tmp.Reset()
        ' Only user tables (type 'U') whose status is above 1 are listed.
        Dim sql As String = "select name from sysobjects where type='U'and status>1"
        Dim dt As DataTable = Query(ds_tmp, sql, database, "Tables")
        ' Query has shown the error and returns Nothing when it fails; the read stops there.
        If dt Is Nothing Then Exit Sub

        For i As Integer = 0 To dt.Rows.Count - 1
            ' Each result row describes one column. Key is 'PRI' when the column belongs to the
            ' primary-key index, and Null is '1' for a nullable column and '' otherwise. Default
            ' and caption fall back to ''. Doubling quotes keeps a name such as x'y inside the
            ' literal as x''y.
            sql = "SELECT a.name N'Field',(case when (SELECT count(*) FROM sysobjects WHERE (name in (SELECT name FROM sysindexes WHERE (id = a.id) AND " + _
"(indid in (SELECT indid FROM sysindexkeys WHERE (id = a.id) AND (colid in (SELECT colid FROM syscolumns WHERE " + _
"(id = a.id) AND (name = a.name))))))) AND (xtype = 'PK'))>0 then 'PRI' else '' end) N'Key',b.name N'Type',a.length N'Len',(case when a.isnullable=1 then '1'else '' end) N'Null',isnull(e.text,'') N'Default',isnull(g.[value],'') AS N'caption' FROM  syscolumns  a left join systypes b on a.xtype=b.xusertype " + _
"inner join sysobjects d on a.id=d.id  and  d.xtype='U' and  d.name<>'dtproperties' and d.name='" + CStr(dt.Rows(i)(0)).Replace("'", "''")
            sql += "' left join syscomments e on a.cdefault=e.id left join sysproperties g on a.id=g.id AND a.colid = g.smallid order by object_name(a.id),a.colorder"
            ' The result table is named after the object, so a later object with the same name
            ' would add its rows to the same table.
            Query(ds_tmp, sql, database, CStr(dt.Rows(i)(0)))
        Next

        sql = "select name from sysobjects where type='V'and status>1"
        ' Filling "Tables" again appends the view names after the table names, so the list holds
        ' both.
        dt = Query(ds_tmp, sql, database, "Tables")
        If dt Is Nothing Then Exit Sub

        For i As Integer = 0 To dt.Rows.Count - 1
            sql = "SELECT a.name N'Field',(case when (SELECT count(*) FROM sysobjects WHERE (name in (SELECT name FROM sysindexes WHERE (id = a.id) AND " + _
"(indid in (SELECT indid FROM sysindexkeys WHERE (id = a.id) AND (colid in (SELECT colid FROM syscolumns WHERE " + _
"(id = a.id) AND (name = a.name))))))) AND (xtype = 'PK'))>0 then 'PRI' else '' end) N'Key',b.name N'Type',a.length N'Len',(case when a.isnullable=1 then '1'else '' end) N'Null',isnull(e.text,'') N'Default',isnull(g.[value],'') AS N'caption' FROM  syscolumns  a left join systypes b on a.xtype=b.xusertype " + _
"inner join sysobjects d on a.id=d.id  and  d.xtype='V' and  d.name<>'dtproperties' and d.name='" + CStr(dt.Rows(i)(0)).Replace("'", "''")
            sql += "' left join syscomments e on a.cdefault=e.id left join sysproperties g on a.id=g.id AND a.colid = g.smallid order by object_name(a.id),a.colorder"
            Query(ds_tmp, sql, database, CStr(dt.Rows(i)(0)))
        Next
    End Sub

    Public Sub createDataset(ByVal ds_tmp As DataSet)
        ds_tmp.Reset()
        Dim dcol As New DataColumn
        getAllTablesFields(ds_tmp)
        If ds_tmp.Tables("Tables") Is Nothing Then Exit Sub

        '设置默认列数据库类型、字符集及是否多语言
        ImportHelpers.InitSet(ds_tmp, "mssql", ip, port, username, password, database, mulLanguage, codetype)

        ds_tmp.Tables("Tables").Columns(0).ColumnName = "name"
        dcol.ColumnName = "mulLanguage"
        dcol.DataType = Type.GetType("System.Boolean")
        dcol.DefaultValue = True
        ds_tmp.Tables("Tables").Columns.Add(dcol)
        dcol = New DataColumn
        dcol.ColumnName = "type"
        dcol.DataType = Type.GetType("System.String")
        ' Rows already in the list, views included, take "table" as their type here.
        dcol.DefaultValue = "table"
        ds_tmp.Tables("Tables").Columns.Add(dcol)
        For i As Integer = 0 To ds_tmp.Tables("Tables").Rows.Count - 1
            Dim tableName As String = CStr(ds_tmp.Tables("Tables").Rows(i)(0))
            ImportHelpers.CreateFields(ds_tmp, tableName)
        Next
    End Sub
End Class
