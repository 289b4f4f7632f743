''' <summary>
''' Drives the same forms against the SQL Server back ends. Each database is an SQLite file in
''' SqlServerFolder named after it (shop.db is the shop database). To choose a database, the test
''' raises database_MouseDown, which fills the database box with the server's database names, then
''' sets SelectedValue before 连接_Click. The last two tests skip the forms: they call clsMssql2005,
''' clsAccess and data_all's shared _data_* settings directly to run queries and statements. The
''' main window is shared with the other test classes, so each test sets the back end, address and
''' database again.
''' </summary>
Public Class SqlServerTests

    ''' <summary>
    ''' NewDatabase deletes shop.db first, so every call drops rows that an earlier test inserted.
    ''' Besides the two tables, it adds the view cheap.
    ''' </summary>
    Private Shared Function ShopDatabase() As String
        Return NewDatabase(IO.Path.Combine(SqlServerFolder, "shop.db"),
            "create table goods (id integer primary key, title nvarchar(50), price real, note text)",
            "insert into goods values (1, 'pen', 1.5, 'blue')",
            "insert into goods values (2, 'ink', 7.25, null)",
            "insert into goods values (3, 'pad', 3, 'it''s')",
            "create table clients (code int, name varchar(20))",
            "create view cheap as select id, title from goods where price < 5")
    End Function

    Private Shared Function ConnectedMain() As main
        ' Rebuilt before connecting, so the database the form lists and opens is fresh.
        ShopDatabase()
        Dim frm As main = StartedMain()
        frm.sql2005.Checked = True
        frm.ip.Text = SqlServerAddress()
        ' Unbinds any list an earlier test left, such as a file bound by PickFile, before
        ' MouseDown fills the box with database names.
        frm.database.DataSource = Nothing
        Handler(frm, "database_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        frm.database.SelectedValue = "shop"
        Handler(frm, "连接_Click")
        Return frm
    End Function

    <Fact>
    Public Sub ConnectListsTheDatabasesAndShowsTablesViewsAndFields()
        Dim frm As main = ConnectedMain()
        Assert.Contains("shop", frm.database.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("name"))))
        ' The view cheap is listed among the tables in name order, and only goods.id is marked as
        ' a key.
        Assert.Equal(New String() {"cheap:id,title", "clients:code,name", "goods:id*,title,price,note"}, TreeTables(frm.tv_data).ToArray())
        Dim goods As DataTable = data_all.ds_data1.Tables("goods")
        ' Row 1 is title: the type stays nvarchar, and Len is 100 for the declared 50.
        Assert.Equal("nvarchar", goods.Rows(1)("Type"))
        Assert.Equal("100", goods.Rows(1)("Len").ToString())
    End Sub

    <Fact>
    Public Sub ClickingATableShowsItsRowsAndAConditionFiltersThem()
        Dim frm As main = ConnectedMain()
        frm.tv_data.SelectedNode = FindNode(frm.tv_data, "goods")
        ' Row 2's null note shows as an empty cell, because String.Join turns DBNull into empty
        ' text.
        Assert.Equal(New String() {"1|pen|1.5|blue", "2|ink|7.25|", "3|pad|3|it's"},
                     data_all.dtdata.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
        ' The condition is raw SQL. In '%''%' the doubled quote stands for one quote, so only
        ' pad's note it's matches.
        frm.tj.Text = "note like '%''%'"
        Handler(frm, "Button2_Click")
        Assert.Equal(New Object() {3L}, data_all.dtdata.Rows.Cast(Of DataRow)().Select(Function(r) r("id")).ToArray())
    End Sub

    <Fact>
    Public Sub ExportFromAccessIntoSqlServerInsertsEveryRow()
        Dim source As String = AccessTests.SourceFile()
        NewDatabase(IO.Path.Combine(SqlServerFolder, "site.db"), "create table products (pid integer primary key, name nvarchar(20), cost float, remark ntext, made datetime)")
        Dim frm As main = StartedMain()
        frm.access.Checked = True
        PickFile(frm.database, source)
        Handler(frm, "连接_Click")
        frm.tv_data.SelectedNode = FindNode(frm.tv_data, "goods")
        Using dlg As New dlg_out()
            dlg.Show()
            ' The source is still the Access file on the main window, while the dialog writes to
            ' SQL Server, so the export crosses back ends.
            dlg.sql2005.Checked = True
            dlg.ip.Text = SqlServerAddress()
            Handler(dlg, "database_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            dlg.database.SelectedValue = "site"
            Handler(dlg, "连接_Click")
            dlg.tv_data.SelectedNode = FindNode(dlg.tv_data, "products")
            ' The target's columns, in table order, become the choices for a target field.
            Assert.Equal(New Object() {"pid", "name", "cost", "remark", "made"}, dlg.column_new_field.Items.Cast(Of Object)().ToArray())
            Dim map As New Dictionary(Of String, String) From {{"id", "pid"}, {"title", "name"}, {"price", "cost"}, {"made", "made"}}
            For Each r As DataRow In data_all.dt_out.Rows
                ' Fields with no target are unselected instead of mapped. note is selected again
                ' below, with a fixed value.
                If map.ContainsKey(r("field1")) Then r("field2") = map(r("field1")) Else r("select") = False
            Next
            Dim fixedRow As DataRow = data_all.dt_out.Select("field1 = 'note'")(0)
            fixedRow("select") = True
            fixedRow("field2") = "remark"
            fixedRow("fieldValue") = "from access"
            ' Any message boxes are closed here but not checked; the rows read back below carry
            ' the result.
            ClosingMessageBoxes(Sub() Handler(dlg, "Button1_Click"))
        End Using
        ' cost and made read back in invariant form: 1.5 with a dot, and month/day/year for the
        ' date.
        Assert.Equal(New String() {"1|pen|1.5|from access|03/04/2012 00:00:00", "2|ink|7.25|from access|05/06/2012 00:00:00", "3|pad|3|from access|07/08/2012 00:00:00"},
                     Rows(IO.Path.Combine(SqlServerFolder, "site.db"), "select pid, name, cost, remark, made from products order by pid").ToArray())
    End Sub

    <Fact>
    Public Sub QueryAppendsToATableOfTheSameName()
        ShopDatabase()
        Dim sql05 As New clsMssql2005()
        sql05.ip = SqlServerAddress()
        sql05.username = "sa"
        sql05.password = ""
        Dim ds As New DataSet()
        ' The first call creates t in ds with row 1. The second call uses the same name and adds
        ' rows 2 and 3 to that table, making 3.
        sql05.Query(ds, "select * from goods where id = 1", "shop", "t")
        Dim t As DataTable = sql05.Query(ds, "select * from goods where id > 1", "shop", "t")
        Assert.Same(ds.Tables("t"), t)
        Assert.Equal(3, t.Rows.Count)
    End Sub

    <Fact>
    Public Sub ExecuteSqlHelpersRunTheStatementOnTheChosenDatabase()
        ShopDatabase()
        ' data_all's shared settings decide where ExecuteSql and GetDataTable run.
        data_all._data_type = "sql2005"
        data_all._data_ip = SqlServerAddress()
        data_all._data_base = "shop"
        data_all._data_username = "sa"
        data_all._data_password = ""
        Assert.True(data_all.ExecuteSql("insert into clients values (11, 'Wang')"))
        ' shop.db was just rebuilt with an empty clients table, so the insert gives the only row.
        Assert.Equal(New Object() {"Wang"}, data_all.GetDataTable("select name from clients").Rows.Cast(Of DataRow)().Select(Function(r) r(0)).ToArray())
        data_all._data_type = "Oracle"
        ' With the type set to Oracle, ExecuteSql returns False instead of throwing.
        Assert.False(data_all.ExecuteSql("insert into clients values (12, 'Zhao')"))
        Dim sql05 As New clsMssql2005()
        sql05.ip = SqlServerAddress()
        sql05.database = "shop"
        sql05.username = "sa"
        sql05.password = ""
        ' The clsMssql2005 object's own settings pick the database here, not data_all's. Deleting
        ' Wang leaves clients empty.
        Assert.True(sql05.ExecuteSql("delete from clients where code = 11"))
        Assert.Equal(0, sql05.GetDataTable("select * from clients").Rows.Count)
        data_all._data_type = "access"
        data_all._data_base = AccessTests.SourceFile()
        Assert.True(data_all.ExecuteSql("update goods set note = 'red' where id = 1"))
        Assert.Equal("red", data_all.GetDataTable("select note from goods where id = 1").Rows(0)(0))
        ' Called with 1 and 1, the result is the single row with id 2, the second in id order.
        Assert.Equal(New Object() {2L}, data_all.GetDataTable(New DataSet(), "goods", "select id from goods order by id", 1, 1).Rows.Cast(Of DataRow)().Select(Function(r) r(0)).ToArray())
        ' clsAccess.Query takes the file path as its database argument. The update changed a
        ' value, not the count of three.
        Assert.Equal(3, New clsAccess().Query(New DataSet(), "select * from goods", data_all._data_base, "goods").Rows.Count)
    End Sub

End Class
