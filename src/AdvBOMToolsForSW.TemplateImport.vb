Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal. Nothing becomes an empty string, and any
    ''' other value goes through ToString with each ' doubled, so A'B becomes A''B. Callers add the
    ''' surrounding quotes themselves.
    ''' </summary>
    Private Function QuoteSqlValue(ByVal value As Object) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.ToString().Replace("'", "''")
    End Function

    ''' <summary>
    ''' Imports the Excel template named in TextExcel. A chain of gates checks settings,
    ''' registration, edition limits and the user's confirmation, and each gate ends the handler on
    ''' failure. ReadExcel then loads the template, the required columns are checked, and missing
    ''' tables and columns are created. Finally the template's existing rows are replaced in
    ''' SK_BOM_List, SK_BOM_Option and SK_BOM_TableList.
    ''' </summary>
    Private Sub UpdateBOMtoSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateBOMtoSQL.Click

        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
            Exit Sub
        End If
        ' Without registration the message goes into G_SksInfo and the message form shows it
        ' modally. The edition limits below use the same pattern.
        If G_RegOK = False Then
            G_SksInfo = "未注册版不支持模板导入！请您先进行注册。"
            Dim frm2 As New MelvoViaSoft
            frm2.ShowDialog()
            Exit Sub
        End If
        If Me.TextExcel.Text = "" Then
            MsgBox("请先指定包含BOM模板规范格式的Excel文件。")
            Exit Sub
        End If
        ' A template whose file-name part, as GetRightStr2 returns it after "\", begins with 体验版
        ' is imported only when S_ComName matches one fixed name or G_EX_SK. Even then,
        ' G_RegEdition(3) must be True after IsReg runs on the serial number; in every other case
        ' the handler ends without a message.
        If Strings.Left(GetRightStr2(Me.TextExcel.Text, "\", True), 3) = "体验版" Then
            If Me.S_ComName.Text = "MelvoVia" Or Me.S_ComName.Text = G_EX_SK Then
                IsReg(Me.SerialNumber.Text, "")
                If G_RegEdition(3) = False Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If
        If Me.ComBoxBOMSet.Text = "" Then
            MsgBox("请选择正确的报表类型！")
            Exit Sub
        End If
        ' When registered but G_RegEdition(1) is False, only 结构BOM is accepted, and only while
        ' ComBoxBOMDel lists no templates, so a second import requires deleting the first.
        If G_RegOK = True And G_RegEdition(1) = False Then
            If Me.ComBoxBOMSet.Text <> "结构BOM" Then
                G_SksInfo = "免费体验版只支持【结构BOM】模板导入！"
                Dim frm3 As New MelvoViaSoft
                frm3.ShowDialog()
                Exit Sub
            End If
            If Me.ComBoxBOMDel.Items.Count >= 1 Then
                G_SksInfo = "免费体验版只支持【1个】结构BOM模板导入，请先删除，再重新导入！"
                Dim frm3 As New MelvoViaSoft
                frm3.ShowDialog()
                Exit Sub
            End If
        End If
        ' With G_RegEdition(1) True and G_RegEdition(2) False, 结构BOM and 汇总BOM are accepted, and a
        ' count of 2 or more listed templates blocks the import. When both flags are True, neither
        ' limit applies.
        If G_RegEdition(1) = True And G_RegEdition(2) = False Then
            If Me.ComBoxBOMSet.Text <> "结构BOM" And Me.ComBoxBOMSet.Text <> "汇总BOM" Then
                G_SksInfo = "标准版只支持【结构BOM】及【汇总BOM】模板导入！"
                Dim frm4 As New MelvoViaSoft
                frm4.ShowDialog()
                Exit Sub
            End If
            If Me.ComBoxBOMDel.Items.Count >= 2 Then
                G_SksInfo = "标准版只支持【2个】" & Me.ComBoxBOMSet.Text & "模板导入，可先删除一个，再重新导入！"
                Dim frm4 As New MelvoViaSoft
                frm4.ShowDialog()
                Exit Sub
            End If
        End If
        ' Any answer other than Yes cancels before anything is read or written.
        Dim ichoice As Integer = MsgBox("正在进行模板信息导入，如已存在该同名模板，将采取覆盖操作。" & vbCrLf & "您确定要继续导入？", MsgBoxStyle.YesNo)
        If ichoice <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' Everything below reads g_BOM_Col_List and g_BOM_Col_Option, so they must hold the parsed
        ' template once ReadExcel returns True.
        If ReadExcel() = False Then
            MsgBox("读取Excel文件出错，请确认文件内容及格式符合要求。")
            Exit Sub
        End If

        ' Option slot 1 holds the report type written in the template. It must equal the type
        ' chosen in ComBoxBOMSet, because that combo text is what gets stored in the BOM column.
        If Me.ComBoxBOMSet.Text <> g_BOM_Col_Option(1) Then
            MsgBox("您选择的报表类型与模板中定义的不相符，请核实后再行导入！")
            Exit Sub
        End If

        Dim VarSqlSelectString As String
        Dim VarSqlInsertString As String
        Dim VarSqlDeleteString As String
        Dim dt As DataTable

        ' -1 means not found. Row 3 of g_BOM_Col_List holds each column's variable: $代号 matches
        ' anywhere in the text, while $数量 and $父件 must match exactly. With no Exit For, the last
        ' matching column wins; variables "$代号", "$名称", "$数量" give Col_Des 0 and Col_Qty 2.
        Dim Col_Des As Integer = -1
        Dim Col_Qty As Integer = -1
        Dim Col_Parent As Integer = -1
        Dim I, J As Integer

        For I = 0 To UBound(g_BOM_Col_List, 2) Step 1
            If InStr(g_BOM_Col_List(3, I), "$代号") <> 0 Then
                Col_Des = I
            End If
            If g_BOM_Col_List(3, I) = "$数量" Then
                Col_Qty = I   '非1行时，Qty取第一个数量关联值
            End If
            If g_BOM_Col_List(3, I) = "$父件" Then
                Col_Parent = I   '父件也要记录，便于ERP接口取值
            End If
        Next I
        ' For 结构BOM and 汇总BOM the code and quantity columns are required, and the parent column is
        ' not.
        If Me.ComBoxBOMSet.Text = "结构BOM" Or Me.ComBoxBOMSet.Text = "汇总BOM" Then
            If Col_Des = -1 Or Col_Qty = -1 Then
                MsgBox("BOM输出模板文件中必须设定【$代号】和【$数量】列。请检查并修正模板设置再进行导入。")
                Exit Sub
            End If
        End If
        ' For ERP接口 the three columns are required only when option slot 5 contains "/"; otherwise
        ' no column is checked.
        If Me.ComBoxBOMSet.Text = "ERP接口" Then
            If InStr(g_BOM_Col_Option(5), "/") <> 0 Then
                If Col_Des = -1 Or Col_Qty = -1 Or Col_Parent = -1 Then
                    MsgBox("ERP接口模板文件中必须指定【$代号】、【$数量】、【$父件】。请检查并修正模板设置再进行导入。")
                    Exit Sub
                End If
            End If
        End If
        ' These table steps discard any exception, so the import continues and a missing table
        ' only surfaces when the inserts below run.
        Try
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_Option", "") = False Then
                CreateSQLTable2(G_SKSQLName, "SK_BOM_Option")
            Else
            End If
        Catch ex As Exception
        End Try
        '20200603
        Try
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_Option", "") = False Then
                CreateSQLTable2(G_SKSQLName, "SK_BOM_Option")
            Else
            End If
        Catch ex As Exception
        End Try
        '20200620
        Try
            ' For an existing SK_BOM_CheckList, each column is probed with a SELECT. A Nothing
            ' result is taken as the column being absent, and it is added as Nvarchar(200).
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_CheckList", "") = False Then
                Create_Check_List()
            Else
                VarSqlSelectString = "SELECT MatchedRule From SK_BOM_CheckList "
                dt = Execute_SQL("", VarSqlSelectString)
                If dt Is Nothing Then
                    AlterSQLTable(G_SKSQLName, "SK_BOM_CheckList", "MatchedRule", "Nvarchar(200)")
                End If
                VarSqlSelectString = "SELECT ActualValue From SK_BOM_CheckList "
                dt = Execute_SQL("", VarSqlSelectString)
                If dt Is Nothing Then
                    AlterSQLTable(G_SKSQLName, "SK_BOM_CheckList", "ActualValue", "Nvarchar(200)")
                End If
            End If
        Catch ex As Exception
        End Try
        If TestSQLiteTable(G_SKSQLName, "SK_Version", "") = False Then
            '20200811 add new table columns for English display
            VarSqlSelectString = "Create Table SK_Version ( " & vbCr & _
                           "  Version nvarchar(20), " & vbCr & _
                           "  Description nvarchar(200), " & vbCr & _
                           "  SN nvarchar(50), " & vbCr & _
                           "  Mark nvarchar(50), " & vbCr & _
                           "  Date nvarchar(50), " & vbCr & _
                           "  DBName nvarchar(100) " & vbCr & _
                           ") "
            CreateSQLTable(G_SKSQLName, VarSqlSelectString)
        End If
        ' Err carries the name of the current step, and the Catch below appends it to its message
        ' to show which stage failed.
        Try
            ' With G_S_SaveSQL, the database itself is tested and created first, before any of its
            ' tables are tested.
            If G_S_SaveSQL = True Then
                If TestSQLDB(G_SKSQLName, 1) = False Then
                    CreateSQLDatabase(G_SKSQLName)
                End If
            End If
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_List", "") = False Then
                CreateSQLTable1(G_SKSQLName, "SK_BOM_List")
            End If
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_TableList", "") = False Then
                CreateSQLTable3(G_SKSQLName, "SK_BOM_TableList")
            End If
            '单独计价，直接向物料信息物料清单添加字段
            Err = "文件写入/物料信息"
            ' For 文件写入 and 物料信息 templates, the table named in option slot 5 is created in G_MatDb
            ' if missing. Each template column whose g_BOM_Col_List0(0, I) is non-empty is then
            ' probed with a SELECT, and added with that value as its SQL type when the query
            ' returns Nothing. The loop bound comes from g_BOM_Col_List, so g_BOM_Col_List0 must
            ' be at least as wide.
            If g_BOM_Col_Option(1) = "文件写入" Or g_BOM_Col_Option(1) = "物料信息" Then
                If g_BOM_Col_Option(5) <> "" Then
                    If TestSQLiteTable(G_MatDb, g_BOM_Col_Option(5), "") = False Then
                        CreateMatTable(G_MatDb, g_BOM_Col_Option(5))
                    End If
                    For I = 0 To UBound(g_BOM_Col_List, 2) Step 1
                        If g_BOM_Col_List0(0, I) <> "" Then
                            Err = g_BOM_Col_List(0, I)
                            VarSqlSelectString = "SELECT " & g_BOM_Col_List(0, I) & " FROM " & g_BOM_Col_Option(5)
                            dt = QuerySQLite(VarSqlSelectString, G_MatDb, "")
                            If dt Is Nothing Then
                                AlterSQLTable(G_MatDb, g_BOM_Col_Option(5), g_BOM_Col_List(0, I), g_BOM_Col_List0(0, I))
                            End If
                        End If
                    Next
                End If
            End If
            Err = "索引表"
            ' For ERP接口, ERP_Index is tested and created through a connection built from
            ' txtServer2, txtDatabase2, txtUser2 and txtPassword2, not in G_SKSQLName.
            If Me.ComBoxBOMSet.Text = "ERP接口" Then
                '单纯的BOM输出，不含ERP接口时，不需要建立索引表。其实是为了计价，保留该索引表以便于48#汇总中进行查询
                Dim erp_cn As String
                erp_cn = "Persist Security Info=False;Data Source=" & Me.txtServer2.Text & ";Initial Catalog=" & Me.txtDatabase2.Text & ";User ID=" & Me.txtUser2.Text & ";Password=" & Me.txtPassword2.Text
                If TestSQLTable("", "ERP_Index", erp_cn) = False Then
                    CreateSQLTableERPIndex(Me.txtDatabase2.Text, "ERP_Index", erp_cn)
                End If
            End If
            Err = "数据表"
            If g_BOM_Col_Option(5) <> "" Then
                If Me.ComBoxBOMSet.Text = "ERP接口" Then
                    Dim dbname As String = txtDatabase2.Text
                    ' A table name starting with "{" or "[" is never created here. Otherwise OK
                    ' creates the table in txtDatabase2, and Cancel ends the import before any
                    ' template row is deleted or written.
                    If Strings.Left(g_BOM_Col_Option(5), 1) <> "{" And Strings.Left(g_BOM_Col_Option(5), 1) <> "[" Then
                        '处理同名数据表，避免生成两个同名数据表
                        Dim ichoice2 As Integer = MsgBox("警告：" & vbCrLf & _
                               "导入的模板中，定义了要在中间表数据库【" & dbname & "】中建立自定义数据表【" & g_BOM_Col_Option(5) & "】。" & vbCrLf & _
                               "请确保没有同名的其他模板建立的数据表存在，否则数据表不会再次建立。" & vbCrLf & _
                               "如果想更新该数据表，需要登录SQL管理后台，手工修改或者删除并再次运行导入该模板。" & vbCrLf & _
                               "点击【OK/确定】：继续导入模板；" & vbCrLf & _
                               "点击【Cancel/取消】：不做任何操作退出。", MsgBoxStyle.OkCancel)
                        If ichoice2 <> MsgBoxResult.Ok Then
                            Exit Sub
                        Else
                            CreateERPSQLTable(dbname, g_BOM_Col_Option(5))
                        End If
                    End If
                Else
                    ' For other report types, the custom table is created only when CheckUdb is
                    ' ticked and the table test fails.
                    If Me.CheckUdb.Checked = True Then
                        If TestSQLiteTable("", g_BOM_Col_Option(5), "") = False Then
                            CreateCustomSQLTable(G_SKSQLName, g_BOM_Col_Option(5))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception in the schema steps stops the import here, before existing template
            ' rows are touched.
            MsgBox(ex.Message & vbCrLf & "由于数据表错误，未能导入BOM模板设置。请与MelvoVia联系解决。" & vbCrLf & Err)
            Exit Sub
        End Try
        ' Rows are replaced by template name: g_BOM_Col_Option(g_ExlOption) is the key for all
        ' three deletes and inserts, so a same-named template is overwritten as the confirmation
        ' warned. Each delete and insert is a separate statement, so an exception partway through
        ' leaves only the statements that ran before it.
        Try
            Dim sFrom As String
            '清除原有选项
            VarSqlDeleteString = "DELETE From SK_BOM_List  WHERE (TMName = '" + QuoteSqlValue(g_BOM_Col_Option(g_ExlOption)) + "') "
            sFrom = "SetBOMTemplate"
            ' G_S_SaveSQL chooses between Update_SQL and ExecuteSQLite, and every write below
            ' makes the same choice.
            If G_S_SaveSQL = True Then
                Update_SQL("", VarSqlDeleteString, sFrom)
            Else
                ExecuteSQLite(VarSqlDeleteString, "", "")
            End If
            '清除原有选项
            VarSqlDeleteString = "DELETE From SK_BOM_Option  WHERE (TMName = '" + QuoteSqlValue(g_BOM_Col_Option(g_ExlOption)) + "') "
            sFrom = "SetBOMTemplate"
            If G_S_SaveSQL = True Then
                Update_SQL("", VarSqlDeleteString, sFrom)
            Else
                ExecuteSQLite(VarSqlDeleteString, "", "")
            End If
            VarSqlDeleteString = "DELETE From SK_BOM_TableList  WHERE (TMName = '" + QuoteSqlValue(g_BOM_Col_Option(g_ExlOption)) + "') "
            sFrom = "SetBOMTemplate"
            If G_S_SaveSQL = True Then
                Update_SQL("", VarSqlDeleteString, sFrom)
            Else
                ExecuteSQLite(VarSqlDeleteString, "", "")
            End If
            ' Each template column becomes one SK_BOM_List row. Rows 0 to 3 of g_BOM_Col_List go
            ' to Title, ColumnNo, ValueName and Type, BOM takes the combo text, and DBName takes
            ' S_ComName.
            For J = 0 To UBound(g_BOM_Col_List, 2) Step 1
                VarSqlInsertString = "INSERT INTO SK_BOM_List  (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName)  VALUES ('" + _
                        QuoteSqlValue(g_BOM_Col_List(0, J)) + "', '" + _
                        QuoteSqlValue(g_BOM_Col_List(1, J)) + "', '" + _
                        QuoteSqlValue(g_BOM_Col_List(2, J)) + "', '" + _
                        QuoteSqlValue(g_BOM_Col_List(3, J)) + "',   '" + _
                        QuoteSqlValue(Me.ComBoxBOMSet.Text) + "', '" + _
                        QuoteSqlValue(g_BOM_Col_Option(g_ExlOption)) + "', '" + _
                        QuoteSqlValue(Me.S_ComName.Text) + "')"
                sFrom = "SK_BOM_List"
                If G_S_SaveSQL = True Then
                    Update_SQL("", VarSqlInsertString, sFrom)
                Else
                    ExecuteSQLite(VarSqlInsertString, "", "")
                End If
            Next J
            ' Option slots 0 to 11 map in order onto StartRow through BomOpts, the same order
            ' GetBOMTypeOption2 reads them back.
            VarSqlInsertString = "INSERT INTO SK_BOM_Option  (StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName, DBName)  VALUES ('" + _
                    QuoteSqlValue(g_BOM_Col_Option(0)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(1)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(2)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(3)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(4)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(5)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(6)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(7)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(8)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(9)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(10)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(11)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(g_ExlOption)) + "', '" + _
                    QuoteSqlValue(Me.S_ComName.Text) + "')"
            sFrom = "SK_BOM_Option"
            If G_S_SaveSQL = True Then
                Update_SQL("", VarSqlInsertString, sFrom)
            Else
                ExecuteSQLite(VarSqlInsertString, "", "")
            End If
            ' SK_BOM_TableList records option slot 5, the table name, against the template even
            ' when that slot is empty.
            VarSqlInsertString = "INSERT INTO SK_BOM_TableList  (TBName, TMName, DBName)  VALUES ('" + _
                    QuoteSqlValue(g_BOM_Col_Option(5)) + "', '" + _
                    QuoteSqlValue(g_BOM_Col_Option(g_ExlOption)) + "', '" + _
                    QuoteSqlValue(Me.S_ComName.Text) + "')"
            sFrom = "SK_BOM_TableList"
            If G_S_SaveSQL = True Then
                Update_SQL("", VarSqlInsertString, sFrom)
            Else
                ExecuteSQLite(VarSqlInsertString, "", "")
            End If

            ' The combo lists and the basic-data template list are rebuilt so the imported
            ' template appears, with 物料信息 templates added before 文件写入 ones.
            BOMType2()           '更新报表列表
            BOMTypeDel()

            ComboBoxBasicTempList.Items.Clear()
            GetBasicDataTemp("物料信息", ComboBoxBasicTempList)
            GetBasicDataTemp("文件写入", ComboBoxBasicTempList)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: UpdateBOMtoSQL")
            Exit Sub
        End Try


    End Sub


    ''' <summary>
    ''' Copies the template currently shown in the two grids under the name in S_BOMName. It runs
    ''' only when G_RegEdition(2) is True, and relies on the grid layout
    ''' ComBoxBOMDel_SelectedIndexChanged builds.
    ''' </summary>
    Private Sub btnBOMDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBOMDuplicate.Click
        Try
            If G_RegEdition(2) = False Then
                Exit Sub
            End If
            Dim VarSqlString As String
            Dim dt As DataTable
            ' Upper-casing applies to both the duplicate check and the stored name, so "bom.xlsx"
            ' is saved as "BOM.XLSX".
            Dim TemplateName As String = Me.S_BOMName.Text.ToUpper
            If Me.ComBoxBOMSet.Text = "" Then
                MsgBox("请先选择报表类型。")
                Exit Sub
            End If
            ' GetLeftStr2 must return text before a ".", so a name without that part is refused.
            If TemplateName = "" OrElse GetLeftStr2(TemplateName, ".", False) = "" Then
                MsgBox("请先输入模板名称（Excel格式，包括后缀名）。")
                Exit Sub
            End If

            ' The check is limited to the selected report type and compares upper-cased names, so
            ' a name used only under another type passes.
            VarSqlString = "SELECT TMName  From SK_BOM_Option  WHERE (BOM = '" & QuoteSqlValue(Me.ComBoxBOMSet.Text) & "') And (UPPER(TMName) = '" & QuoteSqlValue(TemplateName) & "') "
            dt = Execute_SQL("", VarSqlString)
            If dt.Rows.Count <> 0 Then
                MsgBox("模板【" & TemplateName & "】已存在，请修改模板名称再进行复制。")
                Exit Sub
            End If

            ' Column 0 holds the row labels, so copying starts at column 1. Grid rows 0 to 3 hold
            ' Title, ColumnNo, ValueName and Type.
            For J As Integer = 1 To Me.DataGridViewBOMList.ColumnCount - 1 Step 1
                VarSqlString = "INSERT INTO SK_BOM_List  (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName)  VALUES ('" & _
                        QuoteSqlValue(Me.DataGridViewBOMList.Rows(0).Cells(J).Value) & "', '" & _
                        QuoteSqlValue(Me.DataGridViewBOMList.Rows(1).Cells(J).Value) & "', " & " '" & _
                        QuoteSqlValue(Me.DataGridViewBOMList.Rows(2).Cells(J).Value) & "', '" & _
                        QuoteSqlValue(Me.DataGridViewBOMList.Rows(3).Cells(J).Value) & "', " & " '" & _
                        QuoteSqlValue(Me.ComBoxBOMSet.Text) & "', '" & _
                        QuoteSqlValue(TemplateName) & "', '" & _
                        QuoteSqlValue(Me.S_ComName.Text) & "')"
                Err = "SK_BOM_List"
                If G_S_SaveSQL = True Then
                    Update_SQL("", VarSqlString, Err)
                Else
                    ExecuteSQLite(VarSqlString, "", "")
                End If
            Next J


            '更新汇总选项
            Me.DataGridViewBOMOpt.Rows(1).Cells(1).Value = Me.ComBoxBOMSet.Text

            ' Each option grid row adds one value, with the BOM row already set to the chosen
            ' type. The column list names fourteen columns, so the grid must have exactly twelve
            ' rows for the counts to match. Every value ends with ", " so the name and S_ComName
            ' can follow.
            VarSqlString = "INSERT INTO SK_BOM_Option  (StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName, DBName)  VALUES ("
            For K As Integer = 0 To Me.DataGridViewBOMOpt.Rows.Count - 1 Step 1
                VarSqlString = VarSqlString & " '" & QuoteSqlValue(Me.DataGridViewBOMOpt.Rows(K).Cells(1).Value) & "', "
            Next
            VarSqlString = VarSqlString & " '" & QuoteSqlValue(TemplateName) & "', '" & QuoteSqlValue(Me.S_ComName.Text) & "')"
            Err = "SK_BOM_Option"
            If G_S_SaveSQL = True Then
                Update_SQL("", VarSqlString, Err)
            Else
                ExecuteSQLite(VarSqlString, "", "")
            End If
            MsgBox("新模板【" & TemplateName & "】已创建成功。")
            BOMType2()           '更新报表列表
            BOMTypeDel()
            Me.ComBoxBOMDel.Text = TemplateName
            ComboBoxBasicTempList.Items.Clear()
            GetBasicDataTemp("物料信息", ComboBoxBasicTempList)
            GetBasicDataTemp("文件写入", ComboBoxBasicTempList)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads the template named in ComBoxBOMDel by exact TMName and returns its column list and
    ''' option row through the ByRef arguments.
    ''' </summary>
    Private Sub GetBOMTypeOption2(ByRef bom_list(,) As String, ByRef bom_opt() As String)
        Dim VarSqlSelectString As String
        Dim dt As DataTable
        Dim rowcount As Integer = 0
        Dim bom_l(,) As String = Nothing
        Dim bom_o() As String = Nothing
        Try
            VarSqlSelectString = "SELECT Title, ColumnNo, ValueName, Type  FROM SK_BOM_List  WHERE (TMName = '" + QuoteSqlValue(Me.ComBoxBOMDel.Text) + "')"
            dt = Execute_SQL("", VarSqlSelectString)
            rowcount = dt.Rows.Count
            If rowcount <> 0 Then
                ' The result is transposed, so bom_l(K, J) holds field K (Title, ColumnNo,
                ' ValueName, Type) of result row J. A DBNull field makes CStr throw, which ends in
                ' the Catch.
                ReDim bom_l(3, rowcount - 1)
                For K As Integer = 0 To 3 Step 1
                    For J As Integer = 0 To rowcount - 1 Step 1
                        bom_l(K, J) = CStr(dt.Rows(J).Item(K))
                    Next J
                Next K
            End If
            ' With no rows, bom_list becomes Nothing, which the caller treats as an unknown
            ' template. If the first query throws, neither argument is assigned.
            bom_list = bom_l
            VarSqlSelectString = "SELECT StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts  FROM SK_BOM_Option" & _
                                 "  WHERE (TMName = '" + QuoteSqlValue(Me.ComBoxBOMDel.Text) + "')  "
            dt = Execute_SQL("", VarSqlSelectString)
            rowcount = dt.Rows.Count
            '行数应该为1行，实际应该少于2行才合符规范。
            ReDim bom_o(11)
            ' bom_o always has twelve slots. With no option row they stay Nothing, and when
            ' several rows share the name only the first is used.
            If rowcount <> 0 Then
                For J As Integer = 0 To 11 Step 1
                    bom_o(J) = dt.Rows(0).Item(J).ToString
                Next J
            End If
            bom_opt = bom_o

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：GetBOMTypeOption2")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chosen template: the list grid is rebuilt from scratch, and column 1 of the option
    ''' grid is overwritten in place.
    ''' </summary>
    Private Sub ComBoxBOMDel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComBoxBOMDel.SelectedIndexChanged
        Try
            If Me.DataGridViewBOMOpt.Rows.Count = 0 Then INIT_BOMInfo() '选项行由INIT_BOMInfo建立，主页尚未读取过模板时先建立
            Me.DataGridViewBOMList.Rows.Clear()
            Me.DataGridViewBOMList.Columns.Clear()
            Dim ArrBomDefine(,) As String = Nothing
            Dim ArrBOMOption2() As String = Nothing
            GetBOMTypeOption2(ArrBomDefine, ArrBOMOption2)
            ' An unknown template leaves the list grid empty and the option grid holding the
            ' previous template's values.
            If ArrBomDefine Is Nothing Then
                Exit Sub
            End If
            ' Column 0 is a frozen, read-only label column, and each template column J goes to
            ' grid column J + 1, the layout btnBOMDuplicate_Click copies back.
            Me.DataGridViewBOMList.Columns.Add(New DataGridViewTextBoxColumn)
            Me.DataGridViewBOMList.Columns(0).ReadOnly = True
            Me.DataGridViewBOMList.Columns(0).Frozen = True
            Me.DataGridViewBOMList.Rows.Add("列头名称")
            Me.DataGridViewBOMList.Rows.Add("对应列号")
            Me.DataGridViewBOMList.Rows.Add("属性名称")
            Me.DataGridViewBOMList.Rows.Add("数据类型")
            For J As Integer = 0 To UBound(ArrBomDefine, 2) Step 1
                Me.DataGridViewBOMList.Columns.Add(New DataGridViewTextBoxColumn)
                Me.DataGridViewBOMList.Columns(J + 1).Width = 80
                For K As Integer = 0 To 3 Step 1
                    Me.DataGridViewBOMList.Rows(K).Cells(J + 1).Value = ArrBomDefine(K, J)
                Next K
            Next J
            If ArrBOMOption2 Is Nothing Then
                Exit Sub
            End If
            ' Writes the twelve option values into rows 0 to 11, so the option grid must already
            ' have at least twelve rows.
            For J As Integer = 0 To UBound(ArrBOMOption2, 1) Step 1
                Me.DataGridViewBOMOpt.Rows(J).Cells(1).Value = ArrBOMOption2(J)
            Next J

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

    End Sub

End Class
