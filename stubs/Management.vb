' Stand-in for System.Management's Win32_Processor query (reg.vb, dlg_reg.vb): Mono's
' ManagementObjectSearcher.Get is not implemented. The one object it finds answers
' "ProcessorId" with an id of this machine, read from /etc/machine-id.
Imports System.IO

Namespace Global.System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly queryString As String

        Public Sub New(ByVal queryString As String)
            Me.queryString = queryString
        End Sub

        Public Function [Get]() As List(Of ManagementObject)
            Dim found As New List(Of ManagementObject)
            If queryString.IndexOf("Win32_Processor", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim id As String = File.ReadAllText("/etc/machine-id").Trim()
                found.Add(New ManagementObject("ProcessorId", id.Substring(0, 16).ToUpperInvariant()))
            End If
            Return found
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal name As String, ByVal value As Object)
            properties(name) = value
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
