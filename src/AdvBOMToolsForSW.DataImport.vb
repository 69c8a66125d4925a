Imports System.IO
Imports OfficeOpenXml
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by ReadPropTable during property import when g_Excel_OK is set.
    ''' </summary>
    Dim g_ListFile As String            '添加文件时读入文件列表的Excel对照表

    '数据导入：属性导入（文件/文件夹→导出属性表；文件列表来自对照表时→导入该表）、列表导入（列表数据文件）、文件写入（物料数据库，日志txtSave）
    Private Sub DataImport()
        Try
            If g_BOM_Col_Option Is Nothing Then
                MsgBox("请先选择数据模板。")
                Exit Sub
            End If
            ' Property tables reserve four system columns, with 0 holding the path and 2 the
            ' configuration, so template column j lives at index 4 + j.
            g_BOM_SYSCol = 3
            Select Case ComboBoxBOMType2.Text
                Case "属性导入"
                    ' When the file list came from an Excel lookup table, that edited table is
                    ' read back and written into the files; otherwise properties are read and
                    ' exported.
                    If g_Excel_OK Then
                        WriteFileListProp(ReadPropTable(g_ListFile), "")
                    Else
                        GetPropTable()
                        If g_BOM_OK Then g_BomOut = g_BOM_Sum : WriteExcel()
                    End If
                Case "列表导入"
                    WriteFileListProp(ReadPropTable(txtBorwse.Text), "")
                Case "文件写入"
                    GetPropTable()
                    ' Values from the material database replace the properties read from the
                    ' files, and each change is logged to the txtSave path.
                    If g_BOM_OK Then WriteFileListProp(GetMatDbProp(), txtSave.Text)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: DataImport-" & Err)
        End Try
    End Sub

    '属性列：有属性名，且不是序号、数量、配置、路径、文件名列
    Private Function IsPrpCol(ByVal j As Integer) As Boolean
        ' The special column numbers are 1-based, with 0 meaning not defined, hence j + 1. For
        ' example, with g_BOM_Col_Qty at 3, index 2 is never a property column.
        Return g_BOM_Col_List(2, j) <> "" And Array.IndexOf({g_BOM_Col_No, g_BOM_Col_Qty, g_BOM_Col_Config, g_BOM_Col_Path, g_BOM_Col_FileName}, j + 1) < 0
    End Function

    '属性表（g_BOM_SYSCol=3）：文件列表，或文件夹中的零件、装配体，每个文件一行。引用配置优先：各行配置属性，空时取文件属性；
    '指定属性读取：只读指定配置（自定义=文件属性）；两者都不选：只读各行配置，并列出全部配置（GetMultiCfg）
    Private Sub GetPropTable()
        ' An enabled add-files button means the grid lists files; otherwise each grid row is a
        ' folder whose files are gathered into g_FilePath first.
        If btnAddFiles.Enabled Then
            GetFileListProp()
        Else
            g_FilePath = New List(Of String)
            For i = 0 To DataGridViewFiles.Rows.Count - 1
                GetAllFilesFromFolder(DataGridViewFiles.Rows(i).Cells(0).Value)
            Next
            GetFileListPropFromItem()
        End If
        ' With G_S_Cfg set, the table from the read step is used as is.
        If g_BOM_OK = False Or G_S_Cfg Then Exit Sub
        For i = 0 To UBound(g_BOM_Sum, 1)
            ' With G_S_Prp set, every row is switched to the chosen configuration, and "自定义"
            ' becomes empty, meaning file-level properties.
            If G_S_Prp Then g_BOM_Sum(i, 2) = If(G_S_CfgName = "自定义", "", G_S_CfgName)
            '文件无该配置时属性留空（工程图按文件读取）
            Dim noCfg As Boolean = G_S_Prp AndAlso g_BOM_Sum(i, 2) <> "" AndAlso GetDocType(g_BOM_Sum(i, 0)) <> SwDmDocumentType.swDmDocumentDrawing AndAlso Array.IndexOf(GetFileConfigNames(g_BOM_Sum(i, 0)), g_BOM_Sum(i, 2)) < 0
            For j = 0 To UBound(g_BOM_Col_List, 2)
                If IsPrpCol(j) Then g_BOM_Sum(i, g_BOM_SYSCol + j + 1) = If(noCfg, "", GetFileProp(g_BOM_Sum(i, 0), g_BOM_Col_List(2, j), g_BOM_Sum(i, 2), False))
            Next
            ' The configuration column shows the configuration the properties were read from.
            If g_BOM_Col_Config <> 0 Then g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_Config) = g_BOM_Sum(i, 2)
        Next
        If Not G_S_Prp Then GetMultiCfg()
    End Sub

    '读取属性表（导出后修改的对照表或列表数据文件）：按模板列号，从开始行读到【$路径】列为空；无配置列时取激活配置
    Private Function ReadPropTable(ByVal path As String) As String(,)
        If g_BOM_Col_Path = 0 OrElse path = "" OrElse Dir(path) = "" Then
            MsgBox("未发现列表数据文件，或模板中未定义【$路径】列。")
            Return Nothing
        End If
        Dim pkg As ExcelPackage = Nothing, xlApp As Object = Nothing, book As Object = Nothing, sheet As Object
        ' Opens the workbook with EPPlus or through Excel automation and reads worksheet 1.
        If G_EPPlusExcel Then pkg = New ExcelPackage(New FileInfo(path)) : sheet = pkg.Workbook.Worksheets(1) Else xlApp = CreateObject("Excel.Application") : book = xlApp.Workbooks.Open(path) : sheet = book.Worksheets(1)
        ' Reads row r at the sheet column whose number Val takes from the start of what GetLeftStr
        ' returns for the template column text at "-". Appending "" turns empty cells into empty
        ' strings.
        Dim cell = Function(r As Integer, k As Integer) sheet.Cells(r, CInt(Val(GetLeftStr(g_BOM_Col_List(1, k), "-", True)))).Value & ""
        Dim n As Integer = 0
        ' Counts rows from g_BOM_Line_Start until the path cell is empty. The path column number
        ' is 1-based, hence the -1.
        Do While cell(g_BOM_Line_Start + n, g_BOM_Col_Path - 1) <> "" : n += 1 : Loop
        ' If the first row is already empty, n is 0, the list has no rows and the fill loop is
        ' skipped.
        Dim list(n - 1, g_BOM_SYSCol + UBound(g_BOM_Col_List, 2) + 1) As String
        For i = 0 To n - 1
            list(i, 0) = cell(g_BOM_Line_Start + i, g_BOM_Col_Path - 1)
            ' "[ActCfg]" is a marker that WriteFileListProp replaces with the document's active
            ' configuration.
            list(i, 2) = If(g_BOM_Col_Config <> 0, cell(g_BOM_Line_Start + i, g_BOM_Col_Config - 1), "[ActCfg]")
            For j = 0 To UBound(g_BOM_Col_List, 2)
                list(i, g_BOM_SYSCol + j + 1) = cell(g_BOM_Line_Start + i, j)
            Next
        Next
        If pkg IsNot Nothing Then pkg.Dispose() Else book.Close() : xlApp.Quit()
        Return list
    End Function

    '文件写入：按【$代号】在物料数据库的模板数据表中取该模板的最后一条记录，属性列换成记录的值；未找到记录的行记入日志
    Private Function GetMatDbProp() As String(,)
        ' Loads the whole template table from the SQLite material database.
        Dim dt As DataTable = QuerySQLite("SELECT * FROM " & g_BOM_Col_Option(5), G_MatDb)
        If dt Is Nothing Or g_BOM_Col_Code = 0 Then
            MsgBox("未发现物料数据表，或模板中未定义【$代号】列。")
            Return Nothing
        End If
        ' Writes the header row of the change log.
        WriteCSVfileRow({{"文件", "配置", "属性", "原值", "新值"}}, txtSave.Text)
        For i = 0 To UBound(g_BOM_Sum, 1)
            Dim code As String = g_BOM_Sum(i, g_BOM_SYSCol + g_BOM_Col_Code), rec As DataRow = Nothing
            For Each r As DataRow In dt.Rows
                ' Scans every row without stopping, so the last record of the selected template
                ' with the same code wins. An empty code never matches.
                If code <> "" And r("TMName") & "" = ComboBoxBOMName.Text And r(g_BOM_Col_List(0, g_BOM_Col_Code - 1)) & "" = code Then rec = r
            Next
            ' A row with no record keeps the values read from the file and is only logged.
            If rec Is Nothing Then WriteCSVfileRow({{g_BOM_Sum(i, 0), g_BOM_Sum(i, 2), g_BOM_Col_List(2, g_BOM_Col_Code - 1), code, "未找到数据"}}, txtSave.Text) : Continue For
            For j = 0 To UBound(g_BOM_Col_List, 2)
                If IsPrpCol(j) Then g_BOM_Sum(i, g_BOM_SYSCol + j + 1) = rec(g_BOM_Col_List(0, j)) & ""
            Next
        Next
        Return g_BOM_Sum
    End Function

    '属性写入文件（0路径，2配置）：只写不为空、且与文件中读到的值不同的属性。指定属性读取：写指定配置（自定义=文件属性）；引用配置优先：
    '配置中有值写配置、否则写文件属性；其余写该行配置（空=文件属性）。找不到的文件或配置记入g_ErrPath，logFile不为空时逐项记录
    Private Sub WriteFileListProp(ByVal list(,) As String, ByVal logFile As String)
        If list Is Nothing Then Exit Sub
        Dim count As Integer = 0
        Dim openErr As SwDmDocumentOpenError
        For i = 0 To UBound(list, 1)
            Dim path As String = list(i, 0), cfg As String = list(i, 2) & ""
            ' Opened with read-only access disallowed, because properties are written back.
            Dim doc As SwDMDocument18 = g_dmDocMgr.GetDocument(path, GetDocType(path), False, openErr)
            If doc IsNot Nothing Then
                ' Configuration resolution order: a forced configuration applies first, "[ActCfg]"
                ' then becomes the active configuration, and drawings always use file-level
                ' properties.
                If G_S_Prp Then cfg = If(G_S_CfgName = "自定义", "", G_S_CfgName)
                If cfg = "[ActCfg]" Then cfg = doc.ConfigurationManager.GetActiveConfigurationName
                If GetDocType(path) = SwDmDocumentType.swDmDocumentDrawing Then cfg = ""
            End If
            ' A missing file or configuration fills the open last slot of g_ErrPath, which then
            ' grows by one so the last slot stays empty.
            If doc Is Nothing OrElse (cfg <> "" AndAlso doc.ConfigurationManager.GetConfigurationByName(cfg) Is Nothing) Then
                g_ErrPath(0, UBound(g_ErrPath, 2)) = path
                g_ErrPath(1, UBound(g_ErrPath, 2)) = cfg
                ReDim Preserve g_ErrPath(1, UBound(g_ErrPath, 2) + 1)
                If logFile <> "" Then WriteCSVfileRow({{path, cfg, "", "", "未找到文件或配置"}}, logFile)
                If doc IsNot Nothing Then doc.CloseDoc()
                Continue For
            End If
            Dim changed As Boolean = False
            For j = 0 To UBound(g_BOM_Col_List, 2)
                If Not IsPrpCol(j) Then Continue For
                Dim name As String = g_BOM_Col_List(2, j), value As String = list(i, g_BOM_SYSCol + j + 1) & ""
                Dim old As String = GetFileProp(path, name, cfg, G_S_Cfg)
                ' Empty values never clear a property and unchanged values are skipped, so count
                ' holds only real changes.
                If value = "" Or value = old Then Continue For
                Dim owner As Object = doc
                ' Writes to the configuration when one is set and either G_S_Cfg is off or the
                ' configuration already has a value for this name; otherwise the property goes to
                ' the document.
                If cfg <> "" AndAlso (Not G_S_Cfg OrElse GetFileProp(path, name, cfg, False) <> "") Then owner = doc.ConfigurationManager.GetConfigurationByName(cfg)
                ' Tries to add the property first; if AddCustomProperty returns False, the value
                ' is set instead.
                If Not owner.AddCustomProperty(name, SwDmCustomInfoType.swDmCustomInfoText, value) Then owner.SetCustomProperty(name, value)
                changed = True : count += 1
                If logFile <> "" Then WriteCSVfileRow({{path, cfg, name, old, value}}, logFile)
            Next
            ' The document is saved only when something changed, and it is always closed.
            If changed Then doc.Save()
            doc.CloseDoc()
        Next
        Dim msg As String = "属性写入完成，共修改" & count & "项。"
        ' An upper bound above 0 means at least one entry was filled, since the last slot is
        ' always empty.
        If UBound(g_ErrPath, 2) > 0 Then msg &= vbCrLf & "以下为无效路径文件（或配置），请检查后再次执行："
        For k = 0 To UBound(g_ErrPath, 2) - 1
            msg &= vbCrLf & Trim(g_ErrPath(0, k) & " " & g_ErrPath(1, k))
        Next
        MsgBox(msg)
    End Sub

End Class
