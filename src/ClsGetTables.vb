Imports System.Data.OleDb

''' <summary>
''' Each method opens its own connection from CnStr, so CnStr must be set before any call.
''' </summary>
Public Class ClsGetTables
    ''' <summary>
    ''' Connection string passed unchanged to a new OleDbConnection in every method. Each call reads
    ''' it at that moment, so changing it between calls points later calls at another data source.
    ''' </summary>
    Public CnStr As String 'Provider=Microsoft.Jet.OLEDB.4.0;Data Source=Northwind.mdb
#Region "返回一个DataTable,包含当前数据库的用户表和系统表"
    ''' <summary>
    ''' Every Get method here follows the same pattern: open a fresh connection, fill a DataTable
    ''' from one schema rowset, close it, and return the table. The table is already filled, so it
    ''' stays usable after the connection closes.
    ''' </summary>
    Public Function GetAllTables() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        ' The restrictions are catalog, schema, table name and table type. Nothing leaves a
        ' restriction unfiltered, so every row of the Tables rowset comes back.
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回当前数据库的系统表"
    ''' <summary>
    ''' Uses the same Tables rowset as GetAllTables, filtered by TABLE_TYPE. If no row has this
    ''' type, the result is an empty table that still has the rowset's columns.
    ''' </summary>
    Public Function GetSystemTables() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        ' The table type restriction must match the TABLE_TYPE text exactly. "SYSTEM TABLE",
        ' "TABLE", "SYSTEM VIEW" and "VIEW" select the categories used by these methods.
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "SYSTEM TABLE"})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回当前数据库的用户表"
    Public Function GetUserTables() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回当前数据库的系统视图"
    Public Function GetSystemViews() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "SYSTEM VIEW"})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回当前数据库的用户视图"
    Public Function GetUserViews() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "VIEW"})
        cn.Close()
        Return Info
    End Function
#End Region

#Region "返回当前数据库的所有存储过程"
    ''' <summary>
    ''' Returns every row of the Procedures rowset. Its columns come from that rowset, so they
    ''' differ from those of the Tables-based methods above.
    ''' </summary>
    Public Function GetStoredProcedures() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Procedures, New Object() {Nothing, Nothing, Nothing, Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回当前OleDb数据提供程序支持的所有数据类型"
    ''' <summary>
    ''' The rows describe the data types of the provider named in CnStr, not the columns of any
    ''' table.
    ''' </summary>
    Public Function GetDataTypes() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        ' A single Nothing in the array applies no restriction.
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Provider_Types, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回指定表的所有列"
    ''' <summary>
    ''' Returns one row per column, sorted by ORDINAL_POSITION so that columns come back in their
    ''' declared order rather than in the rowset's own order.
    ''' </summary>
    Public Function GetTableColumns(ByVal My_Tablename As String) As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        ' A blank name becomes Nothing, which drops the table filter and returns the columns of
        ' every table.
        If My_Tablename.Trim = "" Then My_Tablename = Nothing
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, My_Tablename, Nothing})
        '重新排序
        Dim vinfo As DataTable = Info.Clone
        vinfo.Rows.Clear()
        ' The filter "1=1" keeps every row. Example: rows with ORDINAL_POSITION 3, 1, 2 come out
        ' as 1, 2, 3. When all tables are returned, the sort uses position alone, so the first
        ' column of every table comes before any second column.
        Dim vvRow() As DataRow = Info.Select("1=1", "ORDINAL_POSITION asc")
        For Each r As DataRow In vvRow
            ' ImportRow copies the row and its values into vinfo, because a DataRow cannot belong
            ' to two tables at once.
            vinfo.ImportRow(r)
        Next
        cn.Close()
        Return vinfo
    End Function

#End Region
#Region "所有存在的数据设备"
    Public Function GetDbname() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        ' Catalogs rowset, unfiltered: one row for each catalog the provider reports.
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Catalogs, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回所有列的权限"
    Public Function GetColumn_Privileges() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Column_Privileges, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回数据库的所有索引"
    Public Function GetIndexes() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回所有主键"
    Public Function GetPrimary_Keys() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
    '是否主键
    Public Function IsPrimary_Keys(ByVal tableName As String, ByVal fieldName As String) As Boolean
        Dim cn As New OleDbConnection(CnStr)
        Dim re As Boolean = False
        cn.Open()
        ' Loads the primary key rows for the whole database and scans them in memory, since the
        ' restriction array filters nothing.
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing})
        For Each r As DataRow In Info.Rows
            ' The table name and the column name must both match on the same row. The first match
            ' ends the loop, and if nothing matches the result stays False.
            If r("TABLE_NAME") = tableName And r("COLUMN_NAME") = fieldName Then
                re = True
                Exit For
            End If
        Next
        cn.Close()
        Return re
    End Function
#End Region
#Region "返回所有存储过程参数的信息"
    ''' <summary>
    ''' Unfiltered Procedure_Parameters rowset, with one row per parameter across all procedures.
    ''' </summary>
    Public Function GetProcedure_Parameters() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Procedure_Parameters, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回架构行集，类似信息模式中的SCHEMATA类"
    Public Function GetSchemata() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Schemata, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回统计信息"
    ''' <summary>
    ''' Statistics, Table_Statistics and Tables_Info are rowsets that a provider may not support.
    ''' When it does not, GetOleDbSchemaTable raises an exception instead of returning an empty
    ''' table.
    ''' </summary>
    Public Function GetStatistics() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Statistics, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region
#Region "返回只包含统计信息的表"
    Public Function GetTable_Statistics() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Table_Statistics, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region

#Region "可以不执行页检索而检索表信息"
    ''' <summary>
    ''' Uses the same one-element restriction array as the methods above, so every row of the
    ''' Tables_Info rowset comes back unfiltered.
    ''' </summary>
    Public Function GetTables_Info() As DataTable
        Dim cn As New OleDbConnection(CnStr)
        cn.Open()
        Dim Info As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables_Info, New Object() {Nothing})
        cn.Close()
        Return Info
    End Function
#End Region

End Class
