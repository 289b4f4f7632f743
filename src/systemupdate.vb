Imports System.IO
Imports System.Xml

Public Class systemupdate

    '定义为文档
    Public doc As New XmlDocument()
    Public rootnode As XmlElement
    '文件路径
    Public strPathConfig As String = Application.StartupPath + "\copyright.xml"
    
    '定义为结点
    Dim m_node As XmlNode
    Dim m_node1 As XmlNode

    Dim m_nodelist As XmlNodeList


#If Not STUBS Then
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
       Alias "GetPrivateProfileStringA" _
       (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) _
        As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32" _
        Alias "WritePrivateProfileStringA" _
        (ByVal lpApplicationName As String, _
         ByVal lpKeyName As String, _
         ByVal lpString As String, _
         ByVal lpFileName As String) _
         As Integer
#End If

    ''' <summary>
    ''' Reads one key from an INI file through the ANSI Win32 call, passing a pre-sized string that
    ''' the API fills in place and then cutting the result at the first null character.
    ''' </summary>
    Function GetINI(ByVal Section As String, _
           ByVal AppName As String, _
           ByVal lpDefault As String, _
           ByVal FileName As String) _
           As String
        Dim sTemp As String
        ' LSet pads the still-empty string to 256 spaces, which gives the API a 256-character
        ' buffer whose length is passed as nSize.
        sTemp = LSet(sTemp, 256)
        Call GetPrivateProfileString(Section, _
                                AppName, _
                                 lpDefault, _
                                 sTemp, _
                                 Len(sTemp), _
                                 FileName)
        GetINI = Strings.Left(sTemp, InStr(sTemp, Chr(0)) - 1)

    End Function

    ''' <summary>
    ''' The lpDefault argument is the value actually written under Section/AppName; the Win32 result
    ''' is nonzero on success and zero on failure.
    ''' </summary>
    Function WriteINI(ByVal Section As String, _
                  ByVal AppName As String, _
                  ByVal lpDefault As String, _
                  ByVal FileName As String) _
                  As Long

        WriteINI = WritePrivateProfileString(Section, _
                                             AppName, _
                                             lpDefault, _
                                                    FileName)

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            Dim INIurl As String = GetINI("UPDATE", "url", "", iniPath)
            ProgressBar1.Value = 0
            Call DownFile(INIurl & "copyright.xml", strPathConfig, ProgressBar2)
            ProgressBar1.Value = 0
            doc.Load(strPathConfig)
            m_node = doc.SelectSingleNode("/UPDATE/copyright")
            ' Val reads only the leading number, so "12" against "13.5" compares 12 < 13.5 and
            ' starts an update, while text with no leading number counts as 0.
            If Val(Copyright.Trim) < Val(m_node.InnerText.Trim) Then

                m_nodelist = doc.SelectNodes("/UPDATE/filelist/file")
                ProgressBar1.Minimum = 0
                ' With the maximum equal to the file count, the bar fills only after the last
                ' download; an empty list gives a maximum of 0.
                ProgressBar1.Maximum = m_nodelist.Count
                Dim i As Int32 = 0
                For Each m_node1 In m_nodelist
                    ProgressBar2.Value = 0
                    ' The download URL is the base URL followed directly by the listed name, so
                    ' the INI url needs its trailing slash.
                    DownFile(INIurl & m_node1.InnerText.Trim, GetUpdateTargetPath(m_node1.InnerText.Trim), ProgressBar2)
                    i += 1
                    ProgressBar1.Value = i
                Next

                ' The new number is saved only after every file has downloaded; any exception
                ' jumps to Catch first, leaving the stored number unchanged so a later run
                ' retries.
                Copyright = m_node.InnerText.Trim
                WriteINI("SYSTEM", "copyright", Copyright, iniPath)
                MessageBox.Show("更新完毕!系统将自动结束,请重新登录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Shell(Application.StartupPath + "\网站数据导入工具.exe", AppWinStyle.NormalFocus)
                Application.Exit()
            Else
                MessageBox.Show("不需要更新！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        Catch
            MsgBox(Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves a listed name against the startup folder and rejects results outside it: with
    ''' C:\App, "lib\a.dll" gives C:\App\lib\a.dll, while "..\b.dll" resolves to C:\b.dll and
    ''' throws.
    ''' </summary>
    Private Function GetUpdateTargetPath(ByVal fileName As String) As String
        ' The trailing separator stops a sibling such as C:\AppX from passing the prefix test for
        ' C:\App.
        Dim basePath As String = Path.GetFullPath(Application.StartupPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim target As String = Path.GetFullPath(Application.StartupPath + "\" & fileName)
        If Not target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidDataException("更新文件路径无效：" & fileName)
        End If
        Return target
    End Function

    ''' <summary>
    ''' Sets iniPath when the form loads, before Button1_Click reads it.
    ''' </summary>
    Private Sub systemupdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iniPath = Application.StartupPath + "\set.ini"
        GetPowerINI()
    End Sub
End Class
