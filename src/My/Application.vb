Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.网站数据导入工具.main
        End Sub
    End Class
End Namespace
