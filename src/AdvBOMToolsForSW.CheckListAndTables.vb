' Stores and edits named check lists (对照表) held in the SK_BOM_CheckList table, and holds helpers
' that create or test databases and tables in SQLite or SQL Server. Saving a check list deletes
' its stored rows and then inserts one record per grid row. The grid's context-menu handlers move
' rows through RowUpDown, and they share the form fields g_RowIndex1 and g_RowIndex2 with the
' cell-event handler to track which row was last moved. The table builders compose CREATE TABLE
' text and send it to ExecuteSQLite, to Update_SQL or to both, depending on RadioSqlDb.Checked. On
' the SQL Server path, an existing table is dropped first and then recreated.
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports DNBarcode
Imports System.Data.SqlClient
Imports BarcodeLib
Imports System.Drawing.Imaging.ImageFormat
Imports System.Runtime.InteropServices

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the list named in ComboBoxCheckList by deleting every stored record with that TBName
    ''' and then inserting each grid row. Cells 0 to 3 map to MatchedRule, MatchedValue,
    ''' CorrespondingValue and ActualValue, and S_ComName.Text is stored as DBName. Each single
    ''' quote is doubled so that it stays inside the N'...' literals.
    ''' </summary>
    Private Sub SaveCheckList_Click(sender As Object, e As EventArgs) Handles SaveCheckList.Click
        Dim StrSQL As String = ""
        ' Err is not declared in this method, so this sets a member that is passed to Update_SQL
        ' as the label of the current step. It changes to "Check_List" before the inserts.
        Err = "SaveCheckList"
        Try
            If ComboBoxCheckList.Text = "" Then
                MsgBox("请先填写/选择对照表名称！")
                Exit Sub
            End If
            ' A grid with AllowUserToAddRows on still has its placeholder row, so this guard only
            ' stops a grid with no rows at all, not one with no content.
            If DataGridViewCheckList.Rows.Count = 0 Then
                MsgBox("请先填写对照表内容！")
                Exit Sub
            End If
            ' Only a Yes answer writes anything; No leaves the stored list unchanged without a
            ' message.
            If MsgBox("您确定要添加/修改对照表记录【" & ComboBoxCheckList.Text & "】？", vbYesNo) = vbYes Then
                ' The delete makes saving a replacement rather than an append. For example, a
                ' stored list of 5 rows edited down to 3 ends with 3 records. The delete matches
                ' on TBName alone.
                StrSQL = "DELETE FROM SK_BOM_CheckList " & _
                    " WHERE (TBName = N'" & Replace(ComboBoxCheckList.Text, "'", "''") & "') "
                Update_SQL("", StrSQL, Err)
                ' Rows.Count includes the blank new-row placeholder while AllowUserToAddRows is
                ' True; it is skipped. CStr of an empty cell gives "", so rows with empty cells
                ' are stored as empty strings.
                For i = 0 To DataGridViewCheckList.Rows.Count - 1
                    If DataGridViewCheckList.Rows.Item(i).IsNewRow Then Continue For
                    StrSQL = "INSERT INTO SK_BOM_CheckList " & _
                        " (MatchedRule, MatchedValue, CorrespondingValue, ActualValue, TBName, DBName) " & _
                        " VALUES (N'" & Replace(CStr(DataGridViewCheckList.Rows.Item(i).Cells(0).Value), "'", "''") & "', N'" & _
                                           Replace(CStr(DataGridViewCheckList.Rows.Item(i).Cells(1).Value), "'", "''") & "', " & _
                    " N'" & Replace(CStr(DataGridViewCheckList.Rows.Item(i).Cells(2).Value), "'", "''") & "', N'" & _
                            Replace(CStr(DataGridViewCheckList.Rows.Item(i).Cells(3).Value), "'", "''") & "', " & _
                    " N'" & Replace(ComboBoxCheckList.Text, "'", "''") & "', N'" & Replace(S_ComName.Text, "'", "''") & "')"
                    Err = "Check_List"
                    Update_SQL("", StrSQL, Err)
                Next
                MsgBox("对照表记录【" & ComboBoxCheckList.Text & "】保存成功！")
                ' Refreshes the list names, so a newly named list appears in the combo box.
                Call ShowCheckListName()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "出错位置：SaveCheckList")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every stored record whose TBName equals the combo box text, refreshes the names and
    ''' empties the grid. Unlike SaveCheckList, Err is a local variable here.
    ''' </summary>
    Private Sub DelCheckList_Click(sender As Object, e As EventArgs) Handles DelCheckList.Click
        Dim StrSQL As String = ""
        Dim Err As String = "DelCheckList"
        Try
            If ComboBoxCheckList.Text = "" Then
                MsgBox("请先选择对照表名称！")
                Exit Sub
            End If
            ' Any answer other than No goes on to the delete.
            If MsgBox("您确定要删除对照表记录【" & ComboBoxCheckList.Text & "】？", vbYesNo) = vbNo Then Exit Sub
            StrSQL = "DELETE From SK_BOM_CheckList " & _
                " WHERE (TBName = '" & Replace(ComboBoxCheckList.Text, "'", "''") & "') "
            Update_SQL("", StrSQL, Err)
            MsgBox("对照表记录【" & ComboBoxCheckList.Text & "】删除成功！")
            Call ShowCheckListName()
            DataGridViewCheckList.Rows.Clear()
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Err: DelCheckList")
        End Try
    End Sub

    ''' <summary>
    ''' Moves one row up ("U") or down (any other value) by copying its cell values, inserting a
    ''' blank row at the target, filling it and removing the original. Up: for rowIndex 3, the blank
    ''' row goes in at 2, the original shifts to 4 and is removed. Down: for rowIndex 1, the blank
    ''' row goes in at 3, the original at 1 is removed and the copy shifts to 2. Afterwards
    ''' g_RowIndex1 holds the old index and g_RowIndex2 the new one.
    ''' </summary>
    Private Sub RowUpDown(t_DataGridView As DataGridView, ByVal rowIndex As Integer, updown As String) '移动行
        Try
            If t_DataGridView.Rows.Count > 0 Then
                Dim maxRow As Integer = t_DataGridView.Rows.Count - 1
                Dim maxCol As Integer = t_DataGridView.Columns.Count - 1
                If updown = "U" Then
                    '上移行
                    If rowIndex > 0 Then
                        ' Cell values are held as strings, so the moved row receives text copies
                        ' of its values.
                        Dim Row(maxCol) As String
                        For x As Integer = 0 To maxCol
                            Row(x) = t_DataGridView.Rows(rowIndex).Cells(x).Value
                        Next
                        t_DataGridView.Rows.Insert(rowIndex - 1, 1)
                        For x As Integer = 0 To maxCol
                            t_DataGridView.Rows(rowIndex - 1).Cells(x).Value = Row(x)
                        Next
                        ' The insert at rowIndex - 1 shifted the original row down by one, which
                        ' is why it is now removed at rowIndex + 1.
                        t_DataGridView.Rows.RemoveAt(rowIndex + 1)
                        t_DataGridView.ClearSelection()
                        t_DataGridView.Rows(rowIndex - 1).Selected = True
                        g_RowIndex1 = rowIndex
                        g_RowIndex2 = rowIndex - 1
                    End If
                Else
                    '下移行
                    If rowIndex < maxRow Then
                        Dim Row(maxCol) As String
                        For x As Integer = 0 To maxCol
                            Row(x) = t_DataGridView.Rows(rowIndex).Cells(x).Value
                        Next
                        ' The insert goes at rowIndex + 2 because after the original at rowIndex
                        ' is removed, the copy lands at rowIndex + 1.
                        t_DataGridView.Rows.Insert(rowIndex + 2, 1)
                        For x As Integer = 0 To maxCol
                            t_DataGridView.Rows(rowIndex + 2).Cells(x).Value = Row(x)
                        Next
                        t_DataGridView.Rows.RemoveAt(rowIndex)
                        t_DataGridView.ClearSelection()
                        t_DataGridView.Rows(rowIndex + 1).Selected = True
                        g_RowIndex1 = rowIndex
                        g_RowIndex2 = rowIndex + 1
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any click, double-click or entry on a real cell resets g_RowIndex2 to -1. The next move then
    ''' starts from CurrentRow instead of the row index recorded by the last move.
    ''' </summary>
    Private Sub DataGridViewCheckList_CellClickOrEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewCheckList.CellClick, DataGridViewCheckList.CellDoubleClick, DataGridViewCheckList.CellEnter
        Try
            If DataGridViewCheckList.Rows.Count = 0 Then Exit Sub
            ' CurrentCell can be Nothing here (for example, when there are no columns); the
            ' resulting exception is caught and shown.
            Dim i As Integer = DataGridViewCheckList.CurrentCell.RowIndex
            Dim j As Integer = DataGridViewCheckList.CurrentCell.ColumnIndex
            If i >= 0 And j >= 0 Then
                g_RowIndex2 = -1
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "出错位置：DataGridViewCheckList")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the chosen row up one place. The row is CurrentRow, unless the last move recorded a
    ''' new index in g_RowIndex2 that differs from g_RowIndex1 and no cell event has reset it. For
    ''' example, after row 4 moved up (g_RowIndex1 = 4, g_RowIndex2 = 3), pressing Up again moves
    ''' row 3.
    ''' </summary>
    Private Sub 上移行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 上移行ToolStripMenuItem.Click
        Try
            If DataGridViewCheckList Is Nothing Then Exit Sub
            If DataGridViewCheckList.Rows.Count <= 0 Then Exit Sub
            Dim i As Integer = DataGridViewCheckList.CurrentRow.Index
            If g_RowIndex2 <> -1 And g_RowIndex2 <> g_RowIndex1 Then i = g_RowIndex2
            g_RowIndex2 = i
            Call RowUpDown(DataGridViewCheckList, i, "U")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the move-up handler. After row 2 moved down (g_RowIndex1 = 2, g_RowIndex2 = 3),
    ''' pressing Down again moves row 3.
    ''' </summary>
    Private Sub 下移行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 下移行ToolStripMenuItem.Click
        Try
            If DataGridViewCheckList Is Nothing Then Exit Sub
            If DataGridViewCheckList.Rows.Count <= 0 Then Exit Sub
            Dim i As Integer = DataGridViewCheckList.CurrentRow.Index
            If g_RowIndex2 <> -1 And g_RowIndex2 <> g_RowIndex1 Then i = g_RowIndex2
            g_RowIndex2 = i
            Call RowUpDown(DataGridViewCheckList, i, "D")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub 插入行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 插入行ToolStripMenuItem.Click
        If DataGridViewCheckList.Rows.Count = 0 Then Exit Sub
        Dim rowIndex As Integer = DataGridViewCheckList.CurrentCell.RowIndex '获取鼠标点击的行号
        ' Inserts an empty row above the current cell's row, pushing that row and all rows below
        ' it down by one.
        DataGridViewCheckList.Rows.Insert(rowIndex)
    End Sub

    Private Sub 添加行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 添加行ToolStripMenuItem.Click
        ' Turning AllowUserToAddRows off removes the placeholder new row, so after the first added
        ' row Rows.Count counts only real rows.
        DataGridViewCheckList.Rows.Add("")
        DataGridViewCheckList.AllowUserToAddRows = False 'False可删除行，true不可删除行
    End Sub

    Private Sub 删除行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除行ToolStripMenuItem.Click
        If DataGridViewCheckList.CurrentRow Is Nothing Then Exit Sub
        ' Removes only the current row, whatever other rows are selected.
        DataGridViewCheckList.Rows.Remove(DataGridViewCheckList.CurrentRow)
    End Sub

    Private Sub OpenRegex_Click(sender As Object, e As EventArgs) Handles OpenRegex.Click
        Dim lpFile As String, Rslt As Long
        lpFile = Application.StartupPath & "\RegexTool.exe"
        ' The tool's path is passed both as the file and as its parameter string, with a
        ' show-command value of 1.
        Rslt = ShellExecute(Me.Handle, "open", lpFile, lpFile, 1, 1)
        ' ShellExecute returns a value of 32 or less when it fails, such as when the file is
        ' missing.
        If Rslt <= 32 Then
            MsgBox("正则表达式工具【RegexTool.exe】未找到或文件被破坏。")
        End If
    End Sub

    ''' <summary>
    ''' Reports whether a table exists. When G_S_SaveSQL is False, it selects from the table through
    ''' QuerySQLite and treats any non-Nothing DataTable as success, so an existing empty table
    ''' still counts. Otherwise it asks TestSQLTable on SQL Server.
    ''' </summary>
    Private Function TestSQLiteTable(ByVal DBName As String, ByVal TableName As String, Optional ByVal strConn As String = "") As Boolean '测试SQLite表是否存在
        TestSQLiteTable = False
        Try
            If G_S_SaveSQL = False Then
                Dim StrSql As String
                StrSql = "Select * From " & TableName
                Dim dt As DataTable = QuerySQLite(StrSql, DBName, "")
                If (Not dt Is Nothing) Then
                    TestSQLiteTable = True
                End If
            Else
                TestSQLiteTable = TestSQLTable(DBName, TableName, strConn)
            End If
        Catch ex As Exception
            TestSQLiteTable = False
            MsgBox(ex.Message + vbCrLf + "TestSQLiteTable")
        End Try
    End Function

    ''' <summary>
    ''' Looks the name up in SysObjects and returns True if any row matches. SysObjects lists every
    ''' object type, so a view or procedure of that name also returns True. Any exception, including
    ''' a failed connection, returns False silently.
    ''' </summary>
    Private Function TestSQLTable(ByVal DBName As String, ByVal TableName As String, Optional ByVal conn As String = "") As Boolean '测试SQL表是否存在
        Dim StrSQL As String
        Dim DT As DataTable
        Dim count As Integer = 0
        TestSQLTable = False
        ' An empty DBName or conn falls back to the second server's text boxes (txtServer2,
        ' txtDatabase2, txtUser2, txtPassword2).
        If DBName = "" Then DBName = txtDatabase2.Text
        Dim strConn As String = conn
        If strConn = "" Then
            strConn = "Persist Security Info=False;Data Source=" & txtServer2.Text & ";Initial Catalog=" & DBName & _
                    ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text
        End If
        Try
            StrSQL = "Select * From SysObjects Where Name='" & TableName & "'"
            DT = G_ExecuteSQL(strConn, StrSQL, "", 1)
            count = DT.Rows.Count
            If count <> 0 Then
                TestSQLTable = True
            End If
        Catch ex As Exception
            TestSQLTable = False
        End Try
    End Function

    ''' <summary>
    ''' Connects to master with the first server's text boxes and issues CREATE DATABASE. An
    ''' exception sets g_SQL_TEST to False before the message is shown.
    ''' </summary>
    Private Sub CreateSQLDatabase(ByVal SQLName As String)
        Dim StrSQL As String 'SQL数据库建库SQL语句
        Dim StrConn As String
        Dim Err As String = "CreateSQL"
        Try
            StrConn = "Persist Security Info=False;Data Source=" & txtServer.Text & ";Initial Catalog=master" & _
            ";User ID=" & txtUser.Text & ";Password=" & txtPassword.Text
            StrSQL = "Create Database " & SQLName
            Call Update_SQL(StrConn, StrSQL, Err)
        Catch ex As Exception
            g_SQL_TEST = False
            MsgBox(ex.Message + vbCrLf + "CreateSQLDatabase")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one column. The table and column names are wrapped in brackets, and ColTypeLen (e.g.
    ''' "nvarchar(200)") is appended as written. The statement runs through ExecuteSQLite against
    ''' DBName, and exceptions are ignored without a message.
    ''' </summary>
    Private Sub AlterSQLTable(ByVal DBName As String, ByVal TableName As String, ByVal ColumnName As String, ByVal ColTypeLen As String)
        Dim StrSQL As String
        Dim Err As String = "AlterSQLTable"
        Try
            StrSQL = "Alter Table [" & TableName & "] add [" & ColumnName & "] " & ColTypeLen
            ExecuteSQLite(StrSQL, Err, DBName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the caller's complete DDL on SQLite every time, and also through Update_SQL when
    ''' RadioSqlDb is checked.
    ''' </summary>
    Private Sub CreateSQLTable(ByVal DBName As String, ByVal sqlStr As String)
        Dim Err As String = "CreateSQLTable"
        Try
            Call ExecuteSQLite(sqlStr, Err, "")
            If RadioSqlDb.Checked Then
                Call Update_SQL("", sqlStr, Err)
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "CreateSQLTable")
        End Try
    End Sub

    ''' <summary>
    ''' Creates the settings table on SQLite only, with a longer ParaValue (1000) than the options
    ''' table.
    ''' </summary>
    Private Sub CreateSQLSettings(ByVal DBName As String, ByVal TableName As String)
        Dim StrSQL As String
        Dim Err As String = TableName
        Try
            StrSQL = "Create Table " & TableName & " ( " & vbCr & _
            " ParaName nvarchar(200), " & vbCr & _
            " ParaValue nvarchar(1000), " & vbCr & _
            " DBName nvarchar(100) " & vbCr & _
            ") "
            Call ExecuteSQLite(StrSQL, Err, "")
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "CreateSQLSettings")
        End Try

    End Sub

    ''' <summary>
    ''' Creates the table on SQLite first. For SQL Server, it prefixes the same text with USE and a
    ''' drop of any existing user table (object_id type 'U'), so the SQL Server table is always
    ''' recreated empty.
    ''' </summary>
    Private Sub CreateSQLOptions(ByVal DBName As String, ByVal TableName As String)
        Dim StrSQL As String
        Dim Err As String = TableName
        Try
            StrSQL = "Create Table " & TableName & " ( " & vbCr & _
            " ParaName nvarchar(200), " & vbCr & _
            " ParaValue nvarchar(200), " & vbCr & _
            " DBName nvarchar(100) " & vbCr & _
            ") "
            Call ExecuteSQLite(StrSQL, Err, "")
            If RadioSqlDb.Checked Then
                StrSQL = "USE [" & DBName & "] " & vbCr & _
                              "if object_id(N'" & TableName & "',N'U') is not null " & vbCr & _
                              "  drop table " & TableName & vbCr & _
                              StrSQL
                Call Update_SQL("", StrSQL, Err)
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "CreateSQLOptions")
        End Try

    End Sub

    ''' <summary>
    ''' Same two-step SQLite-then-SQL-Server creation as CreateSQLOptions, with seven nvarchar(200)
    ''' text columns.
    ''' </summary>
    Private Sub CreateSQLTable1(ByVal DBName As String, ByVal TableName As String)
        Dim StrSQL As String
        Dim Err As String = "CreateSQLTable1"
        Try
            StrSQL = "Create Table " & TableName & "( " & vbCr & _
            "  Title nvarchar(200), " & vbCr & _
            "  ColumnNo nvarchar(200), " & vbCr & _
            "  ValueName nvarchar(200), " & vbCr & _
            "  Type nvarchar(200), " & vbCr & _
            "  BOM nvarchar(200), " & vbCr & _
            "  TMName nvarchar(200), " & vbCr & _
            "  DBName nvarchar(200) " & vbCr & _
            ") "
            Call ExecuteSQLite(StrSQL, Err, "")
            If RadioSqlDb.Checked Then
                StrSQL = "USE [" & DBName & "] " & vbCr & _
                              "if object_id(N'" & TableName & "',N'U') is not null " & vbCr & _
                              "  drop table " & TableName & vbCr & _
                              StrSQL
                Call Update_SQL("", StrSQL, Err)
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "CreateSQLTable1")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other builders, this one runs on exactly one back end: SQL Server (drop, then
    ''' create) when RadioSqlDb is checked, otherwise SQLite.
    ''' </summary>
    Private Sub CreateSQLTable2(ByVal DBName As String, ByVal TableName As String)
        Dim StrSQL As String
        Dim Err As String = "CreateSQLTable2"
        Try
            StrSQL = "Create Table " & TableName & "( " & vbCr & _
            "  StartRow nvarchar(200), " & vbCr & _
            "  BOM nvarchar(200), " & vbCr & _
            "  TMName nvarchar(200), " & vbCr & _
            "  WeldmentMark nvarchar(200), " & vbCr & _
            "  Exclude nvarchar(2000), " & vbCr & _
            "  Summary nvarchar(2000), " & vbCr & _
            "  TBName nvarchar(1000), " & vbCr & _
            "  PackGo nvarchar(2000), " & vbCr & _
            "  SumSort nvarchar(200), " & vbCr & _
            "  TreeSort nvarchar(200), " & vbCr & _
            "  Header nvarchar(2000), " & vbCr & _
            "  CodeRule nvarchar(200), " & vbCr & _
            "  BomOpts nvarchar(1000), " & vbCr & _
            "  DBName nvarchar(200) " & vbCr & _
            ") "
            If RadioSqlDb.Checked Then
                StrSQL = "USE [" & DBName & "] " & vbCr & _
                              "if object_id(N'" & TableName & "',N'U') is not null " & vbCr & _
                              "  drop table " & TableName & vbCr & _
                              StrSQL
                Call Update_SQL("", StrSQL, Err)
            Else
                Call ExecuteSQLite(StrSQL, Err, "")
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "CreateSQLTable2")
        End Try
    End Sub

    ''' <summary>
    ''' Three-column table, created on SQLite and, when RadioSqlDb is checked, dropped and recreated
    ''' on SQL Server.
    ''' </summary>
    Private Sub CreateSQLTable3(ByVal DBName As String, ByVal TableName As String)
        Dim StrSQL As String
        Dim Err As String = "CreateSQLTable3"
        Try
            StrSQL = "Create Table " & TableName & "( " & vbCr & _
            "  TMName nvarchar(200), " & vbCr & _
            "  TBName nvarchar(200), " & vbCr & _
            "  DBName nvarchar(200) " & vbCr & _
            " ) "
            Call ExecuteSQLite(StrSQL, Err, "")
            If RadioSqlDb.Checked Then
                StrSQL = "USE [" & DBName & "] " & vbCr & _
                              "if object_id(N'" & TableName & "',N'U') is not null " & vbCr & _
                              "  drop table " & TableName & vbCr & _
                              StrSQL
                Call Update_SQL("", StrSQL, Err)
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Err: CreateSQLTable3")
        End Try
    End Sub

    ''' <summary>
    ''' Creates a SQL Server table only, with an identity primary key, TMName, DBName, and one
    ''' nvarchar(256) column per entry in row 0 of g_BOM_Col_List. For example,
    ''' UBound(g_BOM_Col_List, 2) = 2 gives three custom columns. An existing table of the same name
    ''' is dropped first.
    ''' </summary>
    Private Sub CreateCustomSQLTable(ByVal DBName As String, ByVal TableName As String)
        Try
            '----------------A100,B100,C100...列信息集合  g_BOM_Col_List-------------------
            '创建自定义属性SQL表
            Dim StrSQL As String = "USE [" & DBName & "] " & vbCr & _
                    "if object_id(N'" & TableName & "',N'U') is not null " & vbCr & _
                    "  drop table " & TableName & vbCr & _
                    "create table " & TableName & "( " & vbCr & _
                    "  ID int identity(1,1) primary key not null " & vbCr & _
                    " , TMName nvarchar(200) " & vbCr & _
                    " , DBName nvarchar(200) " & vbCr
            For i = 0 To UBound(g_BOM_Col_List, 2)
                StrSQL = StrSQL & " , " & g_BOM_Col_List(0, i) & " nvarchar(256) " & vbCr
            Next
            StrSQL = StrSQL & " ) "
            Call Update_SQL("", StrSQL, "CustomSQL")
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Err: CreateCustomSQLTable")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if a connection to the database can be opened. serverType 1 reads the
    ''' first server's text boxes (trimmed), and any other value reads the second set (untrimmed).
    ''' An empty Database falls back to that set's database box. Any empty server, user, password or
    ''' database returns False without trying to connect.
    ''' </summary>
    Private Function TestSQLDB(ByVal Database As String, Optional serverType As Integer = 1) As Boolean  '测试SQL库是否存在
        Dim sqlConn As SqlConnection = Nothing
        Dim Server, User, PWD As String
        Dim strPara As String
        If serverType = 1 Then
            Server = txtServer.Text.Trim
            User = txtUser.Text.Trim
            PWD = txtPassword.Text.Trim
            If Database = "" Then Database = txtDatabase.Text
        Else
            Server = txtServer2.Text
            User = txtUser2.Text
            PWD = txtPassword2.Text
            If Database = "" Then Database = txtDatabase2.Text
        End If
        TestSQLDB = False
        If User.Length = 0 Or Database.Length = 0 Or Server.Length = 0 Or PWD.Length = 0 Then
            Exit Function
        Else
            Try
                strPara = "server=" & Server & ";uid=" & User & ";pwd=" & PWD & ";database=" & Database
                sqlConn = New SqlClient.SqlConnection(strPara)
                ' Opening the connection is the whole test; it is closed right away, and any
                ' failure returns False.
                sqlConn.Open()
                TestSQLDB = True
                sqlConn.Close()
            Catch ex As Exception
                If sqlConn IsNot Nothing Then sqlConn.Close()
                TestSQLDB = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Builds a SQLite table with TMName and DBName plus one column per index i. The column takes
    ''' its name from g_BOM_Col_List(0, i) and its type from g_BOM_Col_List0(0, i). For example,
    ''' name "A100" with type "nvarchar(200)" adds "A100 nvarchar(200)". Entries with an empty type
    ''' are skipped. DBName is passed to ExecuteSQLite, whereas most builders here pass "".
    ''' </summary>
    Private Sub CreateMatTable(ByVal DBName As String, ByVal TableName As String)
        Dim StrSQL As String
        Dim Err As String = "CreateMatTable1"
        Try
            '生成料单云表信息(TMName,DBName+g_BOM_Col_List)
            StrSQL = "Create Table " & TableName & "( " & vbCr & _
            "  TMName nvarchar(200), " & vbCr & _
            "  DBName nvarchar(200) "
            Dim StrRow As String = ""
            For i = 0 To UBound(g_BOM_Col_List, 2)
                If g_BOM_Col_List0(0, i) <> "" Then
                    StrRow = StrRow & ", " & vbCr & g_BOM_Col_List(0, i) & " " & g_BOM_Col_List0(0, i)
                End If
            Next
            StrSQL = StrSQL & StrRow & vbCr & ")"
            Call ExecuteSQLite(StrSQL, Err, DBName)
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "CreateMatTable")
        End Try
    End Sub

    ''' <summary>
    ''' Drops and recreates the index table on the server reached by strConn, through G_ExecuteSQL,
    ''' with an identity ID and a datetime Date column. Status, User and Date are bracketed so they
    ''' parse as column names.
    ''' </summary>
    Private Sub CreateSQLTableERPIndex(ByVal DBName As String, ByVal TableName As String, ByVal strConn As String)
        Dim StrSQL As String
        Dim Err As String = "CreateSQLTableERP"
        Try
            StrSQL = "USE [" & DBName & "] " & vbCr & _
                              "if object_id(N'" & TableName & "',N'U') is not null " & vbCr & _
                              "  drop table " & TableName & vbCr & _
                    "create table " & TableName & "( " & vbCr & _
                    "  ID int identity(1,1) primary key not null, " & vbCr & _
                    "  DBName nvarchar(200), " & vbCr & _
                    "  TMName nvarchar(200), " & vbCr & _
                    "  Description nvarchar(400), " & vbCr & _
                    "  [Status] nvarchar(200), " & vbCr & _
                    "  [User] nvarchar(100), " & vbCr & _
                    "  [Date] datetime " & vbCr & _
                    " ) "
            Call G_ExecuteSQL(strConn, StrSQL, Err, 1)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
