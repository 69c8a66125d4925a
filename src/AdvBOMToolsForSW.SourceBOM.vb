' Collects a bill of materials for the files in the form's file grid, using the SolidWorks
' Document Manager to read configuration and document custom properties. GetSourceBOM builds a
' field-by-entry working array, g_AllList_t, and hands each top assembly to GetReferencesInfo to
' add its children. It then transposes the result into the entry-by-field g_BOM_Source, optionally
' trimmed by level, and may derive a deduplicated drawing list in g_BOM_Convert. GetVirPath reads
' the running SolidWorks session to find where virtual components are stored. DocNameString
' rewrites slash-separated component names into an "@"-joined form.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills g_AllList_t, g_BOM_Source and g_BOM_Convert. The string Err is updated as a step
    ''' marker, so the final error message names where an exception happened. g_BOM_OK is cleared on
    ''' each failure that this method detects itself, and in its Catch block.
    ''' </summary>
    Private Sub GetSourceBOM()
        Try
            Err = "GetSourceBOM"
            Dim swDMDoc As SwDMDocument18
            Dim swCfgMgr As SwDMConfigurationMgr
            Dim swSubCfg1 As SwDMConfiguration14
            Dim errADD As SwDmDocumentOpenError
            Dim Conf_Name As Object '组合图中组件的配置名
            Dim tString As String = "" '中间转换变量
            Dim Doc_Types As Long
            Dim DocVer As Integer
            Dim cfgNameList As Object, cfgTypeList As Object, cfgLinkedList As Object
            Dim cfgValueList As Object
            Dim docNameList As Object, docTypeList As Object, docLinkedList As Object
            Dim docValueList As Object
            Dim DocVers As Integer
            Dim DrwList() As Object
            cfgNameList = Nothing
            cfgTypeList = Nothing
            cfgLinkedList = Nothing
            cfgValueList = Nothing
            docNameList = Nothing
            docTypeList = Nothing
            docLinkedList = Nothing
            docValueList = Nothing

            ' Rows 0 to 10 of g_AllList_t are fixed system fields, so g_BOM_SYSCol = 10 is the
            ' last system row and user column k lands at row 11 + k. g_SortCount is the upper
            ' index of the second dimension of g_BOM_Col_List, which holds one entry per output
            ' column.
            g_BOM_SYSCol = 10
            If g_BOM_Col_List Is Nothing Then
                g_SortCount = 0
            Else
                g_SortCount = UBound(g_BOM_Col_List, 2)
            End If
            ReDim g_AllList_t(g_BOM_SYSCol + g_SortCount + 1, 0) '+1 包含文件类型 +1 代表在提取自定义属性后，加上了BOM文件Code

            '先把文件列表中的内容提取到数组中 20180507
            ReDim g_FilesList(DataGridViewFiles.Rows.Count - 1, 2)
            ' Grid columns 0, 1 and 2 hold the file path, configuration name and quantity. Copying
            ' them into g_FilesList means the loops below read the array rather than the grid.
            For i As Integer = 0 To DataGridViewFiles.Rows.Count - 1
                g_FilesList(i, 0) = DataGridViewFiles.Rows(i).Cells(0).Value
                g_FilesList(i, 1) = DataGridViewFiles.Rows(i).Cells(1).Value
                g_FilesList(i, 2) = DataGridViewFiles.Rows(i).Cells(2).Value
            Next

            Dim AsmListCount As Integer
            ' AsmListCount is an upper index, not a count: a value of 0 means one file.
            AsmListCount = UBound(g_FilesList, 1)

            ' Unregistered use keeps only index 0. An edition without G_RegEdition(2) keeps
            ' indexes 0 and 1, that is, the first two files.
            If AsmListCount > 0 Then
                If Not G_RegOK Then
                    AsmListCount = 0
                    MsgBox("未注册版不支持多总成BOM输出。本操作将只输出第一个总成文件的BOM。")
                End If
            End If

            If AsmListCount > 1 Then
                If Not G_RegEdition(2) Then
                    AsmListCount = 1
                    MsgBox("当前版本仅支持2个总成的BOM输出（前2个总成文件有效）。")
                End If
            End If

            '判断是否有自定义属性[图纸]
            For CustomProp = 0 To g_SortCount
                ' Row 3 of each column definition is checked for the drawing tag. One match is
                ' enough to make GetDrwProps run for each top entry below.
                If g_BOM_Col_List Is Nothing Then Exit For
                If InStr(g_BOM_Col_List(3, CustomProp), "[图纸]") Then
                    g_drwPrp = True
                    Exit For
                End If
            Next

            '取虚拟零件路径（设置）
            If Not G_S_Vir Then
                Call GetVirPath()
            End If

            ' Two kinds of file are handled. An .SLDASM path outside list-only mode is expanded
            ' through GetReferencesInfo. Any path in list-only mode adds just that file. A
            ' non-assembly outside list-only mode adds nothing.
            For A_List_i = 0 To AsmListCount '多个总成文件的时候，循环

                tString = g_FilesList(A_List_i, 0)
                g_AsmPath = GetLeftStr2(tString, "\", True) & "\"
                Doc_Types = GetDocType(tString)
                If Not g_ListOnly And Strings.Right(tString, 7).ToUpper = ".SLDASM" Then
                    '如果是提取所有组件，但这个列表是由零件、工程图组成的时候，就跳过这个步骤，只提取展开后的组件
                    Err = "GetAsmBOM"
                    swDMDoc = g_dmDocMgr.GetDocument(tString, Doc_Types, True, errADD)
                    DocVer = swDMDoc.GetVersion
                    If DocVer < g_SWVersion Then
                    End If

                    Dim i As Integer
                    i = UBound(g_AllList_t, 2)
                    swCfgMgr = swDMDoc.ConfigurationManager
                    Conf_Name = g_FilesList(A_List_i, 1)
                    ' An empty configuration cell falls back to the document's active
                    ' configuration, but row 2 still records the empty cell text.
                    If g_FilesList(A_List_i, 1) = "" Then Conf_Name = swCfgMgr.GetActiveConfigurationName
                    Err = "GetConfigurationName"
                    swSubCfg1 = swCfgMgr.GetConfigurationByName(Conf_Name)
                    swSubCfg1.GetAllCustomPropertyNamesAndValues(cfgNameList, cfgTypeList, cfgValueList, cfgLinkedList)
                    swDMDoc.GetAllCustomPropertyNamesAndValues(docNameList, docTypeList, docLinkedList, docValueList)

                    ' Slot 0 is reused while its path is still empty, so the first entry fills the
                    ' array created above. Each later entry grows the last dimension by one, which
                    ' is why fields come first in this array: ReDim Preserve can only resize the
                    ' last dimension.
                    If i > 0 Or (i = 0 And g_AllList_t(0, 0) <> "") Then
                        ReDim Preserve g_AllList_t(UBound(g_AllList_t, 1), i + 1)
                    End If
                    i = UBound(g_AllList_t, 2) '多了一列
                    g_AllList_t(0, i) = tString '文件名
                    g_AllList_t(1, i) = GetLeftStr2(GetRightStr2(tString, "\", True), ".", True) '文件名（不含后缀）
                    g_AllList_t(2, i) = g_FilesList(A_List_i, 1) '配置名称
                    g_AllList_t(3, i) = g_FilesList(A_List_i, 2) '装配数量
                    g_AllList_t(4, i) = "1" '层级
                    g_AllList_t(5, i) = "0" '层级2
                    g_AllList_t(6, i) = "#" '文件类型
                    g_AllList_t(7, i) = "#" '父级ID
                    g_AllList_t(8, i) = "#" '是否带驱动尺寸
                    g_AllList_t(9, i) = "" 'DrwFile
                    g_AllList_t(10, i) = "" '虚
                    Err = "系统变量：" & A_List_i
                    For CustomProp = 0 To g_SortCount
                        Err = "Col_List1：" & A_List_i
                        If g_BOM_Col_List Is Nothing Then Exit For
                        ' A column with no property name in row 2 stays blank. Otherwise the
                        ' configuration-specific value wins, and the document-level value is used
                        ' when that value is empty or the configuration returned no property list.
                        If g_BOM_Col_List(2, CustomProp) = "" Then
                            g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = ""
                        Else
                            Err = "Col_List2：" & A_List_i
                            If Not cfgNameList Is Nothing Then
                                g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = GetPropValueFromPropName(g_BOM_Col_List(2, CustomProp), cfgNameList, cfgValueList).Trim '列排序的时候，只能从主表中查找
                                If Not docNameList Is Nothing Then
                                    If g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = "" Then g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = GetPropValueFromPropName(g_BOM_Col_List(2, CustomProp), docNameList, docValueList).Trim
                                End If
                            Else
                                Err = "Col_List3：" & A_List_i
                                If Not docNameList Is Nothing Then
                                    g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = GetPropValueFromPropName(g_BOM_Col_List(2, CustomProp), docNameList, docValueList).Trim
                                End If
                            End If

                        End If
                    Next

                    Err = "Col_List4：" & A_List_i
                    If Not g_PackGo Then
                        If g_BOM_Col_Level <> 0 Then
                            ' The level text is built from row 5, which is "0" for top entries,
                            ' with g_level_Space passed as padding.
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Level, i) = FormatStr(g_AllList_t(5, i), Len(g_AllList_t(5, i)) + Val(g_AllList_t(5, i)), g_level_Space)
                        End If
                        If g_BOM_Col_No <> 0 Then
                            ' The item number is the entry index plus one, so the first top file
                            ' gets 1.
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_No, i) = CStr(i + 1)
                        End If

                        g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Qty, i) = g_AllList_t(3, i)

                        If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                            ' The weight column must already have been filled by the property loop
                            ' above. Val turns non-numeric text into 0. Example: quantity "2" and
                            ' weight "1.5" give 3.
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_GrossWeight, i) = Val(g_AllList_t(3, i)) * Val(g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Weight, i))
                        End If
                        If g_BOM_Col_Config <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Config, i) = g_AllList_t(2, i)
                        End If
                        If g_BOM_Col_Path <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Path, i) = g_AllList_t(0, i)
                        End If
                        If g_BOM_Col_ParentCode <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_ParentCode, i) = g_AllList_t(7, i)
                        End If
                        ' GetDrwProps receives the entry index and works on that entry in place.
                        If g_drwPrp Then GetDrwProps(i)
                        If g_BOM_Col_FileName <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_FileName, i) = g_AllList_t(1, i)
                        End If

                    End If
                    Err = "特殊列值：" & A_List_i
                    'g_AllList_t(5, i) 是层级 0。可以用层级作为参数，避免0选定的时候读取顶层的信息
                    Call GetReferencesInfo(swSubCfg1, g_AllList_t(5, i), tString, g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Code, i), g_AllList_t(2, i), "")
                    swDMDoc.CloseDoc()
                    Err = "特殊列值2：" & A_List_i
                    ' When g_BOM_OK has been cleared, leaving here skips the transpose, level
                    ' filter and drawing steps.
                    If Not g_BOM_OK Then
                        Exit Sub
                    End If
                ElseIf g_ListOnly Then
                    tString = g_FilesList(A_List_i, 0)
                    swDMDoc = g_dmDocMgr.GetDocument(tString, Doc_Types, True, errADD)
                    DocVers = swDMDoc.GetVersion

                    Dim i As Integer
                    i = UBound(g_AllList_t, 2)
                    swCfgMgr = swDMDoc.ConfigurationManager
                    Conf_Name = g_FilesList(A_List_i, 1)
                    If g_FilesList(A_List_i, 1) = "" Then Conf_Name = swCfgMgr.GetActiveConfigurationName
                    swSubCfg1 = swCfgMgr.GetConfigurationByName(Conf_Name)

                    swSubCfg1.GetAllCustomPropertyNamesAndValues(cfgNameList, cfgTypeList, cfgValueList, cfgLinkedList)
                    swDMDoc.GetAllCustomPropertyNamesAndValues(docNameList, docTypeList, docLinkedList, docValueList)

                    ' In list-only mode the document is closed right after reading, because only
                    ' the property lists are used afterwards.
                    swDMDoc.CloseDoc()

                    If i > 0 Or (i = 0 And g_AllList_t(0, 0) <> "") Then
                        ReDim Preserve g_AllList_t(UBound(g_AllList_t, 1), i + 1)
                    End If
                    i = UBound(g_AllList_t, 2) '多了一列
                    g_AllList_t(0, i) = tString '文件名
                    g_AllList_t(1, i) = GetLeftStr2(GetRightStr2(tString, "\", True), ".", True) '文件名（不含后缀）
                    g_AllList_t(2, i) = g_FilesList(A_List_i, 1) '配置名称
                    g_AllList_t(3, i) = g_FilesList(A_List_i, 2) '装配数量
                    g_AllList_t(4, i) = "1" '层级
                    g_AllList_t(5, i) = "0" '层级2
                    g_AllList_t(6, i) = "#" '文件类型
                    g_AllList_t(7, i) = "#" '父级ID
                    g_AllList_t(8, i) = "#" '是否带驱动尺寸
                    g_AllList_t(9, i) = "" 'DrwFile
                    g_AllList_t(10, i) = "" '虚
                    Err = "系统变量：" & A_List_i
                    For CustomProp = 0 To g_SortCount
                        Err = "Col_List1：" & A_List_i
                        If g_BOM_Col_List Is Nothing Then Exit For
                        If g_BOM_Col_List(2, CustomProp) = "" Then
                            g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = ""
                        Else
                            Err = "Col_List2：" & A_List_i
                            If Not cfgNameList Is Nothing Then
                                g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = GetPropValueFromPropName(g_BOM_Col_List(2, CustomProp), cfgNameList, cfgValueList).Trim '列排序的时候，只能从主表中查找
                                If Not docNameList Is Nothing Then
                                    If g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = "" Then g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = GetPropValueFromPropName(g_BOM_Col_List(2, CustomProp), docNameList, docValueList).Trim
                                End If
                            Else
                                Err = "Col_List3：" & A_List_i
                                If Not docNameList Is Nothing Then
                                    g_AllList_t(g_BOM_SYSCol + CustomProp + 1, i) = GetPropValueFromPropName(g_BOM_Col_List(2, CustomProp), docNameList, docValueList).Trim
                                End If
                            End If

                        End If
                    Next

                    Err = "Col_List4：" & A_List_i
                    If Not g_PackGo Then
                        If g_BOM_Col_Level <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Level, i) = FormatStr(g_AllList_t(5, i), Len(g_AllList_t(5, i)) + Val(g_AllList_t(5, i)), g_level_Space)
                        End If
                        If g_BOM_Col_No <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_No, i) = CStr(i + 1)
                        End If

                        g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Qty, i) = g_AllList_t(3, i)

                        If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_GrossWeight, i) = Val(g_AllList_t(3, i)) * Val(g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Weight, i))
                        End If
                        If g_BOM_Col_Config <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Config, i) = g_AllList_t(2, i)
                        End If
                        If g_BOM_Col_Path <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Path, i) = g_AllList_t(0, i)
                        End If
                        If g_BOM_Col_ParentCode <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_ParentCode, i) = g_AllList_t(7, i)
                        End If
                        If g_drwPrp Then GetDrwProps(i)
                        If g_BOM_Col_FileName <> 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_FileName, i) = g_AllList_t(1, i)
                        End If

                    End If
                    Err = "特殊列值2：" & A_List_i
                    If Not g_BOM_OK Then
                        Exit Sub
                    End If

                End If
            Next

            ' An empty first path means no branch added an entry, for example a list of parts
            ' outside list-only mode.
            If g_AllList_t(0, 0) = "" Then
                MsgBox("当前列表文件未能提取有效BOM。")
                g_BOM_OK = False
                Exit Sub
            End If

            Err = "临时数组"
            Dim BOM_Transposed(,) As String '非正式的数组
            ' Transposes into entry-by-field form so each BOM line becomes a row. The default code
            ' is applied in the same pass.
            ReDim BOM_Transposed(UBound(g_AllList_t, 2), UBound(g_AllList_t, 1))
            For i = 0 To UBound(BOM_Transposed, 1)
                For j = 0 To UBound(BOM_Transposed, 2)
                    BOM_Transposed(i, j) = g_AllList_t(j, i) '行列转换，第1步
                Next
                If g_BOM_Col_Code <> 0 Then
                    If BOM_Transposed(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                        ' An entry with no code gets the path tail returned by GetRightStr2,
                        ' wrapped in angle brackets, so each line has a non-empty code.
                        BOM_Transposed(i, g_BOM_SYSCol + g_BOM_Col_Code) = "<" & GetRightStr2(BOM_Transposed(i, 0), "\", True) & ">" 'Code为空的组件，给一个默认的代码
                    End If

                End If
            Next


            '20171019，增加层级限定输出（检查正式数组里，L数值大于选定的层级的时候，不输出）
            Err = "正式数组"
            ' A G_S_LevN that is 0, empty or non-numeric gives Val 0 and keeps every row.
            ' Otherwise rows whose level in column 5 exceeds it are dropped.
            If Val(G_S_LevN) = 0 Then
                g_BOM_Source = BOM_Transposed
            Else
                Dim TempNum As Integer
                ' The first pass counts from -1, so TempNum ends as the upper index. Example:
                ' levels 0, 1, 2, 1 with limit 1 give TempNum 2, a three-row array. The second
                ' pass copies matching rows in their original order.
                TempNum = -1
                For m = 0 To UBound(BOM_Transposed, 1)
                    If Val(BOM_Transposed(m, 5)) <= Val(G_S_LevN) Then
                        TempNum += 1
                    End If
                Next

                ReDim g_BOM_Source(TempNum, UBound(BOM_Transposed, 2))
                TempNum = 0
                For m = 0 To UBound(BOM_Transposed, 1)
                    If Val(BOM_Transposed(m, 5)) <= Val(G_S_LevN) Then
                        For n = 0 To UBound(g_BOM_Source, 2)
                            g_BOM_Source(TempNum, n) = BOM_Transposed(m, n)
                        Next
                        TempNum += 1
                    End If
                Next
            End If

            '生成图纸文件清单
            Err = "对应的图纸"
            ' Cleared first, so when the task needs no drawings g_BOM_Convert stays empty rather
            ' than holding an old list.
            Erase g_BOM_Convert
            ' Index 0 of DrwList is never filled; m1 is the next free index and starts at 1.
            ReDim DrwList(0)
            Dim m1 As Integer = 1
            ' Drawings are looked up only for packing, template editing, or conversion to PDF, DWG
            ' or DXF.
            If ComboBoxTask.Text = "打包文件" Or ComboBoxBOMType2.Text = "模板修改" Or (ComboBoxBOMType2.Text = "格式转换" And (GetRightStr2(S_Format.Text, ".", True) = "PDF" Or GetRightStr2(S_Format.Text, ".", True) = "DWG" Or GetRightStr2(S_Format.Text, ".", True) = "DXF")) Then
                ReDim g_SearchFolders(0)
                g_SearchFolders(0) = txtSearch.Text
                ' The existence check uses the part of the search path before its last backslash;
                ' FindFolders is then called on the full path.
                If Dir(GetLeftStr2(txtSearch.Text, "\", True), vbDirectory) = "" Then
                    MsgBox("图纸检索路径不存在。")
                    g_BOM_OK = False
                    Exit Sub
                End If
                g_SearchFolders(0) = txtSearch.Text
                Call FindFolders(txtSearch.Text)

                For i = 0 To UBound(g_BOM_Source, 1)
                    ' Lines whose column 10 contains the virtual marker get no drawing.
                    If InStr(g_BOM_Source(i, 10), "虚") = 0 Then
                        If S_SearchDrwAdv.Checked Then
                            '从图纸检索路径中遍历所有选项
                            For j = 0 To UBound(g_SearchFolders, 1)
                                g_BOM_Source(i, 9) = GetWhereUsed(g_BOM_Source(i, 0), g_SearchFolders(j))
                                If g_BOM_Source(i, 9) <> "" Then
                                    ReDim Preserve DrwList(m1)
                                    DrwList(m1) = g_BOM_Source(i, 9)
                                    m1 += 1
                                    Exit For
                                End If
                            Next
                        Else
                            ' This is the model path with its extension replaced by .SLDDRW. It is
                            ' cleared again when Dir finds no such file.
                            g_BOM_Source(i, 9) = GetLeftStr2(g_BOM_Source(i, 0), ".", True) & ".SLDDRW"
                            If Dir(g_BOM_Source(i, 9)) = "" Then
                                g_BOM_Source(i, 9) = ""
                            Else
                                ReDim Preserve DrwList(m1)
                                DrwList(m1) = g_BOM_Source(i, 9)
                                m1 += 1
                            End If
                        End If
                    End If
                Next
                '20180616 零件列表去重
                If UBound(DrwList) > 0 Then
                    m1 = 1
                    For i = 1 To UBound(DrwList) - 1
                        For j = i + 1 To UBound(DrwList)
                            If DrwList(j) <> "#" And DrwList(j) = DrwList(i) Then
                                DrwList(j) = "#"
                                m1 += 1
                            End If
                        Next
                    Next
                    ReDim g_BOM_Convert(UBound(DrwList) - m1, 1)
                    m1 = 0
                    For i = 1 To UBound(DrwList)
                        If DrwList(i) <> "#" Then
                            ' Only column 0 of g_BOM_Convert is filled here.
                            g_BOM_Convert(m1, 0) = DrwList(i)
                            m1 += 1
                        End If
                    Next
                End If

            End If

        Catch ex As Exception
            ' The message pairs the exception text with Err, naming the last step reached.
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "Err: GetTree-" & Err)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the running SolidWorks session rather than the Document Manager. The active document
    ''' must be an assembly with a valid component tree; otherwise the method returns and
    ''' g_VirPrtPath keeps its previous value. It takes the first virtual component found among
    ''' components at all levels and strips two trailing backslash segments from its path. That
    ''' keeps the folder two levels above the file; with no virtual component the value is empty.
    ''' </summary>
    Private Sub GetVirPath()
        Try
            Dim FileNameExt As String
            Dim FileTypeName As String
            Dim IsTreeValid As Boolean = True
            Call ConnectSldWorks(True)
            If swApp Is Nothing Then Exit Sub

            swModel = swApp.ActiveDoc
            If swModel Is Nothing Then Exit Sub

            FileNameExt = GetRightStr2(swModel.GetPathName, "\", True)
            FileTypeName = GetRightStr2(FileNameExt, ".", True).ToUpper
            If FileTypeName <> "SLDASM" Then Exit Sub

            swAssembly = swModel
            IsTreeValid = swAssembly.IsComponentTreeValid
            If Not IsTreeValid Then Exit Sub

            g_VirPrtPath = ""
            Dim vComponents As Object
            Dim swComponent As Component2
            vComponents = swAssembly.GetComponents(False)
            For i = 0 To UBound(vComponents)
                swComponent = vComponents(i)
                If swComponent.IsVirtual Then
                    g_VirPrtPath = swComponent.GetPathName
                    Exit For
                End If
            Next
            If g_VirPrtPath <> "" Then
                g_VirPrtPath = GetLeftStr2(g_VirPrtPath, "\", True)
                g_VirPrtPath = GetLeftStr2(g_VirPrtPath, "\", True)
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "出错位置：GetVirPath")
        End Try
    End Sub

    ''' <summary>
    ''' Turns "parent/child" segments into "child@parent" pairs. Example: "Asm1/Part1" becomes
    ''' "Part1@Asm1", and a name without "/" is returned unchanged. From the third segment on, each
    ''' new pair is appended after a "/", and the whole string is cut at "-" by GetLeftStr2 after
    ''' every append.
    ''' </summary>
    Private Function DocNameString(names As String) As String

        Dim Names2 As String = names
        Dim AA As String() = Split(names, "/")
        If UBound(AA) >= 1 Then Names2 = AA(1) & "@" & AA(0)
        If UBound(AA) >= 2 Then
            For j As Integer = 2 To UBound(AA)
                Names2 = Names2 & "/" & AA(j) & "@" & AA(j - 1)
                Names2 = GetLeftStr2(Names2, "-", True)
            Next
        End If
        DocNameString = Names2
    End Function


End Class
