' Runs batch jobs from this form over the SOLIDWORKS files or folders listed in DataGridViewFiles.
' The jobs change configurations, set unit systems and precision, collect files from folders, read
' a part list from an Excel sheet, and activate or rebuild configurations. Control passes through
' OpenSWFile, which replaces the shared swModel that the routines called next receive. g_Batch is
' reset at the start of each job and read at the end to pick the success or error message. When
' btnAddFiles is enabled the grid holds individual files; otherwise each row is a folder.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop

Imports System.Environment

Imports System.IO
Imports System.Security.Permissions
Imports OfficeOpenXml

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form


    '设置配置信息
    Private Sub ConfigModify()
        Try
            ' g_Batch is cleared before the loops, so the closing message reports success only if
            ' something run during them sets it back to True; an empty grid exits before any
            ' outcome message.
            g_Batch = False
            If DataGridViewFiles.Rows.Count = 0 Then
                MsgBox("请指定SOLIDWORKS文件。")
                Exit Sub
            End If
            ' An enabled btnAddFiles means column 0 of each row holds a file path; otherwise the
            ' row holds a folder path, which goes to the folder variant.
            If btnAddFiles.Enabled Then
                '修改文件列表的单位系统及精度
                For i = 0 To DataGridViewFiles.Rows.Count - 1
                    ConfigModifyForFile(DataGridViewFiles.Rows(i).Cells(0).Value)
                Next
            Else
                '修改文件夹的单位系统及精度
                For i = 0 To DataGridViewFiles.Rows.Count - 1
                    ConfigModifyForFolder(DataGridViewFiles.Rows(i).Cells(0).Value)
                Next
            End If

            If g_Batch = True Then
                MsgBox("配置信息修改完毕。")
            Else
                MsgBox("配置修改过程出错。")
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：ConfigModify")
        End Try
    End Sub
    Private Sub SetUnitSysRule()
        Dim errors As Long
        Dim warnings As Long
        Try
            ' ReDim without Preserve gives 21 fresh slots, indices 0 to 20, so any entry not
            ' assigned below stays at its default of zero.
            ReDim g_UnitSys(20)

            Dim unitSysTypeName As String = S_UnitSysType.Text
            ' The selected text is passed through GetLeftStr with "(" before it is matched against
            ' the five codes below.
            unitSysTypeName = GetLeftStr(unitSysTypeName, "(", True)
            g_Batch = False

            Select Case ComboBoxBOMName.Text
                Case "按选项定义"
                    g_UnitSys(3) = swLengthUnit_e.swINCH '单位系统
                    g_UnitSys(5) = 0

                    ' Every even index from 2 to 20, ten entries, gets the same precision; for
                    ' example, S_DecimalPlaces "3" puts 3 in each, and non-numeric text puts 0
                    ' because Val stops at the first invalid character.
                    For i = 2 To 20 Step 2
                        g_UnitSys(i) = Val(S_DecimalPlaces.Text)
                    Next
                    ' Index 0 takes the unit-system enum, and IPS and MMKS also overwrite slots 3,
                    ' 1 and 9, which were set above or left at zero.
                    Select Case unitSysTypeName
                        Case "CGS"
                            g_UnitSys(0) = swUnitSystem_e.swUnitSystem_CGS
                        Case "MKS"
                            g_UnitSys(0) = swUnitSystem_e.swUnitSystem_MKS
                        Case "IPS"
                            g_UnitSys(0) = swUnitSystem_e.swUnitSystem_IPS
                            g_UnitSys(3) = 0
                        Case "MMGS"
                            g_UnitSys(0) = swUnitSystem_e.swUnitSystem_MMGS
                        Case "MMKS"
                            g_UnitSys(0) = swUnitSystem_e.swUnitSystem_MMKS
                            g_UnitSys(1) = 0
                            g_UnitSys(9) = 3
                        Case Else
                            ' An unknown code leaves before any file is touched and without the
                            ' completion message.
                            MsgBox("请先定义【选项】-【其他选项】中的单位系统。")
                            Exit Sub
                    End Select
                    '遍历所有文件设置单位系统及精度
                    If btnAddFiles.Enabled Then
                        ' With a single assembly, SetAsmUnitSys runs first and SetUnitSysForFile
                        ' then receives whatever swModel holds; a single file that is neither
                        ' .SLDASM nor .SLDPRT is skipped.
                        If DataGridViewFiles.Rows.Count = 1 Then
                            If Strings.Right(DataGridViewFiles.Rows(0).Cells(0).Value, 7).ToUpper = ".SLDASM" Then
                                SetAsmUnitSys(True)
                                SetUnitSysForFile(swModel, DataGridViewFiles.Rows(0).Cells(0).Value, True, True)
                            ElseIf Strings.Right(DataGridViewFiles.Rows(0).Cells(0).Value, 7).ToUpper = ".SLDPRT" Then
                                If OpenSWFile(DataGridViewFiles.Rows(0).Cells(0).Value) = True Then
                                    SetUnitSysForFile(swModel, DataGridViewFiles.Rows(0).Cells(0).Value, True, True)
                                End If
                            End If
                        Else
                            ' Each file is opened first because SetUnitSysForFile receives
                            ' swModel, which OpenSWFile replaces; rows whose open returns False
                            ' are skipped.
                            For i = 0 To DataGridViewFiles.Rows.Count - 1

                                If OpenSWFile(DataGridViewFiles.Rows(i).Cells(0).Value) = True Then
                                    SetUnitSysForFile(swModel, DataGridViewFiles.Rows(i).Cells(0).Value, True, True)
                                End If
                            Next
                        End If
                    Else
                        For i = 0 To DataGridViewFiles.Rows.Count - 1
                            SetUnitFromFolder(DataGridViewFiles.Rows(i).Cells(0).Value)
                        Next
                    End If
                Case "按总装继承"
                    ' This mode saves swModel silently and closes the document named in the first
                    ' grid row, so the grid needs at least one row; with none, Rows(0) throws into
                    ' the Catch below.
                    SetAsmUnitSys(False)
                    swModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, errors, warnings)
                    swModel = Nothing
                    swApp.CloseDoc(DataGridViewFiles.Rows(0).Cells(0).Value)
                Case "按当前文件"
                    ' The active document is the reference whose settings GetSldUnitSys reads
                    ' before any listed file is opened.
                    swModel = swApp.ActiveDoc
                    If swModel Is Nothing Then
                        MsgBox("请事先在SOLIDWORKS中打开参考模型。")
                        Exit Sub
                    End If
                    ' Cancel exits without any outcome message.
                    Dim res As MsgBoxResult = MsgBox("本操作针对文件列表或文件夹，不支持总装方式。", MsgBoxStyle.OkCancel)
                    If res = vbOK Then
                        GetSldUnitSys() '获取当前文件单位系统及精度
                        '遍历所有文件设置单位系统及精度
                        If btnAddFiles.Enabled Then
                            '修改文件列表的单位系统及精度
                            For i = 0 To DataGridViewFiles.Rows.Count - 1
                                If OpenSWFile(DataGridViewFiles.Rows(i).Cells(0).Value) = True Then
                                    ' Unlike the option-defined branch, the third argument passed
                                    ' here is False.
                                    SetUnitSysForFile(swModel, DataGridViewFiles.Rows(i).Cells(0).Value, False, True)
                                End If
                            Next
                        Else
                            '修改文件夹的单位系统及精度
                            For i = 0 To DataGridViewFiles.Rows.Count - 1
                                SetUnitFromFolder(DataGridViewFiles.Rows(i).Cells(0).Value)
                            Next
                        End If
                    Else
                        Exit Sub
                    End If
            End Select
            ' A ComboBoxBOMName text that matches none of the three cases skips every branch and
            ' leaves g_Batch False, so the error message is shown.
            If g_Batch = True Then
                MsgBox("单位系统修改完毕。")
            Else
                MsgBox("单位系统修改出错。")
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "SetUnitSysRule")
        End Try
    End Sub
    '打开文件
    Private Function OpenSWFile(path As String) As Boolean '打开solidworks文件
        Dim errors As Long
        Dim warnings As Long
        Dim openRes As Boolean = False
        Try
            ' The last seven characters pick the document type regardless of case; for example,
            ' "Bracket.sldprt" gives ".SLDPRT". Any other extension matches no case, so the
            ' function returns False without opening anything.
            Select Case Strings.Right(path, 7).ToUpper
                Case ".SLDPRT"
                    swModel = swApp.OpenDoc6(path, swDocumentTypes_e.swDocPART, 0, "", errors, warnings)
                    ' True records only that OpenDoc6 returned without throwing, since the errors
                    ' and warnings outputs are not read here; swModel now holds whatever the call
                    ' returned.
                    openRes = True
                Case ".SLDASM"
                    swModel = swApp.OpenDoc6(path, swDocumentTypes_e.swDocASSEMBLY, 0, "", errors, warnings)
                    openRes = True
                Case ".SLDDRW"
                    swModel = swApp.OpenDoc6(path, swDocumentTypes_e.swDocDRAWING, 0, "", errors, warnings)
                    openRes = True
            End Select
        Catch ex As Exception
            ' Any exception, whatever its cause, is reported as SOLIDWORKS not being started.
            openRes = False
            MsgBox("请先启动SOLIDWORKS程序。")
        End Try
        Return openRes
    End Function

    '遍历文件夹中的所有文件
    Private Sub GetAllFilesFromFolder(ByVal folderpath As String, Optional ByVal type As String = "")
        Dim objFSO, objFolder, objec
        Try
            ' The Scripting FileSystemObject is late-bound, so its members are resolved only at
            ' run time.
            objFSO = CreateObject("scripting.filesystemobject")
            objFolder = objFSO.getfolder(folderpath)
            For Each objec In objFolder.Files
                ' An empty type collects parts and assemblies; any non-empty value collects only
                ' drawings.
                If type = "" Then
                    If GetRightStr2(objec.Path, ".", True).ToUpper = "SLDASM" Or GetRightStr2(objec.Path, ".", True).ToUpper = "SLDPRT" Then
                        ' Matches are appended to g_FilePath, which is not cleared here, so
                        ' repeated calls accumulate paths.
                        g_FilePath.Add(objec.Path) '可以查看路径
                    End If
                Else
                    If GetRightStr2(objec.Path, ".", True).ToUpper = "SLDDRW" Then
                        g_FilePath.Add(objec.Path) '可以查看路径
                    End If
                End If
            Next

            ' Subfolders are walked recursively with the same type only while CheckBoxSubFolder is
            ' ticked. Each nested call has its own Catch, so a failing subfolder shows a message
            ' and the outer loop moves on.
            If CheckBoxSubFolder.Checked = True Then
                For Each objec In objFolder.SubFolders
                    GetAllFilesFromFolder(objec.Path, type)
                Next
            End If
            objFSO = Nothing
            objFolder = Nothing
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：GetAllFilesFromFolder")
        End Try
    End Sub
    '读取零件清单
    Private Sub ReadFileList(path As String)
        ' With G_EPPlusExcel set, the file is read through EPPlus without starting Excel; both
        ' readers fill g_FileList by the same rules.
        If G_EPPlusExcel = True Then
            EP_ReadFileList(path)
            Exit Sub
        End If
        Dim newExcel As Excel.ApplicationClass = Nothing
        Dim exlBooks As Excel.Workbook = Nothing
        Dim exlSheet As Excel.Worksheet = Nothing
        Try
            newExcel = CreateObject("Excel.Application")
            newExcel.DisplayAlerts = False '去除警告
            exlBooks = newExcel.Workbooks.Open(path)

            exlSheet = exlBooks.Worksheets(1)

            Dim i As Integer
            Dim j As Integer
            ' Only column B of rows 1 to 10 is searched for the first cell whose text after "." is
            ' SLDASM or SLDPRT, so a list starting lower down is not found.
            For i = 1 To 10
                '寻找目标行
                If exlSheet.Cells(i, 2).Value Is Nothing Then
                Else
                    If GetRightStr2(exlSheet.Cells(i, 2).Value, ".", True).ToUpper = "SLDASM" Or GetRightStr2(exlSheet.Cells(i, 2).Value, ".", True).ToUpper = "SLDPRT" Then
                        j = i
                        Exit For
                    End If
                End If
            Next
            ' j is an Integer, so comparing it with Nothing tests for 0, meaning no start row was
            ' found, and g_FileList becomes Nothing.
            If j = Nothing Then
                g_FileList = Nothing
            Else
                i = 0
                ReDim g_FileList(0)
                ' Reading continues down column B until the first empty cell; for example, a start
                ' at row 3 with rows 3 to 7 filled gives g_FileList indices 0 to 4 and stops at
                ' row 8.
                While exlSheet.Cells(j + i, 2).Value IsNot Nothing
                    ' ReDim Preserve grows the array by one slot per row while keeping the earlier
                    ' entries.
                    ReDim Preserve g_FileList(i)
                    g_FileList(i) = exlSheet.Cells(j + i, 2).Value.ToString
                    i = i + 1
                End While
            End If


        Catch ex As Exception
            ' On failure g_FileList is Nothing, the same result as finding no start row.
            g_FileList = Nothing
            MsgBox(ex.Message + vbCrLf + "Err: ReadFileList")
        Finally
            ' Excel is released in order: the sheet, then the workbook, and Quit last so no Excel
            ' process is left running, also when the read fails.
            exlSheet = Nothing
            If exlBooks IsNot Nothing Then exlBooks.Close()
            exlBooks = Nothing
            If newExcel IsNot Nothing Then newExcel.Quit()
            newExcel = Nothing
        End Try

    End Sub

    Private Sub EP_ReadFileList(path As String)
        Dim newExcelPackage As ExcelPackage = Nothing
        Try
            ' EPPlus opens the workbook file directly instead of going through an Excel process.
            newExcelPackage = New ExcelPackage(New FileInfo(path))

            Dim exlSheet As ExcelWorksheet = Nothing

            exlSheet = newExcelPackage.Workbook.Worksheets(1)

            Dim i As Integer
            Dim j As Integer
            ' The search and collection follow ReadFileList's rules: first the SLDASM or SLDPRT
            ' cell in column B among rows 1 to 10, then every cell below it down to the first
            ' empty one.
            For i = 1 To 10
                '寻找目标行
                If exlSheet.Cells(i, 2).Value Is Nothing Then
                Else
                    If GetRightStr2(exlSheet.Cells(i, 2).Value, ".", True).ToUpper = "SLDASM" Or GetRightStr2(exlSheet.Cells(i, 2).Value, ".", True).ToUpper = "SLDPRT" Then
                        j = i
                        Exit For
                    End If
                End If
            Next
            If j = Nothing Then
                g_FileList = Nothing
            Else
                i = 0
                ReDim g_FileList(0)
                While exlSheet.Cells(j + i, 2).Value IsNot Nothing
                    ReDim Preserve g_FileList(i)
                    g_FileList(i) = exlSheet.Cells(j + i, 2).Value.ToString
                    i = i + 1
                End While
            End If

        Catch ex As Exception
            g_FileList = Nothing
            MsgBox(ex.Message + vbCrLf + "Err: EP_ReadFileList")
        Finally
            ' Disposing the package releases the workbook file, also when the read fails.
            If newExcelPackage IsNot Nothing Then newExcelPackage.Dispose()
        End Try
    End Sub
    Private Sub ActiveConfigFromFiles(filepath As String)
        Try
            '每次处理前，重置读取标志
            g_Batch = False
            '打开文件
            If OpenSWFile(filepath) = True Then
                ' After the open, the active document is read back into swModel, and its
                ' configuration names are stored in g_configName before the routines below run.
                swModel = swApp.ActiveDoc
                g_configName = swModel.GetConfigurationNames()

                ' S_ActCfg2016 chooses between ActiveConfig and RebuiltAllConfigurations; both
                ' take no arguments, so whatever they use about this file comes from shared state
                ' set just above.
                If S_ActCfg2016.Checked = True Then
                    ActiveConfig()
                Else
                    RebuiltAllConfigurations()
                End If

                swApp.CloseDoc(filepath)
                ' g_Batch becomes True only when the file opened and every step finished without
                ' an exception; a False open or a thrown error leaves it False for this file.
                g_Batch = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：ActiveConfigFromFiles")
        End Try

    End Sub
End Class
