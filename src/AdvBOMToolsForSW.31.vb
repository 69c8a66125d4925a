Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    '开始执行
    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
            Exit Sub
        End If
        '与ComboBoxTask_SelectedIndexChanged相同的授权规则
        Dim task As String = ComboBoxTask.Text
        If G_Trial = -1 Or (G_RegOK And task <> "输出报表" And Not (G_RegEdition(1) And G_RegEdition(2) And (G_RegEdition(3) Or task = "打包文件"))) Then
            G_SksInfo = "当前版本不支持【" + task + "】功能！"
            Dim MelvoVia As New MelvoViaSoft()
            MelvoVia.ShowDialog()
            Exit Sub
        End If
        If DataGridViewFiles.Rows.Count = 0 Then
            MsgBox("请指定SOLIDWORKS文件。")
            Exit Sub
        End If

        g_Now = Now : g_NowStr = GetDateStr(g_Now, "-")
        g_BOM_OK = True
        ReDim g_ErrPath(1, 0)
        g_drwPrp = False
        g_ListOnly = False
        Select Case ComboBoxBOMType2.Text
            Case "结构BOM" : g_BOM_Type = "Tree"
            Case "汇总BOM" : g_BOM_Type = "Sum"
            Case "到中间表", "到Excel" : g_BOM_Type = "ERP"
            Case "列表导入" : g_BOM_Type = "Input"
            Case Else : g_BOM_Type = ""
        End Select

        Select Case task
            Case "输出报表" : CreateReport()
            Case "打包文件" : PackFiles()
            Case "数据导入" : DataImport()
            Case "批量操作" : BatchOperate()
            Case "批量改名" : BatchRename()
            Case "ERP接口" : ERPInterface()
        End Select
        If G_S_Clo Then Me.Close()
    End Sub

    '输出报表
    Private Sub CreateReport()
        Throw New NotImplementedException("CreateReport: issue 5")
    End Sub

    Private Sub GetBomOut()
        Throw New NotImplementedException("GetBomOut: issue 5")
    End Sub

    Private Function AddInputInfo(ByVal bom(,) As String, ByVal i As Integer, ByVal name As String) As String(,)
        Throw New NotImplementedException("AddInputInfo: issue 5")
    End Function

    Private Function GetExtractStr(ByVal bom(,) As String, ByVal i As Integer, ByVal SYSCol As Integer) As String(,)
        Throw New NotImplementedException("GetExtractStr: issue 5")
    End Function

    Private Function GetStrFromPos(ByVal bom(,) As String, ByVal i As Integer, ByVal SYSCol As Integer) As String(,)
        Throw New NotImplementedException("GetStrFromPos: issue 5")
    End Function

    Private Function ReplaceStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        Throw New NotImplementedException("ReplaceStr: issue 5")
    End Function

    Private Function DeleteStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        Throw New NotImplementedException("DeleteStr: issue 5")
    End Function

    Private Function ReduceStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        Throw New NotImplementedException("ReduceStr: issue 5")
    End Function

    Private Function GetConditionStr(ByVal bom(,) As String, ByVal i As Integer) As String(,)
        Throw New NotImplementedException("GetConditionStr: issue 5")
    End Function

    Private Function ReplaceStrIn2Sign(ByVal str As String, ByVal newStr As String, ByVal sign1 As String, ByVal sign2 As String) As String
        Throw New NotImplementedException("ReplaceStrIn2Sign: issue 5")
    End Function

    Private Sub WriteExcelRegBF()
        Throw New NotImplementedException("WriteExcelRegBF: issue 5")
    End Sub

    Private Sub WriteExcelRegBF2()
        Throw New NotImplementedException("WriteExcelRegBF2: issue 5")
    End Sub

    Private Sub EP_WriteExcelPagesPrj()
        Throw New NotImplementedException("EP_WriteExcelPagesPrj: issue 5")
    End Sub

    Private Sub EP_WriteExcelPages()
        Throw New NotImplementedException("EP_WriteExcelPages: issue 5")
    End Sub

    Private Function GetDrawingFormatProp(ByVal path As String) As String(,)
        Throw New NotImplementedException("GetDrawingFormatProp: issue 5")
    End Function
End Class
