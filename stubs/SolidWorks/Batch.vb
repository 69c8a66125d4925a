' Stand-in for SolidWorks: the members the batch operations (批量操作) call, over the stand-in documents of
' SwFile.vb. What they change is kept in the document and written by Save3:
'   - sheet format of a drawing sheet: <sheet format="...">, set by Sheet.SetTemplateName + ReloadTemplate
'     (the format file must exist; the path is kept as given, a bare name is looked up beside the drawing);
'   - custom properties: <property> under the document (configuration "") or under a configuration;
'   - material of a part configuration: <configuration material="45" materialDb="...">; only a material
'     that the material database file names (any element <material name="..."> in it) is set;
'   - a configuration whose rebuilt data was saved carries rebuilt="true" (EditRebuildAll rebuilds all of
'     them; Save3 stores those marked with AddRebuildSaveMark).
' A file written by SaveAs or PrintOut2 is not a rendering: it is a plain text stand-in of the target format
' that names its format, its source document and, for drawings, the sheets it holds.
Imports System.IO
Imports System.Xml.Linq
Imports SolidWorks.Interop.swconst
Imports SolidWorks.StandIn

Namespace SolidWorks.Interop.swconst
    Public Enum swExportDataFileType_e
        swExportPdfData = 1
    End Enum

    Public Enum swExportDataSheetsToExport_e
        swExportData_ExportCurrentSheet = 1
        swExportData_ExportAllSheets = 2
    End Enum

    Public Enum swUserPreferenceIntegerValue_e
        swDxfMultiSheetOption = 1
    End Enum

    Public Enum swDxfMultisheet_e
        swDxfActiveSheetOnly = 0
        swDxfMultiSheet = 2
    End Enum

    Public Enum swCustomInfoType_e
        swCustomInfoText = 30
    End Enum
End Namespace

Namespace SolidWorks.Interop.sldworks

    Partial Public Class SldWorks
        ''' <summary>Application-wide integer options (export options); 0 when never set.</summary>
        Public ReadOnly Preferences As New Dictionary(Of Integer, Integer)

        Public Function SetUserPreferenceIntegerValue(ByVal userPreferenceValue As Integer, ByVal value As Integer) As Boolean
            Preferences(userPreferenceValue) = value
            Return True
        End Function

        Public Function GetUserPreferenceIntegerValue(ByVal userPreferenceValue As Integer) As Integer
            Return If(Preferences.ContainsKey(userPreferenceValue), Preferences(userPreferenceValue), 0)
        End Function

        Public Function GetExportFileData(ByVal fileDataType As Integer) As Object
            Return If(fileDataType = swExportDataFileType_e.swExportPdfData, New ExportPdfData(), Nothing)
        End Function
    End Class

    Partial Public Class ExportPdfData
        Public Property ExportAs3D As Boolean
        Public AllSheets As Boolean

        Public Function SetSheets(ByVal which As Integer, ByVal sheets As Object) As Boolean
            AllSheets = (which = swExportDataSheetsToExport_e.swExportData_ExportAllSheets)
            Return True
        End Function
    End Class

    Partial Public Class Configuration
        ''' <summary>The document the configuration belongs to (set where the configuration is handed out).</summary>
        Public Model As ModelDoc2

        ''' <summary>The assembly itself as a component: its children are the components of this configuration.</summary>
        Public Function GetRootComponent3(ByVal resolve As Boolean) As Component2
            Return New Component2(Model.App, Model.File, New XElement("component", New XAttribute("path", Model.File.FullName), New XAttribute("config", Name)))
        End Function
    End Class

    Partial Public Class ModelDoc2
        Private Function PropOwner(ByVal configuration As String) As XElement
            Return If(configuration = "", File.Root, File.Config(configuration))
        End Function

        Private Function Prop(ByVal configuration As String, ByVal fieldName As String) As XElement
            Dim owner = PropOwner(configuration)
            If owner Is Nothing Then Return Nothing
            Return owner.Elements("property").FirstOrDefault(Function(p) String.Equals(SwFile.Attr(p, "name"), fieldName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The property's value as written; "" when there is none.</summary>
        Public Function GetCustomInfoValue(ByVal configuration As String, ByVal fieldName As String) As String
            Return SwFile.Attr(Prop(configuration, fieldName), "value")
        End Function

        ''' <summary>False when the property already exists or the configuration does not.</summary>
        Public Function AddCustomInfo3(ByVal configuration As String, ByVal fieldName As String, ByVal fieldType As Integer, ByVal fieldValue As String) As Boolean
            Dim owner = PropOwner(configuration)
            If owner Is Nothing OrElse fieldName = "" OrElse Prop(configuration, fieldName) IsNot Nothing Then Return False
            Dim p = New XElement("property", New XAttribute("name", fieldName), New XAttribute("value", fieldValue))
            Dim last = owner.Elements("property").LastOrDefault()
            If last Is Nothing Then owner.AddFirst(p) Else last.AddAfterSelf(p)
            Return True
        End Function

        ''' <summary>False when there is no such property.</summary>
        Public Function DeleteCustomInfo2(ByVal configuration As String, ByVal fieldName As String) As Boolean
            Dim p = Prop(configuration, fieldName)
            If p Is Nothing Then Return False
            p.Remove()
            Return True
        End Function

        ''' <summary>Sets the material when the database file names it; otherwise nothing changes.</summary>
        Public Sub SetMaterialPropertyName2(ByVal configName As String, ByVal database As String, ByVal name As String)
            Dim c = File.Config(configName)
            If c Is Nothing OrElse name = "" OrElse Not System.IO.File.Exists(SwFile.Norm(database)) Then Return
            If Not XDocument.Load(SwFile.Norm(database)).Descendants().Any(Function(e) e.Name.LocalName = "material" AndAlso String.Equals(SwFile.Attr(e, "name"), name, StringComparison.OrdinalIgnoreCase)) Then Return
            c.SetAttributeValue("material", name)
            c.SetAttributeValue("materialDb", database)
        End Sub

        Public Function GetMaterialPropertyName2(ByVal configName As String, ByRef database As String) As String
            Dim c = File.Config(configName)
            database = SwFile.Attr(c, "materialDb")
            Return SwFile.Attr(c, "material")
        End Function

        ''' <summary>Prints every sheet (or the model); only printing to a file is possible here.</summary>
        Public Sub PrintOut2(ByVal fromPage As Integer, ByVal toPage As Integer, ByVal numCopies As Integer, ByVal collate As Boolean, ByVal printer As String, ByVal scale As Double, ByVal printToFile As Boolean, ByVal printFileName As String)
            If Not printToFile Then Return
            WriteStandIn(printFileName, "print (" & printer & ")", True)
        End Sub

        ''' <summary>Writes the stand-in of the target format and, for drawings, the sheets it holds.</summary>
        Friend Sub WriteStandIn(ByVal fileName As String, ByVal format As String, ByVal allSheets As Boolean)
            Dim sheets = File.Root.Elements("sheet").Select(Function(s) SwFile.Attr(s, "name")).ToList()
            Dim text = "stand-in " & format & " file (not a rendering)" & vbLf & "format=" & format & vbLf & "source=" & File.FullName & vbLf
            If TypeOf Me Is DrawingDoc Then text &= "sheets=" & String.Join("|", If(allSheets, sheets, sheets.Take(1))) & vbLf
            System.IO.File.WriteAllText(SwFile.Norm(fileName), text)
        End Sub
    End Class

    Partial Public Class ModelDocExtension
        ''' <summary>
        ''' Export by the target's extension: drawings to PDF/DWG/DXF, parts and assemblies to STEP/STP, X_T, SAT,
        ''' STL, IGS or (3D) PDF. A drawing holds its first sheet only, unless all sheets are asked for (PDF: the
        ''' export data; DWG/DXF: the application's multi-sheet option).
        ''' </summary>
        Public Function SaveAs(ByVal name As String, ByVal version As Integer, ByVal options As Integer, ByVal exportData As Object, ByRef errors As Integer, ByRef warnings As Integer) As Boolean
            warnings = 0
            Dim ext = Path.GetExtension(name).TrimStart("."c).ToUpper()
            Dim drawing = TypeOf Model Is DrawingDoc
            Dim pdf = TryCast(exportData, ExportPdfData)
            If Not If(drawing, {"PDF", "DWG", "DXF"}, {"STEP", "STP", "X_T", "SAT", "STL", "IGS", "PDF"}).Contains(ext) Then
                errors = 1
                Return False
            End If
            Dim allSheets = If(ext = "PDF", pdf IsNot Nothing AndAlso pdf.AllSheets, Model.App.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDxfMultiSheetOption) = swDxfMultisheet_e.swDxfMultiSheet)
            Model.WriteStandIn(name, If(pdf IsNot Nothing AndAlso pdf.ExportAs3D, "3D PDF", ext), allSheets)
            errors = 0
            Return True
        End Function
    End Class

    Partial Public Class DrawingDoc
        Public Function GetSheetNames() As Object
            Return File.Root.Elements("sheet").Select(Function(s) SwFile.Attr(s, "name")).ToArray()
        End Function

        Public Function Sheet(ByVal name As String) As Sheet
            Dim s = File.Root.Elements("sheet").FirstOrDefault(Function(e) SwFile.Attr(e, "name") = name)
            Return If(s Is Nothing, Nothing, New Sheet(File, s))
        End Function
    End Class

    Partial Public Class Sheet
        Public ReadOnly File As SwFile
        Public ReadOnly Element As XElement
        Private _template As String

        Public Sub New(ByVal file As SwFile, ByVal e As XElement)
            Me.File = file
            Element = e
            _template = SwFile.Attr(e, "format")
        End Sub

        Public Function GetName() As String
            Return SwFile.Attr(Element, "name")
        End Function

        Public Function GetTemplateName() As String
            Return SwFile.Attr(Element, "format")
        End Function

        Public Function SetTemplateName(ByVal name As String) As Boolean
            _template = name
            Return True
        End Function

        ''' <summary>0 when the sheet now uses the format named by SetTemplateName, 2 when that file does not exist.</summary>
        Public Function ReloadTemplate(ByVal keepModifications As Boolean) As Integer
            If Not System.IO.File.Exists(File.Resolve(_template)) Then Return 2
            Element.SetAttributeValue("format", _template)
            Return 0
        End Function
    End Class

End Namespace
