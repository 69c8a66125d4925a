' Stand-in for SolidWorks and its Document Manager: the SolidWorks application side
' (SolidWorks.Interop.sldworks). Opens the stand-in documents described in SwFile.vb as models; their changes
' (configurations, rebuild marks, user preferences) are kept in memory and written to the file by Save3.
Imports System.IO
Imports System.Xml.Linq
Imports SolidWorks.Interop.swconst
Imports SolidWorks.StandIn

Namespace SolidWorks.Interop.sldworks

    ''' <summary>The session: the open documents, the last one activated is ActiveDoc.</summary>
    Partial Public Class SldWorks
        Public Property Visible As Boolean
        Public ReadOnly OpenDocs As New List(Of ModelDoc2)
        Private _active As ModelDoc2

        Public ReadOnly Property ActiveDoc As ModelDoc2
            Get
                Return _active
            End Get
        End Property

        Public Function FindDoc(ByVal path As String) As ModelDoc2
            Dim full = SwFile.Norm(path)
            Return OpenDocs.FirstOrDefault(Function(m) String.Equals(m.File.FullName, full, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Opens (or re-activates) a document; Nothing with errors set when it is missing or unreadable.</summary>
        Public Function OpenDoc6(ByVal fileName As String, ByVal type As Integer, ByVal options As Integer, ByVal configuration As String, ByRef errors As Integer, ByRef warnings As Integer) As ModelDoc2
            errors = 0
            warnings = 0
            Dim m As ModelDoc2
            Try
                m = FindDoc(fileName)
                If m Is Nothing Then
                    m = ModelDoc2.Create(Me, New SwFile(fileName))
                    OpenDocs.Add(m)
                End If
            Catch ex As Exception When TypeOf ex Is FileNotFoundException OrElse TypeOf ex Is DirectoryNotFoundException
                errors = swFileLoadError_e.swFileNotFoundError
                Return Nothing
            Catch ex As Exception
                errors = swFileLoadError_e.swGenericError
                Return Nothing
            End Try
            _active = m
            Return m
        End Function

        ''' <summary>Closes the document without saving; the last still open one becomes active.</summary>
        Public Sub CloseDoc(ByVal name As String)
            Dim m = FindDoc(name)
            If m Is Nothing Then Return
            OpenDocs.Remove(m)
            If _active Is m Then _active = OpenDocs.LastOrDefault()
        End Sub
    End Class

    Partial Public Class SldWorksClass
        Inherits SldWorks
    End Class

    Partial Public Class ModelDoc2
        Public ReadOnly App As SldWorks
        Public ReadOnly File As SwFile

        Public Sub New(ByVal app As SldWorks, ByVal file As SwFile)
            Me.App = app
            Me.File = file
        End Sub

        ''' <summary>An AssemblyDoc or DrawingDoc by extension, a ModelDoc2 for parts.</summary>
        Public Shared Function Create(ByVal app As SldWorks, ByVal file As SwFile) As ModelDoc2
            Select Case Path.GetExtension(file.FullName).ToUpper()
                Case ".SLDASM" : Return New AssemblyDoc(app, file)
                Case ".SLDDRW" : Return New DrawingDoc(app, file)
            End Select
            Return New ModelDoc2(app, file)
        End Function

        Public Function GetPathName() As String
            Return SwFile.Shown(File.FullName)
        End Function

        Public Function GetConfigurationNames() As Object
            Return File.Configs().Select(Function(c) SwFile.Attr(c, "name")).ToArray()
        End Function

        Public Function GetConfigurationByName(ByVal name As String) As Configuration
            Dim c = File.Config(name)
            Return If(c Is Nothing, Nothing, New Configuration(c))
        End Function

        Public ReadOnly Property ConfigurationManager As ConfigurationManager
            Get
                Return New ConfigurationManager(Me)
            End Get
        End Property

        Public ReadOnly Property Extension As ModelDocExtension
            Get
                Return New ModelDocExtension(Me)
            End Get
        End Property

        Public ReadOnly Property FeatureManager As FeatureManager
            Get
                Return New FeatureManager(Me)
            End Get
        End Property

        ''' <summary>Renames a configuration; False when it does not exist or another one has the new name.</summary>
        Public Function EditConfiguration3(ByVal name As String, ByVal newName As String, ByVal comment As String, ByVal alternateName As String, ByVal options As Integer) As Boolean
            Dim c = File.Config(name)
            If c Is Nothing OrElse newName = "" OrElse (File.Config(newName) IsNot Nothing AndAlso File.Config(newName) IsNot c) Then Return False
            c.SetAttributeValue("name", newName)
            Return True
        End Function

        ''' <summary>Makes the configuration the active one.</summary>
        Public Function ShowConfiguration2(ByVal name As String) As Boolean
            Dim c = File.Config(name)
            If c Is Nothing Then Return False
            File.SetActive(c)
            Return True
        End Function

        ''' <summary>False for a missing or the active configuration, as SolidWorks keeps the active one.</summary>
        Public Function DeleteConfiguration2(ByVal name As String) As Boolean
            Dim c = File.Config(name)
            If c Is Nothing OrElse c Is File.ActiveConfig() Then Return False
            c.Remove()
            Return True
        End Function

        Public Function Save3(ByVal options As Integer, ByRef errors As Integer, ByRef warnings As Integer) As Boolean
            warnings = 0
            Try
                For Each c In File.Configs().Where(Function(x) SwFile.Flag(x, "rebuildSaveMark")) : c.SetAttributeValue("rebuilt", "true") : Next
                File.Save()
                errors = 0
                Return True
            Catch ex As Exception
                errors = 1
                Return False
            End Try
        End Function

        ''' <summary>The document's integer user preference; 0 when it holds none.</summary>
        Public Function GetUserPreferenceIntegerValue(ByVal userPreferenceValue As Integer) As Integer
            Return Val(SwFile.Attr(File.Preference(userPreferenceValue), "value"))
        End Function

        Public Function SetUserPreferenceIntegerValue(ByVal userPreferenceValue As Integer, ByVal value As Integer) As Boolean
            Dim p = File.Preference(userPreferenceValue)
            If p Is Nothing Then
                p = New XElement("preference", New XAttribute("id", userPreferenceValue))
                File.Root.Add(p)
            End If
            p.SetAttributeValue("value", value)
            Return True
        End Function
    End Class

    Partial Public Class DrawingDoc
        Inherits ModelDoc2

        Public Sub New(ByVal app As SldWorks, ByVal file As SwFile)
            MyBase.New(app, file)
        End Sub
    End Class

    Partial Public Class AssemblyDoc
        Inherits ModelDoc2

        ''' <summary>Set by Extension.SelectByID2(name, "COMPONENT", ...), opened by OpenCompFile.</summary>
        Public SelectedComponent As Component2

        Public Sub New(ByVal app As SldWorks, ByVal file As SwFile)
            MyBase.New(app, file)
        End Sub

        Public Function IsComponentTreeValid() As Boolean
            Return True
        End Function

        ''' <summary>Components of the active configuration; with topLevelOnly False also all below them.</summary>
        Public Function GetComponents(ByVal topLevelOnly As Boolean) As Object
            Dim all As New List(Of Object)
            Dim add As Action(Of Object()) = Sub(cs)
                                                 For Each c As Component2 In cs
                                                     all.Add(c)
                                                     If Not topLevelOnly Then add(c.GetChildren())
                                                 Next
                                             End Sub
            add(Component2.Of(App, File, File.ActiveConfig()))
            Return all.ToArray()
        End Function

        ''' <summary>Opens the selected component's document, which becomes the active document.</summary>
        Public Sub OpenCompFile()
            If SelectedComponent Is Nothing Then Return
            Dim e, w As Integer
            App.OpenDoc6(SelectedComponent.GetPathName(), 0, 0, "", e, w)
        End Sub
    End Class

    Partial Public Class Component2
        Public ReadOnly App As SldWorks
        Public ReadOnly Owner As SwFile
        Public ReadOnly Element As XElement

        Public Sub New(ByVal app As SldWorks, ByVal owner As SwFile, ByVal e As XElement)
            Me.App = app
            Me.Owner = owner
            Element = e
        End Sub

        Public Shared Function [Of](ByVal app As SldWorks, ByVal owner As SwFile, ByVal cfg As XElement) As Object()
            If cfg Is Nothing Then Return New Object() {}
            Return cfg.Elements("component").Select(Function(e) CObj(New Component2(app, owner, e))).ToArray()
        End Function

        Public Function GetPathName() As String
            Return SwFile.Shown(Owner.Resolve(SwFile.Attr(Element, "path")))
        End Function

        Public Function IsVirtual() As Boolean
            Return SwFile.Flag(Element, "virtual")
        End Function

        ''' <summary>The components of the referenced configuration of a sub-assembly; empty for parts or unreadable files.</summary>
        Public Function GetChildren() As Object
            If Path.GetExtension(GetPathName()).ToUpper() <> ".SLDASM" Then Return New Object() {}
            Try
                Dim f = New SwFile(GetPathName())
                Return [Of](App, f, If(f.Config(SwFile.Attr(Element, "config")), f.ActiveConfig()))
            Catch ex As Exception
                Return New Object() {}
            End Try
        End Function
    End Class

    Partial Public Class ConfigurationManager
        Public ReadOnly Model As ModelDoc2

        Public Sub New(ByVal model As ModelDoc2)
            Me.Model = model
        End Sub

        Public ReadOnly Property ActiveConfiguration As Configuration
            Get
                Dim c = Model.File.ActiveConfig()
                Return If(c Is Nothing, Nothing, New Configuration(c) With {.Model = Model})
            End Get
        End Property
    End Class

    Partial Public Class Configuration
        Public ReadOnly Element As XElement

        Public Sub New(ByVal e As XElement)
            Element = e
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return SwFile.Attr(Element, "name")
            End Get
        End Property

        Public Property AddRebuildSaveMark As Boolean
            Get
                Return SwFile.Flag(Element, "rebuildSaveMark")
            End Get
            Set(ByVal value As Boolean)
                Element.SetAttributeValue("rebuildSaveMark", If(value, "true", "false"))
            End Set
        End Property
    End Class

    Partial Public Class ModelDocExtension
        Public ReadOnly Model As ModelDoc2

        Public Sub New(ByVal model As ModelDoc2)
            Me.Model = model
        End Sub

        ''' <summary>
        ''' "CONFIGURATIONS": True when the configuration exists. "COMPONENT" (assemblies): selects the first
        ''' component at any level whose file name, with or without extension, is the given name.
        ''' </summary>
        Public Function SelectByID2(ByVal name As String, ByVal type As String, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal append As Boolean, ByVal mark As Integer, ByVal callout As Object, ByVal selectOption As Integer) As Boolean
            Select Case type.ToUpper()
                Case "CONFIGURATIONS"
                    Return Model.File.Config(name) IsNot Nothing
                Case "COMPONENT"
                    Dim asm = TryCast(Model, AssemblyDoc)
                    If asm Is Nothing Then Return False
                    Dim n = Path.GetFileNameWithoutExtension(name.Replace("\"c, Path.DirectorySeparatorChar))
                    asm.SelectedComponent = CType(asm.GetComponents(False), Object()).Cast(Of Component2)().FirstOrDefault(Function(c) String.Equals(Path.GetFileNameWithoutExtension(c.GetPathName()), n, StringComparison.OrdinalIgnoreCase))
                    Return asm.SelectedComponent IsNot Nothing
            End Select
            Return False
        End Function

        ''' <summary>Rebuilding all configurations: a stand-in document has no geometry to rebuild.</summary>
        Public Function EditRebuildAll() As Boolean
            For Each c In Model.File.Configs() : c.SetAttributeValue("rebuilt", "true") : Next
            Return True
        End Function
    End Class

    Partial Public Class FeatureManager
        Public ReadOnly Model As ModelDoc2

        Public Sub New(ByVal model As ModelDoc2)
            Me.Model = model
        End Sub

        Public Function GetFeatureTreeRootItem2(ByVal pane As swFeatMgrPane_e) As TreeControlItem
            Return New TreeControlItem(Model, Model.File.Root)
        End Function
    End Class

    ''' <summary>A FeatureManager tree node: the document itself, or one of its feature, sheet or table elements.</summary>
    Partial Public Class TreeControlItem
        Public ReadOnly Model As ModelDoc2
        Public ReadOnly Element As XElement

        Public Sub New(ByVal model As ModelDoc2, ByVal e As XElement)
            Me.Model = model
            Element = e
        End Sub

        Private Shared Function IsNode(ByVal e As XElement) As Boolean
            Return e.Name = "feature" OrElse e.Name = "sheet" OrElse e.Name = "table"
        End Function

        Private Function Item(ByVal e As XElement) As TreeControlItem
            Return If(e Is Nothing, Nothing, New TreeControlItem(Model, e))
        End Function

        Public ReadOnly Property ObjectType As Integer
            Get
                Return If(Element Is Model.File.Root, swTreeControlItemType_e.swFeatureManagerItem_Unsupported, swTreeControlItemType_e.swFeatureManagerItem_Feature)
            End Get
        End Property

        ''' <summary>The model for the root node, the node's own element for a feature.</summary>
        Public ReadOnly Property [Object] As Object
            Get
                Return If(Element Is Model.File.Root, CObj(Model), Element)
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return If(Element Is Model.File.Root, Path.GetFileName(Model.File.FullName), SwFile.Attr(Element, "name"))
            End Get
        End Property

        Public Function GetFirstChild() As TreeControlItem
            Return Item(Element.Elements().FirstOrDefault(AddressOf IsNode))
        End Function

        Public Function GetNext() As TreeControlItem
            If Element Is Model.File.Root Then Return Nothing
            Return Item(Element.ElementsAfterSelf().FirstOrDefault(AddressOf IsNode))
        End Function
    End Class

End Namespace
