Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "写入excel，分页方式（EPPlus）"
    'WriteExcelPagesPrj的EPPlus版：[PAGEROWS]每页行数，[PAGECOPY=起始行,列数]续页模板，[BOMROWS=首页行数,续页行数,续页起始行]，
    '[PAGENUM=列,页内行,起始页]页码，[RANGECOPY=起始行,结束行,起始列,结束列]，[MULTIBOM]时依次写入各表
    Private Sub EP_WriteExcelPagesPrj()
        ' Err is reset to a stage label before each step, so the message in the Catch names the
        ' step that failed.
        Try
            If Not G_RegEdition(2) Then
                MsgBox("专业版以上才支持Excel分页功能。") : Exit Sub
            End If

            Err = "ExcelApplication"
            Dim filename As String = txtBorwse.Text.Trim
            Dim path As String = txtSave.Text.Trim
            If Dir(filename) = "" Then
                MsgBox("未发现模板文件，请检查模板路径是否正确。")
                Exit Sub
            End If
            ' The template is only read here; the result is saved under the output path at the
            ' end, so the template file stays unchanged.
            Dim xlPackage As New ExcelPackage(New FileInfo(filename))
            Err = "Worksheets"
            Dim xlSheet As ExcelWorksheet = xlPackage.Workbook.Worksheets(1)

            Err = "PageSet"
            Dim Lastcol As Integer = UBound(g_BOM_Col_List, 2)
            ' SumLast is the right end of the last column spec, so "7-9" gives 9; it bounds the
            ' italic range for rows with an empty code.
            Dim SumLast As Integer = CInt(GetRightStr(g_BOM_Col_List(1, Lastcol), "-", True))
            Dim Length As Integer = UBound(g_BomOut, 1)
            Dim BomRows() As String = Nothing, PageNum() As String = Nothing, CopyRange() As String = Nothing
            Dim PageRange(1, 1) As Integer, Line_row_mc As Integer
            Dim PreviewPng As String = GetLeftStr2(path, "\", True) & "\SKs_PreviewPic.png"
            ' The option string is upper-cased, "]" is removed and the rest is split on "/", so
            ' "[PAGEROWS=40]/[PAGECOPY=41,12]" yields "[PAGEROWS=40" and "[PAGECOPY=41,12", keyed
            ' by the text before "=". PAGEROWS must come before PAGECOPY, because the end row
            ' below uses Line_row_mc as already read.
            For Each p As String In Split(Replace(g_BOM_Col_Option(11).ToUpper, "]", ""), "/")
                Select Case GetLeftStr(p, "=", True)
                    Case "[PAGEROWS" : Line_row_mc = CInt(GetRightStr(p, "=", True))
                    Case "[PAGENUM" : PageNum = Split(GetRightStr(p, "=", True), ",")
                    Case "[BOMROWS" : BomRows = Split(GetRightStr(p, "=", True), ",")
                    Case "[RANGECOPY" : CopyRange = Split(GetRightStr(p, "=", True), ",")
                    Case "[PAGECOPY"
                        ' PageRange(0, *) is the top-left corner and PageRange(1, *) the
                        ' bottom-right corner of the continuation-page template. For example,
                        ' PAGECOPY=41,12 with 40 rows per page gives rows 41 to 80 and columns 1
                        ' to 12.
                        PageRange(0, 0) = Val(GetLeftStr(GetRightStr(p, "=", True), ",", True))
                        PageRange(0, 1) = 1
                        PageRange(1, 0) = PageRange(0, 0) + Line_row_mc - 1
                        PageRange(1, 1) = Val(GetRightStr(p, ",", True))
                End Select
            Next

            Dim Line_col_Preview As Integer = 0
            ' g_BOM_Col_Preview is a 1-based list index; Line_col_Preview becomes the first sheet
            ' column of that entry.
            If g_BOM_Col_Preview > 0 Then Line_col_Preview = GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True)

            ' SumPage is one more than the number of template pages before the first copied page;
            ' it is also the 0-based index of the first page to copy.
            Dim SumPage As Integer = 1
            If g_BOM_Line_Start > Line_row_mc Then SumPage += 1
            ' BomRows is indexed without a check, so a missing [BOMROWS] tag ends the run in the
            ' Catch.
            If Val(BomRows(1)) > Val(BomRows(0)) Then SumPage += 1
            Dim PageCount As Integer
            ' With 100 rows, BOMROWS=30,40 and SumPage 2, (100-30)/40 rounds up to 2, giving 3
            ' pages. If every row fits on the first page, PageCount is SumPage-1, and the
            ' continuation template is deleted on the next line.
            If Length + 1 <= BomRows(0) Then PageCount = SumPage - 1 Else PageCount = Math.Ceiling((Length + 1 - BomRows(0)) / BomRows(1)) + SumPage - 1

            '数据未用到续页时删去模板续页，否则复制续页
            If PageCount < SumPage Then xlSheet.DeleteRow(PageRange(0, 0), PageRange(1, 0) - PageRange(0, 0) + 1)
            ' Copy j_Copy lands at row j_Copy*Line_row_mc+1, which is the top of the (j_Copy+1)-th
            ' page. With 40-row pages and j_Copy 2, the template goes to rows 81 to 120.
            For j_Copy As Integer = SumPage To PageCount - 1
                xlSheet.Cells(PageRange(0, 0), PageRange(0, 1), PageRange(1, 0), PageRange(1, 1)).Copy(xlSheet.Cells(j_Copy * Line_row_mc + 1, PageRange(0, 1)))
            Next

            If g_BOM_Title IsNot Nothing Then
                For i_mc As Integer = 0 To UBound(g_BOM_Title)
                    ' Entries whose address is empty or contains "[" are skipped here. A "[PAGES"
                    ' entry is filled later, once the total page count is known.
                    If g_BOM_Title(i_mc, 1) <> "" And InStr(g_BOM_Title(i_mc, 1), "[") = 0 Then
                        Err = "表头信息-i=" & i_mc & "，单元格值=" & g_BOM_Title(i_mc, 2)
                        xlSheet.Cells(g_BOM_Title(i_mc, 1)).Value = g_BOM_Title(i_mc, 2)
                    End If
                Next
            End If

            '从g_BomOut第SumRowIni行起写入count行，自Excel第Line_row行开始
            Dim SumRowIni As Integer = 0
            ' WriteRows reads and advances SumRowIni, which it shares with the caller, so each
            ' call continues where the previous one stopped. It quits past Length, and Line_row
            ' changes only inside the call.
            Dim WriteRows = Sub(Line_row As Integer, count As Integer)
                                For i As Integer = SumRowIni To SumRowIni + count - 1
                                    If i > Length Then Exit For
                                    For j As Integer = 0 To Lastcol
                                        Dim Line_col As Integer = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))
                                        ' With a stop column above 0, any spec that starts past it
                                        ' is not written.
                                        If g_BOM_Col_Stop <= 0 Or g_BOM_Col_Stop >= Line_col Then xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                                    Next
                                    If g_BOM_Type = "Sum" And S_Pasm.Checked AndAlso g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then xlSheet.Cells(Line_row, 1, Line_row, SumLast).Style.Font.Italic = True
                                    ' A failure to extract or insert a preview is ignored for that
                                    ' row, so the remaining rows still get written.
                                    Try
                                        Err = "插入图片"
                                        If g_BOM_Col_Preview > 0 Then
                                            ' The picture fits the preview cell: its width in
                                            ' pixels and the height of the current row.
                                            Dim PicSize() As Single = {GetWidthInPixels(xlSheet.Cells(Line_row, Line_col_Preview)), xlSheet.Row(Line_row).Height}
                                            Err = "提取图片-i=" & i & ",path=" & g_BomOut(i, 0)
                                            GetPreviewPng(g_BomOut(i, 0), PreviewPng, "")
                                            EP_AddPicToExcel(PreviewPng, xlSheet, {Line_row, Line_col_Preview}, PicSize, True)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                    Line_row += 1
                                    SumRowIni = i + 1
                                Next
                            End Sub
            ' Page k (1-based) starts at Line_row_mc*(k-1)+BomRows(2). With 40-row pages, k = 2
            ' and BomRows(2) = 5, data starts at row 45.
            WriteRows(g_BOM_Line_Start, Val(BomRows(0)))
            For k As Integer = SumPage To PageCount
                WriteRows(Line_row_mc * (k - 1) + Val(BomRows(2)), Val(BomRows(1)))
            Next

            ' Each extra table i_mcc from 1 upward writes its overrides into g_BOM_Col_Option
            ' itself. An option set by one table therefore stays in force for later tables unless
            ' a later table replaces it.
            If g_BOM_Col_Option_Multi IsNot Nothing Then
                For i_mcc As Integer = 1 To UBound(g_BOM_Col_Option_Multi, 2)
                    '该表非空的选项0～10覆盖当前选项，并重新取得排序列
                    For j_mc As Integer = 0 To 10
                        If g_BOM_Col_Option_Multi(j_mc, i_mcc) <> "" Then g_BOM_Col_Option(j_mc) = g_BOM_Col_Option_Multi(j_mc, i_mcc)
                    Next
                    ' A full-width semicolon is accepted as a separator by turning it into ";".
                    g_BOM_Col_Option(7) = Replace(g_BOM_Col_Option(7), "；", ";")
                    g_BOM_SumSort = Split(g_BOM_Col_Option(7), ";")
                    For j_mc As Integer = 0 To UBound(g_BOM_SumSort)
                        For k As Integer = 0 To UBound(g_BOM_Col_List, 2)
                            ' A sort entry matching a full column spec, or its first column,
                            ' becomes that spec's 1-based list index. An entry that matches
                            ' nothing stays as typed.
                            If g_BOM_SumSort(j_mc) = g_BOM_Col_List(1, k) Or g_BOM_SumSort(j_mc) = GetLeftStr(g_BOM_Col_List(1, k), "-", True) Then g_BOM_SumSort(j_mc) = k + 1 : Exit For
                        Next
                    Next
                    g_BOM_Col_Option(8) = Replace(g_BOM_Col_Option(8), "；", ";")
                    g_BOM_TreeSort = Split(g_BOM_Col_Option(8), ";")
                    ' A leading or trailing "/" is stripped from the first tree-sort entry only.
                    If Strings.Left(g_BOM_TreeSort(0), 1) = "/" Then g_BOM_TreeSort(0) = Mid(g_BOM_TreeSort(0), 2)
                    If Strings.Right(g_BOM_TreeSort(0), 1) = "/" Then g_BOM_TreeSort(0) = Strings.Left(g_BOM_TreeSort(0), Len(g_BOM_TreeSort(0)) - 1)
                    For k As Integer = 0 To UBound(g_BOM_TreeSort)
                        For i_mc As Integer = 0 To UBound(g_BOM_Col_List, 2)
                            If g_BOM_TreeSort(k) = g_BOM_Col_List(1, i_mc) Or g_BOM_TreeSort(k) = GetLeftStr(g_BOM_Col_List(1, i_mc), "-", True) Then g_BOM_TreeSort(k) = i_mc + 1 : Exit For
                        Next
                    Next

                    ' GetBomOut rebuilds g_BomOut with the options just set; the shared row cursor
                    ' and Length then follow the new data.
                    GetBomOut()
                    If g_BomOut Is Nothing Then Continue For '无数据的附表不占页，接着写下一表
                    Length = UBound(g_BomOut, 1)
                    Dim PageCount_mc As Integer
                    ' This uses the same ceiling formula as PageCount, with one subtracted; the
                    ' result is added to PageCount after the table's first page is copied.
                    If Length + 1 <= BomRows(0) Then PageCount_mc = SumPage - 2 Else PageCount_mc = Math.Ceiling((Length + 1 - BomRows(0)) / BomRows(1)) + SumPage - 2

                    '该表的首页、续页模板在模板第Line_col_mc列起，复制到已有页之后
                    Dim Line_col_mc As Integer = g_BOM_Col_Option_Multi(11, i_mcc)
                    ' The table's own template starts at column Line_col_mc: rows 1 to Line_row_mc
                    ' are its first page. They are copied to column 1, directly below the existing
                    ' PageCount pages.
                    xlSheet.Cells(1, Line_col_mc, Line_row_mc, PageRange(1, 1) + Line_col_mc - 1).Copy(xlSheet.Cells(PageCount * Line_row_mc + 1, PageRange(0, 1)))
                    Dim PageIni_mc As Integer = PageCount + 2
                    PageCount = PageCount + PageCount_mc
                    ' Rows Line_row_mc+1 to 2*Line_row_mc at that column form the table's
                    ' continuation template, copied once for each further page.
                    For j_Copy As Integer = PageIni_mc - 1 To PageCount - 1
                        xlSheet.Cells(Line_row_mc + 1, Line_col_mc, 2 * Line_row_mc, PageRange(1, 1) + Line_col_mc - 1).Copy(xlSheet.Cells(j_Copy * Line_row_mc + 1, PageRange(0, 1)))
                    Next
                    If CopyRange IsNot Nothing Then
                        ' PageSet is the start row's offset within a page. With 40-row pages, 85
                        ' gives 5, and 80 gives 0, which is mapped to 40 so the block keeps its
                        ' last-row position.
                        Dim PageSet As Integer = Val(CopyRange(0)) Mod Line_row_mc
                        If PageSet = 0 Then PageSet = Line_row_mc
                        For j_Copy As Integer = PageIni_mc - 2 To PageCount - 1
                            xlSheet.Cells(Val(CopyRange(0)), Val(CopyRange(2)), Val(CopyRange(1)), Val(CopyRange(3))).Copy(xlSheet.Cells(j_Copy * Line_row_mc + PageSet, Val(CopyRange(2))))
                        Next
                    End If

                    ' The cursor is reset so the new table is written from its first row. Its
                    ' first page is page PageIni_mc-1, starting at row
                    ' Line_row_mc*(PageIni_mc-2)+BomRows(2).
                    SumRowIni = 0
                    WriteRows(Line_row_mc * (PageIni_mc - 2) + Val(BomRows(2)), Val(BomRows(0)))
                    For k As Integer = PageIni_mc To PageCount
                        WriteRows(Line_row_mc * (k - 1) + Val(BomRows(2)), Val(BomRows(1)))
                    Next
                Next
            End If

            '写表头中的多页页码等页面设置
            If g_BOM_Title IsNot Nothing Then
                For i_mc As Integer = 0 To UBound(g_BOM_Title)
                    ' Only the first title entry tagged "[PAGES" receives the final page count.
                    If InStr(g_BOM_Title(i_mc, 0), "[PAGES") <> 0 Then
                        g_BOM_Title(i_mc, 2) = CStr(PageCount)
                        xlSheet.Cells(g_BOM_Title(i_mc, 1)).Value = g_BOM_Title(i_mc, 2)
                        Exit For
                    End If
                Next
            End If
            If PageNum IsNot Nothing Then
                ' PageNum holds the column letter, the row within a page and the first numbered
                ' page. With "H", 38, 40-row pages and page 3, the number goes to H118.
                For i As Integer = Val(PageNum(2)) To PageCount
                    xlSheet.Cells(PageNum(0) & CStr(Line_row_mc * i + CDbl(PageNum(1)) - Line_row_mc)).Value = i
                Next
            End If

            Err = "3"
            ' ToList collects the names first, so deleting does not change the collection while it
            ' is being enumerated.
            For Each n As String In xlPackage.Workbook.Worksheets.Select(Function(w) w.Name).Where(Function(w) w = "设置" Or w = "Settings").ToList
                xlPackage.Workbook.Worksheets.Delete(n)
            Next
            xlPackage.SaveAs(New FileInfo(path))
            xlPackage.Dispose()
            If MsgBox("数据写入完成！是否打开该文件？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then ShellExecute(Handle, "open", path, vbNullString, vbNullString, 3)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: EP_WriteExcelPagesPrj-" & Err)
        End Try
    End Sub

    'WriteExcelPages的EPPlus版：[PAGEROWS]每页行数，[HEADER=起始行:结束行]、[FOOTER=起始行:结束行]复制到后续各页
    Private Sub EP_WriteExcelPages()
        Try
            ' The same edition check, template check and open sequence as the paged project
            ' writer; here the pages are built from one template page.
            If G_RegEdition(2) = False Then
                MsgBox("专业版以上才支持Excel分页功能。", MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Err = "ExcelApplication"
            Dim strBrowse As String = txtBorwse.Text.Trim
            Dim strSave As String = txtSave.Text.Trim
            If Dir(strBrowse) = "" Then
                MsgBox("未发现模板文件，请检查模板路径是否正确。", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim xlPackage As New ExcelPackage(New FileInfo(strBrowse))
            Err = "Worksheets"
            Dim xlSheet As ExcelWorksheet = xlPackage.Workbook.Worksheets(1)

            Err = "PageSet"
            Dim uboundCol As Integer = UBound(g_BOM_Col_List, 2)
            Dim uboundRow As Integer = UBound(g_BomOut, 1)
            ' LastDataCol starts as the right end of the last column spec. It is narrowed to the
            ' stop column only after the data is written.
            Dim LastDataCol As Integer = GetRightStr(g_BOM_Col_List(1, uboundCol), "-", True)    '写入数据的最后一列
            Dim rowsHeader(2), rowsFooter(2) As Integer   '表头、表尾：0-总行数，1-起始行，2-结束行
            Dim Page_Rows, row_Stop, row_BOM As Integer   '每页行数，续页数据行数，首页数据行数
            Dim PageOpts() As String = Split(Replace(g_BOM_Col_Option(11).ToUpper, "]", ""), "/")
            For Each o As String In PageOpts
                ' PAGEROWS sets both the page height and the starting count of continuation data
                ' rows. It is read in its own pass, so tag order does not matter.
                If GetLeftStr(o, "=", True) = "[PAGEROWS" Then Page_Rows = GetRightStr(o, "=", True) : row_Stop = Page_Rows : Exit For
            Next
            ' The first page holds data from g_BOM_Line_Start to the page end: 50-row pages
            ' starting at row 6 give 45 rows.
            row_BOM = Page_Rows - g_BOM_Line_Start + 1
            For Each o As String In PageOpts
                ' A header shrinks only the continuation pages, because the first page's start row
                ' already sits below it. A footer shrinks both. For example, HEADER=1:5 and
                ' FOOTER=48:50 give row_BOM 42 and row_Stop 42.
                If GetLeftStr(o, "=", True) = "[HEADER" Then
                    rowsHeader(1) = Val(GetLeftStr(GetRightStr(o, "=", True), ":", True))
                    rowsHeader(2) = Val(GetRightStr(GetRightStr(o, "=", True), ":", True))
                    rowsHeader(0) = rowsHeader(2) - rowsHeader(1) + 1
                    row_Stop = row_Stop - rowsHeader(0)
                End If
                If GetLeftStr(o, "=", True) = "[FOOTER" Then
                    rowsFooter(1) = Val(GetLeftStr(GetRightStr(o, "=", True), ":", True))
                    rowsFooter(2) = Val(GetRightStr(GetRightStr(o, "=", True), ":", True))
                    rowsFooter(0) = rowsFooter(2) - rowsFooter(1) + 1
                    row_BOM = row_BOM - rowsFooter(0)
                    row_Stop = row_Stop - rowsFooter(0)
                End If
            Next

            Dim ColPreview As Integer = 0
            If g_BOM_Col_Preview > 0 Then ColPreview = GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True)
            ' With 100 rows and 42 rows per page, (100-42)/42 rounds up to 2, plus the first page,
            ' giving 3 pages.
            Dim PageNUM As Integer = Math.Ceiling((uboundRow + 1 - row_BOM) / row_Stop) + 1
            ' The first data row's height is copied to every data row on later pages, and the
            ' picture size is fixed from that row.
            Dim RowH As Single = xlSheet.Row(g_BOM_Line_Start).Height
            Dim PicPath As String = GetLeftStr2(strSave, "\", True) & "\SKs_PreviewPic.png"
            Dim PicSize() As Single = Nothing
            If g_BOM_Col_Preview > 0 Then PicSize = {GetWidthInPixels(xlSheet.Cells(g_BOM_Line_Start, ColPreview)), RowH}

            '首页自g_BOM_Line_Start写row_BOM行；第p页自表头之后写row_Stop行
            For p As Integer = 0 To PageNUM - 1
                ' With 50-row pages and 5 header rows, page 1 data starts at row 56.
                Dim i_row As Integer = If(p = 0, g_BOM_Line_Start, p * Page_Rows + rowsHeader(0) + 1)
                ' Page p takes g_BomOut rows row_BOM+(p-1)*row_Stop up to one below
                ' row_BOM+p*row_Stop. With 42 rows each, page 1 takes rows 42 to 83.
                For i As Integer = If(p = 0, 0, row_BOM + (p - 1) * row_Stop) To If(p = 0, row_BOM - 1, row_BOM + p * row_Stop - 1)
                    If i > uboundRow Then Exit For
                    For n_Col As Integer = 0 To uboundCol
                        Dim Col_List As Integer = Val(GetLeftStr(g_BOM_Col_List(1, n_Col), "-", True))
                        If g_BOM_Col_Stop <= 0 Or g_BOM_Col_Stop >= Col_List Then
                            xlSheet.Cells(i_row, Col_List).Value = g_BomOut(i, g_BOM_SYSCol + n_Col + 1)
                            If InStr(g_BOM_Col_List(1, n_Col), "-") Then xlSheet.Cells(i_row, Col_List, i_row, Val(GetRightStr(g_BOM_Col_List(1, n_Col), "-", True))).Merge = True
                        End If
                    Next
                    If g_BOM_Type = "Sum" And S_Pasm.Checked AndAlso g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then xlSheet.Cells(i_row, 1, i_row, LastDataCol).Style.Font.Italic = True
                    If p > 0 Then xlSheet.Row(i_row).Height = RowH
                    ' Picture errors are not caught per row here, so a single failure ends the
                    ' whole export in the outer Catch.
                    If g_BOM_Col_Preview > 0 Then
                        Err = "提取图片-i=" & i & ",path=" & g_BomOut(i, 0)
                        GetPreviewPng(g_BomOut(i, 0), PicPath, "")
                        EP_AddPicToExcel(PicPath, xlSheet, {i_row, ColPreview}, PicSize, True)
                    End If
                    i_row += 1
                Next
            Next

            Err = "设置单元"
            If g_BOM_Col_Stop > 0 And g_BOM_Col_Stop < LastDataCol Then LastDataCol = g_BOM_Col_Stop
            ' Every cell edge from the first data row to the end of the last page gets a thin
            ' border, blank rows included.
            With xlSheet.Cells(g_BOM_Line_Start, 1, PageNUM * Page_Rows, LastDataCol).Style.Border
                .Top.Style = ExcelBorderStyle.Thin : .Bottom.Style = ExcelBorderStyle.Thin
                .Left.Style = ExcelBorderStyle.Thin : .Right.Style = ExcelBorderStyle.Thin
            End With
            xlSheet.PrinterSettings.PrintArea = xlSheet.Cells(1, 1, PageNUM * Page_Rows, LastDataCol)

            '复制标题行、表尾行到后续各页
            For p As Integer = 1 To PageNUM - 1
                ' Whole template rows are copied: the header to the top of each later page and the
                ' footer to its bottom. With 50-row pages and a 3-row footer, page 1 gets rows 98
                ' to 100.
                If rowsHeader(0) > 0 Then xlSheet.Cells(rowsHeader(1) & ":" & rowsHeader(2)).Copy(xlSheet.Cells((p * Page_Rows + 1) & ":" & (p * Page_Rows + rowsHeader(0))))
                If rowsFooter(0) > 0 Then xlSheet.Cells(rowsFooter(1) & ":" & rowsFooter(2)).Copy(xlSheet.Cells(((p + 1) * Page_Rows - rowsFooter(0) + 1) & ":" & ((p + 1) * Page_Rows)))
            Next

            Err = "3"
            For Each n As String In xlPackage.Workbook.Worksheets.Select(Function(w) w.Name).Where(Function(w) w = "设置" Or w = "Settings").ToList
                xlPackage.Workbook.Worksheets.Delete(n)
            Next
            ' Output goes to the save path, leaving the template file unchanged.
            xlPackage.SaveAs(New FileInfo(strSave))
            xlPackage.Dispose()
            If MsgBox("数据写入完成！是否打开该文件？", MsgBoxStyle.YesNo) = vbYes Then ShellExecute(Handle, "open", strSave, vbNullString, vbNullString, 3)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: EP_WriteExcelPages-" & Err)
        End Try
    End Sub
#End Region

End Class
