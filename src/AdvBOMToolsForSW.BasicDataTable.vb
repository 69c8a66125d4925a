' Form code for the basic-part data table. It builds a search row and a checkable result grid from
' the column definitions in g_BasicDataTable, queries the SQLite material database G_MatDb for the
' chosen template, and writes checked rows back as updates or inserts. Row 0 of g_BasicDataTable
' holds column names and row 1 holds flag text such as $代号, $版本, $日期, 作废 and [检索]. The methods
' scan that flag text with InStr to find each column's role. SearchBasicData and SaveBasicTable
' read cells by the layout ShowBasicDataTable creates: the check box at 0, the rowid at 1 and
' table column i at 2 + i. The same form also imports Excel data into the table, browses for Excel
' files and parses the command line into g_cmd_list.
Imports System.Data.SQLite
Imports System.IO

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '显示零件数据表
    Private Sub ShowBasicDataTable()
        Try
            Dim i As Integer
            Dim j As Integer
            ' A fresh DataTable is made on each call. It gets the same columns as the grid (标记,
            ' ID, then one per table column), so SearchBasicData can stage rows in it under the
            ' same indexes.
            Me.g_DataGridViewTable = New DataTable
            '设置搜索表头
            If Not Me.g_BasicDataSearch Is Nothing Then
                '清除内容和控件
                Me.DataGridViewTitle.Rows.Clear()
                Me.DataGridViewTitle.Columns.Clear()
                '读取表头
                Me.DataGridViewTitle.Columns.Add(New DataGridViewTextBoxColumn)
                ' The search grid has a single editable row, and each column header comes from row
                ' 0 of g_BasicDataSearch. SearchBasicData reads the typed values back into
                ' g_BasicDataSearch(2, i).
                Me.DataGridViewTitle.Rows.Add()
                Me.DataGridViewTitle.AllowUserToAddRows = False
                Me.DataGridViewTitle.Columns(0).HeaderText = Me.g_BasicDataSearch(0, 0)
                Me.DataGridViewTitle.Columns(0).Width = 100
                Me.DataGridViewTitle.Columns(0).ReadOnly = False
                Me.DataGridViewTitle.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                For j = 1 To UBound(Me.g_BasicDataSearch, 2)
                    Me.DataGridViewTitle.Columns.Add(New DataGridViewTextBoxColumn)
                    Me.DataGridViewTitle.Columns(j).HeaderText = Me.g_BasicDataSearch(0, j)
                    Me.DataGridViewTitle.Columns(j).Width = 100
                    Me.DataGridViewTitle.Columns(j).ReadOnly = False
                    Me.DataGridViewTitle.Columns(j).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End If

            ' verCol ends as the 0-based position of the version column among the columns flagged
            ' [检索]. For example, flags '[检索]$代号', '', '[检索]$版本' step EditCol to 0 and then 1, so
            ' verCol = 1. It stays -1 if no [检索] column carries $版本.
            Dim verCol As Integer = -1
            Dim EditCol As Integer = -1
            For i = 0 To UBound(g_BasicDataTable, 2)
                If InStr(g_BasicDataTable(1, i), "[检索]") Then
                    EditCol += 1
                End If
                If InStr(g_BasicDataTable(1, i), "[检索]") <> 0 And InStr(g_BasicDataTable(1, i), "$版本") <> 0 Then
                    verCol = EditCol
                    Exit For
                End If
            Next

            ' The '--' default in the version search cell tells SearchBasicData to leave version
            ' out of the filter and to show one row per code.
            If verCol <> -1 Then
                Me.DataGridViewTitle.Rows(0).Cells(verCol).Value = "--"
            End If

            '设置数据表头
            If Not Me.g_BasicDataTable Is Nothing Then
                '清除内容和控件
                Me.DataGridViewTable.Rows.Clear()
                Me.DataGridViewTable.Columns.Clear()
                ' Column 0 is the check box that SaveBasicTable tests, column 1 shows the rowid
                ' and table column i lands in grid column 2 + i. The DataTable columns added
                ' alongside keep the same order.
                Me.DataGridViewTable.Columns.Add(New DataGridViewCheckBoxColumn)
                Me.DataGridViewTable.Rows.Add()
                Me.DataGridViewTable.Columns(0).HeaderText = "标记"
                Me.g_DataGridViewTable.Columns.Add("标记")
                Me.DataGridViewTable.Columns(0).ReadOnly = False
                Me.DataGridViewTable.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Me.DataGridViewTable.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
                Me.DataGridViewTable.Columns(0).ToolTipText = "勾选后进行操作"
                Me.DataGridViewTable.Columns(0).Frozen = True '冻结该列
                Me.DataGridViewTable.Columns.Add(New DataGridViewTextBoxColumn)
                Me.DataGridViewTable.Columns(1).HeaderText = "ID"
                Me.g_DataGridViewTable.Columns.Add("ID")
                Me.DataGridViewTable.Columns(1).ReadOnly = True
                Me.DataGridViewTable.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Me.DataGridViewTable.Columns(1).SortMode = DataGridViewColumnSortMode.Automatic

                For i = 0 To UBound(g_BasicDataTable, 2)
                    Me.DataGridViewTable.Columns.Add(New DataGridViewTextBoxColumn)
                    ' InStr returns 0 or a 1-based position, so the bitwise Or of the results is
                    ' non-zero exactly when any of these flag texts occurs. Such columns are made
                    ' read-only.
                    If (InStr(g_BasicDataTable(1, i), "$作者") Or InStr(g_BasicDataTable(1, i), "$日期") _
                        Or InStr(g_BasicDataTable(1, i), "锁定") Or InStr(g_BasicDataTable(1, i), "作废") Or InStr(g_BasicDataTable(1, i), "更新") _
                        Or InStr(g_BasicDataTable(1, i), "[只读]")) Then
                        Me.DataGridViewTable.Columns(2 + i).ReadOnly = True
                    Else
                        Me.DataGridViewTable.Columns(2 + i).ReadOnly = False
                    End If
                    Me.DataGridViewTable.Columns(2 + i).HeaderText = Me.g_BasicDataTable(0, i)
                    Me.g_DataGridViewTable.Columns.Add(Me.g_BasicDataTable(0, i))
                    Me.DataGridViewTable.Columns(2 + i).SortMode = DataGridViewColumnSortMode.Automatic
                    Me.DataGridViewTable.Columns(2 + i).Width = 100
                    ' The tooltip comes from row 0 of g_BOM_Col_List_Basic at the same index as
                    ' the table column.
                    Me.DataGridViewTable.Columns(2 + i).ToolTipText = Me.g_BOM_Col_List_Basic(0, i)
                Next
                ' The placeholder row added earlier is removed here, so only headers remain until
                ' a search fills the grid.
                Me.DataGridViewTable.Rows.Clear()
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "出错位置：ShowBasicDataSearch")
        End Try
    End Sub

    '获取基本零件模板
    Private Sub GetBasicDataTemp(ByVal bomType As String, ByVal combo As ComboBox)
        Dim sql As String
        Dim dt As DataTable
        Dim Rowcount As Integer = 0
        Try


            ' Single quotes in bomType are doubled so the value stays inside the SQL literal. Each
            ' returned TMName is passed through GetLeftStr2 with '.' and appended to the combo
            ' box's existing items, and the first item is then selected. An empty or failed query
            ' leaves the combo box as it was.
            sql = "SELECT TMName  From SK_BOM_Option " & _
                " WHERE (BOM = '" & Replace(bomType, "'", "''") & "')"
            dt = Execute_SQL("", sql)
            If dt IsNot Nothing Then
                Rowcount = dt.Rows.Count
                If Rowcount = 0 Then
                    Exit Sub
                Else
                    For i As Integer = 0 To Rowcount - 1
                        combo.Items.Add(GetLeftStr2(dt.Rows(i)(0).ToString, ".", True))
                    Next
                    combo.Text = combo.Items(0)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：GetBasicDataTemp")
        End Try
    End Sub

    Private Sub btnSearchTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchTable.Click
        '检查基础表模板
        If ComboBoxBasicTempList.Text = "" Then
            MsgBox("请先选择数据模板。")
            Exit Sub
        End If
        If Me.g_BasicDataTable Is Nothing Then
            MsgBox("模板信息获取失败。")
            Exit Sub
        End If
        Call SearchBasicData()
    End Sub

    Private Sub btnSaveTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTable.Click
        '保存标记的行
        Call SaveBasicTable()
    End Sub

    '按指定条件搜索软件数据表数据
    Private Sub SearchBasicData(Optional ByVal Order As Integer = 1)
        ' An Order of 0 lists the newest rowids first, and any other value lists the oldest first.
        Try
            Dim sql As String
            Dim dt As DataTable
            Dim Rowcount As Integer = 0
            Dim Colcount As Integer = 0
            ' The select list starts with rowid, so result column 0 is the rowid and result column
            ' j (j ≥ 1) is table column j - 1.
            Dim PartColumn As String = "rowid" '需要读取的数据表的列，用于sql语句
            Dim WhereStr As String = ""
            Dim PartKey As String = ""
            Dim PartKeyOrder As Integer = -1
            Dim PartVer As String = ""
            Dim PartVerOrder As Integer = -1
            Dim PartStatus As String = ""
            Dim PartStatusOrder As Integer = -1
            Dim SearchStatus As Boolean = True '搜索范围 0=全部 1=有效
            Dim verCol As Integer = -1

            '获取零件数据表的数据列
            For i As Integer = 0 To UBound(g_BasicDataTable, 2)
                PartColumn += ", " & g_BasicDataTable(0, i)
                '查找零件代号
                If InStr(g_BasicDataTable(1, i), "$代号") Then
                    PartKey = g_BasicDataTable(0, i)
                    PartKeyOrder = i
                End If
                ' verCol is counted the same way as in ShowBasicDataTable. [检索] columns are
                ' counted until the $版本 column is found, including that column itself, so verCol
                ' indexes the version cell of the search row.
                If InStr(g_BasicDataTable(1, i), "[检索]") Then
                    If PartVerOrder = -1 Then
                        verCol += 1
                    End If
                End If
                If InStr(g_BasicDataTable(1, i), "$版本") Then
                    PartVer = g_BasicDataTable(0, i)
                    PartVerOrder = i
                End If
                '查找作废数据
                If InStr(g_BasicDataTable(1, i), "作废") Then
                    PartStatus = g_BasicDataTable(0, i)
                    PartStatusOrder = i
                End If

            Next

            '获取排序要求
            If Order = 0 Then
                ' Limit 101 fetches one row past the 100 shown, so a result of more than 100 rows
                ' can be detected and reported.
                sql = "ORDER BY rowid DESC Limit 101 "
            Else
                sql = "ORDER BY rowid Limit 101 "
            End If

            ' '--' in the version search cell turns on one-row-per-code mode below and keeps the
            ' version column out of the WHERE clause.
            If CStr(DataGridViewTitle.Rows(0).Cells(verCol).Value) = "--" Then
                SearchStatus = True
            Else
                SearchStatus = False
            End If


            '获取表头检索要求
            For i As Integer = 0 To UBound(Me.g_BasicDataSearch, 2)
                ' Each non-empty search cell adds a substring LIKE match, and all such matches are
                ' joined with AND. The value has its quotes doubled, while the column name from
                ' row 0 of g_BasicDataSearch goes in unchanged.
                g_BasicDataSearch(2, i) = DataGridViewTitle.Rows(0).Cells(i).Value
                If g_BasicDataSearch(2, i) <> "" Then
                    If i = verCol Then
                        If SearchStatus = False Then
                            WhereStr &= "AND (" & g_BasicDataSearch(0, i) & " LIKE '%" & Replace(g_BasicDataSearch(2, i), "'", "''") & "%') "
                        End If
                    Else
                        WhereStr &= "AND (" & g_BasicDataSearch(0, i) & " LIKE '%" & Replace(g_BasicDataSearch(2, i), "'", "''") & "%') "
                    End If
                End If
            Next

            '如果没有检索只有作废，则不显示作废
            If WhereStr = "" And PartStatus <> "" Then
                WhereStr = "AND ((" & PartStatus & " IS NULL) OR (" & PartStatus & " = '') OR (" & PartStatus & " = '0')) "
            End If

            ' The template filter comes first, so WhereStr (which begins with AND) and the ORDER
            ' BY/Limit text can be appended after it.
            sql = "SELECT " & PartColumn & "  " & _
            "FROM " & g_BOM_Col_Option_Basic(5) & " " & _
            "WHERE (TMName = '" & Replace(ComboBoxBasicTempList.Text, "'", "''") & "') " & WhereStr & sql
            dt = QuerySQLite(sql, G_MatDb, "")
            If dt IsNot Nothing Then
                Rowcount = dt.Rows.Count
                Colcount = dt.Columns.Count
            End If

            ' A Nothing result from QuerySQLite is treated as zero rows.
            If Rowcount = 0 Then
                MsgBox("没有查到所需数据，请修改查询条件。")
                Exit Sub
            End If
            '创建临时表格
            Me.g_DataGridViewTable.Rows.Clear()
            ' CurrentRows is the index of the last staged row; it lags the result index whenever
            ' rows are collapsed.
            Dim CurrentRows As Integer
            CurrentRows = 0
            If Rowcount <> 0 Then
                If Rowcount > 100 Then MsgBox("查询结果数据较多，为提升速度，只显示前100行，请缩小搜索范围再进行尝试。")
                Me.g_DataGridViewTable.Rows.Add()
                ' Result row 0 is always staged. Staged column 1 takes the rowid and staged column
                ' j + 1 takes result column j, with $日期 columns passed through GetFormatDate with
                ' '/'.
                Me.g_DataGridViewTable.Rows(0)(1) = dt.Rows(0)(0).ToString
                For j As Integer = 1 To Colcount - 1
                    If InStr(g_BasicDataTable(1, j - 1), "$日期") Then
                        Me.g_DataGridViewTable.Rows(0)(j + 1) = GetFormatDate(dt.Rows(0)(j).ToString, "/")
                    Else
                        Me.g_DataGridViewTable.Rows(0)(j + 1) = dt.Rows(0)(j).ToString
                    End If
                Next

                If SearchStatus Then
                    ' A row is kept only when its code differs from the row just before it in
                    ' rowid order, so only adjacent repeats collapse: codes A, A, B, A stage as A,
                    ' B, A. The compared index is PartKeyOrder + 1 because result column 0 is the
                    ' rowid.
                    For i As Integer = 1 To Rowcount - 1
                        If dt.Rows(i)(PartKeyOrder + 1).ToString <> dt.Rows(i - 1)(PartKeyOrder + 1).ToString Then
                            CurrentRows += 1
                            Me.g_DataGridViewTable.Rows.Add()
                            Me.g_DataGridViewTable.Rows(CurrentRows)(1) = dt.Rows(i)(0).ToString
                            For j As Integer = 1 To Colcount - 1
                                If InStr(g_BasicDataTable(1, j - 1), "$日期") Then
                                    Me.g_DataGridViewTable.Rows(CurrentRows)(j + 1) = GetFormatDate(dt.Rows(i)(j).ToString, "/")
                                Else
                                    Me.g_DataGridViewTable.Rows(CurrentRows)(j + 1) = dt.Rows(i)(j).ToString
                                End If
                            Next
                        End If
                    Next
                Else
                    ' Without '--', every result row is staged at its own index, up to the 101
                    ' rows the query can return.
                    For i As Integer = 1 To Rowcount - 1
                        Me.g_DataGridViewTable.Rows.Add()
                        Me.g_DataGridViewTable.Rows(i)(1) = dt.Rows(i)(0).ToString
                        For j As Integer = 1 To Colcount - 1
                            If InStr(g_BasicDataTable(1, j - 1), "$日期") Then
                                Me.g_DataGridViewTable.Rows(i)(j + 1) = GetFormatDate(dt.Rows(i)(j).ToString, "/")
                            Else

                                Me.g_DataGridViewTable.Rows(i)(j + 1) = dt.Rows(i)(j).ToString
                            End If
                        Next
                    Next
                End If


            End If
            Me.DataGridViewTable.Rows.Clear()
            If Rowcount <> 0 Then
                ' The grid shows the rows kept in g_DataGridViewTable (one per code with "--"),
                ' at most the 100 the message mentions.
                For i As Integer = 0 To Math.Min(Me.g_DataGridViewTable.Rows.Count, 100) - 1
                    Me.DataGridViewTable.Rows.Add()
                    Me.DataGridViewTable.Rows(i).Cells(1).Value = Me.g_DataGridViewTable.Rows(i)(1).ToString
                    For j As Integer = 1 To Colcount - 1
                        ' Date columns go through GetFormatDate again, this time on the already
                        ' staged text, before they are displayed.
                        If InStr(g_BasicDataTable(1, j - 1), "$日期") Then
                            Me.DataGridViewTable.Rows(i).Cells(j + 1).Value = GetFormatDate(Me.g_DataGridViewTable.Rows(i)(j + 1).ToString, "/")
                        Else

                            Me.DataGridViewTable.Rows(i).Cells(j + 1).Value = Me.g_DataGridViewTable.Rows(i)(j + 1).ToString
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "出错位置：SearchBasicData")
        End Try
    End Sub

    '储存datagridview表格中的内容到物料配置文件
    Private Sub SaveBasicTable()
        Try
            ' Rowcount and Colcount are last indexes, not counts. Grid columns 1..Colcount are
            ' copied, so Tag(0, n) holds the rowid and Tag(k, n) holds table column k - 1.
            Dim Rowcount As Integer = Me.DataGridViewTable.Rows.Count - 1
            Dim Colcount As Integer = Me.DataGridViewTable.Columns.Count - 1
            Dim i As Integer
            Dim SetStr As String '列名1
            Dim ColStr As String
            Dim ValStr As String '列内容1
            Dim dtNum As Integer = 0
            Dim Tag(Colcount - 1, 0) As String '标记的内容，二维，0=数据，1=行数
            Dim RowTag(0) As Integer '标记的行，一维
            Dim SQLComm As String '执行的sql命令
            Dim cellValue As String '单元格内容
            Dim doUpdate = True '所要进行的操作

            ' Tag starts as Nothing so the check below can report that no row was marked. Each
            ' marked row grows only the last dimension, the one ReDim Preserve allows to change.
            Tag = Nothing

            '读取内容
            For i = 0 To Rowcount
                If Me.DataGridViewTable.Rows(i).Cells(0).Value = True Then
                    ReDim Preserve Tag(Colcount - 1, dtNum)
                    ReDim Preserve RowTag(dtNum)
                    For j As Integer = 1 To Colcount
                        Tag(j - 1, dtNum) = Me.DataGridViewTable.Rows(i).Cells(j).Value
                    Next
                    ' RowTag records the grid row index of each marked row, in the same order as
                    ' Tag.
                    RowTag(dtNum) = i
                    dtNum += 1
                End If
            Next
            If Tag Is Nothing Then
                MsgBox("没有发现标记的数据。")
                Exit Sub
            End If

            '更新sql数据库
            Dim CodeOrder As Integer = -1
            Dim VerOrder As Integer = -1
            Dim CompOrder As Integer = -1
            For i = 0 To UBound(g_BasicDataTable, 2)
                If InStr(g_BasicDataTable(1, i), "$代号") Then
                    ' Code and version are stored as i + 1 because Tag index k maps to table
                    ' column k - 1. The scan stops once all three flags have been found.
                    CodeOrder = i + 1
                End If
                If InStr(g_BasicDataTable(1, i), "$版本") Then
                    VerOrder = i + 1
                End If
                If InStr(g_BasicDataTable(1, i), "$对照") Then
                    CompOrder = i + 1
                End If
                If CodeOrder <> -1 And VerOrder <> -1 And CompOrder <> -1 Then
                    Exit For
                End If
            Next

            For i = 0 To UBound(Tag, 2)
                doUpdate = True
                g_UpdateSQL = False
                '检查所要更新的零件
                If CodeOrder <> -1 Then
                    ' A marked row with an empty code cell is reported and skipped through the
                    ' NEXTi label, while the other marked rows are still saved.
                    If Tag(CodeOrder, i) = "" Then
                        MsgBox("【" & g_BasicDataTable(0, CodeOrder - 1) & "】为空的条目不进行更新！")
                        doUpdate = False
                    End If
                End If
                If doUpdate = False Then GoTo NEXTi

                '调整输入数据
                cellValue = Replace(Tag(1, i), "'", "''")
                ' SetStr builds the SET list for an update, and ColStr and ValStr the column and value
                ' lists for an insert. All three follow table column order, starting with table
                ' column 0, held in Tag(1).
                SetStr = g_BasicDataTable(0, 0) & " = '" & cellValue & "'" '列名1
                ColStr = g_BasicDataTable(0, 0) '列名2
                ValStr = "'" & cellValue & "'" '列内容1
                ' j runs over Tag indexes 2 to the last, which are table columns 1 onward. Each
                ' $日期 column is written with g_NowStr instead of the cell text, so every update or
                ' insert stamps that value. Table column 0 is never tested for the date flag.
                For j As Integer = 2 To UBound(Tag, 1)
                    '更新日期都调整一下
                    If InStr(g_BasicDataTable(1, j - 1), "$日期") Then
                        SetStr = SetStr & ", " & g_BasicDataTable(0, j - 1) & " = '" & g_NowStr & "'"
                        ColStr = ColStr & ", " & g_BasicDataTable(0, j - 1)
                        ValStr = ValStr & ", " & "'" & g_NowStr & "'"
                    Else
                        cellValue = Replace(Tag(j, i), "'", "''")
                        SetStr &= ", " & g_BasicDataTable(0, j - 1) & " = '" & cellValue & "'"
                        ColStr &= ", " & g_BasicDataTable(0, j - 1)
                        ValStr &= ", " & "'" & cellValue & "'"
                    End If
                Next

                '选择数据库操作
                If Tag(0, i) <> "" Then
                    SQLComm = " Update " & g_BOM_Col_Option_Basic(5) & " SET " & SetStr & " WHERE rowid = " & Tag(0, i) & " "
                Else
                    SQLComm = "INSERT INTO " & g_BOM_Col_Option_Basic(5) & " (TMName, DBName, " & ColStr & ")  " & _
                                "VALUES ('" & Replace(ComboBoxBasicTempList.Text, "'", "''") & "', '" & Replace(G_ComName, "'", "''") & "', " & ValStr & ")"
                End If
                '在物料数据库中操作
                ExecuteSQLite(SQLComm, "BasicData", G_MatDb)
NEXTi:
            Next

            ' This message appears after the loop even when some rows were skipped for an empty
            ' code.
            MsgBox("标记的有效数据保存完毕。")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "出错位置：SaveBasicTable")
        End Try
    End Sub
    '自动计算更改状态代码的函数============================================================================================
    Private Function GetStatusValue(ByVal type As String, ByVal StatusList As String) As String
        ' The marker #SK_NULL# is returned when the list is empty or no line matches.
        Dim KeyValue As String = "#SK_NULL#" '需要寻找的代码
        Dim ListKey() As String
        If StatusList = "" Then Return KeyValue
        Try
            ' StatusList holds one entry per CRLF line, and a line matches when it contains the
            ' type between dashes. For type 'x', the line '2-x-' matches but '1-xy-' does not.
            ' Each match overwrites KeyValue, so the last matching line decides, through whatever
            ' GetLeftStr takes from it at '-'.
            ListKey = Split(StatusList, vbCrLf)
            For i As Integer = 0 To UBound(ListKey)
                If InStr(ListKey(i), "-" & type & "-") Then
                    KeyValue = GetLeftStr(ListKey(i), "-", True)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：GetStatusValue")
        End Try

        Return KeyValue
    End Function

    Private Sub btnBrowsePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePath.Click '浏览excel对照关系
        Try
            ' Excel files are the default filter, and the dialog is disposed after the chosen path
            ' is copied into InputExcel.
            Dim ofd As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
            With ofd
                .Filter = "Excel File (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm|All files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "选择数据文件（Excel格式）"
            End With
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.InputExcel.Text = ofd.FileName
            End If
            ofd.Dispose()
            ofd = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: btnBrowsePath")
        End Try
    End Sub

    Private Sub btnBrowseExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExcel.Click
        Try
            Dim codeStr As String
            ' G_RegEdition(3) controls access to import. When it is False, the message is placed
            ' in G_SksInfo and a MelvoViaSoft dialog is shown instead.
            If G_RegEdition(3) = False Then
                G_SksInfo = "当前版本不支持物料表导入！"
                Dim SKInfo As New MelvoViaSoft
                SKInfo.ShowDialog()
                Exit Sub
            End If
            ' Import requires a selected template and an Excel path; without a template it stops
            ' silently.
            If Me.ComboBoxBasicTempList.Text = "" Then Exit Sub
            If Me.InputExcel.Text = "" Then
                MsgBox("请先指定对照表Excel文件。")
                Exit Sub
            End If
            '获取当前所有数据
            codeStr = ""
            ' Yes keeps the existing rows, No first deletes every row of the selected template and
            ' any other answer cancels. After Yes or No, the Excel file is read with mode 1 and
            ' then inserted with mode 1, in that order. An exception in either step ends in the
            ' import failure message.
            msgStr = "本操作会将Excel格式物料信息转换为数据文件【" & G_MatDb & "】。请选择操作方式：" & vbCrLf & "点击【是】，保留原有数据，追加/覆盖本次数据；" & vbCrLf & _
                "点击【否】，先清空原有数据，再添加本次数据；" & vbCrLf & "点击【取消】，不进行任何操作。"
            Select Case MsgBox(msgStr, MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                Case MsgBoxResult.No
                    codeStr = "DELETE FROM " & g_BOM_Col_Option_Basic(5) & " WHERE (TMName = '" & Replace(ComboBoxBasicTempList.Text, "'", "''") & "') "
                    ExecuteSQLite(codeStr, Err, G_MatDb)
                Case Else
                    Exit Sub
            End Select
            '保存excel中的零件库数据到sql中
            '获取零件表信息
            Call ReadInputData_Basic(InputExcel.Text, 1) 'g_InputData
            '将配置表导入零件数据库
            Call InsertMatDb(1) 'g_InputData
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "导入失败！请检查物料表数据是否有错误。")
        End Try
    End Sub

    '获取命令行信息===========================================================
    '得到返回是true=需要进行自动操作，false=不需要自动操作
    '获取命令行，并判断是否要进行自动操作
    Public Function GetCommandLine() As Boolean
        ' Returns True for two cases. In the first, the command line is a '|'-separated list and
        ' is split into g_cmd_list. In the second, it is the path of an existing file whose
        ' extension starts with SLD or XLS, and g_cmd_list holds just those three letters. Any
        ' other input, or an exception, returns False.
        GetCommandLine = False

        Try
            g_cmd_str = Command()
            ' A single path comes quoted when it holds spaces; the quotes are no part of the path.
            If InStr(g_cmd_str, "|") = 0 Then g_cmd_str = g_cmd_str.Replace("""", "")
            '判断字符串内有没有"|"，有的话分解条目
            If InStr(g_cmd_str, "|") Then
                '字符串为 "方法|路径|文件名|其他内容"
                g_cmd_list = Nothing
                ' With '|' present, only an outer leading quote and an outer trailing quote are
                ' removed, through GetRightStr and GetLeftStr2, before the text is split on '|'.
                ' Quotes inside the items are kept.
                If Strings.Left(g_cmd_str, 1) = """" Then '去掉字符串前面的"
                    g_cmd_str = GetRightStr(g_cmd_str, """", True)
                End If
                If Strings.Right(g_cmd_str, 1) = """" Then '去掉字符串尾部的"
                    g_cmd_str = GetLeftStr2(g_cmd_str, """", True)
                End If
                If InStr(g_cmd_str, "|") Then
                    g_cmd_list = Split(g_cmd_str, "|")
                    GetCommandLine = True
                End If
            ElseIf Dir(g_cmd_str) <> "" Then '判断是不是文件
                ' The extension text that GetRightStr2 returns after '.' is cut to three letters
                ' and upper-cased, so 'sldprt' and 'SLDASM' both give 'SLD' and 'xlsx' gives
                ' 'XLS'.
                Dim tempform As String = Strings.Left(GetRightStr2(g_cmd_str, ".", True), 3).ToUpper
                If tempform = "SLD" Or tempform = "XLS" Then
                    ReDim g_cmd_list(0)
                    g_cmd_list(0) = tempform '根据文件类型判断
                    GetCommandLine = True
                End If
            End If
        Catch
            MsgBox("错误信息：GetCommandLine")
        End Try

        Return GetCommandLine

    End Function


    Private Function BrowseExcelPath(ByVal TextBox_Path As String) As String
        Dim ofd As OpenFileDialog = New OpenFileDialog
        Dim defaultpath As String = TextBox_Path
        Dim filepath As String = ""
        ' If the last '\' segment of the given path contains a dot, it is taken as a file name and
        ' cut back to its folder with GetLeftStr2, so the dialog opens in that folder.
        If defaultpath <> "" Then
            If InStr(GetRightStr2(defaultpath, "\", True), ".") Then
                defaultpath = GetLeftStr2(defaultpath, "\", True)
            End If
        End If
        With ofd
            .Title = "选择Excel文件"
            .Filter = "Excel File (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm|All files (*.*)|*.*"
            .FilterIndex = 1
            .InitialDirectory = defaultpath
        End With
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen path is returned with '/' turned into '\'. Cancelling the dialog returns
            ' an empty string.
            filepath = Replace(ofd.FileName, "/", "\")
        End If
        ofd.Dispose()
        ofd = Nothing
        BrowseExcelPath = filepath
    End Function

End Class
