Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub LoadMyMenu()
    End Sub

    Private Sub RunCommandLine()
    End Sub
End Class
