' Builds the two BOM settings grids on the form, then turns the saved option strings in
' g_BOM_Col_Option and the column table g_BOM_Col_List into shared fields: the start row and end
' column, one-based column numbers for known headers, and three parsed condition tables for
' weldment marks, exclusions and summaries. INIT_BOMInfo must run after both arrays are loaded; if
' g_BOM_Col_Option is Nothing, only the label rows and help text are set. It also disables
' cut-list, print and SQL output controls according to the license edition flags, and
' DM_sLicenseKey sets sLicenseKey.
Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    'BOM列表设置相关变量

    Private Sub INIT_BOMInfo()
        Dim m As Integer
        Dim n As Integer

        ' The flag is set before any work and the Catch below never resets it, so it stays True
        ' even when a later step throws.
        g_BOM_OK = True
        Try
            DataGridViewBOMList.Rows.Clear()
            DataGridViewBOMList.Columns.Clear()

            DataGridViewBOMList.Columns.Add(New DataGridViewTextBoxColumn())
            ' Column 0 is frozen and read-only so the row labels added next stay visible and
            ' cannot be edited while the settings columns scroll.
            DataGridViewBOMList.Columns(0).ReadOnly = True
            DataGridViewBOMList.Columns(0).Frozen = True
            DataGridViewBOMList.Rows.Add({"列头名称"})
            DataGridViewBOMList.Rows.Add({"对应列号"})
            DataGridViewBOMList.Rows.Add({"属性名称"})
            DataGridViewBOMList.Rows.Add({"数据类型"})

            DataGridViewBOMOpt.Rows.Clear()
            DataGridViewBOMOpt.Rows.Add({"行号/列号"})
            DataGridViewBOMOpt.Rows.Add({"报表类型"})
            DataGridViewBOMOpt.Rows.Add({"焊件标识"})
            DataGridViewBOMOpt.Rows.Add({"过滤条件"})
            DataGridViewBOMOpt.Rows.Add({"汇总条件"})
            DataGridViewBOMOpt.Rows.Add({"数据表名"})
            DataGridViewBOMOpt.Rows.Add({"（预留）"})
            DataGridViewBOMOpt.Rows.Add({"汇总排序"})
            DataGridViewBOMOpt.Rows.Add({"结构排序"})
            DataGridViewBOMOpt.Rows.Add({"表头定义"})
            DataGridViewBOMOpt.Rows.Add({"命名规则"})
            DataGridViewBOMOpt.Rows.Add({"高级选项"})

            ' Column 2 holds help text, and rows 0 to 11 match the order in which the labels were
            ' just added, so inserting or reordering a label row means renumbering these lines
            ' too.
            DataGridViewBOMOpt.Rows(0).Cells(2).Value = "必填项。格式：行号/列号。列号可省略，Excel开始写入行号/最后的列号"
            DataGridViewBOMOpt.Rows(1).Cells(2).Value = "报表类型：自动生成。"
            DataGridViewBOMOpt.Rows(2).Cells(2).Value = "格式：属性值:列号。用于识别多实体焊件，以便输出切割清单"
            DataGridViewBOMOpt.Rows(3).Cells(2).Value = "格式：属性值1:列号/属性值2;列号。符合筛选条件的排除，不输出"
            DataGridViewBOMOpt.Rows(4).Cells(2).Value = "格式：属性值1:列号/属性值2;列号。汇总BOM专用，只汇总符合此条件的物料"
            DataGridViewBOMOpt.Rows(5).Cells(2).Value = "格式：表名1/表名2。定义SQL数据库中用于存储该报表的数据表名称"
            DataGridViewBOMOpt.Rows(6).Cells(2).Value = "预留选项，无需定义"
            DataGridViewBOMOpt.Rows(7).Cells(2).Value = "格式：列号1;列号2。仅对汇总BOM生效。依次写入1级排序、2级排序列号"
            DataGridViewBOMOpt.Rows(8).Cells(2).Value = "格式：类别1/类别2/;列号。针对结构内排序，示例：/*/标准件/组焊件/[装配体]/;3"
            DataGridViewBOMOpt.Rows(9).Cells(2).Value = "格式：变量名1:单元格位置1/变量名2:单元格位置2。示例：代号:E2/名称:H2/[日期]:K2"
            DataGridViewBOMOpt.Rows(10).Cells(2).Value = "示例：<代号>_<名称>。可用参数：<变量名>[日期][文件名][配置]"
            DataGridViewBOMOpt.Rows(11).Cells(2).Value = "格式：[选项类型1=选项值1]/[选项类型2=选项值2]。此处设置将覆盖系统选项设置"

            If g_BOM_Col_Option Is Nothing Then Exit Sub
            ' For "3/12" the start row is 3 and the end column is 12; plain "3" gives start row 3
            ' and end column 0. Non-numeric text makes CInt throw, which jumps to the Catch and
            ' skips all later parsing.
            If g_BOM_Col_Option(0) <> "" AndAlso InStr(g_BOM_Col_Option(0), "/") <> 0 Then
                '再读取BOM报表设置
                g_BOM_Line_Start = CInt(GetLeftStr(g_BOM_Col_Option(0), "/", True))       '开始行号
                g_BOM_Col_Stop = CInt(GetRightStr(g_BOM_Col_Option(0), "/", True))        '结束列号
            Else
                g_BOM_Line_Start = CInt(g_BOM_Col_Option(0))
                g_BOM_Col_Stop = 0
            End If

            '汇总设置
            g_BOM_Col_Code = Val(GetArrayRowValue(g_BOM_Col_List, "$代号", 3, -1, True)) + 1  '零件号
            ' Each lookup matches a header name, reads the value at index 3 of that entry,
            ' converts it with Val and adds 1. A result of -1 therefore becomes 0, which the
            ' parent-code fallback below treats as an unset column.
            g_BOM_Col_Preview = Val(GetArrayRowValue(g_BOM_Col_List, "缩略图", 3, -1, False)) + 1  '缩略图
            g_BOM_Col_Diff = Val(GetArrayRowValue(g_BOM_Col_List, "识别", 3, -1, True)) + 1  '是否有差异
            g_BOM_Col_Revision = Val(GetArrayRowValue(g_BOM_Col_List, "$版本", 3, -1, False)) + 1  '版本
            g_BOM_Col_Qty = Val(GetArrayRowValue(g_BOM_Col_List, "$数量", 3, -1, True)) + 1   '数量
            g_BOM_Col_SumQty = Val(GetArrayRowValue(g_BOM_Col_List, "汇总数量", 3, -1, False)) + 1   '数量
            g_BOM_Col_GB = Val(GetArrayRowValue(g_BOM_Col_List, "$焊件国标", 3, -1, False)) + 1  '国标码
            g_BOM_Col_Spec = Val(GetArrayRowValue(g_BOM_Col_List, "$焊件规格", 3, -1, False)) + 1   '规格描述
            g_BOM_Col_Length = Val(GetArrayRowValue(g_BOM_Col_List, "$焊件长度", 3, -1, False)) + 1 '长度
            g_BOM_Col_Weight = Val(GetArrayRowValue(g_BOM_Col_List, "单重", 3, -1, False)) + 1  '单重
            g_BOM_Col_GrossWeight = Val(GetArrayRowValue(g_BOM_Col_List, "总重", 3, -1, False)) + 1 '总重

            '结构设置（如果是结构BOM，必须设置哪个是层级，用于程序确认父子关系）
            g_BOM_Col_Level = Val(GetArrayRowValue(g_BOM_Col_List, "层级", 3, -1, True)) + 1
            g_BOM_Col_No = Val(GetArrayRowValue(g_BOM_Col_List, "序号", 3, -1, True)) + 1   '产品序号，结构不排序
            g_BOM_Col_ParentCode = Val(GetArrayRowValue(g_BOM_Col_List, "所属代号", 3, -1, False)) + 1
            ' The "$父件" header is tried only when the "所属代号" lookup produced 0.
            If g_BOM_Col_ParentCode = 0 Then g_BOM_Col_ParentCode = Val(GetArrayRowValue(g_BOM_Col_List, "$父件", 3, -1, False)) + 1 '如果列头没设置，就查是否有父件
            g_BOM_Col_Config = Val(GetArrayRowValue(g_BOM_Col_List, "配置", 3, -1, False)) + 1   '零件所属配置
            g_BOM_Col_Path = Val(GetArrayRowValue(g_BOM_Col_List, "$路径", 3, -1, False)) + 1   '所在文件夹路径
            g_BOM_Col_Order = Val(GetArrayRowValue(g_BOM_Col_List, "类别", 3, -1, True)) + 1  ''BOM排序用，结构内排序

            '单元对比用（序号、父子关系）
            g_BOM_Col_FileName = Val(GetArrayRowValue(g_BOM_Col_List, "文件名", 3, -1, True)) + 1
            g_BOM_Col_ParPath = Val(GetArrayRowValue(g_BOM_Col_List, "父路径", 3, -1, False)) + 1

            Dim StrTmp As String
            Dim InStrTmp() As String
            Dim cVal As Integer
            '焊件标识
            StrTmp = Replace(g_BOM_Col_Option(2), " ", "")
            ' Full-width colon and semicolon become ASCII, and spaces were already removed, so
            ' "钢板：3；型材: 5" turns into "钢板:3;型材:5" and splits into two entries.
            StrTmp = Replace(StrTmp, "：", ":")
            StrTmp = Replace(StrTmp, "；", ";")
            ' Split of an empty string returns one empty element, so the table always gets at
            ' least one entry even when the option is blank.
            InStrTmp = Split(StrTmp, ";")
            cVal = UBound(InStrTmp)
            ' Row 0 of the table holds the property value, and row 1 holds the column reference
            ' text, which the loop below may replace with a column number.
            ReDim g_BOM_ValueCutList(1, cVal)
            For m = 0 To cVal
                g_BOM_ValueCutList(0, m) = GetLeftStr(InStrTmp(m), ":", True)
                '不转换成数字，TX$没有标识，会按照文本匹配，否则需要先处理
                g_BOM_ValueCutList(1, m) = GetRightStr(InStrTmp(m), ":", True) '如果列头是代号，就证明不识别
            Next
            For n = 0 To UBound(g_BOM_Col_List, 2)
                For m = 0 To UBound(g_BOM_ValueCutList, 2)
                    ' A reference is replaced with n+1, a one-based column, when it equals the
                    ' column name at index 1 or that name's part before "-". For example, "焊件:类别"
                    ' with "类别" at index 4 becomes column 5. A reference that matches nothing
                    ' keeps its original text.
                    If g_BOM_ValueCutList(1, m) = g_BOM_Col_List(1, n) Or g_BOM_ValueCutList(1, m) = GetLeftStr(g_BOM_Col_List(1, n), "-", True) Then g_BOM_ValueCutList(1, m) = n + 1
                Next
            Next

            '过滤条件
            StrTmp = Replace(g_BOM_Col_Option(3), " ", "")
            StrTmp = Replace(StrTmp, "：", ":")
            StrTmp = Replace(StrTmp, "；", ";")
            InStrTmp = Split(StrTmp, ";")
            cVal = UBound(InStrTmp)
            ' The exclusion table is parsed the same way as the weldment table, including the same
            ' full-width character handling and column matching.
            ReDim g_BOM_ValueExclude(1, cVal)
            For m = 0 To cVal
                g_BOM_ValueExclude(0, m) = GetLeftStr(InStrTmp(m), ":", True)
                g_BOM_ValueExclude(1, m) = GetRightStr(InStrTmp(m), ":", True) '如果列头是代号，就证明不识别
            Next
            For n = 0 To UBound(g_BOM_Col_List, 2)
                For m = 0 To UBound(g_BOM_ValueExclude, 2)
                    If g_BOM_ValueExclude(1, m) = g_BOM_Col_List(1, n) Or g_BOM_ValueExclude(1, m) = GetLeftStr(g_BOM_Col_List(1, n), "-", True) Then g_BOM_ValueExclude(1, m) = n + 1
                Next
            Next

            '汇总条件
            StrTmp = Replace(g_BOM_Col_Option(4), " ", "")
            StrTmp = Replace(StrTmp, "：", ":")
            StrTmp = Replace(StrTmp, "；", ";")
            InStrTmp = Split(StrTmp, ";")
            cVal = UBound(InStrTmp)
            ' The summary-condition table also uses the same parse-and-match steps, so any change
            ' to the entry format has to be made in all three blocks.
            ReDim g_BOM_ValueSum(1, cVal) '（暂时未使用，20200301）
            For m = 0 To cVal
                g_BOM_ValueSum(0, m) = GetLeftStr(InStrTmp(m), ":", True)
                g_BOM_ValueSum(1, m) = GetRightStr(InStrTmp(m), ":", True) '如果列头是代号，就证明不识别
            Next
            For n = 0 To UBound(g_BOM_Col_List, 2)
                For m = 0 To UBound(g_BOM_ValueSum, 2)
                    If g_BOM_ValueSum(1, m) = g_BOM_Col_List(1, n) Or g_BOM_ValueSum(1, m) = GetLeftStr(g_BOM_Col_List(1, n), "-", True) Then g_BOM_ValueSum(1, m) = n + 1   '如果列头是代号，就证明不识别
                Next
            Next

            '生成功能控制
            If PublicVariables.G_RegOK = True Then
                ' Edition flags are checked only when G_RegOK is True; otherwise the checkboxes
                ' keep their designer state. Flag 2 gates cut-list output, and flag 3 gates both
                ' print and SQL output. Each control is unchecked as well as disabled so that a
                ' previously checked box cannot still take effect.
                If PublicVariables.G_RegEdition(2) = False Then
                    CutCheckBox.Enabled = False
                    CutCheckBox.Checked = False
                End If
                If PublicVariables.G_RegEdition(3) = False Then
                    PrintCheckBox.Enabled = False
                    PrintCheckBox.Checked = False
                    S_Sql.Enabled = False
                    S_Sql.Checked = False
                End If
            End If
        Catch ex As Exception
            ' The message names this procedure, and any settings after the failing step are left
            ' unparsed.
            MsgBox(ex.Message & vbCrLf & "Err: INIT_BOMInfo")
        End Try

    End Sub

    ''' <summary>
    ''' Each assignment replaces the previous value, so sLicenseKey holds the last of these strings
    ''' when the method returns.
    ''' </summary>
    Private Sub DM_sLicenseKey()
        sLicenseKey = "<DOCUMENT_MANAGER_LICENSE_KEY_1>"
        sLicenseKey = "<DOCUMENT_MANAGER_LICENSE_KEY_2>"
        sLicenseKey = "<DOCUMENT_MANAGER_LICENSE_KEY_3>"
        sLicenseKey = "<DOCUMENT_MANAGER_LICENSE_KEY_4>"
        sLicenseKey = "<DOCUMENT_MANAGER_LICENSE_KEY_5>"
        sLicenseKey = "<DOCUMENT_MANAGER_LICENSE_KEY_6>"
    End Sub

End Class
