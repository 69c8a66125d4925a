Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub DataImport()
        Throw New NotImplementedException("DataImport: issue 9")
    End Sub

End Class
