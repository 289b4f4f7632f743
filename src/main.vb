Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Imports MySql.Data.MySqlClient

''' <summary>
''' Main form. The user picks a database engine, picks a database or file, and connects. The schema
''' is loaded into data_all.ds_data1 and shown as a tree. Selecting a table node, or pressing the
''' filter button, runs a select against the saved connection settings and binds the result to
''' DataGridView1.
''' </summary>
Public Class main

    ''' <summary>
    ''' Set to "access", "mysql" or "sql2005" on connect. The two-argument Query branches on this
    ''' value.
    ''' </summary>
    Dim _data_type As String
    ''' <summary>
    ''' The connection settings are copied here at connect time. Later browsing queries therefore
    ''' use these values, not whatever the text boxes hold at the moment.
    ''' </summary>
    Dim _data_base As String
    Dim _data_ip As String
    Dim _data_port As String
    Dim _data_username As String
    Dim _data_password As String
    ''' <summary>
    ''' Stays False until the first connect click. Table browsing in tv_data_AfterSelect and
    ''' Button2_Click runs only when it is True.
    ''' </summary>
    Dim _data_view As Boolean = False
    Dim _data_codeType As String

    ''' <summary>
    ''' If the database box is empty, nothing changes. Otherwise the form values are saved and the
    ''' schema dataset is built by the class for each checked engine. The tree is then rebuilt from
    ''' that dataset.
    ''' </summary>
    Private Sub 连接_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 连接.Click

        If database.Text = "" Then
            Exit Sub
        End If

        ' The wait cursor is set here and never restored in this method.
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' SelectedValue comes from the ValueMember bound in database_MouseDown. That is the
        ' database name for MySQL and SQL Server, and the full file path for Access.
        Me._data_base = database.SelectedValue
        Me._data_ip = ip.Text.Trim
        Me._data_password = password.Text.Trim
        Me._data_port = port.Text.Trim
        Me._data_username = username.Text.Trim
        Me._data_view = True

        ' The engine checks are separate Ifs, not an ElseIf chain. _data_type ends up as the value
        ' from the last branch that ran.
        If access.Checked = True Then '************access数据库

            Me._data_type = "access"

            Dim acc As New clsAccess
            acc.database = database.SelectedValue
            acc.ip = ip.Text.Trim
            acc.password = password.Text.Trim
            acc.port = port.Text.Trim
            acc.username = username.Text.Trim

            ' The shared dataset passed here is the one fillTreeview reads. It uses its "Tables"
            ' table and one field table per table name.
            acc.createDataset(data_all.ds_data1)
        End If


        If mysql.Checked = True Then '************mysql数据库

            Me._data_type = "mysql"

            Dim mys As New clsMysql
            mys.database = database.SelectedValue
            mys.ip = ip.Text.Trim
            mys.password = password.Text.Trim
            mys.port = port.Text.Trim
            mys.username = username.Text.Trim

            mys.createDataset(data_all.ds_data1)
        End If


        If sql2005.Checked = True Then '*********sql2005

            Me._data_type = "sql2005"

            Dim sql05 As New clsMssql2005
            sql05.database = database.SelectedValue
            sql05.ip = ip.Text.Trim
            sql05.password = password.Text.Trim
            sql05.port = port.Text.Trim
            sql05.username = username.Text.Trim

            sql05.createDataset(data_all.ds_data1)

        End If


        ' The tree is rebuilt from ds_data1 whichever engine branch filled it.
        Me.fillTreeview()

    End Sub


    ''' <summary>
    ''' Builds a three-level tree: a root node, one "Tables" group, a node per table, and a node per
    ''' field under each table. The Tag strings set here are what tv_data_AfterSelect switches on.
    ''' On Error Resume Next skips any statement that fails, such as a missing table or column, so a
    ''' partial tree is added instead of an exception being raised.
    ''' </summary>
    Public Sub fillTreeview()

        On Error Resume Next

        ' The tree is cleared first so that repeated connects do not stack several root nodes.
        tv_data.Nodes.Clear()

        '*****第二步：填充树===================================================

        Dim i As Integer
        Dim k As Integer


        ' The table and field nodes created here are replaced by new instances inside the loops.
        ' Only the root and group nodes are used as created.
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

        Dim dt1 As DataTable
        Dim dt2 As DataTable


        '************第二级:表
        dt1 = data_all.ds_data1.Tables("Tables")
        ' The table loop walks the rows returned here. Column 0 holds the table name. It is used
        ' both as the node text and as the key of that table's field table in ds_data1.
        dt1 = data_all.GetDataTableFromDataTable(dt1, "1=1", "name asc")

        For i = 0 To dt1.Rows.Count - 1
            mynode_table = New TreeNode
            mynode_table.Text = dt1.Rows(i).Item(0)

            mynode_table.Tag = "table"

            mynode_table.ImageIndex = 1
            mynode_table.SelectedImageIndex = 1
            ' The table node's check mark mirrors the row's mulLanguage value.
            mynode_table.Checked = dt1.Rows(i).Item("mulLanguage")

            ' Each table's fields live in their own DataTable, named after the table, with Field,
            ' is_selected and Key columns.
            dt2 = data_all.ds_data1.Tables.Item(dt1.Rows(i).Item(0))
            '************第三级:字段
            For k = 0 To dt2.Rows.Count - 1
                mynode_field = New TreeNode
                mynode_field.Text = dt2.Rows(k).Item("Field")

                mynode_field.Tag = "field"


                ' The field node is checked exactly when is_selected is True.
                If dt2.Rows(k).Item("is_selected") = True Then
                    mynode_field.Checked = True
                Else
                    mynode_field.Checked = False
                End If


                ' Key is tested for DBNull before it is compared with "PRI". Only "PRI" gets image
                ' 3. For example, "MUL" or a null key gets image 2. The selected image is 4 in
                ' every case.
                If IsDBNull(dt2.Rows(k).Item("Key")) = False Then

                    If dt2.Rows(k).Item("Key") = "PRI" Then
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

        '----------------------------------------------------------------------

        tv_data.Nodes.Add(mynode_root)


    End Sub

    Private Sub database_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles database.KeyDown
    End Sub

    ''' <summary>
    ''' The checks run in order, so if several boxes were checked the last match wins (sql2005 over
    ''' access over mysql). With none checked it returns "".
    ''' </summary>
    Private Function getDatabaseType() As String
        Dim v_type As String = ""

        If mysql.Checked = True Then
            v_type = "mysql"
        End If
        If access.Checked = True Then
            v_type = "access"
        End If
        If sql2005.Checked = True Then
            v_type = "sql2005"
        End If

        Return v_type
    End Function

    ''' <summary>
    ''' Runs sql on the currently checked engine, using the live text-box values and an explicit
    ''' database name. database_MouseDown uses it before any connect. Any error is shown in a
    ''' message box and the function returns Nothing. It also returns Nothing when no engine is
    ''' checked.
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal database As String, ByVal tableName As String) As System.Data.DataTable

        Try
            Dim dt As New DataTable
            If Me.mysql.Checked = True Then
                ' Only the MySQL string includes the port field. The SQL Server string below puts
                ' just the ip text in Data Source.
                Dim mycon As New MySqlConnection("Persist Security Info=False;database=" & database & ";server=" & Me.ip.Text.Trim & ";port=" & Me.port.Text.Trim & ";user id=" & Me.username.Text.Trim & ";Password=" & Me.password.Text.Trim)
                Dim myada As New MySqlDataAdapter(sql, mycon)
                ' DataAdapter.Fill opens a closed connection itself and closes it again
                ' afterwards.
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If

            If Me.sql2005.Checked = True Then
                Dim mycon As New System.Data.SqlClient.SqlConnection("Data Source=" & Me.ip.Text.Trim & ";database=" & database & ";user id=" & Me.username.Text.Trim & ";pwd=" & Me.password.Text.Trim)
                Dim myada As New System.Data.SqlClient.SqlDataAdapter(sql, mycon)
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If

            If Me.access.Checked = True Then
                Dim mycon As New OleDb.OleDbConnection
                ' For Access the database argument is the file path. The ip, user and password
                ' fields are not used.
                mycon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
                Dim myada As New OleDb.OleDbDataAdapter(sql, mycon)
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Same engine choice as the overload above, but the rows are filled into the caller's DataSet
    ''' under tableName. That table is looked up and returned. If tableName already exists in ds1,
    ''' Fill adds rows to it.
    ''' </summary>
    Public Function Query(ByVal ds1 As System.Data.DataSet, ByVal sql As String, ByVal database As String, ByVal tableName As String) As System.Data.DataTable

        Try
            Dim dt As DataTable
            If Me.mysql.Checked = True Then
                Dim mycon As New MySqlConnection("Persist Security Info=False;database=" & database & ";server=" & Me.ip.Text.Trim & ";port=" & Me.port.Text.Trim & ";user id=" & Me.username.Text.Trim & ";Password=" & Me.password.Text.Trim)
                Dim myada As New MySqlDataAdapter(sql, mycon)
                myada.Fill(ds1, tableName)
                dt = ds1.Tables(tableName)
                mycon.Close()
                Return dt
            End If

            If Me.sql2005.Checked = True Then
                Dim mycon As New System.Data.SqlClient.SqlConnection("Data Source=" & Me.ip.Text.Trim & ";database=" & database & ";user id=" & Me.username.Text.Trim & ";pwd=" & Me.password.Text.Trim)
                Dim myada As New System.Data.SqlClient.SqlDataAdapter(sql, mycon)
                myada.Fill(ds1, tableName)
                dt = ds1.Tables(tableName)
                mycon.Close()
                Return dt
            End If

            If Me.access.Checked = True Then
                Dim mycon As New OleDb.OleDbConnection
                mycon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
                Dim myada As New OleDb.OleDbDataAdapter(sql, mycon)
                myada.Fill(ds1, tableName)
                dt = ds1.Tables(tableName)
                mycon.Close()
                Return dt
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Fills the database list lazily. It does nothing once the list has items, so the list is
    ''' built only on the first click that finds it empty.
    ''' </summary>
    Private Sub database_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles database.MouseDown

        If database.Items.Count > 0 Then
            Exit Sub
        End If

        Dim mystr As String

        If mysql.Checked = True Then '************mysql数据库
            ' The SHOW DATABASES result has a "Database" column, which is bound below. Query
            ' connects using "mysql" as the database name.
            mystr = "SHOW DATABASES"

            Dim mydata As DataTable
            mydata = Query(mystr, "mysql", "mysql")

            database.DataSource = mydata
            database.DisplayMember = "Database"
            database.ValueMember = "Database"
        End If

        If sql2005.Checked = True Then '*********sql2005
            ' The sp_helpdb result lists databases in a "name" column. It is run against master.
            mystr = "sp_helpdb"

            Dim mydata As DataTable
            mydata = Query(mystr, "master", "master")

            database.DataSource = mydata
            database.DisplayMember = "name"
            database.ValueMember = "name"

        End If

        If access.Checked = True Then '************access数据库
            ' Access needs no query. If the dialog returns an empty file name, the list stays
            ' empty, so the next click shows the dialog again.
            OpenFileDialog2.ShowDialog()
            If OpenFileDialog2.FileName = "" Then
                Exit Sub
            End If
            Dim mydata As DataTable
            Dim mycol As DataColumn
            Dim myrow As DataRow

            ' A one-row, one-column table holding the chosen path is built. It lets the combo bind
            ' with the same "name" display and value members as SQL Server.
            mydata = New DataTable
            mycol = New DataColumn

            mycol.ColumnName = "name"
            mycol.DataType = System.Type.GetType("System.String")
            mycol.DefaultValue = ""
            mydata.Columns.Add(mycol)
            myrow = mydata.NewRow
            myrow.Item("name") = OpenFileDialog2.FileName
            mydata.Rows.Add(myrow)


            database.DataSource = mydata
            database.DisplayMember = "name"
            database.ValueMember = "name"
        End If

    End Sub

    Private Sub database_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles database.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Uses the settings saved by the last connect, so edits to the text boxes afterwards do not
    ''' change what is queried. The "mssql" and "sql2005" branches build the same connection. Before
    ''' any connect, _data_type matches no branch and the result is Nothing. Errors show the stack
    ''' trace together with the message.
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal tableName As String) As System.Data.DataTable

        Try
            Dim dt As New DataTable
            If Me._data_type = "mysql" Then
                Dim mycon As New MySqlConnection("Persist Security Info=False;database=" & _data_base & ";server=" & Me._data_ip & ";port=" & Me._data_port & ";user id=" & Me._data_username & ";Password=" & Me._data_password)
                Dim myada As New MySqlDataAdapter(sql, mycon)
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If

            If Me._data_type = "mssql" Then
                Dim mycon As New System.Data.SqlClient.SqlConnection("Data Source=" & Me._data_ip & ";database=" & _data_base & ";user id=" & Me._data_username & ";pwd=" & Me._data_password)
                Dim myada As New System.Data.SqlClient.SqlDataAdapter(sql, mycon)
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If

            If Me._data_type = "sql2005" Then
                Dim mycon As New System.Data.SqlClient.SqlConnection("Data Source=" & Me._data_ip & ";database=" & _data_base & ";user id=" & Me._data_username & ";pwd=" & Me._data_password)
                Dim myada As New System.Data.SqlClient.SqlDataAdapter(sql, mycon)
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If

            If Me._data_type = "access" Then
                Dim mycon As New OleDb.OleDbConnection
                mycon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _data_base
                Dim myada As New OleDb.OleDbDataAdapter(sql, mycon)
                myada.Fill(dt)
                mycon.Close()
                Return dt
            End If
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Private Sub tv_data_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv_data.AfterSelect
        ' Every node fillTreeview creates carries a Tag. The "root" and "Tables" tags match no
        ' case, and "field" does nothing.
        Select Case tv_data.SelectedNode.Tag.ToString

            Case "table"
                ' ImportHelpers.nowTable is recorded even when _data_view is False. The export
                ' menu checks this value.
                ImportHelpers.nowTable = tv_data.SelectedNode.Text.Trim
                If _data_view = True Then
                    ' The table name is concatenated into the statement as it appears in the node
                    ' text.
                    Dim sql As String = "select * from " & ImportHelpers.nowTable
                    data_all.dtdata = Query(sql, ImportHelpers.nowTable)
                    DataGridView1.DataSource = data_all.dtdata
                End If
            Case "field"

        End Select

    End Sub

    ''' <summary>
    ''' Re-queries the selected node's table, optionally filtered by the condition typed in tj. For
    ''' example, tj = "id&gt;5" on table T gives "select * from T where 1=1 and id&gt;5". The "1=1
    ''' and" prefix lets the user text be appended as a plain AND clause.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim sql As String
        If tv_data.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ImportHelpers.nowTable = tv_data.SelectedNode.Text.Trim

        If _data_view = True Then
            If tj.Text <> "" Then
                sql = "select * from " & ImportHelpers.nowTable & " where 1=1 and " & tj.Text
            Else
                sql = "select * from " & ImportHelpers.nowTable
            End If


            data_all.dtdata = Query(sql, ImportHelpers.nowTable)


            DataGridView1.DataSource = data_all.dtdata
        End If
    End Sub

    '***********************显示窗体
    Dim frm As New dlg_out

    Private Sub 导出ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 导出ToolStripMenuItem.Click
        ' An empty nowTable means no table has been chosen yet through the tree or the filter
        ' button.
        If ImportHelpers.nowTable = "" Then
            MessageBox.Show("请选择一个表", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Checking or unchecking an engine presets the user-name box to that engine's usual default
    ''' account. CheckedChanged fires on both transitions.
    ''' </summary>
    Private Sub sql2005_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sql2005.CheckedChanged
        Me.username.Text = "sa"
    End Sub

    Private Sub mysql_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mysql.CheckedChanged
        Me.username.Text = "root"
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: INI settings, update check, the reg.check_reg call, output-table
    ''' columns, remote page fetch, then the banner. Each network step sits in its own Try with an
    ''' empty Catch, so a failure there is silent and loading continues.
    ''' </summary>
    Private Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        power.iniPath = Application.StartupPath() & "\set.ini"
        power.GetPowerINI()

        Try
            Dim copyurl As String = power.GetINI("UPDATE", "url", "", power.iniPath)
            power.DownFile(copyurl & "copyright.xml", Application.StartupPath & "\copyright.xml")

            Dim xdm As New Xml.XmlDocument
            xdm.XmlResolver = Nothing
            xdm.Load(Application.StartupPath & "\copyright.xml")

            Dim cy As XmlNode = xdm.SelectSingleNode("/UPDATE/copyright")
            ' Val compares the two values numerically. For example, a local "3" against a remote
            ' "4" gives 3 < 4 and shows the prompt. Non-numeric text counts as 0. A missing node
            ' leaves cy as Nothing, and the resulting exception is swallowed.
            If Val(power.Copyright.Trim) < Val(cy.InnerText.Trim) Then
                If MessageBox.Show("发现最新版本了，是否要升级?", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' The updater is started and the application exits, but only if the user
                    ' answers Yes.
                    Shell(Application.StartupPath & "\update.exe", AppWinStyle.NormalFocus)
                    Application.Exit()
                End If
            End If
        Catch ex As Exception

        End Try

        reg.check_reg(Me)


        '定义输出数据表
        Dim mydata As System.Data.DataColumn

        ' dt_out gets a Boolean "select" column defaulting to True, plus four string columns
        ' defaulting to "". New rows therefore start selected with empty text.
        mydata = New DataColumn
        mydata.ColumnName = "select"
        mydata.DataType = System.Type.GetType("System.Boolean")
        mydata.DefaultValue = True
        data_all.dt_out.Columns.Add(mydata)

        mydata = New DataColumn
        mydata.ColumnName = "field1"
        mydata.DataType = System.Type.GetType("System.String")
        mydata.DefaultValue = ""
        data_all.dt_out.Columns.Add(mydata)

        mydata = New DataColumn
        mydata.ColumnName = "field1_type"
        mydata.DataType = System.Type.GetType("System.String")
        mydata.DefaultValue = ""
        data_all.dt_out.Columns.Add(mydata)

        mydata = New DataColumn
        mydata.ColumnName = "field2"
        mydata.DataType = System.Type.GetType("System.String")
        mydata.DefaultValue = ""
        data_all.dt_out.Columns.Add(mydata)


        mydata = New DataColumn
        mydata.ColumnName = "fieldValue"
        mydata.DataType = System.Type.GetType("System.String")
        mydata.DefaultValue = ""
        data_all.dt_out.Columns.Add(mydata)

        Try
            ' The buffer has 1,000,001 bytes because VB array bounds are inclusive. A single Read
            ' can return fewer bytes than the full response, and only freturn bytes are decoded,
            ' using the system default encoding.
            Dim site_Buffer(1000000) As Byte
            Dim freturn As Integer
            Dim website As String

            Dim my_request As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.productsite.example/product_user.asp?p=data_import")
            Dim my_response As System.Net.HttpWebResponse = my_request.GetResponse
            Dim site_stream As IO.Stream = my_response.GetResponseStream()
            freturn = site_stream.Read(site_Buffer, 0, site_Buffer.Length)

            website = System.Text.Encoding.Default().GetString(site_Buffer, 0, freturn)
            site_stream.Close()
        Catch ex As Exception

        End Try

        Try
            ' The online banner loads only when a network is available and the host answers a
            ' ping. Otherwise the local product_banner.htm in the startup folder is shown. If Ping
            ' throws, the Catch swallows it and no page is loaded.
            If My.Computer.Network.IsAvailable Then
                If My.Computer.Network.Ping("www.productsite.example") Then
                    WebBrowser1.Navigate("http://www.productsite.example/product_banner.asp?p=data_import")
                Else
                    WebBrowser1.Navigate(Application.StartupPath & "/product_banner.htm")
                End If
            Else
                WebBrowser1.Navigate(Application.StartupPath & "/product_banner.htm")
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the target through the shell. A failure shows a short message instead of propagating.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            LinkLabel1.LinkVisited = True
            System.Diagnostics.Process.Start("tencent://message/?uin=10000&Site=示例公司&Menu=yes")
        Catch ex As Exception
            MessageBox.Show("不能打开在线咨询")
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            LinkLabel2.LinkVisited = True
            System.Diagnostics.Process.Start("http://u.youku.com/user_show/uid_sampleuser")
        Catch ex As Exception
            MessageBox.Show("不能打开培训视频")
        End Try
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ' This link has no Try, so a failure to start the target propagates out of the handler.
        System.Diagnostics.Process.Start("http://www.productsite.example/")
    End Sub
End Class
