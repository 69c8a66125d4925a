' Stand-in for the SolidWorks Document Manager: replacing a document's references and writing the document
' back (ReplaceReference, Save, SaveAs), on the stand-in documents described in SwFile.vb. Used by packing
' (copies keep their references to each other) and by the batch rename (documents that use a renamed file).
Imports System.Xml.Linq
Imports SolidWorks.StandIn

Namespace SolidWorks.Interop.swdocumentmgr

    Public Enum SwDmDocumentSaveError
        swDmDocumentSaveErrorNone = 0
        swDmDocumentSaveErrorFail = 1
    End Enum

    Partial Public Class SwDMDocument18
        ''' <summary>Every component or reference that leads to oldPath now leads to newPath (in memory until Save/SaveAs).</summary>
        Public Sub ReplaceReference(ByVal oldPath As String, ByVal newPath As String)
            Dim old = SwFile.Norm(oldPath)
            For Each e In File.Root.Descendants().Where(Function(x) x.Name = "component" OrElse x.Name = "reference")
                If String.Equals(File.Resolve(SwFile.Attr(e, "path")), old, StringComparison.OrdinalIgnoreCase) Then e.SetAttributeValue("path", newPath)
            Next
        End Sub

        Public Function Save() As SwDmDocumentSaveError
            Try
                File.Save()
                Return SwDmDocumentSaveError.swDmDocumentSaveErrorNone
            Catch ex As Exception
                Return SwDmDocumentSaveError.swDmDocumentSaveErrorFail
            End Try
        End Function

        ''' <summary>
        ''' Writes the document, with its preview, to newPath. Like a real document, whose references are full
        ''' paths, the copy still leads to the same files: paths held relative to the old folder are written out
        ''' in full. This object stays on the old file.
        ''' </summary>
        Public Function SaveAs(ByVal newPath As String) As SwDmDocumentSaveError
            Try
                Dim copy As New XDocument(File.Doc)
                For Each e In copy.Root.Descendants().Where(Function(x) x.Name = "component" OrElse x.Name = "reference")
                    e.SetAttributeValue("path", File.Resolve(SwFile.Attr(e, "path")))
                Next
                copy.Save(SwFile.Norm(newPath), SaveOptions.DisableFormatting)
                If System.IO.File.Exists(File.FullName & ".png") Then System.IO.File.Copy(File.FullName & ".png", SwFile.Norm(newPath) & ".png", True)
                Return SwDmDocumentSaveError.swDmDocumentSaveErrorNone
            Catch ex As Exception
                Return SwDmDocumentSaveError.swDmDocumentSaveErrorFail
            End Try
        End Function
    End Class

End Namespace
