' 替身：Excel 互操作 (Microsoft.Office.Interop.Excel) 的 Range，交给 EPPlus 4.5.3.3。
' 区域是工作表上的矩形 R1:C1-R2:C2（行列从 1 起）；整行区域的列为 1 到最大列。
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.Sheet = sheet
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
        End Sub

        Private ReadOnly Property Ws As ExcelWorksheet
            Get
                Return Sheet.Ws
            End Get
        End Property

        Private ReadOnly Property App As Application
            Get
                Return Sheet.Book.App
            End Get
        End Property

        Private ReadOnly Property Cells As ExcelRange
            Get
                Return Ws.Cells(R1, C1, R2, C2)
            End Get
        End Property

        Private ReadOnly Property WholeRows As Boolean
            Get
                Return C1 = 1 AndAlso C2 = ExcelPackage.MaxColumns
            End Get
        End Property

        ' 空单元格为 Nothing；多个单元格时为二维数组 (1 To 行, 1 To 列)。
        ' 写入：标量写入每个单元格，二维数组按位置写入；写 "" 即清空单元格。
        Public Property Value As Object
            Get
                If R1 = R2 AndAlso C1 = C2 Then Return Ws.Cells(R1, C1).Value
                Dim a As Array = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r = R1 To R2
                    For c = C1 To C2
                        a.SetValue(Ws.Cells(r, c).Value, r - R1 + 1, c - C1 + 1)
                    Next
                Next
                Return a
            End Get
            Set(value As Object)
                ' A one-dimensional array fails at GetLowerBound(1), and cells outside a smaller
                ' two-dimensional array keep their old values; Excel writes a one-dimensional
                ' array across a row and fills the excess cells with #N/A.
                Dim arr As Array = TryCast(value, Array)
                For r = R1 To R2
                    For c = C1 To C2
                        Dim v As Object = value
                        If arr IsNot Nothing Then
                            Dim i As Integer = arr.GetLowerBound(0) + r - R1
                            Dim j As Integer = arr.GetLowerBound(1) + c - C1
                            If i > arr.GetUpperBound(0) OrElse j > arr.GetUpperBound(1) Then Continue For
                            v = arr.GetValue(i, j)
                        End If
                        If TypeOf v Is String AndAlso CStr(v) = "" Then v = Nothing
                        Ws.Cells(r, c).Value = v
                    Next
                Next
            End Set
        End Property

        ' 列宽、行高换算成磅，与 EPPlus 放置图片时的像素换算一致
        Private Function ColPoints(c As Integer) As Single
            Dim col As ExcelColumn = Ws.Column(c)
            If col.Hidden Then Return 0
            Dim mdw As Decimal = Ws.Workbook.MaxFontWidth
            Return CSng(Decimal.Truncate(((256D * CDec(col.Width) + Decimal.Truncate(128D / mdw)) / 256D) * mdw) * 0.75)
        End Function

        Private Function RowPoints(r As Integer) As Single
            Dim row As ExcelRow = Ws.Row(r)
            Return If(row.Hidden, 0, CSng(row.Height))
        End Function

        Public ReadOnly Property Width As Single
            Get
                Dim w As Single = 0
                For c = C1 To C2
                    w += ColPoints(c)
                Next
                Return w
            End Get
        End Property

        Public ReadOnly Property Height As Single
            Get
                Dim h As Single = 0
                For r = R1 To R2
                    h += RowPoints(r)
                Next
                Return h
            End Get
        End Property

        Public ReadOnly Property Left As Single
            Get
                Dim w As Single = 0
                For c = 1 To C1 - 1
                    w += ColPoints(c)
                Next
                Return w
            End Get
        End Property

        Public ReadOnly Property Top As Single
            Get
                Dim h As Single = 0
                For r = 1 To R1 - 1
                    h += RowPoints(r)
                Next
                Return h
            End Get
        End Property

        ' 各行同高时为行高，否则 DBNull（Excel 的 Null）
        Public Property RowHeight As Object
            Get
                Dim h As Double = Ws.Row(R1).Height
                For r = R1 + 1 To R2
                    If Ws.Row(r).Height <> h Then Return DBNull.Value
                Next
                Return h
            End Get
            Set(value As Object)
                For r = R1 To R2
                    Ws.Row(r).Height = CDbl(value)
                Next
            End Set
        End Property

        Public ReadOnly Property Address As String
            Get
                If WholeRows Then Return "$" & R1 & ":$" & R2
                If R1 = R2 AndAlso C1 = C2 Then Return ExcelCellBase.GetAddress(R1, C1, True)
                Return ExcelCellBase.GetAddress(R1, C1, R2, C2, True)
            End Get
        End Property

        Public ReadOnly Property Resize(RowSize As Integer, ColumnSize As Integer) As Range
            Get
                Return New Range(Sheet, R1, C1, R1 + RowSize - 1, C1 + ColumnSize - 1)
            End Get
        End Property

        ' 所含的整行
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, R1, 1, R2, ExcelPackage.MaxColumns)
            End Get
        End Property

        ' 与区域相交的原合并区一并并入；只留左上角的值
        Public Sub Merge()
            Dim r1 = Me.R1, c1 = Me.C1, r2 = Me.R2, c2 = Me.C2
            For Each m As String In Ws.MergedCells.ToList()
                If m Is Nothing Then Continue For ' EPPlus 拆开的合并区留下空位
                Dim a As New ExcelAddress(m)
                If a.Start.Row <= r2 AndAlso a.End.Row >= r1 AndAlso a.Start.Column <= c2 AndAlso a.End.Column >= c1 Then
                    r1 = Math.Min(r1, a.Start.Row) : c1 = Math.Min(c1, a.Start.Column)
                    r2 = Math.Max(r2, a.End.Row) : c2 = Math.Max(c2, a.End.Column)
                End If
            Next
            For r = r1 To r2
                For c = c1 To c2
                    If r <> r1 OrElse c <> c1 Then Ws.Cells(r, c).Value = Nothing
                Next
            Next
            Ws.Cells(r1, c1, r2, c2).Merge = True
        End Sub

        Public ReadOnly Property Font As RangeFont
            Get
                Return New RangeFont(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As RangeBorders
            Get
                Return New RangeBorders(Me)
            End Get
        End Property

        Public Sub [Select]()
            App.Selection = Me
            Ws.Select(ExcelCellBase.GetAddress(R1, C1, R2, C2), True)
        End Sub

        ''' <summary>
        ''' Only records this range for Worksheet.Paste and puts nothing on the clipboard, unlike
        ''' Excel.
        ''' </summary>
        Public Sub Copy()
            App.CopySource = Me
        End Sub

        ' 只有整行的删除（下方各行上移）
        Public Sub Delete()
            ' Any range that is not whole rows throws here, while Excel deletes any range and
            ' shifts the cells.
            If Not WholeRows Then Throw New NotSupportedException("只支持删除整行")
            Ws.DeleteRow(R1, R2 - R1 + 1)
        End Sub

        ' 行分组：各行大纲级别加 1
        Public Sub Group()
            For r = R1 To R2
                Ws.Row(r).OutlineLevel += 1
            Next
        End Sub

        ' 粘贴：值、格式、区内的合并；整行复制时连同行高
        Friend Sub CopyTo(dest As Worksheet, row As Integer, col As Integer)
            Dim c2 As Integer = Me.C2
            If WholeRows Then c2 = If(Ws.Dimension Is Nothing, C1, Ws.Dimension.End.Column)
            Dim target As ExcelRange = dest.Ws.Cells(row, col, row + R2 - R1, col + c2 - C1)
            target.Merge = False
            Ws.Cells(R1, C1, R2, c2).Copy(target)
            If WholeRows Then
                For r = R1 To R2
                    dest.Ws.Row(row + r - R1).Height = Ws.Row(r).Height
                Next
            End If
        End Sub

        Public Class RangeFont
            Private ReadOnly Rng As Range

            Friend Sub New(rng As Range)
                Me.Rng = rng
            End Sub

            Public Property Italic As Object
                Get
                    Return Rng.Cells.Style.Font.Italic
                End Get
                Set(value As Object)
                    Rng.Cells.Style.Font.Italic = CBool(value)
                End Set
            End Property
        End Class

        Public Class RangeBorders
            Private ReadOnly Rng As Range

            Friend Sub New(rng As Range)
                Me.Rng = rng
            End Sub

            ' 1 = xlContinuous（细实线），-4142 = xlLineStyleNone
            Public Property LineStyle As Object
                Get
                    Return If(Rng.Cells.Style.Border.Top.Style = ExcelBorderStyle.None, -4142, 1)
                End Get
                Set(value As Object)
                    ' Every value other than -4142 gives a thin continuous line, whereas Excel
                    ' keeps the dashed, dotted and other styles apart.
                    Dim s As ExcelBorderStyle = If(CInt(value) = -4142, ExcelBorderStyle.None, ExcelBorderStyle.Thin)
                    With Rng.Cells.Style.Border
                        .Top.Style = s : .Bottom.Style = s : .Left.Style = s : .Right.Style = s
                    End With
                End Set
            End Property
        End Class
    End Class

End Namespace
