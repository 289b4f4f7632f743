Public Class StartTests

    <Fact>
    Public Sub MainLoadReadsSetIniCountsTheStartAndDefinesTheOutputTable()
        Dim frm As main = StartedMain()
        Assert.True(frm.Visible)
        ' The stored path uses backslashes, so they are swapped for the platform separator before
        ' comparing; otherwise the check fails where the separator is a forward slash.
        Assert.Equal(IO.Path.Combine(Application.StartupPath, "set.ini"), power.iniPath.Replace("\", IO.Path.DirectorySeparatorChar))
        Assert.Equal("20120101", power.Copyright)
        Assert.True(IsNumeric(reg.DeText(reg.ReadregNum(), "YOUR_REG_KEY")))
        Assert.Equal(New String() {"select", "field1", "field1_type", "field2", "fieldValue"},
                     data_all.dt_out.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray())
    End Sub

End Class
