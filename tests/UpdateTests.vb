Imports System.Net
Imports System.Reflection
Imports System.Threading

' The update check, update.exe's reading and writing of set.ini, the trial count and the
' registration codes.
Public Class UpdateTests

    ''' <summary>
    ''' One generator shared by every call, so the listeners opened within a single test, which all
    ''' stay open, get their own random ports.
    ''' </summary>
    Private Shared ReadOnly ports As New Random()

    ' Serves body once at http://127.0.0.1:<port>/, with its length or without (an HTTP/1.0 answer
    ' that ends where the connection closes), and returns that address. The listener is left to
    ' the end of the run: Mono's HttpListener stopped at once can garble the answer it just sent.
    Private Shared Function ServeOnce(ByVal body As Byte(), Optional ByVal withoutLength As Boolean = False) As String
        ' Next excludes its upper bound, so ports fall in 20000 to 39999; if the port is already
        ' taken, Start throws and the test fails.
        Dim port As Integer = ports.Next(20000, 40000)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        ' The answer is sent from a pool thread because GetContext blocks until a request arrives,
        ' and ServeOnce must first return the address so the caller can make that request.
        ThreadPool.QueueUserWorkItem(Sub()
                                         Dim context As HttpListenerContext = listener.GetContext()
                                         ' HTTP/1.0 without keep-alive means the client learns
                                         ' where the body ends only when the connection closes;
                                         ' otherwise Content-Length gives the size before the body
                                         ' arrives.
                                         If withoutLength Then
                                             context.Response.ProtocolVersion = HttpVersion.Version10
                                             context.Response.KeepAlive = False
                                         Else
                                             context.Response.ContentLength64 = body.Length
                                         End If
                                         context.Response.OutputStream.Write(body, 0, body.Length)
                                         ' Only the response is closed; the listener keeps
                                         ' running.
                                         context.Response.Close()
                                     End Sub)
        Return "http://127.0.0.1:" & port & "/"
    End Function

    <Fact>
    Public Sub DownFileSavesTheWholeFileAndMovesTheProgressBar()
        Dim body As Byte() = Text.Encoding.UTF8.GetBytes("<UPDATE><copyright>20200101</copyright>" & New String("x"c, 5000) & "</UPDATE>")
        Dim file As String = IO.Path.Combine(Folder("download"), "copyright.xml")
        ' Without a progress bar, only the saved bytes are checked.
        power.DownFile(ServeOnce(body) & "copyright.xml", file)
        Assert.Equal(body, IO.File.ReadAllBytes(file))
        Dim bar As New ProgressBar()
        power.DownFile(ServeOnce(body) & "copyright.xml", file, bar)
        ' After a download with a known length, the bar's Value and Maximum both end at the byte
        ' count.
        Assert.Equal(body.Length, bar.Value)
        Assert.Equal(body.Length, bar.Maximum)
        ' The file is deleted so the next download must write it again, not leave the earlier copy
        ' in place.
        IO.File.Delete(file)
        power.DownFile(ServeOnce(body, True) & "copyright.xml", file, New ProgressBar())
        Assert.Equal(body, IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub AStartOffersTheUpdateWhenTheServersCopyrightIsAHigherNumber()
        ' The application's own set.ini is rewritten for this test and restored in Finally.
        Dim ini As String = IO.Path.Combine(Application.StartupPath, "set.ini")
        Dim setIni As String = IO.File.ReadAllText(ini)
        Dim outputTable As DataTable = data_all.dt_out
        Try
            IO.File.WriteAllText(ini, "[SYSTEM]" & vbLf & "copyright=9" & vbLf & "[UPDATE]" & vbLf & "url=" & ServeOnce(Text.Encoding.UTF8.GetBytes("<UPDATE><copyright>10</copyright></UPDATE>")) & vbLf)
            ' main_Load defines the output table anew
            data_all.dt_out = New DataTable()
            Using frm As New main()
                ' Exactly one message box, with this caption, is expected while the form loads.
                Assert.Equal(New String() {"提示"}, ClosingMessageBoxes(Sub() frm.Show()).ToArray())
            End Using
        Finally
            IO.File.WriteAllText(ini, setIni)
            data_all.dt_out = outputTable
            ' Reloads the program's settings from the restored set.ini.
            power.GetPowerINI()
        End Try
    End Sub

    <Fact>
    Public Sub GetIniAndWriteIniReadAndWriteTheIniFile()
        Dim ini As String = IO.Path.Combine(Folder("ini"), "set.ini")
        ' Spaces around "=", a blank line between sections and LF line endings are all part of the
        ' input.
        IO.File.WriteAllText(ini, "[SYSTEM]" & vbLf & "copyright = 20120101" & vbLf & vbLf & "[UPDATE]" & vbLf & "url=http://127.0.0.1:8080/" & vbLf)
        ' The spaces around "=" are not part of the value read.
        Assert.Equal("20120101", power.GetINI("SYSTEM", "copyright", "", ini))
        ' The default comes back both for a missing key and for a missing section.
        Assert.Equal("none", power.GetINI("SYSTEM", "missing", "none", ini))
        Assert.Equal("none", power.GetINI("OTHER", "copyright", "none", ini))
        ' These calls overwrite a key, add a key to an existing section and add a new section.
        power.WriteINI("SYSTEM", "copyright", "20130101", ini)
        power.WriteINI("SYSTEM", "name", "tool", ini)
        power.WriteINI("NEW", "key", "value", ini)
        ' The UPDATE section is still intact after the writes.
        Assert.Equal(New String() {"20130101", "tool", "value", "http://127.0.0.1:8080/"},
                     {power.GetINI("SYSTEM", "copyright", "", ini), power.GetINI("SYSTEM", "name", "", ini), power.GetINI("NEW", "key", "", ini), power.GetINI("UPDATE", "url", "", ini)})
    End Sub

    <Fact>
    Public Sub TheUpdaterReadsAndRewritesTheCopyrightOfSetIni()
        Dim ini As String = IO.Path.Combine(Folder("updater"), "set.ini")
        ' The updater works on a copy, and the url asserted below comes from the application's
        ' set.ini.
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "set.ini"), ini)
        ' A late-bound object: the type is created by name from update.exe, and GetINI and
        ' WriteINI are resolved at run time.
        Dim updater As Object = Assembly.LoadFrom(IO.Path.Combine(Application.StartupPath, "update.exe")).CreateInstance("网站数据导入工具.systemupdate")
        Assert.Equal("http://127.0.0.1:8080/", updater.GetINI("UPDATE", "url", "", ini))
        updater.WriteINI("SYSTEM", "copyright", "20200101", ini)
        Assert.Equal("20200101", updater.GetINI("SYSTEM", "copyright", "", ini))
        ' The program's own reader sees what the updater wrote.
        Assert.Equal("20200101", power.GetINI("SYSTEM", "copyright", "", ini))
    End Sub

    <Fact>
    Public Sub CheckRegCountsTheStartsFromZero()
        Dim key As String = "Software\renvezo_data_import"
        ' The stored value is read before the key is deleted, so it can be put back afterwards.
        Dim before As String = reg.ReadregNum()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key, False)
        Try
            Using frm As New Form()
                ' With no key, the first call stores 0, and each later call adds one, so after
                ' call n the decoded count is n.
                For start As Integer = 0 To 9
                    reg.check_reg(frm)
                    Assert.Equal(CStr(start), reg.DeText(reg.ReadregNum(), "YOUR_REG_KEY"))
                    Assert.False(power.is_reg)
                Next
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key, False)
            ' If no value existed before, the key stays deleted.
            If before <> "" Then Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key).SetValue("belvonex", before)
        End Try
    End Sub

    <Fact>
    Public Sub MachineCodesRoundTripLowerCased()
        Dim code As String = reg.EnText("BFEBFBFF000906EA", "1981423")
        Assert.Matches("^[0-9A-F]+$", code)
        ' A different key gives a different code.
        Assert.NotEqual(code, reg.EnText("BFEBFBFF000906EA", "YOUR_REG_KEY"))
        ' Decoding returns the input lower-cased.
        Assert.Equal("bfebfbff000906ea", reg.DeText(code, "1981423"))
    End Sub

End Class
