Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each entry is recorded the first time a translation changes a control's text. Switching back
    ''' to Chinese reapplies these originals.
    ''' </summary>
    Private g_TextZh As New Dictionary(Of String, String)   '语言文件替换过的控件原文（中文简体），ID → 原文

#Region "我的菜单"
    '读取保存的菜单（SK_Settings: MyMenu1 任务类别、MyMenu2 报表类型、MyMenu3 报表模板，以g_sign_str分隔）
    Private Sub LoadMyMenu()
        g_MyMenu1 = GetTextList(GetOption("SK_Settings", "MyMenu1", ""))
        g_MyMenu2 = GetTextList(GetOption("SK_Settings", "MyMenu2", ""))
        g_MyMenu3 = GetTextList(GetOption("SK_Settings", "MyMenu3", ""))
        If List1.Items.Count = 0 Then
            For Each task As String In ComboBoxTask.Items
                List1.Items.Add(task)
                CheckedListType1.Items.Add(task)
            Next
        End If
        For i As Integer = 0 To CheckedListType1.Items.Count - 1
            ' A task is checked only if it appears in the saved list. When the saved list is
            ' Nothing, every task is unchecked.
            CheckedListType1.SetItemChecked(i, g_MyMenu1 IsNot Nothing AndAlso Array.IndexOf(g_MyMenu1, CheckedListType1.Items(i)) >= 0)
        Next
        List3.Items.Clear()
        If g_MyMenu2 IsNot Nothing Then List3.Items.AddRange(g_MyMenu2)
        List5.Items.Clear()
        If g_MyMenu3 IsNot Nothing Then List5.Items.AddRange(g_MyMenu3)

        '主页面只列出我的任务类别（未选择时全部列出）
        Dim task0 As String = ComboBoxTask.Text
        ComboBoxTask.Items.Clear()
        For Each task As String In List1.Items
            ' When g_MyMenu1 is Nothing, every task in List1 is offered.
            If g_MyMenu1 Is Nothing OrElse Array.IndexOf(g_MyMenu1, task) >= 0 Then ComboBoxTask.Items.Add(task)
        Next
        ' The previously chosen task is kept if it survives the filter. Otherwise the first
        ' remaining task is selected.
        If ComboBoxTask.Items.Contains(task0) Then ComboBoxTask.Text = task0 Else ComboBoxTask.Text = ComboBoxTask.Items(0)
    End Sub

    '保存菜单设置
    Private Sub MenuSave_Click(sender As Object, e As EventArgs) Handles MenuSave.Click
        Try
            ' The checked tasks and the contents of List3 and List5 are joined with g_sign_str,
            ' the same separator LoadMyMenu splits on.
            SetOption("SK_Settings", "MyMenu1", Join(CheckedListType1.CheckedItems.Cast(Of String).ToArray, g_sign_str))
            SetOption("SK_Settings", "MyMenu2", Join(List3.Items.Cast(Of String).ToArray, g_sign_str))
            SetOption("SK_Settings", "MyMenu3", Join(List5.Items.Cast(Of String).ToArray, g_sign_str))
            ' The menu is reloaded and the task handler is called right away, so the main page
            ' reflects the new choice without a restart.
            LoadMyMenu()
            ComboBoxTask_SelectedIndexChanged(sender, e)
            MsgBox("菜单设置已保存。")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：MenuSave")
        End Try
    End Sub

    '选择任务类别 → 报表类型
    Private Sub List1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List1.SelectedIndexChanged
        List2.Items.Clear()
        List4.Items.Clear()
        ' Clearing List4 as well keeps templates from a previous report type from lingering.
        List2.Items.AddRange(GetTaskTypes(List1.Text))
    End Sub

    '选择报表类型 → 报表模板（与BOMType2相同）
    Private Sub List2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List2.SelectedIndexChanged
        List4.Items.Clear()
        Dim BOMType As String = List2.Text
        ' Under the ERP interface task, both "到中间表" and "到Excel" list the "ERP接口" templates.
        If (BOMType = "到中间表" Or BOMType = "到Excel") And List1.Text = "ERP接口" Then BOMType = "ERP接口"
        ' A throwaway ComboBox is used because GetBasicDataTemp fills a ComboBox, and its items
        ' are then copied into List4.
        Dim temp As New ComboBox
        GetBasicDataTemp(BOMType, temp)
        For Each t As String In temp.Items
            List4.Items.Add(t)
        Next
    End Sub

    Private Sub TypeAdd_Click(sender As Object, e As EventArgs) Handles TypeAdd.Click
        AddToMyList(List2, List3, False)
    End Sub

    Private Sub TypeAddAll_Click(sender As Object, e As EventArgs) Handles TypeAddAll.Click
        AddToMyList(List2, List3, True)
    End Sub

    Private Sub TypeRemove_Click(sender As Object, e As EventArgs) Handles TypeRemove.Click
        ' Only the single selected entry is removed. Nothing happens when no entry is selected.
        If List3.SelectedIndex >= 0 Then List3.Items.RemoveAt(List3.SelectedIndex)
    End Sub

    Private Sub TypeRemoveAll_Click(sender As Object, e As EventArgs) Handles TypeRemoveAll.Click
        List3.Items.Clear()
    End Sub

    Private Sub TempAdd_Click(sender As Object, e As EventArgs) Handles TempAdd.Click
        AddToMyList(List4, List5, False)
    End Sub

    Private Sub TempAddAll_Click(sender As Object, e As EventArgs) Handles TempAddAll.Click
        AddToMyList(List4, List5, True)
    End Sub

    Private Sub TempRemove_Click(sender As Object, e As EventArgs) Handles TempRemove.Click
        If List5.SelectedIndex >= 0 Then List5.Items.RemoveAt(List5.SelectedIndex)
    End Sub

    Private Sub TempRemoveAll_Click(sender As Object, e As EventArgs) Handles TempRemoveAll.Click
        List5.Items.Clear()
    End Sub

    '左列表的选中项（或全部）加入右列表，不重复
    Private Sub AddToMyList(ByVal source As ListBox, ByVal target As ListBox, ByVal all As Boolean)
        For i As Integer = 0 To source.Items.Count - 1
            ' With all set, the selection is ignored. Contains keeps an entry from being added
            ' twice.
            If (all Or source.GetSelected(i)) And Not target.Items.Contains(source.Items(i)) Then target.Items.Add(source.Items(i))
        Next
    End Sub
#End Region

#Region "语言"
    '中文简体 = 界面原文；English = 语言文件（未指定时用程序目录下的English.lng）
    Private Sub S_Language_SelectedIndexChanged(sender As Object, e As EventArgs) Handles S_Language.SelectedIndexChanged
        Try
            G_S_Language = S_Language.Text
            SetOption("SK_Settings", "S_Language", G_S_Language)
            If G_S_Language = "English" Then
                ' The language file is looked up in this order: the text box, then the saved
                ' option, then English.lng in the program folder.
                If LanguageData.Text = "" Then LanguageData.Text = GetOption("SK_Settings", "LanguageData", "")
                If LanguageData.Text = "" Then LanguageData.Text = Application.StartupPath & "\English.lng"
                btnUpdateLang_Click(sender, e)
            Else
                ' Original texts are loaded as the active table, so SetLanguage maps every
                ' recorded ID back to its Chinese text.
                G_Languages = New String(,) {}
                For Each kv In g_TextZh
                    G_Languages = AddLanguageRow(G_Languages, kv.Key, kv.Value)
                Next
                ' The tips and max tables are cleared so no English entries stay in effect in
                ' Chinese mode.
                G_LanguageTips = Nothing : G_LanguageMax = Nothing
                SetLanguage(Me)
                ' After restoring, the table is dropped, so later lookups run with no translation
                ' table.
                G_Languages = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：S_Language")
        End Try
    End Sub

    Private Sub btnBrowseLang_Click(sender As Object, e As EventArgs) Handles btnBrowseLang.Click
        Dim lng As String = BrowseFile("lng")
        If lng <> "" Then LanguageData.Text = lng
    End Sub

    'Update Lang：读取语言文件并替换界面文字。文件为UTF-8文本，每行“ID=文字”（ID即控件Name或代码中GetLanguage的ID）；
    '[Tips]、[Max]行之后的行读入G_LanguageTips、G_LanguageMax，之前的读入G_Languages；其他行忽略
    Private Sub btnUpdateLang_Click(sender As Object, e As EventArgs) Handles btnUpdateLang.Click
        Try
            ' n selects the table: 0 is the main table, 1 is [Tips] and 2 is [Max]. Lines before
            ' any section header go to the main table.
            Dim tables As New List(Of String(,)) From {New String(,) {}, New String(,) {}, New String(,) {}}
            Dim n As Integer = 0
            For Each line As String In IO.File.ReadAllLines(LanguageData.Text)
                ' Section headers are matched after trimming and ignoring case.
                If line.Trim.ToUpper = "[TIPS]" Then
                    n = 1
                ElseIf line.Trim.ToUpper = "[MAX]" Then
                    n = 2
                ElseIf InStr(line, "=") > 1 Then
                    tables(n) = AddLanguageRow(tables(n), GetLeftStr(line, "="), Mid(line, InStr(line, "=") + 1))
                End If
            Next
            ' The three tables are assigned only after the whole file parsed, so a read error
            ' leaves the previous tables active.
            G_Languages = tables(0) : G_LanguageTips = tables(1) : G_LanguageMax = tables(2)
            SetOption("SK_Settings", "LanguageData", LanguageData.Text)
            SetLanguage(Me)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：btnUpdateLang")
        End Try
    End Sub

    Private Function AddLanguageRow(ByVal table(,) As String, ByVal ID As String, ByVal text As String) As String(,)
        ' The table is copied into a new array one row larger. An empty table has UBound -1, so
        ' the first call makes a single row at index 0.
        Dim t(UBound(table) + 1, 1) As String
        For i As Integer = 0 To UBound(table)
            t(i, 0) = table(i, 0) : t(i, 1) = table(i, 1)
        Next
        t(UBound(t), 0) = ID : t(UBound(t), 1) = text
        Return t
    End Function

    '控件Name即语言ID：GetLanguage(文字, Name)替换标签、按钮、选项卡等及表格列标题（文本框、列表中的数据不变）
    Private Sub SetLanguage(ByVal parent As Control)
        For Each ctl As Control In parent.Controls
            ' Text boxes and list controls are skipped, so user-entered data and list contents are
            ' never translated.
            If Not (TypeOf ctl Is TextBoxBase Or TypeOf ctl Is ListControl) Then ctl.Text = LanguageText(ctl.Text, ctl.Name)
            If TypeOf ctl Is DataGridView Then
                For Each col As DataGridViewColumn In CType(ctl, DataGridView).Columns
                    col.HeaderText = LanguageText(col.HeaderText, col.Name)
                Next
            End If
            ' Containers such as panels and tab pages are walked recursively, so nested controls
            ' are reached too.
            If ctl.HasChildren Then SetLanguage(ctl)
        Next
    End Sub

    Private Function LanguageText(ByVal text As String, ByVal ID As String) As String
        Dim t As String = GetLanguage(text, ID)
        ' Only the first original for an ID is kept. A later English-to-English pass cannot
        ' overwrite the Chinese text.
        If t <> text And Not g_TextZh.ContainsKey(ID) Then g_TextZh.Add(ID, text)
        Return t
    End Function
#End Region

    '命令行自动运行（工程图插件等以参数启动程序，GetCommandLine已分解到g_cmd_list）：
    '"方法|路径|文件名|其他内容" = 报表类型|文件夹|文件名|模板名；或单个SOLIDWORKS/Excel文件。
    '工程图未指定时按【图纸明细】及图纸明细默认模板名（S_DrwBOMTMName）；然后开始执行（S_Clo时执行后关闭）
    Private Sub RunCommandLine()
        Try
            Dim BOMType As String = "", TMName As String = "", file As String = g_cmd_str
            ' The split form is used only with at least three parts. Otherwise the whole command
            ' string is treated as one file.
            If UBound(g_cmd_list) >= 2 Then
                BOMType = g_cmd_list(0)
                ' A backslash is added only when the folder is non-empty and lacks one. For
                ' example, "D:\a" and "b.SLDDRW" give "D:\a\b.SLDDRW".
                file = g_cmd_list(1) & If(g_cmd_list(1).EndsWith("\") Or g_cmd_list(1) = "", "", "\") & g_cmd_list(2)
                If UBound(g_cmd_list) >= 3 Then TMName = g_cmd_list(3)
            End If
            file = Replace(file, "/", "\")
            ' When the template part is an existing file, that path goes to txtBorwse. The
            ' template name is then cut from it with GetRightStr2 and GetLeftStr2.
            If IO.File.Exists(TMName) Then txtBorwse.Text = TMName : TMName = GetLeftStr2(GetRightStr2(TMName, "\", True), ".", True)
            If BOMType = "" And GetDocType(file) = SwDmDocumentType.swDmDocumentDrawing Then BOMType = "图纸明细"
            If BOMType = "图纸明细" And TMName = "" Then TMName = S_DrwBOMTMName.Text
            For Each task As String In ComboBoxTask.Items
                ' The first task whose report types include BOMType is selected, together with
                ' that type.
                If Array.IndexOf(GetTaskTypes(task), BOMType) >= 0 Then ComboBoxTask.Text = task : ComboBoxBOMType2.Text = BOMType : Exit For
            Next
            If TMName <> "" Then ComboBoxBOMName.Text = TMName
            AddFileRow(file)
            ' The report is started as if the button had been clicked, with the single file added
            ' to the grid just before.
            btnCreateReport_Click(btnCreateReport, EventArgs.Empty)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "错误位置：RunCommandLine")
        End Try
    End Sub
End Class
