Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '打包文件：INIT_PackInfo准备文件夹和规则，GetSourceBOM收集总成、零部件及图纸，再逐个复制到打包文件夹
    Private Sub PackFiles()
        Try
            If txtPackSave.Text = "" Then txtPackSave.Text = S_PackAndGoPath.Text '默认打包保存路径
            INIT_PackInfo()
            GetSourceBOM()
            ' Nothing is mapped or copied unless g_BOM_OK is set once the BOM has been read.
            If Not g_BOM_OK Then Exit Sub

            '原路径 → 新路径：总成在根目录；其他文件在参考文件夹，符合分离标识的在对应文件夹；图纸在图纸文件夹
            Dim NewPath As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim Src, Folder, Name As String
            For i = 0 To UBound(g_BOM_Source, 1)
                Src = g_BOM_Source(i, 0)
                ' Column 0 holds the model path. The first row for a path decides where it goes.
                ' Later rows with the same path are skipped, as are paths that Dir cannot find on
                ' disk.
                If NewPath.ContainsKey(Src) Or Dir(Src) = "" Then Continue For '重复出现的文件、虚拟件
                Folder = g_PackGoFolders(0)
                ' A row whose column 5 is "0" stays in the root folder, and so does an assembly
                ' when G_AsmInRoot is set. Any other model goes to the reference folder, if one is
                ' named.
                If g_BOM_Source(i, 5) <> "0" And Not (G_AsmInRoot And GetDocType(Src) = SwDmDocumentType.swDmDocumentAssembly) Then
                    If g_PackGoFolders(1) <> "" Then Folder = Folder & g_PackGoFolders(1) & "\"
                    If G_S_Sort Then
                        For k = 0 To UBound(g_SortFolders, 2)
                            ' The first rule wins if its folder name is set and the BOM column at
                            ' g_BOM_SYSCol plus its offset equals its value. Its folder replaces
                            ' the reference folder and sits directly under the root.
                            If g_PackGoFolders(3 + k) <> "" And g_BOM_Source(i, g_BOM_SYSCol + Val(g_SortFolders(0, k))) = g_SortFolders(1, k) Then
                                Folder = g_PackGoFolders(0) & g_PackGoFolders(3 + k) & "\"
                                Exit For
                            End If
                        Next
                    End If
                End If
                '不启用改名的文件（一般为标准件）保留原名
                Name = GetLeftStr2(GetRightStr2(Src, "\", True), ".", True)
                Dim ReName As Boolean = True
                If G_S_Rename Then
                    For k = 0 To UBound(g_SortFiles, 1)
                        ' A single matching rule keeps the original name, because a later rule
                        ' that does not match never sets ReName back to True.
                        If g_BOM_Source(i, g_BOM_SYSCol + Val(g_SortFiles(k, 0))) = g_SortFiles(k, 1) Then ReName = False
                    Next
                End If
                If ReName Then Name = GetNewFileName(Src, g_BOM_Source(i, 2))
                NewPath(Src) = Folder & Name & "." & GetRightStr2(Src, ".", True)

                '同名图纸随模型改名
                Src = g_BOM_Source(i, 9)
                If Src <> "" And Not NewPath.ContainsKey(Src) Then
                    ' A drawing with the same path as its model before the extension (case
                    ' ignored) takes the model's new name, so x.SLDDRW beside x.SLDPRT renamed y
                    ' becomes y.SLDDRW. Any other drawing keeps its own name.
                    If GetLeftStr2(Src, ".", True).ToUpper <> GetLeftStr2(g_BOM_Source(i, 0), ".", True).ToUpper Then Name = GetLeftStr2(GetRightStr2(Src, "\", True), ".", True)
                    ' A drawing always goes under the root, in the drawing folder if one is named,
                    ' whatever folder its model got.
                    Folder = g_PackGoFolders(0) & If(g_PackGoFolders(2) <> "", g_PackGoFolders(2) & "\", "")
                    NewPath(Src) = Folder & Name & "." & GetRightStr2(Src, ".", True)
                End If
            Next

            '复制：副本中的引用改为其他副本的新路径
            Dim Log(NewPath.Count - 1, 2) As String
            Dim n As Integer = 0
            Dim nRetVal As SwDmDocumentOpenError
            ' The root is made first because CreateFolders adds only one folder level with MkDir,
            ' so each subfolder needs its parent to exist already.
            CreateFolders(g_PackGoFolders(0))
            For Each f In NewPath
                Dim t As Double = DateAndTime.Timer
                CreateFolders(GetLeftStr2(f.Value, "\", True))
                Dim swDoc As SwDMDocument18 = g_dmDocMgr.GetDocument(f.Key, GetDocType(f.Key), False, nRetVal)
                For Each r In NewPath
                    ' Each mapped old path is swapped for its new path, so the copies point at
                    ' each other and not at the source files.
                    swDoc.ReplaceReference(r.Key, r.Value)
                Next
                swDoc.SaveAs(f.Value)
                swDoc.CloseDoc()
                ' Each log row holds the source, the destination and the seconds this file took,
                ' to three decimals.
                Log(n, 0) = f.Key : Log(n, 1) = f.Value : Log(n, 2) = Format(DateAndTime.Timer - t, "0.000") : n += 1
            Next
            If S_PackGoLog.Checked Then WriteCSVfileRow(Log, g_PackGoFolders(0) & "PackLog-" & GetDateStr(g_Now, "") & ".csv")
            MsgBox("打包完成，共" & NewPath.Count & "个文件：" & vbCrLf & g_PackGoFolders(0))
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Err: PackFiles")
        End Try
    End Sub

    '按【分类打包】的命名规则（属性组合命名 / 文本替换命名）得到新文件名，不含路径和后缀
    Private Function GetNewFileName(ByVal path As String, ByVal cfg As String) As String
        Dim Name As String = GetLeftStr2(GetRightStr2(path, "\", True), ".", True)
        ' The property-based name is used only when its option is on and the template is not
        ' empty. Otherwise the plain file name is used.
        If S_PropReName.Checked And BC_Rename.Text <> "" Then GetNewFileName = GetReplaceStrFromProp(path, cfg, BC_Rename.Text) Else GetNewFileName = Name
        ' Text replacement, when on, overrides the property name and starts again from the
        ' original name, ignoring case. With prefix P_, search A and new B, a-100 becomes P_B-100.
        If S_ReplaceReName.Checked Then GetNewFileName = S_Prefix.Text & Replace(Name, S_SearchStr.Text, S_NewStr.Text, Compare:=CompareMethod.Text) & S_Suffix.Text
        ' A rule that yields an empty name falls back to the original file name.
        If GetNewFileName = "" Then GetNewFileName = Name
    End Function

End Class
