Imports OfficeOpenXml

''' <summary>
''' 数据导入: tests/data/import/parts holds P1.SLDPRT (文件属性 名称 垫片, 材料 Q235; 配置 默认 with 代号 B-001) and
''' P2.SLDPRT (文件属性 名称 支座; 配置 A with 代号 B-002-A, active 配置 B with 代号 B-002-B and 材料 HT200);
''' template.xlsx is the table workbook (headers in row 2). The templates are put into the settings file as 导入模板 leaves them.
''' </summary>
Public Class ImportTests

    ''' <summary>
    ''' Each entry is Title, ColumnNo, ValueName and Type of one SK_BOM_List row, for six table
    ''' columns A to F. 代号 is handled under value name 代号 with type $代号; 名称 and 材料 are of type 属性.
    ''' </summary>
    Private Shared ReadOnly Columns As String()() = {
        New String() {"序号", "1", "", "序号"}, New String() {"路径", "2", "", "$路径"}, New String() {"配置", "3", "", "配置"},
        New String() {"代号", "4", "代号", "$代号"}, New String() {"名称", "5", "名称", "属性"}, New String() {"材料", "6", "材料", "属性"}}

    Private Shared Sub Sql(dbFile As String, text As String, ParamArray values() As Object)
        Using conn As New System.Data.SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\" & dbFile)
            conn.SetPassword(G_Password)
            conn.Open()
            Dim cmd As New System.Data.SQLite.SQLiteCommand(text, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Fresh form with a template of the type (columns as Columns, data from row 3), 数据导入 and that type chosen.</summary>
    Private Function ImportForm(type As String, tbName As String, setOptions As Action(Of AdvBOMToolsForSW)) As AdvBOMToolsForSW
        Dim form = StartForm()
        Dim tm = "属性表.xlsx"
        ' Old rows for 属性表.xlsx are deleted first, so the template exists once with exactly these
        ' columns and options.
        For Each t In {"SK_BOM_List", "SK_BOM_Option"}
            Sql(G_Config, "DELETE FROM " & t & " WHERE TMName = @p0", tm)
        Next
        For Each c In Columns
            Sql(G_Config, "INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, '')", c(0), c(1), c(2), c(3), type, tm)
        Next
        ' StartRow '3' puts data from row 3, under the headers in row 2 of template.xlsx; tbName
        ' fills TBName, which the file-write test points at its MatTable.
        Sql(G_Config, "INSERT INTO SK_BOM_Option (StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName, DBName) VALUES ('3', @p0, '', '', '', @p1, '', '', '', '', '', '', @p2, '')", type, tbName, tm)
        ' Options are set before Save_Click so the saved settings carry them into the run.
        setOptions(form)
        Run(form, "Save_Click", Nothing, EventArgs.Empty)
        form.ComboBoxTask.Text = "数据导入"
        form.ComboBoxBOMType2.Text = type
        ' The template name shown without .xlsx confirms the inserted rows were found for this
        ' type.
        Assert.Equal("属性表", form.ComboBoxBOMName.Text)
        Messages.Clear()
        Return form
    End Function

    Private Shared Function Unix(path As String) As String
        Return Replace(path, "\", "/")
    End Function

    ''' <summary>Rows of a table from row 3 to the first empty 路径 cell: 路径, 配置, 代号, 名称, 材料 (columns B to F).</summary>
    Private Shared Function ReadTable(path As String) As List(Of String())
        ' An empty column B (路径) ends the table; columns B to F are read, leaving out 序号 in A.
        Dim rows As New List(Of String())
        Using pkg As New ExcelPackage(New FileInfo(Unix(path)))
            Dim ws = pkg.Workbook.Worksheets(1)
            Dim r = 3
            Do While ws.Cells(r, 2).Text <> ""
                rows.Add(Enumerable.Range(2, 5).Select(Function(c) ws.Cells(r, c).Text).ToArray())
                r += 1
            Loop
        End Using
        Return rows
    End Function

    ''' <summary>Writes cells (row, column, text) into the first sheet, as a user editing the table in Excel.</summary>
    Private Shared Sub EditTable(path As String, ParamArray cells()() As Object)
        ' Each cell is {row, column, value}; Save writes back into the same file.
        Using pkg As New ExcelPackage(New FileInfo(Unix(path)))
            For Each c In cells
                pkg.Workbook.Worksheets(1).Cells(CInt(c(0)), CInt(c(1))).Value = c(2)
            Next
            pkg.Save()
        End Using
    End Sub

    ''' <summary>
    ''' GetFileProp with an empty cfg reads the file-level custom property; with a name it reads
    ''' that configuration's property.
    ''' </summary>
    Private Shared Function Prop(form As AdvBOMToolsForSW, path As String, name As String, cfg As String) As String
        Return Run(form, "GetFileProp", path, name, cfg, False)
    End Function

    Private Sub Start(form As AdvBOMToolsForSW)
        Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub FolderExportedToTableEditedAndImportedBack()
        Dim dir = CopyData("import")
        Dim form = ImportForm("属性导入", "", Sub(f) f.S_Cfg.Checked = True)
        Try
            '添加文件夹后的状态，导出到txtSave
            form.btnAddFiles.Enabled = False
            form.DataGridViewFiles.Rows.Add(dir & "parts\")
            form.txtBorwse.Text = dir & "template.xlsx"
            form.txtSave.Text = dir & "parts.xlsx"
            Start(form)
            ' Folder order is not fixed, so rows are sorted by path. With S_Cfg each part has one
            ' row for its active configuration (B for P2), with 名称 from the file properties and 代号
            ' from the configuration.
            Dim rows = ReadTable(dir & "parts.xlsx").OrderBy(Function(r) r(0)).ToList()
            Assert.Equal({dir & "parts\P1.SLDPRT", "默认", "B-001", "垫片", "Q235"}, rows(0))
            Assert.Equal({dir & "parts\P2.SLDPRT", "B", "B-002-B", "支座", "HT200"}, rows(1))

            '修改表格：P1的名称（文件属性）与P2的代号（配置B的属性）；再把该表作为文件列表添加并导入
            Dim p1 = ReadTable(dir & "parts.xlsx").FindIndex(Function(r) r(0).EndsWith("P1.SLDPRT")) + 3
            ' Data starts in row 3, so P1's row is its index + 3 and P2 takes the other of rows 3
            ' and 4: with P1 on row 4, 7 - 4 puts P2 on row 3.
            EditTable(dir & "parts.xlsx", {p1, 5, "新垫片"}, {7 - p1, 4, "B-002-X"})
            Run(form, "btnReset_Click", Nothing, EventArgs.Empty)
            Run(form, "AddFileRow", dir & "parts.xlsx")
            Messages.Clear()
            Start(form)
            ' Only the two edited cells are counted; the rest of the table repeats what the parts
            ' already hold.
            Assert.Equal({"属性写入完成，共修改2项。"}, Messages)
            ' 名称 lands in the file properties and 代号 in configuration B, leaving 默认's 名称 empty and
            ' configuration A's 代号 unchanged.
            Assert.Equal("新垫片", Prop(form, dir & "parts\P1.SLDPRT", "名称", ""))
            Assert.Equal("", Prop(form, dir & "parts\P1.SLDPRT", "名称", "默认"))
            Assert.Equal("B-002-X", Prop(form, dir & "parts\P2.SLDPRT", "代号", "B"))
            Assert.Equal("B-002-A", Prop(form, dir & "parts\P2.SLDPRT", "代号", "A"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExportWithANamedConfigurationLeavesTheCellsOfAFileWithoutItEmpty()
        Dim dir = CopyData("import")
        Dim form = ImportForm("属性导入", "", Sub(f)
                                                f.S_Prp.Checked = True
                                                f.S_CfgName.Text = "默认"
                                            End Sub)
        Try
            form.btnAddFiles.Enabled = False
            form.DataGridViewFiles.Rows.Add(dir & "parts\")
            form.txtBorwse.Text = dir & "template.xlsx"
            form.txtSave.Text = dir & "parts.xlsx"
            Start(form)
            Assert.DoesNotContain(Messages, Function(m) m.Contains("错误位置"))
            Dim rows = ReadTable(dir & "parts.xlsx").OrderBy(Function(r) r(0)).ToList()
            ' With S_Prp and configuration 默认, every part gets a 默认 row. P1's 名称 and 材料 are file
            ' properties, not 默认's, so they stay empty; P2 has no 默认 and shows only its path and
            ' the configuration name.
            Assert.Equal({dir & "parts\P1.SLDPRT", "默认", "B-001", "", ""}, rows(0))
            Assert.Equal({dir & "parts\P2.SLDPRT", "默认", "", "", ""}, rows(1))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WithoutConfigurationOptionsEveryConfigurationHasItsRowAndOnlyEditedCellsAreWrittenThroughOfficeOpenXml()
        Dim dir = CopyData("import")
        Dim form = ImportForm("属性导入", "", Sub(f)
                                                f.S_Cfg.Checked = False
                                                f.S_Prp.Checked = False
                                                f.S_OfficeOpenXml.Checked = True
                                            End Sub)
        Try
            Run(form, "AddFileRow", dir & "parts\P2.SLDPRT")
            form.txtBorwse.Text = dir & "template.xlsx"
            form.txtSave.Text = dir & "p2.xlsx"
            Start(form)
            '激活配置B一行，其后各配置一行；B的重复行为文件属性行（配置为空）
            Dim p2 = dir & "parts\P2.SLDPRT"
            Assert.Equal({New String() {p2, "B", "B-002-B", "", "HT200"}, New String() {p2, "A", "B-002-A", "", ""}, New String() {p2, "", "", "支座", ""}}, ReadTable(dir & "p2.xlsx"))

            ' Row 4 column 4 is configuration A's 代号, and row 5 column 5 is the 名称 of the
            ' file-property row.
            EditTable(dir & "p2.xlsx", {4, 4, "B-002-A2"}, {5, 5, "支座2"})
            Run(form, "btnReset_Click", Nothing, EventArgs.Empty)
            Run(form, "AddFileRow", dir & "p2.xlsx")
            Messages.Clear()
            Start(form)
            Assert.Equal({"属性写入完成，共修改2项。"}, Messages)
            Assert.Equal("B-002-A2", Prop(form, p2, "代号", "A"))
            ' B's 代号 is unchanged although it also stands in the table. The 名称 written through the
            ' file-property row goes to the file, so configuration B's 名称 stays empty.
            Assert.Equal("B-002-B", Prop(form, p2, "代号", "B"))
            Assert.Equal("支座2", Prop(form, p2, "名称", ""))
            Assert.Equal("", Prop(form, p2, "名称", "B"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ListImportToCustomPropertiesReportsTheMissingFileAndWritesTheOthers()
        Dim dir = CopyData("import")
        Dim form = ImportForm("列表导入", "", Sub(f)
                                                f.S_Prp.Checked = True
                                                f.S_CfgName.Text = "自定义"
                                            End Sub)
        Try
            File.Copy(Unix(dir & "template.xlsx"), Unix(dir & "list.xlsx"))
            ' The list is built on a copy of the template: P1 with a new 名称 and its current 材料
            ' Q235, a file that does not exist, and P2 with configuration A and a new 材料.
            EditTable(dir & "list.xlsx", {3, 2, dir & "parts\P1.SLDPRT"}, {3, 5, "垫片X"}, {3, 6, "Q235"},
                      {4, 2, dir & "parts\NONE.SLDPRT"}, {4, 5, "无"},
                      {5, 2, dir & "parts\P2.SLDPRT"}, {5, 3, "A"}, {5, 6, "铸铁"})
            Run(form, "AddFileRow", dir & "list.xlsx")
            ' The list workbook also serves as the table template.
            form.txtBorwse.Text = dir & "list.xlsx"
            Messages.Clear()
            Start(form)
            ' The two changes are P1's 名称 and P2's 材料, since P1's Q235 matches what it already
            ' holds; the invalid path follows in the same box after a vbCrLf.
            Assert.Equal({"属性写入完成，共修改2项。" & vbCrLf & "以下为无效路径文件（或配置），请检查后再次执行：" & vbCrLf & dir & "parts\NONE.SLDPRT"}, Messages)
            Assert.Equal("垫片X", Prop(form, dir & "parts\P1.SLDPRT", "名称", ""))
            '指定属性读取“自定义”：写文件属性，不管表中的配置
            Assert.Equal("铸铁", Prop(form, dir & "parts\P2.SLDPRT", "材料", ""))
            Assert.Equal("", Prop(form, dir & "parts\P2.SLDPRT", "材料", "A"))
            Assert.Equal("HT200", Prop(form, dir & "parts\P2.SLDPRT", "材料", "B"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FileWriteTakesTheLastMaterialRecordOfTheTemplateAndLogs()
        Dim dir = CopyData("import")
        Dim form = ImportForm("文件写入", "MatTable", Sub(f) f.S_Cfg.Checked = True)
        Try
            Sql(G_MatDb, "DROP TABLE IF EXISTS MatTable")
            Sql(G_MatDb, "CREATE TABLE MatTable (TMName nvarchar(200), DBName nvarchar(200), 代号 NVARCHAR(200), 名称 NVARCHAR(200), 材料 NVARCHAR(200))")
            ' Two 属性表 rows share 代号 B-001 and the later one, 304, is used; B-002-B belongs only to
            ' template 其他, so P2 finds no record.
            For Each r In {({"属性表", "B-001", "垫片", "不锈钢"}), ({"属性表", "B-001", "垫片", "304"}), ({"其他", "B-002-B", "支座", "铸铁"})}
                Sql(G_MatDb, "INSERT INTO MatTable (TMName, DBName, 代号, 名称, 材料) VALUES (@p0, '', @p1, @p2, @p3)", r(0), r(1), r(2), r(3))
            Next
            Run(form, "AddFileRow", dir & "parts\P1.SLDPRT")
            Run(form, "AddFileRow", dir & "parts\P2.SLDPRT")
            form.txtSave.Text = dir & "Log.csv"
            Messages.Clear()
            Start(form)
            ' Only P1's 材料 changes, from Q235 to 304. P2 is still logged with 未找到数据 as its new
            ' value, and its 材料 in B keeps HT200.
            Assert.Equal({"属性写入完成，共修改1项。"}, Messages)
            '配置“默认”中没有材料：写入文件属性
            Assert.Equal("304", Prop(form, dir & "parts\P1.SLDPRT", "材料", ""))
            Assert.Equal("HT200", Prop(form, dir & "parts\P2.SLDPRT", "材料", "B"))
            Assert.Equal({"""文件"",""配置"",""属性"",""原值"",""新值""",
                          """" & dir & "parts\P2.SLDPRT"",""B"",""代号"",""B-002-B"",""未找到数据""",
                          """" & dir & "parts\P1.SLDPRT"",""默认"",""材料"",""Q235"",""304"""}, File.ReadAllLines(Unix(dir & "Log.csv")))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FolderExportGoesOnPastAFileThatCannotBeOpened()
        Dim dir = CopyData("import")
        ' An empty file named as a part cannot be opened. The export shows no error, gives it a
        ' row with only its path and still writes P1 and P2, so sorted by path P2 is third.
        File.WriteAllText(Unix(dir & "parts\BAD.SLDPRT"), "")
        Dim form = ImportForm("属性导入", "", Sub(f) f.S_Cfg.Checked = True)
        Try
            form.btnAddFiles.Enabled = False
            form.DataGridViewFiles.Rows.Add(dir & "parts\")
            form.txtBorwse.Text = dir & "template.xlsx"
            form.txtSave.Text = dir & "parts.xlsx"
            Start(form)
            Assert.DoesNotContain(Messages, Function(m) m.Contains("Err:"))
            Dim rows = ReadTable(dir & "parts.xlsx").OrderBy(Function(r) r(0)).ToList()
            Assert.Equal({dir & "parts\BAD.SLDPRT", "", "", "", ""}, rows(0))
            Assert.Equal({dir & "parts\P2.SLDPRT", "B", "B-002-B", "支座", "HT200"}, rows(2))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AListThatCannotBeReadAddsNoFilesOfTheListBefore()
        Dim dir = CopyData("import")
        Dim form = StartForm()
        Try
            File.Copy(Unix(dir & "template.xlsx"), Unix(dir & "list.xlsx"))
            EditTable(dir & "list.xlsx", {3, 2, dir & "parts\P1.SLDPRT"})
            Run(form, "AddFileRow", dir & "list.xlsx")
            ' The count is taken after the readable list is added, so an unchanged count after
            ' bad.xlsx means none of its rows came in; its single error box names ReadFileList.
            Dim rows = form.DataGridViewFiles.Rows.Count
            File.WriteAllText(Unix(dir & "bad.xlsx"), "no workbook")
            Run(form, "AddFileRow", dir & "bad.xlsx")
            Assert.Contains("ReadFileList", Messages.Single())
            Assert.Equal(rows, form.DataGridViewFiles.Rows.Count)
        Finally
            form.Close()
        End Try
    End Sub
End Class
