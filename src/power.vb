Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>
''' Shared program state and helpers used across forms: INI access, downloads, text file reading and
''' writing, and color conversion. Its public fields act as global settings that other code reads
''' and writes directly.
''' </summary>
Public Module power
#Region "需要保存的信息"
    Public site_path As String = "" '站点位置
    ''' <summary>
    ''' Same file that the connection string below opens as its data source, so the two must change
    ''' together.
    ''' </summary>
    Public data_base_file_name As String = Application.StartupPath & "\resouce.gl"
    Public con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\resouce.gl;Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
#End Region

#If Not STUBS Then
    ''' <summary>
    ''' Compiled only when the STUBS symbol is not defined; GetINI and WriteINI depend on these ANSI
    ''' kernel32 entry points.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
#End If
    Public use_time As Integer
    Public is_reg As Boolean = False
    Public init_ok As Boolean = False '初始化ok
    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        Dim lpRe As String
        ' LSet on the uninitialized string yields a buffer of 256 spaces for the API to fill, so
        ' at most 255 characters plus the terminating null fit.
        lpRe = LSet(lpRe, 256)
        GetPrivateProfileString(Section, AppName, lpDefault, lpRe, Len(lpRe), FileName)
        ' The API writes the value followed by a null character, so the result is everything
        ' before the first Chr(0); a buffer beginning "abc" and a null returns "abc".
        GetINI = Left(lpRe, InStr(lpRe, Chr(0), CompareMethod.Binary) - 1)
    End Function
    Public Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As Long
        ' Returns the kernel32 result, nonzero on success; the lpDefault argument is the value
        ' actually written.
        WriteINI = WritePrivateProfileString(Section, AppName, lpDefault, FileName)
    End Function
    Public iniPath As String = ""
    Public Copyright As String = ""
    Public Sub GetPowerINI() '读取ini文件
        Copyright = GetINI("SYSTEM", "copyright", "", iniPath)
    End Sub

    ' 下载带进度条的文件
    Public Sub DownFile(ByVal URL As String, ByVal Filename As String, ByVal Prog As ProgressBar)
        ' Blocks until the response arrives; a failed request throws before the output file is
        ' created.
        Dim myrq As HttpWebRequest = HttpWebRequest.Create(URL)
        Dim myrp As HttpWebResponse = myrq.GetResponse
        Dim totalBytes As Long = myrp.ContentLength
        ' A response without a length (chunked) gives -1: the bar then stays as it is.
        If totalBytes >= 0 Then Prog.Maximum = totalBytes
        Dim st As Stream = myrp.GetResponseStream
        Dim so As Stream = New FileStream(Filename, FileMode.Create)
        Dim totalDownloadedByte As Long = 0
        ' VB array bounds are inclusive, so each read takes up to 1025 bytes.
        Dim by As Byte() = New Byte(1024) {}
        Dim osize As Integer = st.Read(by, 0, by.Length)
        While (osize > 0)
            totalDownloadedByte = osize + totalDownloadedByte
            ' DoEvents lets the form repaint and handle input between chunks, since the progress
            ' bar is updated directly on the calling thread.
            Application.DoEvents()
            so.Write(by, 0, osize)
            ' Value climbs toward Maximum, which holds the content length, so 5000 of 10000 bytes
            ' shows the bar half full.
            If totalBytes >= 0 Then Prog.Value = totalDownloadedByte
            osize = st.Read(by, 0, by.Length)
        End While
        ' Closing the file stream flushes the last chunk to disk.
        so.Close()
        st.Close()
    End Sub

    ' 下载不带进度条的文件
    Public Sub DownFile(ByVal URL As String, ByVal Filename As String)
        ' Same copy loop as the overload above but with no progress reporting; the target file is
        ' created or overwritten.
        Dim myrq As HttpWebRequest = HttpWebRequest.Create(URL)
        Dim myrp As HttpWebResponse = myrq.GetResponse
        Dim st As Stream = myrp.GetResponseStream
        Dim so As Stream = New FileStream(Filename, FileMode.Create)
        Dim by As Byte() = New Byte(1024) {}
        Dim osize As Integer = st.Read(by, 0, by.Length)
        While (osize > 0)
            Application.DoEvents()
            so.Write(by, 0, osize)
            osize = st.Read(by, 0, by.Length)
        End While
        so.Close()
        st.Close()
    End Sub

    '颜色处理
    Public Function ToHexColor(ByVal color As Color) As String
        ' Builds an HTML style #rrggbb string in lowercase hex, ignoring alpha; each channel is
        ' padded to two digits, so RGB(255, 10, 0) gives ff, 0a and 00, i.e. "#ff0a00".
        Dim colorR, colorG, colorB, color1 As String
        colorR = Convert.ToString(color.R, 16)
        If colorR = "0" Then colorR = "00"
        If colorR.Length = 1 Then colorR = "0" & colorR
        colorG = Convert.ToString(color.G, 16)
        If colorG = "0" Then colorG = "00"
        If colorG.Length = 1 Then colorG = "0" & colorG
        colorB = Convert.ToString(color.B, 16)
        If colorB = "0" Then colorB = "00"
        If colorB.Length = 1 Then colorB = "0" & colorB
        color1 = "#" & colorR & colorG & colorB
        Return color1
    End Function

    ''' <summary>
    ''' Returns the file's whole text, or the failure message for an empty path, a missing file or
    ''' any read error, so the result is either the content or that message.
    ''' </summary>
    Public Function ReadTextFile(ByVal path As String)
        If path = "" Then
            Return "操作失败！"
        Else
            Try
                If File.Exists(path) Then
                Else
                    Return "操作失败！"
                End If
                Dim Fs As New FileStream(path, FileMode.Open)
                Dim Sr As New StreamReader(Fs)
                Dim out_string As String = Sr.ReadToEnd.ToString
                Sr.Close()
                Fs.Close()
                Return out_string
            Catch ex As Exception
                Return "操作失败！"
            End Try
        End If
    End Function

    Public out_css_in As String = "1"
    '创建文件
    Public Sub CreateTextFile(ByVal out_file_name As String)
        ' Creates an empty file or truncates an existing one, choosing UTF-8 with a byte order
        ' mark when out_file_encode is "utf8" and GB2312 for any other value.
        Dim objWriter As StreamWriter
        If power.out_file_encode = "utf8" Then
            Dim code As UTF8Encoding = New UTF8Encoding(True)
            objWriter = New StreamWriter(out_file_name, False, code)
        Else
            objWriter = New StreamWriter(out_file_name, False, System.Text.Encoding.GetEncoding("gb2312"))
        End If
        objWriter.Close()
        objWriter = Nothing
    End Sub


    Public operation_flag As String = ""
    Public css As String = ""

    ''' <summary>
    ''' opi 1 appends msg plus a line break; any other value, 2 included, replaces the file
    ''' contents. Returns a completion or failure message rather than throwing.
    ''' </summary>
    Public Function writeText(ByVal path As String, ByVal opi As Integer, ByVal msg As String)
        Dim mode As FileMode
        If path = "" Then
            Return "操作失败！"
        Else
            Select Case opi
                Case 1
                    mode = FileMode.Append
                Case 2
                    mode = FileMode.Create     '重新创建一个文件.
                Case Else
                    mode = FileMode.Create
            End Select
            Try
                If File.Exists(path) Then
                Else
                    writeText = "操作失败！"
                End If
                Dim fs As New FileStream(path, mode)
                ' The writer uses its default UTF-8 encoding here, not the out_file_encode setting
                ' used by CreateTextFile.
                Dim sw As New StreamWriter(fs)
                sw.WriteLine(msg)
                sw.Close()
                fs.Close()
                Return "操作完成！"
            Catch ex As Exception
                Return "操作失败！"
            End Try
        End If
    End Function

#Region "身份验证"
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Long, ByVal lpBuffer As String) As Long
#End Region
#Region "需要保存的信息-页面生成"
    ''' <summary>
    ''' Page-generation settings kept as module globals, so any form can read or change them and
    ''' values persist until the process ends.
    ''' </summary>
    Public flag_select As String = ""
    Public flag_select_all As Boolean = False
    Public flag_select_id As String = ""
    Public select_shift As Boolean = False
    Public is_set_show As Boolean = True
    Public ds As New DataSet
    Public dt As New DataTable
    Public dt_help_line As New DataTable
    Public sql As String = ""
    Public _color_cut As String
    Public _color_help_line As String
    Public _color_area_select As String
    Public _color_cut_selected As String
    Public _color_cut_normal As String
    Public old_x As Integer
    Public old_y As Integer
    Public pic_file As String
    Public percent As Decimal = 1
    Public newImage As Image '处理图片
    Public is_select_color As Boolean = False
    Public is_picture_refresh As Boolean = False '是否刷新图片
    Public out_format As String = "jpg" '输出格式
    Public out_file_format As String = ".html" '文件格式
    Public out_file_encode As String = ""
    Public div_name As String = ""
    Public fb As New FolderBrowserDialog '文件夹浏览
    Public txt_fontcolor As String = "#000000"
    Public txt_bgcolor As String = "#ffffff"
    Public css_file As String = ""
    Public css_link_create As String
    Public css_link_normal As String
    Public css_link_visited As String
    Public css_link_hover As String
    Public css_link_active As String
    Public css_text_decoration As String
    Public css_links As String
    Public css_body As String = "#ffffff"
    Public css_body_create As String = ""
    Public css_name_model As String = "id"
    Public background_image As String = ""
    Public background_repeat As String = ""
    Public background_position As String = ""
    Public _x As Integer
    Public _y As Integer
    Public show_news As String
    Public open_new As String
    Public div_content As String = ""
    Public level1 As Boolean = True
    Public level2 As Boolean = True
    Public level3 As Boolean = True
    Public level4 As Boolean = True
    Public level5 As Boolean = True
    Public level6 As Boolean = True
    Public level7 As Boolean = True
    Public level8 As Boolean = True
    Public level9 As Boolean = True
   
    ''' <summary>
    ''' Value type: ps is one module-wide instance, so assigning ps to a local copies it and changes
    ''' to that copy do not reach ps.
    ''' </summary>
    Structure PicSize
        ''' <summary>
        ''' 方向
        ''' </summary>
        ''' <remarks></remarks>
        Public direct As String
        ''' <summary>
        ''' 当前层的id
        ''' </summary>
        ''' <remarks></remarks>
        Public id As String
    End Structure
    Public ps As PicSize
#End Region

    ''' <summary>
    ''' The parameter is untyped, so the R, G and B reads are late-bound; returns the inverted
    ''' opaque color, e.g. (255, 10, 0) becomes (0, 245, 255).
    ''' </summary>
    Public Function convert_color(ByVal color) As Color
        Return color.FromArgb(255 - color.R, 255 - color.G, 255 - color.B)
    End Function

End Module
