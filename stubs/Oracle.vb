' Stand-in for Oracle.DataAccess.Client (clsOracle.vb, data_all.vb): no registry serves that
' package and there is no Oracle server here, and no screen selects Oracle. Every fill fails as
' a failed connection would.
Namespace Global.Oracle.DataAccess.Client

    Public Class OracleConnection
        Public ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class OracleCommand
        Public CommandText As String
        Public Connection As OracleConnection

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub
    End Class

    Public Class OracleDataAdapter
        Public SelectCommand As OracleCommand

        Public Sub New(ByVal selectCommand As OracleCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal connection As OracleConnection)
            Me.New(New OracleCommand(selectCommandText, connection))
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Throw New NotSupportedException("No Oracle server is available: " & SelectCommand.Connection.ConnectionString)
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Fill(New DataTable(srcTable))
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal startRecord As Integer, ByVal maxRecords As Integer, ByVal srcTable As String) As Integer
            Return Fill(New DataTable(srcTable))
        End Function
    End Class

End Namespace
