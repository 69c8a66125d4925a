' Loads the settings of a BOM template from the SK_BOM_List and SK_BOM_Option tables into
' form-level arrays, and turns the pack-and-go text rules on the form into folder and file-naming
' tables. GetBOMTypeOption reads the template chosen in ComboBoxBOMName. When a MULTIBOM count is
' set, it splits the per-BOM option lists, turns sort keys into 1-based rows of g_BOM_Col_List,
' and finishes by calling INIT_BOMInfo. INIT_PackInfo then rebuilds g_BOM_Col_List as the distinct
' column names named by the folder and rename rules, and uses GetSortFolderName to expand a
' bracketed lookup table into one folder rule per table row. GetBOMTypeOption_Table fills the
' separate _Basic arrays for a template named by the caller and leaves g_BOM_Col_List and
' g_BOM_Col_Option alone.
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swdocumentmgr
Imports System.Runtime.InteropServices

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds g_PackGoFolders, g_SortFolders and g_SortFiles from the form's text boxes. Rules have
    ''' the form "column:value". Each column name used by a rule is replaced by its 1-based position
    ''' in the rebuilt g_BOM_Col_List.
    ''' </summary>
    Private Sub INIT_PackInfo()
        g_PackGo = True
        g_BOM_Col_Code = 0

        Dim Path_BC As String
        Path_BC = txtPackSave.Text
        ' Adds a trailing backslash so that later folder joins need none, e.g. "Out" becomes
        ' "Out\".
        If Microsoft.VisualBasic.Right(Path_BC,1)<>"\" Then Path_BC=Path_BC & "\"
        
        Dim Data_Row() As String = Nothing
        Dim AllStr As String
        Dim n As Integer = 0

        Dim IsNewName As Boolean = True

        ' Slots 0 to 2 are fixed: the base path, the reference folder and the drawing folder.
        ' Folders from sort rules are appended from index 3.
        ReDim g_PackGoFolders(2)
        ' Emptying discards the template column list GetBOMTypeOption stored. From here, row 2
        ' holds only the distinct column names used by the sort and rename rules; column 0 stays
        ' empty without a sort rule, so UBound works on the list everywhere.
        ReDim g_BOM_Col_List(3, 0)


        g_PackGoFolders(0) = Path_BC
        g_PackGoFolders(1) = S_RefFolder.Text
        g_PackGoFolders(2) = S_DrwFolder.Text


        ReDim g_SortFolders(2, 0)

        ' Starts at -1 so that the first rule's increment lands it in column 0.
        n = -1
        '--------------------------------------
        If G_S_Sort Then
            AllStr = S_SortFolder.Text
            ' Both ";" and "/" separate rules, so "A:X;B:Y/A:Z" yields three rules.
            AllStr = Replace(AllStr, ";", "/")
            Data_Row = Split(AllStr, "/")

            Dim i As Integer
            For i = 0 To UBound(Data_Row)
                n = n + 1
                ReDim Preserve g_SortFolders(2, n)

                ' For rule "A:X", row 0 gets "A" and rows 1 and 2 both get "X". Row 2 is the
                ' folder name copied into g_PackGoFolders later.
                g_SortFolders(0, n) = GetLeftStr(Data_Row(i), ":", True)
                g_SortFolders(1, n) = GetRightStr(Data_Row(i), ":", True)
                g_SortFolders(2, n) = g_SortFolders(1, n)
                ' A bracketed value is expanded from a lookup table, and the expansion may
                ' overwrite this column and following ones. n then jumps to the last column so the
                ' next rule appends after the expanded ones. If the table has no rows, the column
                ' keeps its bracket text.
                If InStr(g_SortFolders(1, n), "[") <> 0 Then
                    GetSortFolderName(n)
                    n = UBound(g_SortFolders, 2)
                End If
            Next

            ' From here n is the last filled index of the distinct-name list, which is separate
            ' from the rule index i.
            n = 0

            ' Sized for the worst case in which every rule names a different column. The list is
            ' trimmed to n afterwards.
            ReDim Preserve g_BOM_Col_List(3, UBound(Data_Row))
            g_BOM_Col_List(2, 0) = GetLeftStr(Data_Row(0), ":", True)

            ' For "A:X;B:Y/A:Z", i=1 adds "B" at index 1, and i=2 finds "A" at index 0 and skips
            ' it, so the list becomes A, B.
            For i = 1 To UBound(Data_Row)
                IsNewName = True
                For j As Integer = 0 To i - 1
                    If GetLeftStr(Data_Row(i), ":", True) = g_BOM_Col_List(2, j) Then
                        IsNewName = False
                        Exit For
                    End If
                Next

                If IsNewName = True Then
                    n = n + 1
                    g_BOM_Col_List(2, n) = GetLeftStr(Data_Row(i), ":", True)
                End If
            Next

            ReDim Preserve g_BOM_Col_List(3, n)
            '--------------------------------------------
            ReDim Preserve g_PackGoFolders(2 + UBound(g_SortFolders, 2) + 1)
            For i = 0 To UBound(g_SortFolders, 2)
                If g_SortFolders(2, i) <> "" Then
                    g_PackGoFolders(3 + i) = g_SortFolders(2, i)
                Else
                    g_PackGoFolders(3 + i) = ""
                End If
            Next
            ' Replaces each column name with its 1-based list position, stored as text. For the
            ' example above, "A","B","A" become "1","2","1".
            For i = 0 To UBound(g_SortFolders, 2)
                For j As Integer = 0 To UBound(g_BOM_Col_List, 2)
                    If g_SortFolders(0, i) = g_BOM_Col_List(2, j) Then
                        g_SortFolders(0, i) = j + 1
                    End If
                Next
            Next
        End If

        ' Continues from the last sort-derived name so that rename columns append after them
        ' instead of overwriting them.
        If g_BOM_Col_List IsNot Nothing Then n = UBound(g_BOM_Col_List, 2)

        IsNewName = True
        Data_Row = Nothing

        '-----------------------------------------
        If G_S_Rename Then

            AllStr = S_SortFile.Text
            AllStr = Replace(AllStr, ";", "/")
            Data_Row = Split(AllStr, "/")

            ' One row per rename rule: column 0 holds the column name and column 1 holds the text
            ' right of ":".
            ReDim g_SortFiles(UBound(Data_Row), 1)

            Dim i As Integer
            For i = 0 To UBound(Data_Row)
                g_SortFiles(i, 0) = GetLeftStr(Data_Row(i), ":", True)
                g_SortFiles(i, 1) = GetRightStr(Data_Row(i), ":", True)
            Next

            ' Reserves room for every rename rule to add a new name. Unused slots are trimmed at
            ' the ReDim below.
            ReDim Preserve g_BOM_Col_List(3, UBound(g_BOM_Col_List, 2) + UBound(Data_Row) + 1)

            For i = 0 To UBound(Data_Row)
                IsNewName = True
                ' The bound is the current n, which grows as names are added, so a name repeated
                ' within the rename rules is also stored only once.
                For j As Integer = 0 To n
                    If GetLeftStr(Data_Row(i), ":", True) = g_BOM_Col_List(2, j) Then
                        IsNewName = False
                        Exit For
                    End If
                Next

                If IsNewName = True Then
                    n = n + 1
                    g_BOM_Col_List(2, n) = GetLeftStr(Data_Row(i), ":", True)
                End If
            Next
            ReDim Preserve g_BOM_Col_List(3, n)
            ' Converts each rename rule's column name to its 1-based position, as is done for the
            ' folder rules.
            For i = 0 To UBound(g_SortFiles, 1)
                For j As Integer = 0 To UBound(g_BOM_Col_List, 2)
                    If g_SortFiles(i, 0) = g_BOM_Col_List(2, j) Then
                        g_SortFiles(i, 0) = j + 1
                    End If
                Next
            Next
        End If



    End Sub

    ''' <summary>
    ''' Replaces column `line` of g_SortFolders, and as many following columns as needed, with one
    ''' rule per row of SK_BOM_CheckList for the table named in brackets. Each new column keeps the
    ''' original column name. Any error is swallowed, so the columns written before the failure
    ''' remain.
    ''' </summary>
    Private Sub GetSortFolderName(ByVal line As Integer)
        Try
            Dim ListName As String
            ' Saved first because the loop overwrites column `line`, including its row 0.
            Dim Line_Name As String = g_SortFolders(0, line)
            Dim Table_Name As String = GetStrIn2Sign(g_SortFolders(1, line), "[", "]")
            ' Single quotes in the table name are doubled so that they stay inside the SQL string
            ' literal.
            ListName = "SELECT MatchedValue, CorrespondingValue " &
                        " FROM SK_BOM_CheckList " &
                        " WHERE (TBName = '" & Replace(Table_Name, "'", "''") & "') "

            Dim dt As DataTable = Execute_SQL("", ListName)

            If (dt.Rows.Count <> 0) Then

                For j As Integer = 0 To dt.Rows.Count - 1
                    ' Each pass resizes the array so that it ends at the column being written.
                    ' After the loop its upper bound is the last row written, and the caller reads
                    ' it back.
                    ReDim Preserve g_SortFolders(2, line)
                    g_SortFolders(0, line) = Line_Name
                    g_SortFolders(1, line) = dt.Rows(j)(0) '文件夹内容
                    g_SortFolders(2, line) = dt.Rows(j)(1) '文件名称
                    line = line + 1
                Next
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the template chosen in ComboBoxBOMName. It fills g_BOM_Col_List and g_BOM_Col_Option,
    ''' derives the sort, header and preview settings, sets g_BOM_SQL_OK and calls INIT_BOMInfo. A
    ''' failed database check exits before anything is loaded.
    ''' </summary>
    Private Sub GetBOMTypeOption()
        Dim ListName As String
        Dim dt As DataTable
        Dim RowCount As Integer = 0
        Dim BOMType As String
        Try
            ' The database and table checks run only when G_S_SaveSQL is set.
            If G_S_SaveSQL Then
                If TestSQLDB(G_SKSQLName, 1) = False Then
                    MsgBox("在使用本工具之前，请先在【设置】页面创建数据库实例。")
                    Exit Sub
                Else
                    If TestSQLDB(G_SKSQLName, 1) = False Or TestSQLiteTable(G_SKSQLName, "SK_BOM_List", "") = False Or TestSQLiteTable(G_SKSQLName, "SK_BOM_Option", "") = False Then
                        MsgBox("在使用本工具之前，请先在【设置】中导入BOM模板选项信息。")
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "GetBOMTypeOption1")
        End Try

        BOMType = ComboBoxBOMType2.Text
        If BOMType = "到中间表" Or BOMType = "到Excel" Then
            If ComboBoxTask.Text = "ERP接口" Then BOMType = "ERP接口"
        End If

        'Run "-----------Get BOM List---------------------------------------"
        Try

            ListName = "SELECT 显示, 列号, 变量, 类型 " & _
                        " FROM SK_BOM_List " & _
                        " WHERE (模板 LIKE '" & Replace(ComboBoxBOMName.Text, "'", "''") & ".%')"


            ' The query text on this line replaces the one built just above. LIKE with name & ".%"
            ' matches the template name followed by a dot and any ending, e.g. "Std" matches
            ' "Std.xlsx".
            ListName = "SELECT Title, ColumnNo, ValueName, Type " & _
            " FROM SK_BOM_List " & _
            " WHERE (TMName LIKE '" & Replace(ComboBoxBOMName.Text, "'", "''") & ".%')"

            dt = Execute_SQL("", ListName)
            RowCount = dt.Rows.Count

            If RowCount <> 0 Then
                ' The first index is the field (0 Title, 1 ColumnNo, 2 ValueName, 3 Type) and the
                ' second index is the record.
                ReDim g_BOM_Col_List(3, RowCount - 1)

                For i As Integer = 0 To 3
                    For k As Integer = 0 To RowCount - 1
                        g_BOM_Col_List(i, k) = dt.Rows(k)(i)
                    Next
                Next
            End If

            ' With no matching rows the previous contents stay in place. The method stops here
            ' only if the list was never filled.
            If g_BOM_Col_List Is Nothing Then Exit Sub
        Catch ex As Exception
            g_BOM_SQL_OK = False
            MsgBox(ex.Message & vbCrLf & "Err: GetBOMList")
        End Try

        'Run "------Get BOM Type Option-------"
        Try
            ListName = "SELECT 开始行号, BOM, 焊件标识, 排除变量, 汇总变量, 表名, 打包信息, 排序, 结构排序, 表头, 命名, BOM选项, 模板 " & _
                " FROM SK_BOM_Option " & _
                " WHERE (模板 LIKE '" & Replace(ComboBoxBOMName.Text, "'", "''") & ".%')  "

            ListName = "SELECT StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName " & _
                " FROM SK_BOM_Option " & _
                " WHERE (TMName LIKE '" & Replace(ComboBoxBOMName.Text, "'", "''") & ".%')  "

            dt = Execute_SQL("", ListName)
            RowCount = dt.Rows.Count

            ' Only the first matching row is used, field i going to slot i. Slot 3 is Exclude, 4
            ' Summary, 7 SumSort, 8 TreeSort, 9 Header and 11 BomOpts.
            ReDim g_BOM_Col_Option(g_ExlOption)
            If RowCount <> 0 Then
                For i As Integer = 0 To g_ExlOption
                    g_BOM_Col_Option(i) = dt.Rows(0)(i).ToString
                Next
            End If

            Dim Data_Row() As String
            g_BOM_Col_Option_Multi = Nothing
            If g_BOM_Col_Option(11) <> "" Then
                If InStr(g_BOM_Col_Option(11).ToUpper, "[MULTIBOM=") <> 0 Then
                    Data_Row = Split(g_BOM_Col_Option(11).ToUpper, "/")
                    For i As Integer = 0 To UBound(Data_Row)
                        If InStr(Data_Row(i), "[MULTIBOM=") <> 0 Then
                            ' Val reads the leading digits, so "[MULTIBOM=2]" gives 2 and the
                            ' second dimension spans BOMs 0 and 1.
                            ReDim g_BOM_Col_Option_Multi(g_ExlOption, Val(GetRightStr(Data_Row(i), "=", True)) - 1)
                            Exit For
                        End If
                    Next

                    ' Exclude "A/B" with two BOMs gives Multi(3,0)="A" and Multi(3,1)="B", and the
                    ' active value becomes "A", upper-cased.
                    If InStr(g_BOM_Col_Option(3), "/") <> 0 Then
                        Data_Row = Split(g_BOM_Col_Option(3).ToUpper, "/")
                        For i As Integer = 0 To UBound(g_BOM_Col_Option_Multi, 2)
                            g_BOM_Col_Option_Multi(3, i) = Data_Row(i)
                        Next
                        g_BOM_Col_Option(3) = g_BOM_Col_Option_Multi(3, 0)
                    End If

                    If InStr(g_BOM_Col_Option(4), "/") <> 0 Then
                        Data_Row = Split(g_BOM_Col_Option(4).ToUpper, "/")
                        For i As Integer = 0 To UBound(g_BOM_Col_Option_Multi, 2)
                            g_BOM_Col_Option_Multi(4, i) = Data_Row(i)
                        Next
                        g_BOM_Col_Option(4) = g_BOM_Col_Option_Multi(4, 0)
                    End If

                    If InStr(g_BOM_Col_Option(7), "/") <> 0 Then
                        Data_Row = Split(g_BOM_Col_Option(7).ToUpper, "/")
                        For i As Integer = 0 To UBound(g_BOM_Col_Option_Multi, 2)
                            g_BOM_Col_Option_Multi(7, i) = Data_Row(i)
                        Next
                        g_BOM_Col_Option(7) = g_BOM_Col_Option_Multi(7, 0)
                    End If

                    ' TreeSort separates its per-BOM values with "|", not "/".
                    If InStr(g_BOM_Col_Option(8), "|") <> 0 Then
                        Data_Row = Split(g_BOM_Col_Option(8).ToUpper, "|")
                        For i As Integer = 0 To UBound(g_BOM_Col_Option_Multi, 2)
                            g_BOM_Col_Option_Multi(8, i) = Data_Row(i)
                        Next
                        g_BOM_Col_Option(8) = g_BOM_Col_Option_Multi(8, 0)
                    End If

                    If InStr(g_BOM_Col_Option(11), "[MULTICOLCOPY=") <> 0 Then
                        Data_Row = Split(g_BOM_Col_Option(11).ToUpper, "/")
                        For i As Integer = 0 To UBound(Data_Row)
                            If InStr(Data_Row(i), "[MULTICOLCOPY=") <> 0 Then
                                ' In "[MULTICOLCOPY=a|b]" the "]" is removed and the part after
                                ' "=" is split on "|", one entry per BOM.
                                Data_Row(i) = Replace(Data_Row(i), "]", "")
                                Data_Row(i) = GetRightStr(Data_Row(i), "=", True)
                                ' Data_Row is reassigned inside the loop over it, so the Exit For
                                ' that follows stops the outer loop from indexing the replaced
                                ' array.
                                Data_Row = Split(Data_Row(i), "|")
                                For j As Integer = 0 To UBound(g_BOM_Col_Option_Multi, 2)
                                    g_BOM_Col_Option_Multi(11, j) = Data_Row(j)
                                Next
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' Full-width semicolons are normalised so that either form separates sort keys.
            g_BOM_Col_Option(7) = Replace(g_BOM_Col_Option(7), "；", ";")
            g_BOM_SumSort = Split(g_BOM_Col_Option(7), ";")
            If g_BOM_SumSort IsNot Nothing Then
                For i As Integer = 0 To UBound(g_BOM_SumSort)
                    For j As Integer = 0 To UBound(g_BOM_Col_List, 2)
                        ' Sort keys become 1-based rows of g_BOM_Col_List. A key matches on
                        ' ColumnNo or on the part GetLeftStr returns before "-", so key "3"
                        ' matches ColumnNo "3-1"; the first match wins. Unmatched keys stay as text.
                        If g_BOM_SumSort(i) = g_BOM_Col_List(1, j) Or g_BOM_SumSort(i) = GetLeftStr(g_BOM_Col_List(1, j), "-", True) Then g_BOM_SumSort(i) = j + 1 : Exit For
                    Next
                Next
            End If

            g_BOM_Col_Option(8) = Replace(g_BOM_Col_Option(8), "；", ";")
            g_BOM_TreeSort = Split(g_BOM_Col_Option(8), ";")
            ' Removes one leading and one trailing "/" from the first tree-sort key only. For
            ' "/3;5", the keys become "3" and "5".
            If Microsoft.VisualBasic.Left(g_BOM_TreeSort(0), 1) = "/" Then g_BOM_TreeSort(0) = Microsoft.VisualBasic.Right(g_BOM_TreeSort(0), Len(g_BOM_TreeSort(0)) - 1)
            If Microsoft.VisualBasic.Right(g_BOM_TreeSort(0), 1) = "/" Then g_BOM_TreeSort(0) = Microsoft.VisualBasic.Left(g_BOM_TreeSort(0), Len(g_BOM_TreeSort(0)) - 1)
            For i As Integer = 0 To UBound(g_BOM_TreeSort)
                For j As Integer = 0 To UBound(g_BOM_Col_List, 2)
                    If g_BOM_TreeSort(i) = g_BOM_Col_List(1, j) Or g_BOM_TreeSort(i) = GetLeftStr(g_BOM_Col_List(1, j), "-", True) Then g_BOM_TreeSort(i) = j + 1 : Exit For
                Next
            Next
            g_BOM_Title = Nothing
            ' Header pairs use "label:value" separated by "/", and a full-width colon is accepted.
            ' "T:X/U:Y" gives two rows in g_BOM_Title.
            If Len(g_BOM_Col_Option(9)) > 0 Then
                g_BOM_Col_Option(9) = Replace(g_BOM_Col_Option(9), "：", ":")
                Data_Row = Split(g_BOM_Col_Option(9), "/")
                If Data_Row IsNot Nothing Then
                    ' Only columns 0 and 1 are filled here.
                    ReDim g_BOM_Title(UBound(Data_Row), 2)
                    For i As Integer = 0 To UBound(Data_Row)
                        g_BOM_Title(i, 0) = GetLeftStr(Data_Row(i), ":", True)
                        g_BOM_Title(i, 1) = GetRightStr(Data_Row(i), ":", True)
                    Next
                End If
            End If

            ' Reset first so that a template without a PREVIEW entry turns preview off.
            g_PreView = False
            If g_BOM_Col_Option(11) <> "" Then
                Dim PreviewValue As String = ""
                Data_Row = Split(Replace(g_BOM_Col_Option(11).ToUpper, "]", ""), "/")
                For i As Integer = 0 To UBound(Data_Row)
                    If GetLeftStr(Data_Row(i), "=", True) = "[PREVIEW" Then
                        PreviewValue = GetRightStr(Data_Row(i), "=", True)
                        ' PreviewValue is compared as a number. "1" turns preview on, and a non-numeric
                        ' value throws into the outer Catch, leaving g_BOM_SQL_OK False.
                        If PreviewValue = 1 Then
                            g_PreView = True
                        End If
                        Exit For
                    End If
                Next
            End If

            ' Set only after every step above has succeeded. INIT_BOMInfo then runs on the options
            ' just loaded.
            g_BOM_SQL_OK = True
            INIT_BOMInfo()

        Catch ex As Exception
            g_BOM_SQL_OK = False
            MsgBox(ex.Message & vbCrLf & "错误位置：GetBOMTypeOption。您可能需要升级配置数据。请在选项页面点击保存，并导入新模板，来更新数据。")
        End Try
    End Sub

    ''' <summary>
    ''' Loads template BOMName into the _Basic arrays by the same queries as GetBOMTypeOption,
    ''' without the multi-BOM or sort parsing, and splits StartRow into a start line and a stop
    ''' column.
    ''' </summary>
    Private Sub GetBOMTypeOption_Table(ByVal BOMType As String, ByVal BOMName As String)
        Dim ListName As String
        Dim dt As DataTable
        Dim RowCount As Integer = 0
        Try
            If G_S_SaveSQL Then
                If TestSQLDB(G_SKSQLName, 1) = False Then
                    MsgBox("在使用本工具之前，请先在【设置】页面创建数据库实例。")
                    Exit Sub
                Else
                    If TestSQLDB(G_SKSQLName, 1) = False Or TestSQLiteTable(G_SKSQLName, "SK_BOM_List", "") = False Or TestSQLiteTable(G_SKSQLName, "SK_BOM_Option", "") = False Then
                        MsgBox("在使用本工具之前，请先在【设置】中导入BOM模板选项信息。")
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "GetBOMTypeOption_Table")
        End Try

        'Run "-----------Get BOM List---------------------------------------"
        Try
            ListName = "SELECT Title, ColumnNo, ValueName, Type " & _
                " FROM SK_BOM_List " & _
                " WHERE (TMName LIKE '" & Replace(BOMName, "'", "''") & ".%')"
            dt = Execute_SQL("", ListName)
            RowCount = dt.Rows.Count
            If RowCount <> 0 Then
                ' Same layout as g_BOM_Col_List: the first index is the field and the second is
                ' the record. With no rows, the previous contents stay.
                ReDim g_BOM_Col_List_Basic(3, RowCount - 1)

                For i As Integer = 0 To 3
                    For k As Integer = 0 To RowCount - 1
                        g_BOM_Col_List_Basic(i, k) = dt.Rows(k)(i)
                    Next
                Next
            End If
        Catch ex As Exception
            g_BOM_SQL_OK = False
            MsgBox(ex.Message & vbCrLf & "Err: GetBOMList")
        End Try

        'Run "------Get BOM Type Option-------"
        Try

            ListName = "SELECT StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName " & _
                " FROM SK_BOM_Option " & _
                " WHERE (TMName LIKE '" & Replace(BOMName, "'", "''") & ".%')  "

            dt = Execute_SQL("", ListName)
            RowCount = dt.Rows.Count

            ' Only the first matching row is used, field i going to slot i.
            ReDim g_BOM_Col_Option_Basic(g_ExlOption)
            If RowCount <> 0 Then
                For i As Integer = 0 To g_ExlOption
                    g_BOM_Col_Option_Basic(i) = dt.Rows(0)(i).ToString
                Next
            End If
            ' StartRow "5/12" gives start line "5" and stop column "12". A value without "/", such
            ' as "5", gives start line "5" and stop column 0.
            If InStr(g_BOM_Col_Option_Basic(0), "/") <> 0 Then
                g_BOM_Line_Start_Basic = GetLeftStr(g_BOM_Col_Option_Basic(0), "/", True)
                g_BOM_Col_Stop_Basic = GetRightStr(g_BOM_Col_Option_Basic(0), "/", True)
            Else
                g_BOM_Line_Start_Basic = g_BOM_Col_Option_Basic(0)
                g_BOM_Col_Stop_Basic = 0
            End If

        Catch ex As Exception
            g_BOM_SQL_OK = False
            MsgBox(ex.Message & vbCrLf & "您可能需要升级配置数据。请在选项页面点击保存，并导入新模板，来更新数据。")
        End Try

    End Sub


End Class
