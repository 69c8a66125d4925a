' Fills an Excel template with the BOM rows held in g_BomOut and splits them into fixed-height
' printed pages, either through EP_WriteExcelPages when G_EPPlusExcel is set or by driving Excel
' through COM. The page option string gives the rows per page and the template's header and footer
' row ranges, and from these the method derives how many items fit on the first page and on each
' later page. Items go onto the first page from g_BOM_Line_Start, then onto each later page below
' a repeated header. Borders, the print area, copied header and footer rows and optional preview
' pictures follow. Settings sheets are then deleted, the workbook is saved to the save path and
' Excel is quit, also when a step throws.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "写入excel，分页方式"

    '分页算法：将原始表格按列数减去页眉行数（防止与页眉行数重合）乘以页行数分页；再按行按页眉行数分页；
    '若有图片，图片占用缓存数组第0列，表格其它列顺移动一列。
    Private Sub WriteExcelPages()
        If G_EPPlusExcel = True Then
            EP_WriteExcelPages()
            Exit Sub
        End If
        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Try
            ' Paging stops here, before Excel is started, unless the edition flag at index 2 is
            ' set.
            If G_RegEdition(2) = False Then
                MsgBox("专业版以上才支持Excel分页功能。", MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Err holds a label for the current step, and the Catch block appends it to the
            ' message so a failure names its stage.
            Err = "ExcelApplication"
            Dim xlSheet As Excel.Worksheet = Nothing

            Dim strBrowse As String = txtBorwse.Text.Trim
            Dim strSave As String = txtSave.Text.Trim
            ' Dir returns an empty string when the template file does not exist.
            If Dir(strBrowse) = "" Then
                MsgBox("未发现模板文件，请检查模板路径是否正确。", MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            '启动Excel，打开模板
            xlApp = CreateObject("Excel.Application", "")
            '取消弹出提示
            xlApp.DisplayAlerts = False
            If xlApp Is Nothing Then
                MsgBox("xlApp Is Nothing")
                Exit Sub
            End If
            Err = "Workbooks.Open"
            '模板路径要正确，且写入模板要关闭
            xlBook = xlApp.Workbooks.Open(strBrowse)
            If xlBook Is Nothing Then
                MsgBox("xlBook Is Nothing")
                Exit Sub
            End If

            Err = "Worksheets"
            xlSheet = xlBook.Worksheets(1)
            If xlSheet Is Nothing Then
                MsgBox("xlSheet Is Nothing")
                Exit Sub
            End If

            Err = "PageSet"
            Dim uboundCol As Integer = UBound(g_BOM_Col_List, 2)
            Dim uboundRow As Integer = UBound(g_BomOut, 1)
            ' The end column of the last column entry, or its only column, marks the right edge
            ' used for italics, borders and the print area.
            Dim LastDataCol As Integer = GetRightStr(g_BOM_Col_List(1, uboundCol), "-", True)    '写入数据的最后一列

            Dim rowsHeader(2), rowsFooter(2) As Integer   '表头、表尾：0-总行数，1-起始行，2-结束行
            Dim Page_Rows As Integer
            Dim row_Stop As Integer
            Dim row_BOM As Integer    '原始表格行数
            Dim row_BOM_Page As Integer    '每页原始表格行数
            Dim PageNUM As Integer    '分页数


            '提取表头、表尾、每页行数
            Dim PageOpts() As String = Split(Replace(g_BOM_Col_Option(11).ToUpper, "]", ""), "/")
            ' Example: "[PageRows=40]/[Header=1:3]/[Footer=38:40]" becomes "[PAGEROWS=40",
            ' "[HEADER=1:3" and "[FOOTER=38:40". Without a PAGEROWS entry, Page_Rows stays 0.
            For row_n = 0 To UBound(PageOpts)
                '取得每页行数
                If GetLeftStr(PageOpts(row_n), "=", True) = "[PAGEROWS" Then
                    Page_Rows = GetRightStr(PageOpts(row_n), "=", True)
                    row_Stop = Page_Rows
                    Exit For
                End If
            Next
            rowsHeader(0) = 0
            rowsFooter(0) = 0
            ' The first page holds items from g_BOM_Line_Start to the page end, less the footer:
            ' with PAGEROWS=40, data from row 4 and a 3-row footer, 40-4+1-3 = 34 items.
            row_BOM = Page_Rows - g_BOM_Line_Start + 1
            ' Unlike the PAGEROWS search, this loop does not stop at a match, so a repeated HEADER
            ' or FOOTER entry subtracts its rows again.
            For row_n = 0 To UBound(PageOpts)
                '取头行，行数，始止行，返回始止行的左右值，用[]分隔
                If GetLeftStr(PageOpts(row_n), "=", True) = "[HEADER" Then
                    rowsHeader(1) = Val(GetLeftStr(GetRightStr(PageOpts(row_n), "=", True), ":", True))
                    rowsHeader(2) = Val(GetRightStr(GetRightStr(PageOpts(row_n), "=", True), ":", True))
                    rowsHeader(0) = rowsHeader(2) - rowsHeader(1) + 1
                    ' Later pages repeat the header, so it shortens row_Stop only; the first
                    ' page's header sits above g_BOM_Line_Start and is already excluded from
                    ' row_BOM.
                    row_Stop = row_Stop - rowsHeader(0)
                End If

                '取尾行，行数，始止行，返回始止行的左右值，用[]分隔
                If GetLeftStr(PageOpts(row_n), "=", True) = "[FOOTER" Then
                    rowsFooter(1) = Val(GetLeftStr(GetRightStr(PageOpts(row_n), "=", True), ":", True))
                    rowsFooter(2) = Val(GetRightStr(GetRightStr(PageOpts(row_n), "=", True), ":", True))
                    rowsFooter(0) = rowsFooter(2) - rowsFooter(1) + 1
                    ' The footer takes space on every page, so both the first-page and later-page
                    ' item counts lose its rows.
                    row_BOM = row_BOM - rowsFooter(0)
                    row_Stop = row_Stop - rowsFooter(0)
                End If
            Next

            '预览列的序号，要写入该列的缓存数组序号
            Dim ColPreview As Integer = 0
            If g_BOM_Col_Preview > 0 Then
                ' g_BOM_Col_Preview is a 1-based index into the column list; the picture goes in
                ' that entry's start column.
                ColPreview = GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True)
            End If

            '获取分页数
            PageNUM = Math.Ceiling((uboundRow + 1 - row_BOM) / row_Stop) + 1
            Dim i_row As Integer
            Dim i_row_new As Integer
            Dim i_col As Integer
            Dim Col_List As Integer

            i_row = g_BOM_Line_Start
            ' First page: item i goes to sheet row g_BOM_Line_Start + i, up to row_BOM items.
            For i = 0 To row_BOM - 1
                If i > uboundRow Then  '是否完成数据写入
                    Exit For
                End If
                For n_Col = 0 To uboundCol
                    Col_List = Val(GetLeftStr(g_BOM_Col_List(1, n_Col), "-", True))
                    ' When g_BOM_Col_Stop is set, column entries starting beyond it are skipped,
                    ' both their values and their merges.
                    If g_BOM_Col_Stop > 0 Then
                        If g_BOM_Col_Stop >= Col_List Then '没有超过数据截止列
                            ' Column entry n_Col reads g_BomOut column g_BOM_SYSCol + n_Col + 1,
                            ' e.g. with g_BOM_SYSCol 2, the first entry reads column 3.
                            xlSheet.Cells(i_row, Col_List).Value = g_BomOut(i, g_BOM_SYSCol + n_Col + 1) 'i行n_col列数据
                            ' An entry such as "3-5" writes to column 3 and merges columns 3 to 5
                            ' on this row.
                            If InStr(g_BOM_Col_List(1, n_Col), "-") Then  '合并
                                xlSheet.Range(xlSheet.Cells(i_row, Col_List), xlSheet.Cells(i_row, Val(GetRightStr(g_BOM_Col_List(1, n_Col), "-", True)))).Merge()
                            End If
                        End If
                    Else
                        xlSheet.Cells(i_row, Col_List).Value = g_BomOut(i, g_BOM_SYSCol + n_Col + 1) 'i行n_col列数据

                        If InStr(g_BOM_Col_List(1, n_Col), "-") Then  '合并
                            xlSheet.Range(xlSheet.Cells(i_row, Col_List), xlSheet.Cells(i_row, Val(GetRightStr(g_BOM_Col_List(1, n_Col), "-", True)))).Merge()
                        End If
                    End If
                Next

                '排除非标行，斜体
                If g_BOM_Type = "Sum" And S_Pasm.Checked = True Then
                    If g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                        ' LastDataCol is not yet capped by g_BOM_Col_Stop here, so italics run to
                        ' the last configured column.
                        xlSheet.Range(xlSheet.Cells(i_row, 1), xlSheet.Cells(i_row, LastDataCol)).Font.Italic = 1
                    End If
                End If
                i_row = i_row + 1   '目标序号
            Next

            '设置行高
            Dim RowH As Single = xlSheet.Rows(g_BOM_Line_Start).RowHeight
            For p = 1 To PageNUM - 1
                ' Example with Page_Rows 40 and a 3-row header: page 1 data starts on row 44 and
                ' takes items 34 to 67, and page 2 starts on row 84 with item 68.
                i_row = (p * Page_Rows) + rowsHeader(0) + 1
                i_row_new = (row_BOM + (p - 1) * row_Stop)
                For i = i_row_new To row_BOM + p * row_Stop - 1
                    If i > uboundRow Then  '是否完成数据写入
                        Exit For
                    End If

                    For n_Col = 0 To uboundCol
                        Col_List = Val(GetLeftStr(g_BOM_Col_List(1, n_Col), "-", True))
                        If g_BOM_Col_Stop > 0 Then
                            If g_BOM_Col_Stop >= Col_List Then '没有超过数据截止列
                                xlSheet.Cells(i_row, Col_List).Value = g_BomOut(i, g_BOM_SYSCol + n_Col + 1) 'i行n_col列数据
                                If InStr(g_BOM_Col_List(1, n_Col), "-") Then  '合并
                                    xlSheet.Range(xlSheet.Cells(i_row, Col_List), xlSheet.Cells(i_row, Val(GetRightStr(g_BOM_Col_List(1, n_Col), "-", True)))).Merge()
                                End If
                            End If
                        Else
                            xlSheet.Cells(i_row, Col_List).Value = g_BomOut(i, g_BOM_SYSCol + n_Col + 1)  'i行n_col列数据
                            If InStr(g_BOM_Col_List(1, n_Col), "-") Then  '合并
                                xlSheet.Range(xlSheet.Cells(i_row, Col_List), xlSheet.Cells(i_row, Val(GetRightStr(g_BOM_Col_List(1, n_Col), "-", True)))).Merge()
                            End If
                        End If
                    Next

                    '排除非标行，斜体
                    If g_BOM_Type = "Sum" And S_Pasm.Checked = True Then
                        If g_BomOut(i, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                            xlSheet.Range(xlSheet.Cells(i_row, 1), xlSheet.Cells(i_row, LastDataCol)).Font.Italic = 1
                        End If
                    End If


                    xlSheet.Rows(i_row).RowHeight = RowH
                    i_row = i_row + 1   '目标序号
                Next
            Next

            Err = "设置单元"
            ' Capping the right edge here keeps borders and the print area inside g_BOM_Col_Stop.
            If g_BOM_Col_Stop > 0 And g_BOM_Col_Stop < LastDataCol Then
                LastDataCol = g_BOM_Col_Stop
            End If
            '设置表格边框
            xlSheet.Range(xlSheet.Cells(g_BOM_Line_Start, 1), xlSheet.Cells(PageNUM * Page_Rows, LastDataCol)).Borders.LineStyle = 1
            ' The print area spans exactly PageNUM blocks of Page_Rows rows, so each block prints
            ' as one page only if the template's row heights fit Page_Rows rows per sheet.
            xlSheet.PageSetup.PrintArea = xlSheet.Range(xlSheet.Cells(1, 1), xlSheet.Cells(PageNUM * Page_Rows, LastDataCol)).Address
            ' Clearing CutCopyMode drops the copy marquee and clipboard state before the row
            ' copies below.
            xlApp.CutCopyMode = False

            '复制标题行
            For p = 1 To PageNUM - 1
                If rowsHeader(0) > 0 Then
                    '复制头
                    Dim pageRow As String = ((p * Page_Rows) + 1) & ":" & ((p * Page_Rows) + rowsHeader(0))
                    xlSheet.Rows(rowsHeader(1) & ":" & rowsHeader(2)).Select()
                    xlApp.Selection.Copy()
                    xlSheet.Rows(pageRow).Select()
                    xlSheet.Paste()
                    xlApp.CutCopyMode = False
                End If

                If rowsFooter(0) > 0 Then
                    '复制尾
                    Dim pageRow As String = (((p + 1) * Page_Rows) - rowsFooter(0) + 1) & ":" & ((p + 1) * Page_Rows)
                    xlSheet.Rows(rowsFooter(1) & ":" & rowsFooter(2)).Select()
                    xlApp.Selection.Copy()
                    xlSheet.Rows(pageRow).Select()
                    xlSheet.Paste()
                    xlApp.CutCopyMode = False
                End If
            Next


            Dim PicSize() As Single   '存储单元格的宽、高
            Dim PicCell() As Integer   '单元格地址行列
            Dim PicPath As String
            Err = "插入图片"
            If g_BOM_Col_Preview > 0 Then
                ReDim PicCell(1)
                ReDim PicSize(1)
                ' One PNG path is reused for every item: each preview is extracted to it and
                ' inserted before the next item overwrites it.
                PicPath = GetLeftStr2(strSave, "\", True) & "\SKs_PreviewPic.png"

                PicCell(0) = g_BOM_Line_Start
                PicCell(1) = ColPreview

                ' Every picture is sized to the first data row's preview cell, since later rows
                ' share the column width and are set to the same height.
                PicSize(0) = xlSheet.Cells(PicCell(0), PicCell(1)).Width
                PicSize(1) = xlSheet.Rows(PicCell(0)).RowHeight
                For i = 0 To row_BOM - 1
                    If i > UBound(g_BomOut) Then  '是否完成数据写入
                        Exit For
                    End If

                    Err = "1-提取图片" & "-i=" & i & ",path=" & g_BomOut(i, 0)
                    ' Column 0 of g_BomOut holds the path whose preview is extracted.
                    GetPreviewPng(g_BomOut(i, 0), PicPath, "")
                    Err = "1-插入图片" & "-i=" & i & ",path=" & g_BomOut(i, 0)
                    AddPicToExcel(xlApp, xlSheet, PicPath, PicSize, PicCell)
                    PicCell(0) = PicCell(0) + 1
                Next


                For p = 1 To PageNUM - 1
                    ' Picture rows follow the same page mapping as the data loop above, so each
                    ' picture lands beside its item.
                    PicCell(0) = (p * Page_Rows) + rowsHeader(0) + 1
                    i_row_new = (row_BOM + (p - 1) * row_Stop)
                    For i = i_row_new To row_BOM + p * row_Stop - 1
                        If i > uboundRow Then  '是否完成数据写入
                            Exit For
                        End If

                        Err = "2-提取图片" & "-i=" & i & ",path=" & g_BomOut(i, 0)
                        GetPreviewPng(g_BomOut(i, 0), PicPath, "")
                        Err = "2-插入图片" & "-i=" & i & ",path=" & g_BomOut(i, 0)
                        AddPicToExcel(xlApp, xlSheet, PicPath, PicSize, PicCell)
                        PicCell(0) = PicCell(0) + 1
                    Next
                Next
            End If
            Err = "3"
            ' Alerts stay off so the sheet deletions and SaveAs run without confirmation prompts.
            xlApp.DisplayAlerts = False
            Dim sht As Excel.Worksheet = Nothing

            For Each sht In xlBook.Sheets
                ' Template settings sheets are removed so they do not appear in the saved BOM.
                If sht.Name = "设置" Or sht.Name = "Settings" Then
                    sht.Delete()
                End If
            Next
            ' Selecting A1 leaves the saved workbook focused at its top instead of at the last
            ' pasted row.
            xlSheet.Range(xlSheet.Cells(1, 1), xlSheet.Cells(1, 1)).Select()

            xlBook.SaveAs(strSave)
            xlSheet = Nothing
            sht = Nothing
            xlBook.Close()
            ' Setting the references to Nothing after Close and Quit keeps the Finally block from
            ' closing them a second time.
            xlBook = Nothing

            xlApp.DisplayAlerts = True
            xlApp.Quit()
            xlApp = Nothing
            ProgressBarTree.Visible = False
            If MsgBox("数据写入完成！是否打开该文件？", MsgBoxStyle.YesNo) = vbYes Then
                ' ShowCmd 3 opens the saved file maximised in its associated program.
                Call ShellExecute(Handle, "open", strSave, vbNullString, vbNullString, 3)
            End If

        Catch ex As Exception
            ' The message carries the step label from Err to locate the failing stage.
            MsgBox(ex.Message & vbCrLf & "Err: WriteExcelPages-" & Err)
        Finally
            ' An error or an early exit leaves the workbook open: close it and quit Excel here.
            If xlBook IsNot Nothing Then xlBook.Close()
            If xlApp IsNot Nothing Then xlApp.Quit()
        End Try

    End Sub
#End Region

End Class
