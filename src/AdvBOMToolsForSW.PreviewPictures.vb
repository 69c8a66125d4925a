' Reads the embedded preview image of a SolidWorks part, assembly or drawing through the Document
' Manager object g_dmDocMgr and saves it as a PNG or JPEG file. The saved picture can then be
' placed into a worksheet cell through Excel interop (AddPicToExcel) or EPPlus (EP_AddPicToExcel);
' the EPPlus path can shrink the image to the cell box and centre it. GetTable and traverse_node
' walk the top FeatureManager tree of the active SolidWorks document. They collect general-table
' feature names into g_generaltablename and a BOM feature name into g_bomtablename, with recursion
' depth tracked in the shared g_traverseLevel.
Imports System.Data
Imports SolidWorks.Interop.sldworks
Imports Microsoft.Office.Interop
Imports SolidWorks.Interop.swconst
Imports System.IO
Imports System.Text
Imports Microsoft.Office.Core
Imports office = Microsoft.Office.Core
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.swpublished
Imports PackageCreator

Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports System.Windows.Forms.RadioButton

Imports OfficeOpenXml
Imports OfficeOpenXml.Table
Imports System.Drawing

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub CreateFolders(ByVal folderPath As String)
        ' A path ending in a backslash is first passed through GetLeftStr2. The folder is created
        ' only when Dir finds nothing under that name.
        If Strings.Right(folderPath, 1) = "\" Then folderPath = GetLeftStr2(folderPath, "\", True)
        If Dir(folderPath, FileAttribute.Directory) = "" Then MkDir(folderPath)
    End Sub

    Private Function GetDocType(ByVal fileName As String) As SwDmDocumentType
        Dim nDocType As SwDmDocumentType
        ' An empty name leaves the function without assigning a result, so the caller gets the
        ' enum's default zero value.
        If fileName = "" Then
            Exit Function
        Else
            ' Upper-casing makes the extension test case-insensitive, so "a.SldAsm" maps to the
            ' assembly type.
            fileName = fileName.ToUpper()
            If fileName.EndsWith(".SLDPRT") Then
                nDocType = SwDmDocumentType.swDmDocumentPart
            ElseIf fileName.EndsWith(".SLDASM") Then
                nDocType = SwDmDocumentType.swDmDocumentAssembly
            ElseIf fileName.EndsWith(".SLDDRW") Then
                nDocType = SwDmDocumentType.swDmDocumentDrawing
            Else
                nDocType = SwDmDocumentType.swDmDocumentUnknown
            End If
            GetDocType = nDocType
        End If
    End Function

    Private Function GetPreviewPng(ByVal filePath As String, ByVal picPath As String, Optional ByVal PicType As String = "") As Boolean
        Dim nRetval As Integer
        GetPreviewPng = True
        Try
            Dim swDoc As SwDMDocument18 = Nothing
            Dim img As Image
            Dim objBitmap As Object
            Dim nDocType As Integer
            ' The type tokens are searched anywhere in the upper-cased path, in part, assembly,
            ' drawing order, and the first hit decides the type. A path with none of them returns
            ' False without opening anything.
            If InStr(UCase(filePath), "SLDPRT") > 0 Then
                nDocType = SwDmDocumentType.swDmDocumentPart
            ElseIf InStr(UCase(filePath), "SLDASM") > 0 Then
                nDocType = SwDmDocumentType.swDmDocumentAssembly
            ElseIf InStr(UCase(filePath), "SLDDRW") > 0 Then
                nDocType = SwDmDocumentType.swDmDocumentDrawing
            Else
                nDocType = SwDmDocumentType.swDmDocumentUnknown
                GetPreviewPng = False
                Exit Function
            End If
            ' The True argument lets the document open read-only. A Nothing result means the file
            ' could not be opened and the function reports False.
            swDoc = g_dmDocMgr.GetDocument(filePath, nDocType, True, nRetval)
            If swDoc Is Nothing Then
                GetPreviewPng = False
                Exit Function
            End If
            objBitmap = swDoc.GetPreviewBitmap(nRetval)
            ' The document is closed as soon as the bitmap object is fetched; the conversion and
            ' save below need only that object.
            swDoc.CloseDoc()
            img = PictureDispConverter.Convert(objBitmap)
            If img IsNot Nothing Then
                ' Only the exact lowercase "jpg" selects JPEG; any other value, including the
                ' default empty string, writes PNG.
                If PicType = "jpg" Then
                    img.Save(picPath, System.Drawing.Imaging.ImageFormat.Jpeg)
                Else
                    img.Save(picPath, System.Drawing.Imaging.ImageFormat.Png)
                End If
                img.Dispose()
            Else
                GetPreviewPng = False
            End If
        Catch ex As Exception
            GetPreviewPng = False
            ' Every failure is shown to the user and reported as False, so callers must check the
            ' return value rather than catch.
            MsgBox(ex.Message & vbCrLf & "Err: GetPreviewPng-" & vbCrLf & filePath)
        End Try
    End Function

    '新增：将构建好的图片按指定宽度、高度、位置Left,Top加到excel的指定sheet中    
    Private Sub AddPicToExcel(ByVal xlApp As Excel.Application, ByVal xlSheet As Excel.Worksheet, ByVal picPath As String, ByVal Width_Height As Single(), ByVal row_col As Integer())
        Try
            '调整行高、应该 与绘制的图片高度相同
            xlSheet.Rows(row_col(0)).RowHeight = Width_Height(1)
            '绘制单元格相对于工作表的左边距和上边距位置
            Dim Cl As Excel.Range
            ' row_col holds (row, column) as 1-based Excel indices, and Width_Height holds (width,
            ' height) in the same units as Left and Top.
            Cl = xlSheet.Cells(row_col(0), row_col(1))
            Dim llnLeft As Single = Cl.Left
            Dim llnTop As Single = Cl.Top
            '将图片按指定宽度、高度、位置Left,Top加到excel的指定sheet中    
            xlSheet.Shapes.AddPicture(picPath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, llnLeft, llnTop, Width_Height(0), Width_Height(1)).Select()
            ' Unlocking the aspect ratio lets the given width and height stretch the picture
            ' instead of one being recomputed from the other.
            xlApp.Selection.ShapeRange.LockAspectRatio = False
            xlApp.Selection.Placement = xlApp.CursorMovement
            With xlApp.Selection.ShapeRange.Line
                .Visible = True
                .Weight = 0.5 '边框粗细     
                .ForeColor.RGB = RGB(0, 0, 0) '边框颜色     
                .Transparency = 0
            End With
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "AddPicToExcel")
        End Try
    End Sub

    Public Shared Sub EP_AddPicToExcel(ByVal picPath As String, ByVal worksheet As OfficeOpenXml.ExcelWorksheet,
                    ByVal row_col As Integer(), ByVal Width_Height As Single(), ByVal autofit As Boolean)
        Dim img As Image = Nothing
        Try
            '绘制单元格相对于工作表的左边距和上边距位置
            Dim cell As ExcelRange = worksheet.Cells(row_col(0), row_col(1))
            Dim imgWidth As Single = Width_Height(0)
            Dim imgHeight As Single = Width_Height(1)
            ' The row is set to the full box height before the picture is sized, so a centred
            ' picture fits inside it.
            worksheet.Row(row_col(0)).Height = Width_Height(1)
            img = System.Drawing.Image.FromFile(picPath)
            ' A new GUID in the name keeps repeated calls, however quick, from reusing a drawing name.
            Dim pic As OfficeOpenXml.Drawing.ExcelPicture = worksheet.Drawings.AddPicture($"image_{Guid.NewGuid():N}", img)
            Dim colOffsetPixels As Integer
            Dim rowOffsetPixels As Integer
            If autofit Then '自动调整大小,不超过单元格大小
                ' Example: for a 100x60 box and a 400x200 image, GetAdjustImageSize returns
                ' 100x50.
                Dim Width_Height2 = GetAdjustImageSize(img, CInt(Width_Height(0)), CInt(Width_Height(1)))
                imgWidth = Width_Height2.Item1
                imgHeight = Width_Height2.Item2
            End If
            ' Half the leftover space on each axis centres the picture; for the 100x50 case the
            ' column offset is 0 and the row offset is 5.
            colOffsetPixels = CInt(Math.Truncate((Width_Height(0) - imgWidth) / 2))
            rowOffsetPixels = CInt(Math.Truncate((Width_Height(1) - imgHeight) / 2))
            pic.SetSize(CInt(imgWidth), CInt(imgHeight))
            ' EPPlus positions are 0-based, hence the minus one. The extra 2 pushes the picture
            ' slightly below the row's top edge.
            pic.SetPosition(row_col(0) - 1, rowOffsetPixels + 2, row_col(1) - 1, colOffsetPixels)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "EP_AddPicToExcel")
        Finally
            ' Disposing in Finally releases the lock Image.FromFile holds on the source file, even
            ' when placement fails.
            If img IsNot Nothing Then img.Dispose()
        End Try
    End Sub
    '自动调整图片大小以适应单元格
    Private Shared Function GetAdjustImageSize(srcImage As Image, cellColumnWidthInPix As Integer,
                              cellRowHeightInPix As Integer) As Tuple(Of Integer, Integer)

        Dim imageWidth As Integer = srcImage.Width
        Dim imageHeight As Integer = srcImage.Height
        Dim imgNewWidth As Integer
        Dim imgNewHeight As Integer

        ' Cross-multiplying compares the two aspect ratios without division. For 400x200 into
        ' 100x60, 20000 is not greater than 24000, so the width is pinned at 100 and the height
        ' becomes 200*0.25 = 50.
        If (imageHeight * cellColumnWidthInPix > imageWidth * cellRowHeightInPix) Then
            imgNewHeight = cellRowHeightInPix
            Dim rate As Double = (1.0 * imgNewHeight / imageHeight)
            imgNewWidth = CInt(Math.Truncate(imageWidth * rate))
        Else
            imgNewWidth = cellColumnWidthInPix
            Dim rate As Double = (1.0 * imgNewWidth / imageWidth)
            imgNewHeight = CInt(Math.Truncate(imageHeight * rate))
        End If
        Return New Tuple(Of Integer, Integer)(imgNewWidth, imgNewHeight)
    End Function
    Private Shared Function GetWidthInPixels(cell As ExcelRange) As Integer
        ' Column width is measured in character units. Multiplying by the average digit width of
        ' the cell font converts it to pixels; for a width of 10 and a ten-digit string measuring
        ' 70 px, the result is 70.
        Dim widthInPctUnits As Double = cell.Worksheet.Column(cell.Start.Column).Width
        Dim defaultFont As Font = New Font(cell.Style.Font.Name, cell.Style.Font.Size, FontStyle.Regular)
        Dim unitsDivider As Double = Math.Round(MeasureString("1234567890", defaultFont) / 10, 2)
        '这就是一个经验值
        Return CInt(Math.Truncate(widthInPctUnits * unitsDivider))
    End Function

    Private Shared Function GetHeightInPixels(cell As ExcelRange) As Integer
        Dim heightInPoints As Double = cell.Worksheet.Row(cell.Start.Row).Height

        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Dim yDpi As Single = g.DpiY
            ' Points are 1/72 inch, so a 15 pt row at 96 DPI gives 15/72*96 = 20 pixels.
            Return CInt(Math.Truncate(heightInPoints * (1.0 / 72) * yDpi))
        End Using
    End Function

    Private Shared Function MeasureString(s As String, textFont As Font) As Single
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            ' The unlimited layout width prevents wrapping, and GenericTypographic drops the
            ' padding GDI+ otherwise adds, so the width reflects the glyphs alone.
            Return g.MeasureString(s, textFont, Integer.MaxValue, StringFormat.GenericTypographic).Width
        End Using
    End Function

    '2022.0524新增代码

    '读取表格
    Public Sub GetTable()
        Dim annName As String = ""
        Try
            ' With no open document swModel is Nothing, and the next line throws into the handler
            ' below.
            swModel = swApp.ActiveDoc
            Dim swFeatMgr As FeatureManager = swModel.FeatureManager
            Dim node As TreeControlItem = swFeatMgr.GetFeatureTreeRootItem2(swFeatMgrPane_e.swFeatMgrPaneTop)

            Dim i As Integer
            '遍历范围做了约束：从第一级开始遍历，仅遍历到第3层结束
            For i = 0 To 1 Step 1 '为确保遍历范围，添加两次搜索
                If node IsNot Nothing Then
                    ' Each pass clears the collected general-table names, so the result is what
                    ' the second pass finds. g_bomtablename is not cleared and keeps the last
                    ' match seen.
                    g_traverseLevel = 0
                    g_generaltablename = Nothing
                    traverse_node(node, 1)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：GetTable")
        End Try
    End Sub
    Public Sub traverse_node(ByVal node As TreeControlItem, Optional ByVal Level As Integer = 1)
        Try
            Dim childNode As TreeControlItem
            '检查节点类型，并限制其深度
            Dim objtype As Long
            Dim obj As Object
            Dim i As Integer = 0
            objtype = node.ObjectType
            obj = node.Object

            '检查是否为特征节点
            If objtype = swTreeControlItemType_e.swFeatureManagerItem_Feature Then
                If obj IsNot Nothing Then
                    Dim objname As String
                    objname = node.Text
                    '检查是否为总表
                    If InStr(objname, "定位点") = 0 Then
                        ' InStr returns a position, so Or combines two integers; any nonzero
                        ' result counts as a match.
                        If InStr(objname, "总表") Or InStr(objname, "General Table") Then
                            ' i restarts at 0 on every call, so it is reset to the current array
                            ' length and one slot is appended with ReDim Preserve.
                            If g_generaltablename IsNot Nothing Then i = g_generaltablename.Length
                            ReDim Preserve g_generaltablename(i)
                            g_generaltablename(i) = objname
                            i = i + 1
                        End If
                        If InStr(objname, "材料明细表") Or InStr(objname, "Bill of Materials") Then
                            g_bomtablename = objname
                        End If
                    End If
                End If
            End If

            ' The level rises before children are visited and falls afterwards. With the limit of
            ' 3, the root, its children and its grandchildren are examined, but grandchildren do
            ' not descend further.
            g_traverseLevel = g_traverseLevel + 1
            childNode = node.GetFirstChild
            While Not childNode Is Nothing And g_traverseLevel < 3 '仅读取3层
                traverse_node(childNode)
                childNode = childNode.GetNext
            End While
            g_traverseLevel = g_traverseLevel - 1

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：traverse_node")
        End Try
    End Sub

End Class
