Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Private Sub SetAsmUnitSys(ByVal optionDefined As Boolean)
        Throw New NotImplementedException("SetAsmUnitSys: issue 10")
    End Sub

    Private Sub SetUnitSysForFile(ByVal model As ModelDoc2, ByVal path As String, ByVal optionDefined As Boolean, ByVal saveClose As Boolean)
        Throw New NotImplementedException("SetUnitSysForFile: issue 10")
    End Sub
    Private Sub BatchOperate()
        Throw New NotImplementedException("BatchOperate: issue 10")
    End Sub
End Class
