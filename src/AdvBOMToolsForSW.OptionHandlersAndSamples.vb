' Handles the option controls on the main BOM form and holds sample routines for mail, barcodes,
' SolidWorks Document Manager reads and Excel workbooks. The option handlers keep paired check
' boxes mutually exclusive and enable or lock related fields from the chosen value. The BOM
' handlers stop early while G_ConfigFileOK is False, that is, while the settings page has not been
' read. GetReferencesInfo1 walks an assembly's components recursively through g_dmDocMgr and
' appends one column per component to g_AllList_t, so g_dmDocMgr must exist first; GetRefFiles
' creates it. The sample routines use fixed paths and report errors by message box or by a
' returned string.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.Office.Interop

Imports System.IO
Imports System.Net

Imports System.Runtime.InteropServices

Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Imports System.Management
Imports System.Data.SqlClient

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 选择BOM种类
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub ComboBoxBOMName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxBOMName.SelectedIndexChanged
        ' Any exception from the steps below is shown with the handler name appended, so a failure
        ' inside BOMName or ShowPrjInfo does not escape the event.
        Try
            If G_ConfigFileOK = False Then
                MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
                Exit Sub
            End If
            ' 选择BOM项目类别
            BOMName()
            ' BOMName is expected to fill g_BOM_Col_Option; while it stays Nothing, the browse
            ' label, the file name and the project info are left unchanged.
            If g_BOM_Col_Option Is Nothing Then
                Exit Sub
            End If

            ' For list import the browse field takes a data file, so any template path chosen
            ' earlier is cleared. For the other types only the label changes and the existing path
            ' is kept.
            If ComboBoxBOMType2.Text = "列表导入" Then
                LabelBrowse.Text = "列表数据文件"
                txtBorwse.Text = ""
            Else
                LabelBrowse.Text = "报表模板文件"
            End If

            ' The file grid is refreshed through SetFileName("") only when it already has rows; an
            ' empty grid is not touched.
            If DataGridViewFiles.Rows.Count <> 0 Then
                SetFileName("")
            End If

            ShowPrjInfo()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "ComboBoxBOMName.Selected")
        End Try
    End Sub

    ''' <summary>
    ''' BOM选择数据库类型
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub S_Udb_CheckedChanged(sender As Object, e As EventArgs) Handles CheckUdb.CheckedChanged
        '使用MS-SQL
        If CheckUdb.Checked = True Then
            ' The SQL radio button is usable only while the MS-SQL box is ticked. Disabling it
            ' leaves its Checked state unchanged, and that state is what sets G_S_SaveSQL in
            ' S_Sdb_CheckedChanged.
            RadioSqlDb.Enabled = True
        Else
            RadioSqlDb.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' BOM组
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub ComBoxBOMSet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComBoxBOMSet.SelectedIndexChanged
        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
            Exit Sub
        End If
        ' The group change is handled by BOMTypeDel only after the settings check, as in the BOM
        ' name handler.
        BOMTypeDel()
    End Sub

    Private Sub S_Cfg_CheckedChanged(sender As Object, e As EventArgs) Handles S_Cfg.CheckedChanged
        ' Ticking S_Cfg clears S_Prp, and S_Prp_CheckedChanged does the reverse, so at most one of
        ' the two is ticked. Unticking either box leaves the other as it is.
        If S_Cfg.Checked = True Then
            S_Prp.Checked = False
        End If
    End Sub

    Private Sub S_Prp_CheckedChanged(sender As Object, e As EventArgs) Handles S_Prp.CheckedChanged
        If S_Prp.Checked = True Then
            S_Cfg.Checked = False
        End If
    End Sub

    ''' <summary>
    '''   两个重命名选项互斥，勾选其中一个时取消另一个。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub S_PropReName_CheckedChanged(sender As Object, e As EventArgs) Handles S_PropReName.CheckedChanged
        '此条与旧文件重命名对立
        If S_PropReName.Checked = True Then
            ' Setting Checked here raises S_ReplaceReName_CheckedChanged. That handler does
            ' nothing, because its own box is now unticked, so the pair cannot trigger each other
            ' in a loop.
            S_ReplaceReName.Checked = False 'Not ReName   
        End If

    End Sub

    Private Sub S_ReplaceReName_CheckedChanged(sender As Object, e As EventArgs) Handles S_ReplaceReName.CheckedChanged
        '此条与旧文件重命名对立
        If S_ReplaceReName.Checked = True Then
            S_PropReName.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' 查看到第几级的文件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>如果要查看所有层级，就要把切割子零件功能去除，显示子零件必须勾选</remarks>

    Private Sub S_LevN_TextChanged(sender As Object, e As EventArgs) Handles S_LevN.TextChanged
        ' Any text other than exactly "0", including an empty or non-numeric one, unticks and
        ' locks the cut box. Going back to "0" only re-enables it and does not tick it again.
        If S_LevN.Text <> "0" Then
            CutCheckBox.CheckState = CheckState.Unchecked
            CutCheckBox.Enabled = False
        Else
            CutCheckBox.Enabled = True
        End If
    End Sub

    Private Sub S_PreviewPic_SelectedIndexChanged(sender As Object, e As EventArgs) Handles S_PreviewPic.SelectedIndexChanged
        ' Only the first character of the selected text is tested: an entry beginning with 1
        ' unlocks the picture height field, and every other entry makes it read-only.
        If Microsoft.VisualBasic.Left(S_PreviewPic.Text, 1) = "1" Then
            S_PicHn.ReadOnly = False
        Else
            S_PicHn.ReadOnly = True
        End If
    End Sub

    Private Sub S_Format_SelectedIndexChanged(sender As Object, e As EventArgs) Handles S_Format.SelectedIndexChanged
        ' The PDF output path can be edited only while the print-to-PDF format is selected.
        If S_Format.Text = "打印成.PDF" Then
            S_PDFPrintPath.ReadOnly = False
        Else
            S_PDFPrintPath.ReadOnly = True
        End If
    End Sub

    Private Sub LinkReg_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkReg.LinkClicked
        '打开注册界面
        Dim RegDialog As New RegPage
        ' ShowDialog blocks until the registration window closes. A form shown modally is not
        ' disposed when it closes, hence the explicit Dispose.
        RegDialog.ShowDialog()
        RegDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Process.Start passes the address in G_MainPage to the shell, which opens it with the default
    ''' handler; PictureSKS_Click does the same.
    ''' </summary>
    Private Sub PictureBoxMain_Click(sender As Object, e As EventArgs) Handles PictureBoxMain.Click
        '打开指定网页
        System.Diagnostics.Process.Start(G_MainPage)
    End Sub

    Private Sub LinkMore_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkMore.LinkClicked
        '打开指定网页
        System.Diagnostics.Process.Start(G_MoreInfo)
    End Sub

    Private Sub PictureSKS_Click(sender As Object, e As EventArgs) Handles PictureSKS.Click
        System.Diagnostics.Process.Start(G_MainPage)
    End Sub

    Private Sub LinkAbout_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start(G_AboutUrl)
    End Sub

    ''' <summary>
    ''' 通过SMTP发送邮件
    ''' </summary>
    ''' <param name="sFrom"></param>
    ''' <param name="sTo"></param>
    ''' <param name="sCc"></param>
    ''' <param name="sBcc"></param>
    ''' <param name="sSubject"></param>
    ''' <param name="sBody"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Function SendMailBySmtp(sFrom As String, sTo() As String, sCc() As String, sBcc() As String, sSubject As String, sBody As String) As String
        '发件人和收件人的电子邮箱地址
        Dim objSmtp As Mail.SmtpClient
        ' Returns "OK" on success and the exception message on any failure, so callers must
        ' compare the string rather than catch. sTo(0) becomes the main recipient and must exist.
        ' Further To, Cc and Bcc entries are trimmed and blank ones skipped, and Cc or Bcc may be
        ' Nothing.
        Dim objNc As Net.NetworkCredential
        Dim strSmtp As String = "192.168.1.1"

        Try
            '身份验证
            objNc = New Net.NetworkCredential
            objNc.UserName = "******"
            objNc.Password = "******"
            objNc.Domain = "********"
            '创建邮件发送类 
            Dim my_SmtpClient As Mail.SmtpClient = New Mail.SmtpClient
            my_SmtpClient.Host = strSmtp

            Dim sender As Mail.MailAddress = New Mail.MailAddress(sFrom, "", System.Text.Encoding.UTF8)
            Dim receiver As Mail.MailAddress = New Mail.MailAddress(sTo(0), "", System.Text.Encoding.UTF8)
            Dim my_MailMessage As Mail.MailMessage = New Mail.MailMessage(sender, receiver)

            ' The loop starts at index 1 because sTo(0) was already given to the MailMessage
            ' constructor. An empty sTo array fails at sTo(0), and that message is what gets
            ' returned.
            For i As Long = 1 To sTo.Length - 1
                If Trim(sTo(i)) <> "" Then
                    my_MailMessage.To.Add(Trim(sTo(i)))
                End If
            Next
            ' A Nothing array skips its loop entirely, so callers can omit Cc or Bcc lists.
            If sCc IsNot Nothing Then
                For i As Long = 0 To sCc.Length - 1
                    If Trim(sCc(i)) <> "" Then
                        my_MailMessage.CC.Add(Trim(sCc(i)))
                    End If
                Next
            End If

            If sBcc IsNot Nothing Then
                For i As Long = 0 To sBcc.Length - 1
                    If Trim(sBcc(i)) <> "" Then
                        my_MailMessage.Bcc.Add(Trim(sBcc(i)))
                    End If
                Next
            End If

            '邮件正文
            my_MailMessage.Body = sBody
            my_MailMessage.BodyEncoding = System.Text.Encoding.UTF8
            ' The body is sent as HTML in UTF-8, so plain line breaks in sBody are not kept as
            ' breaks unless written as markup.
            my_MailMessage.IsBodyHtml = True
            '邮件主题和格式
            my_MailMessage.Subject = sSubject
            my_MailMessage.BodyEncoding = System.Text.Encoding.UTF8
            'smtp
            objSmtp = New Mail.SmtpClient(strSmtp)
            ' UseDefaultCredentials is turned off before objNc is assigned, so the explicit
            ' network credential is sent instead of the logged-on Windows account.
            objSmtp.UseDefaultCredentials = False
            objSmtp.Credentials = objNc
            objSmtp.Host = strSmtp
            objSmtp.DeliveryMethod = Mail.SmtpDeliveryMethod.Network

            '发送
            objSmtp.Send(my_MailMessage)

            ' The success string is the only value a caller can use to tell delivery from failure.
            Return "OK"

        Catch ex As Exception
            Return ex.Message
        Finally

        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' Builds one recipient and a Hashtable that pairs a name key with a file path, then passes
        ' both to SendMail with a subject and body text.
        Dim MailList As New List(Of String)
        Dim Attachment As New Hashtable
        MailList.Add("someone@mail.example")
        Attachment.Add("接管", "C:\temp\接管.SLDPRT")
        SendMail(MailList, "BOMs", "MC=123456", Attachment)

    End Sub

    Private Sub QRCode(Code As String)
        ' DotNetBarcode writes a QR image of Code to a fixed PNG path, replacing any file already
        ' there. Failures are shown with the code text rather than raised.
        Try
            Dim d As DotNetBarcode = New DotNetBarcode()
            Dim fileName As String = "C:\QRSK.png"

            d.Type = DotNetBarcode.Types.QRCode
            d.QRSave(Code, fileName, 5)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "QRCode=" & Code)
        End Try
    End Sub

    Private Sub BarCode39(Code As String)
        ' Writes a Code 39 image, 1000 by 200, with black bars on white and coloured text at size
        ' 30 to a fixed PNG path.
        Try
            Dim d As DotNetBarcode = New DotNetBarcode()
            Dim fileName As String = "C:\BC39.png"
            d.Type = DotNetBarcode.Types.BarCode39
            d.BarColor = Color.Black
            d.BackGroundColor = Color.White
            d.FontColor = Color.OrangeRed
            d.FontSize = 30
            d.Save(Code, fileName, 1000, 200)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "BarCode128B=" & Code)
        End Try
    End Sub

    Private Sub BarCode128B(Code As String)
        Try
            ' BarcodeLib encodes Code in the Code 128 subset B with a centred label. The image is
            ' saved only when Encode returns one, and it is disposed afterwards to release its GDI
            ' resources.
            Dim b As New BarcodeLib.Barcode()
            b.IncludeLabel = True
            b.Alignment = BarcodeLib.AlignmentPositions.CENTER
            b.Width = 1000
            b.Height = 200
            b.RotateFlipType = RotateFlipType.RotateNoneFlipNone
            b.BackColor = Color.White
            b.ForeColor = Color.Black

            Dim img As Image = b.Encode(BarcodeLib.TYPE.CODE128B, Code)
            If Not img Is Nothing Then
                img.Save("C:\BC128.png", Imaging.ImageFormat.Png)
                img.Dispose()
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "BarCode128B=" & Code)
        End Try
    End Sub

    Private Sub PrintStrings(ByVal name As String, ByVal varInp As Object)

        ' varInp is late-bound. Nothing prints nothing, and otherwise every element from its lower
        ' to its upper bound is written to the debug output; the name argument is not printed.
        If varInp Is Nothing Then Exit Sub

        Dim idx As Integer

        For idx = LBound(varInp) To UBound(varInp)
            Dim strName As String = varInp(idx)
            Debug.Print(strName)
        Next

    End Sub

    Private Sub GetReferencesInfo1(ByVal bvConfig As  _
        ISwDMConfiguration14)
        ' Appends one column to g_AllList_t per component of bvConfig, then recurses into
        ' sub-assemblies. Components are paired by index with the paths and configuration names
        ' returned by GetReferencesInformation2, so the i-th entries of both must describe the
        ' same component.
        Debug.Print(" ")
        Debug.Print("---- Components Info")
        Dim dmDoc As SwDMDocument18
        Dim dmConfigMgr As SwDMConfigurationMgr
        Dim dmConfiguration As SwDMConfiguration14
        Dim eError As SwDmDocumentOpenError
        Dim vConfig As Object                       'config Name
        Dim cfgNameList As Object
        Dim cfgTypeList As Object
        Dim cfgLinkedList As Object
        Dim cfgValueList As Object
        Dim docNameList As Object
        Dim docTypeList As Object
        Dim docLinkedList As Object
        Dim docValueList As Object
        Dim lCount As Integer                        'the number in array
        Dim varRefPaths As Object
        Dim varConfigNames As Object
        Dim sPath As String
        Dim lng As Integer

        Dim varResult As Object
        Dim swCompInfo7 As ISwDMComponent7                  '7
        Dim vInst As Object
        Dim lDocType As Long

        varResult = bvConfig.GetComponents
        ' A configuration without components adds no columns and ends the recursion at this level.
        If varResult Is Nothing Then
            Exit Sub
        End If
        bvConfig.GetReferencesInformation2(varRefPaths, varConfigNames, Nothing, Nothing)
        lCount = UBound(varResult)
        lng = UBound(varRefPaths)
        For n As Integer = 0 To UBound(varResult)
            swCompInfo7 = CType(varResult(n), ISwDMComponent7)

            vInst = swCompInfo7.ConfigurationName
            vInst = swCompInfo7.IsHidden
            vInst = swCompInfo7.IsSuppressed
            vInst = swCompInfo7.IsEnvelope
            vInst = swCompInfo7.ExcludeFromBOM

        Next

        For Each swCompInfo7 In varResult
        Next

        For i As Integer = 0 To UBound(varResult)
            '每个零件只提取自身的组件配置信息
            swCompInfo7 = CType(varResult(i), ISwDMComponent7)
            sPath = swCompInfo7.PathName
            ' The path from GetReferencesInformation2 replaces the component's own PathName, so
            ' the document opened is the reference resolved at the same index.
            sPath = varRefPaths(i)
            lDocType = GetDocType(sPath)
            ' The document is opened read-only, with its type taken from GetDocType, through the
            ' shared g_dmDocMgr.
            dmDoc = g_dmDocMgr.GetDocument(sPath, lDocType, True,
         eError)

            ' --- configuration object
            dmConfigMgr = dmDoc.ConfigurationManager

            vConfig = varConfigNames(i)
            ' The configuration is chosen by the name the parent references, so the properties
            ' read belong to the configuration the assembly actually uses.
            dmConfiguration = dmConfigMgr.GetConfigurationByName(vConfig)
            dmConfiguration.GetAllCustomPropertyNamesAndValues(cfgNameList,
            cfgTypeList, cfgValueList,
            cfgLinkedList)

            '--- document properties
            dmDoc.GetAllCustomPropertyNamesAndValues(
            docNameList, docTypeList, docLinkedList,
            docValueList)

            ' ReDim Preserve can only grow the last dimension, so each component adds a column
            ' while the row count stays fixed; g_AllList_t must already be two-dimensional.
            ' Example: a 10 by 3 array becomes 10 by 4, and the new column index is 3.
            ReDim Preserve g_AllList_t(UBound(g_AllList_t, 1), UBound(g_AllList_t, 2) + 1)
            g_AllList_t(0, UBound(g_AllList_t, 2)) = sPath    '第零行，影响后期判断
            '取得配置属性，没有就算了，因为遍历时已经包含自身了。
            If cfgNameList IsNot Nothing Then
                ' 图号 is read first from the configuration properties and falls back to the
                ' document properties when empty. When the configuration has no properties at all,
                ' the document properties are not consulted and the cell keeps its default.
                g_AllList_t(g_BOM_SYSCol + 1, UBound(g_AllList_t, 2)) = GetPropValueFromPropName("图号", CType(cfgNameList, String()), CType(cfgValueList, String())).Trim
                '取得属性，另外添加图号字段，很重要.
                If docNameList IsNot Nothing Then
                    If g_AllList_t(g_BOM_SYSCol + 1, UBound(g_AllList_t, 2)) = "" Then
                        '没有配置信息，取文件属性
                        g_AllList_t(g_BOM_SYSCol + 1, UBound(g_AllList_t, 2)) = GetPropValueFromPropName("图号", CType(docNameList, String()), CType(docValueList, String())).Trim
                    End If
                End If
            End If

            ' Only assemblies recurse, passing the configuration just opened, so parts end the
            ' descent and the columns come out in depth-first order.
            If lDocType = SwDmDocumentType.swDmDocumentAssembly Then
                GetReferencesInfo1(dmConfiguration)
            End If
            ' dmConfiguration was taken from this document, so the document is closed only after
            ' the recursion has read it.
            dmDoc.CloseDoc()


        Next

    End Sub
    ''' <summary>
    ''' For each row of g_FilesList, the path in column 0 is typed by GetDocType and opened through
    ''' a Document Manager created with sLicenseKey. This leaves g_dmClassFact and g_dmDocMgr set
    ''' for the other routines here.
    ''' </summary>
    Public Sub GetRefFiles()

        '直接递归获取参考信息
        Dim dmDoc As SwDMDocument18
        Dim eError As SwDmDocumentOpenError
        Dim sPath As String           'SW file path
        Dim lDocType As Long         'the SW file type
        ' --- add more refer file
        For nERow As Integer = 0 To UBound(g_FilesList, 1)
            sPath = g_FilesList(nERow, 0)
            lDocType = GetDocType(sPath)

            g_dmClassFact = CreateObject("SwDocumentMgr.SwDMClassFactory")
            g_dmDocMgr = g_dmClassFact.GetApplication(sLicenseKey)
            dmDoc = g_dmDocMgr.GetDocument(sPath, lDocType, True, eError)

        Next
    End Sub

    Public Sub PrintExternalReferences(ByVal dmDoc As SwDMDocument18)

        Dim dmSearchOpt As SwDMSearchOption
        ' The option object from g_dmDocMgr carries a search option and the configuration name
        ' "Default". GetExternalFeatureReferences2 fills its ExternalReferences, which are then
        ' printed through PrintStrings.
        Dim sec As SwDMExternalReferenceOption2 = g_dmDocMgr.GetExternalReferenceOptionObject2
        Dim lfeaRef As Integer

        dmSearchOpt = g_dmDocMgr.GetSearchOptionObject ' Object
        sec.SearchOption = dmSearchOpt
        sec.Configuration = "Default"
        sec.NeedSuppress = True
        lfeaRef = dmDoc.GetExternalFeatureReferences2(sec)

        Call PrintStrings("FilePath", sec.ExternalReferences)
        dmSearchOpt = Nothing
        sec = Nothing

    End Sub
    Private Sub GetDrwBOMTable()
        Dim swDMDoc As SwDMDocument18
        Dim dmTable As ISwDMTable4

        Dim eError As SwDmDocumentOpenError
        Dim sPath As String                         'SW file path
        Dim lDocType As Long                  'the SW file type
        ' --- add more refer file
        sPath = "D:\PDM\示例项目\小图标\03H100000.SLDDRW"

        lDocType = GetDocType(sPath)
        ' Opens a fixed drawing, takes the first BOM table it reports and reads one cell into
        ' sValue before closing the document.
        swDMDoc = g_dmDocMgr.GetDocument(sPath, lDocType, True, eError)

        Dim varTableNames As Object

        varTableNames = swDMDoc.GetTableNames(SwDmTableType.swDmTableTypeBom)

        dmTable = swDMDoc.GetTable(varTableNames(0))

        Dim lRow As Integer
        Dim lCol As Integer
        Dim sValue As String = ""
        lRow = dmTable.GetRowCount
        lCol = dmTable.GetColumnCount
        ' The row is counted back from the table's row count; with 10 rows the cell read is at row
        ' index 6, column index 2.
        dmTable.GetCellText(lRow - 4, 2, sValue)

        swDMDoc.CloseDoc()

    End Sub
    Private Sub S_Sdb_CheckedChanged(sender As Object, e As EventArgs) Handles RadioSqlDb.CheckedChanged
        ' G_S_SaveSQL simply mirrors the radio button, so other code reads the choice from the
        ' flag rather than from the control.
        If RadioSqlDb.Checked Then
            G_S_SaveSQL = True
        Else
            G_S_SaveSQL = False
        End If
    End Sub

    Private Sub CreateDB_Click(sender As Object, e As EventArgs) Handles CreateDB.Click
        ' Creating a database requires the MS-SQL box to be ticked. G_S_SaveSQL is forced on
        ' before the connection test, and TESTDB against master sets g_SQL_TEST.
        If CheckUdb.Checked = False Then
            MsgBox("您需要先勾选【启用MSSQL数据库】才可使用新建功能。本功能需高级授权。")
        Else

            G_S_SaveSQL = True
            TESTDB("master")  '未连接成功的时候，弹出对话框
            If g_SQL_TEST Then
                CreateSQLDatabase(G_SKSQLName)              '如果测试通过，创建数据库
                ' The flag is checked again after CreateSQLDatabase, so the success message
                ' appears only while it is still True. It is then set back to True for later use.
                If g_SQL_TEST = True Then MsgBox("数据库【" & txtServer.Text & "\" & G_SKSQLName & "】创建成功！", MsgBoxStyle.Information)
                g_SQL_TEST = True
            End If
        End If
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        ' Writes the same text through all three barcode samples, producing three PNG files at
        ' their fixed paths.
        QRCode("MelvoVia")
        BarCode39("MelvoVia")
        BarCode128B("MelvoVia")
    End Sub

    Private Sub EPPlus()
        Try


            Dim xlsxFile As IO.FileInfo = New IO.FileInfo("C:\temp\test.xlsx")
            Dim eP As OfficeOpenXml.ExcelPackage = Nothing
            Dim eWs As OfficeOpenXml.ExcelWorksheet = Nothing

            Try
                ' If opening without a password throws, the workbook is opened again with a fixed
                ' password. It then writes two numbers to column 5, rows 12 and 13, that is E12
                ' and E13, and saves in place; any error is silently ignored.
                eP = New OfficeOpenXml.ExcelPackage(xlsxFile) '第一个选项里是文件路径，第二个选项是密码
            Catch ex1 As Exception
                eP = New OfficeOpenXml.ExcelPackage(xlsxFile, "AB")
            End Try

            eWs = eP.Workbook.Worksheets(1)  '这个从1开始的

            eWs.Cells(12, 5).Value = 110
            eWs.Cells(13, 5).Value = 210

            eP.Save()
            eP.Dispose()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub EPPlus2()
        Try

            Dim xlsxFile As IO.FileInfo = New IO.FileInfo("C:\temp\test.xlsx")
            Dim eP As OfficeOpenXml.ExcelPackage = Nothing
            Dim eWs As OfficeOpenXml.ExcelWorksheet = Nothing

            Try
                eP = New OfficeOpenXml.ExcelPackage(xlsxFile) '第一个选项里是文件路径，第二个选项是密码
            Catch ex1 As Exception
                eP = New OfficeOpenXml.ExcelPackage(xlsxFile, "AB")
            End Try

            eWs = eP.Workbook.Worksheets(1)  '这个从1开始的

            ' Shows the first and last used row and column of the first sheet. An empty sheet has
            ' no Dimension, and the resulting exception is swallowed by the outer Catch.
            MsgBox(eWs.Dimension.Start.Row)
            MsgBox(eWs.Dimension.End.Row)
            MsgBox(eWs.Dimension.Start.Column)
            MsgBox(eWs.Dimension.End.Column)
            eP.Dispose()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnT_Click(sender As Object, e As EventArgs) Handles btnT.Click

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose. The Finally block makes
        ' sure the base form is disposed even if releasing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
