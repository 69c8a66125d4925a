' Loads a BOM column template from the worksheet named 设置 in the workbook whose path is in
' TextExcel. It fills the shared arrays g_BOM_Col_List, g_BOM_Col_List0 and g_BOM_Col_Option.
' ReadExcel is the entry point; when G_EPPlusExcel is set it hands off to EP_ReadExcel, which
' reads the same layout through EPPlus instead of Excel automation. Both walk columns rightward
' from column D until the column-name row is empty, then read g_ExlOption option values down
' column C. Each returns True only after the whole sheet is read; an empty first column or any
' exception leaves it False.
Imports System.Data.OleDb
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.IO
Imports DotNetBarcode

Partial Public Class AdvBOMToolsForSW
    Inherits Form

    '读取EXCEL表
    Private Function ReadExcel() As Boolean
        ' The result stays False unless every step below completes.
        ReadExcel = False
        ' The EPPlus path reads the same layout without starting Excel, so callers get identical
        ' arrays either way.
        If G_EPPlusExcel = True Then
            ReadExcel = EP_ReadExcel()
            Exit Function
        End If
        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        objExcel = New Microsoft.Office.Interop.Excel.Application
        Try
            objExcel = CreateObject("Excel.Application")
            '不显示警告窗口
            objExcel.DisplayAlerts = False
            '打开指定EXCEL工作簿
            Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
            objWorkBook = objExcel.Workbooks.Open(TextExcel.Text.Trim)
            Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim int_cont As Integer '列数
            Dim int_X_R As Integer = 0
            objSheet = objWorkBook.Worksheets("设置")
            Dim objcells As String = objSheet.Cells(1, 2).Value
            If objcells IsNot Nothing Then
                ' A B1 value whose part before "-" is "$0" marks a sheet with an extra title row
                ' on top, and int_X_R then shifts every later row down by one. For example, with
                ' "$0-…" column names come from row 2 and options start at row 6; otherwise names
                ' come from row 1 and options from row 5.
                Select Case GetLeftStr(objcells, "-", True)
                    Case Is = "$0"
                        int_X_R = 1
                End Select
            End If
            ' Without a name in column D the template has no columns, so reading stops and returns
            ' False.
            If objSheet.Cells(int_X_R + 1, 4).Value = Nothing Then
                ReadExcel = False '读取脚本不正确
                GoTo mmends
            End If
            int_cont = 0
            ' Columns occupy the second dimension because ReDim Preserve can only grow the last
            ' one; each column always has four attribute rows.
            ReDim g_BOM_Col_List(3, int_cont) '列数
            ReDim g_BOM_Col_List0(0, int_cont) '列数
            Dim ColTitle As String = ""
            While objSheet.Cells(int_X_R + 1, 4 + int_cont).Value IsNot Nothing

                ' Holds the current column index so the Catch message shows where reading stopped.
                Err = int_cont
                '列
                ReDim Preserve g_BOM_Col_List(3, int_cont)
                ReDim Preserve g_BOM_Col_List0(0, int_cont)
                ' Only a sheet with the title row supplies a per-column value from row 1;
                ' otherwise, or when that cell is blank, the column gets NVARCHAR(200).
                If int_X_R > 0 Then
                    ColTitle = objSheet.Cells(1, 4 + int_cont).Value
                    If ColTitle IsNot Nothing Then
                        g_BOM_Col_List0(0, int_cont) = ColTitle
                    Else
                        g_BOM_Col_List0(0, int_cont) = "NVARCHAR(200)"
                    End If
                Else
                    g_BOM_Col_List0(0, int_cont) = "NVARCHAR(200)"
                End If
                ' This row holds the column name, which the loop condition guarantees is
                ' non-empty; the next three rows are optional and stay Nothing when blank.
                g_BOM_Col_List(0, int_cont) = objSheet.Cells(int_X_R + 1, 4 + int_cont).Value.ToString
                If objSheet.Cells(int_X_R + 2, 4 + int_cont).Value IsNot Nothing Then
                    g_BOM_Col_List(1, int_cont) = objSheet.Cells(int_X_R + 2, 4 + int_cont).Value.ToString
                End If
                If objSheet.Cells(int_X_R + 3, 4 + int_cont).Value IsNot Nothing Then
                    g_BOM_Col_List(2, int_cont) = objSheet.Cells(int_X_R + 3, 4 + int_cont).Value.ToString
                End If
                If objSheet.Cells(int_X_R + 4, 4 + int_cont).Value IsNot Nothing Then
                    g_BOM_Col_List(3, int_cont) = objSheet.Cells(int_X_R + 4, 4 + int_cont).Value.ToString
                End If

                int_cont = int_cont + 1
            End While

            ' The array has g_ExlOption+1 slots: indices 0 to g_ExlOption-1 come from column C,
            ' and the last slot holds what GetRightStr2 takes from the workbook path at "\". For
            ' example, g_ExlOption = 3 fills slots 0–2 from rows int_X_R+5 to int_X_R+7 and slot 3
            ' from the path.
            ReDim g_BOM_Col_Option(g_ExlOption)
            g_BOM_Col_Option(g_ExlOption) = GetRightStr2(TextExcel.Text, "\", True)
            For int_cont = 0 To g_ExlOption - 1
                If objSheet.Cells(int_X_R + int_cont + 5, 3).Value IsNot Nothing Then
                    g_BOM_Col_Option(int_cont) = objSheet.Cells(int_X_R + int_cont + 5, 3).Value.ToString
                End If

            Next
            ReadExcel = True
            ' Closing the workbook and quitting releases the Excel instance started above.
            objSheet = Nothing
            objWorkBook.Close()
            objWorkBook = Nothing
            objExcel.Quit()
            objExcel = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: ReadExcel-" & Err)
        End Try
mmends:
    End Function
    ''' <summary>
    ''' EPPlus counterpart of ReadExcel, with the same row and column layout and the same arrays as
    ''' results.
    ''' </summary>
    Private Function EP_ReadExcel() As Boolean
        EP_ReadExcel = False

        Try
            ' EPPlus cell indices are 1-based like Excel's, so the row and column numbers match
            ' the interop version.
            Dim excel As New OfficeOpenXml.ExcelPackage(New System.IO.FileInfo(TextExcel.Text))
            Dim worksheets As OfficeOpenXml.ExcelWorksheet
            worksheets = excel.Workbook.Worksheets("设置")
            Dim int_X_R As Integer = 0
            Dim objcells As String = CStr(worksheets.Cells(1, 2).Value)
            If objcells IsNot Nothing Then
                Select Case GetLeftStr(objcells, "-", True)
                    Case Is = "$0"
                        int_X_R = 1
                End Select
            End If
            ' Jumping to mmends skips setting True, so the function returns False.
            If worksheets.Cells(int_X_R + 1, 4).Value = Nothing Then

                GoTo mmends
            End If
            ' int_cont starts at 0, so the arrays begin with a single column before the loop grows
            ' them.
            Dim int_cont As Integer
            ReDim g_BOM_Col_List(3, int_cont) '列数
            ReDim g_BOM_Col_List0(0, int_cont) '列数
            Dim ColTitle As String = ""
            While worksheets.Cells(int_X_R + 1, 4 + int_cont).Value IsNot Nothing

                Err = int_cont
                '列
                ReDim Preserve g_BOM_Col_List(3, int_cont)
                ReDim Preserve g_BOM_Col_List0(0, int_cont)
                If int_X_R > 0 Then
                    ColTitle = worksheets.Cells(1, 4 + int_cont).Value
                    If ColTitle IsNot Nothing Then
                        g_BOM_Col_List0(0, int_cont) = ColTitle
                    Else
                        g_BOM_Col_List0(0, int_cont) = "NVARCHAR(200)"
                    End If
                Else
                    g_BOM_Col_List0(0, int_cont) = "NVARCHAR(200)"
                End If
                g_BOM_Col_List(0, int_cont) = worksheets.Cells(int_X_R + 1, 4 + int_cont).Value.ToString
                If worksheets.Cells(int_X_R + 2, 4 + int_cont).Value IsNot Nothing Then
                    g_BOM_Col_List(1, int_cont) = worksheets.Cells(int_X_R + 2, 4 + int_cont).Value.ToString
                End If
                If worksheets.Cells(int_X_R + 3, 4 + int_cont).Value IsNot Nothing Then
                    g_BOM_Col_List(2, int_cont) = worksheets.Cells(int_X_R + 3, 4 + int_cont).Value.ToString
                End If
                If worksheets.Cells(int_X_R + 4, 4 + int_cont).Value IsNot Nothing Then
                    g_BOM_Col_List(3, int_cont) = worksheets.Cells(int_X_R + 4, 4 + int_cont).Value.ToString
                End If

                int_cont = int_cont + 1
            End While

            ReDim g_BOM_Col_Option(g_ExlOption)
            g_BOM_Col_Option(g_ExlOption) = GetRightStr2(TextExcel.Text, "\", True)
            For int_cont = 0 To g_ExlOption - 1
                If worksheets.Cells(int_X_R + int_cont + 5, 3).Value IsNot Nothing Then
                    g_BOM_Col_Option(int_cont) = worksheets.Cells(int_X_R + int_cont + 5, 3).Value.ToString
                End If

            Next
            ' The package is disposed before success is reported.
            excel.Dispose()
            EP_ReadExcel = True
mmends:
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: EP_ReadExcel-" & Err)
        End Try
    End Function
End Class
