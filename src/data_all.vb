' Holds the connection settings shared by the program and runs SQL against the engine that
' _data_type names: MySQL, SQL Server (for both "mssql" and "sql2005"), Access through the Jet
' provider, or Oracle. Each call builds a fresh connection from the _data_ fields, so they must be
' set before any query, and changing them redirects every later call. Query errors appear in a
' message box and yield Nothing, while ExecuteSql reports through the WriteErr dialog and returns
' False. The GetDataTableFromDataTable pair filter and sort rows already in memory.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System
Imports Microsoft.Win32
Imports Oracle.DataAccess.Client

Module data_all

    '用于题库中 翻译提示的 DataTable
    Public dtdata As System.Data.DataTable
    '在线翻译窗体传入值是否直接显示 
    Public _data_view As Boolean = False

    '数据库参数传值
    Public ds_data1 As New System.Data.DataSet
    Public ds_data2 As New System.Data.DataSet
    ''' <summary>
    ''' Chooses the branch in every database call: "mysql", "mssql", "sql2005", "access" or
    ''' "Oracle". Any other value makes the query functions return Nothing and ExecuteSql return
    ''' False.
    ''' </summary>
    Public _data_type As String
    ''' <summary>
    ''' Read as the database name for MySQL and SQL Server, the file path for Access and the Data
    ''' Source for Oracle.
    ''' </summary>
    Public _data_base As String
    Public _data_ip As String
    ''' <summary>
    ''' Only the MySQL connection string reads the port; SQL Server is reached through _data_ip
    ''' alone.
    ''' </summary>
    Public _data_port As String
    Public _data_username As String
    Public _data_password As String
    Public _data_codeType As String
    '存放input.xsl的DataTable
    Public dt_out As New DataTable
    '过滤HTML
    Public Function filterHtml(ByVal in_str As String) As String
        Dim out_str As String
        out_str = in_str.Replace("'", """")
        filterHtml = out_str
    End Function
    '根据TableName，SQL语句和起始点获取数据填充DataTable

    Public Function GetDataTable(ByVal ds As DataSet, ByVal table As String, ByVal sql As String, ByVal start As Integer, ByVal size As Integer) As DataTable
        ' Fill skips the first start rows (counting from zero) and keeps at most size rows, adding
        ' them to ds.Tables(table), which is returned. For example, start 20 and size 10 adds
        ' records 21 to 30. An unmatched _data_type or an error returns Nothing.
        Try
            ' Fill opens and closes each connection itself when it starts closed. Rows are added
            ' to any existing table of that name, so a call with start 20 and size 10 followed by
            ' one with start 30 leaves records 21 to 40 in the table unless it is cleared in
            ' between.
            If _data_type = "mysql" Then
                Dim mysql_conn As New MySqlConnection("Persist Security Info=False;database=" & _data_base & ";server=" & _data_ip & ";port=" & _data_port & ";user id=" & _data_username & ";Password=" & _data_password)
                Dim myMysql As New MySqlDataAdapter(sql, mysql_conn)
                myMysql.Fill(ds, start, size, table)
                mysql_conn.Close()
                Return ds.Tables(table)
            ElseIf _data_type = "mssql" Then
                ' The mssql and sql2005 branches build the same connection string, with no port,
                ' so both behave alike.
                Dim mssql_conn As New SqlConnection("Data Source=" & _data_ip & ";database=" & _data_base & ";user id=" & _data_username & ";pwd=" & _data_password)
                Dim myMssql As New SqlDataAdapter(sql, mssql_conn)
                myMssql.Fill(ds, start, size, table)
                mssql_conn.Close()
                Return ds.Tables(table)
            ElseIf _data_type = "sql2005" Then
                Dim sql2005_conn As New SqlConnection("Data Source=" & _data_ip & ";database=" & _data_base & ";user id=" & _data_username & ";pwd=" & _data_password)
                Dim mySql2005 As New SqlDataAdapter(sql, sql2005_conn)
                mySql2005.Fill(ds, start, size, table)
                sql2005_conn.Close()
                Return ds.Tables(table)
            ElseIf _data_type = "access" Then
                Dim myaccess_conn As New OleDbConnection
                ' Access gets only the file path from _data_base; no user, password or server is
                ' sent.
                myaccess_conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _data_base
                Dim myaccess As New OleDbDataAdapter(sql, myaccess_conn)
                myaccess.Fill(ds, start, size, table)
                myaccess_conn.Close()
                Return ds.Tables(table)
            ElseIf _data_type = "Oracle" Then
                ' The match is on "Oracle" with a capital O, and the Data Source comes from
                ' _data_base rather than _data_ip.
                Dim conn As New OracleConnection("Data Source=" & _data_base & ";user id=" & _data_username & ";password=" & _data_password)

                Dim oracle As New OracleDataAdapter(sql, conn)

                oracle.Fill(ds, start, size, table)

                conn.Close()
                Return ds.Tables(table)
            End If
        Catch ex As Exception
            ' After the message box the function ends without a Return, so the caller gets
            ' Nothing.
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    '直接通过SQL语句，获得DataTable
    Public Function GetDataTable(ByVal sql As String) As DataTable
        Try
            Dim dt As New DataTable
            If _data_type = "mysql" Then
                Dim mysql_conn As New MySqlConnection("Persist Security Info=False;database=" & _data_base & ";server=" & _data_ip & ";port=" & _data_port & ";user id=" & _data_username & ";Password=" & _data_password)
                Dim myMysql As New MySqlDataAdapter(sql, mysql_conn)
                myMysql.Fill(dt)
                mysql_conn.Close()
                Return dt
            ElseIf _data_type = "mssql" Then
                Dim mssql_conn As New SqlConnection("Data Source=" & _data_ip & ";database=" & _data_base & ";user id=" & _data_username & ";pwd=" & _data_password)
                Dim myMssql As New SqlDataAdapter(sql, mssql_conn)
                myMssql.Fill(dt)
                mssql_conn.Close()
                Return dt
            ElseIf _data_type = "sql2005" Then
                Dim sql2005_conn As New SqlConnection("Data Source=" & _data_ip & ";database=" & _data_base & ";user id=" & _data_username & ";pwd=" & _data_password)
                Dim mySql2005 As New SqlDataAdapter(sql, sql2005_conn)
                mySql2005.Fill(dt)
                sql2005_conn.Close()
                Return dt
            ElseIf _data_type = "access" Then
                Dim myaccess_conn As New OleDbConnection
                myaccess_conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _data_base
                Dim myaccess As New OleDbDataAdapter(sql, myaccess_conn)
                myaccess.Fill(dt)
                myaccess_conn.Close()
                Return dt
            ElseIf _data_type = "Oracle" Then
                Dim conn As New OracleConnection("Data Source=" & _data_base & ";user id=" & _data_username & ";password=" & _data_password)

                Dim oracle As New OracleDataAdapter(sql, conn)

                oracle.Fill(dt)

                conn.Close()
                Return dt
            End If
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Clone copies the columns and constraints but no rows. Select applies the filter expression
    ''' and sort clause, and ImportRow copies each match with its values and state, leaving old_dt
    ''' unchanged. An empty condition selects all rows.
    ''' </summary>
    Public Function GetDataTableFromDataTable(ByVal old_dt As DataTable, ByVal condition As String, ByVal orderby As String) As DataTable
        Dim new_dt As New DataTable
        new_dt = old_dt.Clone
        Dim rows() As DataRow = old_dt.Select(condition, orderby)
        Dim row_num, i As Integer
        row_num = rows.Length
        For i = 0 To (row_num - 1)
            new_dt.ImportRow(rows(i))
        Next
        Return new_dt
    End Function

    ''' <summary>
    ''' Keeps only the first top_num rows in sort order. With 5 matches and top_num 3, rows 0 to 2
    ''' are imported and the loop exits at i = 3; top_num 0 or less gives an empty table.
    ''' </summary>
    Public Function GetDataTableFromDataTable(ByVal top_num As Integer, ByVal old_dt As DataTable, ByVal condition As String, ByVal orderby As String) As DataTable
        Dim new_dt As New DataTable
        new_dt = old_dt.Clone
        Dim rows() As DataRow = old_dt.Select(condition, orderby)
        Dim row_num, i As Integer
        row_num = rows.Length
        For i = 0 To (row_num - 1)
            If i < top_num Then
                new_dt.ImportRow(rows(i))
            Else
                Exit For
            End If
        Next
        Return new_dt
    End Function

    ''' <summary>
    ''' Shows the statement and the full exception text in the dlg_error dialog and waits until it
    ''' is closed, so the calling code pauses on every error.
    ''' </summary>
    Public Sub WriteErr(ByVal ex As Exception, ByVal sql As String)
        Dim form_error As New dlg_error
        form_error.TextBox1.Text = "SQL：" & sql & vbCrLf & vbCrLf & ex.ToString
        form_error.ShowDialog()
    End Sub

    ''' <summary>
    ''' True only means no exception was raised, even if no row changed. On failure the connection
    ''' is closed, WriteErr shows the dialog and False is returned.
    ''' </summary>
    Public Function ExecuteSql(ByVal sql As String) As Boolean
        If _data_type = "access" Then
            Dim myaccess_conn As New OleDbConnection
            myaccess_conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _data_base
            Dim myaccess As New OleDbCommand(sql, myaccess_conn)
            Try
                If myaccess_conn.State = ConnectionState.Open Then
                    myaccess_conn.Close()
                End If
                myaccess_conn.Open()
                myaccess.ExecuteNonQuery()
                myaccess_conn.Close()
                Return True
            Catch ex As Exception
                myaccess_conn.Close()
                WriteErr(ex, sql)
                Return False
            End Try
        ElseIf _data_type = "mysql" Then
            Dim mysql_conn As New MySqlConnection("Persist Security Info=False;database=" & _data_base & ";server=" & _data_ip & ";port=" & _data_port & ";user id=" & _data_username & ";Password=" & _data_password)
            Dim mysql As New MySqlCommand(sql, mysql_conn)
            Try
                If mysql_conn.State = ConnectionState.Open Then
                    mysql_conn.Close()
                End If
                mysql_conn.Open()
                mysql.ExecuteNonQuery()
                mysql_conn.Close()
                Return True
            Catch ex As Exception
                mysql_conn.Close()
                WriteErr(ex, sql)
                Return False
            End Try
        ElseIf _data_type = "mssql" Then
            Dim mssql_conn As New SqlConnection("Data Source=" & _data_ip & ";database=" & _data_base & ";user id=" & _data_username & ";pwd=" & _data_password)
            Dim mssql As New SqlCommand(sql, mssql_conn)
            Try
                If mssql_conn.State = ConnectionState.Open Then
                    mssql_conn.Close()
                End If
                mssql_conn.Open()
                mssql.ExecuteNonQuery()
                mssql_conn.Close()
                Return True
            Catch ex As Exception
                mssql_conn.Close()
                WriteErr(ex, sql)
                Return False
            End Try
        ElseIf _data_type = "sql2005" Then
            Dim sql2005_conn As New SqlConnection("Data Source=" & _data_ip & ";database=" & _data_base & ";user id=" & _data_username & ";pwd=" & _data_password)
            Dim sql2005 As New SqlCommand(sql, sql2005_conn)
            Try
                If sql2005_conn.State = ConnectionState.Open Then
                    sql2005_conn.Close()
                End If
                sql2005_conn.Open()
                sql2005.ExecuteNonQuery()
                sql2005_conn.Close()
                Return True
            Catch ex As Exception
                sql2005_conn.Close()
                WriteErr(ex, sql)
                Return False
            End Try
        Else
            ' Only the four engines above run statements here; any other _data_type, "Oracle"
            ' included, returns False without showing anything.
            Return False
        End If
    End Function

End Module
