Imports System
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Web.Security
Imports System.Security.Cryptography
Imports System.Management

Module reg
    ''' <summary>
    ''' Decides whether the program is registered and otherwise counts calls: an encrypted counter
    ''' in the current user's registry key is incremented on each call until it reaches 10, after
    ''' which the registration dialog is shown. A stored code matching this machine's processor ID
    ''' sets is_reg at either stage.
    ''' </summary>
    Public Sub check_reg(ByVal frm As Form)
        Dim myProcessor As ManagementObjectSearcher
        frm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        myProcessor = New ManagementObjectSearcher("SELECT * FROM Win32_Processor")
        Dim cpu As String = "" '获取CPU号
        ' With several processors, cpu keeps the ProcessorId of the last one returned.
        For Each mo As ManagementObject In myProcessor.Get
            cpu = mo("ProcessorId")
        Next
        Dim card As String = ReadregNum() '获取网卡号
        Dim reg As String = Readreg() 'cpu
        If Not reg Is Nothing Then

            If reg <> "" Then
                ' The stored code matches when removing its dashes gives the lowercase processor
                ' ID; ID "ABCD1234" matches "abcd-1234" but not "ABCD-1234".
                If cpu.ToLower = (reg.Replace("-", "")) Then
                    is_reg = True
                End If
            End If
        End If
        If Not is_reg Then
            ' A missing counter value reads as Nothing, which VB compares equal to an empty
            ' string, so it takes the same path as a missing key and starts the counter at 0.
            If card <> "" Then
                card = DeText(card, "YOUR_REG_KEY")
                use_time = CInt(card)
                ' Counter values 0 to 9 are incremented and stored again; a stored 3 is rewritten
                ' as the encryption of 4.
                If System.Convert.ToInt16(card) >= 10 Then
                    Dim reg1 As String = Readreg()
                    ' The key exists here, since the counter was read from it, so Nothing means no
                    ' reg value has been stored.
                    If reg1 Is Nothing Then
                        Dim dlg_reg1 As New dlg_reg
                        If dlg_reg1.ShowDialog() <> Windows.Forms.DialogResult.OK Then

                        End If
                    ElseIf cpu.ToLower <> reg1.Replace("-", "") Then
                        Dim dlg_reg1 As New dlg_reg
                        If dlg_reg1.ShowDialog() <> Windows.Forms.DialogResult.OK Then

                        End If
                    Else
                        is_reg = True
                    End If
                Else
                    Dim key As RegistryKey = Registry.CurrentUser
                    Dim ms_key As RegistryKey = key.OpenSubKey("Software\renvezo_data_import", True)
                    If Not ms_key Is Nothing Then
                        ms_key.SetValue("belvonex", EnText(CStr(System.Convert.ToInt16(card) + 1), "YOUR_REG_KEY"))
                    End If
                End If
            Else
                Dim key As RegistryKey = Registry.CurrentUser
                ' CreateSubKey creates the key or opens it if it already exists.
                Dim ms_key As RegistryKey = key.CreateSubKey("Software\renvezo_data_import", RegistryKeyPermissionCheck.ReadWriteSubTree)
                ms_key.SetValue("belvonex", EnText("0", "YOUR_REG_KEY"))
            End If
        End If
        frm.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns an empty string when the key is absent and Nothing when the key exists without a reg
    ''' value; check_reg tests both cases.
    ''' </summary>
    Public Function Readreg() As String
        Dim key As RegistryKey = Registry.CurrentUser
        Dim ms_key As RegistryKey = key.OpenSubKey("Software\renvezo_data_import", True)
        If Not ms_key Is Nothing Then
            Return ms_key.GetValue("reg")
        Else
            Return ""
        End If
    End Function
    Public Function ReadregNum() As String
        Dim key As RegistryKey = Registry.CurrentUser
        Dim ms_key As RegistryKey = key.OpenSubKey("Software\renvezo_data_import", True)
        If Not ms_key Is Nothing Then
            Return ms_key.GetValue("belvonex")
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Lowercases the text, encrypts it with DES and returns uppercase hex, two characters per
    ''' byte; key and IV are both the ASCII bytes of the first 8 hex characters of sKey's MD5 hash,
    ''' the 8 bytes DES needs. With the default PKCS7 padding, "0" becomes one 8-byte block, i.e. 16
    ''' hex characters.
    ''' </summary>
    Public Function EnText(ByVal Text As String, ByVal sKey As String) As String
        Dim code As Byte
        Text = Text.ToLower '转小写
        Dim des As New DESCryptoServiceProvider()
        Dim inputByteArray() As Byte
        inputByteArray = Encoding.Default.GetBytes(Text)
        des.Key = ASCIIEncoding.ASCII.GetBytes(Left(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(sKey, "md5"), 8))
        des.IV = ASCIIEncoding.ASCII.GetBytes(Left(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(sKey, "md5"), 8))
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New CryptoStream(ms, des.CreateEncryptor(), CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Dim ret As New System.Text.StringBuilder()
        For Each code In ms.ToArray()
            ret.AppendFormat("{0:X2}", code)
        Next
        Return ret.ToString()
    End Function
    Public Function DeText(ByVal Text As String, ByVal sKey As String) As String
        Dim des As New DESCryptoServiceProvider()
        ' Upper bound of the byte array, since each byte takes two hex digits; a 16-character
        ' input gives bound 7, i.e. 8 bytes.
        Dim length As Integer = CInt((Text.Length / 2) - 1)
        Dim inputByteArray(length) As Byte
        Dim x, i As Integer
        For x = 0 To length
            i = Convert.ToInt32(Text.Substring(x * 2, 2), 16)
            inputByteArray(x) = CType(i, Byte)
        Next
        des.Key = ASCIIEncoding.ASCII.GetBytes(Left(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(sKey, "md5"), 8))
        des.IV = ASCIIEncoding.ASCII.GetBytes(Left(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(sKey, "md5"), 8))
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New CryptoStream(ms, des.CreateDecryptor(), CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        ' Decodes with Encoding.Default, matching how EnText encoded its input.
        Return System.Text.Encoding.Default.GetString(ms.ToArray())
    End Function
End Module
