' 替身：Excel 互操作 (Microsoft.Office.Interop.Excel) 的 Worksheet、PageSetup，交给 EPPlus 4.5.3.3。
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports OfficeOpenXml

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Ws As ExcelWorksheet

        Friend Sub New(book As Workbook, ws As ExcelWorksheet)
            Me.Book = book
            Me.Ws = ws
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Ws.Name
            End Get
        End Property

        Public ReadOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
            Get
                Return New Range(Me, RowIndex, ColumnIndex, RowIndex, ColumnIndex)
            End Get
        End Property

        ' Range(单元格, 单元格)、Range("A1") / Range("A1:C3")、Range(地址, Missing.Value)
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = ToRange(Cell1)
                If Cell2 Is Nothing OrElse TypeOf Cell2 Is Missing Then Return a
                Dim b As Range = ToRange(Cell2)
                Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End Get
        End Property

        Private Function ToRange(cell As Object) As Range
            If TypeOf cell Is Range Then Return cell
            Dim ad As New ExcelAddress(CStr(cell))
            Return New Range(Me, ad.Start.Row, ad.Start.Column, ad.End.Row, ad.End.Column)
        End Function

        ' Rows(5) 或 Rows("3:8")：整行
        Public ReadOnly Property Rows(RowIndex As Object) As Range
            Get
                Dim p() As String = CStr(RowIndex).Split(":"c)
                Return New Range(Me, CInt(p(0)), 1, CInt(p(p.Length - 1)), ExcelPackage.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Me)
            End Get
        End Property

        ''' <summary>
        ''' Deletes the sheet at once, ignoring DisplayAlerts, where Excel asks for confirmation
        ''' when alerts are on.
        ''' </summary>
        Public Sub Delete()
            Book.Pkg.Workbook.Worksheets.Delete(Ws)
        End Sub

        ' 把 Copy() 记下的区域贴到当前选区的左上角
        Public Sub Paste()
            ' Takes the range recorded by Range.Copy instead of the clipboard and needs a Range
            ' selection; Excel pastes whatever the clipboard holds.
            Dim src As Range = Book.App.CopySource
            Dim dst As Range = TryCast(Book.App.Selection, Range)
            If src Is Nothing OrElse dst Is Nothing Then Throw New COMException("Worksheet 类的 Paste 方法无效")
            src.CopyTo(Me, dst.R1, dst.C1)
        End Sub
    End Class

    Public Class PageSetup
        Private ReadOnly Sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.Sheet = sheet
        End Sub

        Public Property PrintArea As String
            Get
                Dim pa As ExcelRangeBase = Sheet.Ws.PrinterSettings.PrintArea
                Return If(pa Is Nothing, "", pa.Address)
            End Get
            Set(value As String)
                Sheet.Ws.PrinterSettings.PrintArea = Sheet.Ws.Cells(value)
            End Set
        End Property
    End Class

End Namespace
