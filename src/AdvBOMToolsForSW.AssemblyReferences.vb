' Reads SolidWorks part and assembly files through the Document Manager and flattens their
' structure into shared, column-major row tables from which the bill of materials is built.
' GetReferencesInfo walks the references of one assembly configuration, merges identical
' references into a single counted row, appends new rows to g_AllList_t with custom property
' values, and recurses into each sub-assembly that opens. GetCutList appends a part's cut-list
' items to g_Array as child rows. FindNewFilePath tries to relocate a missing file by searching
' subfolders of g_AsmPath or applying rename rules taken from the form's controls. The methods
' share form-level state, chiefly g_BOM_OK as a continue or abort flag, the g_BOM_Col_* column
' indexes, and g_BOM_SYSCol, which offsets property columns past the fixed system columns.
Imports System.IO
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices


Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one row per cut-list item of the part FileName to g_Array. clLevel, clCode and
    ''' clCount describe the parent row, so each item gets level clLevel+1 and stores FileName,
    ''' clCode and CfgName as its parent fields. An exception shows a message box and can leave
    ''' g_Array partly filled.
    ''' </summary>
    Private Sub GetCutList(ByVal FileName As String, ByVal CfgName As String, ByVal clLevel As Integer, ByVal clCode As String, ByVal clCount As String)
        Try
            Dim DrwDoc As SwDMDocument18
            Dim docType As SwDmDocumentType  'SwDmDocumentType
            Dim nRetVal As SwDmDocumentOpenError
            Dim Sw_Version As Integer

            Dim cuterr As Long = 0
            Dim cuttype As String = ""
            Dim arrCutListMainItem As Object
            Dim vCutListItem As SwDMCutListItem2
            Dim ncardcount As Integer
            docType = SwDmDocumentType.swDmDocumentPart
            ' The Document Manager application is fetched again with the license key, and
            ' g_dmDocMgr is then reused by GetReferencesInfo to open references.
            g_dmDocMgr = CType(g_dmClassFact.GetApplication(sLicenseKey), SwDMApplication4)

            DrwDoc = CType(g_dmDocMgr.GetDocument(FileName, docType, True, nRetVal), SwDMDocument18)
            Sw_Version = DrwDoc.GetVersion()
            If Sw_Version < g_SWVersion Then
            End If
            arrCutListMainItem = DrwDoc.GetCutListItems2

            Dim CutListcount As Integer
            Dim itemIndex As Integer
            DrwDoc.CloseDoc()
            'Array = (Path,FileName,Config,Qty,Count,Level,parentPath,ParentCode,ParentCfg)
            If g_Array Is Nothing Then
                ncardcount = 0
                ' On first use, the first subscript is sized from g_BOM_Source's second dimension
                ' and selects the column; the second subscript selects the row. With 3 cut-list
                ' items, UBound is 2, giving rows 0 to 2.
                ReDim g_Array(UBound(g_BOM_Source, 2), UBound(arrCutListMainItem))
            Else
                ' Otherwise the new rows go after the existing ones. ReDim Preserve can only grow
                ' the last dimension, which is why rows use the second subscript. For example, 5
                ' existing rows (UBound 4) and 3 items give a start of ncardcount 5 and a new
                ' UBound of 7.
                ncardcount = UBound(g_Array, 2) + 1
                ReDim Preserve g_Array(UBound(g_Array, 1), UBound(g_Array, 2) + (UBound(arrCutListMainItem) + 1))
            End If
            ' CutListcount counts the rows actually kept, so the row being written is always
            ' ncardcount + CutListcount.
            CutListcount = 0
            For itemIndex = 0 To UBound(arrCutListMainItem)
                vCutListItem = arrCutListMainItem(itemIndex)
                g_Array(0, ncardcount + CutListcount) = vCutListItem.Name
                g_Array(1, ncardcount + CutListcount) = vCutListItem.Name
                g_Array(2, ncardcount + CutListcount) = CfgName
                g_Array(3, ncardcount + CutListcount) = vCutListItem.Quantity
                g_Array(4, ncardcount + CutListcount) = clCount
                g_Array(5, ncardcount + CutListcount) = clLevel + 1
                g_Array(6, ncardcount + CutListcount) = FileName
                g_Array(7, ncardcount + CutListcount) = clCode
                g_Array(8, ncardcount + CutListcount) = CfgName
                g_Array(9, ncardcount + CutListcount) = ""
                g_Array(10, ncardcount + CutListcount) = ""
                '遍历所有属性
                For PrpMaxcardcount = 0 To UBound(g_BOM_Col_List, 2)
                    ' Property columns start at g_BOM_SYSCol+1, and row 2 of g_BOM_Col_List holds
                    ' each column's property name, which is read from the cut-list item itself.
                    g_Array(g_BOM_SYSCol + PrpMaxcardcount + 1, ncardcount + CutListcount) = vCutListItem.GetCustomPropertyValue2(g_BOM_Col_List(2, PrpMaxcardcount), cuterr, cuttype)
                Next
                If g_BOM_Col_Level <> 0 Then
                    ' The level text is padded to a width that grows with depth. At level 2,
                    ' Len("2") is 1 and Val is 2, so the requested width is 3.
                    g_Array(g_BOM_SYSCol + g_BOM_Col_Level, ncardcount + CutListcount) = FormatStr(g_Array(5, ncardcount + CutListcount), Len(g_Array(5, ncardcount + CutListcount)) + Val(g_Array(5, ncardcount + CutListcount)), g_level_Space)
                End If
                ' The item number is the 1-based row index across the whole table, not within this
                ' part.
                If g_BOM_Col_No <> 0 Then g_Array(g_BOM_SYSCol + g_BOM_Col_No, ncardcount + CutListcount) = ncardcount + CutListcount + 1
                g_Array(g_BOM_SYSCol + g_BOM_Col_Qty, ncardcount + CutListcount) = g_Array(3, ncardcount + CutListcount)
                If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                    ' Gross weight is quantity times unit weight. Val turns non-numeric text into
                    ' 0, so a blank weight gives 0.
                    g_Array(g_BOM_SYSCol + g_BOM_Col_GrossWeight, ncardcount + CutListcount) = Val(g_Array(3, ncardcount + CutListcount)) * Val(g_Array(g_BOM_SYSCol + g_BOM_Col_Weight, ncardcount + CutListcount))
                End If
                If g_BOM_Col_Config <> 0 Then g_Array(g_BOM_SYSCol + g_BOM_Col_Config, ncardcount + CutListcount) = g_Array(2, ncardcount + CutListcount)
                If g_BOM_Col_Path <> 0 Then g_Array(g_BOM_SYSCol + g_BOM_Col_Path, ncardcount + CutListcount) = g_Array(0, ncardcount + CutListcount)
                If g_BOM_Col_ParentCode <> 0 Then g_Array(g_BOM_SYSCol + g_BOM_Col_ParentCode, ncardcount + CutListcount) = g_Array(7, ncardcount + CutListcount)
                If g_BOM_Col_Length <> 0 Then
                    ' A row whose length column still contains LENGTH@@@ is discarded. The array
                    ' loses its last row, and the counter drops by one so the next item overwrites
                    ' this slot. Kept rows therefore stay contiguous and the final size matches
                    ' the kept count.
                    If InStr(g_Array(g_BOM_SYSCol + g_BOM_Col_Length, ncardcount + CutListcount), "LENGTH@@@") <> 0 Then
                        ReDim Preserve g_Array(UBound(g_Array, 1), UBound(g_Array, 2) - 1)
                        CutListcount = CutListcount - 1
                    End If
                End If
                CutListcount = CutListcount + 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: " & "GetCutList")
        End Try
    End Sub
    ''' <summary>
    ''' Adds one row per distinct reference of configuration bvConfig to g_AllList_t, recursing into
    ''' sub-assemblies. The par* arguments are the parent row's level, path, code, config and
    ''' status. Each child gets level parLevel+1 and a status made of its own markers followed by
    ''' parSta. If g_BOM_OK is False on return, the caller must stop.
    ''' </summary>
    Private Sub GetReferencesInfo(ByVal bvConfig As ISwDMConfiguration14, ByVal parLevel As Integer, ByVal parPath As String, ByVal parCode As String, ByVal parCfg As String, ByVal parSta As String)

        Dim DrwDoc As SwDMDocument18
        Dim SwCfgMgr As SwDMConfigurationMgr
        Dim SwCfg As SwDMConfiguration14
        Dim nRetVal As SwDmDocumentOpenError
        Dim Sw_Version As Integer
        Dim AsmComponentArr As Object
        Dim vComp As ISwDMComponent7
        Dim ExtName As String
        Dim Ext_VirPath As String
        Dim ActualName As String
        Dim k As Integer
        Dim findInBom As Boolean
        Dim BaseInfo As String
        Dim Folderpath As String

        Dim getPN As String

        Dim RefsPath As String
        Dim RefStatus As String
        Dim docType_p As Long
        Dim docChk As Boolean
        Dim allRefs_Path As String
        Dim allRefs_Cfg As Object
        Dim allRefs_Srch As String
        Dim vRefName_p() As String
        Dim vRefCfg_p() As String
        Dim vSuppressed_p() As Boolean
        Dim vIsVirtual_p() As Boolean
        Dim vAllRef(,) As String
        Dim allRefID As Integer

        Dim NewRow As Integer

        Try
            DrwDoc = Nothing
            SwCfg = Nothing
            docChk = True

            Dim p_prtCusValNames As Object = Nothing
            Dim p_prtCusValTypes As Object = Nothing
            Dim p_prtCusValLinks As Object = Nothing
            Dim p_prtCusValResolves As Object = Nothing
            Dim c_prtCusValNames As Object = Nothing
            Dim c_prtCusValTypes As Object = Nothing
            Dim c_prtCusValLinks As Object = Nothing
            Dim c_prtCusValResolves As Object = Nothing

            ActualName = ""
            ' Folderpath is the parent assembly's folder plus a trailing backslash, and it is the
            ' first place tried for each reference.
            Folderpath = GetLeftStr2(parPath, "\", True) & "\"
            RefsPath = ""
            vRefName_p = Nothing
            vRefCfg_p = Nothing
            vSuppressed_p = Nothing
            vIsVirtual_p = Nothing

            '获取bvConfig子类
            AsmComponentArr = bvConfig.GetComponents '获取所有部件
            ' A configuration without components adds nothing and leaves g_BOM_OK unchanged.
            If AsmComponentArr Is Nothing Then Exit Sub
            '获取所有部件的路径和状态
            bvConfig.GetReferencesInformation2(vRefName_p, vRefCfg_p, vSuppressed_p, vIsVirtual_p)

            If vRefName_p Is Nothing Then
                MsgBox("未发现有效参考引用文件。")
                Exit Sub
            End If

            ' vAllRef holds each component's path and status markers in component order. The
            ' reference loop reads it by reference index, so it relies on GetComponents and
            ' GetReferencesInformation2 listing items in the same order.
            ReDim vAllRef(UBound(vRefName_p), 1)
            k = -1
            For Each vComp In AsmComponentArr
                k = k + 1
                RefStatus = ""
                ' One marker each is added for excluded-from-BOM, envelope and hidden components.
                ' Together with the markers below, they form the status text that is part of the
                ' duplicate key.
                If vComp.ExcludeFromBOM <> 0 Then RefStatus = RefStatus & "排"
                If vComp.IsEnvelope Then RefStatus = RefStatus & "封"
                If vComp.IsHidden Then RefStatus = RefStatus & "隐"
                vAllRef(k, 0) = vComp.PathName
                vAllRef(k, 1) = RefStatus
            Next

            ' allRefID is the first row this call can add. The duplicate search starts here, so
            ' rows from earlier calls or other parents are never merged with this level's
            ' references.
            allRefID = UBound(g_AllList_t, 2) + 1
            For refIndex = 0 To UBound(vRefName_p)
                ' Err is used as a progress text that the Catch block appends to its message,
                ' showing which reference was being handled.
                Err = "1：" & vbCrLf & vRefName_p(refIndex)
                docChk = True
                g_BOM_OK = True
                ActualName = vRefName_p(refIndex) '参考完整路径+文件名
                getPN = ""
                ' A file with the same name in the parent assembly's folder is preferred over the
                ' stored reference path when it exists.
                allRefs_Path = Folderpath & GetRightStr2(ActualName, "\", True)

                If Dir(allRefs_Path) <> "" Then
                    ActualName = allRefs_Path
                End If

                allRefs_Cfg = vRefCfg_p(refIndex)

                ExtName = ""
                RefStatus = ""
                If vSuppressed_p(refIndex) = True Then RefStatus = RefStatus & "压"
                If vIsVirtual_p(refIndex) = True Then
                    RefStatus = RefStatus & "虚"
                    ' For a virtual component, a fallback path is built as g_VirPrtPath, then the
                    ' upper-cased name's text after ^ and before the extension as a folder, then
                    ' the name. It is used only when the referenced file cannot be found.
                    ExtName = GetRightStr2(ActualName, "\", True).ToUpper
                    getPN = GetRightStr2(ExtName, "^", True)
                    getPN = GetLeftStr2(getPN, ".", True)
                    ExtName = getPN & "\" & ExtName
                    Ext_VirPath = g_VirPrtPath & "\" & ExtName
                End If
                RefStatus = RefStatus & vAllRef(refIndex, 1)

                ' A missing non-virtual file is retried in g_AsmPath when G_CurFolder is set, and
                ' g_BOM_OK is restored if that copy exists.
                If InStr(RefStatus, "虚") = 0 And Dir(ActualName) = "" Then '虚拟件不检测
                    g_BOM_OK = False

                    If G_CurFolder Then
                        allRefs_Path = g_AsmPath & GetRightStr2(ActualName, "\", True)

                        If Dir(allRefs_Path) <> "" Then
                            ActualName = allRefs_Path
                            g_BOM_OK = True
                        End If
                    End If
                End If

                ' With G_S_Vir set, docChk False means a virtual reference is neither opened nor
                ' given a row.
                If InStr(RefStatus, "虚") And G_S_Vir = True Then
                    docChk = False '虚拟件不检测
                End If

                ' An unresolved file is silently skipped, with no row, when g_IgnorePathErr is
                ' set. Otherwise the whole walk aborts with g_BOM_OK still False, so every
                ' recursive caller also exits.
                If Not g_BOM_OK Then
                    If g_IgnorePathErr Then
                        docChk = False
                    Else
                        MsgBox("未能发现文件【" & ActualName & "】。操作中止，请确保装配体的各级子装所有引用文件路径正确。")
                        Exit Sub
                    End If
                End If

                findInBom = False

                If allRefID <= UBound(g_AllList_t, 2) Then
                    For checki = allRefID To UBound(g_AllList_t, 2)
                        ' The key concatenates path, config, level, status with the parent status, parent
                        ' path and parent config. BaseInfo must join columns 0, 2, 5, 10, 6 and 8 in the
                        ' same order, or repeats turn into separate rows.
                        allRefs_Srch = ActualName & allRefs_Cfg & Val(parLevel + 1) & RefStatus & parSta & parPath & parCfg
                        BaseInfo = g_AllList_t(0, checki) & g_AllList_t(2, checki) & g_AllList_t(5, checki) & g_AllList_t(10, checki) & g_AllList_t(6, checki) & g_AllList_t(8, checki)
                        If allRefs_Srch = BaseInfo Then
                            ' A repeat of an identical reference only increments quantity column
                            ' 3; for example, a second match turns 1 into 2. Unless g_PackGo is
                            ' set, the display quantity and gross weight are refreshed to match.
                            g_AllList_t(3, checki) = Val(g_AllList_t(3, checki)) + 1
                            findInBom = True

                            If Not g_PackGo Then
                                g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Qty, checki) = g_AllList_t(3, checki)
                                If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                                    g_AllList_t(g_BOM_SYSCol + g_BOM_Col_GrossWeight, checki) = Val(g_AllList_t(3, checki)) * Val(g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Weight, checki))
                                End If
                            End If

                            Exit For
                        End If
                    Next

                End If
                If findInBom = False Then '不存在，添加一行数据。
                    Err = "2：" & vbCrLf & ActualName
                    Dim LinkPath As String
                    Dim alreadyListed As Boolean
                    alreadyListed = False
                    ' The document type is taken from the path before any relocation below.
                    docType_p = GetDocType(ActualName)
                    ' If the file is still missing, g_AsmPath is tried, or g_VirPrtPath for
                    ' virtual references. LinkPath keeps the original path for reporting.
                    If Dir(ActualName) = "" Then
                        LinkPath = ActualName
                        ActualName = g_AsmPath & GetRightStr2(ActualName, "\", True)
                        If InStr(RefStatus, "虚") Then
                            ActualName = Ext_VirPath
                        End If
                        If Dir(ActualName) = "" Then
                            If g_IgnorePathErr Then
                                docChk = False
                                g_BOM_OK = True
                                alreadyListed = False
                                ' g_ErrPath rows hold the original and relocated paths. The loop
                                ' checks both against both columns so each missing file is
                                ' recorded once. When the two paths are equal, only column 0 is
                                ' compared.
                                For a = 0 To UBound(g_ErrPath, 2)
                                    If LinkPath = ActualName Then
                                        If g_ErrPath(0, a) = LinkPath Then
                                            alreadyListed = True
                                            Exit For
                                        End If
                                    Else
                                        If g_ErrPath(0, a) = LinkPath Or g_ErrPath(0, a) = ActualName Then
                                            alreadyListed = True
                                            Exit For
                                        End If
                                        If g_ErrPath(1, a) = LinkPath Or g_ErrPath(1, a) = ActualName Then
                                            alreadyListed = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Not alreadyListed Then
                                    ' The last column of g_ErrPath is always an empty slot. It is
                                    ' filled here and then a fresh empty slot is appended.
                                    g_ErrPath(0, UBound(g_ErrPath, 2)) = LinkPath
                                    If LinkPath <> "" Then g_ErrPath(1, UBound(g_ErrPath, 2)) = ActualName
                                    ReDim Preserve g_ErrPath(1, UBound(g_ErrPath, 2) + 1)

                                End If
                            Else
                                MsgBox("引用文件未在以下路径发现：" & vbCrLf & LinkPath & vbCrLf & ActualName & vbCrLf & "操作中止。" & vbCrLf & "请确保总成文件保存后，所有相关文件不要改变路径。")
                                g_BOM_OK = False
                                Exit Sub
                            End If
                        End If
                    End If

                    If docChk = True Then
                        g_BOM_OK = True
                        DrwDoc = Nothing
                        SwCfg = Nothing : p_prtCusValNames = Nothing : c_prtCusValNames = Nothing '未打开的文档不沿用上一引用的配置和属性

                        If InStr(RefStatus, "虚") = 0 Or G_S_Vir = False Then
                            If Dir(ActualName) <> "" Then DrwDoc = g_dmDocMgr.GetDocument(ActualName, docType_p, True, nRetVal)
                        End If

                        If Not DrwDoc Is Nothing Then
                            Sw_Version = DrwDoc.GetVersion()
                            If Sw_Version < g_SWVersion Then
                            End If
                            SwCfgMgr = DrwDoc.ConfigurationManager
                            SwCfg = SwCfgMgr.GetConfigurationByName(allRefs_Cfg)

                            '获取属性.
                            SwCfg.GetAllCustomPropertyNamesAndValues(p_prtCusValNames, p_prtCusValTypes, p_prtCusValResolves, p_prtCusValLinks)
                            DrwDoc.GetAllCustomPropertyNamesAndValues(c_prtCusValNames, c_prtCusValTypes, c_prtCusValLinks, c_prtCusValResolves)
                            If Strings.Right(ActualName, 7).ToUpper <> ".SLDASM" Then DrwDoc.CloseDoc() '装配体在递归读取其配置之后关闭
                        End If
                        'Array = (0Path,1FileName,2Config,3Qty,4Count,5Level,6parentPath,7ParentCode,8ParentCfg,9Zip,10Sta,11code)
                        ReDim Preserve g_AllList_t(UBound(g_AllList_t, 1), UBound(g_AllList_t, 2) + 1)
                        NewRow = UBound(g_AllList_t, 2)
                        g_AllList_t(0, NewRow) = ActualName '0Path
                        g_AllList_t(1, NewRow) = GetLeftStr2(GetRightStr2(ActualName, "\", True), ".", True) '1FileName
                        g_AllList_t(2, NewRow) = allRefs_Cfg '2Config
                        ' Quantity starts at 1 and grows only through the duplicate match above.
                        g_AllList_t(3, NewRow) = 1
                        g_AllList_t(4, NewRow) = 1 '4Count
                        g_AllList_t(5, NewRow) = parLevel + 1 '5Level
                        g_AllList_t(6, NewRow) = parPath '6parentPath
                        g_AllList_t(7, NewRow) = parCode ''parCode
                        g_AllList_t(8, NewRow) = parCfg
                        g_AllList_t(9, NewRow) = ""
                        ' Status text accumulates down the tree, own markers first and then the
                        ' parent's. For example, a suppressed child of a hidden parent stores both
                        ' markers.
                        g_AllList_t(10, NewRow) = RefStatus & parSta

                        ' For each configured property column, the configuration's value is used
                        ' first. The file-level value is used when that value is empty or the
                        ' configuration's properties were not read. A blank property name yields
                        ' an empty cell and skips the lookups.
                        For PrpMaxcardcount = 0 To g_SortCount
                            Err = "属性:" & PrpMaxcardcount
                            If g_BOM_Col_List Is Nothing Then Exit For
                            '【属性名】
                            If g_BOM_Col_List(2, PrpMaxcardcount) = "" Then
                                g_AllList_t(g_BOM_SYSCol + PrpMaxcardcount + 1, NewRow) = ""
                                GoTo SKIPPROP
                            End If
                            If p_prtCusValNames IsNot Nothing Then
                                g_AllList_t(g_BOM_SYSCol + PrpMaxcardcount + 1, NewRow) = GetPropValueFromPropName(g_BOM_Col_List(2, PrpMaxcardcount), p_prtCusValNames, p_prtCusValResolves).Trim

                                If c_prtCusValNames IsNot Nothing Then
                                    If g_AllList_t(g_BOM_SYSCol + PrpMaxcardcount + 1, NewRow) = "" Then
                                        g_AllList_t(g_BOM_SYSCol + PrpMaxcardcount + 1, NewRow) = GetPropValueFromPropName(g_BOM_Col_List(2, PrpMaxcardcount), c_prtCusValNames, c_prtCusValResolves).Trim
                                    End If

                                End If
                            Else
                                If c_prtCusValNames IsNot Nothing Then
                                    g_AllList_t(g_BOM_SYSCol + PrpMaxcardcount + 1, NewRow) = GetPropValueFromPropName(g_BOM_Col_List(2, PrpMaxcardcount), c_prtCusValNames, c_prtCusValResolves).Trim
                                End If
                            End If
SKIPPROP:
                        Next

                        ' With g_PackGo set, only the raw columns are filled and the derived
                        ' display columns are left empty.
                        If Not g_PackGo Then


                            If g_BOM_Col_Level <> 0 Then
                                g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Level, NewRow) = FormatStr(g_AllList_t(5, NewRow), Len(g_AllList_t(5, NewRow)) + Val(g_AllList_t(5, NewRow)), g_level_Space)
                            End If
                            ' Numbering follows the order in which rows are added, which is
                            ' depth-first, so a sub-assembly's children directly follow it.
                            If g_BOM_Col_No <> 0 Then g_AllList_t(g_BOM_SYSCol + g_BOM_Col_No, NewRow) = NewRow + 1

                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Qty, NewRow) = g_AllList_t(3, NewRow)
                            If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                                g_AllList_t(g_BOM_SYSCol + g_BOM_Col_GrossWeight, NewRow) = Val(g_AllList_t(3, NewRow)) * Val(g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Weight, NewRow))
                            End If
                            If g_BOM_Col_Config <> 0 Then g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Config, NewRow) = g_AllList_t(2, NewRow)
                            If g_BOM_Col_Path <> 0 Then g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Path, NewRow) = g_AllList_t(0, NewRow)
                            If g_BOM_Col_ParentCode <> 0 Then g_AllList_t(g_BOM_SYSCol + g_BOM_Col_ParentCode, NewRow) = g_AllList_t(7, NewRow)

                            ' Drawing properties are merged into the row only when g_drwPrp is
                            ' set.
                            If g_drwPrp = True Then GetDrwProps(NewRow)
                            If g_BOM_Col_FileName <> 0 Then g_AllList_t(g_BOM_SYSCol + g_BOM_Col_FileName, NewRow) = g_AllList_t(1, NewRow)
                        End If

                        Err = "递归：" & ActualName.ToString
                        ' Only assemblies that opened are walked further. The child's level, path, code
                        ' column, config and accumulated status become the parent values of the
                        ' next level.
                        If Strings.Right(ActualName, 7).ToUpper = ".SLDASM" And SwCfg IsNot Nothing Then
                            GetReferencesInfo(SwCfg, g_AllList_t(5, NewRow), ActualName, g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Code, NewRow), g_AllList_t(2, NewRow), g_AllList_t(10, NewRow))
                            ' The sub-assembly stayed open through the recursion because its
                            ' configuration was in use, so it is closed only now. A failure deeper
                            ' down stops this level too.
                            DrwDoc.CloseDoc()
                            If g_BOM_OK = False Then Exit Sub
                        End If
                    End If
                End If


            Next


            ' docChk here holds the value from the last reference processed. When it is True,
            ' quantity and gross weight are recomputed for every row from index 1 onward, so
            ' counts merged after a row was written are shown.
            If docChk = True Then
                If Not g_PackGo Then
                    For PrpMaxcardcount = 1 To UBound(g_AllList_t, 2)
                        g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Qty, PrpMaxcardcount) = g_AllList_t(3, PrpMaxcardcount)
                        If g_BOM_Col_GrossWeight > 0 And g_BOM_Col_Weight > 0 Then
                            g_AllList_t(g_BOM_SYSCol + g_BOM_Col_GrossWeight, PrpMaxcardcount) = Val(g_AllList_t(3, PrpMaxcardcount)) * Val(g_AllList_t(g_BOM_SYSCol + g_BOM_Col_Weight, PrpMaxcardcount))
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            ' Any exception marks the walk failed so that callers up the recursion exit. The
            ' message carries the Err progress text.
            g_BOM_OK = False
            MsgBox(ex.Message & vbCrLf & "Err: " & "GetRef- " & Err)
        End Try
    End Sub

    ''' <summary>
    ''' Tries to replace actualName, passed by reference, with an existing file, and sets g_BOM_OK
    ''' True on a match; otherwise actualName is left as it was. The order is: a same-name file in
    ''' any subfolder of g_AsmPath, then, when the replace option is checked, the renamed name in
    ''' g_AsmPath and its subfolders, and otherwise a property-based rename.
    ''' </summary>
    Private Sub FindNewFilePath(ByRef actualName As String, ByVal cfg As String)
        Try
            Dim SubFolder() As String
            Dim testString As String
            Dim fName As String
            Dim pre_suffixPath As String
            Dim Ext As String

            ' Each subfolder entry is joined directly to the file name, so the entries must end
            ' with a separator.
            SubFolder = GetSubFolders(g_AsmPath) '读取所有子目录下的所有文件名

            fName = GetRightStr2(actualName, "\", True)
            pre_suffixPath = GetLeftStr2(fName, ".", True)
            ' For C:\A\bolt.SLDPRT, fName is bolt.SLDPRT, pre_suffixPath is bolt and Ext is
            ' .SLDPRT, with the dot kept in Ext.
            Ext = "." & GetRightStr2(fName, ".", True)

            If SubFolder IsNot Nothing Then
                '判断文件名在某目录下并且是参考文件

                For j = 0 To UBound(SubFolder)
                    testString = SubFolder(j) & fName
                    If Dir(testString, FileAttribute.Normal) <> "" Then
                        actualName = testString
                        g_BOM_OK = True
                        Exit For
                    End If
                Next
            End If

            ' A match here overrides any same-name match found above. For example, prefix N-,
            ' suffix -1 and search bolt replaced by screw give N-screw-1.SLDPRT.
            If S_ReplaceReName.Checked = True Then
                If S_Prefix.Text <> "" Or S_Suffix.Text <> "" Or S_SearchStr.Text <> "" Then
                    If S_SearchStr.Text <> "" Then pre_suffixPath = Replace(pre_suffixPath, S_SearchStr.Text, S_NewStr.Text)
                    testString = g_AsmPath & S_Prefix.Text & pre_suffixPath & S_Suffix.Text & Ext
                    If Dir(testString, FileAttribute.Normal) <> "" Then
                        actualName = testString
                        g_BOM_OK = True
                    Else
                        For j = 0 To UBound(SubFolder)
                            testString = SubFolder(j) & S_Prefix.Text & pre_suffixPath & S_Suffix.Text & Ext
                            If Dir(testString, FileAttribute.Normal) <> "" Then
                                actualName = testString
                                g_BOM_OK = True
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Returning here keeps the property-based rename from running whenever the replace
                ' option is checked, even if no file matched.
                Exit Sub
            End If

            If S_PropReName.Checked = True Then
                If BC_Rename.Text <> "" Then
                    ' The new name is built from the file's properties for configuration cfg using
                    ' the pattern in BC_Rename, and success is set from the rename alone.
                    actualName = GetReplaceStrFromProp(actualName, cfg, BC_Rename.Text, "")
                    g_BOM_OK = True
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: " & "FindNewFilePath")
        End Try

    End Sub
End Class
