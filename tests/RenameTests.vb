''' <summary>
''' 批量改名 on tests/data/pack: PLATE.SLDPRT (代号 A-201, 名称 底板) is used by TOP.SLDASM and by its
''' drawing PLATE.SLDDRW.
''' </summary>
Public Class RenameTests

    ''' <summary>Task 批量改名 of the given type with PLATE.SLDPRT listed; the naming options set by the caller are saved like the user's 保存设置.</summary>
    Private Function RenameForm(dir As String, type As String, setOptions As Action(Of AdvBOMToolsForSW)) As AdvBOMToolsForSW
        Dim form = StartForm()
        setOptions(form)
        Run(form, "Save_Click", Nothing, EventArgs.Empty)
        form.ComboBoxTask.Text = "批量改名"
        form.ComboBoxBOMType2.Text = type
        ' Only PLATE.SLDPRT is listed, so each rename test acts on that one file.
        Run(form, "AddFileRow", dir & "PLATE.SLDPRT")
        Messages.Clear()
        Return form
    End Function

    ''' <summary>The documents the program reads under an assembly (its own BOM walk), as file names.</summary>
    Private Function Tree(form As AdvBOMToolsForSW, asm As String) As String()
        form.DataGridViewFiles.Rows.Clear()
        Run(form, "AddFileRow", asm)
        ' Unlike PackedTree, this helper calls INIT_PackInfo before the walk.
        Run(form, "INIT_PackInfo")
        Run(form, "GetSourceBOM")
        Dim bom(,) As String = Field(form, "g_BOM_Source")
        ' Each path is cut to the text after its last "\", so the expected arrays hold bare file
        ' names.
        Return Enumerable.Range(0, bom.GetLength(0)).Select(Function(i) Replace(bom(i, 0), "/", "\")).Select(Function(p) p.Substring(p.LastIndexOf("\") + 1)).ToArray()
    End Function

    Private Function Exists(dir As String, name As String) As Boolean
        ' Names are compared as whole file names, so a match inside a longer name does not count.
        Return Directory.GetFiles(Replace(dir, "\", "/")).Any(Function(f) Path.GetFileName(f) = name)
    End Function

    <Fact>
    Public Sub LinkedRenameByPropertiesRenamesThePartAndUpdatesItsUsers()
        Dim dir = CopyData("pack")
        Dim form = RenameForm(dir, "关联改名", Sub(f)
                                                 ' With 代号 A-201 and 名称 底板, this pattern gives
                                                 ' SK_A-201_底板.SLDPRT.
                                                 f.S_PropReName.Checked = True : f.BC_Rename.Text = "SK_<代号>_<名称>"
                                             End Sub)
        Try
            Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"改名完成，共1个文件。"}, Messages)
            Assert.True(Exists(dir, "SK_A-201_底板.SLDPRT"))
            Assert.False(Exists(dir, "PLATE.SLDPRT"))
            ' The listed row is expected to point at the renamed file.
            Assert.Equal(dir & "SK_A-201_底板.SLDPRT", form.DataGridViewFiles.Rows(0).Cells(0).Value)

            ' Where-used on the new name still finds PLATE.SLDDRW, so the drawing's reference was
            ' updated.
            Assert.Equal(dir & "PLATE.SLDDRW", Replace(Run(form, "GetWhereUsed", dir & "SK_A-201_底板.SLDPRT", dir), "/", "\"))
            ' The new name appears where PLATE.SLDPRT stood in TOP's tree.
            Assert.Equal({"TOP.SLDASM", "SUB.SLDASM", "SHAFT.SLDPRT", "BOLT.SLDPRT", "SK_A-201_底板.SLDPRT", "BOLT.SLDPRT"}, Tree(form, dir & "TOP.SLDASM"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DirectRenameLeavesReferencesAlone()
        Dim dir = CopyData("pack")
        Dim form = RenameForm(dir, "直接改名", Sub(f)
                                                 ' The search text is lower case but is expected to
                                                 ' replace "PLATE".
                                                 f.S_ReplaceReName.Checked = True : f.S_SearchStr.Text = "plate" : f.S_NewStr.Text = "BASE"
                                             End Sub)
        Try
            Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
            Assert.True(Exists(dir, "BASE.SLDPRT"))
            Assert.False(Exists(dir, "PLATE.SLDPRT"))
            ' An empty result means no document in the folder refers to BASE.SLDPRT.
            Assert.Equal("", Run(form, "GetWhereUsed", dir & "BASE.SLDPRT", dir))
            '总装仍引用原名：读BOM时该引用记为找不到的文件
            Assert.Equal({"TOP.SLDASM", "SUB.SLDASM", "SHAFT.SLDPRT", "BOLT.SLDPRT", "BOLT.SLDPRT"}, Tree(form, dir & "TOP.SLDASM"))
            ' The first row of g_ErrPath holds the path that TOP still names but that can no
            ' longer be found.
            Dim errPath(,) As String = Field(form, "g_ErrPath")
            Assert.EndsWith("\PLATE.SLDPRT", Replace(errPath(0, 0), "/", "\"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RenameOntoAnExistingNameIsRefused()
        Dim dir = CopyData("pack")
        Dim bolt = File.ReadAllText(Replace(dir, "\", "/") & "BOLT.SLDPRT")
        Dim form = RenameForm(dir, "关联改名", Sub(f)
                                                 ' Replacing PLATE with BOLT gives the name of a file
                                                 ' that already exists.
                                                 f.S_ReplaceReName.Checked = True : f.S_SearchStr.Text = "PLATE" : f.S_NewStr.Text = "BOLT"
                                             End Sub)
        Try
            Run(form, "btnCreateReport_Click", Nothing, EventArgs.Empty)
            ' The refusal is reported, then a completion message with a count of 0.
            Assert.Equal({"文件【" & dir & "BOLT.SLDPRT】已存在，【" & dir & "PLATE.SLDPRT】未改名。", "改名完成，共0个文件。"}, Messages)
            Assert.True(Exists(dir, "PLATE.SLDPRT"))
            ' BOLT's content is compared to show the existing file was not overwritten.
            Assert.Equal(bolt, File.ReadAllText(Replace(dir, "\", "/") & "BOLT.SLDPRT"))
            ' TOP still refers to PLATE.SLDPRT after the refused rename.
            Assert.Contains("PLATE.SLDPRT", Tree(form, dir & "TOP.SLDASM"))
        Finally
            form.Close()
        End Try
    End Sub
End Class
