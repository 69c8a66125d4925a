' Reads custom property values from SolidWorks files through the Document Manager API, locates
' part and assembly files by name, and merges rows of a bill-of-materials string table. For
' placeholder text, GetReplaceStrFromProp calls GetFileProp for each bracketed name, and
' GetFileProp looks values up with GetPropValueFromPropName; ExtractString can then cut each
' value. The merge passes GetBOMSum2, GetBOMSum3 and GetBOMSum4 change the same array: column 4
' holds the quantity, and the column passed as iCol is overwritten with "#" on rows that have been
' absorbed. Once g_BOM_OK is cleared, GetBOMSum3 and GetBOMSum4 return their input untouched. The
' methods share g_dmDocMgr, g_ActiveCfg and the g_BOM_* column indexes, and most of them report
' errors in a message box and return an empty result.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "模型属性名称和值及替换"
    ''' <summary>
    ''' 把考虑进去了
    ''' </summary>
    Private Function GetReplaceStrFromProp(path As String, cfg As String, repStr As String, Optional splitStr As String = "") As String
        ' Each pass of the loop resolves one bracketed property name from path and cfg. "<A>-<B>"
        ' takes two passes, and the third pass finds no "<" and exits. Text with more than eleven
        ' placeholders keeps the ones left over. Any error, including one rethrown by
        ' ExtractString, makes the result "".
        GetReplaceStrFromProp = ""
        Try
            Dim repStrin As String
            Dim repStrout As String
            repStrin = repStr

            For i = 0 To 10 '做一定的数量处理

                '做非单元格条件判断
                If InStr(repStrin, "<") <> 0 Then
                    ' The property name between the brackets is read from the file. A missing
                    ' property gives "", so the placeholder is replaced with nothing.
                    repStrout = GetStrIn2Sign(repStrin, "<", ">")
                    repStrout = GetFileProp(path, repStrout, cfg)
                    If splitStr <> "" Then
                        repStrout = ExtractString(repStrout, splitStr)
                    End If
                    repStrin = ReplaceStrIn2Sign(repStrin, repStrout, "<", ">")
                Else
                    Exit For
                End If
            Next
            GetReplaceStrFromProp = repStrin
        Catch ex As Exception
            GetReplaceStrFromProp = ""
            MsgBox(ex.Message & vbNewLine & "错误位置：GetReplaceStrFromProp")
        End Try
    End Function

    ''' <summary>
    '''  这个为特殊值，要按特定的东西来处理
    '''  L ,R ,M, S 默认是 R3 ,M1-10 ,S-,S
    ''' </summary>
    Private Function ExtractString(str0 As String, rule As String) As String
        ' The first letter of rule picks the cut. "L3" keeps the left 3 characters, "R3" the right
        ' 3, "M2-3" on "ABCDEF" gives Mid(…, 2, 3) = "BCD", and "S-" cuts at the last character of
        ' rule ("-") through GetLeftStr. Any other first letter, or an "M" rule without "-",
        ' returns "".
        ExtractString = ""
        Try

            Dim retstr As String
            Dim length As Integer
            Dim strarry() As String
            Select Case Strings.Left(rule, 1)
                Case "L"
                    ' CInt throws when no digits follow the letter (for example a bare "L"). The
                    ' Catch rethrows the error with this method's name appended.
                    length = CInt(Strings.Right(rule, Len(rule) - 1))
                    Return Strings.Left(str0, length)
                Case "R"
                    length = CInt(Strings.Right(rule, Len(rule) - 1))
                    Return Strings.Right(str0, length)
                Case "M"
                    strarry = Split(rule, "-")
                    If UBound(strarry) > 0 Then
                        Return Mid(str0, Val(Mid(strarry(0), 2)), Val(strarry(1)))
                    End If
                Case "S"  '当到S时，将右边作为分割字符，取其左边可不管有没有查到
                    retstr = Strings.Right(rule, 1)
                    retstr = GetLeftStr(str0, retstr, True)
                    Return retstr
            End Select

        Catch ex As Exception
            Throw New Exception(vbNewLine & ex.Message & vbNewLine & "错误位置：ExtractString")
        End Try
    End Function

    Private Function GetFileProp(path As String, prpname As String, cfgname As String, Optional customPrp As Boolean = True) As String
        ' Err is set to a marker before each stage and appended to the message box text, so the
        ' failing stage can be told apart.
        GetFileProp = ""
        Try
            Err = 0
            Dim lDocType As Long

            Dim pConfigMgr As SwDMConfigurationMgr
            Dim pConfig As SwDMConfiguration14

            Dim vPrpNames As Object
            Dim vPrpTypes As Object
            Dim vPrpValues As Object
            Dim vLinkValue As Object

            Dim retVal As SwDmDocumentOpenError
            Err = 1
            lDocType = GetDocType(path)

            ' Files of unknown type return "" before anything is opened.
            If lDocType = SwDmDocumentType.swDmDocumentUnknown Then Exit Function '不存在则退出

            Err = 2
            Dim documentSpec As SwDMDocument18
            ' GetDocument is called with True as its third argument. When the open fails, retVal
            ' is not swDmDocumentOpenErrorNone, the whole block is skipped and "" is returned.
            documentSpec = g_dmDocMgr.GetDocument(path, lDocType, True, retVal)
            If (retVal = SwDmDocumentOpenError.swDmDocumentOpenErrorNone) Then
                pConfigMgr = documentSpec.ConfigurationManager
                ' g_ActiveCfg is rewritten on every successful open, so it holds the active
                ' configuration of the last file read here. The "[ActCfg]" token below relies on
                ' it.
                g_ActiveCfg = pConfigMgr.GetActiveConfigurationName()
                '如果不是提取属性，而只是提取激活配置，则立即返回结果
                If prpname = "" Then
                    GetFileProp = g_ActiveCfg
                    documentSpec.CloseDoc()
                    Exit Function
                End If
                Err = 21

                If (GetRightStr2(path, ".", True).ToUpper = "SLDDRW") Then cfgname = "" 'SLDDWG不接受配置属性
                Dim vPrpValues0 As Object = Nothing
                Dim vPrpNames0 As Object = Nothing
                Dim vPrpTypes0 As Object = Nothing
                '设置配置值
                If cfgname <> "" Then
                    ' The "[ActCfg]" token stands for whatever configuration is active in the
                    ' file.
                    If cfgname = "[ActCfg]" Then cfgname = g_ActiveCfg

                    pConfig = pConfigMgr.GetConfigurationByName(cfgname)
                    If pConfig Is Nothing Then documentSpec.CloseDoc() '无此配置：先关闭文档，下一行的错误仍由Catch提示
                    pConfig.GetAllCustomPropertyNamesAndValues(vPrpNames0, vPrpValues0, vLinkValue, vPrpTypes0)

                    ' When a configuration is named and customPrp is False, only that
                    ' configuration's properties are read, and the file-level properties stay
                    ' Nothing.
                    If customPrp Then  '不考虑配置属性
                        documentSpec.GetAllCustomPropertyNamesAndValues(vPrpNames, vPrpValues, vLinkValue, vPrpTypes)
                    End If
                Else
                    documentSpec.GetAllCustomPropertyNamesAndValues(vPrpNames, vPrpValues, vLinkValue, vPrpTypes)
                End If

                documentSpec.CloseDoc()

                ' Lookup order: the configuration value wins. The file-level value is used only
                ' when the configuration value comes back empty. With no configuration named, only
                ' file-level properties are searched. Trailing spaces are trimmed from the result.
                If vPrpValues0 IsNot Nothing Then
                    GetFileProp = GetPropValueFromPropName(prpname, vPrpNames0, vPrpValues0).TrimEnd

                    If vPrpNames IsNot Nothing Then
                        If GetFileProp = "" Then
                            GetFileProp = GetPropValueFromPropName(prpname, vPrpNames, vPrpValues).TrimEnd
                        End If
                    End If
                Else
                    If vPrpNames IsNot Nothing Then
                        GetFileProp = GetPropValueFromPropName(prpname, vPrpNames, vPrpValues).TrimEnd
                    End If
                End If

                Err = "#GetFileProp#"

            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：GetFileProp-" & Err)
        End Try
    End Function

    ''' <summary>
    ''' 此函数用于多级分离装配中，获取图纸中相应属性
    ''' </summary>
    Private Sub GetDrwProps(col As Integer)
        Try
            Dim path As String
            ' Row 0 of the column holds the model path. The drawing is expected beside it with the
            ' same base name and the .SLDDRW extension.
            path = g_AllList_t(0, col)
            path = GetLeftStr2(path, ".", True) & ".SLDDRW"
            If Dir(path) = "" Then Exit Sub

            ' Only BOM columns whose row 3 contains the drawing marker are filled. Row 2 gives the
            ' property name, read with no configuration, and the value lands in g_AllList_t at
            ' g_BOM_SYSCol + i + 1 of the same column.
            For i = 0 To UBound(g_BOM_Col_List, 2) ' 获取中列内容
                '[图纸] 符号表示 要查找图片文件
                If InStr(g_BOM_Col_List(3, i), "[图纸]") <> 0 Then
                    g_AllList_t(g_BOM_SYSCol + i + 1, col) = GetFileProp(path, g_BOM_Col_List(2, i), "")
                End If
            Next i
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetDrwProps")
        End Try

    End Sub

    ''' <summary>
    ''' 检查文件是否存在，先检查prt,再检查asm
    ''' </summary>
    ''' <param name="actualName">如果actualname为“WAJI”，文件名中无文件，那么则要从列表中决定后缀</param>
    ''' <returns>如果没有则返回空</returns>
    Private Function CheckFileInPath(ByRef folderList() As String, ByRef actualName As String) As String
        ' Folder entries are joined directly to the file name, so each must already end with a
        ' path separator. For every folder, .SLDPRT is tried before .SLDASM and the first hit ends
        ' the search. An assembly in the first folder therefore wins over a part in the second.
        ' Nothing found gives "".
        CheckFileInPath = ""
        Try
            Dim file1, file2, file3 As String
            ' The extension test ignores case, so "abc.sldprt" is used as it stands rather than
            ' getting a second extension.
            If Strings.Right(actualName, 7).ToUpper = ".SLDPRT" Or Strings.Right(actualName, 7).ToUpper = ".SLDASM" Then '带后缀的
                file1 = actualName
                file2 = ""
                file3 = ""
            Else
                file1 = ""
                file2 = actualName & ".SLDPRT"
                file3 = actualName & ".SLDASM"

            End If
            Dim p As String
            If Not folderList Is Nothing Then
                For j = 0 To UBound(folderList)
                    If file1 <> "" Then
                        p = folderList(j) & file1
                        If Dir(p) <> "" Then
                            CheckFileInPath = p
                            Exit For
                        End If
                    Else
                        p = folderList(j) & file2
                        If Dir(p) <> "" Then
                            CheckFileInPath = p
                            Exit For
                        End If
                        p = folderList(j) & file3
                        If Dir(p) <> "" Then
                            CheckFileInPath = p
                            Exit For
                        End If
                    End If

                Next
            End If
        Catch ex As Exception
            CheckFileInPath = ""
            MsgBox(ex.Message & vbNewLine & "Err: CheckFileInPath")
        End Try
    End Function

    Private Function CheckFileInList(ByRef FileList As List(Of String), ByRef actualName As String) As String
        ' Matching is case-insensitive containment of "\" plus the file name in each list entry.
        ' List order decides the result: an earlier entry holding NAME.SLDASM beats a later
        ' NAME.SLDPRT, because both extensions are tried on each entry before moving on. The
        ' matched entry is returned in its original case.
        CheckFileInList = ""
        Try
            Dim file1, file2, file3 As String '文件跟子文件
            If Strings.Right(actualName, 7).ToUpper = ".SLDPRT" Or Strings.Right(actualName, 7).ToUpper = ".SLDASM" Then '带后缀的
                file1 = actualName.ToUpper
                file2 = ""
                file3 = ""
            Else
                file1 = ""
                file2 = actualName.ToUpper & ".SLDPRT"
                file3 = actualName.ToUpper & ".SLDASM"
            End If
            If Not FileList Is Nothing Then
                For j = 0 To FileList.Count - 1
                    If file1 <> "" Then
                        If InStr(FileList(j).ToUpper, "\" & file1) <> 0 Then
                            CheckFileInList = FileList(j)
                            Exit For
                        End If
                    Else
                        If InStr(FileList(j).ToUpper, "\" & file2) <> 0 Then
                            CheckFileInList = FileList(j)
                            Exit For
                        End If
                        If InStr(FileList(j).ToUpper, "\" & file3) <> 0 Then
                            CheckFileInList = FileList(j)
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            CheckFileInList = ""
            MsgBox(ex.Message & vbNewLine & "Err: CheckFileInList")
        End Try
    End Function

    Private Function GetPropValueFromPropName(pName As String, pNames As String(), pValues As String()) As String
        ' The comparison ignores case, and the loop runs to the end, so when names repeat the last
        ' matching value is returned. An empty pName always gives "". The arrays arrive as Object
        ' from GetFileProp and are converted on the call.
        GetPropValueFromPropName = ""
        If pName <> "" Then
            For j = 0 To UBound(pNames)
                If pName.ToUpper = pNames(j).ToUpper Then
                    GetPropValueFromPropName = pValues(j)
                End If
            Next
        End If
    End Function

#End Region


#Region "多级BOM"

#Region "简单，只合并一级"
    ''' <summary>
    ''' 返回的是BOM的代号
    ''' </summary>
    Private Function GetBOMSum2(bom_input(,) As String, iCol As Integer) As String(,)
        ' Row i is the row kept. Every later row j that matches has its quantity added into row
        ' i's column 4 and is marked "#" in column iCol. Rows already marked are skipped as i, so
        ' an absorbed row never absorbs others. For example, rows A/2, A/3, B/1 become A/"5", A
        ' marked "#", B/1. Val turns a non-numeric quantity into 0.
        GetBOMSum2 = bom_input
        Dim bom_t(,) As String
        ' Arrays are reference types, so bom_t is the same array as bom_input, and merging changes
        ' the caller's array in place. On error the caller keeps a partly merged array and g_BOM_OK is cleared.
        bom_t = bom_input
        Try
            Dim C1, C2 As Integer
            For i = 0 To UBound(bom_t) - 1
                If bom_t(i, iCol) <> "#" Then '不是#的才开始计算
                    For j = i + 1 To UBound(bom_t)
                        If PublicVariables.G_S_Cut = True Then
                            C1 = 0 '用于记录比较属性的个数
                            C2 = 0 '用于记录相等的属性的个数
                            '不是#，且代号相等拆分相等,没有的话不比较
                            If g_BOM_Col_Diff <> 0 Then
                                If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Diff) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Diff) Then
                                    '还要比较其它属性
                                    If g_BOM_Col_Length <> 0 Then
                                        ' C1 counts the enabled extra columns and C2 the ones that
                                        ' are equal. When none is enabled, both stay 0, so a match
                                        ' on code (and the distinguishing column) alone is enough.
                                        C1 = C1 + 1
                                        If bom_t(j, g_BOM_SYSCol + g_BOM_Col_Length) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Length) = True Then C2 = C2 + 1
                                    End If
                                    If g_BOM_Col_Spec <> 0 Then
                                        C1 = C1 + 1
                                        If bom_t(j, g_BOM_SYSCol + g_BOM_Col_Spec) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Spec) = True Then C2 = C2 + 1
                                    End If
                                    If g_BOM_Col_GB <> 0 Then
                                        C1 = C1 + 1
                                        If bom_t(j, g_BOM_SYSCol + g_BOM_Col_GB) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_GB) = True Then C2 = C2 + 1
                                    End If

                                    '如果比较的比较的属性个数与想的属性个数相等，则可以
                                    If C1 = C2 Then
                                        '数量相加后并设置此行为“#”不再参与计算，下同
                                        bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                        bom_t(j, iCol) = "#"
                                    End If
                                End If
                            Else
                                If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) Then
                                    '还要比较其它属性
                                    If g_BOM_Col_Length <> 0 Then
                                        C1 = C1 + 1
                                        If bom_t(j, g_BOM_SYSCol + g_BOM_Col_Length) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Length) = True Then C2 = C2 + 1
                                    End If
                                    If g_BOM_Col_Spec <> 0 Then
                                        C1 = C1 + 1
                                        If bom_t(j, g_BOM_SYSCol + g_BOM_Col_Spec) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Spec) = True Then C2 = C2 + 1
                                    End If
                                    If g_BOM_Col_GB <> 0 Then
                                        C1 = C1 + 1
                                        If bom_t(j, g_BOM_SYSCol + g_BOM_Col_GB) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_GB) = True Then C2 = C2 + 1
                                    End If

                                    '如果比较的比较的属性个数与想的属性个数相等，则可以
                                    If C1 = C2 Then
                                        '数量相加后并设置此行为“#”不再参与计算，下同
                                        bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                        bom_t(j, iCol) = "#"
                                    End If
                                End If
                            End If

                        Else
                            '不是#，且代号相等
                            If g_BOM_Col_Diff <> 0 Then
                                If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Diff) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Diff) Then

                                    '数量相加后并设置此行为“#”不再参与计算，下同
                                    bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                    bom_t(j, iCol) = "#"
                                End If
                            Else
                                If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) Then

                                    '数量相加后并设置此行为“#”不再参与计算，下同
                                    bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                    bom_t(j, iCol) = "#"
                                End If
                            End If
                        End If

                    Next
                End If
            Next
            GetBOMSum2 = bom_t
        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "Err: GetBOMSum2")
        End Try

    End Function
#End Region

#Region "相同子件，且相同顶层的"

    ''' <summary>
    ''' 返回的是BOM的代号
    ''' </summary>
    Private Function GetBOMSum3(bom_input(,) As String, iCol As Integer) As String(,)
        ' Unlike GetBOMSum2, rows must also share the parent code, so one child under two
        ' different parents stays as two rows. Nothing is done when an earlier pass has cleared
        ' g_BOM_OK.
        GetBOMSum3 = bom_input
        If g_BOM_OK = False Then Exit Function
        Dim bom_t(,) As String
        bom_t = bom_input

        Try
            Dim C1, C2 As Integer
            For i = 0 To UBound(bom_t) - 1
                If bom_t(i, iCol) <> "#" Then '不是#的才开始计算
                    For j = i + 1 To UBound(bom_t)

                        If PublicVariables.G_S_Cut = True Then
                            C1 = 0 '用于记录比较属性的个数
                            C2 = 0 '用于记录相等的属性的个数
                            ' In this branch the distinguishing column (g_BOM_Col_Diff) is not
                            ' compared. Only code, parent code and the enabled Length/Spec/GB
                            ' columns decide the match.
                            If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) And bom_t(j, g_BOM_SYSCol + g_BOM_Col_ParentCode) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_ParentCode) Then
                                '还要比较其它属性
                                If g_BOM_Col_Length <> 0 Then
                                    C1 = C1 + 1
                                    If bom_t(j, g_BOM_SYSCol + g_BOM_Col_Length) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Length) = True Then C2 = C2 + 1
                                End If
                                If g_BOM_Col_Spec <> 0 Then
                                    C1 = C1 + 1
                                    If bom_t(j, g_BOM_SYSCol + g_BOM_Col_Spec) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Spec) = True Then C2 = C2 + 1
                                End If
                                If g_BOM_Col_GB <> 0 Then
                                    C1 = C1 + 1
                                    If bom_t(j, g_BOM_SYSCol + g_BOM_Col_GB) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_GB) = True Then C2 = C2 + 1
                                End If
                                '如果比较的比较的属性个数与想的属性个数相等，则可以

                                If C1 = C2 Then

                                    '数量相加后并设置此行为“#”不再参与计算，下同
                                    bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                    bom_t(j, iCol) = "#"
                                End If
                            End If
                        Else

                            '不是#，且代号相等
                            If g_BOM_Col_Diff <> 0 Then
                                If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) And bom_t(j, g_BOM_SYSCol + g_BOM_Col_ParentCode) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_ParentCode) And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Diff) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Diff) Then
                                    '数量相加后并设置此行为“#”不再参与计算，下同
                                    bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                    bom_t(j, iCol) = "#"
                                End If
                            Else
                                If bom_t(j, iCol) <> "#" And bom_t(j, g_BOM_SYSCol + g_BOM_Col_Code) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_Code) And bom_t(j, g_BOM_SYSCol + g_BOM_Col_ParentCode) = bom_t(i, g_BOM_SYSCol + g_BOM_Col_ParentCode) Then
                                    '数量相加后并设置此行为“#”不再参与计算，下同
                                    bom_t(i, 4) = Val(bom_t(i, 4)) + Val(bom_t(j, 4))
                                    bom_t(j, iCol) = "#"
                                End If
                            End If
                        End If

                    Next
                End If
            Next
            GetBOMSum3 = bom_t
        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "错误位置：GetBOMSum3")
        End Try
    End Function
#End Region

#Region "省略件合并"
    ''' <summary>
    ''' 特殊处理
    ''' </summary>
    Private Function GetBOMSum4(bom_input(,) As String, iCol As Integer) As String(,)
        ' Duplicates are only marked "#". Their quantities are not added, so the kept first row
        ' keeps its own quantity. For example, two rows with the same code and parent, one with
        ' quantity 2 and one with 5, leave 2.
        GetBOMSum4 = bom_input
        If g_BOM_OK = False Then Exit Function
        Dim bom_t(,) As String
        bom_t = bom_input
        Try
            For i = 0 To UBound(bom_t) - 1
                If bom_t(i, iCol) <> "#" Then '不是#的才开始计算
                    For j = i + 1 To UBound(bom_t)
                        '不是#，且代号相等,上级相等
                        If bom_t(j, iCol) <> "#" And bom_t(j, 0) = bom_t(i, 0) And bom_t(j, 2) = bom_t(i, 2) Then '代号跟上级代号相等
                            bom_t(j, iCol) = "#"
                        End If
                    Next
                End If

            Next
            GetBOMSum4 = bom_t
        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "Err: GetBOMSum4")
        End Try
    End Function

#End Region


    '计算零件的累计数量
    ''' <summary>
    ''' 计算零件的累计数量,数量也是按从装配到零件的顺序排列的
    ''' </summary>
    Private Function GetPrtTotalQty(iLine As Integer) As Integer
        ' Column 5 of g_BOM_Tree holds the structure level and column 3 the quantity. Walking
        ' upward from iLine, each earlier row at the next level up multiplies the total. A part of
        ' quantity 2 under a level-2 row of 3 and a level-1 row of 4 gives 2 × 3 × 4 = 24. After
        ' level 0 is matched, k becomes −1 and nothing more matches.
        Dim i As Integer
        i = iLine
        Dim k As Integer
        k = Val(g_BOM_Tree(iLine, 5)) - 1 '当前零件之上阶
        GetPrtTotalQty = g_BOM_Tree(iLine, 3)
        Try
            While i > 0
                i = i - 1
                If g_BOM_Tree(i, 5) = k Then '查到上阶 “结构” 相等时累加数量
                    k = k - 1 '上阶都是阶阶相连，所以，k大于0时，找的结构号是依次往下降的
                    GetPrtTotalQty = GetPrtTotalQty * Val(g_BOM_Tree(i, 3))
                End If

            End While
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetPrtTotalQty" & ":i=" & i)
        End Try

    End Function
    ''' <summary>
    ''' 返回DOCPATH的上一级图纸
    ''' </summary>
    Private Function GetWhereUsed(docPath As String, SearchPath As String) As String
        ' A document that fails to open yields "".
        GetWhereUsed = ""
        Dim documentSpec As SwDMDocument18
        Dim RetVal As SwDmDocumentOpenError
        documentSpec = (g_dmDocMgr.GetDocument(docPath, GetDocType(docPath), True, RetVal))
        If documentSpec Is Nothing Then Exit Function '打不开的文档没有引用图纸
        Dim fileList As Array
        Dim dmSearchOpt As SwDMSearchOption
        dmSearchOpt = g_dmDocMgr.GetSearchOptionObject
        ' The search path decides where referencing files are looked for. The document is closed
        ' before the list is read, so only the returned array is used afterwards.
        dmSearchOpt.AddSearchPath(SearchPath) '这个生成函数引 用到了图纸，一般路径至多情况一样。正好可用到
        fileList = documentSpec.WhereUsed(dmSearchOpt)
        documentSpec.CloseDoc()
        If fileList Is Nothing Then Exit Function '没有引用直接退出
        ' The first referencing file with the .SLDDRW extension is returned. Parts and assemblies
        ' in the list are ignored, and "" is returned when no drawing references the document.
        For i = 0 To fileList.Length - 1
            If Strings.Right(fileList(i), 7).ToUpper = ".SLDDRW" Then
                GetWhereUsed = fileList(i)
                Exit For
            End If
        Next

    End Function


#End Region

End Class
