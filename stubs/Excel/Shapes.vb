' 替身：Excel 互操作 (Microsoft.Office.Interop.Excel) 的 Shapes、Shape（图片），以及 Microsoft.Office.Core.MsoTriState。
' 图片由 EPPlus 4.5.3.3 嵌入工作表；位置、大小以磅给出，按 96 DPI 换成像素。
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Core
Imports OfficeOpenXml.Drawing

Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoCTrue = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.Excel

    Public Class Shapes
        Private ReadOnly Sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.Sheet = sheet
        End Sub

        ''' <summary>
        ''' LinkToFile and SaveWithDocument are ignored and the picture is always embedded, unlike
        ''' Excel, which can link to the file; a Width or Height of -1 is scaled like any number
        ''' instead of keeping the picture's own size.
        ''' </summary>
        Public Function AddPicture(Filename As String, LinkToFile As MsoTriState, SaveWithDocument As MsoTriState, Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            Dim drawings As ExcelDrawings = Sheet.Ws.Drawings
            Dim n As Integer = drawings.Count + 1
            While drawings("Picture " & n) IsNot Nothing
                n += 1
            End While
            Dim pic As ExcelPicture = drawings.AddPicture("Picture " & n, New FileInfo(Filename))
            pic.SetPosition(CInt(Math.Round(Top / 0.75)), CInt(Math.Round(Left / 0.75)))
            pic.SetSize(CInt(Math.Round(Width / 0.75)), CInt(Math.Round(Height / 0.75)))
            Return New Shape(Sheet, pic)
        End Function
    End Class

    Public Class Shape
        Private ReadOnly Sheet As Worksheet
        Friend ReadOnly Pic As ExcelPicture

        Friend Sub New(sheet As Worksheet, pic As ExcelPicture)
            Me.Sheet = sheet
            Me.Pic = pic
        End Sub

        Public Sub [Select]()
            Sheet.Book.App.Selection = Me
        End Sub

        ' 只选了一个图形，ShapeRange 就是它本身
        Public ReadOnly Property ShapeRange As Shape
            Get
                Return Me
            End Get
        End Property

        ' 图片在绘图 XML 中的 xdr:pic 节点
        Friend Function PicNode(path As String) As XmlElement
            Dim doc As XmlDocument = Sheet.Ws.Drawings.DrawingXml
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("xdr", "http://schemas.openxmlformats.org/drawingml/2006/spreadsheetDrawing")
            ns.AddNamespace("a", "http://schemas.openxmlformats.org/drawingml/2006/main")
            Return doc.SelectSingleNode("//xdr:pic[xdr:nvPicPr/xdr:cNvPr/@name='" & Pic.Name & "']/" & path, ns)
        End Function

        Public WriteOnly Property LockAspectRatio As Object
            Set(value As Object)
                PicNode("xdr:nvPicPr/xdr:cNvPicPr/a:picLocks").SetAttribute("noChangeAspect", If(CBool(value), "1", "0"))
            End Set
        End Property

        ' 1 = xlMoveAndSize，2 = xlMove，3 = xlFreeFloating
        Public WriteOnly Property Placement As Integer
            Set(value As Integer)
                Pic.EditAs = If(value = 1, eEditAs.TwoCell, If(value = 2, eEditAs.OneCell, eEditAs.Absolute))
            End Set
        End Property

        Public ReadOnly Property Line As LineFormat
            Get
                Return New LineFormat(Me)
            End Get
        End Property

        ' 图片的边框线
        Public Class LineFormat
            Private ReadOnly Shp As Shape

            Friend Sub New(shp As Shape)
                Me.Shp = shp
            End Sub

            Public WriteOnly Property Visible As Object
                Set(value As Object)
                    Shp.Pic.Border.LineStyle = eLineStyle.Solid
                    Shp.Pic.Border.Fill.Style = If(CBool(value), eFillStyle.SolidFill, eFillStyle.NoFill)
                End Set
            End Property

            ' 磅；EPPlus 只收整数磅，故直接写 a:ln/@w（EMU）
            Public WriteOnly Property Weight As Single
                Set(value As Single)
                    Shp.Pic.Border.LineStyle = eLineStyle.Solid
                    Shp.PicNode("xdr:spPr/a:ln").SetAttribute("w", CInt(value * 12700).ToString())
                End Set
            End Property

            Public ReadOnly Property ForeColor As ColorFormat
                Get
                    Return New ColorFormat(Shp)
                End Get
            End Property

            ' 0 到 1；EPPlus 设透明度时会把颜色重置为默认色，故先记下再写回
            Public WriteOnly Property Transparency As Single
                Set(value As Single)
                    Dim c As System.Drawing.Color = Shp.Pic.Border.Fill.Color
                    Shp.Pic.Border.Fill.Transparancy = CInt(value * 100)
                    Shp.Pic.Border.Fill.Color = c
                End Set
            End Property
        End Class

        Public Class ColorFormat
            Private ReadOnly Shp As Shape

            Friend Sub New(shp As Shape)
                Me.Shp = shp
            End Sub

            ' VB 的 RGB() 值：R + G*256 + B*65536
            Public WriteOnly Property RGB As Integer
                Set(value As Integer)
                    Shp.Pic.Border.Fill.Color = System.Drawing.Color.FromArgb(value And &HFF, (value >> 8) And &HFF, (value >> 16) And &HFF)
                End Set
            End Property
        End Class
    End Class

End Namespace
