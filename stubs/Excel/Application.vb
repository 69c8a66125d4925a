' 替身：Excel 互操作 (Microsoft.Office.Interop.Excel) 的 Application、Workbooks、Workbook、Sheets。
' 本机没有 Excel，真实的读写交给 EPPlus 4.5.3.3（.xlsx）；只写程序调用到的成员。
Imports System.IO
Imports System.Runtime.InteropServices
Imports OfficeOpenXml

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As Workbooks
        ' 最近一次 Select() 的对象：Range 或 Shape
        Public Property Selection As Object
        ' Copy() 记下的区域，Worksheet.Paste() 取用；赋 False 或 Nothing 即清除
        Friend CopySource As Range

        Public Property CutCopyMode As Object
            Get
                Return If(CopySource Is Nothing, CObj(False), CObj(1))
            End Get
            Set(value As Object)
                If value Is Nothing OrElse Not CBool(value) Then CopySource = Nothing
            End Set
        End Property

        ' xlLogicalCursor
        Public ReadOnly Property CursorMovement As Integer = 1

        ''' <summary>
        ''' Closes every open workbook and drops unsaved changes without reading DisplayAlerts,
        ''' whereas Excel asks about saving when alerts are on.
        ''' </summary>
        Public Sub Quit()
            For Each wb In Workbooks.List.ToArray()
                wb.Close()
            Next
            Selection = Nothing
            CopySource = Nothing
        End Sub
    End Class

    ' CreateObject("Excel.Application") 得到的类
    <ComVisible(True), ProgId("Excel.Application")>
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Private ReadOnly App As Application
        Friend ReadOnly List As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        Public Function Open(Filename As String) As Workbook
            Dim fi As New FileInfo(Filename)
            ' A missing file throws FileNotFoundException here, where Excel interop raises a
            ' COMException.
            If Not fi.Exists Then Throw New FileNotFoundException("找不到文件 " & Filename, Filename)
            Dim wb As New Workbook(App, New ExcelPackage(fi))
            List.Add(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Pkg As ExcelPackage
        Private ReadOnly Wrapped As New Dictionary(Of ExcelWorksheet, Worksheet)

        Friend Sub New(app As Application, pkg As ExcelPackage)
            Me.App = app
            Me.Pkg = pkg
        End Sub

        Friend Function Wrap(ws As ExcelWorksheet) As Worksheet
            If Not Wrapped.ContainsKey(ws) Then Wrapped(ws) = New Worksheet(Me, ws)
            Return Wrapped(ws)
        End Function

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public Sub SaveAs(Filename As String)
            ' Overwrites an existing file without prompting, even with DisplayAlerts on, where
            ' Excel asks first.
            Pkg.SaveAs(New FileInfo(Filename))
        End Sub

        Public Sub Close()
            Pkg.Dispose()
            App.Workbooks.List.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly Book As Workbook

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        ' 按序号（从 1 起）或按名称
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                Dim ws As ExcelWorksheet = Nothing
                If TypeOf Index Is String Then
                    ws = Book.Pkg.Workbook.Worksheets(CStr(Index))
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= Count Then
                    ws = Book.Pkg.Workbook.Worksheets(CInt(Index))
                End If
                If ws Is Nothing Then Throw New COMException("下标越界", &H8002000B)
                Return Book.Wrap(ws)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Book.Pkg.Workbook.Worksheets.Count
            End Get
        End Property

        ' 先取快照，遍历中 Delete() 工作表也无妨
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Book.Pkg.Workbook.Worksheets.Select(Function(ws) Book.Wrap(ws)).ToList().GetEnumerator()
        End Function
    End Class

End Namespace
