' Writes the prepared BOM table into an Excel workbook built from a template, either through
' EP_WriteExcel or through Excel COM automation. The COM path first hands off to other writers
' when tags in g_BOM_Col_Option(11) ask for them. Otherwise it opens the template named in
' txtBorwse and fills sheet 1 row by row from g_BomOut, placing each column through the Excel
' column specs in g_BOM_Col_List; ERP output also fills sheets 2 and 3. It then adds header cells,
' preview pictures, borders, print area and an invalid-path list, drops settings sheets, groups
' tree rows by level, saves and quits Excel. Each stage stores its name in Err so the catch
' message can report it.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Security.Cryptography
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "写入BOM信息到Excel文件"
    ''' <summary>
    ''' An empty savepath means the text of txtSave is used as the target file.
    ''' </summary>
    Private Sub WriteExcel(Optional ByVal savepath As String = "")
        ' With G_EPPlusExcel set, EP_WriteExcel does all the writing and none of the COM code
        ' below runs.
        If G_EPPlusExcel Then
            EP_WriteExcel(savepath)
        Else
            Dim xlApp As Excel.Application = Nothing
            Dim xlBook As Excel.Workbook = Nothing
            Try
                ' Tags are matched against the upper-cased option string, so their case in the
                ' option does not matter; InStr returns a position, and any nonzero position
                ' counts as True.
                If InStr(g_BOM_Col_Option(11).ToUpper, "[EXCELFASTWRITE=1]") Then
                    WriteExcelByResize(savepath) '快速写入方式，减少控件调节大小的时间。
                    Exit Sub
                End If

                ' Needs both PAGEROWS and PAGECOPY plus G_RegEdition(2); if either is missing,
                ' control falls through to the next check and finally to the plain writer below.
                If InStr(g_BOM_Col_Option(11).ToUpper, "[PAGEROWS=") > 0 And InStr(g_BOM_Col_Option(11).ToUpper, "[PAGECOPY=") > 0 Then
                    If G_RegEdition(2) Then
                        WriteExcelRegBF()
                        Exit Sub
                    End If
                End If

                ' This is checked after the PAGECOPY case, so a registered PAGEROWS+PAGECOPY
                ' option never reaches WriteExcelRegBF2 even if it also has HEADER or FOOTER.
                If InStr(g_BOM_Col_Option(11).ToUpper, "[PAGEROWS=") > 0 And (InStr(g_BOM_Col_Option(11).ToUpper, "[HEADER=") Or InStr(g_BOM_Col_Option(11).ToUpper, "[FOOTER=")) > 0 Then
                    If G_RegEdition(2) Then
                        WriteExcelRegBF2()
                        Exit Sub
                    End If
                End If

                Err = "ExcelApplication"
                Dim xlSheetDefault As Excel.Worksheet = Nothing
                Dim xlSheetERP2 As Excel.Worksheet = Nothing '第2页面(仅ERP类型输出)
                Dim xlSheetERP3 As Excel.Worksheet = Nothing '第3页面(仅ERP类型输出)
                Dim xlfile As String = txtBorwse.Text.Trim
                Dim savepath2 As String = savepath
                If savepath2 = "" Then savepath2 = txtSave.Text.Trim
                ' Dir returns an empty string when the template is absent, so the method exits
                ' before Excel is started.
                If Dir(xlfile) = "" Then
                    MsgBox("未发现模板文件，请检查模板路径是否正确。")
                    Exit Sub
                End If
                xlApp = CType(CreateObject("Excel.Application"), Excel.Application)
                ' With alerts off, the later sheet Delete and an overwriting SaveAs do not stop
                ' for a confirmation prompt.
                xlApp.DisplayAlerts = False '关闭警告信息

                If xlApp Is Nothing Then
                    MsgBox("xlApp Is Nothing")
                    Exit Sub
                End If

                Err = "Workbooks.Open"
                xlBook = xlApp.Workbooks.Open(xlfile) '打开指定模板文件

                If xlBook Is Nothing Then
                    MsgBox("xlBook Is Nothing")
                    Exit Sub
                End If

                Err = "Worksheets"
                xlSheetDefault = xlBook.Worksheets(1) '指定写入信息到第1页中

                If xlSheetDefault Is Nothing Then
                    MsgBox("xlSheet Is Nothing")
                    Exit Sub
                End If

                Dim ij As Integer
                Dim ih As Integer
                ' Columns of g_BOM_Col_List are indexed by its second dimension, and rows of
                ' g_BomOut by its first; both upper bounds are inclusive.
                Dim iLastCol As Integer = UBound(g_BOM_Col_List, 2) '最后一列序号
                Dim iLastRow As Integer = UBound(g_BomOut, 1) '数据行数量
                ' The rightmost Excel column, read from the last column's spec; it bounds the
                ' italic rows, borders and print area.
                Dim iLastColExcel As Integer = CInt(GetRightStr(g_BOM_Col_List(1, iLastCol), "-", True)) '最后一列在Excel中的列号
                ProgressBarTree.Visible = True
                ' Maximum equals the row count, and Value is set to ij + 1 in the loop, so it
                ' stays inside 1..Maximum.
                ProgressBarTree.Maximum = UBound(g_BomOut, 1) + 1
                ProgressBarTree.Step = 1
                ProgressBarTree.Value = 1

                Dim iPMaxCol As Integer = -1 '获取值为MAX所在的列
                Dim iPMinCol As Integer = -1 '获取值为MIN所在的列
                ' MAX/MIN columns are only looked up for the drawing-detail type; this InStr is
                ' not upper-cased, so the GENERALTABLE tag must be written in capitals.
                If (ComboBoxBOMType2.Text = "图纸明细") AndAlso InStr(g_BOM_Col_Option(11), "[GENERALTABLE=1]") Then
                    For ij = 0 To UBound(g_BOM_Col_List, 2)
                        If InStr(g_BOM_Col_List(3, ij), "MAX") Then
                            ' If several columns contain MAX (or MIN), the last one in the list
                            ' wins.
                            iPMaxCol = Val(GetLeftStr(g_BOM_Col_List(1, ij), "-", True))
                        End If
                        If InStr(g_BOM_Col_List(3, ij), "MIN") Then
                            iPMinCol = Val(GetLeftStr(g_BOM_Col_List(1, ij), "-", True))
                        End If
                    Next
                End If

                Dim iExcelCol As Integer '当前数据列在Excel中的起始列号
                Dim iBOMLevMax As Integer = 0 '所选配置中最大层数。
                Dim tmp2 As String
                Dim iLC As Integer
                Err = "写入文件"
                ' Data row ij lands on sheet row ij + g_BOM_Line_Start; with a start line of 5,
                ' row 0 goes to row 5.
                For ij = 0 To iLastRow '逐行写入列表数据到excel中
                    ProgressBarTree.Value = ij + 1
                    Err = "写入1：i=" & ij
                    ' The level depth is the count of dots in the level text, so "1.2.3" gives 2;
                    ' the largest depth drives the grouping passes near the end.
                    If g_BOM_Col_Level > 0 Then '计算最大层级。
                        tmp2 = g_BomOut(ij, g_BOM_SYSCol + g_BOM_Col_Level)
                        If tmp2 Is Nothing Or tmp2 = "" Then
                            tmp2 = ""
                        End If
                        iLC = System.Text.RegularExpressions.Regex.Matches(tmp2, "\.").Count
                        If iBOMLevMax < iLC Then iBOMLevMax = iLC
                    End If

                    For ih = 0 To iLastCol '逐列写入列表数据到excel中
                        Err = "写入2：ij=" & ij & "," & ih
                        ' Value for list column ih is at g_BomOut(ij, ih + g_BOM_SYSCol + 1); with
                        ' g_BOM_SYSCol = 0 and ih = 2 that is index 3, the leading entries being
                        ' system columns.
                        iExcelCol = Val(GetLeftStr(g_BOM_Col_List(1, ih), "-", True))
                        ' A positive g_BOM_Col_Stop skips every column starting beyond it; zero
                        ' writes all columns.
                        If g_BOM_Col_Stop > 0 Then
                            If g_BOM_Col_Stop >= iExcelCol Then '判断最大截至列
                                xlSheetDefault.Cells(ij + g_BOM_Line_Start, iExcelCol).Value = g_BomOut(ij, ih + g_BOM_SYSCol + 1) '逐行写入1列数据
                                ' A spec such as "3-5" writes the value into column 3 and merges
                                ' columns 3 to 5 on that row.
                                If InStr(g_BOM_Col_List(1, ih), "-") Then '合并单元格
                                    xlSheetDefault.Range(xlSheetDefault.Cells(ij + g_BOM_Line_Start, iExcelCol), xlSheetDefault.Cells(ij + g_BOM_Line_Start, Val(GetRightStr(g_BOM_Col_List(1, ih), "-", True)))).Merge()
                                End If
                                ' The check runs when the MIN column is written and compares it
                                ' with whatever the MAX cell holds at that moment; equal values
                                ' merge the cells between the two columns.
                                If (iExcelCol = iPMinCol) And (iPMaxCol > -1) And (iPMinCol > -1) Then '将最大、最小合并
                                    If xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMaxCol).Value = xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMinCol).Value Then
                                        xlSheetDefault.Range(xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMaxCol), xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMinCol)).Merge()
                                    End If
                                End If
                            End If
                        Else
                            xlSheetDefault.Cells(ij + g_BOM_Line_Start, iExcelCol).Value = g_BomOut(ij, ih + g_BOM_SYSCol + 1) '逐行写入1列数据
                            If InStr(g_BOM_Col_List(1, ih), "-") Then '合并单元格
                                xlSheetDefault.Range(xlSheetDefault.Cells(ij + g_BOM_Line_Start, iExcelCol), xlSheetDefault.Cells(ij + g_BOM_Line_Start, Val(GetRightStr(g_BOM_Col_List(1, ih), "-", True)))).Merge()
                            End If
                            If (iExcelCol = iPMinCol) And (iPMaxCol > -1) And (iPMinCol > -1) Then '将最大、最小合并
                                If xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMaxCol).Value = xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMinCol).Value Then
                                    xlSheetDefault.Range(xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMaxCol), xlSheetDefault.Cells(ij + g_BOM_Line_Start, iPMinCol)).Merge()
                                End If
                            End If
                        End If
                    Next
                    ' In a Sum BOM with S_Pasm checked, rows whose code column is empty are set in
                    ' italics across columns 1 to iLastColExcel.
                    If (g_BOM_Type = "Sum") And (S_Pasm.Checked = True) Then '对零件和子装配体的定义进行设置。
                        If g_BomOut(ij, g_BOM_SYSCol + g_BOM_Col_Code) = "" Then
                            xlSheetDefault.Range(xlSheetDefault.Cells(g_BOM_Line_Start + ij, 1), xlSheetDefault.Cells(g_BOM_Line_Start + ij, iLastColExcel)).Font.Italic = 1
                        End If
                    End If
                Next

                ' The template must provide sheets 2 and 3 for these writes; each array is written
                ' from column 1 starting at g_BOM_Line_Start.
                If g_BOM_Type = "ERP" Then '特殊的ERP-BOM，增加其他分页。第2页为结构类，第3页为BOM类
                    Err = "ERP2"
                    If Not (g_BOM_ERP2 Is Nothing) Then
                        xlSheetERP2 = xlBook.Worksheets(2) '指定写入2页（ERP输出的第二页的数据）
                        For ij = 0 To UBound(g_BOM_ERP2, 1)
                            For ih = 0 To UBound(g_BOM_ERP2, 2)
                                xlSheetERP2.Cells(ij + g_BOM_Line_Start, ih + 1).Value = g_BOM_ERP2(ij, ih) '逐行写入1列数据
                            Next
                        Next
                        ' Borders cover only the written block, while the print area starts at row
                        ' 1 so the template heading above it prints too.
                        xlSheetERP2.Range(xlSheetERP2.Cells(g_BOM_Line_Start, 1), xlSheetERP2.Cells(UBound(g_BOM_ERP2, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP2, 2) + 1)).Borders.LineStyle = 1
                        xlSheetERP2.PageSetup.PrintArea = xlSheetERP2.Range(xlSheetERP2.Cells(1, 1), xlSheetERP2.Cells(UBound(g_BOM_ERP2, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP2, 2) + 1)).Address '设置打印范围，使打印更方便
                    End If
                    Err = "ERP3"
                    If Not (g_BOM_ERP3 Is Nothing) Then
                        xlSheetERP3 = xlBook.Worksheets(3) '指定写入3页（ERP输出的第3页的数据）
                        For ij = 0 To UBound(g_BOM_ERP3, 1)
                            For ih = 0 To UBound(g_BOM_ERP3, 2)
                                xlSheetERP3.Cells(ij + g_BOM_Line_Start, ih + 1).Value = g_BOM_ERP3(ij, ih) '逐行写入1列数据
                            Next
                        Next
                        xlSheetERP3.Range(xlSheetERP3.Cells(g_BOM_Line_Start, 1), xlSheetERP3.Cells(UBound(g_BOM_ERP3, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP3, 2) + 1)).Borders.LineStyle = 1
                        xlSheetERP3.PageSetup.PrintArea = xlSheetERP3.Range(xlSheetERP3.Cells(1, 1), xlSheetERP3.Cells(UBound(g_BOM_ERP3, 1) + g_BOM_Line_Start, UBound(g_BOM_ERP3, 2) + 1)).Address '设置打印范围，使打印更方便
                    End If
                End If

                ' Column 1 of g_BOM_Title holds a cell address and column 2 its value; entries
                ' with an empty address or one containing "[" are skipped.
                If Not (g_BOM_Title Is Nothing) Then '写入表头信息
                    For ij = 0 To UBound(g_BOM_Title, 1)
                        Err = "表头信息-i=" & ij & "，单元格值=" & g_BOM_Title(ij, 2)
                        If g_BOM_Title(ij, 1) <> "" And InStr(g_BOM_Title(ij, 1), "[") = 0 Then xlSheetDefault.Range(g_BOM_Title(ij, 1)).Value = g_BOM_Title(ij, 2) '指定单元格，访问单元格名称："A"(1,0)，指定单元格赋值
                    Next
                End If
                ' Runs after the header loop, so this label replaces anything the header wrote
                ' into A1.
                If G_RegOK = False Then xlSheetDefault.Range("A1").Value = "MelvoVia体验版"

                Dim iPicCol As Integer = 0 '在excel中的第几列
                ' g_BOM_Col_Preview is 1-based into the column list; pictures go into the start
                ' column of that entry.
                If g_BOM_Col_Preview > 0 Then iPicCol = CInt(GetLeftStr(g_BOM_Col_List(1, g_BOM_Col_Preview - 1), "-", True))
                Err = "插入图片"
                '插入生成的Excel文件中，首先确定图片位置和大小，再生成图片。
                Dim xlPicAddrxy(1) As Integer '图片插入的单元格
                Dim xlPicSizeWH(1) As Single '指定Excel单元格大小，与图片大小相同
                Dim PicName As String = ""
                ' One temporary PNG in the save folder is rewritten for every row before being
                ' inserted.
                Dim PicName2 As String = GetLeftStr2(savepath2, "\", True) & "\SKs_PreviewPic.png" '生成临时预览图片，如果保存为\SKs_UserPreviewPage，则在SW中打开文件时出现错误。
                If g_BOM_Col_Preview > 0 Then '插入预览图片
                    xlPicAddrxy(0) = g_BOM_Line_Start
                    xlPicAddrxy(1) = iPicCol
                    ' Size comes from the first data row's cell: width as is, height either width
                    ' times the S_PicHn factor or the cell height; width 60 with factor 1.5 gives
                    ' 90, and a non-numeric factor gives 0, so 30 is used.
                    xlPicSizeWH(0) = xlSheetDefault.Cells(xlPicAddrxy(0), xlPicAddrxy(1)).Width '当前单元格宽度
                    If Strings.Left(S_PreviewPic.Text, 1) = "1" Then
                        xlPicSizeWH(1) = xlPicSizeWH(0) * Val(S_PicHn.Text) '当前单元格高度
                        If xlPicSizeWH(1) <= 0 Then xlPicSizeWH(1) = xlPicSizeWH(0) * 0.5
                    Else
                        xlPicSizeWH(1) = xlSheetDefault.Cells(xlPicAddrxy(0), xlPicAddrxy(1)).Height '当前单元格高度
                    End If

                    For i = 0 To iLastRow
                        xlPicAddrxy(0) = g_BOM_Line_Start + i
                        ' The source path is column 0 when system columns exist, otherwise the
                        ' 1-based g_BOM_Col_Path column.
                        If Not (g_BOM_SYSCol = -1) Then    '将图片插入到Excel中
                            PicName = g_BomOut(i, 0)
                        ElseIf Not (g_BOM_Col_Path = 0) Then
                            PicName = g_BomOut(i, g_BOM_Col_Path - 1)
                        End If
                        ' Rows with an empty path or a file that Dir cannot find get no picture.
                        If Not (PicName = "" OrElse Dir(PicName) = "") Then '显示预览图像。
                            GetPreviewPng(PicName, PicName2, "") '生成预览图片，PicName为sldprt、SLDDRW文件路径
                            AddPicToExcel(xlApp, xlSheetDefault, PicName2, xlPicSizeWH, xlPicAddrxy) '插入到Excel中
                        End If
                    Next
                End If

                Err = "设置单元"
                '设置边框
                If g_BOM_Col_Stop > 0 And g_BOM_Col_Stop < iLastColExcel Then
                    iLastColExcel = g_BOM_Col_Stop
                End If
                xlSheetDefault.Range(xlSheetDefault.Cells(g_BOM_Line_Start, 1), xlSheetDefault.Cells(iLastRow + g_BOM_Line_Start, iLastColExcel)).Borders.LineStyle = 1
                xlSheetDefault.PageSetup.PrintArea = xlSheetDefault.Range(xlSheetDefault.Cells(1, 1), xlSheetDefault.Cells(iLastRow + g_BOM_Line_Start, iLastColExcel)).Address '设置打印范围，使打印更方便

                ' With a start line of 5 and last row index 9, the heading goes to row 16 and
                ' entries from row 17, each pair from g_ErrPath in columns 2 and 3.
                If UBound(g_ErrPath, 2) > 0 Then '将无效路径写入Excel文件中
                    iLastRow = iLastRow + 2
                    xlSheetDefault.Cells(g_BOM_Line_Start + iLastRow, 1).Value = "以下为无效路径文件，请检查装配体引用文件，修正错误后再次执行："
                    For i = 1 To UBound(g_ErrPath, 2)
                        xlSheetDefault.Cells(g_BOM_Line_Start + iLastRow + i, 2).Value = g_ErrPath(0, i - 1)
                        xlSheetDefault.Cells(g_BOM_Line_Start + iLastRow + i, 3).Value = g_ErrPath(1, i - 1)
                    Next
                    If UBound(g_ErrPath, 2) > 0 Then
                        MsgBox("发现无效路径文件，请查看生成的Excel文件末尾部分的无效路径文件列表。")
                    End If
                End If

                '删除配置页表到Excel
                xlApp.DisplayAlerts = False
                Dim xlSheetWZ As Excel.Worksheet = Nothing
                ' Sheets named 设置 or Settings hold template configuration and are removed from the
                ' output.
                For Each xlSheetWZ In xlBook.Sheets
                    If xlSheetWZ.Name = "设置" Or xlSheetWZ.Name = "Settings" Then xlSheetWZ.Delete()
                Next
                Err = "进行分组"
                ' Grouping needs a Tree BOM, G_LevGroup, a level column, and a G_S_Lev text not
                ' starting with 层级深度.
                If g_BOM_Type = "Tree" And G_LevGroup And g_BOM_Col_Level > 0 And Strings.Left(G_S_Lev, 4) <> "层级深度" Then 'Excel按级别分组
                    Dim ExcelGroupRC() As Integer
                    Dim ExcelGroupStr As String
                    Dim iEGx As Integer
                    Dim j As Integer '长度为2时，合并一次
                    ' One pass per depth 0..iBOMLevMax; ExcelRowsGroup returns start and end sheet
                    ' rows in elements 1 and 2, or Nothing.
                    For ij = 0 To iBOMLevMax
                        j = 0
                        iEGx = 0
                        ' j counts consecutive Nothing results; two of them, or reaching iLastRow,
                        ' end the pass for this depth.
                        While (iEGx < iLastRow) And (j < 2)
                            ExcelGroupRC = ExcelRowsGroup(g_BomOut, iEGx, ij, g_BOM_Line_Start, g_BOM_SYSCol + g_BOM_Col_Level)
                            If Not (ExcelGroupRC Is Nothing) Then
                                ExcelGroupStr = ExcelGroupRC(1) & ":" & ExcelGroupRC(2)
                                ' Groups a range such as "8:12" through the selection, then
                                ' resumes scanning from the end row converted back to a data
                                ' index.
                                xlSheetDefault.Rows(ExcelGroupStr).Select()
                                xlApp.Selection.Rows.Group()
                                iEGx = ExcelGroupRC(2) - g_BOM_Line_Start
                                j = 0
                            End If
                            j = j + 1
                        End While
                    Next
                End If

                ' Leaves A1 selected in the saved workbook.
                xlSheetDefault.Range(xlSheetDefault.Cells(1, 1), xlSheetDefault.Cells(1, 1)).Select()
                ' With alerts off, an existing file at savepath2 is overwritten without asking.
                xlBook.SaveAs(savepath2) '保存Excel文件
                xlSheetDefault = Nothing
                xlSheetERP2 = Nothing
                xlSheetWZ = Nothing

                xlBook.Close()
                ' Clearing both references makes the Finally block skip a second Close and Quit on
                ' this normal path.
                xlBook = Nothing
                xlApp.DisplayAlerts = True
                xlApp.Quit()
                xlApp = Nothing

                ProgressBarTree.Visible = False
                If MsgBox("数据写入完成！是否打开该文件？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' ShellExecute with "open" hands the saved file to the program associated with
                    ' it.
                    Call ShellExecute(Me.Handle, "open", savepath2, vbNullString, vbNullString, 3)
                End If
            Catch ex As Exception
                ' Every stage sets Err before it starts, so this message names the stage
                ' that failed, for example "写入2：ij=3,1" for row 3, column 1.
                MsgBox(ex.Message & vbCrLf & "Err: WriteExcel-" & Err)
            Finally
                ' An error or an early exit leaves the workbook open: close it and quit Excel here.
                If xlBook IsNot Nothing Then xlBook.Close()
                If xlApp IsNot Nothing Then xlApp.Quit()
            End Try

        End If
    End Sub
#End Region

End Class
