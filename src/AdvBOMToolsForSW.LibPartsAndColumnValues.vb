' Merges library parts into the assembly BOM held in g_BOM_Tree, then fills the configured output
' columns and resolves bracketed column references in user column templates. AddLibPartsBom must
' run before GetSpecsColBOM, because it appends three trailing columns (path, parent path, list
' marker) that GetParentCode reads by their distance from the last column. GetSpecsColBOM then
' drops the last two of them. g_BOM_OK is the shared success flag: each step exits at once when it
' is False and clears it on failure. GetQuoteValue and GetSolveValue take the names in row 1 and
' the templates in row 2 of a column list, and write the result into array column SYSCol + jValue
' + 1.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.Logging
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.swconst
Imports SwDocumentMgr = SolidWorks.Interop.swdocumentmgr
Imports SldWorks = SolidWorks.Interop.sldworks
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System
Imports System.Security
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Drawing.Printing
Imports System.Threading.Thread
Imports System.Data.OleDb
Imports System.Linq
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "定义成员变量"
    '*******定义成员变量*************

#End Region


    ''' <summary>
    ''' Builds a wider copy of g_BOM_Tree that gives every row a full path. It appends the g_BOM_Lib
    ''' rows, folds duplicate library rows into earlier rows with the same path, and sorts the
    ''' result back into g_BOM_Tree.
    ''' </summary>
    Private Sub AddLibPartsBom()
        If g_BOM_OK = False Then Exit Sub
        If g_BOM_Lib Is Nothing Then Exit Sub

        Try
            '用位置信息，先把“路径”、“父级定位”属性加上，再添加零件
            Dim ColPath As String = UBound(g_BOM_Tree, 2) + 1
            Dim ColParent As String = UBound(g_BOM_Tree, 2) + 2
            Dim ColListY As String = UBound(g_BOM_Tree, 2) + 3

            ' There is one row for each tree row plus one for each library row.
            Dim BOM_Tree_Temp(UBound(g_BOM_Tree) + UBound(g_BOM_Lib) + 1, ColListY) As String

            For i = 0 To UBound(g_BOM_Tree)
                For j = 0 To UBound(g_BOM_Tree, 2)
                    BOM_Tree_Temp(i, j) = g_BOM_Tree(i, j)
                Next
                ' Row 0 is the root: its path is its own column 1, and "#" marks it as having no
                ' parent.
                If i = 0 Then
                    BOM_Tree_Temp(0, ColPath) = BOM_Tree_Temp(0, 1)
                    BOM_Tree_Temp(0, ColParent) = "#"
                Else
                    ' Searches backwards for the nearest earlier row whose column 0 equals this
                    ' row's column 6, and inherits that row's path as its parent path.
                    For j = i - 1 To 0 Step -1
                        If BOM_Tree_Temp(i, 6) = BOM_Tree_Temp(j, 0) Then
                            BOM_Tree_Temp(i, ColParent) = BOM_Tree_Temp(j, ColPath)
                            Exit For
                        End If
                    Next
                    ' With parent path "A\B" and column 1 "C", the path is "A\B\C". If no parent
                    ' was found, the parent is Nothing, which & treats as empty, giving "\C".
                    BOM_Tree_Temp(i, ColPath) = BOM_Tree_Temp(i, ColParent) & "\" & BOM_Tree_Temp(i, 1)
                End If
            Next

            ' Library rows go after the tree rows and are remapped column by column into the tree
            ' layout. Their path and parent come straight from g_BOM_Lib, not from the search
            ' above.
            Dim k As Integer = UBound(g_BOM_Tree) + 1
            For i = 0 To UBound(g_BOM_Lib)
                BOM_Tree_Temp(k + i, 0) = g_BOM_Lib(i, 1)
                BOM_Tree_Temp(k + i, 1) = g_BOM_Lib(i, 2)
                BOM_Tree_Temp(k + i, 2) = g_BOM_Lib(i, 3)
                BOM_Tree_Temp(k + i, 3) = g_BOM_Lib(i, 6)
                BOM_Tree_Temp(k + i, 4) = g_BOM_Lib(i, 7)
                BOM_Tree_Temp(k + i, 5) = g_BOM_Lib(i, 11)
                BOM_Tree_Temp(k + i, 6) = g_BOM_Lib(i, 8)
                BOM_Tree_Temp(k + i, 7) = g_BOM_Lib(i, 10)
                BOM_Tree_Temp(k + i, 8) = g_BOM_Lib(i, 9)
                BOM_Tree_Temp(k + i, 9) = g_BOM_Lib(i, 13)
                BOM_Tree_Temp(k + i, 10) = g_BOM_Lib(i, 5)
                BOM_Tree_Temp(k + i, ColPath) = g_BOM_Lib(i, 0)
                BOM_Tree_Temp(k + i, ColParent) = g_BOM_Lib(i, 8)
                BOM_Tree_Temp(k + i, ColListY) = g_BOM_Lib(i, 15)
                ' Any tree columns from 11 upward are taken from the library row 10 columns
                ' further right, so column 11 reads library column 21.
                For k_col = 11 To UBound(g_BOM_Tree, 2)
                    BOM_Tree_Temp(k + i, k_col) = g_BOM_Lib(i, k_col + 10)
                Next
            Next


            '清除重复的零件行
            k = 0
            ' Tree rows never set the list column, so only library rows with a real list value can
            ' be merged away. The earlier row with the same path keeps its place and gains their
            ' quantity.
            If UBound(BOM_Tree_Temp) > 0 Then
                For i = 0 To UBound(BOM_Tree_Temp)
                    For j = i + 1 To UBound(BOM_Tree_Temp)
                        If BOM_Tree_Temp(j, ColListY) <> "" And BOM_Tree_Temp(j, ColListY) <> "#" And BOM_Tree_Temp(j, ColPath) = BOM_Tree_Temp(i, ColPath) Then
                            ' The quantity is in column 3: an earlier "2" plus a duplicate "3"
                            ' gives 5. The duplicate is then marked "#" so it is neither matched
                            ' again nor copied.
                            BOM_Tree_Temp(i, 3) = Val(BOM_Tree_Temp(i, 3)) + Val(BOM_Tree_Temp(j, 3))
                            BOM_Tree_Temp(j, ColListY) = "#"
                            k += 1
                        End If
                    Next
                Next
            End If

            ' The new size leaves out the k rows marked "#". It keeps all the columns of
            ' BOM_Tree_Temp, including the three helper columns.
            ReDim g_BOM_Tree(UBound(BOM_Tree_Temp) - k, UBound(BOM_Tree_Temp, 2))
            k = 0
            For i = 0 To UBound(BOM_Tree_Temp)
                If BOM_Tree_Temp(i, ColListY) <> "#" Then
                    For j = 0 To UBound(g_BOM_Tree, 2)
                        g_BOM_Tree(k, j) = BOM_Tree_Temp(i, j)
                    Next
                    k += 1
                End If
            Next

            ' Rows are ordered by full path first and then by column 0.
            Dim sortCols() As Integer = {ColPath, 0}
            g_BOM_Tree = Sort2DAdv(g_BOM_Tree, sortCols, True, False)

            g_BOM_OK = True
        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "错误位置：AddLibPartsBom")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the derived values (level, row number, quantity, weight, configuration, path, file
    ''' name, parent code) into the configured output columns, then trims two helper columns. When
    ''' no library array is loaded, it does nothing.
    ''' </summary>
    Private Sub GetSpecsColBOM()
        If g_BOM_OK = False Then Exit Sub
        If g_BOM_Lib Is Nothing Then Exit Sub

        Try
            For i = 0 To UBound(g_BOM_Tree)

                ' A column setting of 0 means that output column is not used. Here column 5 and
                ' its numeric value plus one are passed to FormatStr.
                If g_BOM_Col_Level <> 0 Then
                    g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_Level) = PublicVariables.FormatStr(g_BOM_Tree(i, 5), CInt(Val(g_BOM_Tree(i, 5)) + 1), ".")
                End If

                If g_BOM_Col_No <> 0 Then
                    ' Row numbers start at 1 and follow the order left by the sort.
                    g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_No) = i + 1
                End If

                g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_Qty) = g_BOM_Tree(i, 3)


                ' Needs both columns configured. Val turns non-numeric text into 0; column 3 "3"
                ' and weight "1.5" give 4.5.
                If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                    g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_GrossWeight) = Val(g_BOM_Tree(i, 3)) * Val(g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_Weight))
                End If

                If g_BOM_Col_Config <> 0 Then
                    g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_Config) = g_BOM_Tree(i, 2)
                End If

                If g_BOM_Col_Path <> 0 Then
                    g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_Path) = g_BOM_Tree(i, 1)
                End If

                If g_BOM_Col_FileName <> 0 Then
                    g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_FileName) = g_BOM_Tree(i, 2)
                End If


                ' Row 0 is the root and has no parent code. The code found is also stored in
                ' column 7.
                If i > 0 Then
                    g_BOM_Tree(i, 7) = GetParentCode(i)
                    If g_BOM_Col_ParentCode <> 0 Then
                        g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_ParentCode) = g_BOM_Tree(i, 7)
                    End If

                End If

            Next
            ' Removes the parent-path and list-marker columns and keeps the path column. This
            ' needs GetParentCode to have finished for every row first, since it locates those
            ' columns from the end.
            ReDim Preserve g_BOM_Tree(UBound(g_BOM_Tree), UBound(g_BOM_Tree, 2) - 2)
            g_BOM_OK = True
        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "错误位置：GetSpecsColBOM")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the code column of the earliest row before the given line whose path equals that
    ''' line's parent path and whose column 2 equals the line's column 8. It looks only at earlier
    ''' rows, and returns "" when nothing matches.
    ''' </summary>
    Private Function GetParentCode(line As Integer) As String
        GetParentCode = ""
        Try
            Dim ColPath As String = UBound(g_BOM_Tree, 2) - 2
            Dim ColParent As String = UBound(g_BOM_Tree, 2) - 1
            For i = 0 To line - 1
                If g_BOM_Tree(i, ColPath) = g_BOM_Tree(line, ColParent) And g_BOM_Tree(i, 2) = g_BOM_Tree(line, 8) Then
                    GetParentCode = g_BOM_Tree(i, g_BOM_SYSCol + g_BOM_Col_Code)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：GetParentCode")
        End Try

    End Function

    ''' <summary>
    ''' Returns each bracketed name in ColStr, in order. It returns an empty array when there is no
    ''' "[", and Nothing after showing the error.
    ''' </summary>
    Private Function GetColName(ColStr As String) As String()
        GetColName = Nothing
        Try
            Dim tColStr As String = ColStr
            Dim ColName() As String

            ' The array size is the number of "[" characters, so an unpaired "[" still takes a
            ' slot.
            ReDim ColName(Regex.Matches(ColStr, "\[").Count - 1)

            For i = 0 To UBound(ColName)
                ColName(i) = GetStrIn2Sign(tColStr, "[", "]")
                ' Removing the extracted "[name]" lets the next GetStrIn2Sign call reach the
                ' following name.
                tColStr = Replace(tColStr, "[" & ColName(i) & "]", "") '去除已提取的“[ColName]”内容
            Next
            GetColName = ColName
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads one column of the MainMateriel row with the given ID from the library database. It
    ''' returns "" when no row matches or the query fails.
    ''' </summary>
    Private Function GetColValueFromID(ID As String, ColName As String) As String
        GetColValueFromID = ""
        Try
            ' Single quotes in ID are doubled so the value stays inside the SQL string literal.
            ' ColName is inserted into the statement as given.
            Dim s_sql As String = "Select " & ColName & " From MainMateriel Where ID = '" & Replace(ID, "'", "''") & "'"
            Dim dt As System.Data.DataTable = PublicVariables.QuerySQLite(s_sql, PublicVariables.G_SKsLibrary, PublicVariables.G_Password_Lib)
            ' Only the first matching row and the first selected column are used.
            If Not dt.Rows.Count = 0 Then
                GetColValueFromID = dt.Rows(0).Item(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills output column jValue with the report name, the document name or each row's column 1,
    ''' depending on NameType. Any other NameType leaves the column as it is. The array is changed
    ''' in place and also returned.
    ''' </summary>
    Private Function DocNameStr(inBOM(,) As String, jValue As Integer, NameType As String) As String(,)
        For i = 0 To UBound(inBOM)
            If NameType = "报表名" Then
                inBOM(i, g_BOM_SYSCol + jValue + 1) = txtSave.Text
            ElseIf NameType = "文档名" Then
                ' The document name comes from the first row of the file grid, using whatever
                ' GetRightStr2 returns after "\".
                inBOM(i, g_BOM_SYSCol + jValue + 1) = GetRightStr2(Me.DataGridViewFiles.Rows(0).Cells(0).Value, "\", True)
            ElseIf NameType = "文件名" Then
                If inBOM(i, 1) <> "" Then inBOM(i, g_BOM_SYSCol + jValue + 1) = inBOM(i, 1)
            End If
        Next
        DocNameStr = inBOM
    End Function

    ''' <summary>
    ''' Starting at row 1, fills strDefault into rows whose column 5 does not contain the root row's
    ''' column 5. The value is cleared again when column 5 contains g_AsmPath. The root row and rows
    ''' under the root keep their value.
    ''' </summary>
    Private Function BorrowStr(inBOM(,) As String, jValue As Integer, strDefault As String) As String(,)
        For i = 1 To UBound(inBOM)
            If InStr(inBOM(i, 5), inBOM(0, 5)) = 0 Then
                inBOM(i, g_BOM_SYSCol + jValue + 1) = strDefault
                If g_AsmPath <> "" Then
                    If InStr(inBOM(i, 5), g_AsmPath) <> 0 Then
                        inBOM(i, g_BOM_SYSCol + jValue + 1) = ""
                    End If
                End If
            End If
        Next
        BorrowStr = inBOM
    End Function

    ''' <summary>
    ''' Puts the same text into output column jValue on every row, including row 0.
    ''' </summary>
    Private Function DefaultStr(inBOM(,) As String, jValue As Integer, strDefault As String) As String(,)
        For i = 0 To UBound(inBOM)
            inBOM(i, g_BOM_SYSCol + jValue + 1) = strDefault
        Next
        DefaultStr = inBOM
    End Function

    ''' <summary>
    ''' Expands the template in row 2 of the column list for column jValue. Each [name] is replaced
    ''' by that row's value from the column whose row-1 name matches. ColAlter moves both the target
    ''' and the source columns. When no list is passed, g_BOM_Col_List is used.
    ''' </summary>
    Private Function GetQuoteValue(inBOM(,) As String, jValue As Integer, SYSCol As Integer, Optional ByVal sign As Boolean = False, Optional ByVal ColAlter As Integer = 0, Optional ByVal t_BOM_Col_List(,) As String = Nothing) As String(,)
        GetQuoteValue = Nothing
        Try
            If t_BOM_Col_List Is Nothing Then t_BOM_Col_List = g_BOM_Col_List
            Dim strParameter As String = t_BOM_Col_List(2, jValue)
            ' Row 0 holds the bracketed name as written, row 1 the index of the matching column.
            Dim QuoteAddress(,) As String = New String(1, 0) {}
            Dim j As Integer = 0 '对引用[XX]计数
            Dim i_Continue As Boolean, j_q As Integer  '跳出While循环标志符

            ' For each distinct name, finds the list column whose name, or the part before "-",
            ' equals it. When several columns match, the last one wins.
            While InStr(strParameter, "[") > 0
                QuoteAddress(0, UBound(QuoteAddress, 2)) = GetStrIn2Sign(strParameter, "[", "]")
                For j_q = 0 To UBound(t_BOM_Col_List, 2)
                    Err = "j_q=" & j_q
                    ' A blank name anywhere in row 1 ends the function with Nothing, so every
                    ' column must have a name.
                    If t_BOM_Col_List(1, j_q) = "" Then Exit Function

                    If InStr(t_BOM_Col_List(1, j_q), "-") <> 0 Then
                        If GetLeftStr(t_BOM_Col_List(1, j_q), "-", True) = QuoteAddress(0, UBound(QuoteAddress, 2)) Then QuoteAddress(1, UBound(QuoteAddress, 2)) = j_q
                    Else
                        If t_BOM_Col_List(1, j_q) = QuoteAddress(0, UBound(QuoteAddress, 2)) Then QuoteAddress(1, UBound(QuoteAddress, 2)) = j_q
                    End If
                Next
                strParameter = Replace(strParameter, "[" & QuoteAddress(0, UBound(QuoteAddress, 2)) & "]", "")
                ReDim Preserve QuoteAddress(1, UBound(QuoteAddress, 2) + 1)
            End While
            ' The loop always grows the array one slot past the last name, and this removes that
            ' slot. With no references, nothing remains to substitute.
            ReDim Preserve QuoteAddress(1, UBound(QuoteAddress, 2) - 1)

            strParameter = t_BOM_Col_List(2, jValue)
            i_Continue = True
            For i = 0 To UBound(inBOM)
                inBOM(i, SYSCol + jValue + 1 + ColAlter) = strParameter
                j = 0
                i_Continue = True
                ' Substitution repeats because a substituted value may itself contain [name]
                ' references. With "[L]x[W]" where L is "100" and W is "50", the cell becomes
                ' "100x50". The counter caps the passes so that a reference that never resolves
                ' cannot loop forever.
                While i_Continue And InStr(inBOM(i, SYSCol + jValue + 1 + ColAlter), "[") > 0
                    If j > 20 Then
                        If InStr(inBOM(i, SYSCol + jValue + 1 + ColAlter), "[") = 0 Then MsgBox("处理[引用]选项时，发现有超出预期的[]符号，请检查模板设置及模型属性。" & vbCrLf & "file=" & inBOM(i, 1) & vbCrLf & "属性=" & inBOM(i, SYSCol + jValue + 1 + ColAlter))
                        i_Continue = False
                    End If
                    For k = 0 To UBound(QuoteAddress, 2)
                        ' When sign is True, substituted values are wrapped in 《》 rather than
                        ' inserted bare, so brackets inside a value are not expanded again.
                        If sign = False Then
                            inBOM(i, SYSCol + jValue + 1 + ColAlter) = Replace(inBOM(i, SYSCol + jValue + 1 + ColAlter), "[" & QuoteAddress(0, k) & "]", inBOM(i, SYSCol + QuoteAddress(1, k) + 1 + ColAlter))
                        Else
                            inBOM(i, SYSCol + jValue + 1 + ColAlter) = Replace(inBOM(i, SYSCol + jValue + 1 + ColAlter), "[" & QuoteAddress(0, k) & "]", "《" & inBOM(i, SYSCol + QuoteAddress(1, k) + 1 + ColAlter) & "》")
                        End If
                    Next
                    j += 1
                End While

                j = 0
                i_Continue = True
                ' Turns the 《》 markers back into brackets, so a value "[x]" ends up as literal
                ' "[x]" in the output.
                While i_Continue And InStr(inBOM(i, SYSCol + jValue + 1 + ColAlter), "《") > 0
                    If j > 20 Then
                        If InStr(inBOM(i, SYSCol + jValue + 1 + ColAlter), "[") = 0 Then MsgBox("处理[引用]选项时，发现有超出预期的[]符号，请检查模板设置及模型属性。" & vbCrLf & "file=" & inBOM(i, 1) & vbCrLf & "属性=" & inBOM(i, SYSCol + jValue + 1 + ColAlter))
                        i_Continue = False
                    End If
                    inBOM(i, SYSCol + jValue + 1 + ColAlter) = Replace(inBOM(i, SYSCol + jValue + 1 + ColAlter), "《", "[")
                    inBOM(i, SYSCol + jValue + 1 + ColAlter) = Replace(inBOM(i, SYSCol + jValue + 1 + ColAlter), "》", "]")
                    j += 1
                End While
            Next
            GetQuoteValue = inBOM
        Catch ex As Exception
            GetQuoteValue = Nothing
            ' The error is rethrown with the column index, so the caller decides how to report it.
            Throw New Exception(ex.Message & vbCrLf & "错误位置：" & "GetQuoteValue-" & jValue & "-" & Err)
        End Try

    End Function


    ''' <summary>
    ''' Works like GetQuoteValue but starts at row i_start and then evaluates one binary operation.
    ''' With sign True, a template such as "[A]&lt;*&gt;[B]" becomes "《0.5》&lt;*&gt;《100mg》", and
    ''' the two values and the operator between &lt; and &gt; are taken out.
    ''' </summary>
    Private Function GetSolveValue(BOM_Col_List(,) As String, inBOM(,) As String, jValue As Integer, i_start As Integer, SYSCol As Integer, Optional ByVal sign As Boolean = False) As String(,)
        Try
            Dim strParameter As String = BOM_Col_List(2, jValue)
            Dim QuoteAddress(,) As String = New String(1, 0) {}
            Dim j As Integer = 0 '对引用[XX]计数

            While InStr(strParameter, "[") > 0
                QuoteAddress(0, UBound(QuoteAddress, 2)) = GetStrIn2Sign(strParameter, "[", "]")
                For j_q = 0 To UBound(BOM_Col_List, 2)
                    If InStr(BOM_Col_List(1, j_q), "-") <> 0 Then
                        If GetLeftStr(BOM_Col_List(1, j_q), "-", True) = QuoteAddress(0, UBound(QuoteAddress, 2)) Then QuoteAddress(1, UBound(QuoteAddress, 2)) = j_q
                    Else
                        If BOM_Col_List(1, j_q) = QuoteAddress(0, UBound(QuoteAddress, 2)) Then QuoteAddress(1, UBound(QuoteAddress, 2)) = j_q
                    End If
                Next
                strParameter = Replace(strParameter, "[" & QuoteAddress(0, UBound(QuoteAddress, 2)) & "]", "")
                ReDim Preserve QuoteAddress(1, UBound(QuoteAddress, 2) + 1)
            End While
            ReDim Preserve QuoteAddress(1, UBound(QuoteAddress, 2) - 1)

            strParameter = BOM_Col_List(2, jValue)
            For i = i_start To UBound(inBOM)
                inBOM(i, SYSCol + jValue + 1) = strParameter
                j = 0
                While InStr(inBOM(i, SYSCol + jValue + 1), "[") > 0
                    ' After more than 100 passes it shows a warning. Exit For then stops the whole
                    ' row loop, so later rows keep whatever they held before.
                    If j > 100 Then
                        MsgBox("发现无限循环！可能您的模板设置有误，请检查规则。")
                        Exit For
                    End If
                    For k = 0 To UBound(QuoteAddress, 2)
                        If sign = False Then
                            inBOM(i, SYSCol + jValue + 1) = Replace(inBOM(i, SYSCol + jValue + 1), "[" & QuoteAddress(0, k) & "]", inBOM(i, SYSCol + QuoteAddress(1, k) + 1))
                        Else
                            inBOM(i, SYSCol + jValue + 1) = Replace(inBOM(i, SYSCol + jValue + 1), "[" & QuoteAddress(0, k) & "]", "《" & inBOM(i, SYSCol + QuoteAddress(1, k) + 1) & "》")
                        End If
                    Next
                    j += 1
                End While

                j = 0
                Dim SingleValue(1) As String
                Dim SingleMath(0) As String
                Dim SingleStr As String
                ' Only substitution with sign True produces 《》 markers, so without them no
                ' arithmetic is done.
                While InStr(inBOM(i, SYSCol + jValue + 1), "《") > 0
                    If j > 100 Then
                        MsgBox("发现无限循环！可能您的模板设置有误，请检查规则。")
                        Exit For
                    End If
                    SingleStr = inBOM(i, SYSCol + jValue + 1)
                    SingleValue(0) = GetStrIn2Sign(SingleStr, "《", "》")
                    SingleStr = Replace(SingleStr, "《" & SingleValue(0) & "》", "")
                    'SingleStr=0.5<>100mg
                    SingleMath(0) = GetStrIn2Sign(SingleStr, "<", ">")
                    SingleValue(1) = GetStrIn2Sign(SingleStr, "《", "》")

                    ' Only multiplication is evaluated: operands 0.5 and 100mg give Val("0.5") *
                    ' Val("100mg") = 0.5 * 100 = 50, since Val reads the leading number. Anything
                    ' else leaves the cell as it is.
                    Select Case SingleMath(0)
                        Case "*"
                            inBOM(i, SYSCol + jValue + 1) = Val(SingleValue(0)) * Val(SingleValue(1))
                        Case Else
                            ' For any operator other than "*", the 《》 marked text stays in the
                            ' cell unchanged.
                            Exit While
                    End Select

                    j += 1
                End While
            Next
            GetSolveValue = inBOM
        Catch ex As Exception
            GetSolveValue = Nothing
            MsgBox(ex.Message & vbCrLf & "错误位置：GetSolveValue")
        End Try

    End Function


End Class
