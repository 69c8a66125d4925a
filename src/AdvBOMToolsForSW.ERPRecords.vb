' Lets the user browse, change the status of, and delete export records held in ERP intermediate
' tables, and loads the column settings used for basic data. GetERPTableList reads the
' ERP-interface row and the column titles for the current template through Execute_SQL. From these
' it sets the ERPITEM/ERPBOM/ERPBOM2 labels (each "label-table") and builds the columns of the
' three grids. GetRecordIndex fills ComboBoxRecord with "ID-Description" entries from ERP_Index,
' and choosing an entry runs GetRecordListIndex, which selects the grid header columns from each
' table for that ID. GetERPTableList must run first, because the labels and headers it sets are
' what the later queries read.
Imports Microsoft.Office.Interop
Imports System.Security.Cryptography
Imports System.Data.SQLite
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub ComboBoxRecord_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRecord.SelectedIndexChanged
        ' And binds tighter than Or, so this exits when G_RegEdition(3) is False, or when
        ' G_RegCode(0, 0) is "B" or "C" together with G_RegCode(5, 0) being "0"; the same gate is
        ' repeated in the other handlers.
        If (G_RegEdition(3) = False) Or ((G_RegCode(0, 0) = "B") Or (G_RegCode(0, 0) = "C")) And (G_RegCode(5, 0) = "0") Then Exit Sub
        ' The grids are emptied here because GetRecordListIndex only replaces rows when a query
        ' returns some, so an empty result would otherwise leave the previous record's rows
        ' showing.
        DataGridViewERPITEM.Rows.Clear()
        DataGridViewERPBOM.Rows.Clear()
        DataGridViewERPBOM2.Rows.Clear()
        GetRecordListIndex()
    End Sub

    ''' <summary>
    ''' Loads the selected record into the three grids. Each SELECT column list is built from that
    ''' grid's own header texts in column order, so result column j can be copied straight into cell
    ''' j.
    ''' </summary>
    Private Sub GetRecordListIndex()
        Dim Sqlstr As String, SqlTable As DataTable
        Try
            ' Without item columns there is nothing to select; the columns are created by
            ' GetERPTableList.
            If DataGridViewERPITEM.Columns.Count < 1 Then Exit Sub

            Dim Col1 As String = QuoteSqlName(DataGridViewERPITEM.Columns(0).HeaderText) 'DataGridViewERPITEM必有至少一列版本信息
            Dim Col2 As String
            If DataGridViewERPBOM.Columns.Count <> 0 Then
                Col2 = QuoteSqlName(DataGridViewERPBOM.Columns(0).HeaderText) 'DataGridViewERPBOM可能为空
            Else
                Col2 = ""
            End If
            Dim Col3 As String
            If DataGridViewERPBOM2.Columns.Count <> 0 Then
                Col3 = QuoteSqlName(DataGridViewERPBOM2.Columns(0).HeaderText) 'DataGridViewERPBOM2可能为空
            Else
                Col3 = ""
            End If
            ' Entries look like "ID-Description", so an entry such as "125-Part list" gives "125";
            ' the "***" entry gives "***".
            Dim Record_Index As String = GetLeftStr(ComboBoxRecord.Text, "-", True)

            ' Headers "A", "B", "C" give the list "A", "B", "C" with each name double-quoted and
            ' joined by ", ".
            If DataGridViewERPITEM.Columns.Count > 1 Then
                For i = 1 To DataGridViewERPITEM.Columns.Count - 1
                    Col1 = Col1 & ", " & QuoteSqlName(DataGridViewERPITEM.Columns(i).HeaderText)
                Next
            End If

            If DataGridViewERPBOM.Columns.Count > 1 Then
                For i = 1 To DataGridViewERPBOM.Columns.Count - 1
                    Col2 = Col2 & ", " & QuoteSqlName(DataGridViewERPBOM.Columns(i).HeaderText)
                Next
            End If

            If DataGridViewERPBOM2.Columns.Count > 1 Then
                For i = 1 To DataGridViewERPBOM2.Columns.Count - 1
                    Col3 = Col3 & ", " & QuoteSqlName(DataGridViewERPBOM2.Columns(i).HeaderText)
                Next
            End If


            '-----------------------------获取ERP_Table中ExportDB_Index索引的记录-----------------------------
            Dim ErpConnStr = "Persist Security Info=False;" & "Data Source=" & txtServer2.Text & ";Initial Catalog=" & txtDatabase2.Text & ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text
            ' The label reads "基础物料-<table>", so the table is the text after the separator; a
            ' label with no table part gives "" and stops the load below.
            Dim TableName As String = GetRightStr(ERPITEM.Text, "-", False)
            ' Single quotes are doubled so the record ID stays inside the N'...' literal.
            Dim StrWhere As String = " WHERE (""ID_Index"" = N'" & Replace(Record_Index, "'", "''") & "')"
            ' For the "***" entry the ID filter is replaced by the company name and template name,
            ' returning every record stored for that pair.
            If Record_Index = "***" Then StrWhere = " WHERE (DBName = N'" & Replace(S_ComName.Text, "'", "''") & "') AND (TMName = N'" & Replace(ComBoxTableName.Text, "'", "''") & "') " 'DataGridViewERPITEM必有至少一列，不会出错
            If TableName = "" Then
                MsgBox("中间表名称错误。")
                Exit Sub
            End If

            '填写DataGridViewERPITEM
            Sqlstr = "SELECT " & Col1 & " FROM " & QuoteSqlTableName(TableName) & StrWhere
            SqlTable = G_ExecuteSQL(ErpConnStr, Sqlstr, "GetRecordListIndex-1", 1)

            ' Rows are only replaced when the query returned some; an empty result leaves the grid
            ' as cleared by the caller.
            If SqlTable.Rows.Count <> 0 Then
                DataGridViewERPITEM.Rows.Clear()
                For i = 0 To SqlTable.Rows.Count - 1
                    DataGridViewERPITEM.Rows.Add()
                    For j = 0 To SqlTable.Columns.Count - 1
                        DataGridViewERPITEM.Rows(i).Cells(j).Value = SqlTable.Rows(i).Item(j)
                    Next
                Next
            End If
            ' Removes the blank new-row line, even when no rows were loaded.
            DataGridViewERPITEM.AllowUserToAddRows = False

            '填写DataGridViewERPBOM
            If Col2 <> "" Then
                ' The BOM grid is optional; it is skipped when GetERPTableList created no BOM
                ' columns. The same filter is reused, so this table is also matched on ID_Index,
                ' or on DBName/TMName for "***".
                TableName = GetRightStr(ERPBOM.Text, "-", False)
                If TableName = "" Then
                    MsgBox("中间表名称错误。")
                    Exit Sub
                End If

                Sqlstr = "SELECT " & Col2 & " FROM " & QuoteSqlTableName(TableName) & StrWhere
                SqlTable = G_ExecuteSQL(ErpConnStr, Sqlstr, "GetRecordListIndex-2", 1)

                If SqlTable.Rows.Count <> 0 Then
                    DataGridViewERPBOM.Rows.Clear()
                    For i = 0 To SqlTable.Rows.Count - 1
                        DataGridViewERPBOM.Rows.Add()
                        For j = 0 To SqlTable.Columns.Count - 1
                            DataGridViewERPBOM.Rows(i).Cells(j).Value = SqlTable.Rows(i).Item(j)
                        Next
                    Next
                End If
                DataGridViewERPBOM.AllowUserToAddRows = False
            End If

            '填写DataGridViewERPBOM2
            If Col3 <> "" Then
                ' Same as the BOM grid, for the BOM main table, which exists only when the
                ' template names a third table.
                TableName = GetRightStr(ERPBOM2.Text, "-", False)
                If TableName = "" Then
                    MsgBox("中间表名称错误。")
                    Exit Sub
                End If

                Sqlstr = "SELECT " & Col3 & "  FROM " & QuoteSqlTableName(TableName) & StrWhere
                SqlTable = G_ExecuteSQL(ErpConnStr, Sqlstr, "GetRecordListIndex-3", 1)

                If SqlTable.Rows.Count <> 0 Then
                    DataGridViewERPBOM2.Rows.Clear()
                    For i = 0 To SqlTable.Rows.Count - 1
                        DataGridViewERPBOM2.Rows.Add()
                        For j = 0 To SqlTable.Columns.Count - 1
                            DataGridViewERPBOM2.Rows(i).Cells(j).Value = SqlTable.Rows(i).Item(j)
                        Next
                    Next
                End If
                DataGridViewERPBOM2.AllowUserToAddRows = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：GetRecordListIndex")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the table labels and the grid columns for the template in ComBoxTableName. Step 1
    ''' reads StartRow and TBName from the ERP-interface option row. Step 2 reads the column titles
    ''' and splits them between the item grid and the two BOM grids.
    ''' </summary>
    Private Sub GetERPTableList()
        Dim Sqlstr As String, SqlTable As DataTable
        Dim ICount As Integer = 0
        Dim ExportDB_Index As String = "" 'ERP中间表表序列,表头行数（需要加上版本信息行）
        Dim ExportDB_Name As String = "" '基础数据表1/About操作记录表（#为BOM主表）
        Dim Col_IndexBOM1 As Integer = 0 'DataGridViewERPBOM列序号
        Dim Col_IndexBOM2 As Integer = 0 'DataGridViewERPBOM2列序号
        Dim tmpERPITEM As String()

        Try
            If (G_RegEdition(3) = False) Or ((G_RegCode(0, 0) = "B") Or (G_RegCode(0, 0) = "C")) And (G_RegCode(5, 0) = "0") Then Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Try
            '1、获取中间表名，得到ERP_Table中ExportDB_Index索引的记录
            Sqlstr = "SELECT StartRow, TBName "
            Sqlstr = Sqlstr & " FROM SK_BOM_Option "
            ' The template name is matched as a prefix followed by ".", so every entry named
            ' "<template>.<something>" qualifies; only the first returned row is used.
            Sqlstr = Sqlstr & " WHERE (TMName LIKE N'" & Replace(ComBoxTableName.Text, "'", "''") & ".%') AND (BOM = N'ERP接口') "
            SqlTable = Execute_SQL("", Sqlstr)
            ICount = SqlTable.Rows.Count
            If ICount <> 0 Then
                ' ExportDB_Index is the number of leading titles that belong to the item table.
                ' With "/" in StartRow, the part after it is used, e.g. "2/8" gives "8".
                ExportDB_Index = SqlTable.Rows(0).Item(0).ToString
                If InStr(ExportDB_Index, "/") <> 0 Then
                    ExportDB_Index = GetRightStr(ExportDB_Index, "/", True)
                Else
                    ' Without "/", the upper bound of the second dimension of g_BOM_Col_List is
                    ' used instead, converted to text.
                    ExportDB_Index = UBound(g_BOM_Col_List, 2)
                End If
                ExportDB_Name = SqlTable.Rows(0).Item(1).ToString
                '去掉表尾时间记录[xx-xx-xx xx:xx]
                If Strings.Left(ExportDB_Name, 1) = "[" Then
                    ExportDB_Name = GetStrIn2Sign(ExportDB_Name, "[", "]")
                End If

                ' TBName lists up to three tables separated by "/", e.g. "T1/T2/T3" gives the item
                ' table T1, the hierarchical BOM table T2 and the BOM main table T3.
                tmpERPITEM = Split(ExportDB_Name, "/") '切割中间表名
                ERPITEM.Text = "基础物料-" & tmpERPITEM(0)
                ' A table the template does not list gets its label back without a table name.
                ERPBOM.Text = "层级BOM" : ERPBOM2.Text = "BOM主表"
                If UBound(tmpERPITEM, 1) > 0 Then
                    ERPBOM.Text = "层级BOM-" & tmpERPITEM(1)
                    If UBound(tmpERPITEM, 1) > 1 Then
                        ERPBOM2.Text = "BOM主表-" & tmpERPITEM(2)
                    End If
                End If
            Else
                ' tmpERPITEM stays unset in this case, but step 2 is then skipped because Val("")
                ' is 0.
                MsgBox("未发现ERP中间数据表！")
            End If
        Catch
            MsgBox("获取中间表信息据出错！")
        End Try

        '2、获取中间表头，得到数据项
        Try
            ' Titles are taken in the order the query returns them; that order decides which
            ' titles become item columns and the column order of every grid.
            Sqlstr = "SELECT Title "
            Sqlstr = Sqlstr & " FROM SK_BOM_List "
            Sqlstr = Sqlstr & " WHERE (TMName LIKE N'" & Replace(ComBoxTableName.Text, "'", "''") & ".%') AND (BOM = N'ERP接口') "
            SqlTable = Execute_SQL("", Sqlstr)
            ICount = SqlTable.Rows.Count
            ' The grids are only rebuilt when titles exist and the item column count is positive;
            ' otherwise the old columns stay and a message is shown.
            If ICount > 0 And Val(ExportDB_Index) > 0 Then
                DataGridViewERPITEM.Columns.Clear() '清空数据表格列
                DataGridViewERPBOM.Columns.Clear() '清空数据表格列
                DataGridViewERPBOM2.Columns.Clear() '清空数据表格列
                For i = 0 To ICount - 1
                    ' The first ExportDB_Index titles become item columns, e.g. with
                    ' ExportDB_Index 8, titles 0 to 7.
                    If i < Val(ExportDB_Index) Then
                        DataGridViewERPITEM.Columns.Add(New DataGridViewTextBoxColumn())
                        DataGridViewERPITEM.Columns(i).HeaderText = SqlTable.Rows(i).Item(0)
                        DataGridViewERPITEM.Columns(i).Width = 100
                        DataGridViewERPITEM.Columns(i).ReadOnly = True
                        DataGridViewERPITEM.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                    Else
                        ' The remaining titles are routed by marker: one containing "BOM$" goes to
                        ' the BOM grid, and one containing "BOM#" goes to the BOM main grid.
                        ExportDB_Name = SqlTable.Rows(i).Item(0)
                        ' BOM columns are only created when TBName named a second table, and
                        ' main-table columns only when it named a third, so each grid matches a
                        ' table that has a label.
                        If UBound(tmpERPITEM, 1) > 0 Then
                            If InStrRev(ExportDB_Name, "BOM$") <> 0 Then
                                ' The header is the text after the marker character, e.g.
                                ' "XBOM$Qty" gives "Qty".
                                ExportDB_Name = GetRightStr(ExportDB_Name, "$", True)
                                DataGridViewERPBOM.Columns.Add(New DataGridViewTextBoxColumn())
                                DataGridViewERPBOM.Columns(Col_IndexBOM1).HeaderText = ExportDB_Name
                                DataGridViewERPBOM.Columns(Col_IndexBOM1).Width = 100
                                DataGridViewERPBOM.Columns(Col_IndexBOM1).ReadOnly = True
                                DataGridViewERPBOM.Columns(Col_IndexBOM1).SortMode = DataGridViewColumnSortMode.NotSortable
                                ' Separate counters are needed because these columns are added
                                ' only for some titles, so the loop index i does not match their
                                ' column positions.
                                Col_IndexBOM1 = Col_IndexBOM1 + 1
                            End If
                            If UBound(tmpERPITEM, 1) > 1 Then
                                ' This check runs on the same title, which may already have been
                                ' cut at "$" above.
                                If InStrRev(ExportDB_Name, "BOM#") <> 0 Then
                                    ExportDB_Name = GetRightStr(ExportDB_Name, "#", True)
                                    DataGridViewERPBOM2.Columns.Add(New DataGridViewTextBoxColumn())
                                    DataGridViewERPBOM2.Columns(Col_IndexBOM2).HeaderText = ExportDB_Name
                                    DataGridViewERPBOM2.Columns(Col_IndexBOM2).Width = 100
                                    DataGridViewERPBOM2.Columns(Col_IndexBOM2).ReadOnly = True
                                    DataGridViewERPBOM2.Columns(Col_IndexBOM2).SortMode = DataGridViewColumnSortMode.NotSortable
                                    Col_IndexBOM2 = Col_IndexBOM2 + 1
                                End If
                            End If
                        End If
                    End If
                Next i

            Else
                MsgBox("获取中间表数据出错！")
            End If
        Catch
            MsgBox("获取中间表数据失败！")
        End Try

    End Sub

    ''' <summary>
    ''' Refills ComboBoxRecord from ERP_Index for the current template, filtered by status,
    ''' description text and date range, newest ID first. It does nothing unless g_RecordIndexOK is
    ''' True.
    ''' </summary>
    Private Sub GetRecordIndex()
        Dim Sqlstr As String, SqlTable As DataTable
        Dim ErpConnStr As String
        Dim Filter As String = ""
        Try
            If g_RecordIndexOK = False Then Exit Sub

            '初始化
            Dim dt2 As Date, Date1 As String, Date2 As String
            dt2 = CDate(DateTimePicker2.Text)
            ' One day is added to the end date so that Between also covers records from any time
            ' on the last selected day.
            dt2 = dt2.AddDays(1)
            Date1 = Replace(DateTimePicker1.Text, "/", "-") '网站仅可识别1900-1-1格式
            Date2 = Replace(dt2, "/", "-") '网站仅可识别1900-1-1格式

            ComboBoxRecord.Items.Clear()
            ' The "***" entry is always added first, so it stays even when the query fails or
            ' returns nothing; selecting it loads all records for the template.
            ComboBoxRecord.Items.Add("***-【全部记录】")

            '查询命令
            Sqlstr = "SELECT ""ID"", ""Description"""
            Sqlstr = Sqlstr & " FROM ERP_Index "
            ' With no item table label the method stops here, leaving only the "***" entry.
            If ERPITEM.Text = "" Then Exit Sub
            ErpConnStr = "Persist Security Info=False;" & "Data Source=" & txtServer2.Text & ";Initial Catalog=" & txtDatabase2.Text & ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text
            '增加筛选
            Filter = " WHERE ((""TMName"" = N'" & Replace(ComBoxTableName.Text, "'", "''") & "') OR (""TMName"" = N'" & Replace(ComBoxTableName.Text, "'", "''") & "{B#E}')) "
            Dim FlagTitle As String = GetLeftStr(ComboBoxFlag.Text, "-", True)
            ' A status prefix of "*" means no status filter.
            If FlagTitle <> "*" Then
                Filter = Filter & " AND (""Status"" = N'" & Replace(FlagTitle, "'", "''") & "') "
            End If
            If ERP_Record.Text <> "" Then
                ' The description text is matched anywhere inside Description.
                Filter = Filter & " AND (""Description"" LIKE N'%" & Replace(ERP_Record.Text, "'", "''") & "%') "
            End If
            Filter = Filter & " AND (""Date"" Between N'" & Date1 & "' AND N'" & Date2 & "') "
            Filter = Filter & " ORDER BY ""ID"" DESC "
            Sqlstr = Sqlstr & Filter

            SqlTable = G_ExecuteSQL(ErpConnStr, Sqlstr, "GetRecordIndex", 1)

            If SqlTable.Rows.Count <> 0 Then
                For i = 0 To SqlTable.Rows.Count - 1
                    ' Each entry is "ID-Description", which the load, status and delete code split
                    ' back at "-" to get the ID.
                    ComboBoxRecord.Items.Add(SqlTable.Rows(i).Item(0) & "-" & SqlTable.Rows(i).Item(1).ToString)
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：GetRecordIndex")
        End Try
    End Sub
    Private Sub btnERPSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnERPSearch.Click
        DataGridViewERPITEM.Rows.Clear()
        DataGridViewERPBOM.Rows.Clear()
        DataGridViewERPBOM2.Rows.Clear()
        ' The grids are cleared first because the record list is rebuilt and no record is selected
        ' any more.
        GetRecordIndex()
    End Sub

    ''' <summary>
    ''' Refreshes the target statuses offered in ComboBoxFlag2 and the record list for the chosen
    ''' status.
    ''' </summary>
    Private Sub ComboBoxFlag_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFlag.SelectedIndexChanged
        If (G_RegEdition(3) = False) Or ((G_RegCode(0, 0) = "B") Or (G_RegCode(0, 0) = "C")) And (G_RegCode(5, 0) = "0") Then Exit Sub
        If ComBoxTableName.Text = "" Then Exit Sub

        '刷新状态2选择内容
        ComboBoxFlag2.Items.Clear()
        If GetLeftStr(ComboBoxFlag.Text, "-", True) <> "*" Then
            If ERP_FlagValue2.Text <> "" Then
                ' ERP_FlagValue2 holds "/"-separated "from>to" rules; e.g. "A>B/A>C/B>D" with
                ' status A offers B and C.
                Dim tmpFlag = Split(ERP_FlagValue2.Text, "/")
                For i = 0 To UBound(tmpFlag, 1)
                    If GetLeftStr(tmpFlag(i), ">", True) = GetLeftStr(ComboBoxFlag.Text, "-", True) Then
                        ComboBoxFlag2.Items.Add(GetRightStr(tmpFlag(i), ">", True))
                    End If
                Next
            End If
        End If
        '清空内容
        DataGridViewERPITEM.Rows.Clear()
        DataGridViewERPBOM.Rows.Clear()
        DataGridViewERPBOM2.Rows.Clear()
        GetRecordIndex()
    End Sub
    ''' <summary>
    ''' Changes the Status of the selected ERP_Index record. The change is only allowed if
    ''' "current&gt;new" appears exactly in ERP_FlagValue2, where current is the status prefix of
    ''' ComboBoxFlag (the list filter) and new is ComboBoxFlag2; e.g. filter A and target B need a
    ''' rule "A&gt;B".
    ''' </summary>
    Private Sub CancelRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelRecord.Click
        Dim ErpConnStr As String, Sqlstr As String
        Try
            ' The database name and the item and BOM labels must all be filled before anything is
            ' changed.
            If txtDatabase2.Text = "" Or ERPITEM.Text = "" Or ERPBOM.Text = "" Then Exit Sub

            If (G_RegEdition(3) = False) Or ((G_RegCode(0, 0) = "B") Or (G_RegCode(0, 0) = "C")) And (G_RegCode(5, 0) = "0") Then Exit Sub

            Dim FlagJudge As Boolean = False
            Dim FlagTitle As String = GetLeftStr(ComboBoxFlag.Text, "-", True)
            Dim tmpFlag() As String = Nothing
            If ERP_FlagValue2.Text <> "" Then
                tmpFlag = Split(ERP_FlagValue2.Text, "/")
            Else
                MsgBox("未定义修改状态的规则。")
                Exit Sub
            End If
            For i = 0 To UBound(tmpFlag, 1)
                If FlagTitle & ">" & ComboBoxFlag2.Text = tmpFlag(i) Then
                    FlagJudge = True
                    Exit For
                End If
            Next
            If FlagJudge = False Then
                MsgBox("不允许改变该状态的记录。")
                Exit Sub
            Else
                If MsgBox("您确定要改变所选中的表状态？", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '----------------1、修改ERP_Index中的记录状态
            Dim recordcount = 0
            ErpConnStr = "Persist Security Info=False;" & "Data Source=" & txtServer2.Text & ";Initial Catalog=" & txtDatabase2.Text & ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text
            Sqlstr = "Update ERP_Index  SET ""Status"" = N'" & Replace(ComboBoxFlag2.Text, "'", "''") & "' " 'status 状态更新
            ' Only ERP_Index is updated, using the ID part of the selected entry; the rows in the
            ' intermediate tables are not touched.
            Sqlstr = Sqlstr & " WHERE (""ID"" = N'" & Replace(GetLeftStr(ComboBoxRecord.Text, "-", True), "'", "''") & "') "
            G_ExecuteSQL(ErpConnStr, Sqlstr, "CancelRecord-1", 1)

            ''清空内容
            DataGridViewERPITEM.Rows.Clear()
            DataGridViewERPBOM.Rows.Clear()
            DataGridViewERPBOM2.Rows.Clear()
            ' The list is reloaded, so under a status filter the changed record drops out of it.
            GetRecordIndex()

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：CancelRecord")
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the selected record from every intermediate table whose label carries a table name,
    ''' and then from ERP_Index. Deletion is allowed when ERP_FlagValue3 is empty or lists the
    ''' current status prefix among its "/"-separated statuses.
    ''' </summary>
    Private Sub DelRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelRecord.Click
        Dim ErpConnStr As String, Sqlstr As String
        Try
            If txtDatabase2.Text = "" Or ERPITEM.Text = "" Or ERPBOM.Text = "" Then Exit Sub

            If (G_RegEdition(3) = False) Or ((G_RegCode(0, 0) = "B") Or (G_RegCode(0, 0) = "C")) And (G_RegCode(5, 0) = "0") Then Exit Sub

            If ComboBoxRecord.Text = "" Then
                MsgBox("请先选择要删除的记录！")
                Exit Sub
            End If
            '必须满足两个要求：1、用户权限，2、状态符合删除要求
            Dim FlagJudge As Boolean = False
            Dim FlagTitle As String = GetLeftStr(ComboBoxFlag.Text, "-", True)
            Dim tmpFlag() As String
            If ERP_FlagValue3.Text = "" Then
                FlagJudge = True
            Else
                tmpFlag = Split(ERP_FlagValue3.Text, "/")
                For i = 0 To UBound(tmpFlag, 1)
                    If FlagTitle = tmpFlag(i) Then
                        FlagJudge = True
                        Exit For
                    End If
                Next
            End If
            If FlagJudge = False Then
                MsgBox("不允许删除该状态的记录。")
                Exit Sub
            Else
                If MsgBox("您确定要删除所选中的表内容？一旦删除不可恢复。", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '----------------1、删除ERP_Index记录
            Dim TableIndex As String = ComboBoxRecord.Text '记录表名
            ErpConnStr = "Persist Security Info=False;" & "Data Source=" & txtServer2.Text & ";Initial Catalog=" & txtDatabase2.Text & ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text

            TableIndex = GetLeftStr(ComboBoxRecord.Text, "-", True) '记录表名
            ' The "***" entry stands for all records, so a bulk delete is refused and a single
            ' record must be chosen.
            If TableIndex = "***" Then
                MsgBox("不允许批量删除，请选择具体记录再尝试。")
                Exit Sub
            End If
            Dim TableName As String = GetRightStr(ERPITEM.Text, "-", False)
            If TableName <> "" Then
                ' The data rows are deleted before the index entry, so the index row goes last.
                Sqlstr = "DELETE FROM " & QuoteSqlTableName(TableName) & " WHERE (""ID_Index"" = N'" & Replace(TableIndex, "'", "''") & "') "
                G_ExecuteSQL(ErpConnStr, Sqlstr, "DelRecord-2", 1)
            End If
            TableName = GetRightStr(ERPBOM.Text, "-", False)
            If TableName <> "" Then
                Sqlstr = "DELETE FROM " & QuoteSqlTableName(TableName) & " WHERE (""ID_Index"" = N'" & Replace(TableIndex, "'", "''") & "') "
                G_ExecuteSQL(ErpConnStr, Sqlstr, "DelRecord-3", 1)
            End If
            TableName = GetRightStr(ERPBOM2.Text, "-", False)
            If TableName <> "" Then
                Sqlstr = "DELETE FROM " & QuoteSqlTableName(TableName) & " WHERE (""ID_Index"" = N'" & Replace(TableIndex, "'", "''") & "') "
                G_ExecuteSQL(ErpConnStr, Sqlstr, "DelRecord-4", 1)
            End If

            Sqlstr = "DELETE FROM ERP_Index "
            Sqlstr = Sqlstr & " WHERE (""ID"" = N'" & Replace(TableIndex, "'", "''") & "') "
            G_ExecuteSQL(ErpConnStr, Sqlstr, "DelRecord-1", 1)

            ''清空内容
            DataGridViewERPITEM.Rows.Clear()
            DataGridViewERPBOM.Rows.Clear()
            DataGridViewERPBOM2.Rows.Clear()
            ComboBoxRecord.Items.Remove(TableIndex)
            ' The list is rebuilt from ERP_Index, so the deleted record no longer appears.
            GetRecordIndex()

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：DelRecord")
        End Try
    End Sub

    '*******************************************************************************************
    '*****************************       基础数据状态      ***************************************
    '*******************************************************************************************
    Private Sub ComboBoxBasicTempList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxBasicTempList.SelectedIndexChanged
        BasicDataINIT()
    End Sub

    ''' <summary>
    ''' Reloads the basic-data column settings for the chosen template. It returns False only when
    ''' no template is selected, and True otherwise, even if reading the settings failed.
    ''' </summary>
    Private Function BasicDataINIT() As Boolean
        BasicDataINIT = False
        If ComboBoxBasicTempList.Text = "" Then
            Exit Function
        End If

        ' The shared arrays are reset first, so if reading fails GetBasicDataColName finds Nothing
        ' and stops, instead of reusing the previous template's columns.
        g_BOM_Col_List_Basic = Nothing
        g_BOM_Col_Option_Basic = Nothing
        GetBOMTypeOption_Table("", ComboBoxBasicTempList.Text) '读取BOM2设置

        '4、获取列名
        GetBasicDataColName()

        '5、填写EXP表格顶表头
        ShowBasicDataTable()
        Return True
    End Function

    ''' <summary>
    ''' Builds two shared arrays from g_BOM_Col_List_Basic, using its rows 0 and 3.
    ''' g_BasicDataSearch gets the columns whose row 3 contains "[检索]". g_BasicDataTable gets the
    ''' columns up to the stop column.
    ''' </summary>
    Private Sub GetBasicDataColName()
        Dim ICount As Integer
        Try
            If g_BOM_Col_List_Basic Is Nothing Then '读取BOM时失败
                Exit Sub
            End If

            ' Starts with one empty slot, so when no column is marked for search, index 0 is still
            ' present but empty.
            ReDim g_BasicDataSearch(2, 0)
            ICount = 0
            For i As Integer = 0 To UBound(g_BOM_Col_List_Basic, 2)
                ' Err records the loop position, which is shown in the error message if an index
                ' fails.
                Err = "搜索列,i=" & i
                If InStr(g_BOM_Col_List_Basic(3, i), "[检索]") <> 0 Then
                    ' ReDim Preserve can only grow the last dimension, which is why columns are
                    ' counted along the second index.
                    ReDim Preserve g_BasicDataSearch(2, ICount)
                    g_BasicDataSearch(0, ICount) = g_BOM_Col_List_Basic(0, i)
                    g_BasicDataSearch(1, ICount) = g_BOM_Col_List_Basic(3, i)
                    ICount = ICount + 1
                End If
            Next
            ICount = UBound(g_BOM_Col_List_Basic, 2)
            ' A positive stop column limits the table, e.g. g_BOM_Col_Stop_Basic = 5 keeps columns
            ' 0 to 4; otherwise all columns are kept.
            If g_BOM_Col_Stop_Basic > 0 Then
                ICount = g_BOM_Col_Stop_Basic - 1
            End If
            ReDim g_BasicDataTable(1, ICount)
            For i As Integer = 0 To ICount
                Err = "搜索列,i=" & i
                g_BasicDataTable(0, i) = g_BOM_Col_List_Basic(0, i)
                g_BasicDataTable(1, i) = g_BOM_Col_List_Basic(3, i)
            Next
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：GetBasicDataColName-" & Err)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a name in double quotes and doubles any embedded quote, e.g. a"b becomes "a""b", so
    ''' spaces and other characters are read as part of the identifier.
    ''' </summary>
    Private Function QuoteSqlName(ByVal Name As String) As String
        Return """" & Replace(Name, """", """""") & """"
    End Function

    ''' <summary>
    ''' Quotes each dot-separated part on its own, e.g. dbo.T1 becomes "dbo"."T1"; a dot inside a
    ''' name is therefore always treated as a separator.
    ''' </summary>
    Private Function QuoteSqlTableName(ByVal Name As String) As String
        Dim Parts() As String = Split(Name, ".")
        For k As Integer = 0 To UBound(Parts, 1)
            Parts(k) = QuoteSqlName(Parts(k))
        Next
        Return Join(Parts, ".")
    End Function

End Class
