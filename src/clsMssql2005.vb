' Reads the schema of a SQL Server database into a DataSet and runs ad hoc SQL against it. Query
' fills a named DataTable through a fresh connection built from the public ip, username and
' password fields. getAllTablesFields uses Query to load a "Tables" list, then one
' column-description table per user table and view. createDataset adds marker columns to that list
' and hands each name to ImportHelpers. ExecuteSql replaces the shared SqlCon on every call, and
' both GetDataTable overloads run on whatever SqlCon holds, so it must be set before them.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic

Public Class clsMssql2005
    Public dt As DataTable
    Public ip As String
    Public port As String
    Public username As String
    Public password As String
    Public database As String
    Public codetype As String
    Public mulLanguage As Boolean
    ''' <summary>
    ''' Shared connection, replaced by every ExecuteSql call and used as left by both GetDataTable
    ''' overloads; it stays Nothing until ExecuteSql runs or a caller assigns it.
    ''' </summary>
    Public SqlCon As SqlConnection
    ''' <summary>
    ''' The database parameter, not the field, names the database here. Fill opens and closes the
    ''' connection itself and appends rows to the table named tableName, creating it if absent, so a
    ''' second call with the same name adds to that table. On any failure the error is shown and
    ''' Nothing is returned.
    ''' </summary>
    Public Function Query(ByVal ds1 As DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable

        Try
            Dim dt As DataTable
            Dim conn As SqlConnection = New SqlConnection("Data Source=" & ip & ";database=" & database & ";user id=" & username & ";pwd=" & password)
            Dim da As New SqlDataAdapter(sql, conn)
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
    ''' Runs a statement on a new connection that also becomes SqlCon. It returns True on success,
    ''' or False after closing the connection and passing the exception and the SQL to
    ''' data_all.WriteErr.
    ''' </summary>
    Public Function ExecuteSql(ByVal sql As String) As Boolean
        SqlCon = New SqlConnection("Data Source=" & ip & ";Database=" & database & ";User Id=" & username & ";Pwd=" & password)
        Dim sqlcom As SqlCommand = New SqlCommand(sql, SqlCon)
        Try
            If SqlCon.State = ConnectionState.Open Then SqlCon.Close()
            SqlCon.Open()
            sqlcom.ExecuteNonQuery()
            SqlCon.Close()
            Return True
        Catch ex As Exception
            SqlCon.Close()
            data_all.WriteErr(ex, sql)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Never returns Nothing: on any failure, including an unset SqlCon, the error is shown and
    ''' logged and the empty DataTable made here, with no columns, comes back.
    ''' </summary>
    Public Function GetDataTable(ByVal sql As String) As DataTable
        Dim dt As DataTable = New DataTable()
        Try
            Dim sqlcom As SqlCommand = New SqlCommand(sql, SqlCon)
            Dim adp As SqlDataAdapter = New SqlDataAdapter(sqlcom)
            adp.Fill(dt)
        Catch ex As Exception
            MessageBox.Show("操作失败！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            data_all.WriteErr(ex, sql)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Fill skips the first currentIndex result rows, counting from zero, and keeps at most
    ''' pageSize; currentIndex 20 with pageSize 10 yields result rows 20 to 29, and the skipped rows
    ''' are still read from the server. The page is stored in ds under the name table; on failure
    ''' the empty table made first is returned.
    ''' </summary>
    Public Function GetDataTable(ByVal table As String, ByVal sql As String, ByVal currentIndex As Integer, ByVal pageSize As Integer) As DataTable
        Dim dt As DataTable = New DataTable()

        Try
            Dim ds As DataSet = New DataSet()
            Dim sqlcom As SqlCommand = New SqlCommand(sql, SqlCon)
            Dim adp As SqlDataAdapter = New SqlDataAdapter(sqlcom)
            adp.Fill(ds, currentIndex, pageSize, table)
            dt = ds.Tables(table)
        Catch ex As Exception
            MessageBox.Show("操作失败！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            data_all.WriteErr(ex, sql)
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Rebuilds ds_tmp from scratch as a "Tables" table of names plus one table per user table or
    ''' view, named after it, holding one row per column.
    ''' </summary>
    Public Sub getAllTablesFields(ByVal ds_tmp As DataSet)
        Dim _dt As DataTable
        Dim _i As Integer
        Dim _szSql As String
        Try
            ds_tmp.Reset()
            '读表名
            _szSql = "select name from sysobjects where type='U'"
            _dt = Query(ds_tmp, _szSql, database, "Tables")
            ' Query has shown the error and returns Nothing when it fails; the read stops there.
            If _dt Is Nothing Then Exit Sub
            ' Each row of _dt names one user table, and its columns are queried one table at a
            ' time.
            For _i = 0 To _dt.Rows.Count - 1
                _szSql = ""
                _szSql += "SELECT "
                ' The first two columns carry the table name and description only on the row with
                ' COLORDER 1 and are blank on the other rows.
                _szSql += "'表名' = CASE WHEN A.COLORDER=1 THEN D.NAME ELSE '' END, "
                _szSql += "'表說明'          =   CASE   WHEN   A.COLORDER=1   THEN   ISNULL(F.VALUE, '')   ELSE   ''   END, "
                _szSql += "'欄位序號'        =   A.COLORDER, "
                _szSql += "'Field'         =   A.NAME, "
                _szSql += "'標識'            =   CASE   WHEN   COLUMNPROPERTY(   A.ID,A.NAME, 'ISIDENTITY ')=1   THEN   '√ 'ELSE   ''   END, "
                ' Key is 'PRI' when the column belongs to an index whose name matches a primary
                ' key constraint of the table, and blank otherwise.
                _szSql += "'Key'           =   CASE   WHEN   EXISTS(SELECT   1   FROM   SYSOBJECTS   WHERE   XTYPE= 'PK '   AND   PARENT_OBJ=A.ID   AND   NAME   IN   ( "
                _szSql += "SELECT   NAME   FROM   SYSINDEXES   WHERE   INDID   IN( "
                _szSql += "SELECT   INDID   FROM   SYSINDEXKEYS   WHERE   ID   =   A.ID   AND   COLID=A.COLID)))   THEN   'PRI'   ELSE   ''   END, "
                _szSql += "'Type'          =   B.NAME, "
                _szSql += "'Len'           =   A.LENGTH, "
                _szSql += "'長度'            =   COLUMNPROPERTY(A.ID,A.NAME, 'PRECISION '), "
                _szSql += "'小數位數'        =   ISNULL(COLUMNPROPERTY(A.ID,A.NAME, 'SCALE '),0), "
                ' Null is '1' for a nullable column and blank otherwise; Default is the text of
                ' the bound default, or blank.
                _szSql += "'Null'          =   CASE   WHEN   A.ISNULLABLE=1   THEN   '1'ELSE   ''   END, "
                _szSql += "'Default'       =   ISNULL(E.TEXT, ''), "
                ' caption is the extended property on the column itself (minor_id equal to its
                ' COLID), while the table description comes from the property with minor_id 0.
                _szSql += "'caption'       =   ISNULL(G.[VALUE], '') "
                _szSql += "FROM   "
                _szSql += "SYSCOLUMNS   A "
                _szSql += "LEFT   JOIN   "
                _szSql += "SYSTYPES   B   "
                _szSql += "ON   "
                _szSql += "A.XUSERTYPE=B.XUSERTYPE "
                _szSql += "INNER   JOIN   "
                _szSql += "SYSOBJECTS   D   "
                _szSql += "ON   "
                ' Single quotes in the name are doubled so the name stays one string literal: a'b
                ' becomes 'a''b'.
                _szSql += "A.ID=D.ID     AND   D.XTYPE= 'U'   AND     D.NAME <> 'DTPROPERTIES' and d.name='" & Replace(CStr(_dt.Rows(_i)(0)), "'", "''") & "' "
                _szSql += "LEFT   JOIN   "
                _szSql += "SYSCOMMENTS   E   "
                _szSql += "ON   "
                _szSql += "A.CDEFAULT=E.ID "
                _szSql += "LEFT   JOIN   "
                _szSql += "sys.extended_properties   G   "
                _szSql += "ON   "
                _szSql += "A.ID=G.major_id   AND   A.COLID=G.minor_id     "
                _szSql += "LEFT   JOIN   "
                _szSql += "sys.extended_properties   F   "
                _szSql += "ON   "
                _szSql += "D.ID=F.major_id   AND   F.minor_id=0 "
                _szSql += "ORDER   BY   "
                _szSql += "A.ID,A.COLORDER"

                ' The column list becomes a DataTable named after the table; if this query fails
                ' its error is shown and the loop moves on to the next name.
                Query(ds_tmp, _szSql, database, _dt.Rows(_i)(0))
            Next

            _szSql = "select name from sysobjects where type='V'"
            ' Fill appends the view names to the existing "Tables" table, so _dt now lists the
            ' user tables followed by the views and the loop below runs over both. For a table
            ' name the XTYPE 'V' join matches no columns, so nothing is added.
            _dt = Query(ds_tmp, _szSql, database, "Tables")
            If _dt Is Nothing Then Exit Sub
            For _i = 0 To _dt.Rows.Count - 1
                _szSql = ""
                _szSql += "SELECT   "
                _szSql += "'表名'            =   CASE   WHEN   A.COLORDER=1   THEN   D.NAME   ELSE   ''   END, "
                _szSql += "'表說明'          =   CASE   WHEN   A.COLORDER=1   THEN   ISNULL(F.VALUE, '')   ELSE   ''   END, "
                _szSql += "'欄位序號'        =   A.COLORDER, "
                _szSql += "'Field'         =   A.NAME, "
                _szSql += "'標識'            =   CASE   WHEN   COLUMNPROPERTY(   A.ID,A.NAME, 'ISIDENTITY ')=1   THEN   '√ 'ELSE   ''   END, "
                _szSql += "'Key'           =   CASE   WHEN   EXISTS(SELECT   1   FROM   SYSOBJECTS   WHERE   XTYPE= 'PK '   AND   PARENT_OBJ=A.ID   AND   NAME   IN   ( "
                _szSql += "SELECT   NAME   FROM   SYSINDEXES   WHERE   INDID   IN( "
                _szSql += "SELECT   INDID   FROM   SYSINDEXKEYS   WHERE   ID   =   A.ID   AND   COLID=A.COLID)))   THEN   'PRI'   ELSE   ''   END, "
                _szSql += "'Type'          =   B.NAME, "
                _szSql += "'Len'           =   A.LENGTH, "
                _szSql += "'長度'            =   COLUMNPROPERTY(A.ID,A.NAME, 'PRECISION '), "
                _szSql += "'小數位數'        =   ISNULL(COLUMNPROPERTY(A.ID,A.NAME, 'SCALE '),0), "
                _szSql += "'Null'          =   CASE   WHEN   A.ISNULLABLE=1   THEN   '1'ELSE   ''   END, "
                _szSql += "'Default'       =   ISNULL(E.TEXT, ''), "
                _szSql += "'caption'       =   ISNULL(G.[VALUE], '') "
                _szSql += "FROM   "
                _szSql += "SYSCOLUMNS   A "
                _szSql += "LEFT   JOIN   "
                _szSql += "SYSTYPES   B   "
                _szSql += "ON   "
                _szSql += "A.XUSERTYPE=B.XUSERTYPE "
                _szSql += "INNER   JOIN   "
                _szSql += "SYSOBJECTS   D   "
                _szSql += "ON   "
                ' Same column query as above, restricted to views, whose columns are also listed
                ' in SYSCOLUMNS.
                _szSql += "A.ID=D.ID     AND   D.XTYPE= 'V'   AND     D.NAME <> 'DTPROPERTIES' and d.name='" & Replace(CStr(_dt.Rows(_i)(0)), "'", "''") & "' "
                _szSql += "LEFT   JOIN   "
                _szSql += "SYSCOMMENTS   E   "
                _szSql += "ON   "
                _szSql += "A.CDEFAULT=E.ID "
                _szSql += "LEFT   JOIN   "
                _szSql += "sys.extended_properties   G   "
                _szSql += "ON   "
                _szSql += "A.ID=G.major_id   AND   A.COLID=G.minor_id     "
                _szSql += "LEFT   JOIN   "
                _szSql += "sys.extended_properties   F   "
                _szSql += "ON   "
                _szSql += "D.ID=F.major_id   AND   F.minor_id=0 "
                _szSql += "ORDER   BY   "
                _szSql += "A.ID,A.COLORDER"

                Query(ds_tmp, _szSql, database, _dt.Rows(_i)(0))
            Next

        Catch ex As Exception
            ' Any other failure ends the read here and keeps the tables read so far.
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK)
        End Try


    End Sub
    ''' <summary>
    ''' Builds the dataset for ImportHelpers. After the schema read, the "Tables" list is renamed
    ''' and extended, and each listed name is passed to CreateFields.
    ''' </summary>
    Public Sub createDataset(ByVal ds_tmp As DataSet)
        ds_tmp.Reset()
        Dim _i As Integer
        Dim _szName As String
        Dim col As DataColumn = New DataColumn()
        getAllTablesFields(ds_tmp)
        ' A failed read of the table list leaves no "Tables" to build on.
        If ds_tmp.Tables("Tables") Is Nothing Then Exit Sub
        ' InitSet gets "mssql" and the connection fields before the name column is renamed and the
        ' marker columns are added.
        ImportHelpers.InitSet(ds_tmp, "mssql", ip, port, username, password, database, mulLanguage, codetype)
        ' The first column holds sysobjects.name values and is renamed to "name".
        ds_tmp.Tables("Tables").Columns(0).ColumnName = "name"
        col.ColumnName = "mulLanguage"
        col.DataType = System.Type.GetType("System.Boolean")
        ' Adding a column with a DefaultValue fills that value into rows already present, so every
        ' listed name, views included, gets True here and "table" below.
        col.DefaultValue = True
        ds_tmp.Tables("Tables").Columns.Add(col)
        col = New DataColumn()
        col.ColumnName = "type"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = "table"
        ds_tmp.Tables("Tables").Columns.Add(col)
        ' Each name in the list, table or view, goes to CreateFields together with the whole
        ' dataset.
        For _i = 0 To ds_tmp.Tables("Tables").Rows.Count - 1
            _szName = ds_tmp.Tables("Tables").Rows(_i)(0)
            ImportHelpers.CreateFields(ds_tmp, _szName)
        Next
    End Sub
End Class
