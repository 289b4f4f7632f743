' Reads the structure of an Access database file through the Jet OLE DB provider into a DataSet.
' createDataset first has getAllTablesFields fill a list table named "Tables" and one column table
' per listed name, then passes the DataSet to ImportHelpers to set defaults and build the field
' data for each table. The public fields hold the connection settings and must be set before these
' calls, and database is used as the file path.
Imports System.Data.OleDb

Public Class clsAccess
    Public dt As DataTable
    Public ip, port, username, password, database As String
    Public codetype As String
    Public mulLanguage As Boolean

    ''' <summary>
    ''' Fill opens and closes the connection on its own, so the rows land in ds1 under tableName,
    ''' and are appended if that table already exists. On any exception the error is shown and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function Query(ByVal ds1 As DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable
        Try
            Dim dt As DataTable
            Dim conn As New OleDbConnection
            conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
            Dim ad As New OleDbDataAdapter(sql, conn)
            ad.Fill(ds1, tableName)
            dt = ds1.Tables(tableName)
            conn.Close()
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


    ''' <summary>
    ''' Clears ds_tmp, then adds the "Tables" list followed by one column table per entry.
    ''' Tables.Add rejects a repeated name, so every name must be unique. A file that cannot be
    ''' read as a database is reported in a message box, and no "Tables" is added.
    ''' </summary>
    Public Sub getAllTablesFields(ByVal ds_tmp As DataSet)
        ds_tmp.Reset()
        Try
            Dim dt As DataTable = ImportHelpers.getAccessInfo(database, "Tables", "table")
            ds_tmp.Tables.Add(dt)
            Dim dt_table As DataTable
            For i As Integer = 0 To dt.Rows.Count - 1
                dt_table = ImportHelpers.getAccessInfo(database, CStr(dt.Rows(i)(0)), "field")
                ds_tmp.Tables.Add(dt_table)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same tables as getAllTablesFields but has no handler, so a file that cannot be
    ''' read raises its exception to the caller.
    ''' </summary>
    Public Sub getAllViewsFields(ByVal ds_tmp As DataSet)
        ds_tmp.Reset()
        Dim dt As DataTable = ImportHelpers.getAccessInfo(database, "Tables", "table")
        ds_tmp.Tables.Add(dt)
        Dim dt_table As DataTable
        For i As Integer = 0 To dt.Rows.Count - 1
            dt_table = ImportHelpers.getAccessInfo(database, CStr(dt.Rows(i)(0)), "field")
            ds_tmp.Tables.Add(dt_table)
        Next
    End Sub


    Public Sub createDataset(ByVal ds_tmp As DataSet)
        Dim dcol As New DataColumn
        getAllTablesFields(ds_tmp)
        ' A DataSet with no "Tables" here means the read failed, so nothing is initialized.
        If ds_tmp.Tables("Tables") Is Nothing Then Exit Sub

        ImportHelpers.InitSet(ds_tmp, "access", ip, port, username, password, database, mulLanguage, codetype) '设置默认列数据库类型、字符集及是否多语言
        ds_tmp.Tables("Tables").Columns(0).ColumnName = "name"
        dcol.ColumnName = "mulLanguage"
        dcol.DataType = Type.GetType("System.Boolean")
        ' Rows already in "Tables" take this default, so every listed table starts with
        ' mulLanguage set to True.
        dcol.DefaultValue = True
        ds_tmp.Tables("Tables").Columns.Add(dcol)
        For i As Integer = 0 To ds_tmp.Tables("Tables").Rows.Count - 1
            Dim tableName As String = CStr(ds_tmp.Tables("Tables").Rows(i)(0))
            ImportHelpers.CreateFields(ds_tmp, tableName)
        Next
    End Sub
End Class
