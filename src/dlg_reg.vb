Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Security
Imports System.Security.Cryptography
Imports System.Management
''' <summary>
''' Registration dialog. On load it shows either the registered panel or a machine code built from
''' the processor ID. OK accepts the entered code only if it matches that machine code run through
''' reg.DeText and grouped with dashes.
''' </summary>
Public Class dlg_reg
    ''' <summary>
    ''' Holds the ProcessorId after reg.EnText. It is set only in the Load handler when not yet
    ''' registered.
    ''' </summary>
    Dim Uint32 As String = ""
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            If TextBox2.Text = "" Then
                TextBox2.Focus()
                Exit Sub
            End If
            ' The expected code comes from TextBox1, the machine code shown on load. It goes
            ' through reg.DeText with the same key string that Load passes to reg.EnText.
            Dim ss As String = reg.DeText(TextBox1.Text, "1981423")
            Dim aa() As Char

            aa = ss.ToCharArray
            Dim a1 As String = ""
            ' Appends a dash after every fourth character, so "ABCDEFGH" becomes "ABCD-EFGH-".
            For i As Integer = 1 To aa.Length
                a1 &= aa(i - 1)
                If i Mod 4 = 0 Then
                    a1 &= "-"
                End If

            Next
            If a1 <> "" Then
                ' Removes the last character, the trailing dash when the length is a multiple of
                ' four: "ABCD-EFGH-" becomes "ABCD-EFGH".
                a1 = a1.Substring(0, a1.Length - 1)
            End If


            If TextBox2.Text = a1 Then
                MessageBox.Show("注册成功！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Dim regRoot As RegistryKey
                Dim myReg As RegistryKey
                regRoot = CurrentUser
                ' Creates the subkey under the current user's hive if it is absent, then stores
                ' the accepted code there. power.is_reg then marks the session as registered.
                myReg = regRoot.CreateSubKey("Software\renvezo_data_import", RegistryKeyPermissionCheck.ReadWriteSubTree)
                myReg.SetValue("reg", a1)
                power.is_reg = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show("注册码不正确！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Catch ex As Exception
            ' Any exception in the steps above is reported with the same message as a mismatch.
            MessageBox.Show("注册码不正确！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlg_reg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.Default
        ' Aligns Panel2 with Panel1 so whichever panel is visible sits in the same place.
        Panel2.Left = Panel1.Left
        If power.is_reg = True Then
            Panel1.Visible = False
            Panel2.Visible = True
        Else
            Panel1.Visible = True
            Panel2.Visible = False
            Me.Cursor = Cursors.WaitCursor
            Dim ss As ManagementObjectSearcher = New ManagementObjectSearcher( _
                    "SELECT * FROM Win32_Processor")
            ' If several processors are returned, the last one's ProcessorId is kept.
            For Each objMgmt As ManagementObject In ss.Get
                Uint32 = CStr(objMgmt("ProcessorId"))
            Next
            Uint32 = reg.EnText(Uint32, "1981423")
            TextBox1.Text = Uint32
            Me.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the site in the default browser.
        Process.Start("http://www.datatool-vendor.example/")

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button1 and LinkLabel3 open the same registration page.
        Process.Start("http://www.datatool-vendor.example/product_reg.asp")
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Process.Start("http://www.datatool-vendor.example/product_reg.asp")
    End Sub
End Class
