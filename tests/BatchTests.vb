Imports System.Xml.Linq

''' <summary>
''' 批量操作 on the stand-in SolidWorks: tests/data/batch holds PART-B.SLDPRT (configurations 长 (active) and 短;
''' 材料 45 on the file, 不锈钢304 on 短; units 263=5, 256=2, 258=1), TOP-B.SLDASM (CGS 263=1, 256=4, 52=3; components
''' PART-B and twice sub\BOLT.SLDPRT), PART-B.SLDDRW (sheets 图纸1 A3.slddrt, 图纸2 A4.slddrt), formats\A3-新.slddrt and
''' 材料库.sldmat (45, Q235). Templates are put into the settings file as 导入模板 leaves them.
''' </summary>
Public Class BatchTests

    Private Shared Sub Sql(text As String, ParamArray values() As Object)
        Using conn As New System.Data.SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\" & G_Config)
            ' System.Data.SQLite needs the password before Open to read the encrypted settings
            ' file.
            conn.SetPassword(G_Password)
            conn.Open()
            Dim cmd As New System.Data.SQLite.SQLiteCommand(text, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Fresh form, a template of the type when rows are given ({Title, ValueName, Type}), 批量操作 and the type chosen.</summary>
    Private Function BatchForm(type As String, ParamArray rows()() As String) As AdvBOMToolsForSW
        Dim form = StartForm()
        If rows.Length > 0 Then
            For i = 0 To rows.Length - 1
                ' ColumnNo is the row's 1-based position as text, so {A},{B} become columns "1"
                ' and "2". Every row is filed under template 批量.xlsx and BOM equals the chosen
                ' type.
                Sql("INSERT INTO SK_BOM_List (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) VALUES (@p0, @p1, @p2, @p3, @p4, '批量.xlsx', '')", rows(i)(0), CStr(i + 1), rows(i)(1), rows(i)(2), type)
            Next
            ' One option row per template, with StartRow "2", is written only when template rows
            ' were given.
            Sql("INSERT INTO SK_BOM_Option (StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName, DBName) VALUES ('2', @p0, '', '', '', '', '', '', '', '', '', '', '批量.xlsx', '')", type)
        End If
        form.ComboBoxTask.Text = "批量操作"
        form.ComboBoxBOMType2.Text = type
        ' Cleared after the combo boxes change, so Messages holds only what the batch run reports.
        Messages.Clear()
        Return form
    End Function

    Private Shared Sub Start(form As AdvBOMToolsForSW, ParamArray files() As String)
        For Each f In files
            ' Each path is handed to the form's AddFileRow, the same step used when files are
            ' added to the grid.
            Run(form, "AddFileRow", f)
        Next
        Messages.Clear()
        ' The report button's handler is called with no sender. DoEvents then lets queued UI work
        ' finish before the tests assert.
        Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    Private Shared Function Doc(path As String) As XElement
        ' Re-reads the file on every call, so assertions see what the batch run saved rather than
        ' a cached copy.
        Return XDocument.Load(Replace(path, "\", "/")).Root
    End Function

    Private Shared Function Cfg(path As String, name As String) As XElement
        ' First throws when no configuration has that name, so a rename that loses a configuration
        ' fails loudly.
        Return Doc(path).Elements("configuration").First(Function(c) c.Attribute("name").Value = name)
    End Function

    Private Shared Function Pref(path As String, id As Integer) As String
        ' Returns "" when the document has no preference with that id. For example, Pref(PART-B,
        ' 263) is "5" before any unit change.
        Dim p = Doc(path).Elements("preference").FirstOrDefault(Function(e) e.Attribute("id").Value = CStr(id))
        Return If(p Is Nothing, "", p.Attribute("value").Value)
    End Function

    Private Shared Function Props(owner As XElement) As String
        ' Gives name=value pairs in file order, for example "名称=销轴,材质=45", so the expected string
        ' checks both content and order.
        Return String.Join(",", owner.Elements("property").Select(Function(p) p.Attribute("name").Value & "=" & p.Attribute("value").Value))
    End Function

    <Fact>
    Public Sub ConfigModifyRenamesConfigurationAndSkipsNameInUse()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("配置修改", {"L", "长", "修改"}, {"L", "短", "修改"})
        Try
            ' The template stored as 批量.xlsx is expected to show without its extension once the
            ' type is chosen.
            Assert.Equal("批量", form.ComboBoxBOMName.Text)
            Start(form, dir & "PART-B.SLDPRT")
            ' Row 1 renames 长 to L. Row 2 would rename 短 to L too, but L is now taken, so 短 keeps
            ' its name and the order stays as in the file.
            Assert.Equal({"L", "短"}, Doc(dir & "PART-B.SLDPRT").Elements("configuration").Select(Function(c) c.Attribute("name").Value))
            Assert.Equal({"配置信息修改完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ConfigModifyOfMissingFileReportsError()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("配置修改", {"L", "长", "修改"})
        Try
            Start(form, dir & "NO-SUCH.SLDPRT")
            ' A missing file is expected to give an error naming ConfigModifyForFile and to end
            ' with the failure summary instead of the success message.
            Assert.Contains(Messages, Function(m) m.Contains("错误位置：ConfigModifyForFile"))
            Assert.Equal("配置修改过程出错。", Messages.Last)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnitsInheritedFromAssemblyReachEveryComponent()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("单位修改")
        Try
            ' With this option the assembly's own values (CGS 263=1, 256=4, 52=3) are copied to
            ' each component, including the one under sub.
            form.ComboBoxBOMName.Text = "按总装继承"
            Start(form, dir & "TOP-B.SLDASM")
            For Each part In {dir & "PART-B.SLDPRT", dir & "sub\BOLT.SLDPRT"}
                Assert.Equal({"1", "4", "3"}, {Pref(part, 263), Pref(part, 256), Pref(part, 52)})
            Next
            ' The assembly itself is expected to keep its values unchanged.
            Assert.Equal("1", Pref(dir & "TOP-B.SLDASM", 263))
            Assert.Equal({"单位系统修改完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnitsByOptionWriteOnlyTheDefinedPreferences()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("单位修改")
        Try
            ' MMGS is expected to give 263=5, and 3 decimal places are expected in each of 256,
            ' 254 and 52; PART-B's 256 changes from 2 to 3.
            form.S_UnitSysType.Text = "MMGS(mm/g/s)"
            form.S_DecimalPlaces.Text = "3"
            Start(form, dir & "PART-B.SLDPRT", dir & "sub\BOLT.SLDPRT")
            For Each part In {dir & "PART-B.SLDPRT", dir & "sub\BOLT.SLDPRT"}
                Assert.Equal({"5", "3", "3", "3"}, {Pref(part, 263), Pref(part, 256), Pref(part, 254), Pref(part, 52)})
            Next
            Assert.Equal("1", Pref(dir & "PART-B.SLDPRT", 258)) '双重单位不属于选项定义，保持原值
            Assert.Equal({"单位系统修改完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ActivationOfAssemblyMarksAndSavesEveryConfiguration()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("配置激活")
        Try
            ' Every configuration of the assembly and of each referenced part is expected to end
            ' with rebuilt=true and rebuildSaveMark=false.
            form.S_ActCfg2016.Checked = True
            Start(form, dir & "TOP-B.SLDASM")
            For Each c In {Cfg(dir & "PART-B.SLDPRT", "长"), Cfg(dir & "PART-B.SLDPRT", "短"), Cfg(dir & "sub\BOLT.SLDPRT", "默认"), Cfg(dir & "TOP-B.SLDASM", "默认")}
                Assert.Equal("true", c.Attribute("rebuilt")?.Value)
                Assert.Equal("false", c.Attribute("rebuildSaveMark").Value)
            Next
            ' The active configuration 长 is expected to stay active, and 短 is not expected to gain
            ' the attribute.
            Assert.Equal("true", Cfg(dir & "PART-B.SLDPRT", "长").Attribute("active")?.Value)
            Assert.Null(Cfg(dir & "PART-B.SLDPRT", "短").Attribute("active"))
            Assert.Equal({"配置激活完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RebuildOfFolderRebuildsAllConfigurations()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("模型重建")
        Try
            ' The folder path is put into the grid directly with the add button disabled, so the
            ' run walks the folder. Only BOLT under sub is rebuilt, and PART-B outside it is
            ' untouched.
            form.btnAddFiles.Enabled = False
            form.DataGridViewFiles.Rows.Add(dir & "sub\")
            Start(form)
            Assert.Equal("true", Cfg(dir & "sub\BOLT.SLDPRT", "默认").Attribute("rebuilt")?.Value)
            Assert.Null(Cfg(dir & "PART-B.SLDPRT", "短").Attribute("rebuilt"))
            Assert.Equal({"模型重建完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingToPdfWritesAllSheetsWhenForced()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("格式转换")
        Try
            form.S_Format.Text = "图纸转.PDF"
            ' With the option checked, both sheets 图纸1 and 图纸2 are expected in one PDF beside the
            ' drawing, carrying its base name.
            form.S_FormatOpt.Checked = True
            Start(form, dir & "PART-B.SLDDRW")
            Dim text = File.ReadAllText(Replace(dir & "PART-B.PDF", "\", "/"))
            Assert.Contains("format=PDF", text)
            Assert.Contains("source=" & Replace(dir, "\", "/") & "PART-B.SLDDRW", text)
            Assert.Contains("sheets=图纸1|图纸2", text)
            Assert.Equal({"格式转换完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ModelConversionOfMissingFileIsListedAsError()
        Dim dir = CopyData("batch")
        Dim form = BatchForm("格式转换")
        Try
            form.S_Format.Text = "模型转.STP"
            ' The first file converts, and the second is missing. The final message is expected to
            ' name only the failed path, not the converted one.
            Start(form, dir & "PART-B.SLDPRT", dir & "NO-SUCH.SLDPRT")
            Assert.Contains("format=STP", File.ReadAllText(Replace(dir & "PART-B.STP", "\", "/")))
            Assert.Contains(Messages, Function(m) m.Contains("错误位置：BatchFile"))
            Assert.StartsWith("格式转换过程出错：", Messages.Last)
            Assert.EndsWith(dir & "NO-SUCH.SLDPRT", Messages.Last)
            Assert.DoesNotContain("PART-B.SLDPRT", Messages.Last)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SheetFormatReplacedOnMatchingSheetsOnly()
        Dim dir = CopyData("batch")
        ' The template row pairs a new format (Title) with the old one (ValueName). Only the sheet
        ' using A3.slddrt is expected to get the full path of A3-新.slddrt, while the A4 sheet
        ' keeps its format.
        Dim form = BatchForm("模板修改", {"A3-新.slddrt", "A3.slddrt", "图纸格式"})
        Try
            form.S_FormatPath.Text = dir & "formats\"
            Start(form, dir & "PART-B.SLDDRW")
            Dim sheets = Doc(dir & "PART-B.SLDDRW").Elements("sheet").Select(Function(s) s.Attribute("format").Value)
            Assert.Equal({dir & "formats\A3-新.slddrt", "A4.slddrt"}, sheets)
            Assert.Equal({"模板修改完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PropertyRenameKeepsValueAndDeleteRemoves()
        Dim dir = CopyData("batch")
        ' Row 1 renames 材料 to 材质, keeping its value at file level (45) and in 短 (不锈钢304). Row 2
        ' has no title and deletes 重量 wherever it appears.
        Dim form = BatchForm("属性修改", {"材质", "材料", "修改"}, {"", "重量", "删除"})
        Try
            Start(form, dir & "PART-B.SLDPRT")
            Assert.Equal("名称=销轴,材质=45", Props(Doc(dir & "PART-B.SLDPRT")))
            Assert.Equal("代号=B-001-S,材质=不锈钢304", Props(Cfg(dir & "PART-B.SLDPRT", "短")))
            Assert.Equal({"属性修改完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MaterialFromPropertyFallsBackToDefault()
        Dim dir = CopyData("batch")
        ' 长 has no 材料 of its own, so the file-level 45 is used, which the library holds. 短's
        ' 不锈钢304 is not among the library's 45 and Q235, so the default Q235 is expected.
        Dim form = BatchForm("材质定义", {"材料", "材料", "材质"})
        Try
            form.S_MatPath.Text = dir & "材料库.sldmat"
            form.S_DefaultMat.Text = "Q235"
            Start(form, dir & "PART-B.SLDPRT")
            Assert.Equal("45", Cfg(dir & "PART-B.SLDPRT", "长").Attribute("material")?.Value)
            Assert.Equal("Q235", Cfg(dir & "PART-B.SLDPRT", "短").Attribute("material")?.Value)
            Assert.Equal({"材质定义完毕。"}, Messages)
        Finally
            form.Close()
        End Try
    End Sub
End Class
