Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '启动：读取设置、授权、菜单
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' SetFileName reads the output file extension from this index of g_BOM_Col_Option, and
            ' reads the naming rule from index 10.
            g_ExlOption = 12
            g_level_Space = "."
            g_sign_str = "|"
            g_Now = Now : g_NowStr = GetDateStr(g_Now, "-")
            ' The Document Manager application is created only once. If g_dmDocMgr is already set,
            ' it is reused. DM_sLicenseKey is called before sLicenseKey is passed to
            ' GetApplication.
            If g_dmDocMgr Is Nothing Then
                DM_sLicenseKey()
                g_dmClassFact = CreateObject("SwDocumentMgr.SwDMClassFactory")
                g_dmDocMgr = g_dmClassFact.GetApplication(sLicenseKey)
            End If

            '本地SQLite设置文件及数据表
            G_S_SaveSQL = False
            ' Each table is created only when TestSQLiteTable reports it missing, so rows saved in
            ' earlier sessions are kept.
            If Not TestSQLiteTable(G_SKSQLName, "SK_Settings", "") Then CreateSQLSettings(G_SKSQLName, "SK_Settings")
            If Not TestSQLiteTable(G_SKSQLName, "SK_BOM_List", "") Then CreateSQLTable1(G_SKSQLName, "SK_BOM_List")
            If Not TestSQLiteTable(G_SKSQLName, "SK_BOM_Option", "") Then CreateSQLTable2(G_SKSQLName, "SK_BOM_Option")
            If Not TestSQLiteTable(G_SKSQLName, "SK_BOM_TableList", "") Then CreateSQLTable3(G_SKSQLName, "SK_BOM_TableList")
            Create_Check_List()
            If Not TestSQLiteTable(G_SKSQLName, "SK_Version", "") Then
                CreateSQLTable(G_SKSQLName, "Create Table SK_Version ( Version nvarchar(20), Description nvarchar(200), SN nvarchar(50), Mark nvarchar(50), Date nvarchar(50), DBName nvarchar(100) ) ")
            End If

            '读取设置
            G_ConfigKeyOK = True
            ' Appending "" turns a Nothing company name into an empty default. The stored value
            ' replaces it when one exists.
            G_ComName = GetOption("SK_Settings", "S_ComName", G_ComName & "")
            ' The stored string is converted with CBool, and the current value's "True"/"False"
            ' text is the default. A stored text that is not a boolean throws, and the Catch below
            ' reports it.
            G_AutoWorksLic = CBool(GetOption("SK_Settings", "S_AutoWorksLic", G_AutoWorksLic.ToString))
            ' Controls are loaded before SetSettingGlobals copies them, so the globals reflect the
            ' stored settings rather than the designer defaults.
            SettingsIO(TabControlSet, False)
            SetSettingGlobals()
            ' Copies G_ConfigKeyOK as it stands after the reads above, where it was reset to True.
            G_ConfigFileOK = G_ConfigKeyOK

            '授权
            G_LicTest = False
            ' G_LicTest stays False through the registration steps and is set True only after the
            ' checkbox is synced from G_AutoWorksLic.
            RegLoad()
            FunctionalModule()
            TextInfoLoad()
            ' Set after RegLoad, so the checkbox shows G_AutoWorksLic as RegLoad left it.
            S_AutoWorksLic.Checked = G_AutoWorksLic
            G_LicTest = True
            TextAbout.Text = About_SK & G_Right & G_Contact

            '菜单与对照表
            LoadMyMenu()
            ShowCheckListName()
            ' A single-line If applies to every statement after Then. When Err holds "NewReg", it
            ' is cleared and loading stops before task selection, path restore and command-line
            ' handling.
            If Err = "NewReg" Then Err = "" : Exit Sub
            ' Assigning the text the combo already shows is no change, so when the task is already
            ' 输出报表 the type list is filled by calling BOMType1 directly.
            If ComboBoxTask.Text = "输出报表" Then BOMType1() Else ComboBoxTask.Text = "输出报表"
            txtBorwse.Text = GetOption("SK_Settings", txtBorwse.Name, txtBorwse.Text)
            ' Command-line processing happens only when the form itself is the sender, as in the
            ' Load event. Calling Main_Load with another sender skips it.
            If sender Is Me AndAlso GetCommandLine() Then RunCommandLine()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：Main_Load")
        End Try
    End Sub

    '设置页面的控件以Name为参数名，读写SK_Settings
    Private Sub SettingsIO(ByVal parent As Control, ByVal save As Boolean)
        ' Walks the control tree recursively. Each control's Name is the key in SK_Settings, so
        ' names must be unique across the settings tab.
        For Each ctl As Control In parent.Controls
            ' Continue For also skips the HasChildren recursion, so everything inside TAB002007 is
            ' neither loaded nor saved.
            If ctl Is TAB002007 Then Continue For
            If ctl.Name.StartsWith("S_") Or ctl.Name.StartsWith("txt") Or ctl.Name.StartsWith("ERP_") Or ctl.Name.StartsWith("BC_") Or ctl.Name = "LanguageData" Then
                If TypeOf ctl Is CheckBox Then
                    ' When loading, the control's current state is the default, so a missing key
                    ' leaves the control unchanged.
                    If save Then SetOption("SK_Settings", ctl.Name, CType(ctl, CheckBox).Checked.ToString) Else CType(ctl, CheckBox).Checked = CBool(GetOption("SK_Settings", ctl.Name, CType(ctl, CheckBox).Checked.ToString))
                ElseIf TypeOf ctl Is RadioButton Then
                    If save Then SetOption("SK_Settings", ctl.Name, CType(ctl, RadioButton).Checked.ToString) Else CType(ctl, RadioButton).Checked = CBool(GetOption("SK_Settings", ctl.Name, CType(ctl, RadioButton).Checked.ToString))
                ElseIf TypeOf ctl Is TextBoxBase Or TypeOf ctl Is ComboBox Then
                    If save Then SetOption("SK_Settings", ctl.Name, ctl.Text) Else ctl.Text = GetOption("SK_Settings", ctl.Name, ctl.Text)
                End If
            End If
            If ctl.HasChildren Then SettingsIO(ctl, save)
        Next
    End Sub

    '设置控件 → 全局参数
    Private Sub SetSettingGlobals()
        G_S_Udb = CheckUdb.Checked
        ' SQL saving needs both the database checkbox and the SQL radio button. With the checkbox
        ' off, G_S_SaveSQL is False whatever the radio shows.
        G_S_SaveSQL = CheckUdb.Checked And RadioSqlDb.Checked
        G_S_RefFolder = S_RefFolder.Text : G_S_DrwFolder = S_DrwFolder.Text
        G_S_Sort = S_Sort.Checked : G_S_SortFolder = S_SortFolder.Text
        G_S_Rename = S_Rename.Checked : G_S_SortFile = S_SortFile.Text
        G_SearchDrwAdv = S_SearchDrwAdv.Checked : G_AsmInRoot = S_AsmInRoot.Checked
        G_S_Cfg = S_Cfg.Checked : G_S_CfgName = S_CfgName.Text : G_S_Prp = S_Prp.Checked
        G_S_Sum = S_Sum.Checked : G_S_Sup = S_Sup.Checked : G_S_Exc = S_Exc.Checked
        G_S_Env = S_Env.Checked : G_S_Vir = S_Vir.Checked : G_S_Hid = S_Hid.Checked
        G_S_Cut = CutCheckBox.Checked : G_S_Prt = PrintCheckBox.Checked
        G_S_Sql = S_Sql.Checked : G_S_Clo = S_Clo.Checked
        G_S_Lev = S_Lev.Text : G_S_LevN = S_LevN.Text : G_LevGroup = S_LevGroup.Checked
        G_CurFolder = S_CurFolder.Checked : G_IgnorePathErr = S_IgnorePathErr.Checked
        G_PreviewPic = S_PreviewPic.Text : G_PicHn = S_PicHn.Text
        G_S_Language = S_Language.Text
        G_UnitSysType = S_UnitSysType.Text : G_DecimalPlaces = S_DecimalPlaces.Text
        G_ActCfg2016 = S_ActCfg2016.Checked
        G_MatPath = S_MatPath.Text : G_DefaultMat = S_DefaultMat.Text
        G_EPPlusExcel = S_OfficeOpenXml.Checked
        ' All four connection globals are assigned only when a server name is entered. Otherwise
        ' the previous values stay.
        If txtServer.Text <> "" Then G_serverName = txtServer.Text : G_dbName = txtDatabase.Text : G_dbUser = txtUser.Text : G_dbPassword = txtPassword.Text
    End Sub

    '保存设置
    Private Sub Save_Click(sender As Object, e As EventArgs) Handles Save.Click
        Try
            ' The table is ensured before writing, then globals are refreshed, so the SK_Options
            ' check below sees the newly saved G_S_SaveSQL.
            If Not TestSQLiteTable(G_SKSQLName, "SK_Settings", "") Then CreateSQLSettings(G_SKSQLName, "SK_Settings")
            SettingsIO(TabControlSet, True)
            SetSettingGlobals()
            If G_S_SaveSQL And Not TestSQLiteTable(G_SKSQLName, "SK_Options", "") Then CreateSQLOptions(G_SKSQLName, "SK_Options")
            G_ConfigKeyOK = True
            G_ConfigFileOK = True
            MsgBox("设置已保存。")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：Save")
        End Try
    End Sub

    '按授权状态设置界面
    Private Sub FunctionalModule()
        LinkReg.Text = G_LinkReg
        LabelLic.Text = "软件授权类型：" & If(G_RegOK, G_RegType, "未注册")
        ' The notice shows when unregistered, in demo mode, or in trial mode. In trial mode it
        ' shows the registration type text.
        Label_ex.Visible = (G_RegOK = False Or G_RegDemo Or G_RegOKTrial)
        If G_RegOKTrial Then Label_ex.Text = G_RegType
        ' The edition flags gate features only when registered. Unregistered, these controls keep
        ' whatever Enabled state they had.
        If G_RegOK Then
            CutCheckBox.Enabled = G_RegEdition(2)
            PrintCheckBox.Enabled = G_RegEdition(3)
            S_Sql.Enabled = G_RegEdition(3)
            CheckUdb.Enabled = G_RegEdition(3)
        End If
        Test.Enabled = True : CreateDB.Enabled = True
        ' The report button is disabled only when G_Trial is exactly -1.
        btnCreateReport.Enabled = (G_Trial <> -1)
    End Sub

    '任务 → 报表类型
    Private Sub BOMType1()
        ComboBoxBOMType2.Items.Clear()
        ComboBoxBOMName.Items.Clear()
        '我的菜单：只列出选中的报表类型（本任务未选任何类型时全部列出）
        Dim types() As String = GetTaskTypes(ComboBoxTask.Text)
        ' Keeps the task's types that appear in g_MyMenu2. For example, task 输出报表 with g_MyMenu2 =
        ' {"汇总BOM","属性导入"} yields only 汇总BOM. If nothing matches, or the menu is Nothing, the full
        ' list is used.
        Dim mine() As String = types.Where(Function(t) g_MyMenu2 IsNot Nothing AndAlso Array.IndexOf(g_MyMenu2, t) >= 0).ToArray
        ComboBoxBOMType2.Items.AddRange(If(mine.Length > 0, mine, types))
        If ComboBoxBOMType2.Items.Count <> 0 Then ComboBoxBOMType2.Text = ComboBoxBOMType2.Items(0)
    End Sub

    Private Function GetTaskTypes(ByVal task As String) As String()
        Select Case task
            Case "输出报表" : Return {"结构BOM", "汇总BOM", "图纸明细"}
            Case "数据导入" : Return {"属性导入", "列表导入", "文件写入"}
            Case "批量操作" : Return {"配置修改", "模板修改", "格式转换", "单位修改", "配置激活", "模型重建", "属性修改", "材质定义"}
            Case "批量改名" : Return {"关联改名", "直接改名"}
            Case "ERP接口" : Return {"到中间表", "到Excel"}
        End Select
        ' An unrecognised task yields an empty array, leaving the type combo empty with no
        ' selection.
        Return {}
    End Function

    '报表类型 → 模板
    Private Sub BOMType2()
        ComboBoxBOMName.Items.Clear()
        Dim BOMType As String = ComboBoxBOMType2.Text
        ' Both ERP output types share the template key "ERP接口", but only under the ERP interface
        ' task.
        If (BOMType = "到中间表" Or BOMType = "到Excel") And ComboBoxTask.Text = "ERP接口" Then BOMType = "ERP接口"
        ' Unit modification uses three fixed modes instead of templates, and g_BOM_Col_Option is
        ' not touched here.
        If BOMType = "单位修改" Then
            ComboBoxBOMName.Items.AddRange({"按选项定义", "按总装继承", "按当前文件"})
            ComboBoxBOMName.Text = ComboBoxBOMName.Items(0)
            Exit Sub
        End If
        ' A throwaway ComboBox collects the template names from GetBasicDataTemp. Cast(Of String)
        ' throws if any item is not a string.
        Dim temp As New ComboBox
        GetBasicDataTemp(BOMType, temp)
        Dim names() As String = temp.Items.Cast(Of String).ToArray
        Dim mine() As String = names.Where(Function(t) g_MyMenu3 IsNot Nothing AndAlso Array.IndexOf(g_MyMenu3, t) >= 0).ToArray
        ComboBoxBOMName.Items.AddRange(If(mine.Length > 0, mine, names))
        If ComboBoxBOMName.Items.Count <> 0 Then
            ComboBoxBOMName.Text = ComboBoxBOMName.Items(0)
        Else
            ' With no template available, the option array is cleared, so SetFileName exits early.
            g_BOM_Col_Option = Nothing
        End If
    End Sub

    '读取模板
    Private Sub BOMName()
        ' Cleared first so a stale template's options never survive, including for 单位修改, which
        ' returns before loading any.
        g_BOM_Col_Option = Nothing
        g_BOM_Name = ComboBoxBOMName.Text
        If ComboBoxBOMType2.Text = "单位修改" Then Exit Sub
        GetBOMTypeOption()
        If ComBoxBOMDel.Text <> "" Then ComBoxBOMDel_SelectedIndexChanged(ComBoxBOMDel, EventArgs.Empty) '模板设置仍显示其所选模板
    End Sub

    '模板设置：按报表类型列出模板（含扩展名）
    Private Sub BOMTypeDel()
        ComBoxBOMDel.Items.Clear()
        ComBoxBOMDel.Text = ""
        DataGridViewBOMList.Rows.Clear()
        ' Single quotes are doubled so the BOM type can sit inside the SQL string literal. A
        ' Nothing result leaves the list and grid empty.
        Dim dt As DataTable = Execute_SQL("", "SELECT TMName FROM SK_BOM_Option WHERE (BOM = '" & Replace(ComBoxBOMSet.Text, "'", "''") & "')")
        If dt Is Nothing Then Exit Sub
        For i As Integer = 0 To dt.Rows.Count - 1
            ComBoxBOMDel.Items.Add(dt.Rows(i)(0).ToString)
        Next
        If ComBoxBOMDel.Items.Count <> 0 Then ComBoxBOMDel.Text = ComBoxBOMDel.Items(0)
    End Sub

    '添加文件
    Private Sub AddFiles()
        Dim dlg As New OpenFileDialog
        dlg.Multiselect = True
        dlg.Filter = "SOLIDWORKS (*.sldasm;*.sldprt;*.slddrw)|*.sldasm;*.sldprt;*.slddrw|Excel File (*.xlsx;*.xls)|*.xlsx;*.xls|All files (*.*)|*.*"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        For Each f As String In dlg.FileNames
            ' Forward slashes are normalised to backslashes so the later splitting on "\" finds
            ' folder and name.
            AddFileRow(Replace(f, "/", "\"))
        Next
    End Sub

    Private Sub AddFileRow(ByVal path As String)
        ' Files the Document Manager does not recognise, such as Excel lists, are read as file
        ' lists. Each non-empty entry becomes a row with an empty configuration and "1" in the
        ' third cell.
        If GetDocType(path) = SwDmDocumentType.swDmDocumentUnknown Then
            '清单文件：每个条目一行
            ReadFileList(path)
            If g_FileList Is Nothing Then Exit Sub
            For Each f As String In g_FileList
                If f <> "" Then DataGridViewFiles.Rows.Add(f, "", "1")
            Next
            g_Excel_OK = True : g_ListFile = path
        Else
            Dim cfg As String = ""
            ' Opened with read-only allowed. Drawings get no configuration, and a file that fails
            ' to open is still added with an empty configuration.
            Dim doc As SwDMDocument18 = g_dmDocMgr.GetDocument(path, GetDocType(path), True, Nothing)
            If doc IsNot Nothing Then
                If GetDocType(path) <> SwDmDocumentType.swDmDocumentDrawing Then cfg = doc.ConfigurationManager.GetActiveConfigurationName
                doc.CloseDoc()
            End If
            DataGridViewFiles.Rows.Add(path, cfg, "1")
        End If
        ' Every row's configuration list is rebuilt, not just the added one.
        GetConfigNameList(-1)
        ' Folder and base name always come from the first grid row, not the file just added, so
        ' later additions do not move the output location.
        g_FileFolder = DataGridViewFiles.Rows(0).Cells(0).Value
        g_FileName = GetRightStr2(g_FileFolder, "\", True)
        g_FileName = GetLeftStr2(g_FileName, ".", True)
        g_FileFolder = GetLeftStr2(g_FileFolder, "\", True) + "\"
        txtSearch.Text = g_FileFolder
        SetFileName("")
    End Sub

    '各行文件的配置列表
    Private Sub GetConfigNameList(ByVal row As Integer)
        ' Math.Max keeps at least one element even when the grid is empty. Entries line up with
        ' grid rows by index.
        ReDim g_cfg_list(Math.Max(DataGridViewFiles.Rows.Count - 1, 0))
        For i As Integer = 0 To DataGridViewFiles.Rows.Count - 1
            Dim path As String = DataGridViewFiles.Rows(i).Cells(0).Value & ""
            g_cfg_list(i) = ""
            ' Only assemblies and parts have configurations; ToUpper makes the extension test
            ' case-insensitive. Names are joined with "|", and an empty array joins to "".
            If path.ToUpper.EndsWith(".SLDASM") Or path.ToUpper.EndsWith(".SLDPRT") Then g_cfg_list(i) = Join(GetFileConfigNames(path), g_sign_str)
        Next
    End Sub

    Private Function GetFileConfigNames(ByVal path As String) As String()
        Dim nRetval As SwDmDocumentOpenError
        Dim doc As SwDMDocument18 = g_dmDocMgr.GetDocument(path, GetDocType(path), True, nRetval)
        ' An empty array is returned instead of Nothing on open failure or when no names are
        ' found, so callers can Join safely.
        If doc Is Nothing Then Return New String() {}
        Dim names() As String = doc.ConfigurationManager.GetConfigurationNames
        doc.CloseDoc()
        If names Is Nothing Then Return New String() {}
        Return names
    End Function

    '输出文件名：按模板命名规则
    Private Sub SetFileName(ByVal cfg As String)
        ' Nothing is named until a template is loaded and at least one file is listed.
        If g_BOM_Col_Option Is Nothing Or DataGridViewFiles.Rows.Count = 0 Then Exit Sub
        If ComboBoxBOMType2.Text = "文件写入" Or ComboBoxBOMType2.Text = "格式转换" Or ComboBoxTask.Text = "打包文件" Then Exit Sub
        Dim path0 As String = DataGridViewFiles.Rows(0).Cells(0).Value & ""
        ' Without an explicit configuration, the first row's configuration is used.
        If cfg = "" Then cfg = DataGridViewFiles.Rows(0).Cells(1).Value & ""
        Dim rule As String = g_BOM_Col_Option(10) & ""
        If rule = "" Then rule = "[文件名]"
        ' Replacement order is date, file name, then configuration. For example, rule "[文件名]_[配置]"
        ' with name "top" and configuration "Default" gives "top_Default".
        rule = Replace(Replace(Replace(rule, "[日期]", GetDateStr("")), "[文件名]", g_FileName), "[配置]", cfg)
        ' A "<" in the rule marks property placeholders, which are filled from the first file's
        ' properties for that configuration.
        If InStr(rule, "<") <> 0 Then rule = GetReplaceStrFromProp(path0, cfg, rule)
        Dim ext As String = GetRightStr2(g_BOM_Col_Option(g_ExlOption) & "", ".", False)
        ' With no extension in the template option, "xlsx" is used, so the example above becomes
        ' the folder followed by "top_Default.xlsx".
        If ext = "" Then ext = "xlsx"
        txtSave.Text = g_FileFolder & rule & "." & ext
    End Sub
End Class
