' Fills a multi-page Excel bill of materials from a paginated template through Excel automation.
' WriteExcelPagesPrj first reads the page layout options. It then copies template page blocks down
' the first worksheet until there are enough pages, and writes the shared g_BomOut rows page by
' page, with optional preview pictures. Each extra table set up in g_BOM_Col_Option_Multi
' overwrites the shared column options and calls GetBomOut to rebuild g_BomOut, and its pages are
' appended below the earlier ones from a template kept in side columns. Page totals and page
' numbers are written last, settings sheets are removed and the workbook is saved to the txtSave
' path.
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.Office.Interop

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page numbers k are 1-based, and page k covers rows (k-1)*PAGEROWS+1 to k*PAGEROWS; every
    ''' copy and write below relies on this fixed page height. Err is set to a stage label before
    ''' risky steps so that the Catch can report where a failure happened.
    ''' </summary>
    Private Sub WriteExcelPagesPrj()
        If G_EPPlusExcel Then
            ' When the EPPlus flag is set, the whole job goes to EP_WriteExcelPagesPrj and none of
            ' the steps below run.
            Call EP_WriteExcelPagesPrj() : Exit Sub
        End If

        Dim xlApp As Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlSheet As Excel.Worksheet

        Dim i As Double, j As Integer, k As Integer
        Dim filename, path As String
        Dim Line_row, Line_col, Line_col_Preview As Integer
        Dim BomRows() As String, PageOpts() As String
        Dim SumRow As Integer, SumRowIni As Integer
        Dim PageNum() As String
        Dim Length As Integer, PicCell() As Integer, PicSize() As Single
        Dim PreviewPng As String, CopyRange() As String
        Dim j_Copy As Integer
        Dim PageCount As Integer
        Dim Line_col_mc, Line_row_mc, i_mc, j_mc As Integer
        Dim i_mcc As Integer
        Dim Lastcol As Integer
        Dim SumLast As Integer
        Dim SumPage, PageIni_mc, PageCount_mc As Integer
        Dim PageSet, PageSetEnd As Integer

        Try

            If Not G_RegEdition(2) Then
                MsgBox("专业版以上才支持Excel分页功能。") : Exit Sub
            End If

            Err = "ExcelApplication"
            xlApp = Nothing
            xlBook = Nothing
            xlSheet = Nothing

            filename = txtBorwse.Text.Trim

            path = txtSave.Text.Trim

            ' Dir returns an empty string for a missing file, so the template is checked before
            ' Excel is started.
            If Dir(filename) = "" Then
                MsgBox("未发现模板文件，请检查模板路径是否正确。")
                Exit Sub
            End If

            ' Start Excel and get Application Object    
            xlApp = CType(Microsoft.VisualBasic.CreateObject("Excel.Application"), Excel.Application)

            ' Alerts are turned off so that the later sheet deletion and SaveAs run without
            ' prompts.
            xlApp.DisplayAlerts = False

            If xlApp Is Nothing Then MsgBox("xlApp Is Nothing") : Exit Sub
            Err = "Workbooks.Open"
            xlBook = xlApp.Workbooks.Open(filename)
            If xlBook Is Nothing Then MsgBox("xlBook Is Nothing") : Exit Sub
            Err = "Worksheets"
            ' All writing goes to the first worksheet; other sheets are kept except the settings
            ' sheets deleted at the end.
            xlSheet = CType(xlBook.Worksheets(1), Excel.Worksheet)  'BOM模板

            If xlSheet Is Nothing Then MsgBox("xlSheet Is Nothing") : Exit Sub
            Err = "PageSet"

            ' Lastcol is the last index of the column list. SumLast, the text right of "-" in that
            ' last entry, is the right edge used for italic rows.
            Lastcol = UBound(g_BOM_Col_List, 2)
            SumLast = CInt(GetRightStr(g_BOM_Col_List(1, Lastcol), "-", True))

            Length = UBound(g_BomOut, 1)

            SumPage = 1
            BomRows = Nothing
            ' PageRange holds the template continuation block: (0,0) is the top row, (0,1) the
            ' left column fixed at 1, (1,0) the bottom row and (1,1) the right column.
            Dim PageRange(1, 1) As Integer
            ' Option 11 is a "/"-separated list; uppercasing it and dropping "]" leaves pieces
            ' like "[KEY=value" that are compared below.
            PageOpts = Split(Replace(g_BOM_Col_Option(11).ToUpper, "]", ""), "/")
            ReDim PicCell(1), PicSize(1)

            ' One scratch PNG is reused for every row: each preview is extracted into it and
            ' inserted before the next row overwrites it.
            PreviewPng = GetLeftStr2(path, "\", True) & "\SKs_PreviewPic.png"
            CopyRange = Nothing
            PageNum = Nothing

            For i_mc = 0 To UBound(PageOpts)
                ' PAGEROWS gives the rows per printed page; PAGENUM, BOMROWS and RANGECOPY are
                ' comma lists read later by index.
                If GetLeftStr(PageOpts(i_mc), "=", True) = "[PAGEROWS" Then Line_row_mc = CInt(GetRightStr(PageOpts(i_mc), "=", True))
                If GetLeftStr(PageOpts(i_mc), "=", True) = "[PAGENUM" Then PageNum = Split(GetRightStr(PageOpts(i_mc), "=", True), ",")
                If GetLeftStr(PageOpts(i_mc), "=", True) = "[BOMROWS" Then BomRows = Split(GetRightStr(PageOpts(i_mc), "=", True), ",")
                If GetLeftStr(PageOpts(i_mc), "=", True) = "[PAGECOPY" Then
                    ' PAGECOPY "=top,rightcol" defines the block copied for each extra page. Its
                    ' bottom row uses Line_row_mc, so PAGEROWS must come earlier in the option
                    ' string; otherwise the bottom row works out to top minus 1.
                    PageRange(0, 0) = Val(GetLeftStr(GetRightStr(PageOpts(i_mc), "=", True), ",", True))
                    PageRange(0, 1) = 1
                    PageRange(1, 0) = PageRange(0, 0) + Line_row_mc - 1
                    PageRange(1, 1) = Val(GetRightStr(PageOpts(i_mc), ",", True))
                End If
                If GetLeftStr(PageOpts(i_mc), "=", True) = "[RANGECOPY" Then CopyRange = Split(GetRightStr(PageOpts(i_mc), "=", True), ",")
            Next

            Line_col_Preview = 0
            If g_BOM_Col_Preview > 0 Then
                ' The preview setting is a 1-based index into the column list; the sheet column is
                ' the number left of "-" in that entry.
                Line_col_Preview = GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True)
            End If

            SumPage = 1
            ' SumPage is the first page number filled from BOMROWS(1). It grows by one when the
            ' first data row lies beyond the first page, and by one when later pages hold more
            ' rows than the first.
            If g_BOM_Line_Start > Line_row_mc Then SumPage = SumPage + 1
            ' BOMROWS is required: without it BomRows is Nothing, and the outer Catch reports the
            ' "PageSet" stage.
            If Val(BomRows(1)) > Val(BomRows(0)) Then SumPage = SumPage + 1

            If Length + 1 <= BomRows(0) Then
                PageCount = SumPage - 1
            Else
                ' Example: 50 rows, BOMROWS 20,30 and SumPage 2 give Ceiling(30/30)+1 = 2 pages;
                ' 20 rows or fewer give SumPage-1.
                PageCount = Math.Ceiling((Length + 1 - BomRows(0)) / BomRows(1)) + SumPage - 1
            End If

            ' When every row fits before SumPage, the template's continuation block is deleted so
            ' that no empty page remains.
            If PageCount < SumPage Then
                xlApp.CutCopyMode = Nothing
                xlSheet.Rows(PageRange(0, 0) & ":" & PageRange(1, 0)).Select()
                xlApp.Selection.Delete()
                xlApp.CutCopyMode = Nothing
            End If

            xlApp.CutCopyMode = Nothing
            ' The template already holds the pages up to SumPage. Each further page j_Copy (a
            ' 0-based block) gets a copy of the continuation block from row j_Copy*PAGEROWS+1, so
            ' with 40 rows per page and PageCount 3, block 2 lands on rows 81 to 120. CutCopyMode
            ' is cleared after each paste to drop the copy marquee.
            For j_Copy = SumPage To PageCount - 1
                xlSheet.Range(xlSheet.Cells(PageRange(0, 0), PageRange(0, 1)), xlSheet.Cells(PageRange(1, 0), PageRange(1, 1))).Select()
                xlApp.Selection.Copy()
                xlSheet.Range(xlSheet.Cells(j_Copy * Line_row_mc + 1, PageRange(0, 1)), xlSheet.Cells(j_Copy * Line_row_mc + Line_row_mc, PageRange(1, 1))).Select()
                xlSheet.Paste()
                xlApp.CutCopyMode = Nothing
            Next

            If Not g_BOM_Title Is Nothing Then
                For i_mc = 0 To UBound(g_BOM_Title)
                    ' Title entries hold a cell address in column 1 and a value in column 2;
                    ' addresses containing "[" are placeholders filled later.
                    If g_BOM_Title(i_mc, 1) <> "" And InStr(g_BOM_Title(i_mc, 1), "[") = 0 Then
                        Err = "表头信息-i=" & i_mc & "，单元格值=" & g_BOM_Title(i_mc, 2)
                        xlSheet.Range(g_BOM_Title(i_mc, 1)).Value = g_BOM_Title(i_mc, 2)
                    End If
                Next
            End If

            ' First page: up to BOMROWS(0) rows are written, starting at sheet row
            ' g_BOM_Line_Start.
            Line_row = g_BOM_Line_Start
            SumRowIni = 0
            SumRow = SumRowIni
            For i = SumRow To SumRow + Val(BomRows(0)) - 1
                If i > Length Then Exit For
                For j = 0 To Lastcol
                    ' The sheet column is the number left of "-" in the column entry. The g_BomOut
                    ' data starts after g_BOM_SYSCol+1 leading columns, and column 0 holds the
                    ' model path used for previews.
                    Line_col = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))

                    ' A positive g_BOM_Col_Stop skips sheet columns to its right; zero or less
                    ' writes every column.
                    If g_BOM_Col_Stop > 0 Then
                        If g_BOM_Col_Stop >= Line_col Then
                            xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                        End If
                    Else
                        xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                    End If

                Next

                ' In summary mode with S_Pasm checked, rows whose code column is empty are
                ' italicised from column 1 to SumLast.
                If g_BOM_Type = "Sum" And S_Pasm.Checked Then
                    If g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                        xlSheet.Range(xlSheet.Cells(Line_row, 1), xlSheet.Cells(Line_row, SumLast)).Font.Italic = 1
                    End If
                End If

                ' Picture failures are swallowed so that one missing preview doesn't stop the
                ' export. The picture is sized to the preview cell's width and the row's height.
                Try
                    Err = "插入图片"
                    If g_BOM_Col_Preview > 0 Then
                        PicCell(0) = Line_row : PicCell(1) = Line_col_Preview
                        PicSize(0) = xlSheet.Cells(PicCell(0), PicCell(1)).Width
                        PicSize(1) = xlSheet.Rows(PicCell(0)).RowHeight

                        Err = "1-提取图片-i=" & i & ",path=" & g_BomOut(i, 0)
                        GetPreviewPng(g_BomOut(i, 0), PreviewPng, "")
                        Err = "1-插入图片-i=" & i & ",path=" & g_BomOut(i, 0)
                        AddPicToExcel(xlApp, xlSheet, PreviewPng, PicSize, PicCell)
                    End If
                Catch ex As Exception
                End Try
                Line_row = Line_row + 1
                ' SumRowIni carries the next unwritten g_BomOut row into the page loop.
                SumRowIni = i + 1
            Next

            For k = SumPage To PageCount
                ' Page k's data starts BOMROWS(2) rows into the page: with 40 rows per page, k=2
                ' and an offset of 5 give row 45.
                Line_row = Line_row_mc * (k - 1) + Val(BomRows(2))
                SumRow = SumRowIni
                ' Each continuation page takes up to BOMROWS(1) rows; the Length check ends the
                ' last, partial page.
                For i = SumRow To SumRow + Val(BomRows(1)) - 1
                    If i > Length Then Exit For
                    For j = 0 To Lastcol
                        Line_col = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))

                        If g_BOM_Col_Stop > 0 Then
                            If g_BOM_Col_Stop >= Line_col Then
                                xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                            End If
                        Else
                            xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                        End If

                    Next
                    If g_BOM_Type = "Sum" And S_Pasm.Checked Then
                        If g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                            xlSheet.Range(xlSheet.Cells(Line_row, 1), xlSheet.Cells(Line_row, SumLast)).Font.Italic = 1
                        End If
                    End If

                    Try
                        Err = "插入图片"
                        If g_BOM_Col_Preview > 0 Then
                            PicCell(0) = Line_row : PicCell(1) = Line_col_Preview
                            PicSize(0) = xlSheet.Cells(PicCell(0), PicCell(1)).Width
                            PicSize(1) = xlSheet.Rows(PicCell(0)).RowHeight

                            Err = "2-提取图片-i=" & i & ",path=" & g_BomOut(i, 0)
                            GetPreviewPng(g_BomOut(i, 0), PreviewPng, "")
                            Err = "2-插入图片-i=" & i & ",path=" & g_BomOut(i, 0)
                            AddPicToExcel(xlApp, xlSheet, PreviewPng, PicSize, PicCell)
                        End If
                    Catch ex As Exception
                    End Try
                    Line_row = Line_row + 1
                    SumRowIni = i + 1
                Next
            Next

            If Not g_BOM_Col_Option_Multi Is Nothing Then
                ' Each extra column of g_BOM_Col_Option_Multi describes another table. Its
                ' non-empty options 0 to 10 replace the shared g_BOM_Col_Option, so a table
                ' inherits any option it leaves blank from the table before it.
                For i_mcc = 1 To UBound(g_BOM_Col_Option_Multi, 2)

                    For j_mc = 0 To 10
                        If g_BOM_Col_Option_Multi(j_mc, i_mcc) <> "" Then
                            g_BOM_Col_Option(j_mc) = g_BOM_Col_Option_Multi(j_mc, i_mcc)
                        End If
                    Next

                    ' Full-width semicolons are normalised so that either separator splits the
                    ' sort list.
                    g_BOM_Col_Option(7) = Replace(g_BOM_Col_Option(7), "；", ";")

                    g_BOM_SumSort = Split(g_BOM_Col_Option(7), ";") '取汇总排序设置值
                    If Not g_BOM_SumSort Is Nothing Then
                        For j_mc = 0 To UBound(g_BOM_SumSort)
                            For k = 0 To UBound(g_BOM_Col_List, 2)
                                ' Each sort key matches a column entry whole or by its part left
                                ' of "-", and is replaced by that entry's 1-based index; keys with
                                ' no match stay as text.
                                If g_BOM_SumSort(j_mc) = g_BOM_Col_List(1, k) Or g_BOM_SumSort(j_mc) = GetLeftStr(g_BOM_Col_List(1, k), "-", True) Then
                                    g_BOM_SumSort(j_mc) = k + 1
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    '取树形排序设置值
                    g_BOM_Col_Option(8) = Replace(g_BOM_Col_Option(8), "；", ";")
                    g_BOM_TreeSort = Split(g_BOM_Col_Option(8), ";") ' TreeSort

                    ' One slash is stripped at each end of the first tree-sort key only, so that
                    ' it can match a column entry below.
                    If Strings.Left(g_BOM_TreeSort(0), 1) = "/" Then g_BOM_TreeSort(0) = Strings.Right(g_BOM_TreeSort(0), Len(g_BOM_TreeSort(0)) - 1)
                    If Strings.Right(g_BOM_TreeSort(0), 1) = "/" Then g_BOM_TreeSort(0) = Strings.Left(g_BOM_TreeSort(0), Len(g_BOM_TreeSort(0)) - 1)

                    'BOM分组汇总后的SumRows
                    For k = 0 To UBound(g_BOM_TreeSort)
                        For i_mc = 0 To UBound(g_BOM_Col_List, 2)
                            If g_BOM_TreeSort(k) = g_BOM_Col_List(1, i_mc) Or g_BOM_TreeSort(k) = GetLeftStr(g_BOM_Col_List(1, i_mc), "-", True) Then g_BOM_TreeSort(k) = i_mc + 1 : Exit For
                        Next
                    Next

                    ' GetBomOut rebuilds the shared g_BomOut from the options just set, replacing
                    ' the previous table's rows.
                    GetBomOut()


                    'BOM分组汇总
                    If g_BomOut Is Nothing Then
                        ' An extra table with no rows adds no pages; the next table follows.
                        Continue For
                    End If

                    ' From here, Length refers to the rebuilt table.
                    Length = UBound(g_BomOut, 1)


                    If Length + 1 <= BomRows(0) Then
                        PageCount_mc = SumPage - 2
                    Else
                        ' This is the same page formula as the main table's, with one less added.
                        PageCount_mc = Math.Ceiling((Length + 1 - BomRows(0)) / BomRows(1)) + SumPage - 2
                    End If

                    ' Option 11 of this table is the sheet column of its side template: rows 1 to
                    ' PAGEROWS hold its first page, and the next PAGEROWS rows hold its
                    ' continuation page.
                    Line_col_mc = g_BOM_Col_Option_Multi(11, i_mcc)

                    xlApp.CutCopyMode = Nothing
                    xlSheet.Range(xlSheet.Cells(1, Line_col_mc), xlSheet.Cells(Line_row_mc, PageRange(1, 1) + Line_col_mc - 1)).Select()
                    xlApp.Selection.Copy()
                    ' The side first-page template is pasted as page PageCount+1, into the main
                    ' page columns.
                    xlSheet.Range(xlSheet.Cells(PageCount * Line_row_mc + 1, PageRange(0, 1)), xlSheet.Cells(PageCount * Line_row_mc + Line_row_mc, PageRange(1, 1))).Select()
                    xlSheet.Paste()
                    xlApp.CutCopyMode = Nothing

                    ' PageIni_mc is the page after that first page: with PageCount 2, the table's
                    ' first page is page 3 (block 2) and PageIni_mc is 4.
                    PageIni_mc = PageCount + 2
                    PageCount = PageCount + PageCount_mc

                    xlApp.CutCopyMode = Nothing
                    ' Continuation blocks for this table are copied from the side continuation
                    ' template, not from PageRange.
                    For j_Copy = PageIni_mc - 1 To PageCount - 1
                        xlSheet.Range(xlSheet.Cells(Line_row_mc + 1, Line_col_mc), xlSheet.Cells(2 * Line_row_mc, PageRange(1, 1) + Line_col_mc - 1)).Select()
                        xlApp.Selection.Copy()
                        xlSheet.Range(xlSheet.Cells(j_Copy * Line_row_mc + 1, PageRange(0, 1)), xlSheet.Cells(j_Copy * Line_row_mc + Line_row_mc, PageRange(1, 1))).Select()
                        xlSheet.Paste()
                        xlApp.CutCopyMode = Nothing
                    Next

                    '分多页时自动多次复制大部分添加的语句
                    If CopyRange IsNot Nothing Then
                        ' Rows are reduced to their position within a page, and a remainder of 0
                        ' means the last page row, so with 40 rows per page, rows 38 to 40 map to
                        ' 38 to 40, not 38 to 0.
                        PageSet = Val(CopyRange(0)) Mod Line_row_mc
                        PageSetEnd = Val(CopyRange(1)) Mod Line_row_mc
                        If PageSet = 0 Then PageSet = Line_row_mc
                        If PageSetEnd = 0 Then PageSetEnd = Line_row_mc
                        ' The RANGECOPY block (rows 0 to 1, columns 2 to 3) is repeated at the
                        ' same in-page rows on every page of this table from its first page
                        ' onward.
                        For j_Copy = PageIni_mc - 2 To PageCount - 1
                            xlApp.CutCopyMode = Nothing

                            xlSheet.Range(xlSheet.Cells(Val(CopyRange(0)), Val(CopyRange(2))), xlSheet.Cells(Val(CopyRange(1)), Val(CopyRange(3)))).Select()
                            xlApp.Selection.Copy()
                            xlSheet.Range(xlSheet.Cells(j_Copy * Line_row_mc + PageSet, Val(CopyRange(2))), xlSheet.Cells(j_Copy * Line_row_mc + PageSetEnd, Val(CopyRange(3)))).Select()
                            xlSheet.Paste()
                            xlApp.CutCopyMode = Nothing
                        Next
                    End If

                    ' This table's first page is block PageIni_mc-2, and its data starts
                    ' BOMROWS(2) rows into it, not at g_BOM_Line_Start; for example, block 2 with
                    ' 40 rows per page and offset 5 gives row 85.
                    Line_row = Line_row_mc * (PageIni_mc - 2) + Val(BomRows(2))
                    SumRowIni = 0
                    SumRow = SumRowIni
                    For i = SumRow To SumRow + Val(BomRows(0)) - 1
                        If i > Length Then Exit For
                        For j = 0 To Lastcol
                            Line_col = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))
                            If g_BOM_Col_Stop > 0 Then
                                If g_BOM_Col_Stop >= Line_col Then
                                    xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                                End If
                            Else
                                xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                            End If
                        Next
                        If g_BOM_Type = "Sum" And S_Pasm.Checked Then
                            If g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                                xlSheet.Range(xlSheet.Cells(Line_row, 1), xlSheet.Cells(Line_row, SumLast)).Font.Italic = 1
                            End If
                        End If

                        Try
                            Err = "插入图片"
                            If g_BOM_Col_Preview > 0 Then
                                PicCell(0) = Line_row : PicCell(1) = Line_col_Preview
                                PicSize(0) = xlSheet.Cells(PicCell(0), PicCell(1)).Width
                                PicSize(1) = xlSheet.Rows(PicCell(0)).RowHeight

                                Err = "1-提取图片-i=" & i & ",path=" & g_BomOut(i, 0)
                                GetPreviewPng(g_BomOut(i, 0), PreviewPng, "")
                                Err = "1-插入图片-i=" & i & ",path=" & g_BomOut(i, 0)
                                AddPicToExcel(xlApp, xlSheet, PreviewPng, PicSize, PicCell)
                            End If
                        Catch ex As Exception
                        End Try
                        Line_row = Line_row + 1
                        SumRowIni = i + 1
                    Next

                    ' The continuation pages mirror the main-table loop, resuming from SumRowIni.
                    For k = PageIni_mc To PageCount
                        Line_row = Line_row_mc * (k - 1) + Val(BomRows(2))
                        SumRow = SumRowIni
                        For i = SumRow To SumRow + Val(BomRows(1)) - 1
                            If i > Length Then Exit For
                            For j = 0 To Lastcol
                                Line_col = Val(GetLeftStr(g_BOM_Col_List(1, j), "-", True))

                                If g_BOM_Col_Stop > 0 Then
                                    If g_BOM_Col_Stop >= Line_col Then
                                        xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                                    End If
                                Else
                                    xlSheet.Cells(Line_row, Line_col).Value = g_BomOut(i, j + g_BOM_SYSCol + 1)
                                End If

                            Next
                            If g_BOM_Type = "Sum" And S_Pasm.Checked Then
                                If g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                                    xlSheet.Range(xlSheet.Cells(Line_row, 1), xlSheet.Cells(Line_row, SumLast)).Font.Italic = 1
                                End If
                            End If

                            Try
                                Err = "插入图片"
                                If g_BOM_Col_Preview > 0 Then
                                    PicCell(0) = Line_row : PicCell(1) = Line_col_Preview
                                    PicSize(0) = xlSheet.Cells(PicCell(0), PicCell(1)).Width
                                    PicSize(1) = xlSheet.Rows(PicCell(0)).RowHeight

                                    Err = "2-提取图片-i=" & i & ",path=" & g_BomOut(i, 0)
                                    GetPreviewPng(g_BomOut(i, 0), PreviewPng, "")
                                    Err = "2-插入图片-i=" & i & ",path=" & g_BomOut(i, 0)
                                    AddPicToExcel(xlApp, xlSheet, PreviewPng, PicSize, PicCell)
                                End If
                            Catch ex As Exception
                            End Try
                            Line_row = Line_row + 1
                            SumRowIni = i + 1
                        Next
                    Next

                Next
            End If

            '写表头中的多页页码等页面设置
            If Not g_BOM_Title Is Nothing Then
                For i_mc = 0 To UBound(g_BOM_Title)
                    ' Only the first title entry containing "[PAGES" receives the total.
                    If InStr(g_BOM_Title(i_mc, 0), "[PAGES") <> 0 Then
                        ' PageCount by now includes the pages of every table.
                        g_BOM_Title(i_mc, 2) = CStr(PageCount)
                        xlSheet.Range(g_BOM_Title(i_mc, 1)).Value = g_BOM_Title(i_mc, 2)
                        Exit For
                    End If
                Next
            End If

            If Not PageNum Is Nothing Then
                ' PAGENUM holds a column letter, a row within the page and the first page to
                ' number. Page i's cell is at row (i-1)*PAGEROWS+offset, so "H,3,2" with 40 rows
                ' per page writes 2 into H43.
                For i = Val(PageNum(2)) To PageCount
                    xlSheet.Range(PageNum(0) & CStr(Line_row_mc * i + CDbl(PageNum(1)) - Line_row_mc)).Value = i
                Next
            End If

            ' Selecting A1 makes the saved workbook open at the top-left cell.
            xlSheet.Range(xlSheet.Cells(1, 1), xlSheet.Cells(1, 1)).Select()

            Err = "3"
            xlApp.DisplayAlerts = False

            '删表
            Dim xlTempSheet As Excel.Worksheet = Nothing
            ' Sheets named 设置 or Settings are removed before saving; with alerts off, Delete
            ' doesn't prompt.
            For Each xlTempSheet In xlBook.Sheets '遍历所有的工作表
                If xlTempSheet.Name = "设置" Or xlTempSheet.Name = "Settings" Then
                    xlTempSheet.Delete()
                End If
            Next
            xlBook.SaveAs(path)

            xlSheet = Nothing
            xlTempSheet = Nothing

            ' Each reference is set to Nothing right after Close or Quit, so on a normal run the
            ' Finally block skips them.
            xlBook.Close()
            xlBook = Nothing
            xlApp.DisplayAlerts = True
            xlApp.Quit()
            xlApp = Nothing


            If MsgBox("数据写入完成！是否打开该文件？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Show command 3 opens the file maximised in its associated program.
                Call ShellExecute(Me.Handle, "open", path, vbNullString, vbNullString, 3)
            End If
        Catch ex As Exception
            ' Err holds the last stage label, which names the step that failed.
            MsgBox(ex.Message & vbCrLf & "Err: WriteExcelPagesPrj-" & Err)
        Finally
            ' An error or an early exit leaves the workbook open: close it and quit Excel here.
            If xlBook IsNot Nothing Then xlBook.Close()
            ' Exit Sub inside the Try still passes through here, so the early exits after Excel
            ' starts also quit it.
            If xlApp IsNot Nothing Then xlApp.Quit()
        End Try

    End Sub

End Class
