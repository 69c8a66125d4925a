' Orders and totals the bill-of-materials arrays kept on the form. SetSortSeq numbers rows within
' each parent group of g_BOM_ERP2. GetTreeOrderBOM reorders g_BOM_TreeExclude level by level into
' g_BOM_TreeOrder. GetSumBOM filters and merges g_BOM_TreeExclude into g_BOM_Sum. User-defined
' columns are addressed as g_BOM_SYSCol plus a configured column number, and column 5 holding "#"
' marks a row as excluded. Errors are shown in a message box rather than raised.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.Win32
Imports System.IO'用于读取文本文件StreamReader
Imports System.Text
Imports System.Text.RegularExpressions '用于RegEx 正则表达式
Imports System.Management

Imports DataTable = System.Data.DataTable '使用默认DataTable为System.Data.DataTable
Imports System.Data.SqlClient


Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "BOM工具"

    ''' <summary>
    ''' Each row's sequence value is the previous row's plus SortSeqStep while ParCode repeats, and
    ''' restarts at SortSeqStep when ParCode changes. With step 10 and parent codes A, A, B, the
    ''' values are 10, 20, 10. Only consecutive rows count, so the array must already be grouped by
    ''' parent.
    ''' </summary>
    Private Sub SetSortSeq(ParCode As Integer, SortSeq As Integer, SortSeqStep As Integer)
        '设置次序类列号：系统/次级顺序
        Try
            g_BOM_ERP2(0, SortSeq) = SortSeqStep
            For i As Integer = 1 To UBound(g_BOM_ERP2)
                If g_BOM_ERP2(i, ParCode) = g_BOM_ERP2(i - 1, ParCode) Then
                    g_BOM_ERP2(i, SortSeq) = Val(g_BOM_ERP2(i - 1, SortSeq)) + SortSeqStep
                Else
                    g_BOM_ERP2(i, SortSeq) = SortSeqStep
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：" & "SetSortSeq")
        End Try
    End Sub

    Private Sub GetTreeOrderBOM()
        '从目录树进行BOM结构排列:取得树次序
        Try
            Dim addrow As Integer = 0
            ' When the file grid has exactly one row, row 0 is treated as the top item and keeps
            ' fixed codes, and numbering starts at row 1.
            If DataGridViewFiles.Rows.Count = 1 Then addrow = 1
            If g_BOM_TreeExclude Is Nothing Then
                g_BOM_TreeOrder = Nothing
                Exit Sub
            ElseIf g_BOM_Col_Order = 0 Or g_BOM_TreeSort(0) = "" Then
                g_BOM_TreeOrder = g_BOM_TreeExclude
                Exit Sub
            End If
            Dim sort_order() As String = Split(g_BOM_TreeSort(0), "/")
            Dim sort_other As Integer = 1 '未指定排序的排后面
            Dim sort_top As Integer = 0 '顶层物料排在最前面
            Dim j As Integer

            For i As Integer = 0 To UBound(sort_order)
                ' An entry's rank is its 1-based position in the "/" list. "*" sets the rank for
                ' values not listed, and "[装配体]" sets the rank for assembly files.
                If sort_order(i) = "*" Then sort_other = i + 1
                If sort_order(i) = "[装配体]" Then sort_top = i + 1
            Next
            ' j is the last original column. The extra columns are: j+1 the original level code,
            ' j+2 the sibling group key, j+3 the rank, and j+4 the new level code.
            j = UBound(g_BOM_TreeExclude, 2)
            '数据增加4列放置内部编码，次序
            Dim bomitems(,) As String = New String(UBound(g_BOM_TreeExclude, 1), j + 4) {}
            For m As Integer = 0 To UBound(g_BOM_TreeExclude, 1) '复制目录树排除类型零部件数据
                For n As Integer = 0 To UBound(g_BOM_TreeExclude, 2)
                    bomitems(m, n) = g_BOM_TreeExclude(m, n)
                Next
            Next
            '读取层级编码，内部编码无小数
            If g_BOM_Col_Level <> 0 And Strings.Left(G_S_Lev, 4) <> "层级深度" Then
                For m As Integer = 0 To UBound(g_BOM_TreeExclude, 1) '复制目录树零部件数据
                    ' The level code is taken from the configured level column. Otherwise
                    ' SetBOMLevelType fills it from the tree.
                    bomitems(m, j + 1) = g_BOM_TreeExclude(m, g_BOM_SYSCol + g_BOM_Col_Level)
                Next
            Else
                bomitems = SetBOMLevelType(bomitems, j + 1 - g_BOM_SYSCol, True)
            End If

            '内部编码增加，有小数
            For m As Integer = addrow To UBound(bomitems, 1)
                bomitems(m, j + 1) = FormatIntCode(bomitems(m, j + 1), ".", 4)
            Next
            If addrow = 1 Then '0行增加记录
                ' The top item sorts first and is the root that numbering grows from.
                bomitems(0, j + 1) = "0000"
                bomitems(0, j + 2) = "0001"
                bomitems(0, j + 3) = "0"
                bomitems(0, j + 4) = "0000"
            End If
            For m As Integer = addrow To UBound(g_BOM_TreeExclude, 1) '修改次序列:序列号和顶层装配体排在最前面
                ' Rows with the same parent get the same key: "0001" at the top level, else the
                ' parent code plus ".0001".
                If InStr(bomitems(m, j + 1), ".") = 0 Then
                    bomitems(m, j + 2) = "0001"
                Else
                    bomitems(m, j + 2) = GetLeftStr2(bomitems(m, j + 1), ".", True) & ".0001"
                End If
                For n As Integer = 0 To UBound(sort_order)
                    If bomitems(m, g_BOM_SYSCol + g_BOM_Col_Order) = sort_order(n) Then bomitems(m, j + 3) = n + 1 '兼容多选排序
                Next
                ' Rows whose order-column value is not in the list get the "*" rank, or rank 1 if
                ' no "*" was given.
                If bomitems(m, j + 3) = "" Then bomitems(m, j + 3) = sort_other '按照层级列排后面
                If sort_top > 0 Then '兼容传统BOM清单格式,顶层装配体放到最前面
                    ' This overrides the order-column rank for .SLDASM and .SLDASM.CVD files.
                    If (Strings.Right(bomitems(m, 0), 7)).ToUpper = ".SLDASM" Or (Strings.Right(bomitems(m, 0), 11)).ToUpper = ".SLDASM.CVD" Then bomitems(m, j + 3) = sort_top
                End If
            Next
            '排序获取新的数组(列号从1开始，所以需要加1)
            Dim icols(2 * (UBound(g_BOM_TreeSort) + 2) - 1) As Integer
            ' Rows are grouped by sibling key first, then by rank, then by the extra summary sort
            ' columns.
            icols(0) = j + 2 '次序列：次级排序按结构顺序，不按编码
            icols(1) = 0
            icols(2) = j + 3 '次序列：序列号和顶层装配体排在最前面
            icols(3) = 0
            If UBound(g_BOM_TreeSort) > 0 Then '有汇总排序才加入排序列
                For m As Integer = 1 To UBound(g_BOM_TreeSort)
                    icols(m * 2 + 2) = g_BOM_SYSCol + Val(g_BOM_TreeSort(m))
                    icols(m * 2 + 3) = 0
                Next
            End If

            bomitems = Sort2DAdv(bomitems, icols, False, False)
            '修改排序后单个零部件的层级小数点位
            If addrow = 0 Then bomitems(0, j + 4) = "0001"
            ' The level column is rewritten from the new code after sorting, so it shows the new
            ' order rather than the source numbering.
            If g_BOM_Col_Level <> 0 Then bomitems(0, g_BOM_SYSCol + g_BOM_Col_Level) = FormatCodeInt(bomitems(0, j + 4), ".")
            For m As Integer = 1 To UBound(bomitems, 1)
                ' A row in the same group as the previous row increments the previous row's last
                ' segment: "0002.0003" becomes "0002.0004", and "0003" becomes "0004".
                If bomitems(m, j + 2) = bomitems(m - 1, j + 2) Then  '同一层
                    If InStr(bomitems(m - 1, j + 4), ".") <> 0 Then  '上一行有多层
                        bomitems(m, j + 4) = GetLeftStr2(bomitems(m - 1, j + 4), ".", True) & "." & FormatInt(Val(GetRightStr2(bomitems(m - 1, j + 4), ".", True)) + 1, 4)
                    Else
                        bomitems(m, j + 4) = FormatInt(Val(bomitems(m - 1, j + 4)) + 1, 4)
                    End If
                Else
                    ' A new group looks for the row whose original code equals this row's parent
                    ' code and appends ".0001" to that row's new code. The parent's group key
                    ' sorts before its children's, so the parent is already numbered. If no parent
                    ' is found, the new code stays empty.
                    For n As Integer = addrow To m - 1 '寻找子阶零部件上一行的第一层级
                        If GetLeftStr2(bomitems(m, j + 1), ".", True) = bomitems(n, j + 1) Then
                            bomitems(m, j + 4) = bomitems(n, j + 4) & ".0001"
                            Exit For
                        End If
                    Next
                End If
                If g_BOM_Col_Level <> 0 Then bomitems(m, g_BOM_SYSCol + g_BOM_Col_Level) = FormatCodeInt(bomitems(m, j + 4), ".")
            Next

            ReDim icols(1)
            icols(0) = j + 4
            icols(1) = 0
            ' Sorting on the new codes puts every child directly under its parent, in the chosen
            ' sibling order.
            bomitems = Sort2DAdv(bomitems, icols, False, False)

            ReDim g_BOM_TreeOrder(UBound(bomitems, 1), UBound(bomitems, 2))
            For m As Integer = 0 To UBound(bomitems, 1)
                For n As Integer = 0 To UBound(bomitems, 2)
                    g_BOM_TreeOrder(m, n) = bomitems(m, n)
                Next
                ' Item numbers follow the final row order.
                If g_BOM_Col_No <> 0 Then g_BOM_TreeOrder(m, g_BOM_SYSCol + g_BOM_Col_No) = m + 1 '序号从1开始编排
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: GetTreeOrderBOM")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only while g_BOM_OK is set, and clears it when no row survives the filters.
    ''' </summary>
    Private Sub GetSumBOM()
        '获取汇总BOM
        If g_BOM_OK = False Then Exit Sub
        Dim n As Integer = 0
        Dim check_add_OK As Boolean = False

        Try
            ' Arrays are reference types, so each "#" written here also changes g_BOM_TreeExclude.
            Dim bomcomponents(,) As String = g_BOM_TreeExclude
            Dim bomsum(,) As String '汇总零部件数据
            '工程图图纸有#标记的排除
            If G_S_Prt Then
                For i As Integer = 0 To UBound(bomcomponents, 1)
                    ' And binds tighter than Or, so every .SLDASM row is marked, but a .SLDPRT row
                    ' only when its column 5 already starts with "#".
                    If Strings.Right(bomcomponents(i, 0), 7).ToUpper = ".SLDASM" Or (Strings.Right(bomcomponents(i, 0), 7)).ToUpper = ".SLDPRT" And Strings.Left(bomcomponents(i, 5), 1) = "#" Then
                        bomcomponents(i, 5) = "#"
                    End If
                Next
            End If


            For i As Integer = 0 To UBound(bomcomponents, 1) '根据汇总定义清单排除不汇总的零部件
                If bomcomponents(i, 5) <> "#" Then '未排除的才判断
                    check_add_OK = False
                    ' A row is kept if any definition's value equals that row's configured column.
                    ' A definition missing its value or its column keeps every row.
                    For j As Integer = 0 To UBound(g_BOM_ValueSum, 2)
                        '满足部分一件名等于汇总定义的一件名，并且有列名
                        If g_BOM_ValueSum(0, j) <> "" And g_BOM_ValueSum(1, j) <> "" Then
                            '系统列+列号，不为#，并且值相等
                            If bomcomponents(i, 5) <> "#" And g_BOM_ValueSum(0, j) = bomcomponents(i, g_BOM_SYSCol + g_BOM_ValueSum(1, j)) Then
                                check_add_OK = True '满足汇总定义的一个零部件,判断下一个零部件
                                Exit For
                            End If
                        Else
                            check_add_OK = True
                        End If
                    Next
                    If check_add_OK = False Then bomcomponents(i, 5) = "#" '不满足所有汇总定义，排除
                End If
            Next
            '汇总
            If g_BOM_Type = "Sum" Then
                ' Both helpers take column 5 as the exclusion column; "#" rows are counted and
                ' dropped afterwards.
                bomsum = GetBOMSum2(bomcomponents, 5) '二次相同件汇总
            Else
                bomsum = GetBOMSum4(bomcomponents, 5) '第一次相同件汇总
            End If
            n = 0
            For i As Integer = 0 To UBound(bomsum, 1)
                If bomsum(i, 5) = "#" Then n = n + 1
            Next
            ' The size is the merged row count minus the excluded rows. If every row is excluded,
            ' the upper bound is -1 and the array is empty.
            ReDim g_BOM_Sum(UBound(bomsum, 1) - n, UBound(bomsum, 2))
            n = 0
            For i As Integer = 0 To UBound(bomsum, 1) '复制非排除零部件到汇总BOM
                ' Kept rows are copied in order. Gross weight is unit weight times the summed
                ' count in column 4, so a weight of 2.5 and a count of 4 give 10.
                If bomsum(i, 5) <> "#" Then
                    For j As Integer = 0 To UBound(bomsum, 2)
                        g_BOM_Sum(n, j) = bomsum(i, j)
                    Next
                    ' With both quantity columns set, column 3 fills the per-unit count and column
                    ' 4 the total. With only the quantity column set, it gets the total.
                    If g_BOM_Col_Qty > 0 And g_BOM_Col_SumQty > 0 Then
                        g_BOM_Sum(n, g_BOM_SYSCol + g_BOM_Col_Qty) = g_BOM_Sum(n, 3) '默认单件数用件数#
                        g_BOM_Sum(n, g_BOM_SYSCol + g_BOM_Col_SumQty) = g_BOM_Sum(n, 4) '默认总数用汇总数#
                    ElseIf g_BOM_Col_Qty <> 0 Then
                        g_BOM_Sum(n, g_BOM_SYSCol + g_BOM_Col_Qty) = g_BOM_Sum(n, 4) '默认单件数用汇总数#
                    End If
                    '单重X总数=总重
                    If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then g_BOM_Sum(n, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(g_BOM_Sum(n, g_BOM_SYSCol + g_BOM_Col_Weight)) * Val(g_BOM_Sum(n, 4))
                    If g_BOM_Col_No <> 0 Then g_BOM_Sum(n, g_BOM_SYSCol + g_BOM_Col_No) = n + 1 '序号
                    n = n + 1
                End If
            Next
            ' n now holds the number of copied rows, so zero means nothing passed the filters.
            If n = 0 Then
                MsgBox("未发现符合条件的汇总数据！")
                g_BOM_OK = False
                Exit Sub
            End If
            '汇总数据排序
            Dim t As Integer
            Dim icols() As Integer
            t = UBound(g_BOM_SumSort)
            ' Sorting runs only when the first sort entry is a positive column number. Every entry
            ' then becomes a sort key, with 0 as its companion flag.
            If Val(g_BOM_SumSort(0)) > 0 Then
                ReDim icols(t * 2 + 1)
                For m As Integer = 0 To t '初始化次序列
                    icols(m * 2) = g_BOM_SYSCol + g_BOM_SumSort(m)
                    icols(m * 2 + 1) = 0
                Next
                g_BOM_Sum = Sort2DAdv(g_BOM_Sum, icols, False, False)
                ' Item numbers are reassigned because sorting reordered the rows that were
                ' numbered during copying.
                If g_BOM_Col_No <> 0 Then '重置序号
                    For m As Integer = 0 To UBound(g_BOM_Sum, 1)
                        g_BOM_Sum(m, g_BOM_SYSCol + g_BOM_Col_No) = m + 1
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: GetSumBOM")
        End Try
    End Sub

#End Region


End Class
