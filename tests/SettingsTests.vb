Public Class SettingsTests
    <Fact>
    Public Sub SavedSettingsAreReadBackByAFreshForm()
        Dim form = StartForm()
        form.S_Sum.Checked = Not form.S_Sum.Checked
        Dim sum As Boolean = form.S_Sum.Checked
        form.S_CfgName.Text = "加工"
        form.S_LevN.Text = "3"
        form.CutCheckBox.Checked = Not form.CutCheckBox.Checked
        Dim cut As Boolean = form.CutCheckBox.Checked
        Run(form, "Save_Click", Nothing, EventArgs.Empty)
        Assert.Contains("设置已保存。", Messages)
        form.Close()

        form = StartForm(False)
        Try
            Assert.Equal(sum, form.S_Sum.Checked)
            Assert.Equal("加工", form.S_CfgName.Text)
            Assert.Equal("3", form.S_LevN.Text)
            Assert.Equal(cut, form.CutCheckBox.Checked)
            Assert.Equal(sum, G_S_Sum)
            Assert.Equal("加工", G_S_CfgName)
            Assert.Equal(cut, G_S_Cut)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LanguageFileChangesControlTextsAndChineseRestoresThem()
        Dim form = StartForm()
        Try
            form.LanguageData.Text = CopyData("settings") & "Test.lng"
            Run(form, "btnUpdateLang_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Pick a task", form.LabelTypeRemoveHint.Text)
            Assert.EndsWith("Test.lng", form.LanguageData.Text)          '文本框的数据不被替换
            form.New_SN.Checked = True
            Assert.Equal("Type the serial", form.New_SN.Text)            '[Tips]：代码按ID取的文字
            form.New_SN.Checked = False
            form.S_Language.Text = "English"
            form.S_Language.Text = "中文简体"
            Assert.Equal("选择任务类别", form.LabelTypeRemoveHint.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EnglishFromTheShippedFileStaysAfterRestart()
        Dim form = StartForm()
        form.LanguageData.Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "English.lng")
        form.S_Language.Text = "English"
        Assert.Equal("Select task", form.LabelTypeRemoveHint.Text)
        Assert.Equal("Run", form.btnCreateReport.Text)
        Assert.Equal("Files", form.HeaderCodeColumn.HeaderText)
        form.Close()

        form = StartForm(False)
        Try
            Assert.Equal("English", form.S_Language.Text)
            Assert.Equal("Settings", form.TabPageSet.Text)
            form.S_Language.Text = "中文简体"
            Assert.Equal("设置", form.TabPageSet.Text)
            Assert.Equal("开始执行", form.btnCreateReport.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MyMenuLimitsTheMainPageTasksAndReportTypes()
        Dim form = StartForm()
        form.List1.SelectedItem = "输出报表"
        form.List2.SelectedItem = "汇总BOM"
        Run(form, "TypeAdd_Click", Nothing, EventArgs.Empty)
        Run(form, "TypeAdd_Click", Nothing, EventArgs.Empty)
        form.List2.SelectedItem = "图纸明细"
        Run(form, "TypeAdd_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"汇总BOM", "图纸明细"}, form.List3.Items.Cast(Of String))
        form.CheckedListType1.SetItemChecked(form.CheckedListType1.Items.IndexOf("输出报表"), True)
        form.CheckedListType1.SetItemChecked(form.CheckedListType1.Items.IndexOf("打包文件"), True)
        Run(form, "MenuSave_Click", Nothing, EventArgs.Empty)
        Assert.Contains("菜单设置已保存。", Messages)
        Assert.Equal({"汇总BOM", "图纸明细"}, form.ComboBoxBOMType2.Items.Cast(Of String))
        form.Close()

        form = StartForm(False)
        Try
            Assert.Equal({"输出报表", "打包文件"}, form.ComboBoxTask.Items.Cast(Of String))
            Assert.Equal("输出报表", form.ComboBoxTask.Text)
            Assert.Equal({"汇总BOM", "图纸明细"}, form.ComboBoxBOMType2.Items.Cast(Of String))
            Run(form, "TypeRemoveAll_Click", Nothing, EventArgs.Empty)
            form.CheckedListType1.SetItemChecked(form.CheckedListType1.Items.IndexOf("打包文件"), False)
            form.CheckedListType1.SetItemChecked(form.CheckedListType1.Items.IndexOf("输出报表"), False)
            Run(form, "MenuSave_Click", Nothing, EventArgs.Empty)
            Assert.Equal(6, form.ComboBoxTask.Items.Count)
            Assert.Equal({"结构BOM", "汇总BOM", "图纸明细"}, form.ComboBoxBOMType2.Items.Cast(Of String))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MyTemplatesLimitTheTemplatesOfAReportType()
        Dim form = StartForm()
        Try
            ExecuteSQLite("INSERT INTO SK_BOM_Option (BOM, TMName) VALUES ('结构BOM', '甲.xlsx')", "SettingsTests")
            ExecuteSQLite("INSERT INTO SK_BOM_Option (BOM, TMName) VALUES ('结构BOM', '乙.xlsx')", "SettingsTests")
            form.List1.SelectedItem = "输出报表"
            form.List2.SelectedItem = "结构BOM"
            Assert.Equal({"甲", "乙"}, form.List4.Items.Cast(Of String))
            form.List4.SelectedItem = "乙"
            Run(form, "TempAdd_Click", Nothing, EventArgs.Empty)
            Run(form, "MenuSave_Click", Nothing, EventArgs.Empty)
            form.ComboBoxBOMType2.Text = "汇总BOM"
            form.ComboBoxBOMType2.Text = "结构BOM"
            Assert.Equal({"乙"}, form.ComboBoxBOMName.Items.Cast(Of String))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WrongSerialIsRefused()
        Dim form = StartForm()
        Try
            form.S_ComName.Text = "ACME"
            form.New_SN.Checked = True
            form.SerialNumber.Text = "1234-5678-9ABC-DEF0-1234-5678-9ABC-DEF0"
            Run(form, "Reg_Click", Nothing, EventArgs.Empty)
            Assert.Contains("授权验证无效。", Messages)
            Assert.False(G_RegOK)
            Assert.Contains("未注册", form.LabelLic.Text)
            Assert.False(form.SerialNumber.ReadOnly)                      '失败后可再次输入
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RegisteredStartEnablesTheSqlServerControlsAndTheTestReachesTheServer()
        Dim form = StartForm()
        Try
            G_RegOK = True
            G_RegEdition = {True, True, True, True, True}
            Run(form, "FunctionalModule")
            Assert.True(form.CheckUdb.Enabled And form.Test.Enabled And form.CreateDB.Enabled)
            form.CheckUdb.Checked = True
            form.txtServer.Text = "127.0.0.1" : form.txtUser.Text = "sa" : form.txtPassword.Text = "x"
            Messages.Clear()
            Run(form, "Test_Click", form.Test, EventArgs.Empty)
            Assert.Single(Messages)
            Assert.StartsWith("连接SQL数据库【127.0.0.1\", Messages(0))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>The template workbook chosen on 主页 in one start is known to a later start from the command line (the
    ''' program itself, run with the drawing's path as the drawing add-in does, or quoted as Windows passes it), which
    ''' writes the drawing list unattended.</summary>
    <Theory>
    <InlineData("")>
    <InlineData("\""")>
    Public Sub CommandLineStartWritesTheDrawingListWithTheTemplateChosenInAnEarlierStart(quote As String)
        Dim data = CopyData("report"), exeDir = Path.GetDirectoryName(GetType(AdvBOMToolsForSW).Assembly.Location)
        Dim form = StartForm(), output As String
        Try
            G_RegOK = True
            G_RegEdition = {True, True, True, True, True}
            form.TextExcel.Text = data & "图纸明细模板.xlsx"
            form.ComBoxBOMSet.Text = "图纸明细"
            Run(form, "UpdateBOMtoSQL_Click", Nothing, EventArgs.Empty)
            form.S_DrwBOMTMName.Text = "图纸明细模板"
            Run(form, "Save_Click", Nothing, EventArgs.Empty)
            form.ComboBoxBOMType2.Text = "图纸明细"
            form.txtBorwse.Text = data & "图纸明细模板.xlsx"
            Run(form, "AddFileRow", data & "TOP.SLDDRW")
            Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
            output = Replace(form.txtSave.Text, "\", "/")
        Finally
            form.Close()
        End Try
        File.Delete(output)
        File.Copy(Path.Combine(Application.StartupPath, G_Config), Path.Combine(exeDir, G_Config), True)

        Dim program = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(exeDir, "AdvBOMToolsForSW.exe") & """ """ & quote & data & "TOP.SLDDRW" & quote & """") With {.UseShellExecute = False})
        Dim rows As String() = Nothing
        Try
            For wait = 1 To 240
                Threading.Thread.Sleep(500)
                Try
                    Using p As New OfficeOpenXml.ExcelPackage(New FileInfo(output))
                        rows = Enumerable.Range(4, 2).Select(Function(r) p.Workbook.Worksheets(1).Cells(r, 3).Text).ToArray
                    End Using
                    If rows(0) <> "" Then Exit For
                Catch ex As Exception When wait < 240
                End Try
            Next
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
        Assert.Equal({"总图", "明细"}, rows)
    End Sub

    <Fact>
    Public Sub CommandLineFromADrawingAddInListsTheDrawingForTheDrawingList()
        Dim form = StartForm()
        Try
            SetField(form, "g_cmd_list", New String() {"图纸明细", CopyData("sw"), "TOP.SLDDRW", ""})
            Run(form, "RunCommandLine")
            Assert.Equal("输出报表", form.ComboBoxTask.Text)
            Assert.Equal("图纸明细", form.ComboBoxBOMType2.Text)
            Assert.EndsWith("\TOP.SLDDRW", CStr(form.DataGridViewFiles.Rows(0).Cells(0).Value))
        Finally
            form.Close()
        End Try
    End Sub
End Class
