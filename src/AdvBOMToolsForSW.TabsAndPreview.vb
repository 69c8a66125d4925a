' These are form members that connect the window to SolidWorks and to the BOM settings held in
' shared globals. ShowPrjInfo turns the project entry of g_BOM_Col_Option into columns of
' DataGridViewPrj. ConnectSldWorks tries one way after another to attach to or start SolidWorks
' and stores the result in swApp. The tab handlers fill their pages the first time they are
' selected, using the g_TabControl* flags to do this once. PreViewTable copies a BOM array into
' DataGridViewPreView1, taking the column headers and the column limit from g_BOM_Col_List, and
' sets g_PreViewOK so callers can tell whether the preview was built.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form



#Region "通用调用函数"
    Private Sub ShowPrjInfo()
        Try
            ' Nothing is shown unless registration edition 2 is enabled and the column options are
            ' loaded; the grid is left as it was in those cases.
            If G_RegEdition(2) = False Then Exit Sub
            If g_BOM_Col_Option Is Nothing Then Exit Sub
            DataGridViewPrj.Rows.Clear()
            DataGridViewPrj.Columns.Clear()
            Dim PrjItems() As String : Dim PrjText As String = ""
            Dim Y1() As String : Dim k, m As Integer
            If g_BOM_Col_Option(11) <> "" Then
                If InStr(g_BOM_Col_Option(11).ToUpper, "[PROJECT=") <> 0 Then
                    ' The option string is upper-cased before splitting, so every header built
                    ' below appears in capitals. Only the first "/" segment holding "[PROJECT=" is
                    ' used.
                    Y1 = Split(g_BOM_Col_Option(11).ToUpper, "/") : k = UBound(Y1)
                    For m = 0 To k
                        If InStr(Y1(m), "[PROJECT=") <> 0 Then
                            PrjText = GetRightStr(Y1(m), "=", True)
                            If Strings.Left(PrjText, 1) = "|" Then PrjText = GetRightStr(Y1(m), "|", True)
                            PrjText = Replace(PrjText, "]", "") : Exit For
                        End If
                    Next
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            ' Every "|" item adds at least one column unless it holds "{". All values go into the
            ' single row 0, which is added the first time a column is created.
            PrjItems = Split(PrjText, "|")
            For i As Integer = 0 To UBound(PrjItems)
                If InStr(PrjItems(i), "=") = 0 Then
                    DataGridViewPrj.Columns.Add(New DataGridViewTextBoxColumn())
                    DataGridViewPrj.Columns(DataGridViewPrj.Columns.Count - 1).HeaderText = PrjItems(i)
                    DataGridViewPrj.Columns(DataGridViewPrj.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    If DataGridViewPrj.Rows.Count = 0 Then DataGridViewPrj.Rows.Add()
                Else
                    PrjText = GetRightStr(PrjItems(i), "=", True)
                    If InStr(PrjText, "(") <> 0 Then
                        PrjText = GetStrIn2Sign(PrjText, "(", ")")
                        ' Val gives the repeat count: Val("3") adds headers ending 1, 2 and 3,
                        ' Val("2.5") runs j = 1 and 2, and non-numeric text gives 0, so no column
                        ' is added.
                        For j As Double = 1 To Val(PrjText)
                            DataGridViewPrj.Columns.Add(New DataGridViewTextBoxColumn())
                            DataGridViewPrj.Columns(DataGridViewPrj.Columns.Count - 1).HeaderText = GetLeftStr(PrjItems(i), "=", True) & j
                            DataGridViewPrj.Columns(DataGridViewPrj.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                            If DataGridViewPrj.Rows.Count = 0 Then DataGridViewPrj.Rows.Add()
                        Next
                    Else
                        ' An item whose value holds "{" adds no column at all. Other items get a
                        ' header plus a value in row 0.
                        If InStr(PrjText, "{") = 0 Then
                            DataGridViewPrj.Columns.Add(New DataGridViewTextBoxColumn())
                            DataGridViewPrj.Columns(DataGridViewPrj.Columns.Count - 1).HeaderText = GetLeftStr(PrjItems(i), "=", True)
                            DataGridViewPrj.Columns(DataGridViewPrj.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                            If DataGridViewPrj.Rows.Count = 0 Then DataGridViewPrj.Rows.Add()
                            DataGridViewPrj.Rows(0).Cells(DataGridViewPrj.Columns.Count - 1).Value = PrjText
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is done when swApp is already set. Attaching is tried only while a SLDWORKS process
    ''' is running, and a new instance is created only when OpenSW is True. With OpenSW False and no
    ''' process, the method returns silently.
    ''' </summary>
    Private Sub ConnectSldWorks(Optional ByVal OpenSW As Boolean = True)
        ' This is a String that records the last stage reached, so the failure message shows where
        ' connection stopped. With no process it reads "0-4-5". With a process where every attach
        ' fails it reads "2.28-4-5", because the CLSID attempts do not change it.
        Dim AutoStartStatus As String = 0
        If swApp Is Nothing Then
            Dim processes() As Process = Nothing
            processes = Process.GetProcessesByName("SLDWORKS")
            If processes.Length > 0 Then
                Try
                    AutoStartStatus = 1
                    swApp = GetObject(, "SldWorks.Application")
                    If swApp Is Nothing Then
                        AutoStartStatus = 1.1
                        swApp = Marshal.GetActiveObject("SldWorks.Application")
                    End If
                Catch ex As Exception
                End Try

                If swApp Is Nothing Then
                    Try
                        AutoStartStatus = 2
                        swApp = Marshal.GetActiveObject("SldWorks.ISldWorks")
                    Catch ex As Exception
                    End Try
                End If

                If swApp Is Nothing Then
                    AutoStartStatus = 3
                    ' Each suffixed ProgID is tried in turn, and the loop stops at the first one
                    ' that returns an object. A failure inside Try only moves on to the next
                    ' suffix.
                    For i As Integer = 18 To 28
                        Try
                            If swApp Is Nothing Then
                                AutoStartStatus = "2." & i
                                swApp = Marshal.GetActiveObject("SldWorks.Application." & i.ToString)
                            End If
                            If Not swApp Is Nothing Then
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
                If swApp Is Nothing Then
                    Try
                        Dim clsid1 As New Guid("6894540C-3171-484F-9E97-6A962559BA30")
                        swApp = Activator.CreateInstance(Type.GetTypeFromCLSID(clsid1))
                    Catch ex As Exception
                    End Try
                End If
                If swApp Is Nothing Then
                    Try
                        Dim clsid2 As New Guid("B4875E89-91F6-4124-BB63-2539727E98FA")
                        swApp = Activator.CreateInstance(Type.GetTypeFromCLSID(clsid2))
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        If OpenSW = True Then
            If swApp Is Nothing Then
                Try
                    AutoStartStatus = AutoStartStatus & "-4"
                    ' This is reached only when every attach attempt failed or no process existed.
                    ' The second attempt below repeats it once if this one left swApp empty.
                    swApp = New SldWorksClass()
                Catch ex As Exception
                End Try
            End If
            If swApp Is Nothing Then
                Try
                    AutoStartStatus = AutoStartStatus & "-5"
                    swApp = New SldWorksClass()
                Catch ex As Exception
                End Try
            End If
        End If

        If Not swApp Is Nothing Then
            ' Any instance found or created is made visible, including one started fresh by
            ' SldWorksClass.
            swApp.Visible = True
        End If
        If OpenSW = True Then
            If swApp Is Nothing Then
                MsgBox("SolidWorks启动失败。" & vbNewLine & "错误位置：ConnectSldWorks-" & AutoStartStatus)
            End If
        End If
    End Sub
#End Region

#Region "TabControlMain"
    Private Sub TabControlMain_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControlMain.Selected
        Try
            If e.TabPage Is Nothing Then Exit Sub
            Select Case e.TabPage.Name
                Case "TabPageTable"
                    ' The ERP page is skipped for registrations that fail edition 3, and for codes
                    ' "B" or "C" whose sixth entry is "0".
                    If (G_RegEdition(3) = False Or ((G_RegCode(0, 0) = "B" Or G_RegCode(0, 0) = "C") And G_RegCode(5, 0) = "0")) Then Exit Select
                    ' g_TabControlERP is set only after BOMTableERP returns. If an exception
                    ' occurs, the flag stays False and the whole setup runs again on the next
                    ' selection.
                    If g_TabControlERP = True Then Exit Select
                    g_RecordIndexOK = False
                    ' g_RecordIndexOK is True only when the database test passed, yet BOMTableERP
                    ' runs and the page is marked done either way.
                    If TestSQLDB("", 2) = True Then
                        ' The date filter defaults to the last 30 days, ending today.
                        DateTimePicker1.Text = Today.AddDays(-30)
                        DateTimePicker2.Text = Today
                        If ERP_FlagList.Text <> "" Then
                            ' Each line of ERP_FlagList becomes one flag choice, followed by an
                            ' extra entry for all records; the first entry is then preselected.
                            Dim LayerERP() As String = Split(ERP_FlagList.Text, vbNewLine)
                            ComboBoxFlag.Items.Clear()
                            For i As Integer = 0 To UBound(LayerERP)
                                ComboBoxFlag.Items.Add(LayerERP(i))
                            Next
                            ComboBoxFlag.Items.Add("*-所有记录")
                        End If
                        If ComboBoxFlag.Items.Count <> 0 Then ComboBoxFlag.Text = ComboBoxFlag.Items(0)
                        g_RecordIndexOK = True
                    End If
                    Call BOMTableERP("ERP接口")
                    g_TabControlERP = True
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：TabControlMain")
        End Try
    End Sub
    Private Sub TabControlData_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControlData.Selected
        Try
            If G_RegEdition(3) = False Then Exit Sub
            Select Case e.TabPage.Name
                Case "TabPageMat"
                    ' The material page is set up once. The template list is cleared and then
                    ' filled with both template categories, so it ends up holding the two sets
                    ' together.
                    If g_TabControlMAT = True Then Exit Select
                    DataGridViewTable.AllowUserToAddRows = False
                    ComboBoxBasicTempList.Items.Clear()
                    Call GetBasicDataTemp("物料信息", ComboBoxBasicTempList)
                    Call GetBasicDataTemp("文件写入", ComboBoxBasicTempList)
                    g_TabControlMAT = True
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：TabControlData")
        End Try
    End Sub


    Private Sub TabControlSet_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControlSet.Selected
        Try
            Select Case e.TabPage.Name
                Case "TAB002007"
                    ' The Save button is hidden only on page TAB002007 and shown on every other
                    ' settings page.
                    Save.Visible = False
                Case Else
                    Save.Visible = True
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：TabControlSet")
        End Try
    End Sub

#End Region
#Region "PreView过程"


    Private Sub PreViewTable(ByVal list(,) As String, Optional ij As String = "i")
        Try
            ' The flag is cleared first and set again only at the end, so any early exit or
            ' exception leaves g_PreViewOK False.
            g_PreViewOK = False
            If g_PreView = False Then Exit Sub
            If list Is Nothing Then Exit Sub
            DataGridViewPreView1.Rows.Clear()
            DataGridViewPreView2.Rows.Clear()
            DataGridViewPreView3.Rows.Clear()
            ' Err tracks the current stage and, inside the copy loop, the cell indexes, so the
            ' error message shows where the preview failed.
            Err = 0
            ' By default, preview columns cover every entry of g_BOM_Col_List. g_BOM_Col_Stop can
            ' cut this short.
            Dim iY As Integer = UBound(list, 1) : Dim jY As Integer = UBound(g_BOM_Col_List, 2)
            If g_BOM_Col_Stop > 0 Then
                For k As Integer = 0 To UBound(g_BOM_Col_List, 2)
                    ' A match is either the whole value in row 1 or its part before "-". With stop
                    ' 5 and row-1 values "3", "4-2", "5-1", the match is at k = 2, so preview
                    ' columns 0 to 2 are shown. With no match, all columns stay.
                    If g_BOM_Col_Stop = Val(g_BOM_Col_List(1, k)) Or g_BOM_Col_Stop = Val(GetLeftStr(g_BOM_Col_List(1, k), "-", True)) Then
                        jY = k : Exit For
                    End If
                Next
            End If
            Dim X(iY, jY) As String
            Err = 1
            ' The preview tab is brought to the front before the grid is filled.
            TabControlMain.SelectedTab = TabPagePreData

            For i As Integer = 0 To iY
                For j As Integer = 0 To jY
                    Err = "Input-(i,j)=(" & i & "," & j & ")"
                    ' The first g_BOM_SYSCol + 1 columns of list are skipped. With g_BOM_SYSCol =
                    ' 2, X(i,0) comes from list(i,3). list must therefore have at least jY +
                    ' g_BOM_SYSCol + 2 columns, or the copy fails here.
                    X(i, j) = list(i, j + g_BOM_SYSCol + 1)
                Next
            Next
            DataGridViewPreView1.Rows.Clear()
            DataGridViewPreView1.Columns.Clear()
            ' Column 0 is a selection checkbox that starts checked for each row, column 1 holds a
            ' read-only number, and the data starts at column 2.
            DataGridViewPreView1.Columns.Add(New DataGridViewCheckBoxColumn())
            DataGridViewPreView1.Columns(0).Width = 70
            DataGridViewPreView1.Columns(0).HeaderText = "选择"
            DataGridViewPreView1.Columns.Add(New DataGridViewTextBoxColumn())
            DataGridViewPreView1.Columns(1).Width = 50
            DataGridViewPreView1.Columns(1).HeaderText = "No."
            DataGridViewPreView1.Columns(1).ReadOnly = True
            Err = 2
            If ij = "i" Then
                Err = 2.1
                For j As Integer = 0 To UBound(X, 2)   '--------将excel的列(第一行表头)-------- 
                    DataGridViewPreView1.Columns.Add(New DataGridViewTextBoxColumn())
                    DataGridViewPreView1.Columns(j + 2).HeaderText = g_BOM_Col_List(0, j)  '在grid中添加项目标题
                Next
                ' The hidden last column keeps list(i,0) for each row, so a row can be traced back
                ' to its source entry after the user changes the selection.
                DataGridViewPreView1.Columns.Add(New DataGridViewTextBoxColumn()) '添加指针标签不可见的
                DataGridViewPreView1.Columns(DataGridViewPreView1.Columns.Count - 1).Visible = False
                For i As Integer = 0 To UBound(X, 1)
                    DataGridViewPreView1.Rows.Add()
                    DataGridViewPreView1.Rows(i).Cells(0).Value = True
                    DataGridViewPreView1.Rows(i).Cells(1).Value = i
                    For j As Integer = 0 To UBound(X, 2)   '--------将excel内容的二维数组里列数排个循环--------
                        DataGridViewPreView1.Rows(i).Cells(j + 2).Value = X(i, j)
                    Next
                    DataGridViewPreView1.Rows(i).Cells(DataGridViewPreView1.Columns.Count - 1).Value = list(i, 0)
                Next
            Else
                ' In this mode X is shown transposed: its first dimension becomes grid columns and
                ' its second becomes rows. No hidden key column is added. Columns are headed by
                ' the source row number, and each row carries its column name in column 1.
                Err = 2.2
                For j As Integer = 0 To UBound(X, 1)   '--------将excel的列(第一行表头)-------- 
                    DataGridViewPreView1.Columns.Add(New DataGridViewTextBoxColumn())
                    DataGridViewPreView1.Columns(j + 2).HeaderText = j  '在grid中添加项目标题
                Next
                For i As Integer = 0 To UBound(X, 2)   '--------将excel内容的二维数组里行数排个循环--------
                    DataGridViewPreView1.Rows.Add()        '在最末元素后添加空行
                    DataGridViewPreView1.Rows(i).Cells(0).Value = True
                    DataGridViewPreView1.Rows(i).Cells(1).Value = g_BOM_Col_List(0, i)
                    For j As Integer = 0 To UBound(X, 1)   '--------将excel内容的二维数组里列数排个循环--------
                        DataGridViewPreView1.Rows(i).Cells(j + 2).Value = X(j, i)
                    Next
                Next
            End If
            g_PreViewOK = True
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：PreViewTable-" & Err)
        End Try
    End Sub

#End Region

End Class
