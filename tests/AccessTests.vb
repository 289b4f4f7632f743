''' <summary>
''' Exercises the Access back end by driving the forms the way a user would. A database file is
''' built from SQL statements and picked into the database box, then connected with 连接_Click, and a
''' table node is selected in the tree. The main window comes from StartedMain and is shared by
''' every test, so each test reconnects and reselects its table. Results are read from the shared
''' tables in data_all: dtdata holds the rows shown and dt_out the export field map. For exports,
''' the target file itself is queried.
''' </summary>
Public Class AccessTests

    ''' <summary>
    ''' Each call empties the folder and rebuilds shop.mdb, so every caller (RulesTests and
    ''' SqlServerTests too) gets three goods rows and one clients row. goods.id is the only primary
    ''' key, which the tree and the field lists mark.
    ''' </summary>
    Public Shared Function SourceFile() As String
        Return NewDatabase(IO.Path.Combine(Folder("access_source"), "shop.mdb"),
            "create table goods (id integer primary key, title char(50), price real, made datetime, note text)",
            "insert into goods values (1, 'pen', 1.5, '2012-03-04 00:00:00', 'blue')",
            "insert into goods values (2, 'ink', 7.25, '2012-05-06 00:00:00', 'black')",
            "insert into goods values (3, 'pad', 3, '2012-07-08 00:00:00', 'it''s')",
            "create table clients (code integer, name varchar(20))",
            "insert into clients values (10, 'Li')")
    End Function

    ''' <summary>
    ''' The window is shared by every test, so its controls keep what earlier tests left in them
    ''' unless connecting resets them. Ticking access and picking the file before 连接_Click points
    ''' the tree at this path.
    ''' </summary>
    Private Shared Function ConnectedMain(ByVal path As String) As main
        Dim frm As main = StartedMain()
        frm.access.Checked = True
        PickFile(frm.database, path)
        Handler(frm, "连接_Click")
        Return frm
    End Function

    ' The export dialog, connected to an Access target file, with the target table picked in its
    ' tree.
    Private Shared Function ExportDialog(ByVal target As String, ByVal table As String) As dlg_out
        Dim dlg As New dlg_out()
        ' Show raises the form's Load event, so whatever the dialog sets up there is in place
        ' before its controls are set.
        dlg.Show()
        dlg.access.Checked = True
        PickFile(dlg.database, target)
        Handler(dlg, "连接_Click")
        ' Selecting the target table loads its columns as the choices for a target field, and
        ' every field2 value set later must be one of them.
        dlg.tv_data.SelectedNode = FindNode(dlg.tv_data, table)
        Return dlg
    End Function

    <Fact>
    Public Sub ConnectShowsEveryTableWithItsFields()
        Dim frm As main = ConnectedMain(SourceFile())
        ' clients comes before goods even though goods was created first. Fields keep their column
        ' order, and * marks nodes with image index 3, which only id gets.
        Assert.Equal(New String() {"clients:code,name", "goods:id*,title,price,made,note"}, TreeTables(frm.tv_data).ToArray())
    End Sub

    <Fact>
    Public Sub ClickingATableShowsItsRowsAndAConditionFiltersThem()
        ' 查询 before any table is chosen does nothing.
        StartedMain().tv_data.Nodes.Clear()
        ' Nothing is asserted here: the click only has to return without an exception while the
        ' tree is empty.
        Handler(StartedMain(), "Button2_Click")
        Dim frm As main = ConnectedMain(SourceFile())
        ' Setting SelectedNode raises the tree's selection event, which records the table in
        ' nowTable and loads its rows into dtdata, the grid's data source.
        frm.tv_data.SelectedNode = FindNode(frm.tv_data, "goods")
        Assert.Equal("goods", ImportHelpers.nowTable)
        Assert.Equal(3, data_all.dtdata.Rows.Count)
        Assert.Same(data_all.dtdata, frm.DataGridView1.DataSource)
        frm.tj.Text = "price > 2"
        Handler(frm, "Button2_Click")
        ' Only ids 2 (7.25) and 3 (3) pass price > 2, and id 1 at 1.5 drops out. Ids come back as
        ' Long.
        Assert.Equal(New Object() {2L, 3L}, data_all.dtdata.Rows.Cast(Of DataRow)().Select(Function(r) r("id")).ToArray())
    End Sub

    <Fact>
    Public Sub ExportCopiesEveryRowMappedWithTheFixedValue()
        Dim source As String = SourceFile()
        Dim target As String = NewDatabase(IO.Path.Combine(Folder("access_target"), "site.mdb"),
            "create table products (pid integer primary key, name text, cost real, memo text, made datetime)")
        Dim frm As main = ConnectedMain(source)
        frm.tv_data.SelectedNode = FindNode(frm.tv_data, "goods")
        Using dlg As dlg_out = ExportDialog(target, "products")
            ' Every dt_out row is then given a target through map, so map must name every source
            ' field or the lookup throws.
            Handler(dlg, "Button3_Click")
            Dim map As New Dictionary(Of String, String) From {{"id", "pid"}, {"title", "name"}, {"price", "cost"}, {"note", "memo"}, {"made", "made"}}
            For Each r As DataRow In data_all.dt_out.Rows
                r("field2") = map(r("field1"))
            Next
            ' A fixedValue on note replaces the source value in every row, which is why the
            ' expected memo is "imported" for all three.
            data_all.dt_out.Select("field1 = 'note'")(0)("fieldValue") = "imported"
            Dim boxes As List(Of String) = ClosingMessageBoxes(Sub() Handler(dlg, "Button1_Click"))
            ' Exactly one message box, captioned 提示, opens and is closed during the export.
            Assert.Equal(New String() {"提示"}, boxes.ToArray())
        End Using
        ' made reads back as 03/04/2012 00:00:00 because Rows formats with the invariant culture.
        Assert.Equal(New String() {"1|pen|1.5|imported|03/04/2012 00:00:00", "2|ink|7.25|imported|05/06/2012 00:00:00", "3|pad|3|imported|07/08/2012 00:00:00"},
                     Rows(target, "select pid, name, cost, memo, made from products order by pid").ToArray())
    End Sub

    <Fact>
    Public Sub ExportLeavesOutUnmappedFieldsWritesNullsAndReportsAFailedInsert()
        Dim source As String = NewDatabase(IO.Path.Combine(Folder("access_nulls"), "notes.mdb"),
            "create table notes (id integer primary key, title char(20), body text)",
            "insert into notes values (1, 'a', null)",
            "insert into notes values (2, 'b', 'x')")
        Dim target As String = NewDatabase(IO.Path.Combine(Folder("access_nulls_target"), "site.mdb"),
            "create table posts (pid integer primary key, content text)")
        Dim frm As main = ConnectedMain(source)
        frm.tv_data.SelectedNode = FindNode(frm.tv_data, "notes")
        Using dlg As dlg_out = ExportDialog(target, "posts")
            ' title stays selected, as every field starts, with no target field
            data_all.dt_out.Select("field1 = 'id'")(0)("field2") = "pid"
            ' title keeps no field2, so only id and body are sent.
            data_all.dt_out.Select("field1 = 'body'")(0)("field2") = "content"
            Assert.Equal(New String() {"提示"}, ClosingMessageBoxes(Sub() Handler(dlg, "Button1_Click")).ToArray())
            ' Row 1's null body arrives as a real NULL, not empty text. title is left out even
            ' though it stays selected, because it has no target.
            Assert.Equal(New String() {"1|NULL", "2|x"}, Rows(target, "select pid, content from posts order by pid").ToArray())
            ' The second run names a heading column that posts does not have, and pids 1 and 2
            ' already exist. The run still ends with a single 提示 box.
            data_all.dt_out.Select("field1 = 'title'")(0)("field2") = "heading"
            Assert.Equal(New String() {"提示"}, ClosingMessageBoxes(Sub() Handler(dlg, "Button1_Click")).ToArray())
        End Using
        ' Still two rows: the failed second run added nothing.
        Assert.Equal(2, Rows(target, "select * from posts").Count)
    End Sub

End Class
