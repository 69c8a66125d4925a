' Builds a summarised bill of materials that keeps each item's parent rows, and merges duplicate
' part rows under each assembly of a level-ordered BOM tree. Both routines work on 2-D string
' arrays where column 0 holds a SolidWorks file name, columns 3 and 4 hold quantities, column 5
' holds the level or a "#" exclusion mark, and user columns sit at g_BOM_SYSCol plus a configured
' offset. GetSumBOMwithPar reads g_BOM_New, filters, sums and sorts rows, groups them by code into
' detail rows plus a total row, and writes the numbered result to g_BOM_Sum. GetBOMTreeSum2 edits
' its array in place and recurses into sub-assemblies, counting removed rows in g_Row_Del. Both do
' nothing when g_BOM_OK is already false.
Option Explicit On
Partial Public Class AdvBOMToolsForSW
    Inherits Form

    ''' <summary>
    ''' Pipeline order matters: mark excluded rows, sum, drop marked rows, sort, group, then reverse
    ''' and number into g_BOM_Sum.
    ''' </summary>
    Private Sub GetSumBOMwithPar()
        If Not (g_BOM_OK) Then Exit Sub
        Dim iCount As Integer = 0
        Dim bRowEnable As Boolean = False

        Try
            ' Arrays are reference types, so the "#" marks written below also land in g_BOM_New
            ' itself.
            Dim sOpenDrawBOM(,) As String = g_BOM_New
            Dim sOpenDrawBOMSel(,) As String
            Dim sOpenDrawBOMSum(,) As String
            Dim lSortCol() As Integer
            Dim j As Integer
            Dim bIsSame As Boolean
            Dim dSum As Double

            If g_S_Prt Then
                For i = 0 To UBound(sOpenDrawBOM, 1)
                    ' VB gives And higher precedence than Or, so every assembly row is marked,
                    ' plus part rows whose column 5 already starts with "#".
                    If Strings.Right(sOpenDrawBOM(i, 0), 7).ToUpper = ".SLDASM" Or
                        Strings.Right(sOpenDrawBOM(i, 0), 7).ToUpper = ".SLDPRT" And
                        Strings.Left(sOpenDrawBOM(i, 5), 1) = "#" Then
                        sOpenDrawBOM(i, 5) = "#"
                    End If
                Next
            End If

            ' Rows not yet excluded survive only if they match one of the g_BOM_ValueSum filters
            ' (row 0 value, row 1 column offset).
            For i = 0 To UBound(sOpenDrawBOM, 1)
                If sOpenDrawBOM(i, 5) <> "#" Then 'Not Same Level
                    bRowEnable = False
                    For j = 0 To UBound(g_BOM_ValueSum, 2)
                        If g_BOM_ValueSum(0, j) <> "" And g_BOM_ValueSum(1, j) <> "" Then
                            If sOpenDrawBOM(i, 5) <> "#" And
                                g_BOM_ValueSum(0, j) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_ValueSum(1, j)) Then
                                bRowEnable = True
                                Exit For
                            End If
                        Else
                            ' Any filter entry with an empty value or column enables the row, so
                            ' one blank entry lets every row through.
                            bRowEnable = True
                        End If
                    Next

                    If Not (bRowEnable) Then
                        sOpenDrawBOM(i, 5) = "#"
                    End If
                End If
            Next

            sOpenDrawBOMSum = GetBOMSum3(sOpenDrawBOM, 5)

            iCount = 0
            For i = 0 To UBound(sOpenDrawBOMSum, 1)
                If sOpenDrawBOMSum(i, 5) = "#" Then iCount += 1
            Next
            ' Rows left = total minus marked; with 10 rows and 3 marked, the upper bound is 9 - 3
            ' = 6, i.e. 7 rows. If every row is marked the first dimension is empty and the iCount
            ' = 0 check below exits.
            ReDim sOpenDrawBOMSel(UBound(sOpenDrawBOMSum, 1) - iCount, UBound(sOpenDrawBOMSum, 2))

            iCount = 0
            For i = 0 To UBound(sOpenDrawBOMSum, 1)
                If Not sOpenDrawBOMSum(i, 5) = "#" Then
                    For ic = 0 To UBound(sOpenDrawBOMSum, 2)
                        sOpenDrawBOMSel(iCount, ic) = sOpenDrawBOMSum(i, ic)
                    Next

                    ' With both columns configured, Qty takes column 3 and SumQty column 4; with
                    ' only Qty configured it takes the summed column 4.
                    If g_BOM_Col_Qty > 0 And g_BOM_Col_SumQty > 0 Then
                        sOpenDrawBOMSel(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOMSel(iCount, 3)
                        sOpenDrawBOMSel(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = sOpenDrawBOMSel(iCount, 4)
                    ElseIf g_BOM_Col_Qty <> 0 Then
                        sOpenDrawBOMSel(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOMSel(iCount, 4)
                    End If

                    If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                        sOpenDrawBOMSel(iCount, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(sOpenDrawBOMSel(iCount, g_BOM_SYSCol + g_BOM_Col_Weight)) * Val(sOpenDrawBOMSel(iCount, 4))
                    End If

                    ' This running number is reassigned by the final loop whenever the No column
                    ' is configured.
                    If Not g_BOM_Col_No = 0 Then
                        sOpenDrawBOMSel(iCount, g_BOM_SYSCol + g_BOM_Col_No) = iCount + 1
                    End If
                    iCount += 1
                End If
            Next

            ' Nothing survived the filter: report it and flag failure so callers stop.
            If iCount = 0 Then
                MsgBox("未发现符合条件的汇总数据！")
                g_BOM_OK = False
                Exit Sub
            End If

            ' Sort keys are (column, flag) pairs. Configured sort columns all get flag 1;
            ' otherwise the keys are Code, Diff if set, ParentCode, each with 1, and Qty with 0.
            If g_BOM_SumSort(0) <> "" Then
                Dim n As Integer
                n = UBound(g_BOM_SumSort)
                ReDim lSortCol(n * 2 + 1)
                For i = 0 To n
                    lSortCol(i * 2) = g_BOM_SYSCol + CDbl(g_BOM_SumSort(i))
                    lSortCol(i * 2 + 1) = 1
                Next
            Else
                If Not g_BOM_Col_Diff = 0 Then
                    ReDim lSortCol(7)
                    lSortCol(0) = g_BOM_SYSCol + g_BOM_Col_Code
                    lSortCol(1) = 1
                    lSortCol(2) = g_BOM_SYSCol + g_BOM_Col_Diff
                    lSortCol(3) = 1
                    lSortCol(4) = g_BOM_SYSCol + g_BOM_Col_ParentCode
                    lSortCol(5) = 1
                    lSortCol(6) = g_BOM_SYSCol + g_BOM_Col_Qty
                    lSortCol(7) = 0
                Else
                    ReDim lSortCol(5)
                    lSortCol(0) = g_BOM_SYSCol + g_BOM_Col_Code
                    lSortCol(1) = 1
                    lSortCol(2) = g_BOM_SYSCol + g_BOM_Col_ParentCode
                    lSortCol(3) = 1
                    lSortCol(4) = g_BOM_SYSCol + g_BOM_Col_Qty
                    lSortCol(5) = 0
                End If
            End If

            sOpenDrawBOM = Sort2DAdv(sOpenDrawBOMSel, lSortCol, False, False)
            ' Each row yields one output row, and each run of two or more equal codes adds one
            ' total row, so output never exceeds 1.5 times the input. With 2 rows (upper bound 1)
            ' the worst case is 3 rows, which fits indices 0 to 2.
            ReDim sOpenDrawBOMSum(UBound(sOpenDrawBOM, 1) * 2, UBound(sOpenDrawBOM, 2))

            bIsSame = False
            dSum = 0
            iCount = 0
            ' Each row is compared with the next, so the loop stops one short and the last row is
            ' handled after it.
            For i = 0 To UBound(sOpenDrawBOM) - 1
                If Not (g_BOM_Col_Diff = 0) Then '有两列判断
                    If sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Code) <> sOpenDrawBOM(i + 1, g_BOM_SYSCol + g_BOM_Col_Code) Or
                    sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Diff) <> sOpenDrawBOM(i + 1, g_BOM_SYSCol + g_BOM_Col_Diff) Then
                        ' A run ends here. A lone row is copied whole; otherwise the partial
                        ' detail row for row i is written, then a full copy becomes the run's
                        ' total row.
                        If Not bIsSame Then
                            For ic = 0 To UBound(sOpenDrawBOM, 2)
                                sOpenDrawBOMSum(iCount, ic) = sOpenDrawBOM(i, ic)
                            Next
                            iCount += 1
                        Else
                            ' Detail rows carry only ParentCode, Qty and SumQty, so their Code
                            ' column stays empty. The numbering loop relies on that empty Code.
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_ParentCode)
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Qty)
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_SumQty)
                            dSum += Val(sOpenDrawBOM(i, 4))
                            iCount += 1
                            For ic = 0 To UBound(sOpenDrawBOM, 2)
                                sOpenDrawBOMSum(iCount, ic) = sOpenDrawBOM(i, ic)
                            Next
                            ' Total row: parent and per-parent quantity are cleared, SumQty holds
                            ' the run's column-4 sum, and gross weight = weight × sum, e.g. 2.5 ×
                            ' 6 = 15.
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = ""
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = ""
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = CStr(dSum)
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Weight)) * dSum
                            iCount += 1
                            dSum = 0
                            bIsSame = False
                        End If
                    Else 'If Same
                        ' Same code as the next row: emit a detail row and keep accumulating
                        ' column 4 in dSum.
                        sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_ParentCode)
                        sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Qty)
                        sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_SumQty)
                        dSum += Val(sOpenDrawBOM(i, 4))
                        iCount += 1
                        bIsSame = True
                    End If
                Else '1列判断
                    If sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Code) <> sOpenDrawBOM(i + 1, g_BOM_SYSCol + g_BOM_Col_Code) Then
                        If Not bIsSame Then
                            For ic = 0 To UBound(sOpenDrawBOM, 2)
                                sOpenDrawBOMSum(iCount, ic) = sOpenDrawBOM(i, ic)
                            Next
                            iCount += 1
                        Else
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_ParentCode)
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Qty)
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_SumQty)
                            dSum += Val(sOpenDrawBOM(i, 4))
                            iCount += 1
                            For ic = 0 To UBound(sOpenDrawBOM, 2)
                                sOpenDrawBOMSum(iCount, ic) = sOpenDrawBOM(i, ic)
                            Next
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = ""
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = ""
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = CStr(dSum)
                            sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Weight)) * dSum
                            iCount += 1
                            dSum = 0
                            bIsSame = False
                        End If
                    Else
                        sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_ParentCode)
                        sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_Qty)
                        sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = sOpenDrawBOM(i, g_BOM_SYSCol + g_BOM_Col_SumQty)
                        dSum += Val(sOpenDrawBOM(i, 4))
                        iCount += 1
                        bIsSame = True
                    End If
                End If
            Next i

            ' After this block iCount indexes the last written row rather than one past it, which
            ' the ReDim and reversal below depend on.
            If Not bIsSame Then
                For ic = 0 To UBound(sOpenDrawBOM, 2)
                    sOpenDrawBOMSum(iCount, ic) = sOpenDrawBOM(UBound(sOpenDrawBOM, 1), ic)
                Next
            Else
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = sOpenDrawBOM(UBound(sOpenDrawBOM, 1), g_BOM_SYSCol + g_BOM_Col_ParentCode)
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = sOpenDrawBOM(UBound(sOpenDrawBOM, 1), g_BOM_SYSCol + g_BOM_Col_Qty)
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = sOpenDrawBOM(UBound(sOpenDrawBOM, 1), g_BOM_SYSCol + g_BOM_Col_SumQty)
                dSum += Val(sOpenDrawBOM(UBound(sOpenDrawBOM, 1), 4))
                iCount += 1
                For ic = 0 To UBound(sOpenDrawBOM, 2)
                    sOpenDrawBOMSum(iCount, ic) = sOpenDrawBOM(UBound(sOpenDrawBOM, 1), ic)
                Next
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_ParentCode) = ""
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_Qty) = ""
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_SumQty) = CStr(dSum)
                sOpenDrawBOMSum(iCount, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(sOpenDrawBOM(UBound(sOpenDrawBOM, 1), g_BOM_SYSCol + g_BOM_Col_Weight)) * dSum
            End If

            Dim i2 As Integer = 0
            Dim iNum2 As Integer = 1
            ' Rows are copied in reverse, so each total row lands directly above its own detail
            ' rows.
            ReDim g_BOM_Sum(iCount, UBound(sOpenDrawBOM, 2))
            For i = 0 To iCount
                For i0 = 0 To UBound(sOpenDrawBOM, 2)
                    g_BOM_Sum(i, i0) = sOpenDrawBOMSum(iCount - i, i0)
                Next
                ' Rows with a Code get 1, 2, 3…; detail rows below them get 3.1, 3.2… from the
                ' latest total.
                If Not (g_BOM_Col_No = 0) Then
                    If Not g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                        i2 += 1
                        g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_No) = i2
                        iNum2 = 1
                    Else
                        g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_No) = i2 & "." & iNum2
                        iNum2 += 1
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception flags the whole BOM as failed so later steps skip it.
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "错误位置：GetSumBOMwithPar")
        End Try
    End Sub
    ''' <summary>
    ''' Recursive helper. iLine is the assembly row whose subtree (following rows with a deeper
    ''' column 5 level) is processed.
    ''' </summary>
    Private Function GetBOMTreeSum2(ByVal bom_input(,) As String, ByVal iLine As Integer) As String(,)
        GetBOMTreeSum2 = Nothing
        Dim bom As String(,)
        Dim iLevel As Integer
        ' When g_BOM_OK is false the result is Nothing.
        If Not g_BOM_OK Then Exit Function

        ' This conversion runs outside the Try, so a non-numeric level throws to the caller.
        iLevel = bom_input(iLine, 5)
        ' bom starts as the same array as bom_input. If an error occurs, the function returns
        ' bom_input because the final assignment is skipped.
        bom = bom_input
        GetBOMTreeSum2 = bom_input

        Try
            ' Columns flagged "[引用]" in g_BOM_Col_List are passed through GetQuoteValue before
            ' comparing codes.
            If g_BOM_Col_Diff <> 0 Then
                For t_i = 0 To UBound(g_BOM_Col_List, 2)
                    If InStr(g_BOM_Col_List(3, t_i), "[引用]") <> 0 Then
                        bom = GetQuoteValue(bom, t_i, g_BOM_SYSCol, False, 0, Nothing)
                    End If
                Next
            End If

            ' The loop below stops before the last row, so a trailing "##" row is renamed here.
            ' Once it becomes "###" it is counted only once across recursive calls.
            If bom(UBound(bom, 1), 0) = "##" Then
                bom(UBound(bom, 1), 0) = "###"
                g_Row_Del += 1
            End If

            ' The scan ends at the first row whose level is not deeper than iLevel, which means it
            ' has left the subtree.
            For t_i = iLine + 1 To UBound(bom, 1) - 1
                '移除父阶梯
                If bom(t_i, 5) <= iLevel Then
                    Exit For
                End If

                If bom(t_i, 0) = "##" Then
                    bom(t_i, 0) = "###"
                    g_Row_Del += 1
                    Continue For
                End If

                ' Only direct children are merged. Deeper rows are handled by the recursive call
                ' on their own assembly.
                If bom(t_i, 5) = iLevel + 1 Then

                    ' Marking the last column "#" makes each assembly be expanded only once. The
                    ' recursive calls' return values are discarded, so their edits reach this
                    ' level only through the array passed to them.
                    If Strings.Right(bom(t_i, 0), 7).ToUpper = ".SLDASM" And Not bom(t_i, UBound(bom, 2)) = "#" Then
                        bom(t_i, UBound(bom, 2)) = "#"
                        GetBOMTreeSum2(bom, t_i)
                    End If

                    ' Later siblings at the same level are compared against row t_i. Unvisited
                    ' sub-assemblies found on the way are expanded first.
                    For t_i2 = t_i + 1 To UBound(bom, 1)
                        If Val(bom(t_i2, 5)) <= iLevel Then Exit For
                        If Val(bom(t_i2, 5)) = iLevel + 1 Then
                            If Strings.Right(bom(t_i2, 0), 7).ToUpper = ".SLDASM" And Not bom(t_i2, UBound(bom, 2)) = "#" Then
                                bom(t_i2, UBound(bom, 2)) = "#"
                                GetBOMTreeSum2(bom, t_i2)
                            End If

                            If g_BOM_Col_Diff <> 0 Then
                                If Not (bom(t_i2, 0) = "#" Or Not Strings.Right(bom(t_i2, 0), 7).ToUpper = ".SLDPRT") Then
                                    ' A later part with the same code, level and Diff value is
                                    ' folded into t_i. For example, quantities 2 and 3 become 5 on
                                    ' t_i.
                                    If bom(t_i, g_BOM_SYSCol + g_BOM_Col_Code) = bom(t_i2, g_BOM_SYSCol + g_BOM_Col_Code) And
                                        bom(t_i, 5) = bom(t_i2, 5) And
                                        bom(t_i2, g_BOM_SYSCol + g_BOM_Col_Diff) = bom(t_i, g_BOM_SYSCol + g_BOM_Col_Diff) Then
                                        'one part in manyrows
                                        bom(t_i, 3) = Val(bom(t_i, 3)) + Val(bom(t_i2, 3))
                                        bom(t_i, 4) = Val(bom(t_i, 4)) + Val(bom(t_i2, 4))
                                        bom(t_i, g_BOM_SYSCol + g_BOM_Col_Qty) = bom(t_i, 3)
                                        If g_BOM_Col_SumQty <> 0 Then bom(t_i, g_BOM_SYSCol + g_BOM_Col_SumQty) = bom(t_i, 4)
                                        If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                                            bom(t_i, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(bom(t_i, g_BOM_SYSCol + g_BOM_Col_Weight)) * Val(bom(t_i, 3))
                                        End If
                                        ' Overwriting the file name with "#" removes the .SLDPRT
                                        ' suffix, so a folded row is never matched again.
                                        bom(t_i2, 0) = "#"
                                        g_Row_Del += 1
                                    End If
                                End If
                            Else
                                ' Same merge keyed on code and level only. Here SumQty is not
                                ' updated.
                                If Not (bom(t_i2, 0) = "#" Or Not Strings.Right(bom(t_i2, 0), 7).ToUpper = ".SLDPRT") Then
                                    If bom(t_i, g_BOM_SYSCol + g_BOM_Col_Code) = bom(t_i2, g_BOM_SYSCol + g_BOM_Col_Code) And
                                        bom(t_i, 5) = bom(t_i2, 5) Then
                                        'one part in manyrows
                                        bom(t_i, 3) = Val(bom(t_i, 3)) + Val(bom(t_i2, 3))
                                        bom(t_i, 4) = Val(bom(t_i, 4)) + Val(bom(t_i2, 4))
                                        bom(t_i, g_BOM_SYSCol + g_BOM_Col_Qty) = bom(t_i, 3)
                                        If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                                            bom(t_i, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(bom(t_i, g_BOM_SYSCol + g_BOM_Col_Weight)) * Val(bom(t_i, 3))
                                        End If
                                        bom(t_i2, 0) = "#"
                                        g_Row_Del += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            ' Returns the merged array. Rows whose column 0 was set to "#" or "###" are tallied in
            ' g_Row_Del.
            GetBOMTreeSum2 = bom
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: GetBOMTreeSum2")
        End Try
    End Function
End Class
