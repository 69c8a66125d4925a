' Fills and reshapes bill-of-materials tables held as 2-D string arrays of rows by columns, where
' fixed system columns come first (0 file path, 2 configuration, 4 cut-list marker or total
' quantity, 5 tree depth) and configured columns start at offset g_BOM_SYSCol. GetNewColValueBOM
' fills configured columns from per-column rules, GetTreeCutListBOM reads g_BOM_Source and splices
' cut-list rows after matching part rows into g_BOM_Tree, GetSumQtyBOM rewrites quantities and
' gross weight in g_BOM_Tree, and GetSumQtyBOM2 copies g_BOM_Tree into g_BOM_TreeSum without
' summarised rows. GetWeldSumQtyBOM merges duplicate codes, and SetBOMLevelType with
' SetBOMLevelType2 builds hierarchical level labels from column 5. The stages share state through
' these globals and return early when g_BOM_OK is False.
#Region "引用的库"
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports SolidWorks.Interop.sldworks
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

#End Region

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '====================BOM表生成变量=================================================================

    '-----------1改变一次，1层自动加1
    '-----------(0) TargetCode 目标构件, (1) ProcessCode 工序代码, (2) PartString 要加工零件，(3) ExProcess 不加工
    '-----------(8)削料根数，与BOM表的数量相同

    '--------------------------树结构规则

    Private Function GetNewColValueBOM(ByVal bom_tmp As String(,)) As String(,)
        ' Rules are applied in four passes so each pass sees the results of the one before:
        ' references first, then constants, dates, document names and input, then text processing,
        ' then exclusion conditions.
        Try
            Dim datestr As String
            ' Only the first four characters of this string are used, for the [年份] rule.
            datestr = GetDateStr("-")

            Dim lastColIndex As Integer
            ' g_BOM_Col_List is indexed as (field, column): field 3 holds the rule text and field
            ' 2 its parameter. Column i of the list maps to column g_BOM_SYSCol + i of bom_tmp.
            lastColIndex = UBound(g_BOM_Col_List, 2)

            Dim i As Integer, j As Integer
            '============================先引用后再:常量、层号、序号 
            For i = 0 To lastColIndex
                ' Matching is by substring, so rule text that combines [引用] with other tags is
                ' also resolved here, before any other pass reads the value.
                If InStr(g_BOM_Col_List(3, i), "[引用]", CompareMethod.Binary) <> 0 Then bom_tmp = GetQuoteValue(bom_tmp, i, g_BOM_SYSCol, False, 0, Nothing)
            Next

            '=============================================================
            '1.常量、序号、上一级=======================
            Err = 1
            For i = 0 To lastColIndex
                Select Case g_BOM_Col_List(3, i)
                    Case "[常量]", "[初值]"
                        bom_tmp = DefaultStr(bom_tmp, i, g_BOM_Col_List(2, i))
                    Case "[常量Ⅱ]"
                        ' [常量Ⅱ] splits its parameter at "|". GetRightStr's part becomes the column
                        ' value, and GetLeftStr's part goes into row 0 of the next column.
                        bom_tmp = DefaultStr(bom_tmp, i, GetRightStr(g_BOM_Col_List(2, i), "|", True))
                        bom_tmp(0, g_BOM_SYSCol + i + 1) = GetLeftStr(g_BOM_Col_List(2, i), "|", True)
                    Case "[年份]"
                        bom_tmp = DefaultStr(bom_tmp, i, Microsoft.VisualBasic.Left(datestr, 4))
                    Case "[模板]"
                        bom_tmp = DefaultStr(bom_tmp, i, ComboBoxBOMName.Text)
                    Case "[日期时间]"
                        bom_tmp = DefaultStr(bom_tmp, i, g_Now)
                    Case "[日期]"
                        bom_tmp = DefaultStr(bom_tmp, i, GetDateStr(g_Now, "/"))
                    Case "[时间]"
                        bom_tmp = DefaultStr(bom_tmp, i, TimeOfDay)
                    Case "报表名"
                        bom_tmp = DocNameStr(bom_tmp, i, "报表名")
                    Case "文档名"
                        bom_tmp = DocNameStr(bom_tmp, i, "文档名")
                    Case "文件名"
                        bom_tmp = DocNameStr(bom_tmp, i, "文件名")
                    Case "[输入]"
                        bom_tmp = AddInputInfo(bom_tmp, i, g_BOM_Col_List(2, i))
                End Select
            Next

            '1.数据处理-------------------------------
            Err = 2
            For i = 0 To lastColIndex
                ' Err records the position reported by the Catch below. For example, a failure on
                ' column 7 with rule [替换] reports "4-7-[替换]".
                Err = "4-" & i & "-" & g_BOM_Col_List(3, i)
                Select Case g_BOM_Col_List(3, i)
                    Case "[提取]"
                        bom_tmp = GetExtractStr(bom_tmp, i, g_BOM_SYSCol)
                    Case "[截取]"
                        bom_tmp = GetStrFromPos(bom_tmp, i, g_BOM_SYSCol)
                    Case "[替换]"
                        bom_tmp = ReplaceStr(bom_tmp, i)
                    Case "[消除]"
                        bom_tmp = DeleteStr(bom_tmp, i)
                    Case "[消减]"
                        bom_tmp = ReduceStr(bom_tmp, i)
                    Case "[借用]"
                        bom_tmp = BorrowStr(bom_tmp, i, g_BOM_Col_List(2, i))
                    ' Exact [常量] and [常量Ⅱ] rules were already applied in the first pass, so these
                    ' empty cases keep them from being applied twice.
                    Case "[常量]"

                    Case "[常量Ⅱ]"

                    Case "[文件名]"

                    Case Else
                        ' Rule text that only contains a constant tag among other text is matched
                        ' here, since it did not equal any Case in the first pass.
                        If InStr(g_BOM_Col_List(3, i), "[常量]") <> 0 Then bom_tmp = DefaultStr(bom_tmp, i, g_BOM_Col_List(2, i)) ' 不用的列名时可用[常量]功能
                        If InStr(g_BOM_Col_List(3, i), "[常量Ⅱ]") <> 0 Then
                            bom_tmp = DefaultStr(bom_tmp, i, g_BOM_Col_List(2, i))
                            bom_tmp = DefaultStr(bom_tmp, i, GetRightStr(g_BOM_Col_List(2, i), "|", True))
                            bom_tmp(0, g_BOM_SYSCol + i + 1) = GetLeftStr(g_BOM_Col_List(2, i), "|", True)
                        End If
                        If InStr(g_BOM_Col_List(3, i), "文件名") <> 0 Then bom_tmp = DocNameStr(bom_tmp, i, "文件名")
                End Select

            Next

            '2.排除条件-------------------------------
            For i = 0 To lastColIndex
                ' Conditions run last so they test the final column values.
                If InStr(g_BOM_Col_List(3, i), "[条件]") <> 0 Then bom_tmp = GetConditionStr(bom_tmp, i)
            Next

        Catch ex As Exception
            ' The original message is kept and the stage marker is appended before rethrowing, so
            ' the caller sees where it failed.
            Throw New Exception(ex.Message & vbCrLf & "错误位置：GetNewColValueBOM-" & Err)
        End Try
        Return bom_tmp
    End Function
    ''' <summary>
    ''' Builds g_BOM_Tree, and g_BOM_TreeList when anything is cut, by inserting cut-list rows
    ''' produced by GetCutList (collected in g_Array, laid out as column, row) after each part row
    ''' that matches a cut-list rule.
    ''' </summary>
    Private Sub GetTreeCutListBOM()
        g_BOM_Tree = g_BOM_Source
        If g_BOM_OK = False Or G_S_Cut = False Or g_BOM_Col_Option(2) = "" Then Exit Sub '----------没有型材数据
        Dim bom_temp As String(,)
        ' Arrays are reference types, so bom_temp, g_BOM_Source and g_BOM_Tree are the same array,
        ' and the "#" markers written below appear in all three.
        bom_temp = g_BOM_Source
        Dim partPath, cfgName, partLevel As String
        Dim partCode As String
        Dim bo_Cut As Boolean = False
        g_Array = Nothing
        g_CutListPartCount = 1
        For row As Integer = 0 To UBound(bom_temp, 1)
            ' The comparison upper-cases the last seven characters, so part files match in any
            ' letter case.
            If Microsoft.VisualBasic.Right(bom_temp(row, 0), 7).ToUpper = ".SLDPRT" Then
                For n As Integer = 0 To UBound(g_BOM_ValueCutList, 2)
                    ' A rule needs both a target value (field 0) and a column index (field 1). A
                    ' row matches when its configured column at that index equals the target. If
                    ' several rules match one row, each match assigns a new marker and calls
                    ' GetCutList again.
                    If g_BOM_ValueCutList(0, n) <> "" And g_BOM_ValueCutList(1, n) <> "" Then
                        '--------------(0) TargetCode 目标构件, (1) ProcessCode 工序代码, (2) PartString 要加工零件，(3) ExProcess 不加工
                        If g_BOM_ValueCutList(0, n) = bom_temp(row, g_BOM_SYSCol + g_BOM_ValueCutList(1, n)) Then
                            partPath = bom_temp(row, 0)
                            cfgName = bom_temp(row, 2)
                            partLevel = bom_temp(row, 5)
                            partCode = bom_temp(row, g_BOM_SYSCol + g_BOM_Col_Code)
                            ' The marker "#1", "#2", … ties this row to the cut-list rows
                            ' GetCutList creates for it.
                            bom_temp(row, 4) = "#" & g_CutListPartCount
                            GetCutList(partPath, cfgName, partLevel, partCode, bom_temp(row, 4))
                            g_CutListPartCount = g_CutListPartCount + 1
                            bo_Cut = True
                        End If
                    End If
                Next
            End If
        Next
        If bo_Cut = False Then
            g_BOM_TreeList = g_BOM_Tree
            Exit Sub
        End If
        ' There is one slot for every source row plus one for every g_Array entry. For example, 5
        ' source rows and 3 cut rows give upper bound 4 + 2 + 1 = 7, which is 8 rows.
        ReDim g_BOM_TreeList(0 To UBound(bom_temp, 1) + UBound(g_Array, 2) + 1, 0 To UBound(bom_temp, 2))

        Dim j As Integer
        Dim i As Integer
        j = 0
        i = 0
        ' Cut-list rows go directly after the part row
        ' whose column 4 marker they share, and i then points past them.
        For row As Integer = 0 To UBound(bom_temp, 1)
            j = i
            For col As Integer = 0 To UBound(bom_temp, 2)
                g_BOM_TreeList(j, col) = bom_temp(row, col)
            Next
            ' The sequence column is renumbered 1-based by output position, so inserted rows shift
            ' the numbers of the rows after them.
            If g_BOM_Col_No <> 0 Then g_BOM_TreeList(j, g_BOM_SYSCol + g_BOM_Col_No) = j + 1
            i = j + 1
            '-----------如果最后如果有型材，放的最后
            If Microsoft.VisualBasic.Left(g_BOM_TreeList(j, 4), 1) = "#" Then
                ' k runs over the slots past the source rows, and k - UBound(bom_temp, 1) - 1
                ' turns it into a zero-based g_Array index covering every cut row once.
                For k As Integer = UBound(bom_temp, 1) + 1 To UBound(g_BOM_TreeList, 1)
                    If g_Array(4, k - UBound(bom_temp, 1) - 1) = g_BOM_TreeList(j, 4) Then
                        For m As Integer = 0 To UBound(bom_temp, 2)
                            g_BOM_TreeList(i, m) = g_Array(m, k - UBound(bom_temp, 1) - 1)
                        Next
                        If g_BOM_Col_No <> 0 Then g_BOM_TreeList(i, g_BOM_SYSCol + g_BOM_Col_No) = i + 1
                        i = i + 1
                    End If
                Next
            End If
        Next

        If g_BOM_Type = "Input" Then
            '----------------------当顺序表时--------------------------------层级添加
            If g_BOM_Col_Level <> 0 Then
                Dim ii As Integer
                Dim jj As Integer
                ii = 0
                For row As Integer = 0 To UBound(g_BOM_TreeList, 1)
                    ' Rows with an empty level get the next top number, and rows with ".1" get
                    ' numbered under it. For example, "", ".1", ".1", "" becomes 1, 1.1, 1.2, 2.
                    If g_BOM_TreeList(row, g_BOM_SYSCol + g_BOM_Col_Level) = "" Then
                        ii = ii + 1
                        g_BOM_TreeList(row, g_BOM_SYSCol + g_BOM_Col_Level) = ii
                        jj = 0
                    End If
                    If g_BOM_TreeList(row, g_BOM_SYSCol + g_BOM_Col_Level) = ".1" Then
                        jj = jj + 1
                        g_BOM_TreeList(row, g_BOM_SYSCol + g_BOM_Col_Level) = ii & "." & jj
                    End If
                Next
            End If
        End If

        g_BOM_Tree = g_BOM_TreeList
    End Sub
    ''' <summary>
    ''' Writes GetPrtTotalQty into column 4 of every row of g_BOM_Tree, replacing any "#" marker,
    ''' and copies it to the configured sum column when there is one.
    ''' </summary>
    Private Sub GetSumQtyBOM()

        If g_BOM_OK = False Then Exit Sub
        Dim row As Integer

        Try

            For row = 0 To UBound(g_BOM_Tree, 1)
                g_BOM_Tree(row, 4) = GetPrtTotalQty(row)
                If g_BOM_Col_SumQty <> 0 Then
                    g_BOM_Tree(row, g_BOM_SYSCol + g_BOM_Col_SumQty) = g_BOM_Tree(row, 4)
                    If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                        ' Gross weight is Val(unit weight) times Val(total quantity). For example,
                        ' "2.5" and "4" give 10. Text that does not start with a number counts as
                        ' 0.
                        g_BOM_Tree(row, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(g_BOM_Tree(row, g_BOM_SYSCol + g_BOM_Col_Weight)) * Val(g_BOM_Tree(row, g_BOM_SYSCol + g_BOM_Col_SumQty))
                    End If

                End If
            Next
        Catch ex As Exception
            ' An error is shown rather than rethrown, and rows after the failing one keep their
            ' previous values.
            MsgBox(ex.Message & vbCrLf & "Err: GetSumQtyBOM:i=" & row)
        End Try

    End Sub
    ''' <summary>
    ''' Produces g_BOM_TreeSum from g_BOM_Tree, dropping the rows GetBOMTreeSum2 marks with "#" in
    ''' column 0 and renumbering the rest.
    ''' </summary>
    Private Sub GetSumQtyBOM2()

        If g_BOM_OK = False Then Exit Sub
        If g_BOM_Tree Is Nothing Then Exit Sub '-----------Solidworks报错无法生成TOM
        Dim indx As Integer = 0
        Dim bom_temp As String(,) = g_BOM_Tree
        g_Row_Del = 0
        ' When summing is off or the type is already "汇总BOM", the tree is passed through
        ' unchanged.
        If G_S_Sum = False Or ComboBoxBOMType2.Text = "汇总BOM" Then g_BOM_TreeSum = g_BOM_Tree : Exit Sub ' '-----------不做汇总

        Try
            ' ReDim Preserve creates a new array with one extra column for GetBOMTreeSum2, leaving
            ' g_BOM_Tree's own array unchanged.
            ReDim Preserve bom_temp(0 To UBound(g_BOM_Tree, 1), 0 To UBound(g_BOM_Tree, 2) + 1)
            bom_temp = GetBOMTreeSum2(bom_temp, 0)
            ' The output has g_Row_Del fewer rows than the tree. If more rows survive than that
            ' allows, the copy goes out of range and the Catch reports the i,j position stored in
            ' Err.
            ReDim g_BOM_TreeSum(0 To UBound(g_BOM_Tree, 1) - g_Row_Del, 0 To UBound(g_BOM_Tree, 2))
            For i As Integer = 0 To UBound(bom_temp, 1)
                ' The extra working column is dropped, because only columns up to the original
                ' width are copied.
                If Microsoft.VisualBasic.Left(bom_temp(i, 0), 1) <> "#" Then
                    ''---------------序号重排
                    For j As Integer = 0 To UBound(g_BOM_TreeSum, 2)
                        Err = "i,j=" & i & "," & j
                        g_BOM_TreeSum(indx, j) = bom_temp(i, j)
                    Next
                    If g_BOM_Col_No <> 0 Then g_BOM_TreeSum(indx, g_BOM_SYSCol + g_BOM_Col_No) = indx + 1
                    indx = indx + 1
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: GetSumQtyBOM2-" & Err)
        End Try
    End Sub
    '--------------------------合并焊接数量
    Private Function GetWeldSumQtyBOM(ByVal inBom As String(,)) As String(,)
        ' Returns inBom unchanged when the BOM is not OK or is missing. Otherwise it returns a new
        ' array in which rows with the same code and matching level group are merged into the
        ' first such row.
        GetWeldSumQtyBOM = inBom
        If g_BOM_OK = False Then Exit Function
        If inBom Is Nothing Then Exit Function

        Try
            Dim indx As Integer = 0
            Dim bom_temp As String(,) = inBom, Outbom As String(,)
            ' Every pair i < j is compared, and merging needs the level, code and quantity columns
            ' configured. Column 20 serves as the "#" deleted flag, and the flags are written into
            ' the caller's array.
            For i As Integer = 0 To UBound(bom_temp, 1) - 1
                If g_BOM_Col_Level > 0 And g_BOM_Col_Code > 0 And g_BOM_Col_Qty > 0 Then
                    For j As Integer = i + 1 To UBound(bom_temp, 1)
                        ' Rows match when neither is flagged and either the GetLeftStr2 parts of
                        ' their levels before "." are equal or neither level contains ".".
                        If bom_temp(i, 20) <> "#" And bom_temp(j, 20) <> "#" And
                            (GetLeftStr2(bom_temp(i, g_BOM_SYSCol + g_BOM_Col_Level), ".", True) = GetLeftStr2(bom_temp(j, g_BOM_SYSCol + g_BOM_Col_Level), ".", True) Or
                             InStr(bom_temp(i, g_BOM_SYSCol + g_BOM_Col_Level), ".") = 0 And InStr(bom_temp(j, g_BOM_SYSCol + g_BOM_Col_Level), ".") = 0) Then
                            If bom_temp(i, g_BOM_SYSCol + g_BOM_Col_Code) = bom_temp(j, g_BOM_SYSCol + g_BOM_Col_Code) Then
                                indx = indx + 1
                                ' A row is flagged at most once because flagged rows are skipped,
                                ' so indx equals the number of rows removed.
                                bom_temp(j, 20) = "#"
                                bom_temp(i, g_BOM_SYSCol + g_BOM_Col_Qty) =
                                    Val(bom_temp(i, g_BOM_SYSCol + g_BOM_Col_Qty)) + Val(bom_temp(j, g_BOM_SYSCol + g_BOM_Col_Qty))
                                ' Columns 12 and 13 receive copies of the merged quantity and
                                ' merged sum quantity. For example, quantities 2 and 3 give 5 in
                                ' both the quantity column and column 12.
                                bom_temp(i, 12) = bom_temp(i, g_BOM_SYSCol + g_BOM_Col_Qty)
                                If g_BOM_Col_SumQty > 0 Then
                                    bom_temp(i, g_BOM_SYSCol + g_BOM_Col_SumQty) =
                                    Val(bom_temp(i, g_BOM_SYSCol + g_BOM_Col_SumQty)) + Val(bom_temp(j, g_BOM_SYSCol + g_BOM_Col_SumQty))
                                    bom_temp(i, 13) = bom_temp(i, g_BOM_SYSCol + g_BOM_Col_SumQty)
                                End If

                            End If
                        End If
                    Next
                End If
            Next
            ' The size is the original row count minus the merged rows.
            ReDim Outbom(0 To UBound(bom_temp, 1) - indx, 0 To UBound(bom_temp, 2)) '-----------对行进行删除

            indx = 0
            For i As Integer = 0 To UBound(bom_temp, 1)
                If bom_temp(i, 20) <> "#" Then
                    For j As Integer = 0 To UBound(bom_temp, 2)
                        Outbom(indx, j) = bom_temp(i, j)
                    Next
                    indx = indx + 1
                End If
            Next
            GetWeldSumQtyBOM = Outbom

        Catch ex As Exception
            ' Clearing g_BOM_OK makes the later stages exit early, and the function then returns
            ' inBom unchanged.
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "错误位置：GetWeldSumQtyBOM")
        End Try
    End Function
    '----------------------------由BOM数据设置层级
    Private Function SetBOMLevelType(ByVal inBOM As String(,), ByVal Col_Level As Integer, Optional Order As Boolean = False) As String(,)
        ' The array is updated in place and returned. Labels are only built when Order is True, or
        ' when a level column is set and G_S_Lev starts with "层级结构".
        SetBOMLevelType = inBOM
        If g_BOM_OK = False Then Exit Function
        If Not Order Then
            If Col_Level = 0 Or Microsoft.VisualBasic.Left(G_S_Lev, 4) <> "层级结构" Then Exit Function
        End If
        Try
            Dim proto, tmp As String
            Dim Level As Integer
            ' Row 0 is never relabelled, so its existing value seeds the chain. Each row's label
            ' is derived from the previous row's label and the change in column 5 depth.
            For i As Integer = 1 To UBound(inBOM, 1)
                proto = inBOM(i - 1, g_BOM_SYSCol + Col_Level)

                ' At the same depth the last number goes up by one. At depth 1 the whole label is
                ' numeric, so "3" becomes "4".
                If Val(inBOM(i, 5)) = Val(inBOM(i - 1, 5)) Then '----------同一级
                    If Val(inBOM(i, 5)) = "1" Then
                        tmp = ""
                        Level = Val(proto) + 1
                    Else
                        tmp = GetLeftStr2(proto, g_level_Space, True) & g_level_Space
                        Level = Val(GetRightStr2(proto, g_level_Space, True)) + 1
                    End If
                    inBOM(i, g_BOM_SYSCol + Col_Level) = tmp & Level
                ElseIf Val(inBOM(i, 5)) > Val(inBOM(i - 1, 5)) Then '----------下一级
                    If Val(inBOM(i, 5)) = "1" Then
                        tmp = ""
                    Else
                        tmp = proto & g_level_Space
                    End If
                    '===================================================================================数量>1时
                    Level = 1
                    inBOM(i, g_BOM_SYSCol + Col_Level) = tmp & Level
                ElseIf Val(inBOM(i, 5)) < Val(inBOM(i - 1, 5)) Then
                    ' Depth "0" rows get label 0, which SetBOMLevelType2 later turns into a
                    ' top-level number.
                    If inBOM(i, 5) = "0" Then
                        inBOM(i, g_BOM_SYSCol + Col_Level) = 0
                        GoTo NextRow
                    End If
                    Dim Str_Position As Integer
                    ' For a shallower row, the previous label is cut just before the separator
                    ' occurrence that FindStrN locates for the new depth. The last remaining
                    ' segment is then increased by one.
                    Str_Position = FindStrN(proto, g_level_Space, Val(inBOM(i, 5)))
                    proto = Microsoft.VisualBasic.Left(proto, Str_Position - 1)
                    If InStr(proto, g_level_Space) <> 0 Then
                        tmp = GetLeftStr2(proto, g_level_Space, True) & g_level_Space
                        Level = Val(GetRightStr2(proto, g_level_Space, True)) + 1
                    Else
                        tmp = ""
                        Level = Val(proto) + 1
                    End If
                    inBOM(i, g_BOM_SYSCol + Col_Level) = tmp & Level
                End If
NextRow:
            Next

            ' The prefix pass runs only when the files grid holds more than one row.
            If DataGridViewFiles.Rows.Count > 1 Then
                SetBOMLevelType = SetBOMLevelType2(inBOM, Col_Level)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: SetBOMLevelType")
        End Try
    End Function

    ''' <summary>
    ''' Numbers the rows labelled "0" as 1, 2, … and prefixes every other label with the current
    ''' number and ".". For example, "0", "1", "2", "0", "1" becomes "1", "1.1", "1.2", "2", "2.1",
    ''' and rows before the first "0" get the prefix "0.".
    ''' </summary>
    Private Function SetBOMLevelType2(ByVal inBOM As String(,), ByVal Col_Level As Integer) As String(,)
        SetBOMLevelType2 = inBOM

        Try
            Dim Level As Integer = 0
            For i As Integer = 0 To UBound(inBOM, 1)
                If inBOM(i, g_BOM_SYSCol + Col_Level) = "0" Then
                    Level = Level + 1
                    inBOM(i, g_BOM_SYSCol + Col_Level) = Level
                Else
                    inBOM(i, g_BOM_SYSCol + Col_Level) = Level & "." & inBOM(i, g_BOM_SYSCol + Col_Level)
                End If
            Next
            SetBOMLevelType2 = inBOM
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: SetBOMLevelType2")
        End Try
    End Function


End Class
