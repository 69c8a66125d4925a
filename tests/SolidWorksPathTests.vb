''' <summary>
''' The Document Manager path of the program: a file added to the list, then the pack job's own preparation
''' (INIT_PackInfo, whose sort rule names the property columns) and GetSourceBOM walking the stand-in
''' documents in tests/data/sw.
''' </summary>
Public Class SolidWorksPathTests
    Private Function StartWithFile(data As String, file As String) As AdvBOMToolsForSW
        Dim form = StartForm()
        form.S_Sort.Checked = True
        form.S_SortFolder.Text = "代号:A/材料:B"
        Run(form, "SetSettingGlobals")
        Run(form, "AddFileRow", data & file)
        Run(form, "INIT_PackInfo")
        Return form
    End Function

    <Fact>
    Public Sub SourceBOMOfTwoLevelAssemblyHasRowsQuantitiesAndProperties()
        Dim data = CopyData("sw")
        Dim form = StartWithFile(data, "TOP.SLDASM")
        Try
            Assert.Equal("默认", form.DataGridViewFiles.Rows(0).Cells(1).Value)
            Run(form, "AddFileRow", data & "PART-A.SLDPRT")
            Assert.Equal({"默认", "长|短"}, CType(Field(form, "g_cfg_list"), String()))
            form.DataGridViewFiles.Rows.RemoveAt(1)

            Messages.Clear()
            Run(form, "GetSourceBOM")
            Assert.True(CBool(Field(form, "g_BOM_OK")))
            Dim bom = CType(Field(form, "g_BOM_Source"), String(,))
            ' (path, config, quantity, level, 代号, 材料); the part used twice is one row with quantity 2, its
            ' 代号 comes from the configuration and 材料 from the document.
            Dim expected = {
                {data & "TOP.SLDASM", "默认", "1", "0", "A-100", ""},
                {data & "sub\SUB.SLDASM", "默认", "1", "1", "A-110", ""},
                {data & "sub\FRAME.SLDPRT", "默认", "1", "2", "A-111", "Q235"},
                {data & "PART-A.SLDPRT", "长", "2", "1", "A-001-L", "45钢"}}
            Assert.Equal(3, UBound(bom, 1))
            For i = 0 To 3
                For k = 0 To 5
                    Assert.Equal(expected(i, k), CStr(bom(i, {0, 2, 3, 5, 11, 12}(k))))
                Next
            Next
            Assert.Empty(Messages)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MissingReferencedFileStopsTheWalkWithItsPath()
        Dim data = CopyData("sw")
        Dim form = StartWithFile(data, "MISSING-REF.SLDASM")
        Try
            form.S_IgnorePathErr.Checked = False
            form.S_CurFolder.Checked = False
            Run(form, "SetSettingGlobals")
            Run(form, "GetSourceBOM")
            Assert.False(CBool(Field(form, "g_BOM_OK")))
            Assert.Contains(Messages, Function(m) m.Contains("未能发现文件【" & data & "NO-SUCH-PART.SLDPRT】"))
        Finally
            form.Close()
        End Try
    End Sub
End Class
