' Stand-in for the SolidWorks Document Manager: writing custom properties into a document or one of its
' configurations (AddCustomProperty, SetCustomProperty), on the stand-in documents described in SwFile.vb.
' Changes stay in memory until SwDMDocument18.Save (References.vb). Used by the data import (数据导入).
Imports System.Xml.Linq
Imports SolidWorks.StandIn

Namespace SolidWorks.StandIn

    Partial Public Class SwFile
        ''' <summary>False when owner already has a property of that name (case ignored), else adds it.</summary>
        Public Shared Function AddProp(ByVal owner As XElement, ByVal name As String, ByVal value As String) As Boolean
            If FindProp(owner, name) IsNot Nothing Then Return False
            owner.Add(New XElement("property", New XAttribute("name", name), New XAttribute("value", value)))
            Return True
        End Function

        ''' <summary>Sets the value of an existing property; nothing happens when there is none.</summary>
        Public Shared Sub SetProp(ByVal owner As XElement, ByVal name As String, ByVal value As String)
            FindProp(owner, name)?.SetAttributeValue("value", value)
        End Sub

        Private Shared Function FindProp(ByVal owner As XElement, ByVal name As String) As XElement
            Return owner.Elements("property").FirstOrDefault(Function(p) String.Equals(Attr(p, "name"), name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace

Namespace SolidWorks.Interop.swdocumentmgr

    Public Enum SwDmCustomInfoType
        swDmCustomInfoText = 30
    End Enum

    Partial Public Class SwDMDocument18
        Public Function AddCustomProperty(ByVal name As String, ByVal type As SwDmCustomInfoType, ByVal value As String) As Boolean
            Return SwFile.AddProp(File.Root, name, value)
        End Function

        Public Sub SetCustomProperty(ByVal name As String, ByVal value As String)
            SwFile.SetProp(File.Root, name, value)
        End Sub
    End Class

    Partial Public Class ISwDMConfiguration14
        Public Function AddCustomProperty(ByVal name As String, ByVal type As SwDmCustomInfoType, ByVal value As String) As Boolean
            Return SwFile.AddProp(Element, name, value)
        End Function

        Public Sub SetCustomProperty(ByVal name As String, ByVal value As String)
            SwFile.SetProp(Element, name, value)
        End Sub
    End Class

End Namespace
