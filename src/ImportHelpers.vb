Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports Oracle.DataAccess.Client
''' <summary>
''' Module members are shared by the whole program, so these values act as global state for the
''' import tool.
''' </summary>
Module ImportHelpers

    '采集规则内容
    Public nowTable As String   '记录当前正在导入的表.
    ''' <summary>
    ''' dsfile has no initializer, so it holds Nothing until some caller assigns it, and as a module
    ''' field any value set stays visible to every caller for the rest of the run.
    ''' </summary>
    Public dsfile As String
    ''' <summary>
    ''' is_out_cancel starts False, and no method in this module reads or sets it, so any change
    ''' comes from callers and lasts until someone writes it again.
    ''' </summary>
    Public is_out_cancel As Boolean = False
    ''' <summary>
    ''' is_show_Overlapping starts False and, like is_out_cancel, is neither read nor written by the
    ''' methods of this module.
    ''' </summary>
    Public is_show_Overlapping As Boolean = False
    ''' <summary>
    ''' lib.ini is looked for next to the executable, in the folder that Application.StartupPath
    ''' returns.
    ''' </summary>
    Public iniPath As String = Application.StartupPath & "\lib.ini"
    ''' <summary>
    ''' This one DataSet is shared by every caller through the module.
    ''' </summary>
    Public ds_lib As DataSet = New DataSet
    ''' <summary>
    ''' _is_save starts True, and none of this module's methods touch it, so its value is whatever
    ''' the last caller stored.
    ''' </summary>
    Public _is_save As Boolean = True

    '开始的maxlen,等于len

    Public Sub update_maxlen(ByVal ds As DataSet)
        ' Rows are edited in place and no rows or columns are added, so the loop bounds stay valid
        ' for the whole pass. Each field table must already have Len and maxLen columns, as
        ' getAccessInfo and CreateFields give it, because a table without Len makes the row lookup
        ' throw ArgumentException.
        For j = 0 To ds.Tables.Count - 1
            ' VB's And evaluates both comparisons every time, and any table with a third name,
            ' whatever it holds, is processed as a field table.
            If ds.Tables(j).TableName <> "Tables" And ds.Tables(j).TableName <> "DataSet" Then
                ' An empty table gives the range 0 To -1, so the inner loop body does not run and
                ' that table is left as it is.
                For i = 0 To ds.Tables(j).Rows.Count - 1
                    ' DBNull.ToString gives "", so both a null and an empty Len take the branch
                    ' that stores 0.
                    If ds.Tables(j).Rows(i)("Len").ToString <> "" Then
                        ' Len is a String column in tables from getAccessInfo, so storing it into
                        ' the Int16 maxLen column converts the text: Len "100" becomes 100. Text
                        ' that is not a whole number, or a number outside -32768..32767 such as
                        ' "40000", cannot be converted and the assignment throws.
                        ds.Tables(j).Rows(i)("maxLen") = ds.Tables(j).Rows(i)("Len")
                    Else
                        ' Writing 0 here, rather than leaving the value alone, also replaces the
                        ' default 30 that CreateFields gave maxLen, so a field with no Len ends
                        ' with maxLen 0.
                        ds.Tables(j).Rows(i)("maxLen") = 0
                    End If
                Next
            End If
        Next
    End Sub



    '调整字段的顺序
    Public Sub moveRow(ByVal dt As DataTable, ByVal rowFieldName As String, ByVal flag As String)
        ' moveRow finds the row whose Field equals rowFieldName and moves it one place by removing
        ' it and inserting a copy. dt must have a Field column, and when several rows share a name
        ' only the first match is moved.
        Dim rowf As DataRow
        Dim i As Integer
        ' NewRow gives a row with dt's columns that is not yet part of dt, so it can later be
        ' placed at a chosen index with InsertAt.
        rowf = dt.NewRow
        ' The named field must exist. If no row matches, i ends at Rows.Count and RemoveAt is
        ' given that index. For "up" the row must not be the first one, since InsertAt would get
        ' -1.
        For i = 0 To dt.Rows.Count - 1
            ' The row's values are copied into a new row before RemoveAt, because the original row
            ' leaves the table and only the copy is inserted back. For example, with rows A,B,C,
            ' moveRow(dt,"B","up") removes index 1 to give A,C, then inserts at 0 to give B,A,C.
            If dt.Rows(i)("Field") = rowFieldName Then
                ' ItemArray copies every column value in column order, so the copy keeps all of
                ' the field's settings, not only Field.
                rowf.ItemArray = dt.Rows(i).ItemArray
                ' Exit For leaves i at the matching index, which both branches below use as the
                ' position to remove.
                Exit For
            End If
        Next i
        ' The two If blocks are separate, but flag cannot equal both strings, so at most one move
        ' happens per call.
        If flag = "up" Then
            ' Removing first shifts every later row down one place, so i - 1 is the slot directly
            ' above where the row was.
            dt.Rows.RemoveAt(i)
            dt.Rows.InsertAt(rowf, i - 1)
            ' The message box is modal, so each successful move waits for the user to close it
            ' before the call returns, and moving a row several places shows one box per step.
            MsgBox("up ok")
        End If
        ' For "down" on the last row, InsertAt gets an index past the end, so ADO.NET appends the
        ' row and it stays last. Any flag other than "up" or "down" leaves the table unchanged.
        If flag = "down" Then
            ' After RemoveAt, the row that followed the moved one sits at i, so inserting at i + 1
            ' places the copy just below it. With rows A,B,C, moveRow(dt,"B","down") removes index
            ' 1 to give A,C and inserts at 2 to give A,C,B.
            dt.Rows.RemoveAt(i)
            dt.Rows.InsertAt(rowf, i + 1)
            MsgBox("down ok")
        End If
    End Sub

#Region "初始化方法"
    '生成lib.ini的DataSet结构

    Public Sub InitSet(ByVal ds_tmp As DataSet, ByVal dataBaseType As String, ByVal ip As String, ByVal port As String, ByVal username As String, ByVal password As String, ByVal database As String, ByVal mulLanguage As Boolean, ByVal codeType As String)
        ' InitSet builds a one-row table of connection settings and adds it to ds_tmp under the
        ' name DataSet, the exact name that compareFields and update_maxlen skip. ds_tmp must not
        ' already hold a table of that name, since DataTableCollection.Add throws
        ' DuplicateNameException on a repeated name.
        Dim dt As DataTable = New DataTable
        dt.TableName = "DataSet"
        Dim col As DataColumn
        Dim row As DataRow
        ' Every column gets a DefaultValue, but the row built below assigns all eight columns, so
        ' the defaults only fill rows that are added later without values.
        col = New DataColumn   '数据库类型mysql,sqlserver,excel,oracle
        col.ColumnName = "dataType"
        ' Type.GetType with a full type name resolves to System.String here, and the same call
        ' with System.Boolean or System.Int16 sets the other column types in this module.
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "mysql"
        dt.Columns.Add(col)
        col = New DataColumn   'ip
        col.ColumnName = "ip"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "127.0.0.1"
        dt.Columns.Add(col)
        col = New DataColumn   'port
        col.ColumnName = "port"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "3306"
        dt.Columns.Add(col)
        col = New DataColumn   '数据库用户名
        col.ColumnName = "username"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "root"
        dt.Columns.Add(col)
        col = New DataColumn   '数据库密码
        col.ColumnName = "password"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "root"
        dt.Columns.Add(col)
        col = New DataColumn   '数据库名
        col.ColumnName = "database"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "root"
        dt.Columns.Add(col)
        col = New DataColumn   '是否是多语言
        col.ColumnName = "mulLanguage"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "1"
        dt.Columns.Add(col)
        col = New DataColumn   '编码啥的
        col.ColumnName = "codeType"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "php"
        dt.Columns.Add(col)

        '开始初始化row
        row = dt.NewRow
        ' Each argument is stored unchanged, with no check on its content, so an empty ip or port
        ' is kept as empty text rather than replaced by the column default.
        row("dataType") = dataBaseType
        row("ip") = ip
        row("port") = port
        row("username") = username
        row("password") = password
        row("database") = database
        ' mulLanguage is stored as the text "1" or "0", not as a Boolean, to match the string
        ' column.
        If mulLanguage Then
            row("mulLanguage") = "1"
        Else
            row("mulLanguage") = "0"
        End If
        row("codeType") = codeType
        ' The row is added to dt before dt joins ds_tmp, so the table arrives in the set already
        ' holding its one settings row.
        dt.Rows.Add(row)
        ds_tmp.Tables.Add(dt)
    End Sub

    '为表添加字段列

    Public Sub CreateFields(ByVal ds_tmp As DataSet, ByVal tableName As String)
        ' CreateFields adds the per-field setting columns to the table named tableName. The table
        ' must already be in ds_tmp, since Tables(tableName) returns Nothing for an unknown name
        ' and the first Columns.Add then throws. Apart from caption, each column is added without
        ' a check, so a second call on the same table throws DuplicateNameException. compareFields
        ' is the method that adds only what is missing.
        Dim col As DataColumn
        col = New DataColumn   '设置表单的编辑方式
        col.ColumnName = "EditType"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = "textbox"
        ' When a column with a DefaultValue is added to a table that already has rows, those rows
        ' take the default, so every field row from getAccessInfo starts with EditType "textbox"
        ' and with the other defaults below.
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '表单中是否出现
        col.ColumnName = "FormShow"
        ' FormShow is the first Boolean column. Its default True is stored as a Boolean, so
        ' readers get True or False, not the "1" or "0" text that InitSet writes for mulLanguage.
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)
        ' caption is the one column checked first, because field tables built by getAccessInfo
        ' already carry it, filled from the column DESCRIPTION.
        If Not ds_tmp.Tables(tableName).Columns.Contains("caption") Then

            col = New DataColumn   '字段中文名
            col.ColumnName = "caption"
            col.DataType = Type.GetType("System.String")
            col.DefaultValue = ""
            ds_tmp.Tables(tableName).Columns.Add(col)
        End If
        col = New DataColumn   '副中文名 
        ' caption1 and tip are added unconditionally, unlike caption, so they start empty on every
        ' row.
        col.ColumnName = "caption1"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '表单中的tip信息
        col.ColumnName = "tip"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段是否选择多属性
        ' multi, upload, uploadVedio, password, html and htmlEditorMini are all Boolean and start
        ' False, so none of these options is on for a new field.
        col.ColumnName = "multi"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段是否是上传文件
        col.ColumnName = "upload"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '表单是否是上传视频
        col.ColumnName = "uploadVedio"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '表单是否是密码
        ' This password column is a Boolean on each field table. It is separate from the String
        ' password column that InitSet puts in the DataSet table.
        col.ColumnName = "password"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '表单是否是html编辑器
        col.ColumnName = "html"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '表单是否是html编辑器简洁版
        col.ColumnName = "htmlEditorMini"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        ' minLen and maxLen are Int16, so values stored in them must fit -32768..32767. Existing
        ' rows start at 30 and update_maxlen later overwrites maxLen from Len.
        col = New DataColumn   '字段添加的时候最小值 <=30为常用.
        col.ColumnName = "minLen"
        col.DataType = Type.GetType("System.Int16")
        col.DefaultValue = 30
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段添加的时候最大值 
        ' maxLen is the column update_maxlen writes from Len, so the default 30 lasts only until
        ' update_maxlen runs over the table.
        col.ColumnName = "maxLen"
        col.DataType = Type.GetType("System.Int16")
        col.DefaultValue = 30
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段掩码， 掩码的引用名
        col.ColumnName = "Mask"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 重复的  normal
        ' The combox columns form a group of six strings that all start empty. Here tjField is
        ' added before OrderbyField and TitleField, while compareFields adds TitleField first.
        ' Tables built here and tables extended by compareFields can therefore list these columns
        ' in a different order. Lookups by name are unaffected, but lookups by column index are
        ' not.
        col.ColumnName = "comboxValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 db  表名
        col.ColumnName = "comboxTable"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 db  表名的关 联字段
        col.ColumnName = "comboxTableRelationField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn '添加字段是标题字段 'cts
        col.ColumnName = "comboxTabletjField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '排序字段
        col.ColumnName = "comboxTableOrderbyField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn '字段属性 db  表中的哪个字段显示
        col.ColumnName = "comboxTableTitleField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '字段属性 list  value
        ' The six list columns repeat the combox pattern and the same ordering difference from
        ' compareFields: here tj, Orderby, Title, and there Title, tj, Orderby.
        col.ColumnName = "listValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 list  表名
        col.ColumnName = "listTable"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 list  表名的关 联字段
        col.ColumnName = "listTableRelationField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn '添加字段是标题字段 'lts
        col.ColumnName = "listTabletjField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '排序字段
        col.ColumnName = "listTableOrderbyField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn '字段属性 list  表中的哪个字段显示
        col.ColumnName = "listTableTitleField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '字段属性 option  value  -- 会覆盖数据库中的设定.
        ' optionValue stands alone, because unlike combox and list there are no optionTable
        ' columns beside it.
        col.ColumnName = "optionValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 check  value
        ' The check group adds its columns in the same order compareFields does: Value, Table,
        ' RelationField, TitleField, tjField, OrderbyField.
        col.ColumnName = "checkValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 check  表名
        col.ColumnName = "checkTable"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '字段属性 check  表名的关 联字段
        col.ColumnName = "checkTableRelationField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn '字段属性 check  表中的哪个字段显示
        col.ColumnName = "checkTableTitleField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        '字段属性 check  标题字段
        col = New DataColumn
        col.ColumnName = "checkTabletjField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '排序字段
        col.ColumnName = "checkTableOrderbyField"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)

    
        ' js and jsnull start as True, so every field is treated as set for these checks until the
        ' user turns them off.
        col = New DataColumn   '字段是否是必填
        col.ColumnName = "js"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是更改
        col.ColumnName = "jsnull"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是email格式
        ' jsEmail through jsIdCardNo are six Boolean options that all start False, so of the js
        ' columns only js and jsnull are on for a new field.
        col.ColumnName = "jsEmail"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是网址格式
        col.ColumnName = "jsurl"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是省份格式
        col.ColumnName = "jsprovince"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是城市格式
        col.ColumnName = "jscity"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是银行卡号
        col.ColumnName = "jsbank"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否是身份证
        col.ColumnName = "jsIdCardNo"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        ' add, edit and view start as True, so a new field takes part in adding, editing and
        ' viewing by default.
        col = New DataColumn   '添加字段时候是否可以增加
        col.ColumnName = "add"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '添加字段时候的初始值,默认值.
        ' addValue, editValue and viewValue are strings that start empty, one beside each of the
        ' add, edit and view flags.
        col.ColumnName = "addValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '添加时候进行不可以重复的判断
        col.ColumnName = "addCheckExist"
        ' addCheckExist and editCheckExist start False, so no check against repeated values is set
        ' for new fields in either mode.
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '修改字段时候是否可以增加
        col.ColumnName = "edit"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '选项选择的list的value 分号分开的.多选列表的值   来自于该字段的option列表的select
        col.ColumnName = "editValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '修改的时候进行不可以重复的判断
        col.ColumnName = "editCheckExist"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '查看字段时候是否可以增加
        col.ColumnName = "view"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '显示的对象，只能是文本啥的，不可以是select textarea 
        col.ColumnName = "viewValue"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '是否由小到大排序
        ' orderby starts False, and it is a separate Boolean column from create_sort_code, each
        ' set per field row.
        col.ColumnName = "orderby"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)

        ' dataListShow starts as True, so every field appears in the list until it is hidden.
        col = New DataColumn   '寻否在datalist中显示
        col.ColumnName = "dataListShow"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = True
        ds_tmp.Tables(tableName).Columns.Add(col)


        col = New DataColumn   '字段是否被搜索
        ' seekby and ad_seekby start False, so no field is marked for either search until its row
        ' is changed.
        col.ColumnName = "seekby"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '根据高级搜索过的字段啥的.
        col.ColumnName = "ad_seekby"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '是否使用选择框.从其他表中获取数据,
        ' isDialog starts False, and the four dialog_ strings after it start empty, with all five
        ' held per field.
        col.ColumnName = "isDialog"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '获取数据的列表，
        col.ColumnName = "dialog_form"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '获取数据的字段
        col.ColumnName = "dialog_field"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '获取标题的字段
        col.ColumnName = "dialog_title_field"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)
        col = New DataColumn   '获取列表的表名
        col.ColumnName = "dialog_table"
        col.DataType = Type.GetType("System.String")
        col.DefaultValue = ""
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '是否固定该字段的宽度.
        ' dg_left_fix, create_sort_code and is_selected close the set. Like every other column
        ' added here, compareFields adds each of them to a table that lacks it, with the same type
        ' and default.
        col.ColumnName = "dg_left_fix"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '根据排序对数据表进行排序.
        col.ColumnName = "create_sort_code"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)

        col = New DataColumn   '是否选中该字段.适用是不仅画在datalist中，也画在form中
        col.ColumnName = "is_selected"
        col.DataType = Type.GetType("System.Boolean")
        col.DefaultValue = False
        ds_tmp.Tables(tableName).Columns.Add(col)

    End Sub

#End Region
    '对比当前的表结构，以及已经解析过的表定义.如果缺少某些字段，那么需要在原定义中补充新定义.
    Public Sub compareFields(ByVal ds_tmp As DataSet)
        ' compareFields brings every field table in ds_tmp up to the current column set by adding
        ' each missing column with its type and default. Columns already present are left as they
        ' are, even if their type differs, and no column is removed, so running it twice adds
        ' nothing the second time. Apart from Field, Type, Len and Key, the columns, types and
        ' defaults match those CreateFields adds.
        For i = 0 To ds_tmp.Tables.Count - 1
            ' "Tables" and "DataSet" hold the table list and the connection settings, not field
            ' rows, so they are skipped. The same two names are skipped in update_maxlen.
            If ds_tmp.Tables(i).TableName <> "Tables" And ds_tmp.Tables(i).TableName <> "DataSet" Then
                ' Field, Type, Len and Key are the base columns that getAccessInfo creates.
                ' CreateFields never adds them, so this is the one place they are supplied to a
                ' table that lacks them. Each is a String column.
                If Not ds_tmp.Tables(i).Columns.Contains("Field") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "Field"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "textbox" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("Type") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "Type"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "textbox" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("Len") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "Len"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "textbox" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("Key") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "Key"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "textbox" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("EditType") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "EditType"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "textbox" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                ' Existing rows receive each added column's default, as in CreateFields, so a
                ' table that lacked FormShow gains True on every row.
                If Not ds_tmp.Tables(i).Columns.Contains("FormShow") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "FormShow"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("caption") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "caption"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("caption1") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "caption1"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("tip") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "tip"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("multi") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "multi"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("upload") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "upload"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("uploadVedio") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "uploadVedio"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("password") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "password"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("html") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "html"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("htmlEditorMini") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "htmlEditorMini"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                ' minLen and maxLen are added as Int16 with default 30 here too, so update_maxlen
                ' can write into maxLen after this runs.
                If Not ds_tmp.Tables(i).Columns.Contains("minLen") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "minLen"
                    c.DataType = Type.GetType("System.Int16")
                    c.DefaultValue = 30 '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("maxLen") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "maxLen"
                    c.DataType = Type.GetType("System.Int16")
                    c.DefaultValue = 30 '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("Mask") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "Mask"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                '开始combox的　一系列

                If Not ds_tmp.Tables(i).Columns.Contains("comboxValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "comboxValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("comboxTable") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "comboxTable"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("comboxTableRelationField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "comboxTableRelationField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                '添加字段是标题字段 'cts
                If Not ds_tmp.Tables(i).Columns.Contains("comboxTableTitleField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "comboxTableTitleField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("comboxTabletjField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "comboxTabletjField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("comboxTableOrderbyField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "comboxTableOrderbyField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                '开始 list
                If Not ds_tmp.Tables(i).Columns.Contains("listValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "listValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("listTable") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "listTable"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("listTableRelationField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "listTableRelationField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                '添加字段是标题字段 'cts
                If Not ds_tmp.Tables(i).Columns.Contains("listTableTitleField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "listTableTitleField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("listTabletjField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "listTabletjField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("listTableOrderbyField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "listTableOrderbyField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                '开始 option check
                If Not ds_tmp.Tables(i).Columns.Contains("optionValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "optionValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("checkValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "checkValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("checkTable") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "checkTable"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("checkTableRelationField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "checkTableRelationField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                '添加字段是标题字段 'cts
                If Not ds_tmp.Tables(i).Columns.Contains("checkTableTitleField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "checkTableTitleField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("checkTabletjField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "checkTabletjField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("checkTableOrderbyField") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "checkTableOrderbyField"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                ' FormShow, js, jsnull, add, edit, view and dataListShow are the Boolean columns
                ' here that default to True, and every other Boolean this method adds defaults to
                ' False.
                If Not ds_tmp.Tables(i).Columns.Contains("js") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "js"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("jsnull") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jsnull"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("jsEmail") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jsEmail"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("jsurl") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jsurl"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("jsprovince") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jsprovince"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("jscity") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jscity"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("jsbank") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jsbank"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("jsIdCardNo") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "jsIdCardNo"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("add") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "add"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("addValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "addValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("addCheckExist") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "addCheckExist"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("edit") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "edit"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("editValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "editValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("editCheckExist") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "editCheckExist"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("view") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "view"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("viewValue") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "viewValue"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If
                If Not ds_tmp.Tables(i).Columns.Contains("orderby") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "orderby"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("dataListShow") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "dataListShow"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = True '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("seekby") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "seekby"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("ad_seekby") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "ad_seekby"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If


                If Not ds_tmp.Tables(i).Columns.Contains("isDialog") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "isDialog"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("dialog_form") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "dialog_form"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("dialog_field") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "dialog_field"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("dialog_title_field") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "dialog_title_field"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("dialog_table") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "dialog_table"
                    c.DataType = Type.GetType("System.String")
                    c.DefaultValue = "" '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                If Not ds_tmp.Tables(i).Columns.Contains("dg_left_fix") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "dg_left_fix"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If


                If Not ds_tmp.Tables(i).Columns.Contains("create_sort_code") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "create_sort_code"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

                ' is_selected is the last check, matching the last column CreateFields adds.
                If Not ds_tmp.Tables(i).Columns.Contains("is_selected") Then
                    Dim c As DataColumn = New DataColumn
                    c.ColumnName = "is_selected"
                    c.DataType = Type.GetType("System.Boolean")
                    c.DefaultValue = False '有这个字段就添加
                    ds_tmp.Tables(i).Columns.Add(c)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' type "table" returns one row per user table in a single "name" column. type "field" returns
    ''' one row per column of tableName, with Field, Type, Len, Key and caption. Any other value
    ''' returns an empty table with no columns. The result is always named tableName.
    ''' </summary>
    Public Function getAccessInfo(ByVal database As String, ByVal tableName As String, ByVal type As String) As DataTable
        ' A new ClsGetTables is made for each call and given only the connection string, and both
        ' the table list and the column schema below come from it.
        Dim cgTables As ClsGetTables = New ClsGetTables
        ' database is the path of the Access file that the Jet OLE DB 4.0 provider opens. It is
        ' joined into the connection string as given.
        cgTables.CnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
        Dim dt_tmp As DataTable = New DataTable
        Dim dt_ds As DataTable, col As DataColumn, row As DataRow, j As Integer
        ' Both blocks build dt_tmp's columns themselves, so the shape of the result depends only
        ' on type, not on what the schema returns.
        If type = "table" Then
            col = New DataColumn
            col.ColumnName = "name"
            ' Inside this function the parameter named type hides the name Type, because VB names
            ' are not case-sensitive, so System.Type has to be written out in full.
            col.DataType = System.Type.GetType("System.String")
            col.DefaultValue = ""
            dt_tmp.Columns.Add(col)

            '取得  表名
            dt_ds = cgTables.GetUserTables()
            ' Each schema row yields one row holding its TABLE_NAME, so an Access file with no
            ' user tables gives a table with the name column and no rows.
            For j = 0 To dt_ds.Rows.Count - 1
                row = dt_tmp.NewRow
                ' TABLE_NAME is copied as it comes from the schema row, so names keep their case
                ' and spacing.
                row("name") = dt_ds.Rows(j).Item("TABLE_NAME")
                dt_tmp.Rows.Add(row)
            Next
        End If
        ' These five columns are the base that CreateFields and compareFields extend, and caption
        ' is why CreateFields checks for it first.
        If type = "field" Then
            ' dt_ds holds one schema row per column of tableName, and the loop below reads
            ' COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, CHARACTER_OCTET_LENGTH and
            ' DESCRIPTION from each.
            dt_ds = cgTables.GetTableColumns(tableName)
            col = New DataColumn
            col.ColumnName = "Field"
            col.DataType = System.Type.GetType("System.String")
            col.DefaultValue = ""
            dt_tmp.Columns.Add(col)
            col = New DataColumn
            col.ColumnName = "Type"
            col.DataType = System.Type.GetType("System.String")
            col.DefaultValue = ""
            dt_tmp.Columns.Add(col)
            col = New DataColumn
            col.ColumnName = "Len"
            col.DataType = System.Type.GetType("System.String")
            col.DefaultValue = ""
            dt_tmp.Columns.Add(col)
            col = New DataColumn
            col.ColumnName = "Key"
            col.DataType = System.Type.GetType("System.String")
            col.DefaultValue = ""
            dt_tmp.Columns.Add(col)
            col = New DataColumn
            col.ColumnName = "caption"  '默认的中文名 
            col.DataType = System.Type.GetType("System.String")
            col.DefaultValue = ""
            dt_tmp.Columns.Add(col)
            dt_ds.Select("COLUMN_NAME like '%%'", "ORDINAL_POSITION")
            '开始遍历
            For j = 0 To dt_ds.Rows.Count - 1
                row = dt_tmp.NewRow
                ' DESCRIPTION is stored as it comes, so a column with no description leaves
                ' caption DBNull rather than the empty default.
                row("caption") = dt_ds.Rows(j).Item("DESCRIPTION")
                row("Field") = dt_ds.Rows(j).Item("COLUMN_NAME")
                ' CHARACTER_OCTET_LENGTH is the maximum size in bytes, not in characters. For a
                ' two-byte Unicode text column declared char(50), Len becomes 100, and
                ' update_maxlen later copies that 100 into maxLen. Columns that are not text give
                ' DBNull here, so Len reads as "" and update_maxlen turns it into 0.
                row("Len") = dt_ds.Rows(j).Item("CHARACTER_OCTET_LENGTH")
                ' The IsDBNull test is needed because datatypeStr takes an Integer, and converting
                ' DBNull to Integer throws InvalidCastException.
                If Not IsDBNull(dt_ds.Rows(j).Item("CHARACTER_MAXIMUM_LENGTH")) Then
                    ' When CHARACTER_MAXIMUM_LENGTH is null, 0 is passed instead. datatypeStr
                    ' reads 0 for code 130 as "Text" rather than char(n).
                    row("Type") = datatypeStr(dt_ds.Rows(j).Item("DATA_TYPE"), dt_ds.Rows(j).Item("CHARACTER_MAXIMUM_LENGTH"))
                Else
                    row("Type") = datatypeStr(dt_ds.Rows(j).Item("DATA_TYPE"), 0)
                End If

                ' This is checked once per column. With a key made of several columns, each part
                ' is marked PRI, but FindKey, FindKey1 and isHaveKey only use one matching row.
                If cgTables.IsPrimary_Keys(tableName, dt_ds.Rows(j).Item("COLUMN_NAME")) Then
                    ' Key stays "" for columns that are not primary keys. Only the exact text
                    ' "PRI" is found later by FindKey, FindKey1 and isHaveKey.
                    row("Key") = "PRI"
                End If

                ' Rows are added in the order dt_ds returns them.
                dt_tmp.Rows.Add(row)
            Next
        End If
        ' Naming the result tableName lets a caller add it to a DataSet and then reach it through
        ' CreateFields(ds, tableName) or ds.Tables(tableName). For type "table" the same name is
        ' given to the list of tables.
        dt_tmp.TableName = tableName
        Return dt_tmp
    End Function

    '根据access获得的字段类型转换成文字标示好保存
    Public Function datatypeStr(ByVal DATA_TYPE As Integer, ByVal CHARACTER_MAXIMUM_LENGTH As Integer) As String
        Dim result As String

        ' Codes not listed here leave result unset, so the function returns Nothing for them.
        Select Case DATA_TYPE
            ' Only code 130 uses the length: datatypeStr(130, 50) gives "char(50)" and
            ' datatypeStr(130, 0) gives "Text". Every other listed code ignores the length
            ' argument, so datatypeStr(3, 50) gives "integer".
            Case 130 '字符串
                If CHARACTER_MAXIMUM_LENGTH = 0 Then
                    result = "Text"
                Else
                    ' The & operator turns the Integer into its decimal text, so no explicit
                    ' conversion is needed.
                    result = "char(" & CHARACTER_MAXIMUM_LENGTH & ")"
                End If
            ' The strings keep the casing written here, such as Smallint, integer and DECIMAL, so
            ' code that compares Type values must match them exactly. FindKey's *char* test
            ' matches the char(n) form written above.
            Case 17
                result = "tinyint"
            Case 2 '短整型
                result = "Smallint"
            Case 3 '整型
                result = "integer"
            Case 4 '单精度型
                result = "real"
            Case 5 '浮点型
                result = "float"
            Case 6 '货币型
                result = "money"
            Case 7 '时间日期型
                result = "datetime"
            Case 11 '逻辑的1
                result = "bit"
            Case 72 'UNIQUEIDENTIFIER (标示符)
                result = "UNIQUEIDENTIFIER"
            Case 131 '(Decimal（小数）)
                result = "DECIMAL"
            Case 128 '(BINARY（长二进制）)
                result = "BINARY"
        End Select
        Return result
    End Function

    ''' <summary>
    ''' This returns a two-element array: (0) is the key field name and (1) is "1" when the key is a
    ''' string type, otherwise "0". t must have Key, Field and Type columns. The first row whose Key
    ''' is exactly "PRI" is used.
    ''' </summary>
    Public Function FindKey(ByVal t As DataTable) As String()
        ' Key(1) declares an upper bound of 1, which gives the two slots 0 and 1.
        Dim Key(1) As String
        ' A DataView over t is built so that the table itself is neither sorted nor changed.
        Dim dv As DataView
        Dim idx As Integer
        dv = New DataView(t)
        ' The view is sorted on Key because DataView.Find searches the sort column. Without the
        ' sort, Find throws.
        dv.Sort = "Key"
        ' Find returns a position in the sorted view, not in t, so the row is read through
        ' dv.Item(idx). t.Rows(idx) could be a different row, because the sort reorders them.
        idx = dv.Find("PRI")
        If idx <> -1 Then '目前支持一个主键
            ' For rows (id, integer, PRI) and (title, char(50), ""), Key(0) is "id", and since
            ' integer does not contain char, Key(1) is "0".
            Key(0) = dv.Item(idx).Item("Field")
            ' Like uses binary comparison by default, so only a lower-case "char" inside the type
            ' matches. datatypeStr writes "char(n)", which matches; "Text" does not.
            If dv.Item(idx).Item("Type") Like "*char*" Or dv.Item(idx).Item("Type") = "txt" Then
                Key(1) = "1" '是否是字符串
            Else
                Key(1) = "0"
            End If
        Else
            ' With no PRI row, a warning box is shown and the fallback pair ("1", "0") is
            ' returned, so callers always get two elements.
            MessageBox.Show("您没有定义关键字段", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The fallback pair looks like a real result, so a caller that needs to know whether a
            ' key exists cannot tell from the array alone.
            Key(0) = "1" '默认
            Key(1) = "0" '是否为字符串，数字
        End If
        Return Key
    End Function

    ''' <summary>
    ''' Same lookup as FindKey, but it returns only the field name and shows no message. It returns
    ''' "" when no row has Key = "PRI".
    ''' </summary>
    Public Function FindKey1(ByVal t As DataTable) As String
        Dim Key As String = ""
        Dim dv As DataView
        Dim idx As Integer
        ' FindKey1 builds its own view on each call, so the sort applies only to this lookup and t
        ' keeps its row order.
        dv = New DataView(t)
        ' Rows whose Key is DBNull or "" sort apart from "PRI" and are never returned.
        dv.Sort = "Key"
        idx = dv.Find("PRI")
        If idx <> -1 Then '目前支持一个主键
            ' For rows (id, PRI) and (name, ""), the view finds the id row and the function
            ' returns "id".
            Key = dv.Item(idx).Item("Field")
        End If
        Return Key
    End Function

    ''' <summary>
    ''' Same lookup as FindKey, reported as True or False with no message. Use it before FindKey to
    ''' avoid the warning box.
    ''' </summary>
    Public Function isHaveKey(ByVal t As DataTable) As Boolean
        Dim dv As DataView
        Dim idx As Integer
        ' isHaveKey repeats the same view, sort and Find steps as FindKey and FindKey1, so all
        ' three agree on whether t has a PRI row.
        dv = New DataView(t)
        dv.Sort = "Key"
        ' An empty t gives an empty view, so Find returns -1 and the result is False.
        idx = dv.Find("PRI")
        If idx <> -1 Then '目前支持一个主键
            Return True
        Else
            Return False
        End If
    End Function

End Module
