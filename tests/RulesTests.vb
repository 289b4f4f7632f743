' The rules that browsing and exporting rest on.
Public Class RulesTests

    <Fact>
    Public Sub GetAccessInfoListsTablesAndTypesTheFieldsWithTheKeyOnlyOnTheKeyColumn()
        Dim path As String = AccessTests.SourceFile()
        ' With "Tables" and mode table, the result lists the table names in name order (clients
        ' before goods), not in the order they were created.
        Assert.Equal(New String() {"clients", "goods"}, ImportHelpers.getAccessInfo(path, "Tables", "table").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("name"))).ToArray())
        Dim fields As DataTable = ImportHelpers.getAccessInfo(path, "goods", "field")
        Assert.Equal("goods", fields.TableName)
        ' Each row reads Field|Type|Len|Key. char(50) gets Len 100, twice its size. The text
        ' column becomes Text with Len 0, the other types leave Len empty, and only id has PRI.
        Assert.Equal(New String() {"id|integer||PRI", "title|char(50)|100|", "price|real||", "made|datetime||", "note|Text|0|"},
                     fields.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r("Field"), r("Type"), r("Len"), r("Key"))).ToArray())
        ' Any mode other than table or field gives a table with no columns.
        Assert.Equal(0, ImportHelpers.getAccessInfo(path, "goods", "other").Columns.Count)
    End Sub

    <Fact>
    Public Sub DatatypeStrNamesTheOleDbTypeCodes()
        ' Code 130 names Text when the size is 0 and char(size) otherwise. An unknown code such as
        ' 999 gives Nothing.
        Assert.Equal("Text", ImportHelpers.datatypeStr(130, 0))
        Assert.Equal("char(20)", ImportHelpers.datatypeStr(130, 20))
        Assert.Equal("Smallint", ImportHelpers.datatypeStr(2, 0))
        Assert.Equal("money", ImportHelpers.datatypeStr(6, 0))
        Assert.Null(ImportHelpers.datatypeStr(999, 0))
    End Sub

    ''' <summary>
    ''' The stored order 4, 1, 5, 2, 3 is unsorted, so any sorting shows in the results.
    ''' </summary>
    Private Shared Function Numbers() As DataTable
        Dim t As New DataTable("numbers")
        t.Columns.Add("n", GetType(Integer))
        For Each n As Integer In {4, 1, 5, 2, 3}
            t.Rows.Add(n)
        Next
        Return t
    End Function

    <Fact>
    Public Sub GetDataTableFromDataTableFiltersSortsAndCutsAfterSorting()
        Dim t As DataTable = Numbers()
        Dim picked As DataTable = data_all.GetDataTableFromDataTable(t, "n > 1", "n desc")
        Assert.Equal(New Object() {5, 4, 3, 2}, picked.Rows.Cast(Of DataRow)().Select(Function(r) r("n")).ToArray())
        ' The source keeps all five rows, because the filtered result is a separate table.
        Assert.Equal(5, t.Rows.Count)
        ' With a count, sorting comes before the cut: ascending then two gives 1, 2, not the first
        ' two stored rows 4, 1.
        Assert.Equal(New Object() {1, 2}, data_all.GetDataTableFromDataTable(2, t, "", "n asc").Rows.Cast(Of DataRow)().Select(Function(r) r("n")).ToArray())
        Dim none As DataTable = data_all.GetDataTableFromDataTable(0, t, "", "")
        Assert.Equal(0, none.Rows.Count)
        ' A count of zero gives no rows but still carries the n column.
        Assert.Equal(1, none.Columns.Count)
    End Sub

    ''' <summary>
    ''' Builds the Field, Type and Key shape that FindKey, FindKey1 and isHaveKey read, one row per
    ''' array.
    ''' </summary>
    Private Shared Function Fields(ByVal ParamArray rows As String()()) As DataTable
        Dim t As New DataTable()
        t.Columns.Add("Field")
        t.Columns.Add("Type")
        t.Columns.Add("Key")
        For Each r As String() In rows
            t.Rows.Add(r)
        Next
        Return t
    End Function

    <Fact>
    Public Sub KeysAreFoundOnlyOnThePriRow()
        Dim numberKey As DataTable = Fields({"title", "char(50)", ""}, {"id", "integer", "PRI"})
        ' FindKey gives the PRI row's name plus "0" for an integer key. Line-by-line, the nchar(8)
        ' key below gives "1" instead.
        Assert.Equal(New String() {"id", "0"}, ImportHelpers.FindKey(numberKey))
        Assert.Equal(New String() {"code", "1"}, ImportHelpers.FindKey(Fields({"code", "nchar(8)", "PRI"})))
        Assert.Equal("id", ImportHelpers.FindKey1(numberKey))
        Assert.True(ImportHelpers.isHaveKey(numberKey))
        ' Nothing as a row value is stored as DBNull, which counts as no key: FindKey1 gives empty
        ' text and isHaveKey False.
        Dim noKey As DataTable = Fields({"title", "char(50)", ""}, {"id", "integer", Nothing})
        Assert.Equal("", ImportHelpers.FindKey1(noKey))
        Assert.False(ImportHelpers.isHaveKey(noKey))
    End Sub

    <Fact>
    Public Sub UpdateMaxlenCopiesLenAndCompareFieldsAddsWhatIsMissing()
        Dim acc As New clsAccess()
        acc.database = AccessTests.SourceFile()
        Dim ds As New DataSet()
        ' createDataset fills ds with the Tables and DataSet tables and one field table per source
        ' table, goods among them.
        acc.createDataset(ds)
        ' A field table with only a Field column, to see which columns compareFields adds and with
        ' what defaults.
        Dim old As New DataTable("old")
        old.Columns.Add("Field")
        old.Rows.Add("a")
        ds.Tables.Add(old)
        ImportHelpers.compareFields(ds)
        ' The added columns are Type, EditType, is_selected, maxLen and add, with the defaults
        ' textbox, textbox, False, 30 (a Short) and True.
        Assert.Equal(New Object() {"a", "textbox", "textbox", False, 30S, True},
                     {old.Rows(0)("Field"), old.Rows(0)("Type"), old.Rows(0)("EditType"), old.Rows(0)("is_selected"), old.Rows(0)("maxLen"), old.Rows(0)("add")})
        ' Tables and DataSet are not field tables, so they get no field columns.
        Assert.False(ds.Tables("Tables").Columns.Contains("Field"))
        Assert.False(ds.Tables("DataSet").Columns.Contains("Field"))
        old.Rows(0)("Len") = ""
        ImportHelpers.update_maxlen(ds)
        ' maxLen is copied from Len: 0 for id, whose Len is empty, 100 for title's char(50), and 0
        ' for old, whose Len was set to empty text.
        Assert.Equal(New Object() {0S, 100S, 0S}, {ds.Tables("goods").Rows(0)("maxLen"), ds.Tables("goods").Rows(1)("maxLen"), old.Rows(0)("maxLen")})
        ' The DataSet table also records the back end as access.
        Assert.Equal("access", ds.Tables("DataSet").Rows(0)("dataType"))
    End Sub

    <Fact>
    Public Sub FilterHtmlTurnsSingleQuotesIntoDoubleQuotes()
        ' Every single quote becomes a double quote, both inside a word and around x.
        Assert.Equal("it""s ""x""", data_all.filterHtml("it's 'x'"))
        Assert.Equal("", data_all.filterHtml(""))
    End Sub

    ' Each back end's createDataset on a database it cannot read shows the error and leaves no
    ' "Tables" to build a tree on.
    <Fact>
    Public Sub CreateDatasetOfADatabaseThatCannotBeReadShowsTheErrorAndLeavesNoTables()
        Dim accessDb As New clsAccess()
        accessDb.database = IO.Path.Combine(Folder("not_database"), "notes.mdb")
        ' The file exists but holds plain text, so opening it as a database fails.
        IO.File.WriteAllText(accessDb.database, "not a database")
        Dim sql2005Db As New clsMssql2005()
        Dim mssqlDb As New clsMssql()
        ' server is typed Object, so these sets are late bound. Both SQL Server classes point at
        ' the running server but at a database, missing, that it does not hold.
        For Each server As Object In {sql2005Db, mssqlDb}
            server.ip = SqlServerAddress()
            server.database = "missing"
            server.username = "sa"
        Next
        ' The MySQL server is looked for at the given port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
        listener.Start()
        Dim accepted As Threading.Tasks.Task(Of Net.Sockets.TcpClient) = listener.AcceptTcpClientAsync()
        ' The connection is closed as soon as it is accepted, so the MySQL client gets in and then
        ' loses the link.
        accepted.ContinueWith(Sub(t) t.Result.Close())
        Dim mysqlDb As New clsMysql()
        mysqlDb.ip = "127.0.0.1"
        mysqlDb.port = CStr(CType(listener.LocalEndpoint, Net.IPEndPoint).Port)
        mysqlDb.database = "shop"
        Try
            ' A clsOracle with no settings at all is expected to fail the same way.
            For Each back As Object In {accessDb, sql2005Db, mssqlDb, mysqlDb, New clsOracle()}
                Dim ds As New DataSet()
                ' Each back end shows exactly one message box and adds no Tables table.
                Assert.Single(ClosingMessageBoxes(Sub() back.createDataset(ds)))
                Assert.Null(ds.Tables("Tables"))
            Next
            ' The accept completed, so the MySQL back end reached the listener before failing.
            Assert.Equal(Threading.Tasks.TaskStatus.RanToCompletion, accepted.Status)
        Finally
            listener.Stop()
        End Try
    End Sub

End Class
