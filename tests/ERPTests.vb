Imports OfficeOpenXml

''' <summary>
''' ERP接口: 到Excel of the stand-in assembly in tests/data/sw with the ERP template of tests/data/templates (imported
''' through the template import), read back from the three sheets; then the master-BOM rule, the preview and the paths
''' that go to the intermediate-table server, which is 127.0.0.1 here with no SQL Server on it.
''' </summary>
Public Class ERPTests
    Private data As String

    ''' <summary>The form with a full licence state and the ERP template imported. No ERP server is named, so the
    ''' import's table creation there fails at once; the tests that write to the server name 127.0.0.1.</summary>
    Private Function Start(type As String, masterBom As String, Optional epplus As Boolean = False) As AdvBOMToolsForSW
        Dim form = StartForm()
        G_RegOK = True
        G_RegEdition = {True, True, True, True, True}
        form.txtServer2.Text = ""
        form.ERP_MasterBom.Text = masterBom
        If epplus Then form.S_OfficeOpenXml.Checked = True : Run(form, "Save_Click", Nothing, EventArgs.Empty)
        data = CopyData("sw")
        Dim tpl = CopyData("templates")
        form.TextExcel.Text = tpl & "ERP接口模板.xlsx"
        form.ComBoxBOMSet.Text = "ERP接口"
        Run(form, "UpdateBOMtoSQL_Click", Nothing, EventArgs.Empty)
        form.ComboBoxTask.Text = "ERP接口"
        form.ComboBoxBOMType2.Text = type
        form.ComboBoxBOMName.Text = "ERP接口模板"
        form.txtBorwse.Text = tpl & "ERP接口模板.xlsx"
        Return form
    End Function

    Private Sub Create(form As AdvBOMToolsForSW)
        Run(form, "AddFileRow", data & "TOP.SLDASM")
        Messages.Clear()
        Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Rows of sheet n from row 4 on, columns 1..cols joined by "|", until column 1 is empty.</summary>
    Private Function Sheet(file As String, n As Integer, cols As Integer) As List(Of String)
        Using p As New ExcelPackage(New FileInfo(file.Replace("\", "/")))
            Dim s = p.Workbook.Worksheets(n)
            Dim rows As New List(Of String)
            Dim r = 4
            While s.Cells(r, 1).Text <> ""
                rows.Add(String.Join("|", Enumerable.Range(1, cols).Select(Function(c) s.Cells(r, c).Text)))
                r += 1
            End While
            Return rows
        End Using
    End Function

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ToExcelWritesItemsLevelBomAndFilteredMasterBom(epplus As Boolean)
        Dim form = Start("到Excel", "^代号:A-110", epplus)
        Try
            Create(form)
            Dim file = form.txtSave.Text
            Assert.Equal(data & "TOP.xlsx", file)
            '物料: the columns up to the end column 3 of 行号/列号 "4/3"
            Assert.Equal({"A-100|总装||", "A-110|支架组件||", "A-111|焊接框架|Q235|", "A-001-L|销轴|45钢|"}, Sheet(file, 1, 4))
            '层级BOM (BOM$): 父项, 子项, 数量, 次序 numbered per parent with step 10; the two PART-A make one row of 2
            Assert.Equal({"A-100|A-110|1|10", "A-100|A-001-L|2|20", "A-110|A-111|1|10"}, Sheet(file, 2, 4))
            'BOM主表 (BOM#): the parents, without A-110 excluded by ^代号:A-110
            Assert.Equal({"A-100|总装"}, Sheet(file, 3, 2))
            Assert.DoesNotContain(Messages, Function(m) m.Contains("错误位置"))
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("名称:支架组件", "A-110|支架组件")>
    <InlineData("名称:总装|名称:支架组件", "A-100|总装,A-110|支架组件")>
    <InlineData("^零件类型:外协件|零件类型:标准件", "A-100|总装,A-110|支架组件")>
    Public Sub MasterBomRuleKeepsMatchingParentsOrExcludesThemWithCaret(rule As String, expected As String)
        Dim form = Start("到Excel", rule)
        Try
            Create(form)
            Assert.Equal(expected.Split(","c), Sheet(form.txtSave.Text, 3, 2))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ToIntermediateTablesReachesTheServerAndShowsTheConnectionFailure()
        Dim form = Start("到中间表", "")
        Try
            form.txtServer2.Text = "127.0.0.1"
            Create(form)
            Assert.Contains(Messages, Function(m) m.Contains("错误位置：ERPToSQL"))
            Assert.False(File.Exists(form.txtSave.Text.Replace("\", "/")))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PreviewSavesTheCheckedRowsToFileAndToTheIntermediateTables()
        Dim form = Start("到Excel", "")
        Try
            ExecuteSQLite("UPDATE SK_BOM_Option SET BomOpts = '[PREVIEW=1]' WHERE TMName = 'ERP接口模板.xlsx'", "ERPTests")
            Run(form, "BOMName")
            Create(form)
            Dim grid = form.DataGridViewPreView1
            Assert.Equal(4, grid.Rows.Count)
            form.ToolStripMenuItemPre1_2.PerformClick()
            grid.Rows(0).Cells(0).Value = True
            grid.Rows(1).Cells(0).Value = True
            form.PreDataSavePath.Text = data & "预览.xlsx"
            Run(form, "btnPreSaveDoc_Click", form.btnPreSaveDoc, EventArgs.Empty)
            Assert.Equal({"A-100|A-110|1|10"}, Sheet(data & "预览.xlsx", 2, 4))
            Assert.Equal({"A-100|总装"}, Sheet(data & "预览.xlsx", 3, 2))
            form.txtServer2.Text = "127.0.0.1"
            Messages.Clear()
            Run(form, "btnPreSaveDoc_Click", form.btnPreSaveDB, EventArgs.Empty)
            Assert.Contains(Messages, Function(m) m.Contains("错误位置：ERPToSQL"))
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("MSSQL", "provider")>
    <InlineData("HanaODBC", "unixODBC")>
    Public Sub ConnectionTestShowsTheDriversAnswer(db As String, answer As String)
        Dim form = StartForm()
        Try
            form.txtServer2.Text = "127.0.0.1"
            form.S_DB2.Text = db
            Messages.Clear()
            Run(form, "btnTest_Click", form.btnTest, EventArgs.Empty)
            Assert.Single(Messages)
            Assert.DoesNotContain("成功", Messages(0))
            Assert.Contains(answer, Messages(0))
        Finally
            form.Close()
        End Try
    End Sub
End Class
