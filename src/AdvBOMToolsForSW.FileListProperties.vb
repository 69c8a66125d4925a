' Fills the shared g_BOM_Sum table with one row per SolidWorks file, or per drawing sheet, plus
' the property values named in g_BOM_Col_List. The file lists come from DataGridViewFiles,
' g_FilePath or g_BOM_Convert. GetFileListProp and GetFileListPropFromItem build rows whose
' columns 0 to 3 hold path, bare name, configuration and quantity, with property columns after
' g_BOM_SYSCol. GetMultiCfg reads that layout and expands each row per configuration, so it must
' run after one of them. GetDrwListProp writes a different layout with no system columns. Errors
' set g_BOM_OK to False and show a message naming the procedure and the last Err label.
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "私有全局变量声明"

#End Region

    ''' <summary>
    ''' TYPE is compared with the extension after ToUpper, so a lowercase TYPE never matches; an
    ''' empty TYPE accepts parts, assemblies and drawings.
    ''' </summary>
    Private Sub GetFileListProp(Optional TYPE As String = "")
        Try
            Dim strFile As String

            ' Err here is a progress label that the Catch block appends to the message box; later
            ' steps overwrite it with the row being read.
            Err = "GetFileListProp"

            ' Without a column list there is nothing to size the table by, so the run is marked
            ' failed instead of raising an exception.
            If g_BOM_Col_List Is Nothing Then
                g_BOM_OK = False
                Exit Sub
            End If


            ' FileList is transposed (fields × files) because ReDim Preserve can only grow the
            ' last dimension; it starts with one column, so an empty match list still yields one
            ' g_BOM_Sum row holding Nothing values.
            Dim FileList(2, 0) As String

            Dim FileCount As Integer
            FileCount = 0

            If DataGridViewFiles.Rows.Count <> 0 Then
                For i = 0 To DataGridViewFiles.Rows.Count - 1
                    If TYPE = "" Then
                        ' Grid cells 0, 1 and 2 become path, configuration and quantity in
                        ' FileList rows 0, 1 and 2.
                        If GetRightStr2(DataGridViewFiles.Rows(i).Cells(0).Value, ".", True).ToUpper = "SLDASM" Or GetRightStr2(DataGridViewFiles.Rows(i).Cells(0).Value, ".", True).ToUpper = "SLDPRT" Or GetRightStr2(DataGridViewFiles.Rows(i).Cells(0).Value, ".", True).ToUpper = "SLDDRW" Then
                            ReDim Preserve FileList(2, FileCount)
                            FileList(0, FileCount) = DataGridViewFiles.Rows(i).Cells(0).Value
                            FileList(1, FileCount) = DataGridViewFiles.Rows(i).Cells(1).Value
                            FileList(2, FileCount) = DataGridViewFiles.Rows(i).Cells(2).Value
                            FileCount = FileCount + 1

                        End If
                    Else
                        If GetRightStr2(DataGridViewFiles.Rows(i).Cells(0).Value, ".", True).ToUpper = TYPE Then
                            ReDim Preserve FileList(2, FileCount)
                            FileList(0, FileCount) = DataGridViewFiles.Rows(i).Cells(0).Value
                            FileList(1, FileCount) = DataGridViewFiles.Rows(i).Cells(1).Value
                            FileList(2, FileCount) = DataGridViewFiles.Rows(i).Cells(2).Value
                            FileCount = FileCount + 1
                        End If
                    End If
                Next
            End If

            ' The width is g_BOM_SYSCol system columns plus one column per entry in
            ' g_BOM_Col_List; property i lands at g_BOM_SYSCol + i + 1, so with g_BOM_SYSCol = 3
            ' and two properties the columns run 0 to 5.
            ReDim g_BOM_Sum(UBound(FileList, 2), g_BOM_SYSCol + UBound(g_BOM_Col_List, 2) + 1)
            For i = 0 To UBound(g_BOM_Sum, 1)
                g_BOM_Sum(i, 0) = FileList(0, i)
                ' Column 1 is the text after the last folder separator with the extension removed
                ' by GetLeftStr2, as GetRightStr2 and GetLeftStr2 return it.
                g_BOM_Sum(i, 1) = GetLeftStr2(GetRightStr2(g_BOM_Sum(i, 0), "\", True), ".", True)
                g_BOM_Sum(i, 2) = FileList(1, i)
                g_BOM_Sum(i, 3) = FileList(2, i)
            Next

            For BOM_Row = 0 To UBound(g_BOM_Sum, 1)

                For i = 0 To UBound(g_BOM_Col_List, 2)
                    Err = "Col_List1：" & BOM_Row

                    ' The property name is row 2 of the column-list entry; the row's own
                    ' configuration is passed as the configuration to read from.
                    g_BOM_Sum(BOM_Row, g_BOM_SYSCol + i + 1) = GetFileProp(g_BOM_Sum(BOM_Row, 0), g_BOM_Col_List(2, i), g_BOM_Sum(BOM_Row, 2), True)

                    ' An empty value, as on a drawing, is retried on the model file of the same
                    ' base name, trying .SLDPRT first and .SLDASM only if no part exists; Dir
                    ' returns "" when the file is absent.
                    If g_BOM_Sum(BOM_Row, g_BOM_SYSCol + i + 1) = "" Then
                        strFile = GetLeftStr2(g_BOM_Sum(BOM_Row, 0), ".", True) & ".SLDPRT"
                        If Dir(strFile) = "" Then
                            strFile = GetLeftStr2(g_BOM_Sum(BOM_Row, 0), ".", True) & ".SLDASM"
                        End If

                        If Dir(strFile) <> "" Then
                            ' g_ActiveCfg is cleared before the call so that the value read back
                            ' afterwards comes only from this lookup.
                            g_ActiveCfg = ""
                            g_BOM_Sum(BOM_Row, g_BOM_SYSCol + i + 1) = GetFileProp(strFile, g_BOM_Col_List(2, i), g_BOM_Sum(BOM_Row, 2), True)
                            ' A row without a configuration takes whatever g_ActiveCfg holds after
                            ' the model lookup, and later property columns of that row then use
                            ' it.
                            If g_BOM_Sum(BOM_Row, 2) = "" Then
                                g_BOM_Sum(BOM_Row, 2) = g_ActiveCfg
                            End If

                        End If

                    End If


                Next

                Err = "Col_List4：" & BOM_Row

                ' The g_BOM_Col_* values are 1-based positions in the column list (0 means not
                ' shown), so g_BOM_SYSCol + position is the same cell as property column
                ' g_BOM_SYSCol + i + 1; these assignments overwrite the property value read there.
                If g_BOM_Col_No <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_SYSCol + g_BOM_Col_No) = BOM_Row + 1
                End If

                If g_BOM_Col_Qty <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_SYSCol + g_BOM_Col_Qty) = g_BOM_Sum(BOM_Row, 3)
                End If

                If g_BOM_Col_Config <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_SYSCol + g_BOM_Col_Config) = g_BOM_Sum(BOM_Row, 2)
                End If

                If g_BOM_Col_Path <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_SYSCol + g_BOM_Col_Path) = g_BOM_Sum(BOM_Row, 0)
                End If

                If g_BOM_Col_FileName <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_SYSCol + g_BOM_Col_FileName) = g_BOM_Sum(BOM_Row, 1)
                End If

                ' g_BOM_OK is checked after each full row so a failure set elsewhere stops the run
                ' with the rows done so far left in place.
                If g_BOM_OK = False Then
                    Exit Sub
                End If

            Next

        Catch ex As Exception
            ' The table is left as far as it got; callers rely on g_BOM_OK rather than on its
            ' contents.
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "Err: GetFileListProp-" & Err)
        End Try

    End Sub

    ''' <summary>
    ''' GetFileType 0 reads the grid, 2 rebuilds g_FilePath from column 0 of g_BOM_Convert, and any
    ''' other value uses g_FilePath as it stands.
    ''' </summary>
    Private Sub GetDrwListProp(Optional GetFileType As Integer = 0)
        Dim iSheetName As Integer
        Dim iSheetFormat As Integer
        Dim iSheetScale As Integer
        Dim iProjectType As Integer

        Try
            Dim strFile As String
            Dim n As Integer

            Err = "GetFileListProp"

            If g_BOM_Col_List Is Nothing Then
                g_BOM_OK = False
                Exit Sub
            End If

            ' The four sheet columns are found by the label in row 3 of each entry and kept
            ' 1-based, so 0 means the column is absent.
            For i = 0 To UBound(g_BOM_Col_List, 2)
                If g_BOM_Col_List(3, i) = "图纸名称" Then
                    iSheetName = i + 1
                End If

                If g_BOM_Col_List(3, i) = "图纸格式" Then
                    iSheetFormat = i + 1
                End If

                If g_BOM_Col_List(3, i) = "图纸比例" Then
                    iSheetScale = i + 1
                End If

                If g_BOM_Col_List(3, i) = "投影角度" Then
                    iProjectType = i + 1
                End If

            Next

            ' Rows of FileList: 0 is the drawing path, 1 the model configuration, 2 to 11 the
            ' columns of SheetProp for one sheet.
            Dim FileList(11, 0) As String
            Dim SheetProp(,) As String

            Dim j As Integer
            Dim FileCount As Integer
            FileCount = 0

            If GetFileType = 0 Then
                If DataGridViewFiles.Rows.Count <> 0 Then
                    For i = 0 To DataGridViewFiles.Rows.Count - 1
                        If GetRightStr2(DataGridViewFiles.Rows(i).Cells(0).Value, ".", True).ToUpper = "SLDDRW" Then
                            ReDim Preserve FileList(11, FileCount)
                            FileList(0, FileCount) = DataGridViewFiles.Rows(i).Cells(0).Value
                            ' GetDrawingFormatProp returns one row per sheet; the first sheet
                            ' fills the current column and each further sheet appends a column
                            ' repeating the path, so a three-sheet drawing yields three rows.
                            SheetProp = GetDrawingFormatProp(DataGridViewFiles.Rows(i).Cells(0).Value)
                            For n = 0 To UBound(SheetProp, 1)
                                If n = 0 Then
                                    For j = 0 To UBound(SheetProp, 2)
                                        FileList(2 + j, FileCount) = SheetProp(n, j)
                                    Next
                                Else
                                    FileCount = FileCount + 1
                                    ReDim Preserve FileList(11, FileCount)
                                    FileList(0, FileCount) = DataGridViewFiles.Rows(i).Cells(0).Value
                                    For j = 0 To UBound(SheetProp, 2)
                                        FileList(2 + j, FileCount) = SheetProp(n, j)
                                    Next
                                End If
                            Next
                            ' The final increment moves past the last sheet's column so the next
                            ' drawing starts in a fresh one.
                            FileCount = FileCount + 1
                        End If
                    Next
                End If
            Else
                ' Mode 2 replaces g_FilePath with the paths in g_BOM_Convert column 0, and the
                ' mode-1 branch below then reads it the same way.
                If GetFileType = 2 Then
                    g_FilePath = New List(Of String)
                    For i = 0 To UBound(g_BOM_Convert, 1)
                        g_FilePath.Add(g_BOM_Convert(i, 0))
                    Next
                End If

                If g_FilePath.Count <> 0 Then
                    For i = 0 To g_FilePath.Count - 1
                        If GetRightStr2(g_FilePath(i), ".", True).ToUpper = "SLDDRW" Then
                            ReDim Preserve FileList(11, FileCount)
                            FileList(0, FileCount) = g_FilePath(i)
                            SheetProp = GetDrawingFormatProp(g_FilePath(i))
                            For n = 0 To UBound(SheetProp, 1)
                                If n = 0 Then
                                    For j = 0 To UBound(SheetProp, 2)
                                        FileList(2 + j, FileCount) = SheetProp(n, j)
                                    Next
                                Else
                                    FileCount = FileCount + 1
                                    ReDim Preserve FileList(11, FileCount)
                                    FileList(0, FileCount) = g_FilePath(i)
                                    For j = 0 To UBound(SheetProp, 2)
                                        FileList(2 + j, FileCount) = SheetProp(n, j)
                                    Next
                                End If
                            Next
                            FileCount = FileCount + 1
                        End If
                    Next
                End If
            End If


            ' Unlike GetFileListProp, this table has one column per column-list entry and no
            ' system columns, so entry i is column i and the 1-based indexes are used minus 1.
            ReDim g_BOM_Sum(UBound(FileList, 2), UBound(g_BOM_Col_List, 2))

            For BOM_Row = 0 To UBound(g_BOM_Sum, 1)

                For i = 0 To UBound(g_BOM_Col_List, 2)


                    ' Properties come from the model beside the drawing: the same base name with
                    ' .SLDPRT, or .SLDASM when no part exists; a drawing with neither keeps empty
                    ' property cells.
                    strFile = GetLeftStr2(FileList(0, BOM_Row), ".", True) & ".SLDPRT"
                    If Dir(strFile) = "" Then
                        strFile = GetLeftStr2(FileList(0, BOM_Row), ".", True) & ".SLDASM"
                    End If

                    If Dir(strFile) <> "" Then
                        ' The configuration slot is refreshed from GetFileProp with an empty
                        ' property name on every column pass, before any property is read.
                        FileList(1, BOM_Row) = GetFileProp(strFile, "", "", True)

                        ' Only entries labelled "属性" are read as file properties; the other labels
                        ' are filled from sheet data or the special indexes below.
                        If g_BOM_Col_List(3, i) = "属性" Then


                            g_BOM_Sum(BOM_Row, i) = GetFileProp(strFile, g_BOM_Col_List(2, i), FileList(1, BOM_Row), True)
                            ' An empty result is read again after clearing g_ActiveCfg, and if the
                            ' configuration is still empty it takes the value g_ActiveCfg holds
                            ' afterwards.
                            If g_BOM_Sum(BOM_Row, i) = "" Then
                                If Dir(strFile) <> "" Then
                                    g_ActiveCfg = ""
                                    g_BOM_Sum(BOM_Row, i) = GetFileProp(strFile, g_BOM_Col_List(2, i), FileList(1, BOM_Row), True)
                                    If FileList(1, BOM_Row) = "" Then
                                        FileList(1, BOM_Row) = g_ActiveCfg
                                    End If

                                End If

                            End If
                        End If
                    End If

                Next


                ' Row numbers count sheet rows, so a two-sheet drawing takes two consecutive
                ' numbers.
                If g_BOM_Col_No <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_Col_No - 1) = BOM_Row + 1
                End If

                If g_BOM_Col_Path <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_Col_Path - 1) = FileList(0, BOM_Row)
                End If

                If g_BOM_Col_Config <> 0 Then
                    g_BOM_Sum(BOM_Row, g_BOM_Col_Config - 1) = FileList(1, BOM_Row)
                End If

                If iSheetName <> 0 Then
                    g_BOM_Sum(BOM_Row, iSheetName - 1) = FileList(2, BOM_Row)
                End If

                If iSheetFormat <> 0 Then
                    g_BOM_Sum(BOM_Row, iSheetFormat - 1) = FileList(3, BOM_Row)
                End If

                If iSheetScale <> 0 Then
                    ' Scale is SheetProp columns 5 and 6 joined as text, so "1" and "2" give
                    ' "1:2".
                    g_BOM_Sum(BOM_Row, iSheetScale - 1) = FileList(7, BOM_Row) + ":" + FileList(8, BOM_Row)
                End If

                If iProjectType <> 0 Then
                    g_BOM_Sum(BOM_Row, iProjectType - 1) = FileList(9, BOM_Row)
                End If


                ' A failure flagged during the row ends the run with earlier rows kept.
                If g_BOM_OK = False Then
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "Err: GetDrwListProp-" & Err)
        End Try

    End Sub


    ''' <summary>
    ''' Needs g_BOM_Sum in the layout of GetFileListProp, with path in column 0, name in 1,
    ''' configuration in 2 and quantity in 3; it does nothing if g_BOM_OK is already False.
    ''' </summary>
    Private Sub GetMultiCfg()

        Try

            If g_BOM_OK = False Or g_BOM_Col_List Is Nothing Then
                Exit Sub
            End If

            ' SheetSum is transposed (columns × rows) so rows can be appended with ReDim Preserve,
            ' and is turned back at the end.
            Dim SheetSum(UBound(g_BOM_Sum, 2), 0) As String

            Dim strCfgName() As String

            Dim SheetSumRow As Integer = 0

            For i = 0 To UBound(g_BOM_Sum, 1)
                ReDim Preserve SheetSum(UBound(g_BOM_Sum, 2), SheetSumRow)
                For skyI = 0 To UBound(g_BOM_Sum, 2)
                    SheetSum(skyI, SheetSumRow) = g_BOM_Sum(i, skyI)
                Next

                ' The original row is kept as is and followed by one new row per configuration
                ' name; an empty array (UBound -1) adds no rows.
                strCfgName = GetFileConfigNames(g_BOM_Sum(i, 0))

                ' With a row at position 4 and two names, SheetSum grows to position 6, so the new
                ' rows are 5 and 6.
                ReDim Preserve SheetSum(UBound(g_BOM_Sum, 2), SheetSumRow + UBound(strCfgName, 1) + 1)


                For skyJ = 0 To UBound(strCfgName, 1)
                    ' Added rows copy path, name and quantity from the kept row and take the
                    ' configuration name in column 2.
                    SheetSum(0, SheetSumRow + skyJ + 1) = SheetSum(0, SheetSumRow)
                    SheetSum(1, SheetSumRow + skyJ + 1) = SheetSum(1, SheetSumRow)
                    SheetSum(2, SheetSumRow + skyJ + 1) = strCfgName(skyJ)
                    SheetSum(3, SheetSumRow + skyJ + 1) = SheetSum(3, SheetSumRow)

                    ' The kept row already shows the row's own configuration, so its duplicate
                    ' becomes the file-level row (configuration "").
                    If strCfgName(skyJ).ToUpper = g_BOM_Sum(i, 2).ToUpper Then
                        SheetSum(2, SheetSumRow + skyJ + 1) = ""
                    End If


                    For skyK = 0 To UBound(g_BOM_Col_List, 2)
                        ' Properties are read per configuration from the original file with the
                        ' last argument False, unlike the list builders, which pass True.
                        SheetSum(g_BOM_SYSCol + skyK + 1, SheetSumRow + skyJ + 1) = GetFileProp(g_BOM_Sum(i, 0), g_BOM_Col_List(2, skyK), SheetSum(2, SheetSumRow + skyJ + 1), False)
                    Next
                    If g_BOM_Col_No <> 0 Then
                        ' The number is the row's 1-based position in the expanded table, so the
                        ' row at position 5 gets 6.
                        SheetSum(g_BOM_SYSCol + g_BOM_Col_No, SheetSumRow + skyJ + 1) = SheetSumRow + skyJ + 2
                    End If

                    If g_BOM_Col_Config <> 0 Then
                        SheetSum(g_BOM_SYSCol + g_BOM_Col_Config, SheetSumRow + skyJ + 1) = SheetSum(2, SheetSumRow + skyJ + 1)
                    End If

                    If g_BOM_Col_Qty <> 0 Then
                        SheetSum(g_BOM_SYSCol + g_BOM_Col_Qty, SheetSumRow + skyJ + 1) = g_BOM_Sum(i, 3)
                    End If

                    If g_BOM_Col_Path <> 0 Then
                        SheetSum(g_BOM_SYSCol + g_BOM_Col_Path, SheetSumRow + skyJ + 1) = g_BOM_Sum(i, 0)
                    End If

                    If g_BOM_Col_FileName <> 0 Then
                        SheetSum(g_BOM_SYSCol + g_BOM_Col_FileName, SheetSumRow + skyJ + 1) = g_BOM_Sum(i, 1)
                    End If

                Next


                ' The next file's kept row starts just after this file's last configuration row.
                SheetSumRow = UBound(SheetSum, 2) + 1
            Next

            ' The transpose back gives g_BOM_Sum one row per SheetSum column with the same column
            ' order as before.
            ReDim g_BOM_Sum(UBound(SheetSum, 2), UBound(SheetSum, 1))

            For i = 0 To UBound(SheetSum, 2)
                For j = 0 To UBound(SheetSum, 1)
                    g_BOM_Sum(i, j) = SheetSum(j, i)
                Next
            Next

        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "Err: GetMultiCfg-" & Err)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same layout as GetFileListProp from g_FilePath, taking each file's configuration
    ''' from the file itself instead of from the grid.
    ''' </summary>
    Private Sub GetFileListPropFromItem()
        Try

            Err = "GetFileListPropFromItem"
            If g_BOM_Col_List Is Nothing Then
                g_BOM_OK = False
                Exit Sub
            End If

            ' An empty g_FilePath gives an upper bound of -1, so the table has no rows and the
            ' loop below does not run.
            ReDim g_BOM_Sum(g_FilePath.Count - 1, g_BOM_SYSCol + UBound(g_BOM_Col_List, 2) + 1)

            For i = 0 To UBound(g_BOM_Sum, 1)

                g_BOM_Sum(i, 0) = g_FilePath(i)
                g_BOM_Sum(i, 1) = GetLeftStr2(GetRightStr2(g_BOM_Sum(i, 0), "\", True), ".", True)
                ' Quantity is fixed at 1 for every listed file.
                g_BOM_Sum(i, 3) = 1

                Dim fileType As SwDmDocumentType
                fileType = GetDocType(g_BOM_Sum(i, 0))

                Dim document As SwDMDocument18
                Dim result As SwDmDocumentOpenError

                ' The Document Manager opens the file with the type GetDocType reports; result
                ' receives the open error code but is not checked here.
                document = g_dmDocMgr.GetDocument(g_BOM_Sum(i, 0), fileType, True, result)

                ' A file that does not open keeps an empty configuration and empty properties.
                If document IsNot Nothing Then
                    Dim configMgr As SwDMConfigurationMgr = document.ConfigurationManager
                    ' The active configuration name is read and the document closed at once, so
                    ' only the name outlives the open document.
                    g_BOM_Sum(i, 2) = configMgr.GetActiveConfigurationName
                    document.CloseDoc()
                End If


                For j = 0 To UBound(g_BOM_Col_List, 2)

                    Err = "Col_List1：" & i


                    If g_BOM_Col_List Is Nothing Then
                        Exit For
                    End If

                    ' No model fallback is tried here: an empty property stays empty.
                    g_BOM_Sum(i, g_BOM_SYSCol + j + 1) = GetFileProp(g_BOM_Sum(i, 0), g_BOM_Col_List(2, j), g_BOM_Sum(i, 2), True)

                Next

                Err = "Col_List4：" & i

                ' The special columns overwrite property cells exactly as in GetFileListProp, with
                ' numbering 1 to the file count.
                If g_BOM_Col_No <> 0 Then
                    g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_No) = i + 1
                End If

                If g_BOM_Col_Qty <> 0 Then
                    g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_Qty) = g_BOM_Sum(i, 3)
                End If

                If g_BOM_Col_Config <> 0 Then
                    g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_Config) = g_BOM_Sum(i, 2)
                End If

                If g_BOM_Col_Path <> 0 Then
                    g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_Path) = g_BOM_Sum(i, 0)
                End If

                If g_BOM_Col_FileName <> 0 Then
                    g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_FileName) = g_BOM_Sum(i, 1)
                End If

                If g_BOM_OK = False Then
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            g_BOM_OK = False
            MsgBox(ex.Message & vbNewLine & "Err: GetFileListProp-" & Err)
        End Try
    End Sub


End Class
