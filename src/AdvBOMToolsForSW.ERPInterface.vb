Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports System.Data.SqlClient

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    'ERP接口：与输出报表相同的结构树流程（CreateReport），输出时转到ERPOut（到Excel/到中间表）
    Private Sub ERPInterface()
        CreateReport()
    End Sub

    '生成物料、层级BOM、BOM主表后写入Excel（第1、2、3页）或中间表
    Private Sub ERPOut(ByVal toDB As Boolean, Optional ByVal savepath As String = "")
        ' GetERPBOM must run first, because both outputs read only g_BOM_ERP1/2/3; savepath is
        ' used only on the Excel branch.
        GetERPBOM()
        If toDB Then ERPToSQL() Else WriteExcel(savepath)
    End Sub

    '模板中属于物料表（""，与第1页相同：不超过结束列号的列）、层级BOM（"BOM$"）、BOM主表（"BOM#"）的列
    Private Function ERPCols(ByVal sign As String) As Integer()
        ' Returns column indexes into g_BOM_Col_List. For sign "" a stop of 0 keeps every column;
        ' otherwise a column is kept when its row 1 value is at most the stop (stop 3 with row 1
        ' values "1","2","5" gives 0,1). Other signs match the first four characters of row 0, so
        ' "BOM$Qty" belongs to "BOM$".
        Return Enumerable.Range(0, UBound(g_BOM_Col_List, 2) + 1).Where(Function(k) If(sign = "", g_BOM_Col_Stop = 0 Or Val(g_BOM_Col_List(1, k)) <= g_BOM_Col_Stop, Strings.Left(g_BOM_Col_List(0, k), 4) = sign)).ToArray
    End Function

    Private Function ERPArray(ByVal rows As List(Of String()), ByVal cols As Integer) As String(,)
        ' Nothing signals "no table" to the callers, which test for it before numbering or
        ' writing; each row must hold at least cols entries.
        If rows.Count = 0 Or cols = 0 Then Return Nothing
        Dim a(rows.Count - 1, cols - 1) As String
        For i As Integer = 0 To rows.Count - 1
            For j As Integer = 0 To cols - 1
                a(i, j) = rows(i)(j)
            Next
        Next
        Return a
    End Function

    'g_BOM_ERP1 物料：g_BomOut各行；g_BOM_ERP2 层级BOM：有父件的行按父件归组（保持结构顺序），相同的父子行只留一行，
    '类型含“序号”的列由SetSortSeq按父件编次序（步长为该列的属性名称，缺省1）；g_BOM_ERP3 BOM主表：作为父件出现的物料，
    '每个代号一行，按ERP_MasterBom“变量名:变量值|变量名:变量值”保留符合的行，开头带^时排除符合的行
    Private Sub GetERPBOM()
        Dim c1() As Integer = ERPCols(""), c2() As Integer = ERPCols("BOM$"), c3() As Integer = ERPCols("BOM#")
        Dim all = Enumerable.Range(0, UBound(g_BomOut, 1) + 1)
        Dim par As Integer = If(g_BOM_Col_ParentCode <> 0, g_BOM_SYSCol + g_BOM_Col_ParentCode, 7)
        Dim code As Integer = g_BOM_SYSCol + g_BOM_Col_Code
        ' seq is a position inside c2, not a template index, and is -1 when no level-BOM column is
        ' a sequence column.
        Dim seq As Integer = Array.FindIndex(c2, Function(k) InStr(g_BOM_Col_List(3, k), "序号") > 0)
        Dim value = Function(r As Integer, cols() As Integer) cols.Select(Function(k, j) If(cols Is c2 And j = seq, "", g_BomOut(r, g_BOM_SYSCol + k + 1))).ToArray

        g_BOM_ERP1 = ERPArray(all.Select(Function(r) value(r, c1)).ToList, c1.Length)

        Dim children = all.Where(Function(r) g_BomOut(r, par) <> "" And g_BomOut(r, par) <> "#").ToList
        ' GroupBy keeps keys in first-seen order and rows in source order, so parents A,B,A yield
        ' A's two rows, then B's.
        Dim rows2 = children.GroupBy(Function(r) g_BomOut(r, par)).SelectMany(Function(g) g).Select(Function(r) value(r, c2))
        ' Rows count as duplicates only when every exported cell matches after tab-joining; the
        ' first one is kept.
        g_BOM_ERP2 = ERPArray(rows2.GroupBy(Function(v) Join(v, vbTab)).Select(Function(g) g.First).ToList, c2.Length)
        ' If the parent column is not exported to the level BOM, pc is -1 and no sequence numbers
        ' are set.
        Dim pc As Integer = Array.IndexOf(c2, par - g_BOM_SYSCol - 1)
        ' The step is Val of the column's row 2 with a floor of 1: "10" steps by 10, while "" or
        ' "0" steps by 1.
        If g_BOM_ERP2 IsNot Nothing And seq >= 0 And pc >= 0 Then SetSortSeq(pc, seq, Math.Max(1, Val(g_BOM_Col_List(2, c2(seq)))))

        Dim rule As String = ERP_MasterBom.Text, keep As Boolean = Strings.Left(rule, 1) <> "^"
        Dim conds() As String = Split(If(keep, rule, Mid(rule, 2)), "|")
        ' A condition such as "Type:Part" matches when some column whose row 2 is "Type" holds
        ' "Part" in this row; any one matching condition is enough.
        Dim match = Function(r As Integer) conds.Any(Function(c) Enumerable.Range(0, UBound(g_BOM_Col_List, 2) + 1).Any(Function(k) g_BOM_Col_List(2, k) = GetLeftStr(c, ":", True) And g_BomOut(r, g_BOM_SYSCol + k + 1) = GetRightStr(c, ":", True)))
        Dim parents = children.Select(Function(r) g_BomOut(r, par)).ToList
        ' Only rows whose code appears as some child's parent qualify; match(r) = keep retains
        ' matches normally and non-matches after "^".
        Dim rows3 = all.Where(Function(r) parents.Contains(g_BomOut(r, code)) And (rule = "" OrElse match(r) = keep))
        ' Duplicate codes collapse to their first row.
        g_BOM_ERP3 = ERPArray(rows3.GroupBy(Function(r) g_BomOut(r, code)).Select(Function(g) value(g.First, c3)).ToList, c3.Length)
    End Sub

    '写入中间表（设置 → ERP接口的服务器、数据库）：ERP_Index记录（状态为初始值ERP_FlagValue0，描述为总成代号；
    '勾选ERP_Index_Unique时同一描述不再写入），再把g_BOM_ERP1/2/3写入模板数据表名“表1/表2/表3”，每行带ID_Index、DBName、TMName
    Private Sub ERPToSQL()
        Dim conn As New SqlConnection("Persist Security Info=False;Data Source=" & txtServer2.Text & ";Initial Catalog=" & txtDatabase2.Text & ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text)
        Try
            ' Read before Open, so an empty g_BomOut fails into the Catch without touching the
            ' database.
            Dim desc As String = g_BomOut(0, g_BOM_SYSCol + g_BOM_Col_Code)
            conn.Open()
            ' The index row and all detail rows share one transaction, committed only at the end;
            ' an exception closes the connection uncommitted.
            Dim cmd As New SqlCommand("", conn, conn.BeginTransaction)
            If ERP_Index_Unique.Checked Then
                cmd.CommandText = "SELECT COUNT(*) FROM ERP_Index WHERE DBName = @DBName AND TMName = @TMName AND Description = @Description"
                cmd.Parameters.AddWithValue("@DBName", S_ComName.Text) : cmd.Parameters.AddWithValue("@TMName", ComboBoxBOMName.Text) : cmd.Parameters.AddWithValue("@Description", desc)
                If cmd.ExecuteScalar() > 0 Then
                    conn.Close()
                    MsgBox("中间表中已有【" & desc & "】的记录，不允许重复写入。")
                    Exit Sub
                End If
            End If
            ' SCOPE_IDENTITY returns the ID just generated by this INSERT; it becomes ID_Index for
            ' every detail row.
            cmd.CommandText = "INSERT INTO ERP_Index (DBName, TMName, Description, [Status], [User], [Date]) VALUES (@DBName, @TMName, @Description, @Status, @User, @Date); SELECT CAST(SCOPE_IDENTITY() AS int)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DBName", S_ComName.Text) : cmd.Parameters.AddWithValue("@TMName", ComboBoxBOMName.Text) : cmd.Parameters.AddWithValue("@Description", desc)
            cmd.Parameters.AddWithValue("@Status", ERP_FlagValue0.Text) : cmd.Parameters.AddWithValue("@User", Environment.UserName) : cmd.Parameters.AddWithValue("@Date", g_Now)
            Dim id As Integer = cmd.ExecuteScalar()

            Dim tables() As String = Split(g_BOM_Col_Option(5), "/")
            Dim data = {g_BOM_ERP1, g_BOM_ERP2, g_BOM_ERP3}
            Dim cols = {ERPCols(""), ERPCols("BOM$"), ERPCols("BOM#")}
            ' At most three names are used, and missing names leave the later tables unwritten.
            For t As Integer = 0 To Math.Min(UBound(tables), 2)
                If tables(t) = "" Or data(t) Is Nothing Then Continue For
                ' Level and master columns drop their four-character "BOM$"/"BOM#" prefix; item
                ' columns keep their names.
                Dim names As String = String.Concat(cols(t).Select(Function(k) ", [" & If(t = 0, g_BOM_Col_List(0, k), Mid(g_BOM_Col_List(0, k), 5)) & "]"))
                ' @p0, @p1… follow the column order of cols(t), which is also the column order of
                ' data(t).
                cmd.CommandText = "INSERT INTO " & tables(t) & " (ID_Index, DBName, TMName" & names & ") VALUES (@ID, @DBName, @TMName" & String.Concat(cols(t).Select(Function(k, j) ", @p" & j)) & ")"
                For i As Integer = 0 To UBound(data(t), 1)
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@ID", id) : cmd.Parameters.AddWithValue("@DBName", S_ComName.Text) : cmd.Parameters.AddWithValue("@TMName", ComboBoxBOMName.Text)
                    For j As Integer = 0 To UBound(data(t), 2)
                        ' Nothing cells are written as empty strings.
                        cmd.Parameters.AddWithValue("@p" & j, If(data(t)(i, j), ""))
                    Next
                    cmd.ExecuteNonQuery()
                Next
            Next
            cmd.Transaction.Commit()
            conn.Close()
            MsgBox("数据已写入中间表，记录号：" & id, MsgBoxStyle.Information)
        Catch ex As Exception
            conn.Close()
            MsgBox(ex.Message & vbCrLf & "错误位置：ERPToSQL")
        End Try
    End Sub

    '连接测试（设置 → ERP接口）：MSSQL用中间表服务器、数据库；HanaODBC用数据源S_DSN，驱动的回答由G_Execute…显示
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        ' An empty database type is treated as MSSQL.
        Select Case S_DB2.Text
            Case "", "MSSQL"
                G_ExecuteSQL("Persist Security Info=False;Data Source=" & txtServer2.Text & ";Initial Catalog=" & txtDatabase2.Text & ";User ID=" & txtUser2.Text & ";Password=" & txtPassword2.Text, "", "btnTest", 0)
                If G_DBConnOK Then MsgBox("连接数据库【" + txtServer2.Text + "\" + txtDatabase2.Text + "】成功！", MsgBoxStyle.Information)
            Case "HanaODBC"
                G_ExecuteOdbc("DSN=" & S_DSN.Text & ";UID=" & txtUser2.Text & ";PWD=" & txtPassword2.Text, "", "btnTest", 0)
                If G_DBConnOK Then MsgBox("连接数据源【" + S_DSN.Text + "】成功！", MsgBoxStyle.Information)
        End Select
    End Sub

End Class
