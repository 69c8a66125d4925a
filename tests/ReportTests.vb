Imports OfficeOpenXml

''' <summary>
''' 输出报表: structure BOM, summary BOM and drawing list of the stand-in assembly in tests/data/report, written
''' through 开始执行 with the templates of tests/data/templates (and tests/data/report for 图纸明细) imported through
''' 导入模板, read back from the written workbook; then the rules the output rests on.
''' </summary>
Public Class ReportTests
    Private data, tpl As String

    ''' <summary>The form with a full licence state (template import needs a registered edition), the template imported and chosen.</summary>
    Private Function Start(template As String, type As String) As AdvBOMToolsForSW
        Dim form = StartForm()
        G_RegOK = True
        G_RegEdition = {True, True, True, True, True}
        data = CopyData("report")
        tpl = If(type = "图纸明细", data, CopyData("templates"))
        form.TextExcel.Text = tpl & template
        form.ComBoxBOMSet.Text = type
        Run(form, "UpdateBOMtoSQL_Click", Nothing, EventArgs.Empty)
        form.ComboBoxTask.Text = "输出报表"
        form.ComboBoxBOMType2.Text = type
        form.ComboBoxBOMName.Text = GetLeftStr2(template, ".")
        form.txtBorwse.Text = tpl & template
        Return form
    End Function

    ''' <summary>Sets the writer as a user does (option box, 保存设置), lists the files and clicks 开始执行.</summary>
    Private Sub Create(form As AdvBOMToolsForSW, epplus As Boolean, ParamArray files() As String)
        form.S_OfficeOpenXml.Checked = epplus
        Run(form, "Save_Click", Nothing, EventArgs.Empty)
        For Each f In files
            Run(form, "AddFileRow", data & f)
        Next
        Messages.Clear()
        Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Rows of sheet 1 from the start row on, columns 1..cols, until column 1 is empty.</summary>
    Private Function Sheet(file As String, startRow As Integer, cols As Integer, Optional cell As String = Nothing) As List(Of String())
        Using p As New ExcelPackage(New FileInfo(file.Replace("\", "/")))
            Dim s = p.Workbook.Worksheets(1)
            Dim rows As New List(Of String())
            If cell IsNot Nothing Then rows.Add({s.Cells(cell).Text})
            Dim r = startRow
            While s.Cells(r, 1).Text <> ""
                rows.Add(Enumerable.Range(1, cols).Select(Function(c) s.Cells(r, c).Text).ToArray)
                r += 1
            End While
            Return rows
        End Using
    End Function

    Private Sub Sql(text As String)
        ExecuteSQLite(text, "ReportTests")
    End Sub

    <Fact>
    Public Sub SqlOptionSendsTheRowsToTheServerTableInsteadOfExcel()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            Run(form, "AddFileRow", data & "TOP.SLDASM")
            form.txtServer.Text = "127.0.0.1" : form.txtDatabase.Text = "SKSoftware" : form.txtUser.Text = "sa" : form.txtPassword.Text = "x"
            form.S_Sql.Checked = True : form.CheckUdb.Checked = True : form.RadioSqlDb.Checked = True
            Run(form, "SetSettingGlobals")
            Messages.Clear()
            Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
            Assert.Contains(Messages, Function(m) m.Contains("错误位置：WriteCustomSQL"))
            Assert.False(File.Exists(data & "TOP.xlsx"))
        Finally
            G_S_SaveSQL = False
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub StructureBomListsEveryLevelWithQuantities(epplus As Boolean)
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            Create(form, epplus, "TOP.SLDASM")
            Assert.Equal(data & "TOP.xlsx", form.txtSave.Text)
            Dim rows = Sheet(form.txtSave.Text, 4, 6, "B2")
            Assert.Equal("R-100", rows(0)(0))
            rows.RemoveAt(0)
            '序号, 层级, 代号, 名称, 数量, 材料; the suppressed NUT is left out
            Assert.Equal({"1|0|R-100|机架总装|1|", "2|.1|R-110|支架|1|", "3|..2|R-111|底板|1|不锈钢", "4|..2|GB-5783|螺栓|3|Q235", "5|.1|GB-5783|螺栓|2|Q235"},
                         rows.Select(Function(r) String.Join("|", r)))
            Assert.Contains("数据写入完成！是否打开该文件？", Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub SummaryBomAddsUpTheSamePartOverAllLevelsInCodeOrder(epplus As Boolean)
        Dim form = Start("汇总BOM模板.xlsx", "汇总BOM")
        Try
            Create(form, epplus, "TOP.SLDASM")
            '序号, 代号, 名称, 数量, 材料: the 3 + 2 bolts make one row of 5, rows sorted by 代号 (汇总排序 2)
            Assert.Equal({"1|GB-5783|螺栓|5|Q235", "2|R-100|机架总装|1|", "3|R-110|支架|1|", "4|R-111|底板|1|不锈钢"},
                         Sheet(form.txtSave.Text, 4, 5).Select(Function(r) String.Join("|", r)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingListHasOneRowPerSheetWithTheModelsProperties()
        Dim form = Start("图纸明细模板.xlsx", "图纸明细")
        Try
            Create(form, True, "TOP.SLDDRW")
            Dim rows = Sheet(form.txtSave.Text, 4, 8, "E2")
            Assert.Equal("机架总装图", rows(0)(0))
            Assert.Equal({"1", data & "TOP.SLDDRW", "总图", "A2-横向.slddrt", "1:5", "1", "R-100", "机架总装"}, rows(1))
            Assert.Equal({"2", data & "TOP.SLDDRW", "明细", "A3-横向.slddrt", "1:2", "1", "R-100", "机架总装"}, rows(2))
            Assert.Equal(3, rows.Count)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExclusionByTemplateConditionAndBySuppressedState()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            Sql("UPDATE SK_BOM_Option SET Exclude = 'R-111:3' WHERE TMName = '结构BOM模板.xlsx'")
            Run(form, "BOMName")
            form.S_Sup.Checked = False
            Create(form, True, "TOP.SLDASM")
            Dim codes = Sheet(form.txtSave.Text, 4, 3).Select(Function(r) r(2)).ToList
            Assert.Equal({"R-100", "R-110", "GB-5783", "GB-5783", "GB-6170"}, codes)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ColumnRulesExtractAndReplaceFromCheckList()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            form.TextCheckList.Text = tpl & "材料对照.xlsx"
            Run(form, "UpdateCheckList_Click", Nothing, EventArgs.Empty)
            Sql("INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES ('前缀', '7', '[3]|S-', '[提取]', '结构BOM', '结构BOM模板.xlsx', '')")
            Sql("INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES ('牌号', '8', '[6]|材料对照.xlsx', '[替换]', '结构BOM', '结构BOM模板.xlsx', '')")
            Run(form, "BOMName")
            Create(form, True, "TOP.SLDASM")
            Assert.Equal({"R||", "R||", "R|不锈钢|SUS304", "GB|Q235|Q235B", "GB|Q235|Q235B"},
                         Sheet(form.txtSave.Text, 4, 8).Select(Function(r) r(6) & "|" & r(5) & "|" & r(7)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PreviewSavesOnlyTheCheckedRowsWithTheirEdits()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            Sql("UPDATE SK_BOM_Option SET BomOpts = '[PREVIEW=1]' WHERE TMName = '结构BOM模板.xlsx'")
            Run(form, "BOMName")
            Create(form, True, "TOP.SLDASM")
            Dim grid = form.DataGridViewPreView1
            Assert.Same(form.TabPagePreData, form.TabControlMain.SelectedTab)
            Assert.Equal(5, grid.Rows.Count)
            Assert.False(File.Exists(form.txtSave.Text.Replace("\", "/")))
            form.ToolStripMenuItemPre1_2.PerformClick()
            grid.Rows(1).Cells(0).Value = True
            grid.Rows(3).Cells(0).Value = True
            grid.Rows(3).Cells(5).Value = "螺栓M8"
            form.PreDataSavePath.Text = data & "预览.xlsx"
            Run(form, "btnPreSaveDoc_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"1|.1|R-110|支架|1", "2|..2|GB-5783|螺栓M8|3"},
                         Sheet(data & "预览.xlsx", 4, 5).Select(Function(r) String.Join("|", r)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PagedOutputCopiesTheHeaderRowsOntoEachFollowingPage()
        Dim form = Start("汇总BOM模板.xlsx", "汇总BOM")
        Try
            Sql("UPDATE SK_BOM_Option SET BomOpts = '[PAGEROWS=6]/[HEADER=1:3]' WHERE TMName = '汇总BOM模板.xlsx'")
            Run(form, "BOMName")
            Create(form, True, "TOP.SLDASM")
            '6 rows a page: page 1 holds rows 4-6, page 2 gets header rows 1-3 again and the fourth row at row 10
            Dim rows = Sheet(form.txtSave.Text, 1, 2)
            Assert.Equal({"产品汇总BOM|", "代号:|", "序号|代号", "1|GB-5783", "2|R-100", "3|R-110", "产品汇总BOM|", "代号:|", "序号|代号", "4|R-111"},
                         rows.Select(Function(r) String.Join("|", r)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub QuoteRuleWithANonNumericNameInBracketsStillWritesTheReport()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            Sql("INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES ('规格', '7', '[4]/[名称]', '[引用]', '结构BOM', '结构BOM模板.xlsx', '')")
            Run(form, "BOMName")
            Create(form, True, "TOP.SLDASM")
            Assert.DoesNotContain(Messages, Function(m) m.Contains("错误位置"))
            Dim rows = Sheet(form.txtSave.Text, 4, 7)
            Assert.Equal(5, rows.Count)
            Assert.StartsWith("机架总装/", rows(0)(6))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TreeSortWithoutLevelColumnPutsChildrenAfterTheirParent()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            Sql("UPDATE SK_BOM_List SET Type = '' WHERE Title = '层级' AND TMName = '结构BOM模板.xlsx'")
            Sql("UPDATE SK_BOM_List SET Type = '类别' WHERE Title = '材料' AND TMName = '结构BOM模板.xlsx'")
            Sql("UPDATE SK_BOM_Option SET TreeSort = 'Q235/*' WHERE TMName = '结构BOM模板.xlsx'")
            Run(form, "BOMName")
            Create(form, True, "TOP.SLDASM")
            Assert.Equal({"1|R-100|1", "2|GB-5783|2", "3|R-110|1", "4|GB-5783|3", "5|R-111|1"},
                         Sheet(form.txtSave.Text, 4, 5).Select(Function(r) r(0) & "|" & r(2) & "|" & r(4)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingListLeavesAnEmptyPropertyInTheThirdColumnEmpty()
        Dim form = Start("图纸明细模板.xlsx", "图纸明细")
        Try
            Sql("UPDATE SK_BOM_List SET ValueName = '材料', Type = '属性' WHERE TMName = '图纸明细模板.xlsx' AND ColumnNo = '3'")
            Run(form, "BOMName")
            Create(form, True, "TOP.SLDDRW")
            Assert.Equal({"1", data & "TOP.SLDDRW", "", "A2-横向.slddrt", "1:5", "1", "R-100", "机架总装"}, Sheet(form.txtSave.Text, 4, 8)(0))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RepeatedPartUnderAHiddenSubAssemblyIsOneRow()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            File.WriteAllText(Replace(data & "HID.SLDASM", "\", "/"), File.ReadAllText(Replace(data & "TOP.SLDASM", "\", "/")).Replace("""SUB.SLDASM"" config=""默认""", """SUB.SLDASM"" config=""默认"" hidden=""true"""))
            form.S_Hid.Checked = False : form.S_Sum.Checked = False
            Create(form, True, "HID.SLDASM")
            Assert.Equal({"R-100|1", "R-110|1", "R-111|1", "GB-5783|3", "GB-5783|2"},
                         Sheet(form.txtSave.Text, 4, 5).Select(Function(r) r(2) & "|" & r(4)))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ComponentThatFailsToOpenGetsNoPropertiesOfThePreviousOne()
        Dim form = Start("结构BOM模板.xlsx", "结构BOM")
        Try
            File.WriteAllText(Replace(data & "BAD.SLDPRT", "\", "/"), "no document")
            File.WriteAllText(Replace(data & "BAD.SLDASM", "\", "/"), "<document><configuration name=""默认"" active=""true""><component path=""BOLT.SLDPRT"" config=""默认""/><component path=""BAD.SLDPRT"" config=""默认""/></configuration></document>")
            Create(form, True, "BAD.SLDASM")
            Assert.Equal({"<BAD.SLDASM>", "GB-5783", "<BAD.SLDPRT>"}, Sheet(form.txtSave.Text, 4, 3).Select(Function(r) r(2)))
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub PagedOutputWithOnlyAFooterFillsTheFirstPage(epplus As Boolean)
        Dim form = Start("汇总BOM模板.xlsx", "汇总BOM")
        Try
            Sql("UPDATE SK_BOM_Option SET BomOpts = '[PAGEROWS=6]/[FOOTER=6:6]' WHERE TMName = '汇总BOM模板.xlsx'")
            Run(form, "BOMName")
            Create(form, epplus, "TOP.SLDASM")
            'page 1: rows 4-5 and the footer row 6; page 2: rows 7-8
            Assert.Equal({"1|GB-5783", "2|R-100", "3|R-110", "4|R-111"},
                         Sheet(form.txtSave.Text, 4, 2).Concat(Sheet(form.txtSave.Text, 7, 2)).Select(Function(r) String.Join("|", r)))
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub PageCopyOutputWritesThePageTotalWithoutExtraTables(epplus As Boolean)
        Dim form = Start("汇总BOM模板.xlsx", "汇总BOM")
        Try
            Sql("UPDATE SK_BOM_Option SET Header = '代号:B2/[PAGES]:H2', BomOpts = '[PAGEROWS=6]/[PAGECOPY=7,5]/[BOMROWS=2,3,2]' WHERE TMName = '汇总BOM模板.xlsx'")
            Run(form, "BOMName")
            Create(form, epplus, "TOP.SLDASM")
            Assert.Equal("2", Sheet(form.txtSave.Text, 1, 1, "H2")(0)(0))
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub GeneralTableMergesEqualMaxAndMinByTheirExcelColumns(epplus As Boolean)
        Dim form = Start("图纸明细模板.xlsx", "图纸明细")
        Try
            Sql("UPDATE SK_BOM_Option SET BomOpts = '[GENERALTABLE=1]' WHERE TMName = '图纸明细模板.xlsx'")
            Sql("INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES ('最大', '10', '', 'MAX', '图纸明细', '图纸明细模板.xlsx', '')")
            Sql("INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES ('最小', '11', '', 'MIN', '图纸明细', '图纸明细模板.xlsx', '')")
            Run(form, "BOMName")
            Create(form, epplus, "TOP.SLDDRW")
            Using p As New ExcelPackage(New FileInfo(form.txtSave.Text.Replace("\", "/")))
                Assert.Contains("J4:K4", p.Workbook.Worksheets(1).MergedCells.ToList)
            End Using
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub AnEmptyExtraTableStillLeavesTheSettingsSheetOut(epplus As Boolean)
        Dim form = Start("汇总BOM模板.xlsx", "汇总BOM")
        Try
            Sql("UPDATE SK_BOM_Option SET Exclude = '/GB-5783:2;R-100:2;R-110:2;R-111:2', BomOpts = '[PAGEROWS=6]/[PAGECOPY=7,5]/[BOMROWS=2,3,2]/[MULTIBOM=2]' WHERE TMName = '汇总BOM模板.xlsx'")
            Run(form, "BOMName")
            Create(form, epplus, "TOP.SLDASM")
            Using p As New ExcelPackage(New FileInfo(form.txtSave.Text.Replace("\", "/")))
                Assert.Equal(1, p.Workbook.Worksheets.Count)
            End Using
            Assert.Contains("数据写入完成！是否打开该文件？", Messages)
        Finally
            form.Close()
        End Try
    End Sub
End Class
