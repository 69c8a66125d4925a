' Stand-in for SolidWorks and its Document Manager: the reader/writer of the plain stand-in documents
' that both sides (SolidWorks.Interop.swdocumentmgr and SolidWorks.Interop.sldworks) work on.
'
' A stand-in document is a UTF-8 XML file at the document's own path (.SLDPRT, .SLDASM, .SLDDRW; the type
' comes from the extension). Every element and attribute is optional. Paths may be relative to the
' document's folder; "\" is read as a folder separator, and paths are handed to the program with "\". Example (an assembly):
'
'   <document version="27">
'     <property name="代号" value="A-100"/>                       document-level custom property
'     <preference id="263" value="5"/>                            integer user preference (units, decimals)
'     <configuration name="默认" active="true" rebuildSaveMark="false">
'       <property name="数量" value="1"/>                          configuration-level custom property
'       <component path="sub\SUB-1.SLDASM" config="默认" suppressed="false" virtual="false"
'                  hidden="false" envelope="false" excludeFromBOM="false"/>
'     </configuration>
'     <cutitem name="方管 20x20" quantity="2"><property name="长度" value="300"/></cutitem>   parts only
'     <sheet name="图纸1" format="A3.slddrt"><property name="比例" value="1:2"/>              drawings
'       <table name="材料明细表1" type="bom"><row><cell>序号</cell><cell>代号</cell></row></table>
'     </sheet>
'     <feature name="草图1"><feature name="..."/></feature>     FeatureManager tree nodes (sheet/table count too)
'     <reference path="TOP.SLDASM"/>                              external reference (a drawing's model)
'   </document>
'
' A preview image, when there is one, is a picture file beside the document named like it plus ".png"
' (TOP.SLDASM.png).
'
' Other stand-in members load a document with New SwFile(path), read/change Root, and write it back with
' Save(); Partial so more helpers can be added in further files.
Imports System.IO
Imports System.Xml.Linq

Namespace SolidWorks.StandIn

    Partial Public Class SwFile
        Public ReadOnly FullName As String
        Public ReadOnly Doc As XDocument

        ''' <summary>Reads the document; throws FileNotFoundException or XmlException like any file read.</summary>
        Public Sub New(ByVal path As String)
            FullName = Norm(path)
            Doc = XDocument.Load(FullName, LoadOptions.PreserveWhitespace)
        End Sub

        Public ReadOnly Property Root As XElement
            Get
                Return Doc.Root
            End Get
        End Property

        Public Sub Save()
            Doc.Save(FullName, SaveOptions.DisableFormatting)
        End Sub

        ''' <summary>Full path with the platform's separator, so "\" written by the program or by hand works here too.</summary>
        Public Shared Function Norm(ByVal path As String) As String
            Return System.IO.Path.GetFullPath(path.Replace("\"c, System.IO.Path.DirectorySeparatorChar))
        End Function

        ''' <summary>A path as handed to the program, which splits paths at "\" (runs under Mono with MONO_IOMAP=all).</summary>
        Public Shared Function Shown(ByVal path As String) As String
            Return path.Replace(System.IO.Path.DirectorySeparatorChar, "\"c)
        End Function

        ''' <summary>A path held in the document, resolved against the document's folder.</summary>
        Public Function Resolve(ByVal path As String) As String
            If path = "" Then Return ""
            Return Norm(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(FullName), path.Replace("\"c, System.IO.Path.DirectorySeparatorChar)))
        End Function

        Public Function Configs() As List(Of XElement)
            Return Root.Elements("configuration").ToList()
        End Function

        ''' <summary>Configuration by name, case ignored; Nothing when there is none.</summary>
        Public Function Config(ByVal name As String) As XElement
            Return Configs().FirstOrDefault(Function(c) String.Equals(Attr(c, "name"), name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The configuration marked active, else the first one.</summary>
        Public Function ActiveConfig() As XElement
            Return If(Configs().FirstOrDefault(Function(c) Flag(c, "active")), Configs().FirstOrDefault())
        End Function

        Public Sub SetActive(ByVal cfg As XElement)
            For Each c In Configs()
                c.SetAttributeValue("active", If(c Is cfg, "true", Nothing))
            Next
        End Sub

        Public Shared Function Attr(ByVal e As XElement, ByVal name As String) As String
            If e Is Nothing OrElse e.Attribute(name) Is Nothing Then Return ""
            Return e.Attribute(name).Value
        End Function

        Public Shared Function Flag(ByVal e As XElement, ByVal name As String) As Boolean
            Dim v = Attr(e, name).Trim().ToLower()
            Return v = "true" OrElse v = "1"
        End Function

        ''' <summary>The custom properties directly under owner (document root, configuration or cut item).</summary>
        Public Shared Sub GetProps(ByVal owner As XElement, ByRef names As String(), ByRef values As String())
            Dim ps = If(owner Is Nothing, New List(Of XElement), owner.Elements("property").ToList())
            names = ps.Select(Function(p) Attr(p, "name")).ToArray()
            values = ps.Select(Function(p) Attr(p, "value")).ToArray()
        End Sub

        ''' <summary>Integer user preference; 0 when the document holds none.</summary>
        Public Function Preference(ByVal id As Integer) As XElement
            Return Root.Elements("preference").FirstOrDefault(Function(p) Attr(p, "id") = CStr(id))
        End Function

        ''' <summary>Paths of the documents this one refers to: components of every configuration and references.</summary>
        Public Function ReferencedPaths() As List(Of String)
            Return Root.Descendants().Where(Function(e) e.Name = "component" OrElse e.Name = "reference").Select(Function(e) Resolve(Attr(e, "path"))).ToList()
        End Function

        Public Shared Function IsDocPath(ByVal path As String) As Boolean
            Dim ext = System.IO.Path.GetExtension(path).ToUpper()
            Return ext = ".SLDPRT" OrElse ext = ".SLDASM" OrElse ext = ".SLDDRW"
        End Function
    End Class

End Namespace
