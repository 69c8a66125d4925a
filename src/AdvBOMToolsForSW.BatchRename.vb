Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '批量改名：按【分类打包】的命名规则给列表中的文件改名；关联改名还更新图纸检索路径下引用该文件的文档
    Private Sub BatchRename()
        ' n counts only rows that reach the end of the loop. Column 0 of each grid row holds the
        ' current path, and column 1 is passed to GetNewFileName.
        Try
            Dim n As Integer = 0
            Dim nRetVal As SwDmDocumentOpenError
            For i = 0 To DataGridViewFiles.Rows.Count - 1
                Dim OldPath As String = DataGridViewFiles.Rows(i).Cells(0).Value
                Dim NewPath As String = GetLeftStr2(OldPath, "\", True) & "\" & GetNewFileName(OldPath, DataGridViewFiles.Rows(i).Cells(1).Value) & "." & GetRightStr2(OldPath, ".", True)
                ' The comparison ignores case, so a new name that differs only in letter case is
                ' skipped.
                If NewPath.ToUpper = OldPath.ToUpper Then Continue For
                ' Dir returns "" when nothing matches, so an existing target leaves the old file
                ' unrenamed.
                If Dir(NewPath) <> "" Then
                    MsgBox("文件【" & NewPath & "】已存在，【" & OldPath & "】未改名。")
                    Continue For
                End If

                Dim Users As Object = Nothing
                ' In linked mode, the documents under txtSearch that use the file are found before
                ' the rename, while OldPath still exists.
                If ComboBoxBOMType2.Text = "关联改名" Then
                    Dim swDoc As SwDMDocument18 = g_dmDocMgr.GetDocument(OldPath, GetDocType(OldPath), True, nRetVal)
                    Dim dmSearchOpt As SwDMSearchOption = g_dmDocMgr.GetSearchOptionObject
                    dmSearchOpt.AddSearchPath(txtSearch.Text)
                    Users = swDoc.WhereUsed(dmSearchOpt)
                    swDoc.CloseDoc()
                End If
                Rename(OldPath, NewPath)
                If Users IsNot Nothing Then
                    ' Each referencing document has OldPath replaced with NewPath and is saved.
                    For Each u In Users
                        Dim swUser As SwDMDocument18 = g_dmDocMgr.GetDocument(u, GetDocType(u), False, nRetVal)
                        swUser.ReplaceReference(OldPath, NewPath)
                        swUser.Save()
                        swUser.CloseDoc()
                    Next
                End If
                ' Column 0 is updated to the new path, so later operations in this grid use it.
                DataGridViewFiles.Rows(i).Cells(0).Value = NewPath
                n += 1
            Next
            MsgBox("改名完成，共" & n & "个文件。")
        Catch ex As Exception
            ' An exception ends the whole batch, and renames already done stay in place.
            MsgBox(ex.Message & vbCrLf & "Err: BatchRename")
        End Try
    End Sub

End Class
