Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub ERPInterface()
        Throw New NotImplementedException("ERPInterface: issue 12")
    End Sub

End Class
