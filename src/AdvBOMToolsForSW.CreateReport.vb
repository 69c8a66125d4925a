Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '开始执行
    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
            Exit Sub
        End If
        '与ComboBoxTask_SelectedIndexChanged相同的授权规则
        Dim task As String = ComboBoxTask.Text
        ' Refuses the task when G_Trial is -1. It also refuses when the copy is registered, the
        ' task is not report output, and the edition flags don't cover it: flags 1 and 2 are both
        ' required, and flag 3 is required as well unless the task is file packing. For example, a
        ' registration with flags 1 and 2 set and flag 3 clear allows 打包文件 but not 批量改名.
        If G_Trial = -1 Or (G_RegOK And task <> "输出报表" And Not (G_RegEdition(1) And G_RegEdition(2) And (G_RegEdition(3) Or task = "打包文件"))) Then
            G_SksInfo = "当前版本不支持【" + task + "】功能！"
            Dim MelvoVia As New MelvoViaSoft()
            MelvoVia.ShowDialog()
            Exit Sub
        End If
        ' Every task works from the file grid, so an empty grid ends the run before any shared
        ' state is reset.
        If DataGridViewFiles.Rows.Count = 0 Then
            MsgBox("请指定SOLIDWORKS文件。")
            Exit Sub
        End If

        ' Stores the browse box text under its control name in the SK_Settings group before any
        ' task runs.
        SetOption("SK_Settings", txtBorwse.Name, txtBorwse.Text)
        ' Takes one timestamp per run, so every task and the [日期] header value come from the same
        ' moment.
        g_Now = Now : g_NowStr = GetDateStr(g_Now, "-")
        ' Resets the per-run shared state. g_ErrPath restarts as a 2×1 array whose last column is
        ' the empty slot that WriteFileListProp fills before growing it.
        g_BOM_OK = True
        ReDim g_ErrPath(1, 0)
        g_drwPrp = False
        g_ListOnly = False
        ' Maps the displayed BOM type to the internal code that GetBomOut and CreateReport branch
        ' on. Any other text, such as 图纸明细 or the data import choices, leaves the code empty, and
        ' GetBomOut then takes the tree-order path.
        Select Case ComboBoxBOMType2.Text
            Case "结构BOM" : g_BOM_Type = "Tree"
            Case "汇总BOM" : g_BOM_Type = "Sum"
            Case "到中间表", "到Excel" : g_BOM_Type = "ERP"
            Case "列表导入" : g_BOM_Type = "Input"
            Case Else : g_BOM_Type = ""
        End Select

        ' Runs only the selected task. A task text not listed here does nothing.
        Select Case task
            Case "输出报表" : CreateReport()
            Case "打包文件" : PackFiles()
            Case "数据导入" : DataImport()
            Case "批量操作" : BatchOperate()
            Case "批量改名" : BatchRename()
            Case "ERP接口" : ERPInterface()
        End Select
        ' The form closes whenever G_S_Clo is set, even if the task stopped early with a message.
        If G_S_Clo Then Me.Close()
    End Sub

    '输出报表
    Private Sub CreateReport()
        Try
            ' The template column options and the SQL load flag come from the settings page, and
            ' every later step depends on them.
            If g_BOM_Col_Option Is Nothing Or g_BOM_SQL_OK = False Then
                MsgBox("在使用本工具之前，请先在【设置】中导入BOM模板选项信息。")
                Exit Sub
            End If
            g_BomOut = Nothing
            ' Drawing-list mode bypasses the BOM tree. With g_BOM_SYSCol at -1, template column k
            ' lands at output index -1 + k + 1 = k, so the output has no system columns in front.
            If ComboBoxBOMType2.Text = "图纸明细" Then
                g_BOM_SYSCol = -1
                GetDrwListProp(0)
                If g_BOM_OK Then g_BomOut = GetNewColValueBOM(g_BOM_Sum)
            Else
                ' The stages pass their results to each other through shared fields, in this
                ' order: source BOM, tree cut list, optional library parts and spec columns,
                ' summed quantities, and finally GetBomOut.
                GetSourceBOM()
                GetTreeCutListBOM()
                ' In a single-line If the colon keeps both calls under the condition, so spec
                ' columns are fetched only together with library parts.
                If S_LibPartsPlus.Checked Then AddLibPartsBom() : GetSpecsColBOM()
                GetSumQtyBOM()
                GetBomOut()
            End If
            ' A failed or empty stage leaves g_BomOut as Nothing, and nothing is written.
            If g_BomOut Is Nothing Then Exit Sub

            '表头信息：变量名为首个文件的属性，或[日期][文件名][配置]
            Dim path0 As String = DataGridViewFiles.Rows(0).Cells(0).Value & ""
            Dim cfg0 As String = DataGridViewFiles.Rows(0).Cells(1).Value & ""
            If g_BOM_Title IsNot Nothing Then
                ' In each g_BOM_Title row, column 0 holds the variable name and column 2 receives
                ' its value. Three bracketed names give fixed values, and any other name is read
                ' as a property of the first file.
                For t As Integer = 0 To UBound(g_BOM_Title, 1)
                    Select Case g_BOM_Title(t, 0)
                        Case "[日期]" : g_BOM_Title(t, 2) = GetDateStr(g_Now, "/")
                        Case "[文件名]" : g_BOM_Title(t, 2) = g_FileName
                        Case "[配置]" : g_BOM_Title(t, 2) = cfg0
                        Case Else : g_BOM_Title(t, 2) = GetFileProp(path0, g_BOM_Title(t, 0), cfg0)
                    End Select
                Next
            End If

            ' The output goes to exactly one target, in this priority: the preview grid, the ERP
            ' output (to the intermediate table when that type is chosen, otherwise to Excel), the
            ' custom SQL table, or the Excel file.
            If g_PreView Then PreViewTable(g_BomOut) Else If g_BOM_Type = "ERP" Then ERPOut(ComboBoxBOMType2.Text = "到中间表") Else If G_S_Sql Then WriteCustomSQL() Else WriteExcel()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：CreateReport")
        End Try
    End Sub

    '写入SQL数据表（S_Sql，不写入Excel文件）：模板表名g_BOM_Col_Option(5)，列为模板列头，即CreateCustomSQLTable所建；
    '与Update_SQL的"CustomSQL"相同，只写MSSQL数据库
    Private Sub WriteCustomSQL()
        ' Does nothing unless SQL saving is enabled.
        If G_S_SaveSQL = False Then Exit Sub
        Try
            ' Builds the column list and placeholders once. @p0 and @p1 are reserved for the
            ' template and database names, so template column k binds to @p(k+2). With three
            ' columns, for example, the statement reads (TMName, DBName, [A], [B], [C]) VALUES
            ' (@p0, @p1, @p2, @p3, @p4).
            Dim names As String = "", pars As String = ""
            For k As Integer = 0 To UBound(g_BOM_Col_List, 2)
                names &= ", [" & g_BOM_Col_List(0, k) & "]" : pars &= ", @p" & (k + 2)
            Next
            For i As Integer = 0 To UBound(g_BomOut, 1)
                ' The parameter values follow the same order: the selected template option fills
                ' TMName and G_ComName fills DBName, ahead of the column values.
                Dim values As New List(Of Object) From {g_BOM_Col_Option(g_ExlOption), G_ComName}
                For k As Integer = 0 To UBound(g_BOM_Col_List, 2)
                    ' Template column k sits at g_BOM_SYSCol + k + 1 in each output row. A Nothing
                    ' cell is sent as an empty string.
                    values.Add(If(g_BomOut(i, g_BOM_SYSCol + k + 1), ""))
                Next
                ' Runs one INSERT per output row. Row values go in as parameters, while the table
                ' and column names are joined into the SQL text.
                ExecuteParamSQL("INSERT INTO " & g_BOM_Col_Option(5) & " (TMName, DBName" & names & ") VALUES (@p0, @p1" & pars & ")", "", values.ToArray)
            Next
            MsgBox("数据写入完成！")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：WriteCustomSQL")
        End Try
    End Sub

    '由内存中的结构树重新生成输出数组（[MULTIBOM]循环中也调用）：过滤 → 结构排序或汇总 → 列规则
    Private Sub GetBomOut()
        ' Cleared first so that any early exit leaves no stale output for callers that test
        ' g_BomOut.
        g_BomOut = Nothing
        If g_BOM_OK = False Or g_BOM_Tree Is Nothing Then Exit Sub
        ' The order matters: the options are reparsed, the delete-combo handler is replayed when
        ' it has a value, and exclusions are built before sorting or summing.
        INIT_BOMInfo() '按当前选项重新解析过滤、汇总条件
        If ComBoxBOMDel.Text <> "" Then ComBoxBOMDel_SelectedIndexChanged(ComBoxBOMDel, EventArgs.Empty)
        GetExcludeBOM()
        Dim bom(,) As String
        If g_BOM_Type = "Sum" Then
            ' In sum mode with S_Pasm checked, the excluded tree is handed over through g_BOM_New
            ' to the summing variant that keeps parents. The summed result is then read from
            ' g_BOM_Sum.
            If S_Pasm.Checked Then g_BOM_New = g_BOM_TreeExclude : GetSumBOMwithPar() Else GetSumBOM()
            bom = g_BOM_Sum
        Else
            GetTreeOrderBOM()
            bom = g_BOM_TreeOrder
        End If
        ' Column rules are applied only when every step kept g_BOM_OK and produced rows.
        If g_BOM_OK And bom IsNot Nothing Then g_BomOut = GetNewColValueBOM(bom)
    End Sub

    '[输入]：主页项目信息表（[PROJECT=…]）中同名列的值
    Private Function AddInputInfo(ByVal bom(,) As String, ByVal i As Integer, ByVal name As String) As String(,)
        ' Headers are compared case-insensitively and only the first row of the project grid is
        ' read. The first matching column wins, and without a match the array comes back
        ' unchanged.
        For Each c As DataGridViewColumn In DataGridViewPrj.Columns
            If c.HeaderText.ToUpper = name.ToUpper Then Return DefaultStr(bom, i, DataGridViewPrj.Rows(0).Cells(c.Index).Value & "")
        Next
        Return bom
    End Function

    '规则列的变量名写作“来源|参数”：来源可含[列号]引用（同[引用]），逐行求出后按参数处理
    Private Function RuleApply(ByVal bom(,) As String, ByVal i As Integer, ByVal SYSCol As Integer, ByVal rule As Func(Of String, String, String)) As String(,)
        ' Works on a copy of the column list, so GetQuoteValue can resolve just the source part
        ' before "|" without changing the shared g_BOM_Col_List.
        Dim t(,) As String = g_BOM_Col_List.Clone
        t(2, i) = GetLeftStr(g_BOM_Col_List(2, i), "|", True)
        bom = GetQuoteValue(bom, i, SYSCol, False, 0, t)
        ' Each resolved cell is passed to the rule together with the text after "|", and the
        ' result overwrites the same cell at SYSCol + i + 1.
        For r As Integer = 0 To UBound(bom, 1)
            bom(r, SYSCol + i + 1) = rule(bom(r, SYSCol + i + 1), GetRightStr(g_BOM_Col_List(2, i), "|", False))
        Next
        Return bom
    End Function

    '位置“n-m”：第n至第m个字符，无m时到末尾
    Private Function PosStr(ByVal str As String, ByVal pos As String) As String
        ' Val reads only the leading number, so "3-5" gives n 3 and m 5 and returns characters 3
        ' to 5. Whenever m is below n, the text from position n to the end is returned.
        Dim n As Integer = Val(pos), m As Integer = Val(GetRightStr(pos, "-", False))
        Return If(m >= n, Mid(str, n, m - n + 1), Mid(str, n))
    End Function

    '[提取] 来源|L3、R3、M1-10、S-（ExtractString）
    Private Function GetExtractStr(ByVal bom(,) As String, ByVal i As Integer, ByVal SYSCol As Integer) As String(,)
        Return RuleApply(bom, i, SYSCol, Function(v, arg) ExtractString(v, arg))
    End Function

    '[截取] 来源|n-m
    Private Function GetStrFromPos(ByVal bom(,) As String, ByVal i As Integer, ByVal SYSCol As Integer) As String(,)
        Return RuleApply(bom, i, SYSCol, Function(v, arg) PosStr(v, arg))
    End Function

    '[替换] 来源|对照表名：按对照表的匹配规则（0完全/1包含/2开头/3末尾/4正则/n-m位置）取对应值，首个匹配有效
    Private Function ReplaceStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        ' The whole check list is read once; inside the rule, rows are filtered by their TBName
        ' against the table name after "|".
        Dim dt As DataTable = Execute_SQL("", "SELECT MatchedRule, MatchedValue, CorrespondingValue, TBName FROM SK_BOM_CheckList")
        Return RuleApply(bom, i, g_BOM_SYSCol, Function(v, tb)
                                                   For Each d As DataRow In dt.Rows
                                                       If d(3) & "" <> tb Then Continue For
                                                       ' The match type is the part of MatchedRule taken by
                                                       ' GetLeftStr at ":". Rows are tried in table order
                                                       ' and the first match returns, while an unmatched
                                                       ' value is kept as is.
                                                       Dim m As String = GetLeftStr(d(0) & "", ":", True), k As String = d(1) & ""
                                                       Select Case m
                                                           Case "", "0" : If v = k Then Return d(2) & ""
                                                           Case "1" : If InStr(v, k) > 0 Then Return d(2) & ""
                                                           Case "2" : If Strings.Left(v, Len(k)) = k Then Return d(2) & ""
                                                           Case "3" : If Strings.Right(v, Len(k)) = k Then Return d(2) & ""
                                                           ' A regex match returns the result of SKRegex built
                                                           ' from the corresponding value, rather than that
                                                           ' value directly.
                                                           Case "4" : If System.Text.RegularExpressions.Regex.IsMatch(v & "", k) Then Return SKRegex(v, k, d(2) & "")
                                                           ' A code containing "-" is treated as a position
                                                           ' range. For example, rule "1-3" with matched value
                                                           ' "ABC" fires for "ABCD-01", because its characters
                                                           ' 1 to 3 are ABC.
                                                           Case Else : If InStr(m, "-") > 0 AndAlso PosStr(v, m) = k Then Return d(2) & ""
                                                       End Select
                                                   Next
                                                   Return v
                                               End Function)
    End Function

    '[消除] 来源|文本1/文本2：删去所列文本
    Private Function DeleteStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        Return RuleApply(bom, i, g_BOM_SYSCol, Function(v, arg)
                                                   ' Each "/"-separated text is removed everywhere, in
                                                   ' list order. For example, "-/ " applied to "A- B"
                                                   ' gives "AB".
                                                   For Each s As String In Split(arg, "/")
                                                       v = Replace(v, s, "")
                                                   Next
                                                   Return v
                                               End Function)
    End Function

    '[消减] 来源|L2 或 R2：去掉左、右n个字符
    Private Function ReduceStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        ' "L2" on "ABCDE" keeps the text from position 3, giving "CDE". Any other argument, such
        ' as "R2", trims from the right, giving "ABC". Math.Max keeps the length at zero or above,
        ' so over-trimming yields an empty string.
        Return RuleApply(bom, i, g_BOM_SYSCol, Function(v, arg) If(Strings.Left(arg, 1) = "L", Mid(v & "", Val(Mid(arg, 2)) + 1), Strings.Left(v, Math.Max(Len(v) - Val(Mid(arg, 2)), 0))))
    End Function

    '[条件] 来源|值1/值2：来源等于所列值的行排除，不输出（在所有列值生成之后）
    Private Function GetConditionStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        ' The excluded values are compared exactly, and case-sensitively, with the resolved cell.
        Dim vals() As String = Split(GetRightStr(g_BOM_Col_List(2, i), "|", False), "/")
        ' The identity rule only resolves the source into this column without changing it.
        bom = RuleApply(bom, i, g_BOM_SYSCol, Function(v, arg) v)
        ' Indices of the rows to keep, in their original order.
        Dim keep() As Integer = Enumerable.Range(0, UBound(bom, 1) + 1).Where(Function(r) Array.IndexOf(vals, bom(r, g_BOM_SYSCol + i + 1)) < 0).ToArray
        ' When every row is excluded, the upper bound of keep is -1 and the result has no rows.
        Dim out(UBound(keep), UBound(bom, 2)) As String
        For n As Integer = 0 To UBound(keep)
            For j As Integer = 0 To UBound(bom, 2)
                out(n, j) = bom(keep(n), j)
            Next
            ' When the template has a No. column, surviving rows are renumbered 1, 2, 3 and so on,
            ' closing the gaps left by excluded rows.
            If g_BOM_Col_No <> 0 Then out(n, g_BOM_SYSCol + g_BOM_Col_No) = n + 1
        Next
        Return out
    End Function

    '把第一个sign1…sign2（含符号）替换为newStr
    Private Function ReplaceStrIn2Sign(ByVal str As String, ByVal newStr As String, ByVal sign1 As String, ByVal sign2 As String) As String
        ' Each sign is looked up independently from the start. For example, "a[x]b" with "[" and
        ' "]" and new text "y" gives "ayb". The text is unchanged if either sign is missing.
        Dim x1 As Integer = InStr(str, sign1), x2 As Integer = InStr(str, sign2)
        If x1 > 0 And x2 > 0 Then Return Strings.Left(str, x1 - 1) & newStr & Mid(str, x2 + Len(sign2))
        Return str
    End Function

    Private Sub WriteExcelRegBF()
        WriteExcelPagesPrj()
    End Sub

    Private Sub WriteExcelRegBF2()
        WriteExcelPages()
    End Sub

    '工程图各图纸：(n,0)名称,(n,1)图纸格式,(n,2..9)纸张,宽,高,比例1,比例2,第一角,模板大小,模板可见
    Private Function GetDrawingFormatProp(ByVal path As String) As String(,)
        Dim nRetval As SwDmDocumentOpenError
        ' Opened through the Document Manager with read-only access allowed, since the sheets are
        ' only read.
        Dim doc As SwDMDocument18 = g_dmDocMgr.GetDocument(path, SwDmDocumentType.swDmDocumentDrawing, True, nRetval)
        Dim names() As String = doc.GetSheetNames
        Dim prop(UBound(names), 9) As String
        Dim fmt As String = "", vals As Object = Nothing
        For n As Integer = 0 To UBound(names)
            doc.GetSheetFormatPath(names(n), fmt)
            ' The first eight entries of the sheet properties fill columns 2 to 9, in the order
            ' listed above.
            doc.GetSheetProperties(names(n), vals)
            prop(n, 0) = names(n) : prop(n, 1) = fmt
            For j As Integer = 0 To 7
                prop(n, j + 2) = vals(j)
            Next
        Next
        doc.CloseDoc()
        Return prop
    End Function
#Region "预览表"
    Private Sub DataGridViewPreView1_CellClickOrEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewPreView1.CellClick, DataGridViewPreView1.CellDoubleClick, DataGridViewPreView1.CellEnter
        ' Entering or clicking a real cell resets g_RowIndex2 to -1, so the next move starts from
        ' the current row. Header clicks carry index -1 and are ignored.
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then g_RowIndex2 = -1
    End Sub

    '标记物料：全部选中/全部清除/全部反选（PreN_1/2/3 对应第N个预览表）
    Private Sub ToolStripMenuItemPre_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemPre1_1.Click, ToolStripMenuItemPre1_2.Click, ToolStripMenuItemPre1_3.Click,
            ToolStripMenuItemPre2_1.Click, ToolStripMenuItemPre2_2.Click, ToolStripMenuItemPre2_3.Click, ToolStripMenuItemPre3_1.Click, ToolStripMenuItemPre3_2.Click, ToolStripMenuItemPre3_3.Click
        Dim name As String = CType(sender, ToolStripMenuItem).Name
        ' The third-to-last character of the item name picks the grid, and the last character
        ' picks the action. For example, ToolStripMenuItemPre2_3 gives Val("2_3") = 2, which is
        ' the second grid, and action 3, which inverts.
        Dim grid As DataGridView = {DataGridViewPreView1, DataGridViewPreView2, DataGridViewPreView3}(Val(Strings.Right(name, 3)) - 1)
        ' Commits a pending checkbox edit first, so it is not lost or overwritten.
        grid.EndEdit()
        For Each r As DataGridViewRow In grid.Rows
            Select Case Strings.Right(name, 1)
                Case "1" : r.Cells(0).Value = True
                Case "2" : r.Cells(0).Value = False
                ' An unset cell converts to False, so inverting it checks it.
                Case "3" : r.Cells(0).Value = Not CBool(r.Cells(0).Value)
            End Select
        Next
    End Sub

    Private Sub 上移一行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 上移一行ToolStripMenuItem.Click, 下移一行ToolStripMenuItem.Click
        If DataGridViewPreView1.Rows.Count <= 0 Then Exit Sub
        Dim i As Integer = DataGridViewPreView1.CurrentRow.Index
        ' During repeated moves, the row being moved is followed through g_RowIndex2 rather than
        ' the current row, unless g_RowIndex2 is -1 or equals g_RowIndex1.
        If g_RowIndex2 <> -1 And g_RowIndex2 <> g_RowIndex1 Then i = g_RowIndex2
        g_RowIndex2 = i
        ' Both menu items share this handler; the sender decides whether the row moves up or down.
        RowUpDown(DataGridViewPreView1, i, If(sender Is 上移一行ToolStripMenuItem, "U", "D"))
    End Sub

    Private Sub 插入空行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 插入空行ToolStripMenuItem.Click
        If DataGridViewPreView1.Rows.Count = 0 Then Exit Sub
        ' Inserts an empty row above the row of the current cell.
        DataGridViewPreView1.Rows.Insert(DataGridViewPreView1.CurrentCell.RowIndex)
    End Sub

    Private Sub 删除选中行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除选中行ToolStripMenuItem.Click
        If DataGridViewPreView1.CurrentRow Is Nothing Then Exit Sub
        DataGridViewPreView1.Rows.Remove(DataGridViewPreView1.CurrentRow)
    End Sub

    Private Sub 复制并插入行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 复制并插入行ToolStripMenuItem.Click
        If DataGridViewPreView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer = DataGridViewPreView1.CurrentRow.Index
        ' Adds one blank row below, then copies every cell value into it.
        DataGridViewPreView1.Rows.Insert(i + 1, 1)
        For x As Integer = 0 To DataGridViewPreView1.Columns.Count - 1
            DataGridViewPreView1.Rows(i + 1).Cells(x).Value = DataGridViewPreView1.Rows(i).Cells(x).Value
        Next
    End Sub

    '保存位置：所选文件夹 + 报表文件名
    Private Sub brwPreSavePath_Click(sender As Object, e As EventArgs) Handles brwPreSavePath.Click
        Dim folder As String = BrowseFolder()
        ' The report file name taken from txtSave is appended to the chosen folder.
        If folder <> "" Then PreDataSavePath.Text = folder & GetRightStr2(txtSave.Text, "\", True)
    End Sub

    '保存到文件（ERP接口模板另有保存到中间表）：勾选的行（含修改）按模板写入；No.列为原数据行号，隐藏的末列为文件路径
    Private Sub btnPreSaveDoc_Click(sender As Object, e As EventArgs) Handles btnPreSaveDoc.Click, btnPreSaveDB.Click
        Try
            DataGridViewPreView1.EndEdit()
            ' Only checked rows are saved, in grid order.
            Dim rows As List(Of DataGridViewRow) = DataGridViewPreView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) CBool(r.Cells(0).Value)).ToList
            If rows.Count = 0 Or g_BomOut Is Nothing Then Exit Sub
            ' src holds the full output so it can be put back after writing. The hidden last grid
            ' column carries the file path.
            Dim src(,) As String = g_BomOut, last As Integer = DataGridViewPreView1.Columns.Count - 1
            Dim out(rows.Count - 1, UBound(src, 2)) As String
            For n As Integer = 0 To rows.Count - 1
                ' A row with an empty No., such as an inserted blank row, takes no source data,
                ' only the grid values below.
                If rows(n).Cells(1).Value & "" <> "" Then
                    For j As Integer = 0 To UBound(src, 2)
                        out(n, j) = src(Val(rows(n).Cells(1).Value), j)
                    Next
                End If
                out(n, 0) = rows(n).Cells(last).Value & ""
                ' Grid column j maps to output column g_BOM_SYSCol + j - 1, so grid column 2 holds
                ' template column 0, and edits overwrite the source values.
                For j As Integer = 2 To last - 1
                    out(n, g_BOM_SYSCol + j - 1) = rows(n).Cells(j).Value & ""
                Next
                If g_BOM_Col_No <> 0 Then out(n, g_BOM_SYSCol + g_BOM_Col_No) = n + 1
            Next
            ' The writers read g_BomOut, so the edited array is swapped in and the original is
            ' restored after writing.
            g_BomOut = out
            ' ERP templates save to the table or to the file depending on the button. Other
            ' templates write Excel only for the document button, so the database button writes
            ' nothing for them.
            If g_BOM_Type = "ERP" Then
                ERPOut(sender Is btnPreSaveDB, PreDataSavePath.Text) '保存到中间表
            ElseIf sender IsNot btnPreSaveDB Then
                WriteExcel(PreDataSavePath.Text)
            End If
            g_BomOut = src
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：btnPreSaveDoc")
        End Try
    End Sub
#End Region
End Class
