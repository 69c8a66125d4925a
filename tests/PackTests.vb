''' <summary>
''' 打包文件: tests/data/pack holds TOP.SLDASM (sub\SUB.SLDASM, PLATE.SLDPRT, BOLT.SLDPRT), SUB uses
''' sub\SHAFT.SLDPRT and ..\BOLT.SLDPRT, PLATE.SLDDRW is the drawing of PLATE. 类型: PLATE 钣金件, SHAFT 机加件,
''' BOLT 标准件.
''' </summary>
Public Class PackTests

    ''' <summary>Task 打包文件 with TOP.SLDASM listed and the pack folder typed in; the 分类打包 options set by the caller are saved like the user's 保存设置.</summary>
    Private Function PackForm(dir As String, setOptions As Action(Of AdvBOMToolsForSW)) As AdvBOMToolsForSW
        ' Each pack test starts from freshly deleted settings files, so only the options that
        ' setOptions sets differ from the program's defaults.
        Dim form = StartForm()
        setOptions(form)
        Run(form, "Save_Click", Nothing, EventArgs.Empty)
        form.ComboBoxTask.Text = "打包文件"
        Run(form, "AddFileRow", dir & "TOP.SLDASM")
        ' The output folder is a subfolder of the copied data. PackedFiles and PackedTree both
        ' find the results under dir & "out\".
        form.txtPackSave.Text = dir & "out\"
        ' Messages from loading and saving are dropped here, so the tests compare only what
        ' packing itself reports.
        Messages.Clear()
        Return form
    End Function

    Private Sub Pack(form As AdvBOMToolsForSW)
        Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Files under dir\out, relative, with "\" and sorted.</summary>
    Private Function PackedFiles(dir As String) As String()
        ' CopyData returns "\" separators. They are turned back into "/" for the file system, and
        ' the relative names are turned into "\" so the expected arrays read as Windows paths.
        Dim outDir = Replace(dir, "\", "/") & "out/"
        ' The sort is ordinal, so ASCII names come before CJK folder names. For example,
        ' "P-TOP.SLDASM" sorts ahead of "参考文件\BOLT.SLDPRT", and every expected array is written in
        ' that order.
        Return Directory.GetFiles(outDir, "*", SearchOption.AllDirectories).Select(Function(f) Replace(f.Substring(outDir.Length), "/", "\")).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>The documents the program reads under a packed assembly (its own BOM walk), as names relative to dir\out.</summary>
    Private Function PackedTree(form As AdvBOMToolsForSW, dir As String, asm As String) As String()
        ' The grid is cleared so the BOM walk starts from the packed assembly alone and not from
        ' the source TOP.SLDASM.
        form.DataGridViewFiles.Rows.Clear()
        Run(form, "AddFileRow", dir & "out\" & asm)
        Run(form, "GetSourceBOM")
        Dim bom(,) As String = Field(form, "g_BOM_Source")
        ' Column 0 holds a full path. The search for "\OUT\" is done on the upper-cased path, and
        ' 5 is its length. For example, "…\advbom-x\out\钣金件\P-PLATE.SLDPRT" becomes
        ' "钣金件\P-PLATE.SLDPRT".
        Return Enumerable.Range(0, bom.GetLength(0)).Select(Function(i) Replace(bom(i, 0), "/", "\")).Select(Function(p) p.Substring(p.ToUpper.IndexOf("\OUT\") + 5)).ToArray()
    End Function

    <Fact>
    Public Sub PacksIntoSortFoldersWithRenameRuleAndCopiesKeepReferences()
        Dim dir = CopyData("pack")
        Dim top = File.ReadAllText(Replace(dir, "\", "/") & "TOP.SLDASM")
        Dim form = PackForm(dir, Sub(f)
                                     ' Parts whose 类型 is 钣金件 or 机加件 each get a folder of that
                                     ' name.
                                     f.S_Sort.Checked = True : f.S_SortFolder.Text = "类型:钣金件/类型:机加件"
                                     ' These entries are renaming exceptions. BOLT (标准件) is
                                     ' expected to keep its name, while every other document gets
                                     ' the "P-" prefix.
                                     f.S_Rename.Checked = True : f.S_SortFile.Text = "类型:标准件/类型:外购件"
                                     f.S_ReplaceReName.Checked = True : f.S_Prefix.Text = "P-"
                                 End Sub)
        Try
            Pack(form)
            ' The drawing goes to 图纸文件 under the new name of its part. SUB, which fits no sort
            ' entry, goes to 参考文件 renamed. The top assembly stays in the root.
            Assert.Equal({"P-TOP.SLDASM", "参考文件\BOLT.SLDPRT", "参考文件\P-SUB.SLDASM", "图纸文件\P-PLATE.SLDDRW", "机加件\P-SHAFT.SLDPRT", "钣金件\P-PLATE.SLDPRT"}, PackedFiles(dir))
            Assert.Equal({"打包完成，共6个文件：" & vbCrLf & dir & "out\"}, Messages)
            Assert.Equal(top, File.ReadAllText(Replace(dir, "\", "/") & "TOP.SLDASM"))

            '副本之间的引用：打开打包后的总装，读到的都是打包文件夹中的副本
            Assert.Equal({"P-TOP.SLDASM", "参考文件\P-SUB.SLDASM", "机加件\P-SHAFT.SLDPRT", "参考文件\BOLT.SLDPRT", "钣金件\P-PLATE.SLDPRT", "参考文件\BOLT.SLDPRT"}, PackedTree(form, dir, "P-TOP.SLDASM"))
            ' Where-used on the packed plate, searched inside out\, is expected to find the packed
            ' drawing.
            Assert.Equal(dir & "out\图纸文件\P-PLATE.SLDDRW", Replace(Run(form, "GetWhereUsed", dir & "out\钣金件\P-PLATE.SLDPRT", dir & "out\"), "/", "\"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SortRuleWithCheckListFollowedByAnotherEntryKeepsEveryListFolder()
        Dim dir = CopyData("pack")
        Dim form = PackForm(dir, Sub(f)
                                     For Each row In {"钣金件', '01-钣金", "机加件', '02-机加"}
                                         ' Each row string fills the two middle values. "钣金件',
                                         ' '01-钣金" becomes VALUES ('0', '钣金件', '01-钣金',
                                         ' '分类.xlsx'), so type 钣金件 maps to folder 01-钣金.
                                         ExecuteSQLite("INSERT INTO SK_BOM_CheckList (MatchedRule, MatchedValue, CorrespondingValue, TBName) VALUES ('0', '" & row & "', '分类.xlsx')", "PackTests")
                                     Next
                                     ' The list entry is followed by a plain entry. Both list
                                     ' folders (01-钣金, 02-机加) and the 标准件 folder are expected, as
                                     ' checked at 349.
                                     f.S_Sort.Checked = True : f.S_SortFolder.Text = "类型:[分类.xlsx]/类型:标准件"
                                     f.S_Rename.Checked = False
                                 End Sub)
        Try
            Pack(form)
            Assert.Equal({"01-钣金\PLATE.SLDPRT", "02-机加\SHAFT.SLDPRT", "TOP.SLDASM", "参考文件\SUB.SLDASM", "图纸文件\PLATE.SLDDRW", "标准件\BOLT.SLDPRT"}, PackedFiles(dir))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WithoutSortAndRenameRulesEverythingButTheAssemblyGoesToTheReferenceFolder()
        Dim dir = CopyData("pack")
        Dim form = PackForm(dir, Sub(f)
                                     f.S_Sort.Checked = False
                                     f.S_Rename.Checked = False
                                 End Sub)
        Try
            Pack(form)
            ' With no rules, only the drawing leaves 参考文件, going to 图纸文件.
            Assert.Equal({"TOP.SLDASM", "参考文件\BOLT.SLDPRT", "参考文件\PLATE.SLDPRT", "参考文件\SHAFT.SLDPRT", "参考文件\SUB.SLDASM", "图纸文件\PLATE.SLDDRW"}, PackedFiles(dir))
            ' The single message is the completion notice.
            Assert.Equal(1, Messages.Count)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RenameExceptionWithoutSortRuleKeepsTheStandardPartsName()
        Dim dir = CopyData("pack")
        Dim form = PackForm(dir, Sub(f)
                                     f.S_Sort.Checked = False
                                     f.S_Rename.Checked = True : f.S_SortFile.Text = "类型:标准件"
                                     ' The search "t" is expected to match the upper-case T. For
                                     ' example, TOP becomes T2OP-01, SHAFT becomes SHAFT2-01, and
                                     ' SUB, which has no T, only gets the suffix: SUB-01. BOLT is
                                     ' a 标准件 and keeps its name.
                                     f.S_ReplaceReName.Checked = True : f.S_SearchStr.Text = "t" : f.S_NewStr.Text = "T2" : f.S_Suffix.Text = "-01"
                                 End Sub)
        Try
            Pack(form)
            Assert.Equal({"T2OP-01.SLDASM", "参考文件\BOLT.SLDPRT", "参考文件\PLAT2E-01.SLDPRT", "参考文件\SHAFT2-01.SLDPRT", "参考文件\SUB-01.SLDASM", "图纸文件\PLAT2E-01.SLDDRW"}, PackedFiles(dir))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AssembliesStayInRootAndLogIsWritten()
        Dim dir = CopyData("pack")
        Dim form = PackForm(dir, Sub(f)
                                     f.S_Sort.Checked = False
                                     f.S_Rename.Checked = False
                                     ' With this option, SUB.SLDASM is expected in the root
                                     ' instead of 参考文件.
                                     f.S_AsmInRoot.Checked = True
                                     f.S_PackGoLog.Checked = True
                                 End Sub)
        Try
            Pack(form)
            Dim files = PackedFiles(dir)
            Assert.Contains("SUB.SLDASM", files)
            ' The log is written into the output folder itself, so PackedFiles lists it. Its name
            ' starts with "PackLog-".
            Dim log = files.Single(Function(f) f.StartsWith("PackLog-"))
            Assert.Equal(6, File.ReadAllLines(Replace(dir, "\", "/") & "out/" & log).Length)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CancelledFolderDialogLeavesThePackFolder()
        Dim dir = CopyData("pack")
        ' This path is preset so that a cancelled dialog, if it were taken as a choice, would show
        ' up as a changed pack folder.
        Dim form = PackForm(dir, Sub(f) f.FolderBrowserDialog.SelectedPath = Replace(dir, "\", "/") & "sub")
        Dim cancel As New Timer With {.Interval = 300}
        ' The harness timer answers only message boxes. This timer closes the folder dialog
        ' without confirming it, which the test treats as cancelling.
        AddHandler cancel.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "DialogForm").ToList.ForEach(Sub(f) f.Close())
        Try
            cancel.Start()
            Run(form, "btnPackgo_Click", Nothing, EventArgs.Empty)
            Assert.Equal(dir & "out\", form.txtPackSave.Text)
        Finally
            ' The timer is disposed so it cannot close dialogs in later tests.
            cancel.Dispose()
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingSearchPassesOverAPartThatFailsToOpen()
        Dim dir = CopyData("pack")
        Dim top = Replace(dir, "\", "/") & "TOP.SLDASM"
        File.WriteAllText(Replace(dir, "\", "/") & "BAD.SLDPRT", "no document")
        ' The assembly text is edited as a string, adding a component element that points at a
        ' file which is not a document.
        File.WriteAllText(top, File.ReadAllText(top).Replace("</configuration>", "<component path=""BAD.SLDPRT"" config=""默认""/></configuration>"))
        Dim form = PackForm(dir, Sub(f)
                                     f.S_Sort.Checked = False
                                     f.S_Rename.Checked = False
                                     f.S_SearchDrwAdv.Checked = True
                                 End Sub)
        Try
            ' The drawing search runs over the copied data folder, which includes BAD.SLDPRT.
            form.txtSearch.Text = dir
            Pack(form)
            ' PLATE's drawing must still be packed even though BAD.SLDPRT fails to open.
            Assert.Contains("图纸文件\PLATE.SLDDRW", PackedFiles(dir))
        Finally
            form.Close()
        End Try
    End Sub
End Class
