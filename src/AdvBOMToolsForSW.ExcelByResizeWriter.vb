' Exports the BOM held in form-level arrays into an Excel workbook copied from a template, or
' passes the job to the paged writers when the options text asks for pages. The main path opens
' the template and copies the chosen BOM columns into one array. It writes that array with a
' single Resize assignment, then adds the ERP sheets, title cells, preview pictures, borders,
' print area and invalid-path list. For tree output it calls ExcelRowsGroup once per depth to find
' each parent's descendant rows and group them, then saves. Err holds the name of the current step
' so the error message shows where a failure happened.
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports Microsoft.Office.Interop

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form


#Region "写入Excel文件 BOMtoExcel工具函数"
    Private Sub WriteExcelByResize(Optional ByVal savepath As String = "")
        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Try
            ' Both PAGEROWS and PAGECOPY go to the project writer, and only when G_RegEdition(2)
            ' is True. Otherwise the code falls through to the checks below. This test comes
            ' first, so it wins over the HEADER/FOOTER test when both match.
            If (InStr(g_BOM_Col_Option(11).ToUpper, "[PAGEROWS=") > 0 And InStr(g_BOM_Col_Option(11).ToUpper, "[PAGECOPY=") > 0) Then
                If PublicVariables.G_RegEdition(2) = True Then
                    Call WriteExcelPagesPrj()
                    Exit Sub
                End If
            End If

            If (InStr(g_BOM_Col_Option(11).ToUpper, "[PAGEROWS=") > 0 And (InStr(g_BOM_Col_Option(11).ToUpper, "[HEADER=") > 0 Or InStr(g_BOM_Col_Option(11).ToUpper, "[FOOTER=") > 0)) Then
                If PublicVariables.G_RegEdition(2) = True Then
                    Call WriteExcelPages()
                    Exit Sub
                End If
            End If

            Dim xlSheet As Excel.Worksheet
            Dim xlSheetERP2 As Excel.Worksheet
            Dim xlSheetERP3 As Excel.Worksheet
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim t As Integer
            Dim lev As Integer

            Dim savepath2 As String

            ' Err is set before each risky step so that the Catch message reports the last step
            ' reached.
            Err = "ExcelApplication"
            xlApp = Nothing
            xlBook = Nothing
            xlSheet = Nothing
            xlSheetERP2 = Nothing
            xlSheetERP3 = Nothing

            Dim TemplatePath As String
            TemplatePath = txtBorwse.Text.Trim

            Dim List_bomRows As Integer
            Dim List_bomCols As Integer
            Dim firstCol As Integer
            Dim lastCol As Integer
            Dim outBomTitle As String
            Dim outBomCol As String
            Dim Bomout_temp(,) As String ''临时数组行数

            savepath2 = savepath
            ' An empty savepath argument falls back to the path in the save textbox.
            If savepath2 = "" Then savepath2 = txtSave.Text.Trim()

            ' Dir returns an empty string when the template file does not exist.
            If Dir(TemplatePath) = "" Then
                MsgBox("未发现模板文件，请检查模板路径是否正确。")
                Exit Sub
            End If

            ''>>>>>>>>>>>>>>>打开EXCEL,打开模板文件<<<<<<<<<<<<<<<<<<<
            xlApp = CreateObject("Excel.Application")
            xlApp.DisplayAlerts = False

            If xlApp Is Nothing Then
                MsgBox("xlApp Is Nothing")
                Exit Sub
            End If
            Err = "Workbooks.Open"
            xlBook = xlApp.Workbooks.Open(TemplatePath)
            If xlBook Is Nothing Then
                MsgBox("xlBook Is Nothing")
                Exit Sub
            End If

            Err = "Worksheets"
            ''进度条
            xlSheet = xlBook.Worksheets(1)
            If xlSheet Is Nothing Then
                MsgBox("xlSheet Is Nothing")
                Exit Sub
            End If
            ''>>>>>>>>>>>>>>>>>>>>>>>>>>写入表头信息<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<< 
            List_bomCols = UBound(g_BOM_Col_List, 2)
            List_bomRows = UBound(g_BomOut, 1)
            firstCol = GetLeftStr(g_BOM_Col_List(1, 0), "-", True)
            lastCol = GetRightStr(g_BOM_Col_List(1, List_bomCols), "-", True)
            ' Bomout_temp has the same zero-based shape as the output range, so Resize below can
            ' take it whole.
            ReDim Bomout_temp(List_bomRows, List_bomCols)

            ProgressBarTree.Visible = True
            ProgressBarTree.Maximum = UBound(g_BomOut, 1) + 1
            ProgressBarTree.Step = 1
            ProgressBarTree.Value = 1

            Err = "写入文件"

            For i = 0 To List_bomRows
                ProgressBarTree.Value = i + 1
                Err = "写入1：i=" & CStr(i)
                If g_BOM_Col_Level > 0 Then
                    ' t keeps the deepest level seen, counted as dots in the level column. For
                    ' example "1.2.3" has 2 dots. It later sets how many depths are grouped.
                    outBomTitle = g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Level)
                    ' Turns Nothing into an empty string so Regex.Matches gets a string.
                    If outBomTitle Is Nothing Or outBomTitle = "" Then outBomTitle = ""
                    lev = Regex.Matches(outBomTitle, "\.").Count
                    If t < lev Then t = lev ''级数取最大值
                End If

                For j = 0 To List_bomCols
                    Err = "写入2：ij=" & CStr(i) & "," & CStr(j)
                    ' k is the sheet column number of output column j, taken from its list entry.
                    k = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))
                    ' With STOP set, only columns whose number is at most g_BOM_Col_Stop are
                    ' filled. For example, with STOP=5 a column numbered 7 stays Nothing and is
                    ' written blank.
                    If g_BOM_Col_Stop > 0 Then ''如果 [STOP] 设置数值
                        If g_BOM_Col_Stop >= k Then
                            ' The first g_BOM_SYSCol+1 columns of g_BomOut are skipped. With
                            ' g_BOM_SYSCol=2, output column 0 reads source column 3.
                            Bomout_temp(i, j) = g_BomOut(i, j + g_BOM_SYSCol + 1)
                        End If
                    Else
                        Bomout_temp(i, j) = g_BomOut(i, j + g_BOM_SYSCol + 1)
                    End If
                Next
            Next

            ''***********写入数据**********
            Err = "Range.Resize"
            ' Chr(64+n) maps 1 to "A" and 2 to "B", so it gives a single letter only for columns 1
            ' to 26.
            outBomCol = Chr(64 + firstCol)
            ' One COM call writes the whole array. The Resize size matches the array bounds plus
            ' one, because the array is zero-based.
            xlSheet.Range(outBomCol & CStr(g_BOM_Line_Start), Missing.Value).Resize(List_bomRows + 1, List_bomCols + 1).Value = Bomout_temp '' 数组值会与范围合并赋值
            ''<<<<<<<<<<<<<<<<<<表头信息写完<<<<<<<<<<<<<<<<<<<<<<<<<<<

            ''处理ERP二三子表，追加
            If g_BOM_Type = "ERP" Then
                Err = "ERP2"
                If g_BOM_ERP2 IsNot Nothing Then
                    xlSheetERP2 = xlBook.Worksheets(2)
                    ' The ERP arrays go to sheets 2 and 3, starting at column A on the same start
                    ' line as the main BOM.
                    xlSheetERP2.Range("A" & g_BOM_Line_Start, Missing.Value).Resize(UBound(g_BOM_ERP2) + 1, UBound(g_BOM_ERP2, 2) + 1).Value = g_BOM_ERP2
                    ' Borders cover only the data rows, while the print area below starts at A1 so
                    ' it includes the template header.
                    xlSheetERP2.Range(xlSheetERP2.Cells(g_BOM_Line_Start, 1), xlSheetERP2.Cells(UBound(g_BOM_ERP2) + g_BOM_Line_Start, UBound(g_BOM_ERP2, 2) + 1)).Borders.LineStyle = 1
                    xlSheetERP2.PageSetup.PrintArea = xlSheetERP2.Range(xlSheetERP2.Cells(1, 1), xlSheetERP2.Cells(UBound(g_BOM_ERP2) + g_BOM_Line_Start, UBound(g_BOM_ERP2, 2) + 1)).Address
                End If

                Err = "ERP3"
                If g_BOM_ERP3 IsNot Nothing Then
                    xlSheetERP3 = xlBook.Worksheets(3)
                    xlSheetERP3.Range("A" & g_BOM_Line_Start, Missing.Value).Resize(UBound(g_BOM_ERP3) + 1, UBound(g_BOM_ERP3, 2) + 1).Value = g_BOM_ERP3
                    xlSheetERP3.Range(xlSheetERP3.Cells(g_BOM_Line_Start, 1), xlSheetERP3.Cells(UBound(g_BOM_ERP3) + g_BOM_Line_Start, UBound(g_BOM_ERP3, 2) + 1)).Borders.LineStyle = 1
                    xlSheetERP3.PageSetup.PrintArea = xlSheetERP3.Range(xlSheetERP3.Cells(1, 1), xlSheetERP3.Cells(UBound(g_BOM_ERP3) + g_BOM_Line_Start, UBound(g_BOM_ERP3, 2) + 1)).Address
                End If
            End If

            ''表头信息
            If g_BOM_Title IsNot Nothing Then
                For i = 0 To UBound(g_BOM_Title)
                    Err = "表头信息-i=" & CStr(i) & "，单元格值=" & g_BOM_Title(i, 2)
                    ' Column 1 of g_BOM_Title holds a cell address and column 2 its value. Empty
                    ' addresses and entries containing "[" are skipped.
                    If g_BOM_Title(i, 1) <> "" And InStr(g_BOM_Title(i, 1), "[") = 0 Then
                        xlSheet.Range(g_BOM_Title(i, 1), Missing.Value).Value = g_BOM_Title(i, 2)
                    End If
                Next
            End If

            ''无效Excel清空标志
            If Not PublicVariables.G_RegOK Then xlSheet.Range("A1", Missing.Value).Value = "MelvoVia体验版"

            ''>>>>>>插入图片<<<<<<<
            Dim col As Integer
            Dim Pic_location() As Integer
            Dim Pic_Size() As Single
            Dim SldFile As String
            Dim photoPath As String

            col = 0
            ' g_BOM_Col_Preview is one-based, so the minus 1 picks its zero-based entry in the
            ' column list.
            If g_BOM_Col_Preview > 0 Then col = GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True)
            Err = "插入图片"
            ReDim Pic_location(1)
            ReDim Pic_Size(1)
            SldFile = ""
            ' One PNG file in the save folder is rewritten for every row before it is inserted.
            photoPath = GetLeftStr2(savepath2, "\", True) & "\SKs_PreviewPic.png"

            If g_BOM_Col_Preview > 0 Then
                Pic_location(0) = g_BOM_Line_Start
                Pic_location(1) = col
                Pic_Size(0) = xlSheet.Cells(Pic_location(0), Pic_location(1)).Width
                ' When S_PreviewPic starts with "1", the height is the cell width times S_PicHn.
                ' For example, width 60 and "0.8" give 48. A zero or non-numeric ratio (Val gives
                ' 0) falls back to half the width. Otherwise the cell height is used.
                If Microsoft.VisualBasic.Left(S_PreviewPic.Text, 1) = "1" Then
                    Pic_Size(1) = Pic_Size(0) * Val(S_PicHn.Text)
                    If Pic_Size(1) <= 0 Then Pic_Size(1) = Pic_Size(0) * 0.5
                Else
                    Pic_Size(1) = xlSheet.Cells(Pic_location(0), Pic_location(1)).Height
                End If
                For i = 0 To List_bomRows
                    Pic_location(0) = g_BOM_Line_Start + i
                    ' The source file comes from column 0 of the BOM, or from the one-based path
                    ' column when a CSV was loaded. If neither applies, SldFile stays empty and no
                    ' picture is added.
                    If g_BOM_SYSCol <> -1 Then
                        SldFile = g_BomOut(i, 0)
                    ElseIf g_BOM_Col_Path <> 0 Then ''加载CSV时
                        SldFile = g_BomOut(i, g_BOM_Col_Path - 1)
                    End If
                    If SldFile <> "" Then
                        ' Rows whose file no longer exists on disk get no picture and raise no
                        ' message.
                        If Dir(SldFile) <> "" Then
                            Call GetPreviewPng(SldFile, photoPath, "")
                            Call AddPicToExcel(xlApp, xlSheet, photoPath, Pic_Size, Pic_location)
                        End If
                    End If
                Next
            End If

            Err = "设置单元"
            ''<<<<<<<<<<<<<<<<<插入图片<<<<<<<<<<<<<<<<<<<<<<<<<<<

            If (g_BOM_Col_Stop > 0 And g_BOM_Col_Stop < lastCol) Then lastCol = g_BOM_Col_Stop
            ''设置边框
            xlSheet.Range(xlSheet.Cells(g_BOM_Line_Start, 1), xlSheet.Cells(List_bomRows + g_BOM_Line_Start, lastCol)).Borders.LineStyle = 1
            ' lastCol was cut back to STOP above, so borders and print area stop at the last
            ' exported column.
            xlSheet.PageSetup.PrintArea = xlSheet.Range(xlSheet.Cells(1, 1), xlSheet.Cells(List_bomRows + g_BOM_Line_Start, lastCol)).Address

            ''写入无效路径文件
            If UBound(g_ErrPath, 2) > 0 Then
                List_bomRows = List_bomRows + 2
                xlSheet.Cells(g_BOM_Line_Start + List_bomRows, 1).Value = "以下为无效路径文件，请检查装配体引用文件，修正错误后再次执行："
                For i = 1 To UBound(g_ErrPath, 2)
                    ' Row 0 of g_ErrPath holds the file path and row 1 the path of the file that
                    ' refers to it.
                    xlSheet.Cells(g_BOM_Line_Start + List_bomRows + i, 2).Value = g_ErrPath(0, i - 1) ''文件路径
                    xlSheet.Cells(g_BOM_Line_Start + List_bomRows + i, 3).Value = g_ErrPath(1, i - 1) ''引用路径
                Next
                If UBound(g_ErrPath, 2) > 0 Then MsgBox("发现无效路径文件，请查看生成的Excel文件末尾部分的无效路径文件列表。")
            End If

            xlApp.DisplayAlerts = False
            Dim xlSheet2 As Excel.Worksheet = Nothing
            ' DisplayAlerts is False, so deleting the template's settings sheet asks for no
            ' confirmation.
            For Each xlSheet2 In xlBook.Sheets
                If xlSheet2.Name = "设置" Or xlSheet2.Name = "Settings" Then xlSheet2.Delete()
            Next
            ''分组
            Err = "进行分组"
            ''树型输出分组
            If g_BOM_Type = "Tree" And PublicVariables.G_LevGroup = True And g_BOM_Col_Level > 0 And Microsoft.VisualBasic.Left(PublicVariables.G_S_Lev, 4) <> "层级深度" Then
                Dim strRows As String
                Dim GroupCell As Integer()
                Dim row_i As Integer
                ' For each depth from 0 to t, asks ExcelRowsGroup for the next parent at that
                ' depth and groups its rows. A call that finds nothing ends that depth, because k2
                ' then reaches 2.
                For i = 0 To t
                    Dim k2 As Integer = 0
                    row_i = 0
                    Do While row_i < List_bomRows And k2 < 2
                        GroupCell = ExcelRowsGroup(g_BomOut, row_i, i, g_BOM_Line_Start, g_BOM_SYSCol + g_BOM_Col_Level)
                        If GroupCell IsNot Nothing Then
                            ' GroupCell(1) and GroupCell(2) are sheet row numbers, so "8:10"
                            ' groups rows 8 to 10.
                            strRows = GroupCell(1) & ":" & GroupCell(2)
                            xlSheet.Rows(strRows).Select()
                            xlApp.Selection.Rows.Group()
                            ' The next search starts at the array index of the last grouped row,
                            ' so later parents at the same depth are found.
                            row_i = GroupCell(2) - g_BOM_Line_Start
                            k2 = 0
                        End If
                        k2 = k2 + 1
                    Loop
                Next
            End If

            ' Selecting A1 before saving makes the file open at the top left.
            xlSheet.Range(xlSheet.Cells(1, 1), xlSheet.Cells(1, 1)).Select()
            xlBook.SaveAs(savepath2)

            xlSheet = Nothing
            xlSheetERP2 = Nothing
            xlSheet2 = Nothing
            xlBook.Close()
            ' Setting the objects to Nothing after closing stops Finally from closing or quitting
            ' them a second time.
            xlBook = Nothing
            xlApp.DisplayAlerts = True
            xlApp.Quit()
            xlApp = Nothing
            ProgressBarTree.Visible = False

            If MsgBox("数据写入完成！是否打开该文件？", vbYesNo) = vbYes Then
                ' ShellExecute opens the saved file with its associated program. The 3 shows the
                ' window maximized.
                ShellExecute(Me.Handle, "open", savepath2, vbNullString, vbNullString, 3&)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: WriteExcel-" & Err)
        Finally
            ' An error or an early exit leaves the workbook open: close it and quit Excel here.
            If xlBook IsNot Nothing Then xlBook.Close()
            If xlApp IsNot Nothing Then xlApp.Quit()
        End Try
    End Sub

    ''获取Excel分组范围，仅搜寻基准qty_i行数
    Private Function ExcelRowsGroup(ByVal bomOut As String(,), ByVal i_Start As Integer, ByVal spot_Count As Integer, ByVal Line_Start As Integer, ByVal Col_Level As Integer) As Integer()
        Dim lastRow As Integer ''基准行
        Dim firstRow As Integer ''起始行
        Dim BaseDot As String

        Try

            ' This tests the global g_BOM_Col_Level rather than the Col_Level argument.
            If g_BOM_Col_Level <= 0 Then Return Nothing

            Dim Grp_line(2) As Integer

            ' The last row is not scanned because it cannot have any rows below it.
            For row_i = i_Start To UBound(bomOut, 1) - 1
                ' Appending "" turns a Nothing cell into an empty string. A spot_Count of 1
                ' matches levels such as "1.2".
                If Regex.Matches(bomOut(row_i, Col_Level) & "", "\.").Count = spot_Count Then

                    firstRow = Line_Start + row_i + 1
                    ''获取起始行
                    lastRow = 0
                    BaseDot = bomOut(row_i, Col_Level) & "."
                    ''搜索相同基数或小于基数的行级
                    For j As Integer = row_i + 1 To UBound(bomOut, 1)
                        ' Any later row whose level begins with the parent's level plus "." counts
                        ' as a descendant, even if it is not contiguous. lastRow keeps the last such
                        ' row.
                        If Microsoft.VisualBasic.Left(bomOut(j, Col_Level), Len(BaseDot)) = BaseDot Then ''全部
                            lastRow = Line_Start + j ''如有相同基数或小于基数的行级，则往下增加行
                        End If
                    Next
                    ' A parent with no descendants is passed over and the scan goes on to the next
                    ' matching row.
                    If lastRow > 0 Then
                        ' Element 0 holds the depth plus one. The caller reads only elements 1 and
                        ' 2.
                        Grp_line(0) = spot_Count + 1
                        Grp_line(1) = firstRow
                        Grp_line(2) = lastRow
                        Return Grp_line
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "ExcelRowsGroup")
        End Try

        ' Reached when no parent with descendants is found at this depth, or after an exception
        ' has been reported.
        Return Nothing

    End Function

#End Region

End Class
