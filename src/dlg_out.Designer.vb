<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlg_out
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlg_out))
        Me.连接 = New System.Windows.Forms.Button
        Me.database = New System.Windows.Forms.ComboBox
        Me.password = New System.Windows.Forms.TextBox
        Me.username = New System.Windows.Forms.TextBox
        Me.port = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ip = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.sql2005 = New System.Windows.Forms.RadioButton
        Me.access = New System.Windows.Forms.RadioButton
        Me.mysql = New System.Windows.Forms.RadioButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Button3 = New System.Windows.Forms.Button
        Me.tv_data = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.column_select = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.column_old_field = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.column_field_type = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.column_new_field = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.column_update = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '连接
        '
        Me.连接.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.连接.AutoSize = True
        Me.连接.Image = CType(resources.GetObject("连接.Image"), System.Drawing.Image)
        Me.连接.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.连接.Location = New System.Drawing.Point(362, 108)
        Me.连接.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.连接.Name = "连接"
        Me.连接.Size = New System.Drawing.Size(72, 27)
        Me.连接.TabIndex = 80
        Me.连接.Text = " 连接"
        '
        'database
        '
        Me.database.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.database.Location = New System.Drawing.Point(116, 109)
        Me.database.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.database.Name = "database"
        Me.database.Size = New System.Drawing.Size(238, 25)
        Me.database.TabIndex = 79
        '
        'password
        '
        Me.password.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.password.Location = New System.Drawing.Point(567, 78)
        Me.password.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.password.Name = "password"
        Me.password.Size = New System.Drawing.Size(69, 23)
        Me.password.TabIndex = 78
        '
        'username
        '
        Me.username.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.username.Location = New System.Drawing.Point(440, 78)
        Me.username.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.username.Name = "username"
        Me.username.Size = New System.Drawing.Size(70, 23)
        Me.username.TabIndex = 77
        Me.username.Text = "root"
        '
        'port
        '
        Me.port.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.port.Location = New System.Drawing.Point(298, 78)
        Me.port.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.port.Name = "port"
        Me.port.Size = New System.Drawing.Size(55, 23)
        Me.port.TabIndex = 76
        Me.port.Text = "3306"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(527, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 17)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "密码："
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(257, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 17)
        Me.Label4.TabIndex = 72
        Me.Label4.Text = "端口："
        '
        'ip
        '
        Me.ip.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ip.Location = New System.Drawing.Point(116, 78)
        Me.ip.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.ip.Name = "ip"
        Me.ip.Size = New System.Drawing.Size(109, 23)
        Me.ip.TabIndex = 70
        Me.ip.Text = "127.0.0.1"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(61, 113)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 17)
        Me.Label6.TabIndex = 75
        Me.Label6.Text = "数据库："
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(387, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 17)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = "用户名："
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(61, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 17)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "主  机："
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox2.Controls.Add(Me.sql2005)
        Me.GroupBox2.Controls.Add(Me.access)
        Me.GroupBox2.Controls.Add(Me.mysql)
        Me.GroupBox2.Location = New System.Drawing.Point(57, 22)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.GroupBox2.Size = New System.Drawing.Size(582, 49)
        Me.GroupBox2.TabIndex = 69
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "数据库类型"
        '
        'sql2005
        '
        Me.sql2005.AutoSize = True
        Me.sql2005.Location = New System.Drawing.Point(125, 19)
        Me.sql2005.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.sql2005.Name = "sql2005"
        Me.sql2005.Size = New System.Drawing.Size(60, 21)
        Me.sql2005.TabIndex = 38
        Me.sql2005.Text = "mssql"
        '
        'access
        '
        Me.access.AutoSize = True
        Me.access.Location = New System.Drawing.Point(223, 19)
        Me.access.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.access.Name = "access"
        Me.access.Size = New System.Drawing.Size(65, 21)
        Me.access.TabIndex = 36
        Me.access.Text = "Access"
        '
        'mysql
        '
        Me.mysql.AutoSize = True
        Me.mysql.Enabled = False
        Me.mysql.Location = New System.Drawing.Point(19, 19)
        Me.mysql.Margin = New System.Windows.Forms.Padding(3, 9, 3, 9)
        Me.mysql.Name = "mysql"
        Me.mysql.Size = New System.Drawing.Size(68, 21)
        Me.mysql.TabIndex = 22
        Me.mysql.Text = "MYSQL"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(26, 13)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(705, 504)
        Me.TabControl1.TabIndex = 81
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.tv_data)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.连接)
        Me.TabPage1.Controls.Add(Me.database)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.password)
        Me.TabPage1.Controls.Add(Me.username)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.port)
        Me.TabPage1.Controls.Add(Me.ip)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Size = New System.Drawing.Size(697, 474)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "目标数据库"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.Location = New System.Drawing.Point(311, 428)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 84
        Me.Button3.Text = "下一步"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'tv_data
        '
        Me.tv_data.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tv_data.Location = New System.Drawing.Point(116, 140)
        Me.tv_data.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tv_data.Name = "tv_data"
        Me.tv_data.Size = New System.Drawing.Size(520, 280)
        Me.tv_data.TabIndex = 83
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(61, 140)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 17)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "数据表："
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Size = New System.Drawing.Size(697, 474)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "字段对应"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.column_select, Me.column_old_field, Me.column_field_type, Me.column_new_field, Me.column_update})
        Me.DataGridView1.Location = New System.Drawing.Point(6, 7)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(685, 423)
        Me.DataGridView1.TabIndex = 83
        '
        'column_select
        '
        Me.column_select.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.column_select.DataPropertyName = "select"
        Me.column_select.HeaderText = "选择"
        Me.column_select.Name = "column_select"
        Me.column_select.Width = 38
        '
        'column_old_field
        '
        Me.column_old_field.DataPropertyName = "field1"
        Me.column_old_field.HeaderText = "原字段"
        Me.column_old_field.Name = "column_old_field"
        Me.column_old_field.ReadOnly = True
        Me.column_old_field.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.column_old_field.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.column_old_field.Width = 200
        '
        'column_field_type
        '
        Me.column_field_type.DataPropertyName = "field1_type"
        Me.column_field_type.HeaderText = "字段类型"
        Me.column_field_type.Name = "column_field_type"
        Me.column_field_type.ReadOnly = True
        '
        'column_new_field
        '
        Me.column_new_field.DataPropertyName = "field2"
        Me.column_new_field.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.column_new_field.DisplayStyleForCurrentCellOnly = True
        Me.column_new_field.HeaderText = "目标字段"
        Me.column_new_field.Items.AddRange(New Object() {"22", "454", "465", "46"})
        Me.column_new_field.Name = "column_new_field"
        Me.column_new_field.Width = 200
        '
        'column_update
        '
        Me.column_update.DataPropertyName = "fieldValue"
        Me.column_update.HeaderText = "更新内容"
        Me.column_update.Name = "column_update"
        Me.column_update.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.column_update.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.column_update.Width = 200
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button1.Location = New System.Drawing.Point(327, 437)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 29)
        Me.Button1.TabIndex = 82
        Me.Button1.Text = "开始导出"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(656, 525)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 29)
        Me.Button2.TabIndex = 83
        Me.Button2.Text = "关闭"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.Filter = "Access|*.mdb"
        '
        'dlg_out
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(756, 560)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "dlg_out"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "导出设置"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents 连接 As System.Windows.Forms.Button
    Friend WithEvents database As System.Windows.Forms.ComboBox
    Friend WithEvents password As System.Windows.Forms.TextBox
    Friend WithEvents username As System.Windows.Forms.TextBox
    Friend WithEvents port As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ip As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents sql2005 As System.Windows.Forms.RadioButton
    Friend WithEvents access As System.Windows.Forms.RadioButton
    Friend WithEvents mysql As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tv_data As System.Windows.Forms.TreeView
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents column_select As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents column_old_field As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents column_field_type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents column_new_field As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents column_update As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
