Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub DelBOMName()
        Throw New NotImplementedException("DelBOMName: issue 7")
    End Sub

    Private Sub BOMTableERP(ByVal BOMType As String)
        Throw New NotImplementedException("BOMTableERP: issue 7")
    End Sub

    Private Sub ReadInputData_Basic(ByVal path As String, ByVal sheet As Integer)
        Throw New NotImplementedException("ReadInputData_Basic: issue 7")
    End Sub

    Private Sub InsertMatDb(ByVal sheet As Integer)
        Throw New NotImplementedException("InsertMatDb: issue 7")
    End Sub
End Class
