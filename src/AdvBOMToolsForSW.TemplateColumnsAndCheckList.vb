' Stores a BOM template's column grid and option grid in SK_BOM_List and SK_BOM_Option, edits that
' column grid (add, insert, delete, move left or right), and imports a two-column Excel lookup
' list into SK_BOM_CheckList for display. Column moves share g_ColIndex1 and g_ColIndex2, the old
' and new position of the last moved column, so repeated move clicks keep following the same
' column until a cell click resets g_ColIndex2 to -1. Importing fills g_CheckList through
' ReadCheckList or EP_ReadCheckList first, and UpdateCheckList_Click then writes it out, so the
' read must succeed before any row is deleted. Template saving goes through Update_SQL or
' ExecuteSQLite depending on G_S_SaveSQL, while check-list rows always go through ExecuteSQLite.
Imports System.Object
Imports System.IO
Imports System.IO.File
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Environment
Imports Microsoft.VisualBasic.Collection
Imports Microsoft.Win32
Imports System.Management
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports MelvoVia.PublicVariables
Imports MelvoVia.PublicFunctions
Imports CommonTools.Common
Imports CommonTools.CommSQLiteDb
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.Office.Interop

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a cell or control value into text for a quoted SQL literal by doubling each single
    ''' quote, so O'Neil becomes O''Neil; Nothing and DBNull both become an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse TypeOf value Is DBNull Then
            Return ""
        End If
        Return Microsoft.VisualBasic.Strings.Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Saving replaces rather than appends: all rows for the template name are deleted from both
    ''' tables, then one row per grid column and one options row are inserted again. Without the
    ''' deletes, each save would add duplicates.
    ''' </summary>
    Private Sub 保存模板设置ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 保存模板设置ToolStripMenuItem.Click
        Try
            If G_RegEdition(2) = False Then
                Exit Sub
            End If
            Dim BomSQL, TemplateName As String
            TemplateName = ComBoxBOMDel.Text
            If TemplateName = "" Then
                MsgBox("请先选择报表类型和模板记录。")
                Exit Sub
            End If

            ' Both sides are compared in upper case, so a template saved as "Std" is also replaced
            ' when saving "STD".
            BomSQL = "DELETE From SK_BOM_List " & " WHERE (" & "UPPER(TMName) = '" & SqlText(TemplateName.ToUpper) & "') "
            If G_S_SaveSQL = True Then
                Update_SQL("", BomSQL, Err)
            Else
                Call ExecuteSQLite(BomSQL, "", "")
            End If

            BomSQL = "DELETE From SK_BOM_Option " & " WHERE (" & "UPPER(TMName) = '" & SqlText(TemplateName.ToUpper) & "') "
            If G_S_SaveSQL = True Then
                Update_SQL("", BomSQL, Err)
            Else
                Call ExecuteSQLite(BomSQL, "", "")
            End If

            Dim i, j As Integer
            ' Column 0 is skipped. Each other column becomes one SK_BOM_List row, and its rows 0
            ' to 3 supply Title, ColumnNo, ValueName and Type. The grid therefore needs at least
            ' four rows; with fewer, Rows(3) throws and the catch only shows the message.
            For j = 1 To DataGridViewBOMList.ColumnCount - 1
                BomSQL = ("INSERT INTO " & "SK_BOM_List " & " (Title, ColumnNo, ValueName, Type, BOM, TMName, DBName) " & " VALUES " _
                    & "('" & SqlText(DataGridViewBOMList.Rows(0).Cells(j).Value) & "', " _
                    & "'" & SqlText(DataGridViewBOMList.Rows(1).Cells(j).Value) & "', " _
                    & " '" & SqlText(DataGridViewBOMList.Rows(2).Cells(j).Value) & "', " _
                    & "'" & SqlText(DataGridViewBOMList.Rows(3).Cells(j).Value) & "', " _
                    & " '" & SqlText(ComBoxBOMSet.Text) & "', '" & SqlText(TemplateName) & "', '" & SqlText(S_ComName.Text) & "')")

                Err = "SK_BOM_List"
                If G_S_SaveSQL = True Then
                    Update_SQL("", BomSQL, Err)
                Else
                    Call ExecuteSQLite(BomSQL, "", "")
                End If
            Next

            ' Row 1 of the option grid maps to the BOM column in the insert below, so it is
            ' overwritten with the chosen BOM set to match what was written to SK_BOM_List.
            DataGridViewBOMOpt.Rows(1).Cells(1).Value = ComBoxBOMSet.Text
            BomSQL = ("INSERT INTO " & "SK_BOM_Option " & " (StartRow, BOM, WeldmentMark, Exclude, Summary, TBName, PackGo, SumSort, TreeSort, Header, CodeRule, BomOpts, TMName, DBName) " _
                      & " VALUES " & "(")
            ' Values are taken from cell 1 of each option row in row order and matched by position
            ' to StartRow through BomOpts, twelve columns in all. Row 0 goes to StartRow, row 1 to
            ' BOM, row 11 to BomOpts, so the grid must hold exactly twelve rows. Each value ends
            ' with a comma, so TMName and DBName follow directly.
            For i = 0 To DataGridViewBOMOpt.Rows.Count - 1
                BomSQL = BomSQL & " '" & SqlText(DataGridViewBOMOpt.Rows(i).Cells(1).Value) & "', "
            Next
            BomSQL = BomSQL & " '" & SqlText(TemplateName) & "', '" & SqlText(S_ComName.Text) & "')"

            Err = "SK_BOM_Option"
            If G_S_SaveSQL = True Then
                Update_SQL("", BomSQL, Err)
            Else
                Call ExecuteSQLite(BomSQL, "", "")
            End If
            MsgBox("模板设置保存完毕。")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DelBOMName runs only when G_RegOK is set and the settings file was read; without
    ''' registration the click does nothing silently.
    ''' </summary>
    Private Sub DelBOMFromSQL_Click(sender As Object, e As EventArgs) Handles DelBOMFromSQL.Click
        If G_RegOK = False Then
            Exit Sub
        End If
        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
        Else
            Call DelBOMName()
        End If
    End Sub
    ''' <summary>
    ''' The blank text column is appended after the last column.
    ''' </summary>
    Private Sub 添加列ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 添加列ToolStripMenuItem.Click
        DataGridViewBOMList.Columns.Add(New DataGridViewTextBoxColumn())
    End Sub

    ''' <summary>
    ''' The new column goes before the current cell's column. When column 0 is current, or the grid
    ''' has no columns, it is appended at the end instead, so nothing is ever placed ahead of column
    ''' 0, which saving skips.
    ''' </summary>
    Private Sub 插入列ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 插入列ToolStripMenuItem.Click
        If DataGridViewBOMList.Columns.Count = 0 Then
            DataGridViewBOMList.Columns.Add(New DataGridViewTextBoxColumn())
        Else
            Dim index As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex
            If index > 0 Then
                DataGridViewBOMList.Columns.Insert(index, New DataGridViewTextBoxColumn())
            Else
                DataGridViewBOMList.Columns.Add(New DataGridViewTextBoxColumn())
            End If

        End If
    End Sub

    Private Sub 删除列ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除列ToolStripMenuItem.Click
        If DataGridViewBOMList.Columns.Count <> 0 Then
            Dim index As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex
            ' Column 0 is never removed.
            If index > 0 Then
                DataGridViewBOMList.Columns.RemoveAt(index)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves a column by copying its cell values into a new text column at the target position and
    ''' then removing the original. Only values move; header text and other settings of the original
    ''' column are replaced by a new column's defaults. The moved column is selected in curRow, and
    ''' g_ColIndex1/g_ColIndex2 record its old and new index for the next move.
    ''' </summary>
    Private Sub ColLeftRight(ByVal t_DataGridView As DataGridView, ByVal colIndex As Integer, ByVal LeftRight As String)
        Try
            If t_DataGridView.Columns.Count <= 0 Then
                Exit Sub
            End If
            Dim curRow As Integer = t_DataGridView.CurrentRow.Index
            Dim rowmax As Integer = t_DataGridView.Rows.Count - 1
            Dim columnmax As Integer = t_DataGridView.Columns.Count - 1

            ' VB array bounds are inclusive, so this holds rowmax + 1 values, one per row.
            Dim Cellvalue(rowmax) As String
            Dim i As Integer
            If LeftRight = "L" Then
                If colIndex <= 0 Then
                    Exit Sub
                End If
                For i = 0 To rowmax
                    Cellvalue(i) = t_DataGridView.Rows.Item(i).Cells(colIndex).Value
                Next
                ' Example, moving column 3 left: the new column is inserted at 2, which shifts the
                ' original to 4, so RemoveAt(colIndex + 1) removes index 4 and the values end up
                ' at index 2.
                t_DataGridView.Columns.Insert(colIndex - 1, New DataGridViewTextBoxColumn())
                For i = 0 To rowmax
                    t_DataGridView.Rows.Item(i).Cells(colIndex - 1).Value = Cellvalue(i)
                Next
                t_DataGridView.Columns.RemoveAt(colIndex + 1)
                t_DataGridView.ClearSelection()
                t_DataGridView.Rows.Item(curRow).Cells(colIndex - 1).Selected = True
                g_ColIndex1 = colIndex
                g_ColIndex2 = colIndex - 1
            Else
                If colIndex >= columnmax Then
                    Exit Sub
                End If
                For i = 0 To rowmax
                    Cellvalue(i) = t_DataGridView.Rows.Item(i).Cells(colIndex).Value
                Next
                ' Example, moving column 3 right: the new column is inserted at 5, after neighbour
                ' 4. Removing the original at 3 shifts it down to 4, which is why colIndex + 1 is
                ' selected.
                t_DataGridView.Columns.Insert(colIndex + 2, New DataGridViewTextBoxColumn())
                For i = 0 To rowmax
                    t_DataGridView.Rows.Item(i).Cells(colIndex + 2).Value = Cellvalue(i)
                Next
                t_DataGridView.Columns.RemoveAt(colIndex)
                t_DataGridView.ClearSelection()
                t_DataGridView.Rows.Item(curRow).Cells(colIndex + 1).Selected = True
                g_ColIndex1 = colIndex
                g_ColIndex2 = colIndex + 1
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any click, double click or entry into a cell clears g_ColIndex2, so the next move starts
    ''' from the current cell rather than the remembered position of the last moved column.
    ''' </summary>
    Private Sub DataGridViewBOMList_CellClickOrEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewBOMList.CellClick, DataGridViewBOMList.CellDoubleClick, DataGridViewBOMList.CellEnter
        Try
            If DataGridViewBOMList.Columns.Count = 0 Then
                Exit Sub
            End If

            Dim rowIndex As Integer = DataGridViewBOMList.CurrentCell.RowIndex
            Dim colIndex As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex
            If rowIndex >= 0 And colIndex >= 0 Then
                g_ColIndex2 = -1
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "出错位置：DataGridViewBOMList")
        End Try
    End Sub

    Private Sub 左移列ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 左移列ToolStripMenuItem.Click
        Try
            If Not DataGridViewBOMList Is Nothing Then
                If DataGridViewBOMList.Columns.Count <= 0 Then
                    Exit Sub
                End If
                Dim colIndex As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex
                ' Columns 0 and 1 are not moved left, which keeps column 0 at the front.
                If colIndex <= 1 Then
                    Exit Sub
                End If
                ' After a previous move, g_ColIndex2 holds the moved column's new index, so
                ' repeated clicks keep shifting it. Example: after moving 4 left, g_ColIndex1 is 4
                ' and g_ColIndex2 is 3, so the next click moves column 3 to 2.
                If g_ColIndex2 <> -1 And g_ColIndex2 <> g_ColIndex1 Then
                    colIndex = g_ColIndex2
                End If

                g_ColIndex2 = colIndex
                If colIndex > 1 Then
                    Call ColLeftRight(DataGridViewBOMList, colIndex, "L")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub 右移列ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 右移列ToolStripMenuItem.Click
        Try
            If Not DataGridViewBOMList Is Nothing Then
                If DataGridViewBOMList.Columns.Count <= 0 Then
                    Exit Sub
                End If
                Dim colIndex As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex
                ' Column 0 never moves right. The last column is rejected inside ColLeftRight.
                If colIndex = 0 Then
                    Exit Sub
                End If
                If g_ColIndex2 <> -1 And g_ColIndex2 <> g_ColIndex1 Then
                    colIndex = g_ColIndex2
                End If
                g_ColIndex2 = colIndex
                Call ColLeftRight(DataGridViewBOMList, colIndex, "R")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ' ====================================================================================
    'checklist tab actions
    ' ====================================================================================
    Private Sub btnCheckList_Click(sender As Object, e As EventArgs) Handles btnCheckList.Click
        Try
            Dim openFileDialog1 As New OpenFileDialog()
            With openFileDialog1
                .Filter = "Excel File (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm|All files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "选择数据文件（Excel格式）"
            End With
            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                ' Any forward slashes in the chosen path are stored as backslashes, since the
                ' import later splits the path on "\".
                TextCheckList.Text = openFileDialog1.FileName.Replace("/", "\")
            End If
            openFileDialog1.Dispose()
            openFileDialog1 = Nothing
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Err: btnExeclSource")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when at least one row was read. The first worksheet is read from row 2
    ''' downward, stopping at the first row whose column A is empty. Column A goes to g_CheckList(0,
    ''' n) and column B to g_CheckList(1, n). With the EPPlus flag set, the whole read is delegated
    ''' to EP_ReadCheckList.
    ''' </summary>
    Private Function ReadCheckList() As Boolean
        ReadCheckList = False
        If G_EPPlusExcel = True Then
            ReadCheckList = EP_ReadCheckList()
            Exit Function
        End If

        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet
        Dim xlStarted As Boolean = False
        Try
            ' Reuses a running Excel instance and starts a new one only when none is found; only
            ' an instance started here is quit, a running one keeps the user's workbooks.
            xlApp = GetObject(, "Excel.Application")
        Catch ex As Exception
            xlApp = CreateObject("Excel.Application")
            xlStarted = True
        End Try
        Try
            If xlApp Is Nothing Then
                MsgBox("创建EXCEL对象失败！")
                Exit Function
            End If
            xlApp.DisplayAlerts = False
            xlBook = xlApp.Workbooks.Open(TextCheckList.Text.Trim)

            xlSheet = xlBook.Worksheets(1)
            ' With A2 empty the function returns False and g_CheckList keeps its earlier contents.
            If xlSheet.Cells(2, 1).Value Is Nothing Then Exit Function

            Dim rcount As Integer
            rcount = 0
            ReDim g_CheckList(1, rcount)
            Do While Not xlSheet.Cells(2 + rcount, 1).Value Is Nothing
                ' ReDim Preserve can only grow the last dimension, so the row index is kept last.
                ' Example: A2 to A4 filled and A5 empty gives bounds (1, 2), three entries.
                ReDim Preserve g_CheckList(1, rcount)
                g_CheckList(0, rcount) = xlSheet.Cells(2 + rcount, 1).Value.ToString
                ' An empty column B next to a filled column A makes Value Nothing, so ToString
                ' throws, the catch reports it, and the function returns False.
                g_CheckList(1, rcount) = xlSheet.Cells(2 + rcount, 2).Value.ToString
                rcount += 1
            Loop
            xlSheet = Nothing
            ReadCheckList = True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Err: ReadCheckList")
        Finally
            ' The workbook is closed on every way out, also after an empty A2 or an error.
            If xlBook IsNot Nothing Then xlBook.Close()
            If xlStarted Then xlApp.Quit() Else If xlApp IsNot Nothing Then xlApp.DisplayAlerts = True
        End Try
    End Function

    ''' <summary>
    ''' Reads the same layout as the COM path through an EPPlus package, with rows from 2 down, A as
    ''' key and B as value, and stops at the first empty A. The package is disposed in Finally on
    ''' every way out.
    ''' </summary>
    Private Function EP_ReadCheckList() As Boolean
        EP_ReadCheckList = False
        Dim ExcelPack As OfficeOpenXml.ExcelPackage = Nothing
        Try
            ExcelPack = New OfficeOpenXml.ExcelPackage(New IO.FileInfo(TextCheckList.Text))
            Dim xlSheet As OfficeOpenXml.ExcelWorksheet = ExcelPack.Workbook.Worksheets(1)

            If ExcelPack Is Nothing Then
                MsgBox("xlApp Is Nothing")
                Exit Function
            End If

            If xlSheet.Cells(2, 1).Value Is Nothing Then Exit Function

            Dim rcount As Integer
            rcount = 0
            ReDim g_CheckList(1, rcount)
            Do While Not xlSheet.Cells(2 + rcount, 1).Value Is Nothing
                ReDim Preserve g_CheckList(1, rcount)
                g_CheckList(0, rcount) = xlSheet.Cells(2 + rcount, 1).Value.ToString
                g_CheckList(1, rcount) = xlSheet.Cells(2 + rcount, 2).Value.ToString
                rcount += 1
            Loop
            EP_ReadCheckList = True
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Err: EP_ReadCheckList")
        Finally
            If ExcelPack IsNot Nothing Then ExcelPack.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Creates SK_BOM_CheckList with six nvarchar(200) columns only when TestSQLiteTable reports it
    ''' missing. The import fills only MatchedValue, CorrespondingValue, TBName and DBName, so
    ''' MatchedRule and ActualValue stay empty for imported rows.
    ''' </summary>
    Private Sub Create_Check_List()
        Try
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_CheckList", "") = False Then
                Dim CreateSQL As String
                CreateSQL = "Create Table SK_BOM_CheckList ( " & vbCr &
                "  MatchedRule nvarchar(200), " & vbCr &
                "  MatchedValue nvarchar(200), " & vbCr &
                "  CorrespondingValue nvarchar(200), " & vbCr &
                "  ActualValue nvarchar(200), " & vbCr &
                "  TBName nvarchar(200), " & vbCr &
                "  DBName nvarchar(200) " & vbCr &
                ") "
                Call CreateSQLTable(G_SKSQLName, CreateSQL)
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Create_Check_List")
        End Try
    End Sub

    Private Sub UpdateCheckList_Click(sender As Object, e As EventArgs) Handles UpdateCheckList.Click
        If G_RegEdition(2) = False Then
            G_SksInfo = "当前版本不支持对照表导入！"
            Dim frmAbout As New MelvoViaSoft
            frmAbout.ShowDialog()
            Exit Sub
        End If
        If TextCheckList.Text = "" Then
            MsgBox("请先指定对照表Excel文件。")
            Exit Sub
        End If
        ' ListName comes from the file path through GetRightStr2 and becomes the TBName key.
        ' Importing a file with the same name again replaces that list.
        Dim ListName As String = GetRightStr2(TextCheckList.Text, "\", True)

        Dim answer As MsgBoxResult = MsgBox("正在进行模板信息导入，如已存在该同名模板，将采取覆盖操作。" + vbCrLf + "您确定要继续导入？", MsgBoxStyle.YesNo)
        If answer <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' The Excel file is read before anything is deleted, so a failed read leaves the stored
        ' list unchanged.
        If ReadCheckList() = False Then
            MsgBox("读取Excel文件出错，请确认文件内容及格式符合要求。")
            Exit Sub
        End If
        Try
            ' The database is created only on the SQL path. The table check runs in both modes.
            If G_S_SaveSQL = True Then
                If TestSQLDB(G_SKSQLName, 1) = False Then
                    Call CreateSQLDatabase(G_SKSQLName)
                End If
            End If
            If TestSQLiteTable(G_SKSQLName, "SK_BOM_CheckList", "") = False Then
                Call Create_Check_List()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "由于数据表错误，未能导入对照表。请与实施方联系解决。")
            Exit Sub
        End Try
        Try
            Dim SQLCMDxls, ErrPlace As String
            ErrPlace = "SetCheckList"
            SQLCMDxls = "DELETE From SK_BOM_CheckList " & " WHERE (" & "TBName = '" & SqlText(ListName) & "') "
            Call ExecuteSQLite(SQLCMDxls, ErrPlace, "")

            ' UBound on dimension 2 is the last entry index, so each pair read from Excel becomes
            ' one row tagged with ListName and G_ComName.
            For cnt As Integer = 0 To UBound(g_CheckList, 2)
                SQLCMDxls = ("INSERT INTO " & "SK_BOM_CheckList " & " (MatchedValue, CorrespondingValue, TBName, DBName) " _
                  & " VALUES " & "('" & SqlText(g_CheckList(0, cnt)) & "', '" & SqlText(g_CheckList(1, cnt)) & "', '" & SqlText(ListName) & "', '" & SqlText(G_ComName) & "')")
                ErrPlace = "Check_List"
                Call ExecuteSQLite(SQLCMDxls, ErrPlace, "")
            Next
            MsgBox("对照表【" & ListName & "】导入成功！")
            ' The name list is refreshed so a newly imported list appears in the combo box.
            Call ShowCheckListName()
        Catch ex As COMException
            MessageBox.Show("HRESULT = 0x" & ex.ErrorCode.ToString("X") & vbCrLf & ex.Message)
            MsgBox("导入失败！请检查对照表定义是否有错误。")
            MsgBox("Err: UpdateBOMtoSQL")
        End Try

    End Sub

    ''' <summary>
    ''' Fills ComboBoxCheckList with every distinct TBName, one entry per imported list. If the
    ''' query returns Nothing the box is left empty.
    ''' </summary>
    Private Sub ShowCheckListName()
        Dim SQLCMD As String
        Dim MatchTest As DataTable
        Dim MatchCount, i As Integer
        MatchCount = 0
        Try
            ComboBoxCheckList.Items.Clear()
            SQLCMD = "SELECT Distinct " & "TBName " & " From SK_BOM_CheckList "
            MatchTest = PublicVariables.Execute_SQL("", SQLCMD)
            If Not MatchTest Is Nothing Then
                MatchCount = MatchTest.Rows.Count
                If MatchCount <> 0 Then
                    For i = 0 To MatchCount - 1
                        ComboBoxCheckList.Items.Add(MatchTest.Rows(i).Item(0))
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "ShowCheckListName")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the four visible columns of one list. A Nothing result is treated as a failed query: a
    ''' missing table is created, and otherwise MatchedRule and ActualValue are each probed and
    ''' added with AlterSQLTable when the probe fails. The grid is not refilled on that path, and
    ''' any exception is ignored.
    ''' </summary>
    Private Sub ShowCheckListData(ByVal listname As String)
        Dim SQLCMD As String
        Dim MatchTest As DataTable
        Dim MatchCount, i As Integer
        MatchCount = 0
        Try
            SQLCMD = "SELECT MatchedRule, MatchedValue, CorrespondingValue, ActualValue " & " From SK_BOM_CheckList " _
                & " WHERE (" & "TBName = '" & SqlText(listname) & "') "
            MatchTest = PublicVariables.Execute_SQL("", SQLCMD)
            If MatchTest Is Nothing Then
                If TestSQLiteTable(G_SKSQLName, "SK_BOM_CheckList", "") = False Then
                    Call Create_Check_List()
                Else
                    SQLCMD = "SELECT MatchedRule From SK_BOM_CheckList "
                    MatchTest = PublicVariables.Execute_SQL("", SQLCMD)
                    If MatchTest Is Nothing Then
                        Call AlterSQLTable(G_SKSQLName, "SK_BOM_CheckList", "MatchedRule", "Nvarchar(200)")
                    End If
                    SQLCMD = "SELECT ActualValue From SK_BOM_CheckList "
                    MatchTest = PublicVariables.Execute_SQL("", SQLCMD)
                    If MatchTest Is Nothing Then
                        Call AlterSQLTable(G_SKSQLName, "SK_BOM_CheckList", "ActualValue", "Nvarchar(200)")
                    End If
                End If
            Else
                MatchCount = MatchTest.Rows.Count
                ' Old rows are cleared first so that Rows(i) lines up with result row i.
                DataGridViewCheckList.Rows.Clear()
                If MatchCount <> 0 Then
                    For i = 0 To MatchCount - 1
                        DataGridViewCheckList.Rows.Add()
                        DataGridViewCheckList.Rows(i).Cells(0).Value = MatchTest.Rows(i).Item(0).ToString
                        DataGridViewCheckList.Rows(i).Cells(1).Value = MatchTest.Rows(i).Item(1).ToString
                        DataGridViewCheckList.Rows(i).Cells(2).Value = MatchTest.Rows(i).Item(2).ToString
                        DataGridViewCheckList.Rows(i).Cells(3).Value = MatchTest.Rows(i).Item(3).ToString
                    Next
                End If
                ' The empty new-row line is turned off after filling, so the grid shows only
                ' stored rows.
                DataGridViewCheckList.AllowUserToAddRows = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picking a list name loads that list's rows into DataGridViewCheckList.
    ''' </summary>
    Private Sub ComboBoxCheckList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxCheckList.SelectedIndexChanged
        If ComboBoxCheckList.Text = "" Then
            Exit Sub
        End If
        Call ShowCheckListData(ComboBoxCheckList.Text)
    End Sub
End Class
