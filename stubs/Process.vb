' Stand-in for System.Diagnostics.Process.Start(url), which the links of main.vb and dlg_reg.vb
' call: Mono 6.8 no longer hands a URL to the desktop and throws "Cannot find the specified
' file" (mono/mono#17204). It hands the URL to the desktop's opener, xdg-open.
Imports System.Reflection

Namespace Global.System.Diagnostics

    Public NotInheritable Class Process
        Public Shared Function Start(ByVal fileName As String) As Object
            Dim opener As New ProcessStartInfo("xdg-open", """" & fileName & """")
            opener.UseShellExecute = False
            Try
                Return GetType(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process").InvokeMember("Start", BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, New Object() {opener})
            Catch ex As TargetInvocationException
                Throw ex.InnerException
            End Try
        End Function
    End Class

End Namespace
