' Stand-in for SolidWorks and its Document Manager: the Document Manager side
' (SolidWorks.Interop.swdocumentmgr), reading the stand-in documents described in SwFile.vb. Read-only: nothing
' is written back from here. The licence key passed to GetApplication is not checked.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports SolidWorks.StandIn

Namespace SolidWorks.Interop.swdocumentmgr

    <ProgId("SwDocumentMgr.SwDMClassFactory")>
    Partial Public Class SwDMClassFactory
        Public Function GetApplication(ByVal licenseKey As String) As SwDMApplication4
            Return New SwDMApplication4()
        End Function
    End Class

    Partial Public Class SwDMApplication4
        ''' <summary>Nothing and an open error for a missing or unreadable file.</summary>
        Public Function GetDocument(ByVal fullPathName As String, ByVal docType As SwDmDocumentType, ByVal allowReadOnly As Boolean, ByRef result As SwDmDocumentOpenError) As SwDMDocument18
            Try
                Dim d = New SwDMDocument18(New SwFile(fullPathName))
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorNone
                Return d
            Catch ex As FileNotFoundException
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorFileNotFound
            Catch ex As DirectoryNotFoundException
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorFileNotFound
            Catch ex As Exception
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorFail
            End Try
            Return Nothing
        End Function

        Public Function GetSearchOptionObject() As SwDMSearchOption
            Return New SwDMSearchOption()
        End Function

        Public Function GetExternalReferenceOptionObject2() As SwDMExternalReferenceOption2
            Return New SwDMExternalReferenceOption2()
        End Function
    End Class

    Partial Public Class SwDMDocument18
        Public ReadOnly File As SwFile

        Public Sub New(ByVal f As SwFile)
            File = f
        End Sub

        Public Function GetVersion() As Integer
            Return Val(SwFile.Attr(File.Root, "version"))
        End Function

        Public ReadOnly Property ConfigurationManager As SwDMConfigurationMgr
            Get
                Return New SwDMConfigurationMgr(File)
            End Get
        End Property

        ''' <summary>Document-level properties: names, then the value in each of the other three slots.</summary>
        Public Sub GetAllCustomPropertyNamesAndValues(ByRef names As Object, ByRef types As Object, ByRef linkedTo As Object, ByRef values As Object)
            FillProps(File.Root, names, types, linkedTo, values)
        End Sub

        ''' <summary>
        ''' The program reads the values from the second, third or fourth slot depending on the caller, so all
        ''' three hold the property values (as String()); types and link expressions are not kept.
        ''' </summary>
        Friend Shared Sub FillProps(ByVal owner As XElement, ByRef names As Object, ByRef types As Object, ByRef linkedTo As Object, ByRef values As Object)
            Dim n As String() = Nothing, v As String() = Nothing
            SwFile.GetProps(owner, n, v)
            names = n
            types = v.Clone()
            linkedTo = v.Clone()
            values = v
        End Sub

        Public Function GetCutListItems2() As Object
            Return File.Root.Elements("cutitem").Select(Function(e) CObj(New SwDMCutListItem2(e))).ToArray()
        End Function

        ''' <summary>
        ''' Does nothing in this stub. The Document Manager's CloseDoc closes the document.
        ''' </summary>
        Public Sub CloseDoc()
        End Sub

        ''' <summary>Documents under the search paths (and their subfolders) that refer to this one.</summary>
        Public Function WhereUsed(ByVal searchOption As SwDMSearchOption) As Object
            Dim users As New List(Of String)
            For Each folder In searchOption.SearchPaths
                If Not Directory.Exists(SwFile.Norm(folder)) Then Continue For
                For Each p In Directory.GetFiles(SwFile.Norm(folder), "*", System.IO.SearchOption.AllDirectories)
                    If Not SwFile.IsDocPath(p) OrElse String.Equals(p, File.FullName, StringComparison.OrdinalIgnoreCase) OrElse users.Contains(p) Then Continue For
                    Try
                        If New SwFile(p).ReferencedPaths().Any(Function(r) String.Equals(r, File.FullName, StringComparison.OrdinalIgnoreCase)) Then users.Add(p)
                    Catch ex As Exception
                    End Try
                Next
            Next
            Return users.Select(AddressOf SwFile.Shown).ToArray()
        End Function

        ''' <summary>The preview picture beside the document (name & ".png") as an Image; Nothing and err 1 without one.</summary>
        Public Function GetPreviewBitmap(ByRef err As Integer) As Object
            Dim pic = File.FullName & ".png"
            err = If(System.IO.File.Exists(pic), 0, 1)
            If err <> 0 Then Return Nothing
            Return Image.FromStream(New MemoryStream(System.IO.File.ReadAllBytes(pic)))
        End Function

        ''' <summary>Fills the option's ExternalReferences with the document's references and returns their count.</summary>
        Public Function GetExternalFeatureReferences2(ByVal opt As SwDMExternalReferenceOption2) As Integer
            ' This stub reads none of the option's SearchOption, Configuration or NeedSuppress
            ' settings, which the Document Manager uses when it collects references. Every
            ' reference element of the file is listed, whatever the option holds.
            opt.ExternalReferences = File.Root.Elements("reference").Select(Function(e) SwFile.Shown(File.Resolve(SwFile.Attr(e, "path")))).ToArray()
            Return opt.ExternalReferences.Length
        End Function

        Private Function Tables(ByVal type As SwDmTableType) As IEnumerable(Of XElement)
            Dim kind = [Enum].GetName(GetType(SwDmTableType), type).Substring("swDmTableType".Length)
            Return File.Root.Descendants("table").Where(Function(t) String.Equals(SwFile.Attr(t, "type"), kind, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetTableNames(ByVal type As SwDmTableType) As Object
            Return Tables(type).Select(Function(t) SwFile.Attr(t, "name")).ToArray()
        End Function

        Public Function GetTable(ByVal name As String) As ISwDMTable4
            Dim t = File.Root.Descendants("table").FirstOrDefault(Function(e) SwFile.Attr(e, "name") = name)
            Return If(t Is Nothing, Nothing, New ISwDMTable4(t))
        End Function
    End Class

    Partial Public Class SwDMConfigurationMgr
        Public ReadOnly File As SwFile

        Public Sub New(ByVal f As SwFile)
            File = f
        End Sub

        Public Function GetActiveConfigurationName() As String
            Return SwFile.Attr(File.ActiveConfig(), "name")
        End Function

        Public Function GetConfigurationNames() As Object
            Return File.Configs().Select(Function(c) SwFile.Attr(c, "name")).ToArray()
        End Function

        Public Function GetConfigurationByName(ByVal name As String) As SwDMConfiguration14
            Dim c = File.Config(name)
            Return If(c Is Nothing, Nothing, New SwDMConfiguration14(File, c))
        End Function
    End Class

    ''' <summary>The program uses both names; SwDMConfiguration14 is what GetConfigurationByName returns.</summary>
    Partial Public Class ISwDMConfiguration14
        Public ReadOnly File As SwFile
        Public ReadOnly Element As XElement

        Public Sub New(ByVal f As SwFile, ByVal e As XElement)
            File = f
            Element = e
        End Sub

        Public Sub GetAllCustomPropertyNamesAndValues(ByRef names As Object, ByRef types As Object, ByRef linkedTo As Object, ByRef values As Object)
            SwDMDocument18.FillProps(Element, names, types, linkedTo, values)
        End Sub

        ''' <summary>The configuration's components in file order; Nothing when it has none.</summary>
        Public Function GetComponents() As Object
            Dim cs = Element.Elements("component").Select(Function(e) CObj(New ISwDMComponent7(File, e))).ToArray()
            Return If(cs.Length = 0, Nothing, cs)
        End Function

        ''' <summary>Path, referenced configuration, suppressed and virtual flag of each component, in the order of GetComponents.</summary>
        Public Sub GetReferencesInformation2(ByRef paths As String(), ByRef configs As String(), ByRef suppressed As Boolean(), ByRef isVirtual As Boolean())
            Dim cs = Element.Elements("component").ToList()
            If cs.Count = 0 Then paths = Nothing : configs = Nothing : suppressed = Nothing : isVirtual = Nothing : Return
            paths = cs.Select(Function(e) SwFile.Shown(File.Resolve(SwFile.Attr(e, "path")))).ToArray()
            configs = cs.Select(Function(e) SwFile.Attr(e, "config")).ToArray()
            suppressed = cs.Select(Function(e) SwFile.Flag(e, "suppressed")).ToArray()
            isVirtual = cs.Select(Function(e) SwFile.Flag(e, "virtual")).ToArray()
        End Sub
    End Class

    Partial Public Class SwDMConfiguration14
        Inherits ISwDMConfiguration14

        Public Sub New(ByVal f As SwFile, ByVal e As XElement)
            MyBase.New(f, e)
        End Sub
    End Class

    Partial Public Class ISwDMComponent7
        Public ReadOnly File As SwFile
        Public ReadOnly Element As XElement

        Public Sub New(ByVal f As SwFile, ByVal e As XElement)
            File = f
            Element = e
        End Sub

        Public ReadOnly Property PathName As String
            Get
                Return SwFile.Shown(File.Resolve(SwFile.Attr(Element, "path")))
            End Get
        End Property

        Public ReadOnly Property ConfigurationName As String
            Get
                Return SwFile.Attr(Element, "config")
            End Get
        End Property

        Public ReadOnly Property IsSuppressed As Boolean
            Get
                Return SwFile.Flag(Element, "suppressed")
            End Get
        End Property

        Public ReadOnly Property IsHidden As Boolean
            Get
                Return SwFile.Flag(Element, "hidden")
            End Get
        End Property

        Public ReadOnly Property IsEnvelope As Boolean
            Get
                Return SwFile.Flag(Element, "envelope")
            End Get
        End Property

        ''' <summary>1 when the component is excluded from the BOM, else 0.</summary>
        Public ReadOnly Property ExcludeFromBOM As Integer
            Get
                Return If(SwFile.Flag(Element, "excludeFromBOM"), 1, 0)
            End Get
        End Property
    End Class

    Partial Public Class SwDMCutListItem2
        Public ReadOnly Element As XElement

        Public Sub New(ByVal e As XElement)
            Element = e
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return SwFile.Attr(Element, "name")
            End Get
        End Property

        Public ReadOnly Property Quantity As Integer
            Get
                Return Val(SwFile.Attr(Element, "quantity"))
            End Get
        End Property

        ''' <summary>The item's property value ("" and err 1 when it has none); type is always "Text".</summary>
        Public Function GetCustomPropertyValue2(ByVal name As String, ByRef err As Integer, ByRef type As String) As String
            Dim p = Element.Elements("property").FirstOrDefault(Function(e) String.Equals(SwFile.Attr(e, "name"), name, StringComparison.OrdinalIgnoreCase))
            err = If(p Is Nothing, 1, 0)
            type = "Text"
            Return SwFile.Attr(p, "value")
        End Function
    End Class

    Partial Public Class SwDMSearchOption
        Public ReadOnly SearchPaths As New List(Of String)

        Public Sub AddSearchPath(ByVal path As String)
            SearchPaths.Add(path)
        End Sub
    End Class

    Partial Public Class SwDMExternalReferenceOption2
        Public Property SearchOption As SwDMSearchOption
        Public Property Configuration As String
        Public Property NeedSuppress As Boolean
        Public Property ExternalReferences As String()
    End Class

    Partial Public Class ISwDMTable4
        Public ReadOnly Element As XElement

        Public Sub New(ByVal e As XElement)
            Element = e
        End Sub

        Private Function Rows() As List(Of XElement)
            Return Element.Elements("row").ToList()
        End Function

        Public Function GetRowCount() As Integer
            Return Rows().Count
        End Function

        Public Function GetColumnCount() As Integer
            Return If(Rows().Count = 0, 0, Rows().Max(Function(r) r.Elements("cell").Count()))
        End Function

        ''' <summary>Cell text at 0-based row and column; "" outside the table.</summary>
        Public Sub GetCellText(ByVal row As Integer, ByVal col As Integer, ByRef text As String)
            Dim r = Rows().ElementAtOrDefault(row)
            text = If(r Is Nothing, "", If(r.Elements("cell").ElementAtOrDefault(col)?.Value, ""))
        End Sub
    End Class

End Namespace
