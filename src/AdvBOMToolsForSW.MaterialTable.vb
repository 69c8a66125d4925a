Imports Microsoft.Office.Interop
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Dim g_InputData(,) As String '物料表Excel数据（列, 行），列序同g_BasicDataTable

    '模板导入：选择模板Excel文件
    Private Sub btnExeclSource_Click(sender As Object, e As EventArgs) Handles btnExeclSource.Click
        Dim f As String = BrowseFile("xlsx")
        ' Paths picked through the browse dialog can use forward slashes, so they are turned into
        ' backslashes before being shown as the template source.
        If f <> "" Then TextExcel.Text = Replace(f, "/", "\")
    End Sub

    '删除模板：SK_BOM_List、SK_BOM_Option、SK_BOM_TableList中该模板的记录
    Private Sub DelBOMName()
        Dim TemplateName As String = ComBoxBOMDel.Text
        If TemplateName = "" Then
            MsgBox("请先选择报表类型和模板记录。")
            Exit Sub
        End If
        ' The template name goes into the confirmation text as typed, and deletion continues only
        ' on an explicit Yes.
        If MsgBox("确定要删除模板【" & TemplateName & "】？", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        Try
            ' The same template is removed from all three tables in turn, so an exception part-way
            ' leaves the earlier tables already cleaned.
            For Each tb As String In {"SK_BOM_List", "SK_BOM_Option", "SK_BOM_TableList"}
                ' Passing "" as the file sends the statement to the SQL Server or the local
                ' settings file, following G_S_SaveSQL. Comparing UPPER(TMName) against the
                ' upper-cased name makes the match ignore case.
                ExecuteParamSQL("DELETE FROM " & tb & " WHERE (UPPER(TMName) = @p0)", "", TemplateName.ToUpper)
            Next
            MsgBox("模板【" & TemplateName & "】已删除。")
            ' Every list that shows templates is refreshed so the deleted name no longer appears
            ' anywhere.
            BOMType2()           '更新报表列表
            BOMTypeDel()
            ComboBoxBasicTempList.Items.Clear()
            GetBasicDataTemp("物料信息", ComboBoxBasicTempList)
            GetBasicDataTemp("文件写入", ComboBoxBasicTempList)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: DelBOMName")
        End Try
    End Sub

    '中间表：ERP接口模板列表
    Private Sub BOMTableERP(ByVal BOMType As String)
        ComBoxTableName.Items.Clear()
        GetBasicDataTemp(BOMType, ComBoxTableName)
    End Sub

    Private Sub ComBoxTableName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComBoxTableName.SelectedIndexChanged
        ' In VB, And binds tighter than Or. The exit happens when G_RegEdition(3) is False, or
        ' when G_RegCode(0,0) is "B" or "C" and G_RegCode(5,0) is "0" at the same time.
        If (G_RegEdition(3) = False) Or ((G_RegCode(0, 0) = "B") Or (G_RegCode(0, 0) = "C")) And (G_RegCode(5, 0) = "0") Then Exit Sub
        DataGridViewERPITEM.Rows.Clear()
        DataGridViewERPBOM.Rows.Clear()
        DataGridViewERPBOM2.Rows.Clear()
        GetERPTableList()
        GetRecordIndex()
    End Sub

    '读取物料表：从开始行号起，按模板的对应列号取值，代号列为空时结束
    Private Sub ReadInputData_Basic(ByVal path As String, ByVal sheet As Integer)
        ' The array is cleared first, so a read that fails or finds no rows leaves Nothing.
        ' InsertMatDb checks for that.
        g_InputData = Nothing
        Dim ep As OfficeOpenXml.ExcelPackage = Nothing, epSheet As OfficeOpenXml.ExcelWorksheet = Nothing
        Dim xlApp As Excel.Application = Nothing, xlBook As Excel.Workbook = Nothing, xlSheet As Excel.Worksheet = Nothing
        Try
            ' There are two readers. One is EPPlus, which reads the file directly. The other
            ' drives Excel through COM. The same 1-based sheet index is passed to both.
            If G_EPPlusExcel = True Then
                ep = New OfficeOpenXml.ExcelPackage(New IO.FileInfo(path))
                epSheet = ep.Workbook.Worksheets(sheet)
            Else
                xlApp = CreateObject("Excel.Application")
                xlApp.DisplayAlerts = False
                xlBook = xlApp.Workbooks.Open(path)
                xlSheet = xlBook.Worksheets(sheet)
            End If
            ' Columns of g_BasicDataTable are the fields. Row 0 holds the database column names
            ' and row 1 holds markers such as "$代号".
            Dim colMax As Integer = UBound(g_BasicDataTable, 2)
            Dim keyCol As Integer = 0
            For i As Integer = 0 To colMax
                ' If no column carries "$代号", keyCol stays 0 and the first field decides where the
                ' data ends.
                If InStr(g_BasicDataTable(1, i), "$代号") Then keyCol = i
            Next
            Dim r As Integer = 0
            Do
                Dim rowData(colMax) As String
                For i As Integer = 0 To colMax
                    ' The Excel column number is taken with Val from the mapping text before "-".
                    ' Non-numeric text gives 0, and any c of 0 or less leaves the field empty.
                    Dim c As Integer = Val(GetLeftStr(g_BOM_Col_List_Basic(1, i), "-", True))
                    Dim v As Object = Nothing
                    If c > 0 Then v = If(ep IsNot Nothing, epSheet.Cells(g_BOM_Line_Start_Basic + r, c).Value, xlSheet.Cells(g_BOM_Line_Start_Basic + r, c).Value)
                    rowData(i) = If(v Is Nothing, "", v.ToString)
                Next
                ' Reading stops at the first row whose key field is empty. Rows below a gap are
                ' never read.
                If rowData(keyCol) = "" Then Exit Do
                ' ReDim Preserve can grow only the last dimension, so rows live on dimension 2.
                ' The first kept row allocates (colMax, 0).
                ReDim Preserve g_InputData(colMax, r)
                For i As Integer = 0 To colMax
                    g_InputData(i, r) = rowData(i)
                Next
                r += 1
            Loop
        Finally
            ' Whichever reader was opened is released, even when reading throws. For COM, the
            ' workbook is closed before Excel quits.
            If ep IsNot Nothing Then ep.Dispose()
            If xlBook IsNot Nothing Then xlBook.Close()
            If xlApp IsNot Nothing Then xlApp.Quit()
        End Try
    End Sub

    '物料数据写入G_MatDb：同模板下代号（及版本）相同者更新，否则追加
    Private Sub InsertMatDb(ByVal sheet As Integer)
        If g_InputData Is Nothing Then
            MsgBox("Excel文件中没有读取到物料数据。")
            Exit Sub
        End If
        Dim colMax As Integer = UBound(g_BasicDataTable, 2)
        Dim SetStr As String = "", ColStr As String = "", ValStr As String = "", WhereStr As String = ""
        For i As Integer = 0 To colMax
            ' Parameter @pi is bound to field i in SET, VALUES and WHERE alike. For example, with
            ' 4 fields and field 1 marked as the code, the result is SET f0=@p0, f1=@p1, f2=@p2,
            ' f3=@p3 WHERE (TMName=@p4) AND (f1=@p1).
            SetStr &= If(i = 0, "", ", ") & g_BasicDataTable(0, i) & " = @p" & i
            ColStr &= ", " & g_BasicDataTable(0, i)
            ValStr &= ", @p" & i
            If InStr(g_BasicDataTable(1, i), "$代号") Or InStr(g_BasicDataTable(1, i), "$版本") Then WhereStr &= " AND (" & g_BasicDataTable(0, i) & " = @p" & i & ")"
        Next
        ' The target table name comes from entry 5 of the basic template options.
        Dim tb As String = g_BOM_Col_Option_Basic(5)
        For r As Integer = 0 To UBound(g_InputData, 2)
            ' Two extra slots follow the fields: colMax+1 holds the template name and colMax+2
            ' holds G_ComName. Both are referenced by number in the SQL below.
            Dim vals(colMax + 2) As Object
            For i As Integer = 0 To colMax
                ' Fields marked "$日期" take g_NowStr instead of the Excel value.
                vals(i) = If(InStr(g_BasicDataTable(1, i), "$日期"), g_NowStr, g_InputData(i, r))
            Next
            vals(colMax + 1) = ComboBoxBasicTempList.Text
            vals(colMax + 2) = G_ComName
            Dim n As Integer = 0
            If WhereStr <> "" Then n = ExecuteParamSQL("UPDATE " & tb & " SET " & SetStr & " WHERE (TMName = @p" & colMax + 1 & ")" & WhereStr, G_MatDb, vals)
            ' An insert happens when the update touched no row. If no field is marked code or
            ' version, no update is tried and every Excel row is inserted.
            If n = 0 Then ExecuteParamSQL("INSERT INTO " & tb & " (TMName, DBName" & ColStr & ") VALUES (@p" & colMax + 1 & ", @p" & colMax + 2 & ValStr & ")", G_MatDb, vals)
        Next
        MsgBox("物料表导入完毕，共" & UBound(g_InputData, 2) + 1 & "条数据。")
        SearchBasicData()
    End Sub

    '带参数执行SQL（值为@p0、@p1…）：sqlFile为空时按G_S_SaveSQL用服务器或本地设置文件，否则用该SQLite文件
    Private Function ExecuteParamSQL(ByVal sqlStr As String, ByVal sqlFile As String, ByVal ParamArray values() As Object) As Integer
        ' SQL Server is used only when G_S_SaveSQL is set and no file is given. Otherwise the
        ' statement runs on a SQLite file.
        If G_S_SaveSQL And sqlFile = "" Then
            Using conn As New SqlClient.SqlConnection("Persist Security Info=False;Data Source=" & G_serverName & ";Initial Catalog=" & G_dbName & ";User ID=" & G_dbUser & ";Password=" & G_dbPassword), cmd As New SqlClient.SqlCommand(sqlStr, conn)
                For i As Integer = 0 To UBound(values)
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                conn.Open()
                ' The affected-row count is returned. InsertMatDb relies on it to choose between
                ' update and insert.
                Return cmd.ExecuteNonQuery()
            End Using
        End If
        If sqlFile = "" Then sqlFile = G_Config
        ' A name without a backslash is treated as relative to the program folder.
        If InStr(sqlFile, "\") = 0 Then sqlFile = Application.StartupPath & "\" & sqlFile
        Using conn As New System.Data.SQLite.SQLiteConnection("Data Source=" & sqlFile), cmd As New System.Data.SQLite.SQLiteCommand(sqlStr, conn)
            ' The password is set on the connection before Open, as System.Data.SQLite requires
            ' for opening a file with a password.
            conn.SetPassword(G_Password)
            For i As Integer = 0 To UBound(values)
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            conn.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function
End Class
