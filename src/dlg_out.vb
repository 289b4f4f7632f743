' Copies rows from a loaded source table into a table of a chosen target database: MySQL, SQL
' Server or an Access file. The user picks a type and credentials, and the database list loads on
' the first click. 连接 copies the settings into data_all, has a per-type class fill
' data_all.ds_data2 with the target's tables and fields, and shows them in a tree. Selecting a
' table node makes it the insert target and rebuilds the field-mapping rows from the source table
' ImportHelpers.nowTable. Button1 then walks the source rows and issues at most one insert per row
' through ExecuteInsert, which reads its connection from data_all, so 连接 and a table selection
' must come first.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class dlg_out
    ''' <summary>
    ''' Table that inserts go into; set by tv_data_AfterSelect when a node naming a table in
    ''' ds_data2 is selected, read by ExecuteInsert, and empty until then.
    ''' </summary>
    Private target_table_name As String = ""

    ''' <summary>
    ''' Fills the database list only while it is empty, so it loads once and is not reloaded if the
    ''' type or server changes; Button2 only hides the form, so the list also survives reopening.
    ''' </summary>
    Private Sub database_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles database.MouseDown
        If database.Items.Count > 0 Then
            Exit Sub
        End If

        ' For MySQL, databases are listed through the server's "mysql" database, and the result
        ' column is named "Database", which is why that name is used as display and value member.
        If mysql.Checked = True Then
            Dim tempdata As DataTable
            Dim sql As String
            sql = "SHOW DATABASES"
            tempdata = Query(sql, "mysql", "mysql")

            database.DataSource = tempdata
            database.DisplayMember = "Database"
            database.ValueMember = "Database"
        End If


        ' For SQL Server, sp_helpdb runs against master and gives one row per database, with the
        ' name in column "name".
        If sql2005.Checked = True Then
            Dim tempdata As DataTable
            Dim sql As String
            sql = "sp_helpdb"
            tempdata = Query(sql, "master", "master")

            database.DataSource = tempdata
            database.DisplayMember = "name"
            database.ValueMember = "name"
        End If

        ' Access has no server to list, so the chosen file path becomes a one-row table with a
        ' "name" column; the combo then binds the same way as the server cases, and SelectedValue
        ' yields the path.
        If access.Checked = True Then
            OpenFileDialog2.ShowDialog()
            ' An empty FileName leaves the list empty, so the next mouse-down opens the dialog
            ' again.
            If OpenFileDialog2.FileName = "" Then Exit Sub
            Dim tempdata As New DataTable
            Dim cname As New DataColumn()
            cname.ColumnName = "name"
            cname.DataType = Type.GetType("System.String")
            cname.DefaultValue = ""
            tempdata.Columns.Add(cname)
            Dim row As DataRow
            row = tempdata.NewRow()
            row.Item("name") = OpenFileDialog2.FileName
            tempdata.Rows.Add(row)
            database.DataSource = tempdata
            database.DisplayMember = "name"
            database.ValueMember = "name"
        End If

    End Sub

#Region "查询"
    ''' <summary>
    ''' The checks run in sequence, so if more than one box were checked the last one, sql2005,
    ''' wins; with none checked the result is an empty string.
    ''' </summary>
    Private Function getDatabaseType() As String
        Dim type As String = ""
        If mysql.Checked = True Then
            type = "mysql"
        End If
        If access.Checked = True Then
            type = "access"
        End If
        If sql2005.Checked = True Then
            type = "sql2005"
        End If

        Return type
    End Function
    ''' <summary>
    ''' 查询
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable
        ' Builds the connection from the form's current controls rather than from data_all, so it
        ' works before 连接 is pressed; database is the catalog name, or the file path for Access.
        ' Returns the filled table, or Nothing when no type is checked or after an error message.
        Dim result As DataTable
        Dim sqlAdapter As SqlDataAdapter
        Dim oleDbAdapter As OleDb.OleDbDataAdapter
        Dim mySqlAdapter As MySqlDataAdapter
        Try
            result = New DataTable
            Dim connectionString As String
            If mysql.Checked = True Then

                connectionString = "Persist Security Info=False;database=" & database & ";server=" & ip.Text.Trim & ";port=" & port.Text.Trim & ";user id=" & username.Text.Trim & ";Password=" & password.Text.Trim
                Dim myConn1 As New MySql.Data.MySqlClient.MySqlConnection(connectionString)
                mySqlAdapter = New MySqlDataAdapter(sql, myConn1)
                mySqlAdapter.Fill(result)
                myConn1.Close()
                Return result
            End If

            If sql2005.Checked = True Then
                connectionString = "Data Source=" & ip.Text.Trim & ";database=" & database & ";user id=" & username.Text.Trim & ";pwd=" & password.Text.Trim
                Dim myConn1 As New SqlClient.SqlConnection(connectionString)
                sqlAdapter = New SqlDataAdapter(sql, myConn1)
                sqlAdapter.Fill(result)
                myConn1.Close()
                Return result
            End If
            If access.Checked = True Then
                Dim conn As New OleDb.OleDbConnection
                ' Access uses the Jet 4.0 OLE DB provider with the file path as data source; ip,
                ' port and credentials play no part here.
                conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
                oleDbAdapter = New OleDb.OleDbDataAdapter(sql, conn)
                oleDbAdapter.Fill(result)
                conn.Close()
                Return result
            End If
        Catch ex As Exception
            ' After the message the function falls off its end, and a VB function that returns
            ' nothing explicitly gives Nothing, so callers receive Nothing rather than an
            ' exception.
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Picks the connection the same way as the overload above, but fills the named table of the
    ''' caller's DataSet and returns that table; a second call with the same tableName adds to the
    ''' rows already there.
    ''' </summary>
    Public Function Query(ByVal ds1 As DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As DataTable
        Dim result As DataTable
        Dim sqlAdapter As SqlDataAdapter
        Dim oleDbAdapter As OleDb.OleDbDataAdapter
        Dim mySqlAdapter As MySqlDataAdapter
        Try
            Dim connectionString As String
            If mysql.Checked = True Then

                connectionString = "Persist Security Info=False;database=" & database & ";server=" & ip.Text.Trim & ";port=" & port.Text.Trim & ";user id=" & username.Text.Trim & ";Password=" & password.Text.Trim
                Dim myConn1 As New MySql.Data.MySqlClient.MySqlConnection(connectionString)
                mySqlAdapter = New MySqlDataAdapter(sql, myConn1)
                mySqlAdapter.Fill(ds1, tableName)
                result = ds1.Tables(tableName)
                myConn1.Close()
                Return result
            End If

            If sql2005.Checked = True Then
                connectionString = "Data Source=" & ip.Text.Trim & ";database=" & database & ";user id=" & username.Text.Trim & ";pwd=" & password.Text.Trim
                Dim myConn1 As New SqlClient.SqlConnection(connectionString)
                sqlAdapter = New SqlDataAdapter(sql, myConn1)
                sqlAdapter.Fill(ds1, tableName)
                result = ds1.Tables(tableName)
                myConn1.Close()
                Return result
            End If
            If access.Checked = True Then
                Dim conn As New OleDb.OleDbConnection
                conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
                oleDbAdapter = New OleDb.OleDbDataAdapter(sql, conn)
                oleDbAdapter.Fill(ds1, tableName)
                result = ds1.Tables(tableName)
                conn.Close()
                Return result
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Takes every connection setting from data_all instead of the form, so it depends on 连接 having
    ''' stored them first. "mssql" and "sql2005" are treated alike, and any other type, including
    ''' empty, returns Nothing without a message.
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal tableName As String) As DataTable
        Dim result As DataTable
        Dim sqlAdapter As SqlDataAdapter
        Dim oleDbAdapter As OleDb.OleDbDataAdapter
        Dim mySqlAdapter As MySqlDataAdapter
        Try
            result = New DataTable
            Dim connectionString As String
            If data_all._data_type = "mysql" Then

                connectionString = "Persist Security Info=False;database=" & data_all._data_base & ";server=" & data_all._data_ip & ";port=" & data_all._data_port & ";user id=" & data_all._data_username & ";Password=" & data_all._data_password
                Dim myConn1 As New MySql.Data.MySqlClient.MySqlConnection(connectionString)
                mySqlAdapter = New MySqlDataAdapter(sql, myConn1)
                mySqlAdapter.Fill(result)
                myConn1.Close()
                Return result
            End If
            If data_all._data_type = "mssql" Then

                connectionString = "Data Source=" & data_all._data_ip & ";database=" & data_all._data_base & ";user id=" & data_all._data_username & ";pwd=" & data_all._data_password
                Dim myConn1 As New SqlClient.SqlConnection(connectionString)
                sqlAdapter = New SqlDataAdapter(sql, myConn1)
                sqlAdapter.Fill(result)
                myConn1.Close()
                Return result
            End If
            If data_all._data_type = "sql2005" Then
                connectionString = "Data Source=" & data_all._data_ip & ";database=" & data_all._data_base & ";user id=" & data_all._data_username & ";pwd=" & data_all._data_password
                Dim myConn1 As New SqlClient.SqlConnection(connectionString)
                sqlAdapter = New SqlDataAdapter(sql, myConn1)
                sqlAdapter.Fill(result)
                myConn1.Close()
                Return result
            End If

            If data_all._data_type = "access" Then
                Dim conn As New OleDb.OleDbConnection
                conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & data_all._data_base
                oleDbAdapter = New OleDb.OleDbDataAdapter(sql, conn)
                oleDbAdapter.Fill(result)
                conn.Close()
                Return result
            End If

        Catch ex As Exception
            ' Unlike the other overloads, the stack trace is shown ahead of the message.
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
#End Region


    Private Sub database_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles database.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Does nothing until a database is chosen. The settings are stored in data_all before the
    ''' type-specific class runs, and that class fills data_all.ds_data2, which fillTreeview then
    ''' reads.
    ''' </summary>
    Private Sub 连接_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 连接.Click
        If database.Text = "" Then
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' SelectedValue is the value member set in database_MouseDown: a database name, or the
        ' file path for Access.
        data_all._data_base = database.SelectedValue
        data_all._data_ip = ip.Text.Trim
        data_all._data_password = password.Text.Trim
        data_all._data_port = port.Text.Trim
        data_all._data_username = username.Text.Trim
        data_all._data_view = True
        ' The three checks are independent, so if more than one were checked, each class would
        ' fill ds_data2 in turn and the type string written last would stay.
        If access.Checked Then
            data_all._data_type = "access"
            Dim obj As New clsAccess
            obj.database = database.SelectedValue
            obj.ip = ip.Text.Trim
            obj.password = password.Text.Trim
            obj.port = port.Text.Trim
            obj.username = username.Text.Trim

            obj.createDataset(data_all.ds_data2)
        End If

        If mysql.Checked = True Then
            data_all._data_type = "mysql"
            Dim obj As New clsMysql
            obj.database = database.SelectedValue
            obj.ip = ip.Text.Trim
            obj.password = password.Text.Trim
            obj.port = port.Text.Trim
            obj.username = username.Text.Trim

            obj.createDataset(data_all.ds_data2)
        End If
        If sql2005.Checked = True Then
            data_all._data_type = "sql2005"
            Dim obj As New clsMssql2005
            obj.database = database.SelectedValue
            obj.ip = ip.Text.Trim
            obj.password = password.Text.Trim
            obj.port = port.Text.Trim
            obj.username = username.Text.Trim
            obj.createDataset(data_all.ds_data2)
        End If

        fillTreeview()

    End Sub


    ''' <summary>
    ''' Rebuilds the tree from ds_data2. That DataSet must hold a "Tables" table, with the name in
    ''' column 0 and a mulLanguage flag, plus one table per name with Field, is_selected and Key
    ''' columns. Because of On Error Resume Next, any failing statement is skipped, so a missing
    ''' table or column gives a partial tree instead of an error.
    ''' </summary>
    Public Sub fillTreeview()
        On Error Resume Next

        Me.tv_data.Nodes.Clear()
        Dim i As Integer
        Dim j As Integer
        Dim mynode_root As New TreeNode
        Dim mynode_tables As New TreeNode
        Dim mynode_table As New TreeNode
        Dim mynode_field As New TreeNode
        mynode_root.Text = "数据库"
        mynode_root.ImageIndex = 0
        mynode_root.SelectedImageIndex = 0
        mynode_root.Expand()
        mynode_root.Tag = "root"


        mynode_tables.Text = "表"
        mynode_tables.ImageIndex = 1
        mynode_tables.SelectedImageIndex = 1
        mynode_tables.Expand()
        mynode_tables.Tag = "Tables"

        '循环table表
        Dim table As DataTable
        table = data_all.ds_data2.Tables("Tables")
        ' Calls GetDataTableFromDataTable with the always-true condition "1=1" and the ordering
        ' "name asc".
        table = data_all.GetDataTableFromDataTable(table, "1=1", "name asc")
        Dim dt1 As DataTable
        For i = 0 To table.Rows.Count - 1
            mynode_table = New TreeNode
            mynode_table.Text = table.Rows(i).Item(0)
            mynode_table.Tag = "table"
            mynode_table.ImageIndex = 1
            mynode_table.SelectedImageIndex = 1
            ' A table node's check box shows its mulLanguage flag.
            mynode_table.Checked = CBool(table.Rows(i).Item("mulLanguage"))
            '循环column表
            dt1 = data_all.ds_data2.Tables(table.Rows(i).Item(0))

            '循环column

            For j = 0 To dt1.Rows.Count - 1
                mynode_field = New TreeNode
                mynode_field.Text = dt1.Rows(j).Item("Field")
                mynode_field.Tag = "field"
                If dt1.Rows(j).Item("is_selected") = True Then
                    mynode_field.Checked = True
                Else
                    mynode_field.Checked = False
                End If
                ' Fields whose Key is "PRI" get image 3; others, including a null Key, get image
                ' 2. Both use image 4 when selected.
                If Not IsDBNull(dt1.Rows(j).Item("Key")) Then

                    If dt1.Rows(j).Item("Key") = "PRI" Then
                        mynode_field.ImageIndex = 3
                        mynode_field.SelectedImageIndex = 4
                    Else
                        mynode_field.ImageIndex = 2
                        mynode_field.SelectedImageIndex = 4
                    End If
                Else
                    mynode_field.ImageIndex = 2
                    mynode_field.SelectedImageIndex = 4
                End If
                mynode_table.Nodes.Add(mynode_field)
            Next
            mynode_tables.Nodes.Add(mynode_table)
        Next

        mynode_root.Nodes.Add(mynode_tables)
        tv_data.Nodes.Add(mynode_root)

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try

            ' For each source row, the column list and values are rebuilt from the selected
            ' mapping rows that name a target field, in one pass. Column i of fields therefore
            ' always pairs with values(i).
            For i As Integer = 0 To dtdata.Rows.Count - 1
                Dim fields As String = ""
                Dim values As New List(Of Object)
                For j As Integer = 0 To dt_out.Rows.Count - 1
                    ' Only mapping rows that are selected and name a target column take part.
                    ' field1 is the source column read from dtdata, and field2 is the target
                    ' column written.
                    If dt_out.Rows(j).Item("select") = True And dt_out.Rows(j).Item("field2").ToString <> "" Then
                        fields = fields & dt_out.Rows(j).Item("field2") & ","

                        ' A non-empty fieldValue acts as a constant: it is inserted for every
                        ' source row in place of that row's source value.
                        If dt_out.Rows(j).Item("fieldValue") <> "" Then
                            ' The type test is a lower-cased wildcard match on the source type:
                            ' "varchar(50)" contains "char" and "DateTime" contains "date", so
                            ' both are sent as String, while "int" matches none and its value
                            ' keeps its own type.
                            If dt_out.Rows(j).Item("field1_type").ToString.ToLower Like "*char*" Or dt_out.Rows(j).Item("field1_type").ToString.ToLower Like "*text*" Or dt_out.Rows(j).Item("field1_type").ToString.ToLower Like "*date*" Then
                                values.Add(dt_out.Rows(j).Item("fieldValue").ToString)
                            Else
                                values.Add(dt_out.Rows(j).Item("fieldValue"))
                            End If
                        ElseIf IsDBNull(dtdata.Rows(i).Item(dt_out.Rows(j).Item("field1"))) Then
                            ' Nothing is turned into DBNull by ExecuteInsert; adding it keeps this
                            ' value in step with the column just appended to fields.
                            values.Add(Nothing)
                        Else
                            If dt_out.Rows(j).Item("field1_type").ToString.ToLower Like "*char*" Or dt_out.Rows(j).Item("field1_type").ToString.ToLower Like "*text*" Or dt_out.Rows(j).Item("field1_type").ToString.ToLower Like "*date*" Then
                                values.Add(CStr(filterHtml(dtdata.Rows(i).Item(dt_out.Rows(j).Item("field1")))))
                            Else
                                values.Add(filterHtml(dtdata.Rows(i).Item(dt_out.Rows(j).Item("field1"))))
                            End If
                        End If

                    End If
                Next
                ' A source row with no selected mapping leaves fields empty, and no insert is made
                ' for it.
                If fields <> "" Then
                    ' Drops the trailing comma, so "name,age," becomes "name,age".
                    fields = fields.Substring(0, fields.Length - 1)
                    ExecuteInsert(fields, values)
                End If
            Next
            MessageBox.Show("导出完成！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' The rows before the failing one stay exported.
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens one connection per call, chosen from data_all._data_type: mysql, access, or SQL Server
    ''' for every other value. The Using block disposes it after the single insert, and no
    ''' transaction spans calls.
    ''' </summary>
    Private Sub ExecuteInsert(ByVal fields As String, ByVal values As List(Of Object))
        Dim connection As IDbConnection
        If data_all._data_type = "mysql" Then
            connection = New MySqlConnection("Persist Security Info=False;database=" & data_all._data_base & ";server=" & data_all._data_ip & ";port=" & data_all._data_port & ";user id=" & data_all._data_username & ";Password=" & data_all._data_password)
        ElseIf data_all._data_type = "access" Then
            connection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & data_all._data_base)
        Else
            connection = New SqlConnection("Data Source=" & data_all._data_ip & ";database=" & data_all._data_base & ";user id=" & data_all._data_username & ";pwd=" & data_all._data_password)
        End If
        Using connection
            Dim command As IDbCommand = connection.CreateCommand()
            Dim markers As New List(Of String)
            ' Example: values {"Tom", Nothing} give @p0="Tom" and @p1=DBNull. The text is "insert
            ' into T (name,age) values (?,?)" for Access and "... values (@p0,@p1)" for the other
            ' providers.
            For k As Integer = 0 To values.Count - 1
                Dim p As IDbDataParameter = command.CreateParameter()
                p.ParameterName = "@p" & k
                If values(k) Is Nothing Then
                    p.Value = DBNull.Value
                Else
                    p.Value = values(k)
                End If
                command.Parameters.Add(p)
                ' OLE DB binds parameters by position through "?" markers, so the values must stay
                ' in the same order as the names in fields; the other providers match by the @p
                ' names.
                If TypeOf connection Is OleDb.OleDbConnection Then
                    markers.Add("?")
                Else
                    markers.Add("@p" & k)
                End If
            Next
            command.CommandText = "insert into " & target_table_name & " (" & fields & ") values (" & String.Join(",", markers) & ")"
            connection.Open()
            command.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Hides the form instead of closing it, so its controls and data are kept for the next
        ' time it is shown.
        Hide()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so either change overwrites the
    ''' username with this default.
    ''' </summary>
    Private Sub sql2005_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sql2005.CheckedChanged
        username.Text = "sa"
    End Sub

    Private Sub mysql_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mysql.CheckedChanged
        username.Text = "root"
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Moves to the second tab page.
        Me.TabControl1.SelectedIndex = 1
    End Sub

    Private Sub tv_data_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv_data.AfterSelect
        If Me.tv_data.SelectedNode Is Nothing Then
            Exit Sub
        End If

        '--节点名称为"表"时不加载数据
        If Me.tv_data.SelectedNode.Text = "表" Then
            Exit Sub
        End If


        Dim table_name As String = ""
        table_name = tv_data.SelectedNode.Text
        ' The "数据库" node and field nodes normally fail this check and leave the grid unchanged;
        ' only a node whose text names a table in ds_data2 goes on.
        If Not data_all.ds_data2.Tables.Contains(table_name) Then
            Exit Sub
        End If
        target_table_name = table_name
        Dim dt As DataTable
        dt = data_all.ds_data2.Tables.Item(table_name)
        ' The target table's field names become the choices offered in column_new_field.
        Me.column_new_field.Items.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            Me.column_new_field.Items.Add(dt.Rows(i).Item("field"))
        Next

        ' Every table selection discards the current mappings, so choices made in the grid are
        ' lost when another table is picked.
        data_all.dt_out.Rows.Clear()

        ' Each field of the source table, read with its name and type from ds_data1, gets one
        ' mapping row. The row starts selected, with an empty target field and constant until they
        ' are set in the grid.
        Dim dt_temp As DataTable = data_all.ds_data1.Tables.Item(ImportHelpers.nowTable)

        For i As Integer = 0 To dt_temp.Rows.Count - 1
            Dim dr As DataRow = data_all.dt_out.NewRow
            dr.Item("select") = True
            dr.Item("field1") = dt_temp.Rows(i).Item("field")
            dr.Item("field1_type") = dt_temp.Rows(i).Item("type")
            dr.Item("field2") = ""
            dr.Item("fieldValue") = ""
            data_all.dt_out.Rows.Add(dr)
        Next

        Me.DataGridView1.DataSource = data_all.dt_out

    End Sub

    Private Sub dlg_out_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
