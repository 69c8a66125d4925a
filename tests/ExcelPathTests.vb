Imports OfficeOpenXml

''' <summary>
''' The Excel-interop paths, taken when 设置 ▸ S_OfficeOpenXml is off: template import (ReadExcel), check-list
''' import (ReadCheckList) and the report writers (WriteExcel, and WriteExcelByResize with [EXCELFASTWRITE=1]),
''' run through the form's own methods on real .xlsx files. Written files are read back with EPPlus.
''' </summary>
Public Class ExcelPathTests
    ''' <summary>
    ''' Every Excel-interop test starts here. S_OfficeOpenXml is unchecked and then
    ''' SetSettingGlobals runs, the same pair of steps used later to switch to EPPlus. Messages is
    ''' cleared so the assertions see only the boxes raised by the call under test.
    ''' </summary>
    Private Function InteropForm() As AdvBOMToolsForSW
        Dim form = StartForm()
        form.S_OfficeOpenXml.Checked = False
        Run(form, "SetSettingGlobals")
        Messages.Clear()
        Return form
    End Function

    ''' <summary>
    ''' Copies row i of a two-dimensional array into a flat array whose length is the second
    ''' dimension; for g_BOM_Col_List, Row(cols, 1) gives the six column numbers "1" to "6".
    ''' </summary>
    Private Shared Function Row(a(,) As String, i As Integer) As String()
        Return Enumerable.Range(0, a.GetLength(1)).Select(Function(k) a(i, k)).ToArray()
    End Function

    <Fact>
    Public Sub ReadExcelReadsTemplateSettingsSheetAsTheEPPlusPathDoes()
        Dim form = InteropForm()
        Try
            form.TextExcel.Text = CopyData("templates") & "结构BOM模板.xlsx"
            Assert.True(Run(form, "ReadExcel"))
            ' g_BOM_Col_List has one row per setting and one column per template column: titles,
            ' column numbers, value names (Nothing where the template has none) and types. These
            ' are the four fields ImportTests inserts as Title, ColumnNo, ValueName and Type.
            Dim cols = CType(Field(form, "g_BOM_Col_List"), String(,))
            Dim opts = CType(Field(form, "g_BOM_Col_Option"), String())
            Assert.Equal({"序号", "层级", "代号", "名称", "数量", "材料"}, Row(cols, 0))
            Assert.Equal({"1", "2", "3", "4", "5", "6"}, Row(cols, 1))
            Assert.Equal({Nothing, Nothing, "代号", "名称", "数量", "材料"}, Row(cols, 2))
            Assert.Equal({"序号", "层级", "$代号", Nothing, "$数量", Nothing}, Row(cols, 3))
            ' g_BOM_Col_Option follows the SK_BOM_Option column order used in ImportTests: 0 is
            ' the start row ("4", where WriteExcel puts the first data row), 1 the BOM type, 9 the
            ' header cell map, 11 the option string and 12 the template file name.
            Assert.Equal("4", opts(0))
            Assert.Equal("结构BOM", opts(1))
            Assert.Null(opts(2))
            Assert.Equal("代号:B2/名称:D2/[日期]:F2", opts(9))
            Assert.Equal("结构BOM模板.xlsx", opts(12))

            form.S_OfficeOpenXml.Checked = True
            Run(form, "SetSettingGlobals")
            Assert.True(Run(form, "ReadExcel"))
            ' Cast(Of String) flattens both 2-D arrays in row-major order, so the interop and
            ' EPPlus reads are compared cell by cell; the empty Messages shows neither path raised
            ' a box.
            Assert.Equal(cols.Cast(Of String).ToArray(), CType(Field(form, "g_BOM_Col_List"), String(,)).Cast(Of String).ToArray())
            Assert.Equal(opts, CType(Field(form, "g_BOM_Col_Option"), String()))
            Assert.Empty(Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReadExcelFailsOnAWorkbookWithoutSettingsSheet()
        Dim form = InteropForm()
        Try
            form.TextExcel.Text = CopyData("templates") & "材料对照.xlsx"
            ' The check-list workbook has no settings sheet, so ReadExcel returns False after
            ' exactly one error box that names it.
            Assert.False(Run(form, "ReadExcel"))
            Assert.Single(Messages)
            Assert.Contains("Err: ReadExcel", Messages(0))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReadCheckListReadsPairsFromRowTwoUntilFirstEmptyA()
        Dim form = InteropForm()
        Try
            form.TextCheckList.Text = CopyData("templates") & "材料对照.xlsx"
            Assert.True(Run(form, "ReadCheckList"))
            Dim list = CType(Field(form, "g_CheckList"), String(,))
            ' g_CheckList is indexed (side, pair): side 0 is column A's match value and side 1
            ' column B's mapped value. UBound of dimension 2 equal to 2 means three pairs were
            ' read, from rows 2 to 4.
            Assert.Equal(2, UBound(list, 2))
            Assert.Equal({"Q235", "不锈钢", "铝"}, {list(0, 0), list(0, 1), list(0, 2)})
            Assert.Equal({"Q235B", "SUS304", "6061-T6"}, {list(1, 0), list(1, 1), list(1, 2)})
            Assert.Empty(Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReadCheckListFailsWhenAUsedRowHasNoValueInB()
        Dim form = InteropForm()
        Try
            Dim dir = CopyData("templates")
            Using p As New ExcelPackage()
                Dim s = p.Workbook.Worksheets.Add("对照表")
                s.Cells("A1").Value = "匹配值" : s.Cells("B1").Value = "对应值"
                s.Cells("A2").Value = "Q235" : s.Cells("B2").Value = "Q235B"
                s.Cells("A3").Value = "铜"
                ' The form gets the backslash path while FileInfo gets slashes, which .NET accepts
                ' as a separator on every platform; row 3 has A filled and B empty, the case that
                ' must fail.
                p.SaveAs(New FileInfo(Replace(dir, "\", "/") & "缺值.xlsx"))
            End Using
            form.TextCheckList.Text = dir & "缺值.xlsx"
            Assert.False(Run(form, "ReadCheckList"))
            Assert.Single(Messages)
            Assert.Contains("Err: ReadCheckList", Messages(0))
        Finally
            form.Close()
        End Try
    End Sub

    ''' <summary>Template read and parsed by the form, then a four-row tree BOM as GetBomOut lays it out.</summary>
    Private Function PrepareTreeReport(form As AdvBOMToolsForSW, dir As String) As String
        form.TextExcel.Text = dir & "结构BOM模板.xlsx"
        form.txtBorwse.Text = form.TextExcel.Text
        Assert.True(Run(form, "ReadExcel"))
        ' Empty options come back from the settings database as "", not Nothing.
        Dim opts = CType(Field(form, "g_BOM_Col_Option"), String())
        ' Field returns the form's own array object, so this loop changes the options the form
        ' itself uses.
        For i = 0 To UBound(opts)
            If opts(i) Is Nothing Then opts(i) = ""
        Next
        Run(form, "INIT_BOMInfo")
        form.S_LevGroup.Checked = True
        ' S_LevGroup is applied through SetSettingGlobals; the outline-level assertions below
        ' check its effect, which is the depth of the level string minus one.
        Run(form, "SetSettingGlobals")
        SetField(form, "g_BOM_Type", "Tree")
        SetField(form, "g_BOM_SYSCol", 0)
        SetField(form, "g_ErrPath", New String(1, 0) {})
        ' Each g_BomOut row has an empty first cell, then 序号, 层级, 代号, 名称, 数量, 材料 for template
        ' columns 1 to 6; levels 1, 1.1, 1.1.1 and 2 become outline levels 0, 1, 2 and 0.
        SetField(form, "g_BomOut", New String(,) {
            {"", "1", "1", "A-100", "总装", "1", ""},
            {"", "2", "1.1", "P-1", "底板", "2", "Q235"},
            {"", "3", "1.1.1", "P-2", "立柱", "4", "Q235"},
            {"", "4", "2", "P-3", "盖板", "1", "铝"}})
        Return dir & "out.xlsx"
    End Function

    <Fact>
    Public Sub WriteExcelFillsTemplateGroupsLevelsAndDropsSettingsSheet()
        Dim form = InteropForm()
        Try
            Dim save = PrepareTreeReport(form, CopyData("templates"))
            Run(form, "WriteExcel", save)
            ' The completion box comes first; the harness closes it rather than accepting, so the
            ' written file is not opened.
            Assert.Equal("数据写入完成！是否打开该文件？", Messages(0))
            Using p As New ExcelPackage(New FileInfo(Replace(save, "\", "/")))
                Assert.Equal({"结构BOM"}, p.Workbook.Worksheets.Select(Function(w) w.Name).ToArray())
                Dim s = p.Workbook.Worksheets(1)
                ' Not registered: the trial mark replaces the title in A1.
                Assert.Equal("MelvoVia体验版", s.Cells("A1").Value)
                Assert.Equal("序号", s.Cells("A3").Value)
                ' Data starts at sheet row 4, so g_BomOut row i lands on row 4 + i: P-1 is row 5
                ' and the last row's 铝 is F7. F4 stays empty because A-100 has an empty material.
                Assert.Equal({"2", "1.1", "P-1", "底板", "2", "Q235"}, Enumerable.Range(1, 6).Select(Function(c) CStr(s.Cells(5, c).Value)).ToArray())
                Assert.Equal("铝", s.Cells("F7").Value)
                Assert.Null(s.Cells("F4").Value)
                Assert.Equal({0, 1, 2, 0}, Enumerable.Range(4, 4).Select(Function(r) s.Row(r).OutlineLevel).ToArray())
                ' Borders and the print area A1:F7 stop at the last data row, so row 8 has no
                ' border.
                Assert.Equal(Style.ExcelBorderStyle.Thin, s.Cells("F7").Style.Border.Bottom.Style)
                Assert.Equal(Style.ExcelBorderStyle.None, s.Cells("A8").Style.Border.Bottom.Style)
                Assert.EndsWith("!$A$1:$F$7", s.Names("_xlnm.Print_Area").Address)
            End Using
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FastWriteWritesTheSameCellsInOneBlock()
        Dim form = InteropForm()
        Try
            Dim save = PrepareTreeReport(form, CopyData("templates"))
            ' Index 11 is the option string; changing it in the field's array takes effect without
            ' another ReadExcel.
            CType(Field(form, "g_BOM_Col_Option"), String())(11) = "[EXCELFASTWRITE=1]"
            Run(form, "WriteExcel", save)
            Assert.Equal("数据写入完成！是否打开该文件？", Messages(0))
            Using p As New ExcelPackage(New FileInfo(Replace(save, "\", "/")))
                Dim s = p.Workbook.Worksheets(1)
                Assert.Equal({"1", "1", "A-100", "总装", "1"}, Enumerable.Range(1, 5).Select(Function(c) CStr(s.Cells(4, c).Value)).ToArray())
                Assert.Null(s.Cells("F4").Value)
                Assert.Equal("立柱", s.Cells("D6").Value)
                Assert.Equal({0, 1, 2, 0}, Enumerable.Range(4, 4).Select(Function(r) s.Row(r).OutlineLevel).ToArray())
                Assert.Equal(1, p.Workbook.Worksheets.Count)
            End Using
        Finally
            form.Close()
        End Try
    End Sub
End Class
