Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '总装（文件列表第一行）的所有零部件：按选项定义，或继承总装的单位系统及精度。结束时swModel仍为打开的总装
    Private Sub SetAsmUnitSys(ByVal optionDefined As Boolean)
        Try
            g_Batch = False
            ' If the assembly in row 0 cannot be opened, the method ends with g_Batch still False,
            ' so the caller reports an error.
            If OpenSWFile(DataGridViewFiles.Rows(0).Cells(0).Value) = False Then Exit Sub
            ' OpenSWFile replaces swModel with each component it opens, so the top assembly is
            ' kept here and put back at the end.
            Dim swTop As ModelDoc2 = swModel
            ' This runs while swModel still holds the assembly and before any component is opened.
            If optionDefined = False Then GetSldUnitSys() '获取总装单位系统及精度
            swAssembly = swTop
            ' With False, GetComponents returns components from every level of the assembly, not
            ' only the top level.
            Dim vComponents As Object = swAssembly.GetComponents(False)
            ' The list holds upper-cased paths, so a part used many times, or under differently
            ' cased paths, is opened and changed only once.
            Dim done As New List(Of String)
            For i = 0 To UBound(vComponents)
                Dim compPath As String = CType(vComponents(i), Component2).GetPathName
                ' AndAlso skips OpenSWFile for a path that is already done, so a repeated
                ' component is not reopened.
                If done.Contains(compPath.ToUpper) = False AndAlso OpenSWFile(compPath) = True Then
                    done.Add(compPath.ToUpper)
                    ' Each component is saved and closed here. g_Batch ends True if at least one
                    ' component was written, because a later failure does not clear it.
                    SetUnitSysForFile(swModel, compPath, optionDefined, True)
                End If
            Next
            ' The caller gets the assembly back in swModel so that it can save and close it.
            swModel = swTop
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：SetAsmUnitSys")
        End Try
    End Sub

    '写入单位系统及精度（与GetSldUnitSys相同的21项）。optionDefined：只写选项定义的各项（单位系统、长度/角度单位及各小数位），否则全部复制
    Private Sub SetUnitSysForFile(ByVal model As ModelDoc2, ByVal path As String, ByVal optionDefined As Boolean, ByVal saveClose As Boolean)
        Dim errors As Long
        Dim warnings As Long
        ' Entry i is the preference that takes g_UnitSys(i), so both arrays must keep 21 entries
        ' in the same order.
        Dim prefs() As Integer = {263, 47, 49, 254, 256, 51, 52, 258, 261, 259, 261, 260, 261, 337, 338, 262, 332, 335, 336, 333, 334}
        Try
            For i = 0 To 20
                ' With optionDefined, indices 0 to 5, 9 and the even indices are written. For
                ' example, index 7 is skipped and index 8 is written. Entries 8, 10 and 12 hold
                ' the same preference, so the value from index 12 is the one that remains.
                If optionDefined = False Or i < 6 Or i = 9 Or i Mod 2 = 0 Then model.SetUserPreferenceIntegerValue(prefs(i), g_UnitSys(i))
            Next
            If saveClose Then
                model.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, errors, warnings)
                swApp.CloseDoc(path)
            End If
            ' This line is reached only if every write, and the save, did not throw.
            g_Batch = True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：SetUnitSysForFile")
        End Try
    End Sub

    '批量操作
    Private Sub BatchOperate()
        Dim bType As String = ComboBoxBOMType2.Text
        Try
            ' Only unit, configuration, rebuild and format jobs can run before BOM template
            ' options are loaded.
            If g_BOM_Col_Option Is Nothing And bType <> "单位修改" And bType <> "配置激活" And bType <> "模型重建" And bType <> "格式转换" Then
                MsgBox("在使用本工具之前，请先在【设置】中导入BOM模板选项信息。")
                Exit Sub
            End If
            ' The target extension is taken from the text at the dot, so text without a dot cannot
            ' be converted.
            If bType = "格式转换" And InStr(S_Format.Text, ".") = 0 Then
                MsgBox("请先定义【选项】中的图纸/模型格式转换。")
                Exit Sub
            End If
            ConnectSldWorks(True)
            Select Case bType
                Case "配置修改"
                    ConfigModify()
                Case "单位修改"
                    SetUnitSysRule()
                Case "配置激活", "模型重建"
                    Dim path0 As String = DataGridViewFiles.Rows(0).Cells(0).Value
                    ' This path is taken only in file-list mode with exactly one row that is an
                    ' assembly.
                    If btnAddFiles.Enabled And DataGridViewFiles.Rows.Count = 1 And Strings.Right(path0, 7).ToUpper = ".SLDASM" Then
                        '单个总装：先处理所有零部件，再处理总装本身
                        If OpenSWFile(path0) Then ActiveCfgFromAsm(swModel.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True))
                        ActiveConfigFromFiles(path0)
                    Else
                        For i = 0 To DataGridViewFiles.Rows.Count - 1
                            ' The button state decides whether each row is a file or a folder.
                            If btnAddFiles.Enabled Then ActiveConfigFromFiles(DataGridViewFiles.Rows(i).Cells(0).Value) Else ActiveConfigFromFolder(DataGridViewFiles.Rows(i).Cells(0).Value)
                        Next
                    End If
                    ' ActiveConfigFromFiles clears g_Batch on each call, so for file rows the
                    ' message follows the last file only.
                    MsgBox(If(g_Batch, bType & "完毕。", bType & "过程出错。"))
                Case Else
                    '模板修改、格式转换（图纸/模型）、属性修改、材质定义：逐个文件处理
                    Dim errFiles As String = ""
                    ' Drawings are collected for template changes and for any conversion whose
                    ' format text does not start with 模型. For example, a text starting with 模型
                    ' converts parts and assemblies.
                    For Each f As String In GetBatchFiles(bType = "模板修改" Or (bType = "格式转换" And Strings.Left(S_Format.Text, 2) <> "模型"))
                        ' Each failed path is added on its own line, so the final message lists
                        ' every file that failed.
                        If BatchFile(f, bType) = False Then errFiles = errFiles & vbCrLf & f
                    Next
                    MsgBox(If(errFiles = "", bType & "完毕。", bType & "过程出错：" & errFiles))
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：BatchOperate")
        End Try
    End Sub

    '批量操作的文件：文件夹中的图纸或零部件；文件列表中的图纸（零件的同名图纸，总装按图纸检索取各零部件的图纸）或零部件
    Private Function GetBatchFiles(ByVal drw As Boolean) As List(Of String)
        ' A new list is needed because GetAllFilesFromFolder only appends to g_FilePath.
        g_FilePath = New List(Of String)
        Dim hasAsm As Boolean = False
        For i = 0 To DataGridViewFiles.Rows.Count - 1
            Dim p As String = DataGridViewFiles.Rows(i).Cells(0).Value
            If btnAddFiles.Enabled = False Then
                ' Any non-empty type makes the folder scan collect drawings only.
                GetAllFilesFromFolder(p, If(drw, "DRW", ""))
            ElseIf drw = (Strings.Right(p, 7).ToUpper = ".SLDDRW") Then
                g_FilePath.Add(p)
            ElseIf drw And Strings.Right(p, 7).ToUpper = ".SLDASM" Then
                hasAsm = True
            ElseIf drw AndAlso Dir(GetLeftStr2(p, ".", True) & ".SLDDRW") <> "" Then
                g_FilePath.Add(GetLeftStr2(p, ".", True) & ".SLDDRW")
            End If
        Next
        If hasAsm Then
            Dim files As List(Of String) = g_FilePath
            ' For format conversion, the column list is reset to an empty 4-by-1 array before the
            ' BOM is read.
            If ComboBoxBOMType2.Text = "格式转换" Then ReDim g_BOM_Col_List(3, 0)
            GetSourceBOM()
            If g_BOM_OK And g_BOM_Convert IsNot Nothing Then
                For i = 0 To UBound(g_BOM_Convert, 1)
                    ' Column 0 of each BOM row is taken as a drawing path. Contains is
                    ' case-sensitive, so paths that differ only in case are both added.
                    If files.Contains(g_BOM_Convert(i, 0)) = False Then files.Add(g_BOM_Convert(i, 0))
                Next
            End If
            g_FilePath = files
        End If
        Return g_FilePath
    End Function

    '单个文件的模板修改、格式转换、属性修改、材质定义
    Private Function BatchFile(ByVal path As String, ByVal bType As String) As Boolean
        Dim errors As Long
        Dim warnings As Long
        Dim ok As Boolean = True
        Try
            ' If the file cannot be opened, nothing is saved or closed.
            If OpenSWFile(path) = False Then Return False
            Dim cfgNames() As String = swModel.GetConfigurationNames()
            Select Case bType
                Case "模板修改"
                    '类型"图纸格式"：变量为原图纸格式（空则所有图纸），显示名称为图纸格式路径中的新图纸格式
                    Dim swDraw As DrawingDoc = swModel
                    For Each sheetName As String In swDraw.GetSheetNames()
                        Dim swSheet As Sheet = swDraw.Sheet(sheetName)
                        For i = 0 To UBound(g_BOM_Col_List, 2)
                            ' A row with an empty variable matches every sheet. Otherwise the
                            ' row's value is compared, ignoring case, with the file name of the
                            ' sheet's current format. The first matching row is applied.
                            If g_BOM_Col_List(3, i) = "图纸格式" And (g_BOM_Col_List(2, i) = "" Or UCase(g_BOM_Col_List(2, i)) = UCase(GetRightStr2(swSheet.GetTemplateName(), "\", True))) Then
                                swSheet.SetTemplateName(S_FormatPath.Text & g_BOM_Col_List(0, i))
                                ' ok stays True only while every reload returns 0.
                                ok = ok And swSheet.ReloadTemplate(True) = 0
                                Exit For
                            End If
                        Next
                    Next
                Case "格式转换"
                    '转换后的文件在原文件旁；打印成PDF时在【Adobe PDF】打印路径中。强制输出选项：图纸输出所有图纸页
                    Dim ext As String = GetRightStr2(S_Format.Text, ".", True)
                    ' The new extension replaces the old one, and 3DPDF is written as a .PDF file.
                    Dim newPath As String = GetLeftStr2(path, ".", True) & "." & Replace(ext, "3DPDF", "PDF")
                    If S_Format.Text = "打印成.PDF" Then
                        ' The print result is not checked, so ok stays True on this path.
                        swModel.PrintOut2(0, 0, 1, True, "Adobe PDF", 0, True, S_PDFPrintPath.Text & GetRightStr2(newPath, "\", True))
                    Else
                        Dim swExportData As Object = Nothing
                        If ext = "PDF" Or ext = "3DPDF" Then
                            swExportData = swApp.GetExportFileData(swExportDataFileType_e.swExportPdfData)
                            swExportData.ExportAs3D = (ext = "3DPDF")
                            If S_FormatOpt.Checked Then swExportData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportAllSheets, Nothing)
                        ElseIf S_FormatOpt.Checked And (ext = "DWG" Or ext = "DXF") Then
                            ' This is an application-level setting, so it stays in effect for
                            ' later files.
                            swApp.SetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDxfMultiSheetOption, swDxfMultisheet_e.swDxfMultiSheet)
                        End If
                        ok = swModel.Extension.SaveAs(newPath, 0, swSaveAsOptions_e.swSaveAsOptions_Silent, swExportData, errors, warnings)
                    End If
                Case "属性修改"
                    '文件及各配置的属性。修改：属性（变量）改名为显示名称，保留属性值；删除：删除属性（变量）
                    For j = -1 To UBound(cfgNames)
                        Dim cfgName As String = If(j < 0, "", cfgNames(j))
                        For i = 0 To UBound(g_BOM_Col_List, 2)
                            ' The value is read before the property is deleted, so it can be added
                            ' again under the new name.
                            Dim prpValue As String = swModel.GetCustomInfoValue(cfgName, g_BOM_Col_List(2, i))
                            ' Because the conditions are chained with AndAlso, a rename happens
                            ' only if the old property existed and was deleted.
                            If (g_BOM_Col_List(3, i) = "修改" Or g_BOM_Col_List(3, i) = "删除") AndAlso swModel.DeleteCustomInfo2(cfgName, g_BOM_Col_List(2, i)) AndAlso g_BOM_Col_List(3, i) = "修改" Then
                                ' Any property that already has the new name is removed first, so
                                ' the re-added value replaces it.
                                swModel.DeleteCustomInfo2(cfgName, g_BOM_Col_List(0, i))
                                swModel.AddCustomInfo3(cfgName, g_BOM_Col_List(0, i), swCustomInfoType_e.swCustomInfoText, prpValue)
                            End If
                        Next
                    Next
                Case "材质定义"
                    '类型"材质"：变量为材质名称的属性（配置属性优先）；材质库中没有该材质时，使用默认材质
                    If Strings.Right(path, 7).ToUpper = ".SLDPRT" Then
                        For Each cfgName As String In cfgNames
                            Dim matName As String = ""
                            Dim matDb As String = ""
                            For i = 0 To UBound(g_BOM_Col_List, 2)
                                If g_BOM_Col_List(3, i) = "材质" Then matName = swModel.GetCustomInfoValue(cfgName, g_BOM_Col_List(2, i))
                                ' If the configuration value is empty, the file-level property is
                                ' used. When several rows are of type 材质, the last one wins.
                                If g_BOM_Col_List(3, i) = "材质" And matName = "" Then matName = swModel.GetCustomInfoValue("", g_BOM_Col_List(2, i))
                            Next
                            CObj(swModel).SetMaterialPropertyName2(cfgName, S_MatPath.Text, matName)
                            ' The name is read back. If it is empty or was not applied, the
                            ' default material is used instead.
                            If matName = "" Or CObj(swModel).GetMaterialPropertyName2(cfgName, matDb) <> matName Then
                                CObj(swModel).SetMaterialPropertyName2(cfgName, S_MatPath.Text, S_DefaultMat.Text)
                                ok = ok And CObj(swModel).GetMaterialPropertyName2(cfgName, matDb) = S_DefaultMat.Text
                            End If
                        Next
                    End If
            End Select
            ' Conversion writes a new file, so the source is closed without saving.
            If bType <> "格式转换" Then swModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, errors, warnings)
            swApp.CloseDoc(path)
            Return ok
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：BatchFile")
            ' A thrown error gives False, so BatchOperate lists this path as failed.
            Return False
        End Try
    End Function
End Class
