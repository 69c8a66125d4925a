''' <summary>
''' 模板设置 / 对照表 / 物料表: the template workbooks of tests/data/templates imported, read back, copied, edited and
''' deleted through the form's own handlers over the local SQLite file.
''' </summary>
Public Class TemplateTests
    ''' <summary>
    ''' Folder of the copied template data, set by Start. File names are appended to it directly
    ''' with &amp;, with no separator added.
    ''' </summary>
    Private dir As String

    ''' <summary>The form with a full licence state (template import needs a registered edition) and a copy of the data.</summary>
    Private Function Start() As AdvBOMToolsForSW
        Dim form = StartForm()
        ' The licence globals are set after StartForm, so they replace whatever state the form
        ' computed while loading.
        G_RegOK = True
        G_RegEdition = {True, True, True, True, True}
        ' Sizes the code table to 8 by 2 and fills only its first cell; no other cell is read
        ' here.
        ReDim G_RegCode(7, 1)
        G_RegCode(0, 0) = "A"
        ' Reassigned on every Start, so each test imports from its own fresh copy of
        ' tests/data/templates.
        dir = CopyData("templates")
        Return form
    End Function

    ''' <summary>
    ''' Fills the two fields that the import handler reads, then calls the handler with no sender,
    ''' the same way a button click would.
    ''' </summary>
    Private Sub Import(form As AdvBOMToolsForSW, file As String, type As String)
        form.TextExcel.Text = dir & file
        form.ComBoxBOMSet.Text = type
        Run(form, "UpdateBOMtoSQL_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Returns -1 when QuerySQLite gives back no table. An assertion of 0 therefore means an empty
    ''' result, not a failed query.
    ''' </summary>
    Private Function Rows(sql As String, Optional db As String = "") As Integer
        Dim dt = QuerySQLite(sql, db)
        Return If(dt Is Nothing, -1, dt.Rows.Count)
    End Function

    <Fact>
    Public Sub ImportedTemplateIsOfferedOnMainPageAndReadBack()
        Dim form = Start()
        Try
            Import(form, "结构BOM模板.xlsx", "结构BOM")
            Assert.Contains("结构BOM模板.xlsx", form.ComBoxBOMDel.Items.Cast(Of String))
            Assert.Equal("结构BOM", form.ComboBoxBOMType2.Text)
            Assert.Contains("结构BOM模板", form.ComboBoxBOMName.Items.Cast(Of String))
            form.ComboBoxBOMName.Text = "结构BOM模板"
            Run(form, "GetBOMTypeOption")
            Dim cols As String(,) = Field(form, "g_BOM_Col_List")
            ' Row 0 of g_BOM_Col_List holds the column headers. Rows 1 to 3 hold the sheet column
            ' number, the name and the value source of each column.
            Assert.Equal({"序号", "层级", "代号", "名称", "数量", "材料"}, Enumerable.Range(0, 6).Select(Function(j) cols(0, j)))
            ' Array index 2 (代号) stores sheet column "3", so array index j maps to sheet column
            ' j+1 in this template. g_BOM_Col_Code is 3 and 数量 at index 4 gives g_BOM_Col_Qty 5.
            Assert.Equal("3", cols(1, 2)) : Assert.Equal("代号", cols(2, 2)) : Assert.Equal("$代号", cols(3, 2))
            Dim opt As String() = Field(form, "g_BOM_Col_Option")
            Assert.Equal("结构BOM", opt(1))
            ' Option index 1 holds the report type and index 12 holds the template's workbook
            ' name.
            Assert.Equal("结构BOM模板.xlsx", opt(12))
            Assert.Equal(4, Field(form, "g_BOM_Line_Start"))
            Assert.Equal(3, Field(form, "g_BOM_Col_Code"))
            Assert.Equal(5, Field(form, "g_BOM_Col_Qty"))
            Dim title As String(,) = Field(form, "g_BOM_Title")
            ' Title entries pair a placeholder with the cell it fills: [日期] goes to F2.
            Assert.Equal("[日期]", title(2, 0)) : Assert.Equal("F2", title(2, 1))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ImportRefusesTemplateOfAnotherTypeAndStoresNothing()
        Dim form = Start()
        Try
            Import(form, "结构BOM模板.xlsx", "汇总BOM")
            Assert.Contains(Messages, Function(m) m.Contains("报表类型与模板中定义的不相符"))
            ' Rows returns 0 rather than -1, so the table exists and simply has no rows for the
            ' refused workbook.
            Assert.Equal(0, Rows("SELECT * FROM SK_BOM_List WHERE TMName = '结构BOM模板.xlsx'"))
            Assert.Empty(form.ComBoxBOMDel.Items)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DuplicateThenDeleteTemplate()
        Dim form = Start()
        Try
            Import(form, "汇总BOM模板.xlsx", "汇总BOM")
            form.S_BOMName.Text = "汇总副本.xlsx"
            Run(form, "btnBOMDuplicate_Click", Nothing, EventArgs.Empty)
            ' The copy appears with its extension upper-cased even though .xlsx was typed, and the
            ' later queries compare with UPPER for that reason.
            Assert.Equal("汇总副本.XLSX", form.ComBoxBOMDel.Text)
            ' Setting the report type is what refills ComboBoxBOMName, so it must come before the
            ' name is checked.
            form.ComboBoxBOMType2.Text = "汇总BOM"
            Assert.Contains("汇总副本", form.ComboBoxBOMName.Items.Cast(Of String))
            form.ComboBoxBOMName.Text = "汇总副本"
            Run(form, "GetBOMTypeOption")
            Dim cols As String(,) = Field(form, "g_BOM_Col_List")
            Assert.Equal(5, cols.GetLength(1))
            Assert.Equal("$数量", cols(3, 3))

            ' a second copy under the same name is refused
            Run(form, "btnBOMDuplicate_Click", Nothing, EventArgs.Empty)
            Assert.Contains(Messages, Function(m) m.Contains("已存在"))

            ' Delete acts on the name selected in ComBoxBOMDel, which is still the copy at this
            ' point.
            Run(form, "DelBOMFromSQL_Click", Nothing, EventArgs.Empty)
            Assert.DoesNotContain("汇总副本.XLSX", form.ComBoxBOMDel.Items.Cast(Of String))
            Assert.Equal("汇总BOM模板.xlsx", form.ComBoxBOMDel.Text)
            ' The grid has one more column than the template: the 5 columns of 汇总BOM give 6, and
            ' the 6 of 结构BOM give 7.
            Assert.Equal(6, form.DataGridViewBOMList.ColumnCount)
            Assert.DoesNotContain("汇总副本", form.ComboBoxBOMName.Items.Cast(Of String))
            Assert.Equal(0, Rows("SELECT * FROM SK_BOM_List WHERE UPPER(TMName) = '汇总副本.XLSX'"))
            Assert.Equal(0, Rows("SELECT * FROM SK_BOM_Option WHERE UPPER(TMName) = '汇总副本.XLSX'"))
            ' The original keeps 5 SK_BOM_List rows, matching its 5 columns, so deleting the copy
            ' did not touch it.
            Assert.Equal(5, Rows("SELECT * FROM SK_BOM_List WHERE TMName = '汇总BOM模板.xlsx'"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAnotherTemplateOnMainPageLeavesTheShownTemplateWholeForSaving()
        Dim form = Start()
        Try
            Import(form, "结构BOM模板.xlsx", "结构BOM")
            Import(form, "汇总BOM模板.xlsx", "汇总BOM")
            Assert.Equal("汇总BOM模板.xlsx", form.ComBoxBOMDel.Text)
            form.ComboBoxTask.Text = "输出报表"
            form.ComboBoxBOMType2.Text = "结构BOM"
            form.ComboBoxBOMName.Text = "结构BOM模板"
            Run(form, "BOMName")
            ' Picking 结构BOM on the main page does not reload the grid. It still shows the 5-column
            ' 汇总BOM template, plus one.
            Assert.Equal(6, form.DataGridViewBOMList.ColumnCount)
            Run(form, "保存模板设置ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            ' Saving writes the template shown in the grid, so 汇总BOM keeps its 5 rows even though
            ' g_BOM_Col_Option now names the 结构BOM workbook.
            Assert.Equal(5, Rows("SELECT * FROM SK_BOM_List WHERE TMName = '汇总BOM模板.xlsx'"))
            Assert.Equal("结构BOM模板.xlsx", CType(Field(form, "g_BOM_Col_Option"), String())(12))

            Messages.Clear()
            form.ComboBoxBOMType2.Text = "汇总BOM"
            form.ComboBoxBOMName.Text = "汇总BOM模板"
            Run(form, "BOMName")
            ' Switching back must raise no message and must read the intact 5 columns.
            Assert.Empty(Messages)
            Assert.Equal(5, CType(Field(form, "g_BOM_Col_List"), String(,)).GetLength(1))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EditedColumnsAreSavedAndReadBack()
        Dim form = Start()
        Try
            Import(form, "结构BOM模板.xlsx", "结构BOM")
            Dim grid = form.DataGridViewBOMList
            Assert.Equal(7, grid.ColumnCount)
            ' Grid column k holds array column k-1, so cell 4 edits 名称 (index 3) in the header
            ' row.
            grid.Rows(0).Cells(4).Value = "零件名称"
            Run(form, "添加列ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            ' Rows 0 to 3 of the new grid column 7 receive the header, sheet column, name and
            ' source, matching rows 0 to 3 of g_BOM_Col_List.
            For Each v In {"备注", "7", "备注", "[常量]"}.Select(Function(x, k) New With {x, k})
                grid.Rows(v.k).Cells(7).Value = v.x
            Next
            ' Column 6 of the grid is 材料 (array index 5). Deleting it lets the new 备注 column take
            ' index 5 when read back.
            grid.CurrentCell = grid.Rows(0).Cells(6)
            Run(form, "删除列ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Run(form, "保存模板设置ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Assert.Contains("模板设置保存完毕。", Messages)

            form.ComboBoxBOMName.Text = "结构BOM模板"
            Run(form, "GetBOMTypeOption")
            Dim cols As String(,) = Field(form, "g_BOM_Col_List")
            Assert.Equal({"序号", "层级", "代号", "零件名称", "数量", "备注"}, Enumerable.Range(0, 6).Select(Function(j) cols(0, j)))
            Assert.Equal("[常量]", cols(3, 5))
            Assert.Equal("结构BOM", CType(Field(form, "g_BOM_Col_Option"), String())(1))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckListImportedShownAndDeleted()
        Dim form = Start()
        Try
            form.TextCheckList.Text = dir & "材料对照.xlsx"
            Run(form, "UpdateCheckList_Click", Nothing, EventArgs.Empty)
            Assert.Contains("材料对照.xlsx", form.ComboBoxCheckList.Items.Cast(Of String))
            form.ComboBoxCheckList.Text = "材料对照.xlsx"
            ' Row 1 is 不锈钢 mapped to SUS304; the order read back later shows that row 0 was Q235.
            Assert.Equal(3, form.DataGridViewCheckList.Rows.Count)
            Assert.Equal("不锈钢", form.DataGridViewCheckList.Rows(1).Cells(1).Value)
            Assert.Equal("SUS304", form.DataGridViewCheckList.Rows(1).Cells(2).Value)

            ' row menu: 不锈钢 one row up, a rule on 铝, then 保存表 and read back
            Dim grid = form.DataGridViewCheckList
            grid.CurrentCell = grid.Rows(1).Cells(1)
            ' Moving 不锈钢 up gives the order 不锈钢, Q235, 铝, so 铝 is now at row 2, which receives the
            ' rule flag.
            Run(form, "上移行ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            grid.Rows(2).Cells(0).Value = "1"
            Run(form, "SaveCheckList_Click", Nothing, EventArgs.Empty)
            Assert.Contains("对照表记录【材料对照.xlsx】保存成功！", Messages)
            ' Reloading from the database confirms that both the new order and the flag were
            ' stored, not only shown.
            Run(form, "ShowCheckListData", "材料对照.xlsx")
            Assert.Equal({"不锈钢", "Q235", "铝"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
            Assert.Equal("1", grid.Rows(2).Cells(0).Value)

            form.ComboBoxCheckList.Text = "材料对照.xlsx"
            Run(form, "DelCheckList_Click", Nothing, EventArgs.Empty)
            Assert.Empty(form.ComboBoxCheckList.Items)
            ' Only one check list was imported, so deleting it must leave SK_BOM_CheckList empty.
            Assert.Equal(0, Rows("SELECT * FROM SK_BOM_CheckList"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CheckListUsedByReplaceColumnRule()
        Dim form = Start()
        Try
            form.TextCheckList.Text = dir & "材料对照.xlsx"
            Run(form, "UpdateCheckList_Click", Nothing, EventArgs.Empty)
            Import(form, "结构BOM模板.xlsx", "结构BOM")
            ' 模板设置: a column 材质 taking column 6 (材料) through the check list, saved
            Dim grid = form.DataGridViewBOMList
            Run(form, "添加列ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            ' Source [6] names sheet column 6 (array index 5, 材料) and the list to look it up in.
            ' Column 7 is the target, and [替换] marks a replacement rule.
            For Each v In {"材质", "7", "[6]|材料对照.xlsx", "[替换]"}.Select(Function(x, k) New With {x, k})
                grid.Rows(v.k).Cells(7).Value = v.x
            Next
            Run(form, "保存模板设置ToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Run(form, "GetBOMTypeOption")

            SetField(form, "g_BOM_SYSCol", -1)
            ' Three rows by seven columns: index 5 holds the material read through [6], and index
            ' 6 receives the new 材质 column.
            Dim bom(2, 6) As String
            For Each r In {0, 1, 2}
                bom(r, 5) = {"Q235", "铝", "木材"}(r)
            Next
            Dim result As String(,) = Run(form, "GetNewColValueBOM", bom)
            ' Q235 and 铝 are replaced from the check list. 木材 has no entry and passes through
            ' unchanged.
            Assert.Equal({"Q235B", "6061-T6", "木材"}, {result(0, 6), result(1, 6), result(2, 6)})
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub IntermediateTableTabListsErpTemplateAndBuildsItsGrids()
        Dim form = Start()
        Try
            ' The server text is filled before the import, ahead of the intermediate table tab
            ' being shown.
            form.txtServer2.Text = "127.0.0.1"
            Import(form, "ERP接口模板.xlsx", "ERP接口")
            ' Selecting the tab is what fills the template name, the table labels and the two
            ' grids' columns checked below.
            form.TabControlMain.SelectedTab = form.TabPageTable
            Assert.Equal("ERP接口模板", form.ComBoxTableName.Text)
            Assert.Equal("基础物料-ERP_ITEM", form.ERPITEM.Text)
            Assert.Equal("BOM主表-ERP_BOMMASTER", form.ERPBOM2.Text)
            Assert.Equal({"代号", "名称", "材料"}, form.DataGridViewERPITEM.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal({"父项代号", "子项代号", "数量", "次序"}, form.DataGridViewERPBOM.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            ' no server answers at 127.0.0.1: no record list is read
            Run(form, "btnERPSearch_Click", Nothing, EventArgs.Empty)
            Assert.Empty(form.ComboBoxRecord.Items)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MaterialRowsImportedOnceAndFoundBySearch()
        Dim form = Start()
        Try
            Import(form, "物料模板.xlsx", "物料信息")
            form.txtServer2.Text = "127.0.0.1"
            form.TabControlMain.SelectedTab = form.TabPageTable
            form.TabControlData.SelectedTab = form.TabPageMat
            Assert.Equal("物料模板", form.ComboBoxBasicTempList.Text)
            form.InputExcel.Text = dir & "物料表.xlsx"
            Run(form, "btnBrowseExcel_Click", Nothing, EventArgs.Empty)
            ' The import reports a row count of 3, and the same 3 rows are shown in
            ' DataGridViewTable.
            Assert.Contains("物料表导入完毕，共3条数据。", Messages)
            Assert.Equal(3, form.DataGridViewTable.Rows.Count)

            ' the same rows again update the stored ones (same 代号 and 版本) instead of adding more
            Run(form, "btnBrowseExcel_Click", Nothing, EventArgs.Empty)
            Assert.Equal(3, Rows("SELECT * FROM MatData", G_MatDb))

            ' Cell 1 of the first title row is used as a search value; with 垫圈 the search keeps
            ' only GB-002.
            form.DataGridViewTitle.Rows(0).Cells(1).Value = "垫圈"
            Run(form, "SearchBasicData", 1)
            Assert.Equal(1, form.DataGridViewTable.Rows.Count)
            Assert.Equal("GB-002", form.DataGridViewTable.Rows(0).Cells(2).Value)
            Assert.Equal("8", form.DataGridViewTable.Rows(0).Cells(4).Value)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SearchWithDefaultVersionCellShowsOneRowPerCode()
        Dim form = Start()
        Try
            Import(form, "物料模板.xlsx", "物料信息")
            form.TabControlMain.SelectedTab = form.TabPageTable
            form.TabControlData.SelectedTab = form.TabPageMat
            form.InputExcel.Text = dir & "物料表.xlsx"
            Run(form, "btnBrowseExcel_Click", Nothing, EventArgs.Empty)
            ' a second version C of MT-100 next to version B
            ExecuteSQLite("INSERT INTO MatData SELECT * FROM MatData WHERE rowid = 3", "t", G_MatDb)
            ExecuteSQLite("UPDATE MatData SET 版本 = 'C' WHERE rowid = 4", "t", G_MatDb)
            ' The version search cell starts as --. With that value the search returns one row per
            ' code, so the four stored rows show as three.
            Assert.Equal("--", form.DataGridViewTitle.Rows(0).Cells(3).Value)
            Run(form, "SearchBasicData", 1)
            Assert.Equal({"GB-001", "GB-002", "MT-100"}, form.DataGridViewTable.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)))
        Finally
            form.Close()
        End Try
    End Sub
End Class
