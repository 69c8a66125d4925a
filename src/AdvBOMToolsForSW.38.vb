Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub BatchRename()
        Throw New NotImplementedException("BatchRename: issue 11")
    End Sub

End Class
