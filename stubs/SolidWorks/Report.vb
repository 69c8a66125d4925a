' Stand-in for the SolidWorks Document Manager: the drawing-sheet members the 图纸明细 report reads
' (GetSheetNames, GetSheetFormatPath, GetSheetProperties), on the stand-in documents described in SwFile.vb.
' A <sheet> element gives its name and format as attributes, and the sheet's numbers as further attributes:
'   <sheet name="图纸1" format="A3.slddrt" paperSize="8" width="0.42" height="0.297" scale="1:2" firstAngle="true"/>
' scale "a:b" gives scale1 a and scale2 b; firstAngle true/1 gives 1; a missing number is 0.
Imports SolidWorks.StandIn

Namespace SolidWorks.Interop.swdocumentmgr

    Partial Public Class SwDMDocument18
        Private Function Sheet(ByVal name As String) As Xml.Linq.XElement
            Return File.Root.Elements("sheet").FirstOrDefault(Function(s) SwFile.Attr(s, "name") = name)
        End Function

        ''' <summary>Names of the sheets in document order (an empty array when there are none).</summary>
        Public Function GetSheetNames() As Object
            Return File.Root.Elements("sheet").Select(Function(s) SwFile.Attr(s, "name")).ToArray()
        End Function

        ''' <summary>The sheet's format path; returns 1 when the sheet exists, 0 when not.</summary>
        Public Function GetSheetFormatPath(ByVal sheetName As String, ByRef formatPath As String) As Integer
            Dim s = Sheet(sheetName)
            formatPath = SwFile.Attr(s, "format")
            Return If(s Is Nothing, 0, 1)
        End Function

        ''' <summary>
        ''' Eight doubles: paper size, width, height, scale1, scale2, first angle (1/0), template size, template
        ''' visible (1/0). Returns 0 when the sheet exists, 1 when not.
        ''' </summary>
        Public Function GetSheetProperties(ByVal sheetName As String, ByRef properties As Object) As Integer
            Dim s = Sheet(sheetName)
            Dim scale = SwFile.Attr(s, "scale")
            properties = New Double() {Val(SwFile.Attr(s, "paperSize")), Val(SwFile.Attr(s, "width")), Val(SwFile.Attr(s, "height")),
                Val(Split(scale & ":", ":")(0)), Val(Split(scale & ":", ":")(1)), If(SwFile.Flag(s, "firstAngle"), 1, 0),
                Val(SwFile.Attr(s, "templateSize")), If(SwFile.Flag(s, "templateVisible"), 1, 0)}
            Return If(s Is Nothing, 1, 0)
        End Function
    End Class

End Namespace
