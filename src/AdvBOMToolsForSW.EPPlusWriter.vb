' Fills a copy of an Excel template with the bill-of-materials rows held in the shared arrays
' g_BomOut, g_BOM_Col_List and g_BOM_Title, then saves it under the chosen output path.
' EP_WriteExcel first reads the option string g_BOM_Col_Option(11) and may hand off to another
' writer before opening anything. Otherwise it writes, in order, the data rows, the ERP sheets,
' the header cells, the preview pictures, an invalid-path list, sheet removal and outline
' grouping. The variable Err is set before each stage so that the catch message names the stage
' that failed.
Imports System.IO
Imports System.Text.RegularExpressions
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.Drawing

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '表格输出

    '导出到XLS文件
    Private Sub EP_WriteExcel(Optional savepath As String = "")
        Try
            ' The markers are matched after ToUpper, so their case does not matter, and the fast
            ' writer takes precedence over every other option.
            If InStr(g_BOM_Col_Option(11).ToUpper(), "[EXCELFASTWRITE=1]") <> 0 Then
                WriteExcelByResize(savepath)
                Exit Sub
            End If
            ' Paged output needs both markers and G_RegEdition(2); if either is missing, control
            ' falls through to the later checks.
            If InStr(g_BOM_Col_Option(11).ToUpper(), "[PAGEROWS=") > 0 And InStr(g_BOM_Col_Option(11).ToUpper(), "[PAGECOPY=") > 0 Then
                If PublicVariables.G_RegEdition(2) Then
                    WriteExcelPagesPrj()
                    Exit Sub
                End If
            End If
            ' The Or here is a bitwise Or of two InStr positions, which is positive when either
            ' HEADER or FOOTER is present.
            If InStr(g_BOM_Col_Option(11).ToUpper(), "[PAGEROWS=") > 0 And (InStr(g_BOM_Col_Option(11).ToUpper(), "[HEADER=") Or InStr(g_BOM_Col_Option(11).ToUpper(), "[FOOTER=")) > 0 Then
                If PublicVariables.G_RegEdition(2) Then
                    WriteExcelPages()
                    Exit Sub
                End If
            End If
            Dim j As Integer, i As Integer
            Dim wbpath As String, excelpath As String = savepath, x As Integer
            ' An empty savepath falls back to the path in txtSave.
            If excelpath = "" Then excelpath = txtSave.Text.Trim
            wbpath = txtBorwse.Text.Trim
            If Dir(wbpath) = "" Then
                MsgBox("未发现模板文件，请检查模板路径是否正确。")
                Exit Sub
            End If
            Err = "ExcelApplication"
            ' The template is only read; SaveAs at the end writes the result to excelpath.
            Dim xlPackage As ExcelPackage = New ExcelPackage(New System.IO.FileInfo(wbpath))
            Dim xlsheet, xlSheetERP2, xlSheetERP3 As ExcelWorksheet
            xlsheet = Nothing : xlSheetERP2 = Nothing : xlSheetERP3 = Nothing
            If xlPackage Is Nothing Then
                MsgBox("xlApp Is Nothing", vbOKOnly)
                Exit Sub
            End If
            Err = "Worksheets"

            xlsheet = xlPackage.Workbook.Worksheets(1)
            If xlsheet Is Nothing Then
                MsgBox("xlSheet Is Nothing", vbOKOnly)
                Exit Sub
            End If

            ' i_X1 is the last column-spec index and i_Y1 the last data row. j_X2 comes from the
            ' part after "-" in the last spec and later bounds the border and print area.
            Dim i_X1 As Integer = UBound(g_BOM_Col_List, 2)
            Dim i_Y1 As Integer = UBound(g_BomOut, 1)  '输出数据的最大行
            Dim j_X2 As Integer = GetRightStr(g_BOM_Col_List(1, i_X1), "-", True) '输出数据的最大列数
            ProgressBarTree.Visible = True
            ProgressBarTree.Maximum = UBound(g_BomOut, 1) + 1
            ProgressBarTree.Step = 1
            ProgressBarTree.Value = 1

            '定位合并单元格
            Dim c_minIndex As Integer = -1, c_maxIndex As Integer = -1
            ' This marker is checked without ToUpper, so it must appear in upper case to enable
            ' MAX/MIN merging.
            If ComboBoxBOMType2.Text = "图纸明细" Then
                If InStr(g_BOM_Col_Option(11), "[GENERALTABLE=1]") Then
                    For j = 0 To i_X1
                        ' Row 3 of the spec list tags the columns; if several specs carry MAX or
                        ' MIN, the last one found wins.
                        If InStr(g_BOM_Col_List(3, j), "MAX") Then c_maxIndex = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))
                        If InStr(g_BOM_Col_List(3, j), "MIN") Then c_minIndex = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))
                    Next
                End If
            End If

            Err = "写入文件"
            Dim lim As Integer, iLevel As Integer, ijLv As Integer
            For i = 0 To i_Y1
                ProgressBarTree.Value = i + 1
                Err = "写入1：i=" & i
                If g_BOM_Col_Level > 0 Then    '取最大层级深度。
                    ' Depth is the number of dots in the level text: "1.2.3" gives 2. Missing text
                    ' becomes "" and counts as 0. iLevel keeps the deepest row for the grouping
                    ' pass.
                    Dim dLv As String = g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Level)
                    If dLv Is Nothing Or dLv = "" Then dLv = ""
                    ijLv = Regex.Matches(dLv, "\.").Count
                    If iLevel < ijLv Then iLevel = ijLv
                End If

                For j = 0 To i_X1
                    Err = "写入2：ij=" & i & "," & j
                    lim = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))
                    ' With a stop column set, only specs whose first sheet column is at or before
                    ' it are written.
                    If g_BOM_Col_Stop > 0 Then
                        If g_BOM_Col_Stop >= lim Then
                            ' Data fields start after the g_BOM_SYSCol system columns: with
                            ' g_BOM_SYSCol = 0, spec j = 0 reads g_BomOut(i, 1).
                            xlsheet.Cells(i + g_BOM_Line_Start, lim).Value = g_BomOut(i, (j + g_BOM_SYSCol + 1))
                            If InStr(g_BOM_Col_List(1, j), "-") Then
                                xlsheet.Cells(i + g_BOM_Line_Start, lim, i + g_BOM_Line_Start, Val(GetRightStr(g_BOM_Col_List(1, j), "-", True))).Merge = True
                                xlsheet.Cells(i + g_BOM_Line_Start, lim, i + g_BOM_Line_Start, Val(GetRightStr(g_BOM_Col_List(1, j), "-", True))).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            Else
                                xlsheet.Cells(i + g_BOM_Line_Start, lim).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            End If
                            ' The MAX and MIN indices hold the first sheet column of their specs,
                            ' as lim does.
                            If lim = c_minIndex And c_maxIndex > -1 And c_minIndex > -1 Then
                                ' The comparison runs when the MIN column is written. The MAX cell
                                ' therefore holds this row's value only if its spec comes earlier
                                ' in the list. Equal values, for example both "10", merge the
                                ' range from the MAX column to the MIN column.
                                If xlsheet.Cells(i + g_BOM_Line_Start, c_maxIndex).Value = xlsheet.Cells(i + g_BOM_Line_Start, c_minIndex).Value Then
                                    xlsheet.Cells(i + g_BOM_Line_Start, c_maxIndex, i + g_BOM_Line_Start, c_minIndex).Merge = True
                                    xlsheet.Cells(i + g_BOM_Line_Start, c_maxIndex, i + g_BOM_Line_Start, c_minIndex).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                                End If
                            End If
                        End If
                    Else
                        xlsheet.Cells(i + g_BOM_Line_Start, lim).Value = g_BomOut(i, (j + g_BOM_SYSCol + 1))
                        If InStr(g_BOM_Col_List(1, j), "-") Then
                            xlsheet.Cells(i + g_BOM_Line_Start, lim, i + g_BOM_Line_Start, Val(GetRightStr(g_BOM_Col_List(1, j), "-", True))).Merge = True
                            xlsheet.Cells(i + g_BOM_Line_Start, lim, i + g_BOM_Line_Start, Val(GetRightStr(g_BOM_Col_List(1, j), "-", True))).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        Else
                            xlsheet.Cells(i + g_BOM_Line_Start, lim).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        End If
                        If lim = c_minIndex And c_maxIndex > -1 And c_minIndex > -1 Then
                            If xlsheet.Cells(i + g_BOM_Line_Start, c_maxIndex).Value = xlsheet.Cells(i + g_BOM_Line_Start, c_minIndex).Value Then
                                xlsheet.Cells(i + g_BOM_Line_Start, c_maxIndex, i + g_BOM_Line_Start, c_minIndex).Merge = True
                                xlsheet.Cells(i + g_BOM_Line_Start, c_maxIndex, i + g_BOM_Line_Start, c_minIndex).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            End If
                        End If
                    End If
                Next

                ' In a Sum BOM with S_Pasm checked, any row with an empty code is italicised
                ' across columns 1 to j_X2.
                If g_BOM_Type = "Sum" And S_Pasm.Checked Then
                    If g_BomOut(i, (g_BOM_SYSCol + g_BOM_Col_Code)) = "" Then xlsheet.Cells(g_BOM_Line_Start + i, 1, g_BOM_Line_Start + i, j_X2).Style.Font.Italic = True
                End If
            Next

            'ERP母料件预输出。
            If g_BOM_Type = "ERP" Then
                Err = "ERP2"
                ' ERP data goes to the sheets at index 2 and 3, starting at g_BOM_Line_Start in
                ' column 1. With UBound 2 and a start row of 5, it fills rows 5–7, and the print
                ' area runs from A1 to row 7.
                If Not g_BOM_ERP2 Is Nothing Then
                    xlSheetERP2 = xlPackage.Workbook.Worksheets(2)
                    For i = 0 To UBound(g_BOM_ERP2, 1)
                        For j = 0 To UBound(g_BOM_ERP2, 2)
                            xlSheetERP2.Cells(i + g_BOM_Line_Start, j + 1).Value = g_BOM_ERP2(i, j)
                            xlSheetERP2.Cells(i + g_BOM_Line_Start, j + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        Next
                    Next

                    xlSheetERP2.PrinterSettings.PrintArea = xlSheetERP2.Cells(1, 1, UBound(g_BOM_ERP2, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP2, 2) + 1)
                End If

                Err = "ERP3"
                If Not g_BOM_ERP3 Is Nothing Then
                    xlSheetERP3 = xlPackage.Workbook.Worksheets(3)
                    For i = 0 To UBound(g_BOM_ERP3, 1)
                        For j = 0 To UBound(g_BOM_ERP3, 2)
                            xlSheetERP3.Cells(i + g_BOM_Line_Start, j + 1).Value = g_BOM_ERP3(i, j)
                            xlSheetERP3.Cells(i + g_BOM_Line_Start, j + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        Next
                    Next

                    ' This adds one outer border around the whole ERP3 block, on top of the
                    ' per-cell borders.
                    xlSheetERP3.Cells(g_BOM_Line_Start, 1, UBound(g_BOM_ERP3, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP3, 2) + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    xlSheetERP3.PrinterSettings.PrintArea = xlSheetERP3.Cells(1, 1, UBound(g_BOM_ERP3, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP3, 2) + 1)
                End If
            End If

            '写入表头信息
            If Not g_BOM_Title Is Nothing Then
                For i = 0 To UBound(g_BOM_Title, 1)
                    Err = "表头信息-i=" & i & "，单元格值=" & g_BOM_Title(i, 2)
                    ' Column 1 of each title entry is a cell address and column 2 is its value;
                    ' entries that are empty or contain "[" are skipped.
                    If g_BOM_Title(i, 1) <> "" And InStr(g_BOM_Title(i, 1), "[") = 0 Then xlsheet.Cells(g_BOM_Title(i, 1)).Value = g_BOM_Title(i, 2)
                Next
            End If

            ' Because this is written after the header cells, it overwrites any title placed in
            ' A1.
            If PublicVariables.G_RegOK = False Then xlsheet.Cells("A1").Value = "MelvoVia体验版"

            x = 0
            ' x is the first sheet column of the preview spec, which sits at list index
            ' g_BOM_Col_Preview - 1.
            If g_BOM_Col_Preview > 0 Then x = GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True)
            Err = "插入图片"
            Dim Picpos(1) As Integer
            Dim PicSize(1) As Single
            ' A single PNG next to the output file is overwritten for each row before it is
            ' inserted.
            Dim SldFile As String = "", PicFile = GetLeftStr2(excelpath, "\", True) & "\SKs_PreviewPic.png"
            If g_BOM_Col_Preview > 0 Then
                Picpos(0) = g_BOM_Line_Start
                Picpos(1) = x
                Dim ce As ExcelRange = xlsheet.Cells(Picpos(0), Picpos(1))

                PicSize(0) = xlsheet.Column(Picpos(1)).Width

                ' The picture width is the pixel width of the first preview cell, and every row
                ' uses this same size.
                PicSize(0) = GetWidthInPixels(ce)

                ' When S_PreviewPic starts with "1", the height is the width times the S_PicHn
                ' ratio. A ratio of zero or a non-number gives half the width, so width 80 becomes
                ' 40. Otherwise the row height is used.
                If Strings.Left(S_PreviewPic.Text, 1) = "1" Then
                    PicSize(1) = PicSize(0) * Val(S_PicHn.Text)
                    If PicSize(1) <= 0 Then PicSize(1) = PicSize(0) * 0.5
                Else
                    PicSize(1) = xlsheet.Row(Picpos(0)).Height
                End If


                For i = 0 To i_Y1
                    Picpos(0) = g_BOM_Line_Start + i
                    ' The source model path is taken from column 0 when system columns exist, and
                    ' otherwise from the column before g_BOM_Col_Path.
                    If g_BOM_SYSCol <> -1 Then
                        SldFile = g_BomOut(i, 0)
                    Else
                        If g_BOM_Col_Path <> 0 Then SldFile = g_BomOut(i, g_BOM_Col_Path - 1)
                    End If
                    If SldFile <> "" Then
                        If Dir(SldFile) <> "" Then
                            GetPreviewPng(SldFile, PicFile, "")
                            EP_AddPicToExcel(PicFile, xlsheet, Picpos, PicSize, True)
                        End If
                    End If
                Next
            End If

            Err = "设置单元"
            ' The stop column clamps the border and print area to the columns that were actually
            ' written.
            If g_BOM_Col_Stop > 0 And g_BOM_Col_Stop < j_X2 Then j_X2 = g_BOM_Col_Stop
            xlsheet.Cells(g_BOM_Line_Start, 1, i_Y1 + g_BOM_Line_Start, j_X2).Style.Border.BorderAround(ExcelBorderStyle.Thin)
            xlsheet.PrinterSettings.PrintArea = xlsheet.Cells(1, 1, i_Y1 + g_BOM_Line_Start, j_X2)

            ' Invalid paths are listed two rows below the last data row, with g_ErrPath(0, k) in
            ' column B and g_ErrPath(1, k) in column C.
            If UBound(g_ErrPath, 2) > 0 Then
                i_Y1 = i_Y1 + 2
                xlsheet.Cells(g_BOM_Line_Start + i_Y1, 1).Value = "以下为无效路径文件，请检查装配体引用文件，修正错误后再次执行："
                For i = 1 To UBound(g_ErrPath, 2)
                    xlsheet.Cells(g_BOM_Line_Start + i_Y1 + i, 2).Value = g_ErrPath(0, i - 1)
                    xlsheet.Cells(g_BOM_Line_Start + i_Y1 + i, 3).Value = g_ErrPath(1, i - 1)
                Next
                If UBound(g_ErrPath, 2) > 0 Then
                    MsgBox("发现无效路径文件，请查看生成的Excel文件末尾部分的无效路径文件列表。")
                End If
            End If

            ' The names are collected first and deleted after the loop, so the collection is not
            ' changed while For Each enumerates it. If nothing matches, delSheets(0) stays "" and
            ' is skipped.
            If xlPackage.Workbook.Worksheets.Count > 1 Then
                Dim ws As ExcelWorksheet = Nothing
                Dim delSheets(0) As String, k As Integer = 0
                For Each ws In xlPackage.Workbook.Worksheets
                    If ws.Name = "设置" Or ws.Name = "Settings" Then
                        ReDim Preserve delSheets(k)
                        delSheets(k) = ws.Name
                        k += 1
                    End If
                Next
                For i = 0 To UBound(delSheets, 1)
                    If delSheets(i) <> "" Then xlPackage.Workbook.Worksheets.Delete(delSheets(i))
                Next
            End If

            Err = "进行分组"
            '获取最大层级，进行分组
            If g_BOM_Type = "Tree" And PublicVariables.G_LevGroup And g_BOM_Col_Level > 0 And Strings.Left(PublicVariables.G_S_Lev, 4) <> "层级深度" Then
                Dim iRows() As Integer
                Dim n As Integer, misses As Integer
                For i = 0 To iLevel
                    misses = 0 : n = 0
                    ' Each result is read as outline level, first row and last row, and the scan
                    ' resumes from that last row. A Nothing leaves n unchanged, so the loop ends
                    ' after one miss that follows a hit, or after two misses at the start of a
                    ' level.
                    Do While n < i_Y1 And misses < 2
                        iRows = ExcelRowsGroup(g_BomOut, n, i, g_BOM_Line_Start, g_BOM_SYSCol + g_BOM_Col_Level)
                        If iRows Is Nothing = False Then
                            For j = iRows(1) To iRows(2)
                                xlsheet.Row(j).OutlineLevel = iRows(0)
                                xlsheet.Row(j).Collapsed = False
                            Next
                            n = iRows(2) - g_BOM_Line_Start
                            misses = 0
                        End If
                        misses += 1
                    Loop
                Next
            End If

            ' The package is disposed only after SaveAs. ShellExecute with 3 opens the saved file
            ' maximised.
            xlPackage.SaveAs(New System.IO.FileInfo(excelpath))
            xlPackage.Dispose()
            ProgressBarTree.Visible = False
            If MsgBox("数据写入完成！是否打开该文件？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then ShellExecute(Handle, "open", excelpath, vbNullString, vbNullString, 3)
        Catch ex As Exception
            ' Err holds the label of the last stage reached, which points to where the write
            ' stopped.
            MsgBox(ex.Message & vbCrLf & "Err: EP_WriteExcel-" & Err)
        End Try
    End Sub

End Class
