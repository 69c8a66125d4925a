' Batch-edits the configurations of SolidWorks part and assembly files, following instruction rows
' in g_BOM_Col_List, activating or rebuilding every configuration, applying a unit system, and
' capturing the unit preferences of a reference model. Each file follows the same order:
' OpenSWFile opens it, swModel is taken from swApp.ActiveDoc, g_configName is filled from that
' document, and then the document is changed, saved and closed. ActiveConfig and
' RebuiltAllConfigurations both work on whatever swModel and g_configName hold, so callers must
' set both first. The folder walkers use a late-bound FileSystemObject and recurse into subfolders
' when CheckBoxSubFolder is checked. g_Batch is cleared while a run is in progress and set back to
' True only at the normal end of some of these methods.
Imports System.IO
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.swconst
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    'SW单位系统

    '文件夹中所有零件/装配体配置修改
    Private Sub ConfigModifyForFile(ByVal filepath As String)
        Try
            ' g_Batch stays False from here until the file has been saved and closed at the end of
            ' the Try block.
            g_Batch = False
            Dim swErrors As Integer
            Dim swWarnings As Integer
            If OpenSWFile(filepath) = False Then
                Exit Sub
            End If

            Dim i As Integer
            Dim RetBool As Boolean
            Dim swConfmgr As ConfigurationManager
            ' swModel comes from ActiveDoc, so this relies on OpenSWFile leaving the file it
            ' opened as the active document.
            swModel = swApp.ActiveDoc
            swConfmgr = swModel.ConfigurationManager
            Dim activeConfigName As String
            Dim activeCfg As String = ""

            ' Each column i of g_BOM_Col_List is one instruction: row 3 is the action keyword, row
            ' 2 a configuration name and row 0 a new name. Columns run in order, so a later column
            ' sees the renames and deletions made by earlier ones.
            For i = 0 To UBound(g_BOM_Col_List, 2)
                If g_BOM_Col_List(3, i) = ("配置") Then
                    activeCfg = g_BOM_Col_List(2, i).ToUpper
                End If


                If g_BOM_Col_List(3, i) = ("修改") Then
                    ' The names are fetched again on each rename row because earlier columns may
                    ' already have renamed or deleted configurations.
                    g_configName = swModel.GetConfigurationNames()   'BOM组件配置名称赋值
                    '是否有相同名称的配置
                    RetBool = True
                    ' The comparison ignores case. With row 0 = "A1" and an existing configuration
                    ' "a1", RetBool becomes False and the rename is skipped.
                    For j1 As Integer = 0 To UBound(g_configName)
                        If g_BOM_Col_List(0, i).ToUpper = g_configName(j1).ToUpper Then
                            RetBool = False
                            Exit For
                        End If
                    Next

                    If RetBool = True Then
                        ' The configuration named in row 2 is selected and then renamed to the row
                        ' 0 name; if row 2 matches no configuration, these calls simply return
                        ' False.
                        RetBool = swModel.Extension.SelectByID2(g_BOM_Col_List(2, i), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
                        RetBool = swModel.EditConfiguration3(g_BOM_Col_List(2, i), g_BOM_Col_List(0, i), "", "", 36)  '激活非零组件所有参考配置 131108
                    End If
                End If

                ' activeCfg holds a real name only in the same iteration where a "配置" row set it.
                ' The "#" assigned at the end of this block stops the keep-only step from running
                ' again, and it also sends later columns to the delete branch.
                If activeCfg <> "" And activeCfg <> "#" Then
                    swConfmgr = swModel.ConfigurationManager
                    activeConfigName = swConfmgr.ActiveConfiguration.Name.ToUpper
                    g_configName = swModel.GetConfigurationNames()   'BOM组件配置名称赋值
                    RetBool = False

                    ' If no configuration matches activeCfg, RetBool stays False and the deletion
                    ' loop below is skipped, so nothing is removed.
                    If activeCfg = activeConfigName Then
                        RetBool = True
                    Else
                        '是否有相同名称的配置
                        For l2 As Integer = 0 To UBound(g_configName)
                            If activeCfg = g_configName(l2).ToUpper Then
                                RetBool = swModel.Extension.SelectByID2(g_configName(l2), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0) '不加此步骤，则显示错误的配置
                                RetBool = swModel.ShowConfiguration2(g_configName(l2))
                                RetBool = True
                                Exit For
                            End If
                        Next

                    End If

                    If RetBool = True Then
                        ' Every configuration other than the kept one is deleted. For
                        ' configurations Default, A and B with activeCfg "A", Default and B are
                        ' removed.
                        For l2 As Integer = 0 To UBound(g_configName)
                            If activeCfg <> g_configName(l2).ToUpper Then
                                RetBool = swModel.Extension.SelectByID2(g_configName(l2), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
                                RetBool = swModel.DeleteConfiguration2(g_configName(l2))   '删除所有非激活配置
                            End If
                        Next
                    End If
                    activeCfg = "#"
                Else

                    ' This branch is reached only when activeCfg is "" or "#", meaning no
                    ' keep-only step ran in this iteration.
                    If g_BOM_Col_List(3, i) = ("删除") Then
                        swConfmgr = swModel.ConfigurationManager
                        activeConfigName = swConfmgr.ActiveConfiguration.Name.ToUpper

                        ' The active configuration is not deleted directly. The model first
                        ' switches to the first other configuration it finds. If it is the only
                        ' configuration, no switch happens and the delete below is still
                        ' attempted.
                        If activeConfigName = g_BOM_Col_List(2, i).ToUpper Then
                            g_configName = swModel.GetConfigurationNames()   'BOM组件配置名称赋值
                            For jj As Integer = 0 To UBound(g_configName)
                                If activeConfigName <> g_configName(jj).ToUpper Then
                                    RetBool = swModel.Extension.SelectByID2(g_configName(jj), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0) '不加此步骤，则显示错误的配置
                                    RetBool = swModel.ShowConfiguration2(g_configName(jj))
                                    Exit For
                                End If
                            Next
                        End If

                        ' The row 2 name is passed exactly as written, although the
                        ' active-configuration check above ignored case.
                        RetBool = swModel.Extension.SelectByID2(g_BOM_Col_List(2, i), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
                        RetBool = swModel.DeleteConfiguration2(g_BOM_Col_List(2, i))
                    End If
                End If
            Next
            ' The save and close run even when no row applied. After an exception the document
            ' is closed unsaved and g_Batch stays False.
            RetBool = swModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, swErrors, swWarnings)
            ' CloseDoc takes the file path, which is the same path that was passed to OpenSWFile.
            swApp.CloseDoc(filepath)
            g_Batch = True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：ConfigModifyForFile")
            swApp.CloseDoc(filepath)
        End Try
    End Sub

    '从文件中选取零件/装配体
    Private Sub ConfigModifyForFolder(ByVal folderpath As String)
        Try
            g_Batch = False
            Dim fs As Object   'Scripting.FileSystemObject
            Dim fd As Object   'Scripting.Folder
            Dim cf As Object
            ' fd.Files lists only the files directly inside folderpath; the subfolders are reached
            ' through the recursion further down.
            fs = CreateObject("scripting.filesystemobject")
            fd = fs.getfolder(folderpath)
            '文件的循环，并非文件夹的循环
            For Each cf In fd.Files
                ' Every file is passed on, whatever its type. Whether it gets processed depends on
                ' OpenSWFile inside ConfigModifyForFile, which also catches its own errors, so one
                ' failing file does not stop the loop.
                ConfigModifyForFile(cf.Path)
            Next

            ' The recursion depth follows the folder nesting. Each nested call sets g_Batch to
            ' False again and back to True when it ends.
            If CheckBoxSubFolder.Checked = True Then
                Dim sCf As Object  'subfolder
                For Each sCf In fd.SubFolders
                    ConfigModifyForFolder(sCf.Path)
                Next
            End If
            fs = Nothing
            fd = Nothing
            g_Batch = True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：ConfigModifyForFolder")
        End Try
    End Sub


    '从模型选取零件/装配体文件
    Private Sub ActiveCfgFromAsm(ByVal swcomp As Component2)
        Try
            Dim swAssy As ModelDoc2 = Nothing
            Dim swCompData As Component2
            Dim vKidsArr As Object 'kids array
            g_Batch = False

            ' swAssy keeps the assembly, so swModel can be pointed back at it after each component
            ' file has been opened and closed.
            swAssy = swModel
            Dim ActCompPath As String
            Dim ActCompName As String
            ' Only direct children are returned here; the deeper levels are reached through the
            ' recursive call below.
            vKidsArr = swcomp.GetChildren
            For i = 0 To UBound(vKidsArr)
                swCompData = vKidsArr(i)
                ' The recursive call runs before this child is handled, so the deepest components
                ' are processed first. The nested call captures swModel as its own swAssy, which
                ' is still the assembly because swModel is restored after every child.
                ActiveCfgFromAsm(swCompData)
                If Not swCompData Is Nothing Then
                    ActCompPath = swCompData.GetPathName
                    ActCompName = GetRightStr2(ActCompPath, "\", True)
                    ' Only paths whose last six characters are SLDPRT or SLDASM, in any case, are
                    ' opened. Other components are skipped.
                    If Microsoft.VisualBasic.Right(ActCompPath, 6).ToUpper = "SLDPRT" Or Microsoft.VisualBasic.Right(ActCompPath, 6).ToUpper = "SLDASM" Then
                        swAssy.Extension.SelectByID2(ActCompName, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
                        ' The component is selected in the assembly and OpenCompFile is called
                        ' late-bound through CObj. The file it opens becomes ActiveDoc.
                        CObj(swAssy).OpenCompFile()
                        swModel = swApp.ActiveDoc
                        If swModel Is Nothing Then
                        Else
                            ' g_configName must belong to the newly opened file, because
                            ' ActiveConfig walks that list.
                            g_configName = swModel.GetConfigurationNames()   'BOM组件配置名称赋值
                            ' S_ActCfg2016 chooses between handling each configuration separately
                            ' in ActiveConfig and using the single EditRebuildAll call in
                            ' RebuiltAllConfigurations.
                            If S_ActCfg2016.Checked = True Then
                                Call ActiveConfig()
                            Else
                                Call RebuiltAllConfigurations()
                            End If
                            ' A component that appears several times in the tree is opened,
                            ' processed and closed each time it is found.
                            swApp.CloseDoc(ActCompPath)
                        End If
                        swModel = swAssy
                    End If
                End If
            Next
            g_Batch = True

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：ActiveCfgFromAsm")
        End Try
    End Sub

    '从文件中选取零件/装配体文件
    Private Sub ActiveConfigFromFolder(ByVal folderpath As String)
        Try
            g_Batch = False
            Dim fs As Object   'Scripting.FileSystemObject
            Dim fd As Object   'Scripting.Folder
            Dim cf As Object
            fs = CreateObject("scripting.filesystemobject")
            fd = fs.getfolder(folderpath)
            '文件的循环，并非文件夹的循环
            For Each cf In fd.Files
                ' Files that OpenSWFile rejects are skipped. Each accepted file is processed and
                ' closed before the next one is opened.
                If OpenSWFile(cf.Path) Then
                    swModel = swApp.ActiveDoc
                    g_configName = swModel.GetConfigurationNames()   'BOM组件配置名称赋值
                    If S_ActCfg2016.Checked = True Then
                        Call ActiveConfig()
                    Else
                        Call RebuiltAllConfigurations()
                    End If
                    swApp.CloseDoc(cf.Path)
                End If
            Next
            If CheckBoxSubFolder.Checked = True Then
                Dim sCf As Object  'subfolder
                For Each sCf In fd.SubFolders
                    ActiveConfigFromFolder(sCf.Path)
                Next
            End If
            fs = Nothing
            fd = Nothing
            g_Batch = True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：ActiveConfigFromFolder")
        End Try
    End Sub

    '单位系统更改
    Private Sub SetUnitFromFolder(ByVal folderpath As String)
        Try
            Dim fs As Object   'Scripting.FileSystemObject
            Dim fd As Object   'Scripting.Folder
            Dim cf As Object
            fs = CreateObject("scripting.filesystemobject")
            fd = fs.getfolder(folderpath)
            '文件的循环，并非文件夹的循环
            For Each cf In fd.Files
                If OpenSWFile(cf.Path) Then
                    swModel = swApp.ActiveDoc
                    g_configName = swModel.GetConfigurationNames()   'BOM组件配置名称赋值
                    ' g_configName is refreshed just before the call, so it matches the document
                    ' passed in along with its path.
                    SetUnitSysForFile(swModel, cf.Path, True, True)
                End If
            Next

            If CheckBoxSubFolder.Checked = True Then
                Dim sCf As Object  'subfolder
                For Each sCf In fd.SubFolders
                    SetUnitFromFolder(sCf.Path)
                Next
            End If

            fs = Nothing
            fd = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：SetUnitFromFolder")
        End Try
    End Sub

    '自动激活配置
    Private Sub ActiveConfig()
        Dim swErrors As Integer
        Dim swWarnings As Integer
        Try
            Dim swConfmgr As ConfigurationManager
            Dim swConfig As Configuration
            Dim retbool As Boolean
            swConfmgr = swModel.ConfigurationManager
            ' The current name is stored so the model can be returned to the configuration it was
            ' on after both passes.
            Dim ActiveCdName As String = swConfmgr.ActiveConfiguration.Name

            ' First pass: every listed configuration is shown, after selecting it first, and given
            ' the rebuild-save mark. The save that follows runs while all of them carry the mark.
            For i = 0 To UBound(g_configName)
                swModel.Extension.SelectByID2(g_configName(i), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
                swModel.ShowConfiguration2(g_configName(i))
                swConfig = swModel.GetConfigurationByName(g_configName(i))
                ' A configuration that already carries the mark is left as it is here, but the
                ' second pass clears the mark from every configuration. A configuration that was
                ' marked beforehand therefore ends up unmarked.
                If swConfig.AddRebuildSaveMark = False Then
                    swConfig.AddRebuildSaveMark = True   '切换需更新的配置，方法优化。
                End If
            Next
            retbool = swModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, swErrors, swWarnings)
            ' Second pass: the marks are removed so they do not stay on the file. The final save
            ' stores the cleared marks together with the restored active configuration.
            For i = 0 To UBound(g_configName)
                swModel.Extension.SelectByID2(g_configName(i), "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
                swModel.ShowConfiguration2(g_configName(i))
                swConfig = swModel.GetConfigurationByName(g_configName(i))
                If swConfig.AddRebuildSaveMark = True Then
                    swConfig.AddRebuildSaveMark = False   '取消配置的批量重建标记
                End If
            Next
            retbool = swModel.Extension.SelectByID2(ActiveCdName, "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
            retbool = swModel.ShowConfiguration2(ActiveCdName)
            retbool = swModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, swErrors, swWarnings)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：自动激活配置。")
        End Try
    End Sub

    '重建所有配置
    Private Sub RebuiltAllConfigurations()
        '------------------------
        '   重建所有配置
        '   2016.11.14
        '------------------------
        Dim swErrors As Integer
        Dim swWarnings As Integer
        Try
            Dim swConfmgr As ConfigurationManager
            Dim retbool As Boolean
            swConfmgr = swModel.ConfigurationManager
            Dim ActiveCdName As String = swConfmgr.ActiveConfiguration.Name


            ' Err records where a failure happened: it is "0" while EditRebuildAll runs and "1"
            ' afterwards, and the Catch block reads it to choose its message.
            Err = "0"
            ' Because the call goes through CObj, it is late-bound. A SolidWorks version without
            ' EditRebuildAll fails at run time, and the Catch block below handles that.
            CObj(swModel.Extension).EditRebuildAll()  '将自动更新配置输出时间过长，则默认重建所有配置,SW2016新特性  
            Err = "1"
            ' The configuration that was active before the rebuild is shown again, so the save
            ' stores the model in that state.
            retbool = swModel.Extension.SelectByID2(ActiveCdName, "CONFIGURATIONS", 0, 0, 0, False, 0, Nothing, 0)
            retbool = swModel.ShowConfiguration2(ActiveCdName)
            retbool = swModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, swErrors, swWarnings)

        Catch ex As Exception
            ' Any value other than "0" means the rebuild finished and a later step failed, so the
            ' actual exception message is shown.
            If Err <> "0" Then
                MsgBox(ex.Message & vbCrLf & "RebuiltAllConfigurations")
            Else
                MsgBox("本功能仅支持SW2017版以上。")
            End If
        End Try
    End Sub

    '获取SW单位系统
    Private Sub GetSldUnitSys()
        Try
            ' The preferences are read from whichever model swModel holds, so a reference model
            ' has to be open first.
            If swModel Is Nothing Then
                MsgBox("请事先在SOLIDWORKS中打开参考模型。")
                Exit Sub
            End If
            ' g_UnitSys needs at least 21 slots. Slots 0 to 20 each receive one document
            ' preference value of the reference model, in this fixed order.
            g_UnitSys(0) = swModel.GetUserPreferenceIntegerValue(263)    'SW系统单位单位
            g_UnitSys(1) = swModel.GetUserPreferenceIntegerValue(47)    'SW全局标准
            g_UnitSys(2) = swModel.GetUserPreferenceIntegerValue(49)
            g_UnitSys(3) = swModel.GetUserPreferenceIntegerValue(254)    'SW长度单位
            g_UnitSys(4) = swModel.GetUserPreferenceIntegerValue(256)   'SW长度单位-小数点
            g_UnitSys(5) = swModel.GetUserPreferenceIntegerValue(51)    'SW角度单位
            g_UnitSys(6) = swModel.GetUserPreferenceIntegerValue(52)   'SW角度单位-小数点
            g_UnitSys(7) = swModel.GetUserPreferenceIntegerValue(258)    'SW双重单位
            g_UnitSys(8) = swModel.GetUserPreferenceIntegerValue(261)    'SW双重单位
            g_UnitSys(9) = swModel.GetUserPreferenceIntegerValue(259)   'SW双重单位-小数点
            g_UnitSys(10) = swModel.GetUserPreferenceIntegerValue(261)   'SW双重长度单位
            g_UnitSys(11) = swModel.GetUserPreferenceIntegerValue(260)    'SW双重长度单位-小数点
            g_UnitSys(12) = swModel.GetUserPreferenceIntegerValue(261)    'SW双重角度单位
            g_UnitSys(13) = swModel.GetUserPreferenceIntegerValue(337)    'SW双重角度单位-小数点
            g_UnitSys(14) = swModel.GetUserPreferenceIntegerValue(338)    'SW单位
            g_UnitSys(15) = swModel.GetUserPreferenceIntegerValue(262)   'SW小数位数
            g_UnitSys(16) = swModel.GetUserPreferenceIntegerValue(332)   'SW长度单位
            g_UnitSys(17) = swModel.GetUserPreferenceIntegerValue(335)    'SW质量属性小数点
            g_UnitSys(18) = swModel.GetUserPreferenceIntegerValue(336)    'SW质量属性小数点输出
            g_UnitSys(19) = swModel.GetUserPreferenceIntegerValue(333)    'SW标注标准，缺省为ANSI
            g_UnitSys(20) = swModel.GetUserPreferenceIntegerValue(334)    'SW标注文字
        Catch ex As Exception
            ' If a read fails, the slots already filled keep their new values and the remaining
            ' slots keep their earlier ones.
            MsgBox(ex.Message & vbCrLf & "GetSldUnitSys")
        End Try
    End Sub

End Class
