Imports System.Reflection
Imports Mono.Data.Sqlite

' Test data and the few hooks the tests need into the forms.
Module TestHelpers

    ' A database file (an SQLite file, what the stand-ins read as an Access file or a SQL Server
    ' database) made from the given statements.
    Public Function NewDatabase(ByVal path As String, ByVal ParamArray statements As String()) As String
        If File.Exists(path) Then File.Delete(path)
        Using conn As New SqliteConnection("Data Source=" & path & ";Version=3")
            conn.Open()
            For Each sql As String In statements
                Using cmd As New SqliteCommand(sql, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return path
    End Function

    Public Function Rows(ByVal path As String, ByVal sql As String) As List(Of String)
        Dim result As New List(Of String)
        Using conn As New SqliteConnection("Data Source=" & path & ";Version=3")
            conn.Open()
            Using cmd As New SqliteCommand(sql, conn), reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim cells As New List(Of String)
                    For i As Integer = 0 To reader.FieldCount - 1
                        cells.Add(If(reader.IsDBNull(i), "NULL", Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture)))
                    Next
                    result.Add(String.Join("|", cells))
                End While
            End Using
        End Using
        Return result
    End Function

    Private started As main

    ' The program's main window, started once as the program starts it (main_Load runs once). An
    ' update offer from a server that happens to answer at set.ini's url is declined.
    Public Function StartedMain() As main
        If started Is Nothing Then
            started = New main()
            ClosingMessageBoxes(Sub() started.Show())
            Application.DoEvents()
        End If
        Return started
    End Function

    Private sqlServer As TdsServer
    Public ReadOnly SqlServerFolder As String = Folder("mssql")

    ' The SQL Server stand-in over SqlServerFolder, started once; its address for the forms' 主机.
    Public Function SqlServerAddress() As String
        If sqlServer Is Nothing Then
            sqlServer = New TdsServer(SqlServerFolder, 0)
            sqlServer.Start()
        End If
        Return "127.0.0.1," & sqlServer.Port
    End Function

    Public Function Folder(ByVal name As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "data_import_tests", name)
        If Directory.Exists(path) Then Directory.Delete(path, True)
        Directory.CreateDirectory(path)
        Return path
    End Function

    ' Calls a form's event handler as a click would.
    Public Function Handler(ByVal target As Object, ByVal name As String, Optional ByVal e As EventArgs = Nothing) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Function

    ' What the file dialog of a database box leaves: a one-row list holding the chosen file.
    Public Sub PickFile(ByVal database As ComboBox, ByVal path As String)
        Dim files As New DataTable()
        files.Columns.Add("name", GetType(String))
        files.Rows.Add(path)
        database.DataSource = files
        database.DisplayMember = "name"
        database.ValueMember = "name"
    End Sub

    Public Function TreeTables(ByVal tree As TreeView) As List(Of String)
        Dim result As New List(Of String)
        For Each table As TreeNode In tree.Nodes(0).Nodes(0).Nodes
            result.Add(table.Text & ":" & String.Join(",", table.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & If(n.ImageIndex = 3, "*", ""))))
        Next
        Return result
    End Function

    Public Function FindNode(ByVal tree As TreeView, ByVal text As String) As TreeNode
        Return tree.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = text)
    End Function

    ' Runs action and closes each message box it opens (the program's own 导出完成！ and the
    ' like), as a user pressing OK would. The captions of the closed boxes are returned.
    Public Function ClosingMessageBoxes(ByVal action As Action) As List(Of String)
        Dim closed As New List(Of String)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal Then
                                           closed.Add(f.Text)
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return closed
    End Function

End Module
