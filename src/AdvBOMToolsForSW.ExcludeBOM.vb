' Builds g_BOM_TreeExclude, a copy of the BOM table with unwanted rows removed. GetExcludeBOM
' first zeroes the quantities of rows whose column 10 holds the marker character of an enabled
' G_S_ flag, runs GetSumQtyBOM2 for Tree or Sum BOMs, and then marks rows for removal in an extra
' column. Rows are marked by value rules in g_BOM_ValueExclude, by the same flags, and by
' sub-assembly rules typed in S_SubExcludeStr. Unmarked rows are copied in order, renumbered and
' passed to SetBOMLevelType. g_BOM_OK and g_BOM_Tree must be set first, and any error clears
' g_BOM_OK.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub GetExcludeBOM()
        ' With `Or` both tests always run. A False g_BOM_OK, including one left by an earlier
        ' failure, stops the work before anything is written.
        If g_BOM_OK = False Or g_BOM_Tree Is Nothing Then Exit Sub
        Dim l_Count As Integer = 0
        Dim l_BOMIndex As Integer
        Dim l_BOMData(,) As String
        Dim l_BOMJump As Boolean = False
        Dim l_Exclude As Integer = 0
        Dim i, j As Integer
        Try
            '-----------根据选项排除对应的事物-----------
            g_BOM_TreeSum = g_BOM_Tree
            ' First pass. l_BOMJump is still False throughout this loop, so only the flags decide.
            ' A matching row gets "##" in column 0 and zero in columns 3 and 4 and in the quantity
            ' columns, so it carries no quantity into the summary step.
            For i = 0 To UBound(g_BOM_TreeSum, 1)
                If G_S_Vir = True And l_BOMJump = False Then
                    If InStr(g_BOM_TreeSum(i, 10), "虚") <> 0 Then
                        g_BOM_TreeSum(i, 0) = "##"
                        g_BOM_TreeSum(i, 3) = 0
                        g_BOM_TreeSum(i, 4) = 0
                        ' A column number of 0 means that column is absent, so it is skipped.
                        If g_BOM_Col_Qty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_Qty) = 0
                        If g_BOM_Col_SumQty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_SumQty) = 0
                    End If
                End If
                If G_S_Sup = True And l_BOMJump = False Then
                    If InStr(g_BOM_TreeSum(i, 10), "压") <> 0 Then
                        g_BOM_TreeSum(i, 0) = "##"
                        g_BOM_TreeSum(i, 3) = 0
                        g_BOM_TreeSum(i, 4) = 0
                        If g_BOM_Col_Qty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_Qty) = 0
                        If g_BOM_Col_SumQty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_SumQty) = 0
                    End If
                End If
                If G_S_Hid = True And l_BOMJump = False Then
                    If InStr(g_BOM_TreeSum(i, 10), "隐") <> 0 Then
                        g_BOM_TreeSum(i, 0) = "##"
                        g_BOM_TreeSum(i, 3) = 0
                        g_BOM_TreeSum(i, 4) = 0
                        If g_BOM_Col_Qty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_Qty) = 0
                        If g_BOM_Col_SumQty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_SumQty) = 0
                    End If
                End If
                If G_S_Exc = True And l_BOMJump = False Then
                    If InStr(g_BOM_TreeSum(i, 10), "排") <> 0 Then
                        g_BOM_TreeSum(i, 0) = "##"
                        g_BOM_TreeSum(i, 3) = 0
                        g_BOM_TreeSum(i, 4) = 0
                        If g_BOM_Col_Qty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_Qty) = 0
                        If g_BOM_Col_SumQty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_SumQty) = 0
                    End If
                End If
                If G_S_Env = True And l_BOMJump = False Then
                    If InStr(g_BOM_TreeSum(i, 10), "封") <> 0 Then
                        g_BOM_TreeSum(i, 0) = "##"
                        g_BOM_TreeSum(i, 3) = 0
                        g_BOM_TreeSum(i, 4) = 0
                        If g_BOM_Col_Qty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_Qty) = 0
                        If g_BOM_Col_SumQty <> 0 Then g_BOM_TreeSum(i, g_BOM_SYSCol + g_BOM_Col_SumQty) = 0
                    End If
                End If
            Next i
            '-----------加入汇总设置-----------
            If g_BOM_Type = "Tree" Or g_BOM_Type = "Sum" Then
                GetSumQtyBOM2()
            End If
            ' This shares the summed array until the ReDim Preserve below allocates a new one with
            ' one more column. The exclusion marks therefore never reach g_BOM_TreeSum.
            l_BOMData = g_BOM_TreeSum
            Dim l_LineStr() As String = Nothing
            Dim l_ValueStr(,) As String = Nothing
            If S_SubExclude.Checked = True Then
                If S_SubExcludeStr.Text <> "" Then
                    ' Each "/"-separated entry is split at ":" by the helpers. Row 2 of l_ValueStr
                    ' receives the text compared against column names, and row 0 receives the
                    ' value to match.
                    l_LineStr = Split(S_SubExcludeStr.Text, "/")
                    If l_LineStr IsNot Nothing Then
                        ReDim l_ValueStr(2, UBound(l_LineStr))
                        For i = 0 To UBound(l_LineStr)
                            l_ValueStr(2, i) = GetLeftStr(l_LineStr(i), ":", True)
                            l_ValueStr(0, i) = GetRightStr(l_LineStr(i), ":", True)
                        Next i
                        '-----------取列号-----------
                        For i = 0 To UBound(g_BOM_Col_List, 2)
                            For j = 0 To UBound(l_ValueStr, 2)
                                ' Stores a 1-based column number. For example, a match on
                                ' g_BOM_Col_List(2, 3) gives 4, so the value is read from column
                                ' g_BOM_SYSCol + 4.
                                If l_ValueStr(2, j) = g_BOM_Col_List(2, i) Then l_ValueStr(1, j) = i + 1
                            Next j
                        Next i
                    End If
                End If
            End If
            ' The new last column holds the "#" removal mark for each row.
            l_BOMIndex = UBound(g_BOM_TreeSum, 2) + 1
            ReDim Preserve l_BOMData(UBound(l_BOMData, 1), l_BOMIndex)
            '-------------获取隐藏零件列表-------------
            For i = 0 To UBound(l_BOMData, 1)
                ' A row can already carry "#" because an earlier sub-assembly row marked it as a
                ' child. Such a row skips every later test, so it is counted only once.
                l_BOMJump = (l_BOMData(i, l_BOMIndex) = "#")
                For j = 0 To UBound(g_BOM_ValueExclude, 2)
                    If g_BOM_ValueExclude(0, j) <> "" And g_BOM_ValueExclude(1, j) <> "" And l_BOMJump = False Then
                        ' Compares against column g_BOM_SYSCol plus the rule's column number. The
                        ' first matching rule marks the row and ends the rule loop.
                        If g_BOM_ValueExclude(0, j) = l_BOMData(i, g_BOM_SYSCol + g_BOM_ValueExclude(1, j)) Then
                            l_BOMData(i, l_BOMIndex) = "#"
                            l_Exclude += 1
                            l_BOMJump = True
                            Exit For
                        End If
                    End If
                Next j
                ' The same flags are tested again on the summed data, but matching rows are now
                ' marked for removal instead of zeroed.
                If G_S_Vir = True And l_BOMJump = False Then
                    If InStr(l_BOMData(i, 10), "虚") <> 0 Then
                        l_BOMData(i, l_BOMIndex) = "#"
                        l_Exclude += 1
                        l_BOMJump = True
                    End If
                End If
                If G_S_Sup = True And l_BOMJump = False Then
                    If InStr(l_BOMData(i, 10), "压") <> 0 Then
                        l_BOMData(i, l_BOMIndex) = "#"
                        l_Exclude += 1
                        l_BOMJump = True
                    End If
                End If
                If G_S_Hid = True And l_BOMJump = False Then
                    If InStr(l_BOMData(i, 10), "隐") <> 0 Then
                        l_BOMData(i, l_BOMIndex) = "#"
                        l_Exclude += 1
                        l_BOMJump = True
                    End If
                End If
                If G_S_Exc = True And l_BOMJump = False Then
                    If InStr(l_BOMData(i, 10), "排") <> 0 Then
                        l_BOMData(i, l_BOMIndex) = "#"
                        l_Exclude += 1
                        l_BOMJump = True
                    End If
                End If
                If G_S_Env = True And l_BOMJump = False Then
                    If InStr(l_BOMData(i, 10), "封") <> 0 Then
                        l_BOMData(i, l_BOMIndex) = "#"
                        l_Exclude += 1
                        l_BOMJump = True
                    End If
                End If
                If S_SubExclude.Checked = True Then
                    If l_ValueStr IsNot Nothing Then
                        ' Only rows whose column 0 ends in ".SLDASM", in any case, can pull in
                        ' children.
                        If Microsoft.VisualBasic.Right(l_BOMData(i, 0), 7).ToUpper = ".SLDASM" Then
                            For j = 0 To UBound(l_ValueStr, 2)
                                If l_ValueStr(0, j) = l_BOMData(i, g_BOM_SYSCol + l_ValueStr(1, j)) Then
                                    For k As Integer = i + 1 To UBound(l_BOMData, 1)
                                        ' Children are later rows (k > i) whose column 6 equals
                                        ' this row's column 0, ignoring case. The row itself stays
                                        ' unless another rule marked it. Rows already marked are
                                        ' not counted again, which keeps l_Exclude equal to the
                                        ' number of "#" marks.
                                        If l_BOMData(k, l_BOMIndex) <> "#" And l_BOMData(k, 6).ToUpper = l_BOMData(i, 0).ToUpper Then
                                            l_BOMData(k, l_BOMIndex) = "#"
                                            l_Exclude += 1
                                        End If
                                    Next k
                                End If
                            Next j
                        End If
                    End If
                End If
            Next i
            ' The size follows from that count. For example, with 10 rows (upper bound 9) and 3
            ' marked, the upper bound is 6, giving 7 rows. The column bound comes from
            ' g_BOM_TreeSum, so the marker column is dropped.
            ReDim g_BOM_TreeExclude(UBound(g_BOM_TreeSum, 1) - l_Exclude, UBound(g_BOM_TreeSum, 2))
            For i = 0 To UBound(g_BOM_TreeSum, 1)
                If l_BOMData(i, l_BOMIndex) <> "#" Then
                    For j = 0 To UBound(g_BOM_TreeExclude, 2)
                        g_BOM_TreeExclude(l_Count, j) = l_BOMData(i, j)
                    Next j
                    ' Writes a 1-based sequence into the number column, so numbers have no gaps
                    ' after removal.
                    If g_BOM_Col_No <> 0 Then g_BOM_TreeExclude(l_Count, g_BOM_SYSCol + g_BOM_Col_No) = l_Count + 1
                    l_Count += 1
                End If
            Next i
            '-------------重新定位BOM层次Level和序列号-------------
            g_BOM_TreeExclude = SetBOMLevelType(g_BOM_TreeExclude, g_BOM_Col_Level, False)
        Catch ex As Exception
            ' Leaves the BOM flagged as failed, so later calls exit at the guard. The message
            ' points the user to the filter and summary column numbers in the template.
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "请仔细检查模板设置中的过滤汇总条件列号是否正确。")
        End Try
    End Sub

End Class
