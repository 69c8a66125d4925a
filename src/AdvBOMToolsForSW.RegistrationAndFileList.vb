' Registers the tool, tests SQL Server connections, creates the ERP export tables, and manages the
' list of input files or folders that the batch tasks work on. CreateERPSQLTable builds up to
' three CREATE TABLE scripts from the column arrays g_BOM_Col_List and g_BOM_Col_List0 and sends
' each one through G_ExecuteSQL. TESTDB reports its result only through the shared flag
' g_SQL_TEST. The registration handlers share G_SaveSN, g_AutoWorksLic and g_RegOK: they raise
' G_SaveSN, run IsReg or RegLoad plus FunctionalModule, read g_RegOK, then rerun Main_Load to
' refresh the form. The file-list handlers keep DataGridViewFiles, the add-files and add-folder
' buttons and the txtSave path in step with the task chosen in ComboBoxTask.
Imports System.Text
Imports System.Threading
Imports System.Net.Mail

Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports System.Management

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TableName holds up to three slash-separated table names. The first table gets columns 0 to
    ''' I_ of g_BOM_Col_List. The second and third get the columns from I_ onward whose names start
    ''' with "BOM$" or "BOM#". Each column's SQL type text comes from g_BOM_Col_List0 at the same
    ''' index.
    ''' </summary>
    Private Sub CreateERPSQLTable(ByVal DBName As String, ByVal TableName As String)
        Dim Str_Conn As String = ""
        Dim Str As String = ""

        ' I_ starts at the last column index, so when g_BOM_Col_Option(0) has no slash the first
        ' table takes every column.
        Dim I_ As Integer = UBound(g_BOM_Col_List, 2)

        ' All four fields of the second connection page must be filled; otherwise the method
        ' returns silently and no table is created.
        If txtServer2.Text = "" Or txtDatabase2.Text = "" Or txtUser2.Text = "" Or txtPassword2.Text = "" Then
            Exit Sub
        End If

        Str_Conn = "Persist Security Info=False; Data Source=" + txtServer2.Text + "; Initial Catalog=" + txtDatabase2.Text + "; User ID=" + txtUser2.Text + "; Password=" + txtPassword2.Text

        ' A TableName starting with "[" ends the method before any script is built.
        If Microsoft.VisualBasic.Left(TableName, 1) = "[" Then
            Exit Sub
        Else
            ' "A/B/C" gives three names, while "A" alone gives one, so the UBound checks further
            ' down skip the second and third tables.
            Dim Strs() As String = Split(TableName, "/")
            ' The text GetRightStr takes from the option is read as a column number. The loop then
            ' finds the first column whose row-1 entry matches that number, either as a whole or
            ' through the part GetRightStr2 returns at "-". I_ becomes that column's index; if no
            ' column matches, I_ keeps the parsed number.
            If InStr(g_BOM_Col_Option(0), "/") <> 0 Then
                I_ = GetRightStr(g_BOM_Col_Option(0), "/", True)
                For J_ = 0 To UBound(g_BOM_Col_List, 2)
                    If I_ = Val(g_BOM_Col_List(1, J_)) Or I_ = Val(GetRightStr2(g_BOM_Col_List(1, J_), "-", True)) Then
                        I_ = J_
                        Exit For
                    End If
                Next
            End If

            Try
                If Strs(0) <> "" Then
                    ' Each script drops a same-named table before creating it. It is only sent
                    ' when TestSQLTable returns False, so a table that TestSQLTable detects is
                    ' never dropped here.
                    If Not TestSQLTable(DBName, Strs(0), "") Then
                        ' Every table starts with the fixed columns ID_Index, DBName and TMName.
                        ' BOM columns are then appended as a bracketed name followed by the type
                        ' text from g_BOM_Col_List0.
                        Str = " USE [" + DBName + "] " _
                                           + " if object_id(N'" + Strs(0) + "',N'U') is not null " _
                                           + "  drop table " + Strs(0) _
                                           + " create table " + Strs(0) + "( " _
                                           + " ID_Index int, " _
                                           + " DBName nvarchar(200), " _
                                           + " TMName nvarchar(200)"

                        ' The bounds are inclusive, so column I_ goes into the first table and is
                        ' also checked by the later loops, which start at I_.
                        For K_ = 0 To I_

                            Str = Str + ", [" + g_BOM_Col_List(0, K_) + "] " + g_BOM_Col_List0(0, K_)
                        Next

                        Str = Str + ") "

                        G_ExecuteSQL(Str_Conn, Str, "", 1)
                    End If
                End If


                ' A second name exists only when Strs has more than one element, for example
                ' "A/B".
                If UBound(Strs) > 0 Then
                    If Strs(1) <> "" Then
                        If Not TestSQLTable(DBName, Strs(1), "") Then
                            Str = "USE [" + DBName + "] " + vbCr
                            Str = Str + "if object_id(N'" + Strs(1) + "',N'U') is not null " + vbCr
                            Str = Str + "  drop table " + Strs(1) + vbCr
                            Str = Str + "create table " + Strs(1) + "( " + vbCr _
                                               + " ID_Index int, " + vbCr _
                                               + " DBName nvarchar(200), " + vbCr _
                                               + " TMName nvarchar(200) " + vbCr

                            ' Only columns at or after I_ whose names begin with "BOM$" are added.
                            ' The column name written is what GetRightStr returns at "$", so
                            ' "BOM$Qty" is cut at the marker rather than stored whole.
                            For K_ = I_ To UBound(g_BOM_Col_List, 2)
                                If Microsoft.VisualBasic.Left(g_BOM_Col_List(0, K_), 4) = "BOM$" Then
                                    Str = Str + " , [" + GetRightStr(g_BOM_Col_List(0, K_), "$", True) + "] " + g_BOM_Col_List0(0, K_) + vbCr
                                End If
                            Next

                            Str = Str + " ) "

                            G_ExecuteSQL(Str_Conn, Str, "", 1)
                        End If
                    End If
                End If

                ' The third name follows the same pattern as the second, but keeps the columns
                ' marked "BOM#" and cuts each name at "#".
                If UBound(Strs) > 1 Then
                    If Strs(2) <> "" Then
                        If Not TestSQLTable(DBName, Strs(2), "") Then
                            Str = "USE [" + DBName + "] " + vbCr
                            Str = Str + "if object_id(N'" + Strs(2) + "',N'U') is not null " + vbCr
                            Str = Str + "  drop table " + Strs(2) + vbCr
                            Str = Str + "create table " + Strs(2) + "( " + vbCr _
                                               + " ID_Index int, " + vbCr _
                                               + " DBName nvarchar(200), " + vbCr _
                                               + " TMName nvarchar(200) " + vbCr

                            ' Starts at I_ like the second table's loop, so both tables draw from
                            ' the same part of the column list and differ only by prefix.
                            For K_ = I_ To UBound(g_BOM_Col_List, 2)
                                If Microsoft.VisualBasic.Left(g_BOM_Col_List(0, K_), 4) = "BOM#" Then
                                    Str = Str + " , [" + GetRightStr(g_BOM_Col_List(0, K_), "#", True) + "] " + g_BOM_Col_List0(0, K_) + vbCr
                                End If
                            Next
                            Str = Str + " ) "


                            G_ExecuteSQL(Str_Conn, Str, "", 1)
                        End If
                    End If
                End If

            Catch ex As Exception
                ' Each script is sent on its own, so tables created before a failure stay in place
                ' when this message appears.
                MsgBox(ex.Message + vbCrLf + "出错位置：CreateERPSQLTable")
            End Try

        End If


    End Sub


    ''' <summary>
    ''' Both gates must pass before the connection is tried: G_RegEdition(3) must be True and
    ''' CheckUdb must be checked. A failed edition check fills G_SksInfo and shows a MelvoViaSoft
    ''' dialog instead.
    ''' </summary>
    Private Sub Test_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Test.Click
        If G_RegEdition(3) = False Then
            G_SksInfo = "当前版本不支持该功能。"
            Dim MelvoVia As New MelvoViaSoft()
            MelvoVia.ShowDialog()

            Exit Sub
        End If

        If CheckUdb.Checked = False Then
            MsgBox("您需要先勾选【启用MSSQL数据库】再进行连接测试。本功能需高级授权。")
            Exit Sub
        End If


        ' TESTDB shows its own failure messages, so this handler only adds the success message.
        TESTDB(G_SKSQLName)
        If g_SQL_TEST Then
            MsgBox("连接数据库【" + txtServer.Text + "\" + G_SKSQLName + "】成功！", MsgBoxStyle.Information)
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' g_SQL_TEST is cleared first, so a success left over from an earlier call never survives a
    ''' failed or incomplete attempt. This method reads the first connection page with trimmed
    ''' values, while CreateERPSQLTable reads the second page untrimmed.
    ''' </summary>
    Private Sub TESTDB(ByVal dbname As String)
        g_SQL_TEST = False
        Dim conn As SqlConnection = Nothing

        Dim str_server, str_dbname, str_username, str_password As String
        Dim bSuccess As Boolean = False

        str_server = txtServer.Text.Trim()
        str_dbname = dbname
        str_username = txtUser.Text.Trim()
        str_password = txtPassword.Text.Trim()

        ' If any field is empty, a message appears and g_SQL_TEST stays False.
        If str_username.Length = 0 Or str_dbname.Length = 0 Or str_server.Length = 0 Or str_password.Length = 0 Then
            MsgBox("请将信息填写完整！", MsgBoxStyle.Information, "连接数据库失败！")
            Exit Sub
        End If

        Dim str_conn As String = ("server=" + str_server + ";uid=" + str_username + ";pwd=" + str_password + ";database=" + str_dbname)

        Try
            conn = New SqlConnection(str_conn)
            conn.Open()
            ' bSuccess is set only after Open returns, and its value reaches g_SQL_TEST only after
            ' Close also succeeds.
            bSuccess = True
            conn.Close()

            If bSuccess Then
                g_SQL_TEST = True
            End If

        Catch ex As Exception
            ' A message appears only when Open failed. If Close throws after a good Open, no
            ' message is shown and g_SQL_TEST stays False.
            If bSuccess = False Then
                MsgBox("连接SQL数据库【" + str_server + "\" + str_dbname + "】失败！" + vbLf + ex.Message, MsgBoxStyle.Information)
            End If


            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Switches between validating the typed serial and the other license mode, after the user
    ''' confirms the change.
    ''' </summary>
    Private Sub S_AutoWorksLic_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles S_AutoWorksLic.CheckedChanged
        Try

            If g_LicTest = False Then
                Exit Sub
            End If

            ' The handler returns when the box already matches g_AutoWorksLic. This also stops the
            ' repeat event raised when the No branch flips the box back.
            If g_AutoWorksLic = S_AutoWorksLic.Checked Then
                Exit Sub
            End If

            ' While New_SN is checked, toggling the box here does nothing, so Reg_Click can clear
            ' it without a prompt.
            If New_SN.Checked Then
                Exit Sub
            End If

            ' On Yes the new state is saved under SK_Settings before validation runs. G_SaveSN
            ' stays raised until the form has been reloaded.
            If MsgBox("您确定要修改授权方式？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                g_AutoWorksLic = S_AutoWorksLic.CheckState
                SetOption("SK_Settings", "S_AutoWorksLic", g_AutoWorksLic)
                G_SaveSN = True
                Thread.Sleep(100)
                ' If the box is unchecked, the serial in SerialNumber is validated through IsReg.
                ' If it is checked, RegLoad and FunctionalModule are used. Both paths report
                ' through g_RegOK.
                If S_AutoWorksLic.Checked = False Then
                    IsReg(SerialNumber.Text, "")
                Else
                    RegLoad()
                    FunctionalModule()
                End If


                If g_RegOK Then
                    MsgBox("授权验证有效。")
                Else
                    MsgBox("授权验证无效。")
                End If

                Me.Main_Load(sender, e)

                G_SaveSN = False
            Else
                ' The box is restored to its previous state. The CheckedChanged event this raises
                ' then matches g_AutoWorksLic and returns at the guard above.
                If S_AutoWorksLic.Checked Then
                    S_AutoWorksLic.Checked = False
                Else
                    S_AutoWorksLic.Checked = True
                End If

                Exit Sub
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' A single button toggles between editing and saving, using its own Text as the state. The
    ''' SQLite settings table is created first if it is missing, so SetOption has a place to write.
    ''' </summary>
    Private Sub Set_ComName_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Set_ComName.Click
        If Not TestSQLiteTable(G_SKSQLName, "SK_Settings", "") Then
            CreateSQLSettings(G_SKSQLName, "SK_Settings")
        End If

        ' Both conditions must hold to enter edit mode; any other combination is treated as a
        ' save.
        If S_ComName.ReadOnly = True And Set_ComName.Text = "点击修改" Then
            S_ComName.ReadOnly = False
            Set_ComName.Text = "点击保存"

            Set_ComName.ForeColor = Color.DarkRed
        Else
            S_ComName.ReadOnly = True
            Set_ComName.Text = "点击修改"

            Set_ComName.ForeColor = Color.DarkBlue

            ' The company name is saved, and the two display fields are rebuilt as
            ' "<company>-<id>". For example, company "ABC" with G_MCID "123" shows "ABC-123".
            G_ComName = S_ComName.Text

            SetOption("SK_Settings", "S_ComName", G_ComName)

            TextMachID.Text = G_ComName + "-" + G_MCID
            TextSWSN.Text = G_ComName + "-" + G_SWSN

        End If

        ' The button is wired to Click but acts like a checkbox, so its Checked state is cleared
        ' to stop it staying pressed.
        Set_ComName.Checked = False
    End Sub

    ''' <summary>
    ''' A company name is required. Without it the handler stops before any validation and G_SaveSN
    ''' is never raised.
    ''' </summary>
    Private Sub Reg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Reg.Click
        If S_ComName.Text = "" Then
            MsgBox("请填写公司名称（可用简称；公司名称将作为注册授权依据之一）。")
            Exit Sub

        Else


            ' When S_AutoWorksLic is unchecked, a typed serial is required: New_SN must be checked
            ' and SerialNumber must not be empty.
            If S_AutoWorksLic.Checked = False Then


                If New_SN.Checked = False Then
                    MsgBox("请先修改注册码，再点击注册。或者尝试借用授权方式。")
                    Exit Sub
                Else
                    If SerialNumber.Text = "" Then
                        MsgBox("请先输入注册码，再进行注册。或者尝试借用授权方式。")
                        Exit Sub
                    End If
                End If
            End If


            G_SaveSN = True

            ' Clearing the box sends validation to the IsReg branch below. The else branch runs
            ' only if the CheckedChanged handler triggered by this assignment puts the box back.
            S_AutoWorksLic.Checked = False

            Thread.Sleep(100)


            If S_AutoWorksLic.Checked = False Then
                IsReg(SerialNumber.Text, "")
            Else
                RegLoad()
                FunctionalModule()
            End If


            ' On success, the serial is written to the registry and to SQLite, and the current box
            ' state is saved as g_AutoWorksLic.
            If g_RegOK Then
                MsgBox("授权验证有效。")
                SaveSN()
                g_AutoWorksLic = S_AutoWorksLic.CheckState
                SetOption("SK_Settings", "S_AutoWorksLic", g_AutoWorksLic)


                ' Err holds "NewReg" while Main_Load runs for this registration.
                Err = "NewReg"
                Me.Main_Load(sender, e)

                ' Clearing New_SN also fires New_SN_CheckedChanged, which relocks the field and
                ' resets the caption.
                SerialNumber.ReadOnly = True
                New_SN.Checked = False
            Else
                MsgBox("授权验证无效。")
            End If

            ' G_SaveSN is cleared on both success and failure.
            G_SaveSN = False

        End If
    End Sub


    ''' <summary>
    ''' The serial field can be edited only while New_SN is checked. Its caption text comes from
    ''' GetLanguage with a fixed key.
    ''' </summary>
    Private Sub New_SN_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles New_SN.CheckedChanged
        If New_SN.Checked Then
            SerialNumber.ReadOnly = False
            New_SN.Text = GetLanguage("输入注册码", "CHK005001")
        Else
            SerialNumber.ReadOnly = True
            New_SN.Text = GetLanguage("修改注册码", "CHK005002")
        End If

    End Sub

    ''' <summary>
    ''' The serial is stored under the current user's G_SKReg key as value G_SN_Name, and the key is
    ''' created when it is missing. A row is then added to SK_Version through ExecuteSQLite.
    ''' </summary>
    Private Sub SaveSN()
        Try
            Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser
            Dim KeySoftware As Microsoft.Win32.RegistryKey = key.OpenSubKey(G_SKReg, True)

            If KeySoftware Is Nothing Then
                KeySoftware = key.CreateSubKey(G_SKReg)
            End If

            KeySoftware.SetValue(G_SN_Name, SerialNumber.Text)


            ' Single quotes in the serial and the company name are doubled so each stays inside
            ' its SQL literal. The other values are inserted exactly as they are.
            Dim SQL As String = "INSERT INTO SK_Version (Version, Description, SN, Mark, Date, DBName) " _
                                + " VALUES ('" + G_VersionNew _
                                + "', '" + G_Description _
                                + "', '" + SerialNumber.Text.Replace("'", "''") _
                                + "', '" + CStr(G_Trial) _
                                + "', '" + GetDateStr(Now, "-") _
                                + "', '" + S_ComName.Text.Replace("'", "''") + " ')"

            ExecuteSQLite(SQL, "DataBakRecord", "")

        Catch ex As Exception
            ' Errors are shown but not rethrown, so Reg_Click goes on to save the mode and reload
            ' the form even if this step failed.
            MsgBox(ex.Message + vbCrLf + "Err: SaveSN")
        End Try

    End Sub


    ''' <summary>
    ''' Copies the global registration values into the form, using the same
    ''' "&lt;company&gt;-&lt;id&gt;" format as the company-name save.
    ''' </summary>
    Private Sub TextInfoLoad()
        TextSoftID.Text = G_SOFT_ID
        S_ComName.Text = G_ComName

        TextMachID.Text = G_ComName + "-" + G_MCID

        TextSWSN.Text = G_ComName + "-" + G_SWSN

        SerialNumber.Text = G_SN
    End Sub

    ''' <summary>
    ''' Reloads the registration data and refreshes the fields first, so IsReg checks the serial as
    ''' it was just reloaded. The form is reloaded only when validation succeeds.
    ''' </summary>
    Private Sub ButtonGetID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetID.Click
        RegLoad()
        FunctionalModule()


        TextInfoLoad()

        IsReg(SerialNumber.Text, "")


        If g_RegOK Then
            MsgBox("授权验证有效。")
            Main_Load(sender, e)
        Else
            MsgBox("授权验证无效。")
        End If
    End Sub


    ''' <summary>
    ''' The subject and body are encoded as GB2312. Any exception from Send returns False. The
    ''' message is disposed in Finally whatever the outcome.
    ''' </summary>
    Private Function SendMail(ByVal ReceiveAddressList As List(Of String), ByVal Subject As String, ByVal Content As String _
                              , Optional ByVal AttachFile As Hashtable = Nothing) As Boolean
        '创建SMTP邮件发送客户端
        Dim smtpClient As New SmtpClient("smtp.sina.com")
        '创建登录服务需要的身份信息
        smtpClient.Credentials = New System.Net.NetworkCredential("bomtools@mail.example", "YOUR_SMTP_PASSWORD")

        '创建要发送的邮件对象
        Dim email As New MailMessage
        email.SubjectEncoding = System.Text.Encoding.GetEncoding("GB2312")
        email.BodyEncoding = System.Text.Encoding.GetEncoding("GB2312")
        email.Priority = MailPriority.Normal
        email.IsBodyHtml = False

        '设置邮件信息
        email.From = New MailAddress("bomtools@mail.example")


        ' An empty recipient list returns False before anything is sent.
        If ReceiveAddressList.Count = 0 Then
            Return False
        Else
            For i As Integer = 0 To ReceiveAddressList.Count - 1
                email.To.Add(ReceiveAddressList(i))
            Next
        End If

        email.Subject = Subject
        email.Body = Content


        '添加附件，AttachFile的Key为文件名，value为文件的物理路径
        If (Not AttachFile Is Nothing) AndAlso AttachFile.Count > 0 Then
            ' Each key is the attachment's display name and each value is its file path. These are
            ' built before the Try, so a bad path raises out of SendMail instead of returning
            ' False.
            For Each item As String In AttachFile.Keys
                Dim att As New Attachment(CStr(AttachFile(item)))
                att.Name = item
                email.Attachments.Add(att)
            Next
        End If

        '发送邮件
        Try
            smtpClient.Send(email)
            Return True
        Catch
            Return False
        Finally
            email.Dispose()

        End Try

    End Function


    ''' <summary>
    ''' Puts the grid into file mode: adding folders and the subfolder option are disabled, and the
    ''' two extra columns are shown.
    ''' </summary>
    Private Sub ButtonAddFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFiles.Click
        btnAddFolder.Enabled = False

        CheckBoxSubFolder.Enabled = False

        DataGridViewFiles.Columns(0).HeaderText = "文件列表"
        DataGridViewFiles.Columns(0).Width = DataGridViewFiles.Width - 250
        DataGridViewFiles.Columns(1).Visible = True
        DataGridViewFiles.Columns(2).Visible = True

        AddFiles()
        ' In this mode txtSave becomes a CSV log path in the folder that GetLeftStr2 takes from
        ' the first listed file, named "Log-" plus the date string.
        If ComboBoxBOMType2.Text = "文件写入" Then
            If DataGridViewFiles.Rows.Count <> 0 Then
                txtSave.Text = GetLeftStr2(DataGridViewFiles.Rows(0).Cells(0).Value, "\", True) + "\" + "Log-" + GetDateStr("") + ".csv"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the grid into folder mode: g_AsmMode is cleared, adding files is disabled, and the
    ''' extra columns are hidden. This happens before the dialog, so the mode change stays even if
    ''' the dialog is cancelled.
    ''' </summary>
    Private Sub btnAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFolder.Click
        Try

            g_AsmMode = False
            btnAddFiles.Enabled = False

            DataGridViewFiles.Columns(0).HeaderText = "文件夹列表"
            DataGridViewFiles.Columns(0).Width = DataGridViewFiles.Width - 80
            DataGridViewFiles.Columns(1).Visible = False
            DataGridViewFiles.Columns(2).Visible = False

            Dim strSelectedFolder As String = ""
            Dim FolderBrowseDialog As FolderBrowserDialog = New FolderBrowserDialog
            FolderBrowseDialog.SelectedPath = strSelectedFolder
            FolderBrowseDialog.ShowDialog()
            ' Slashes become backslashes and a trailing "\" is added, so "D:\P" becomes "D:\P\".
            ' Folders are therefore compared in one form by the duplicate check below.
            strSelectedFolder = Replace(FolderBrowseDialog.SelectedPath, "/", "\")

            If strSelectedFolder = "" Then
                Exit Sub
            ElseIf Microsoft.VisualBasic.Right(strSelectedFolder, 1) <> "\" Then
                strSelectedFolder = strSelectedFolder + "\"
            End If

            ' Adding a folder that is already listed does nothing.
            If DataGridViewFiles.Rows.Count <> 0 Then
                For J = 0 To DataGridViewFiles.Rows.Count - 1
                    If (strSelectedFolder = DataGridViewFiles.Rows(J).Cells(0).Value) Then
                        Exit Sub
                    End If
                Next
            End If

            ' The first folder added also becomes the default value for txtSave and txtSearch.
            If DataGridViewFiles.Rows.Count = 0 Then
                DataGridViewFiles.Rows.Add("")
                DataGridViewFiles.Rows(0).Cells(0).Value = strSelectedFolder

                txtSave.Text = strSelectedFolder

                txtSearch.Text = strSelectedFolder

            Else
                DataGridViewFiles.Rows.Add("")
                DataGridViewFiles.Rows(DataGridViewFiles.Rows.Count - 1).Cells(0).Value = strSelectedFolder
            End If

            ' The path can be joined directly because every listed folder already ends in "\".
            If ComboBoxBOMType2.Text = "文件写入" Then
                txtSave.Text = DataGridViewFiles.Rows(0).Cells(0).Value & "Log-" & GetDateStr("") & ".csv"
            End If


            ' Only when the last part of txtSave has no dot, meaning it is not a file name, a
            ' ".XLSX" path is built from the folder part of the first row and its last segment.
            If ComboBoxBOMType2.Text = "属性导入" Then
                If InStr(GetRightStr2(txtSave.Text, "\", False), ".") = 0 Then
                    If DataGridViewFiles.Rows.Count <> 0 Then
                        txtSave.Text = GetLeftStr2(DataGridViewFiles.Rows(0).Cells(0).Value, "\", True)

                        txtSave.Text = txtSave.Text + "\" + GetRightStr2(txtSave.Text, "\", True) + ".XLSX"

                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "错误位置：btnAddFolder")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected row. Any exception, such as having no current row, is swallowed
    ''' silently.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        Try
            If DataGridViewFiles.Rows.Count <> 0 Then
                DataGridViewFiles.Rows.Remove(DataGridViewFiles.CurrentRow)
            End If

            ' In the two batch tasks, emptying the list clears g_Excel_OK and re-enables both add
            ' buttons, so the user can choose files or folders again.
            If DataGridViewFiles.Rows.Count = 0 And (ComboBoxTask.Text = "批量操作" Or ComboBoxTask.Text = "数据导入") Then
                g_Excel_OK = False
                btnAddFiles.Enabled = True
                btnAddFolder.Enabled = True
                CheckBoxSubFolder.Enabled = True
            End If

            ' Whenever g_Excel_OK is False, GetConfigNameList is called with -1.
            If g_Excel_OK = False Then
                GetConfigNameList(-1)

            End If

            ' The first remaining row becomes the working file: g_FileName is the name
            ' GetRightStr2 and GetLeftStr2 take from the path, and g_FileFolder is its folder with
            ' a trailing "\".
            If DataGridViewFiles.Rows.Count <> 0 Then
                g_FileFolder = DataGridViewFiles.Rows(0).Cells(0).Value
                g_FileName = GetRightStr2(g_FileFolder, "\", True)
                g_FileName = GetLeftStr2(g_FileName, ".", True)
                g_FileFolder = GetLeftStr2(g_FileFolder, "\", True) + "\"
                txtSearch.Text = g_FileFolder

                SetFileName("")

            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adding files is always re-enabled. Adding folders and the subfolder option come back only
    ''' for the two batch tasks.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        DataGridViewFiles.Rows.Clear()
        g_Excel_OK = False
        btnAddFiles.Enabled = True
        If ComboBoxTask.Text = "批量操作" Or ComboBoxTask.Text = "数据导入" Then
            btnAddFolder.Enabled = True
            CheckBoxSubFolder.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' G_RegOK and g_RegOK name the same member, because VB identifiers ignore case. When
    ''' registration holds, each failed G_RegEdition check clears both combo boxes, disables
    ''' btnCreateReport, shows the dialog and stops. The third check allows two tasks rather than
    ''' one.
    ''' </summary>
    Private Sub ComboBoxTask_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTask.SelectedIndexChanged

        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
            Exit Sub
        End If

        btnCreateReport.Enabled = True

        If G_RegOK Then
            If G_RegEdition(1) = False Then
                If ComboBoxTask.Text <> "输出报表" Then
                    ComboBoxBOMType2.Items.Clear()
                    ComboBoxBOMName.Items.Clear()
                    btnCreateReport.Enabled = False

                    G_SksInfo = "当前版本只支持【输出报表】功能！"
                    Dim MelvoVia As New MelvoViaSoft()
                    MelvoVia.ShowDialog()

                    Exit Sub
                End If
            End If

            If G_RegEdition(2) = False Then
                If ComboBoxTask.Text <> "输出报表" Then
                    ComboBoxBOMType2.Items.Clear()
                    ComboBoxBOMName.Items.Clear()
                    btnCreateReport.Enabled = False

                    G_SksInfo = "当前版本只支持【输出报表】功能！"
                    Dim MelvoVia As New MelvoViaSoft()
                    MelvoVia.ShowDialog()

                    Exit Sub
                End If
            End If

            If G_RegEdition(3) = False Then
                If ComboBoxTask.Text <> "输出报表" And ComboBoxTask.Text <> "打包文件" Then
                    ComboBoxBOMType2.Items.Clear()
                    ComboBoxBOMName.Items.Clear()
                    btnCreateReport.Enabled = False

                    G_SksInfo = "当前版本不支持【" + ComboBoxTask.Text + "】功能！"
                    Dim MelvoVia As New MelvoViaSoft()
                    MelvoVia.ShowDialog()

                    Exit Sub
                End If
            End If
        End If

        ' Tasks other than the two batch ones work on single files only, so the grid is switched
        ' to file mode.
        If ComboBoxTask.Text <> "批量操作" And ComboBoxTask.Text <> "数据导入" Then
            btnAddFiles.Enabled = True
            btnAddFolder.Enabled = False
            CheckBoxSubFolder.Enabled = False

            DataGridViewFiles.Columns(0).HeaderText = "文件列表"
            DataGridViewFiles.Columns(0).Width = DataGridViewFiles.Width - 250

            DataGridViewFiles.Columns(1).Visible = True
            DataGridViewFiles.Columns(2).Visible = True


        Else
            ' For batch tasks, both add buttons come back only when the list is empty, so an
            ' existing list keeps its file or folder mode.
            If DataGridViewFiles.Rows.Count = 0 Then
                btnAddFiles.Enabled = True
                btnAddFolder.Enabled = True
                CheckBoxSubFolder.Enabled = True
            End If

        End If

        ' The pack task turns on its own output controls and turns off the BOM type, name and save
        ' controls. Every other task reverses this and refills the options through BOMType1.
        If ComboBoxTask.Text = "打包文件" Then
            ComboBoxBOMType2.Items.Clear()
            ComboBoxBOMName.Items.Clear()

            g_PackGo = True
            txtPackSave.Enabled = True
            btnPackgo.Enabled = True

            ComboBoxBOMType2.Enabled = False
            ComboBoxBOMName.Enabled = False

            txtBorwse.Enabled = False
            txtSave.Enabled = False

            btnBrowse.Enabled = False
            btnSave.Enabled = False

        Else
            g_PackGo = False
            txtPackSave.Enabled = False
            btnPackgo.Enabled = False


            ComboBoxBOMType2.Enabled = True
            ComboBoxBOMName.Enabled = True

            txtBorwse.Enabled = True
            txtSave.Enabled = True

            btnBrowse.Enabled = True
            btnSave.Enabled = True

            BOMType1()
        End If


    End Sub

    ''' <summary>
    ''' In the "格式转换" mode txtSave is cleared instead of set to the chosen folder.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim strSelectedFolder As String = BrowseFolder()

        If strSelectedFolder = "" Then
            Exit Sub
        End If


        If ComboBoxBOMType2.Text = "格式转换" Then
            txtSave.Text = ""
        Else
            txtSave.Text = strSelectedFolder
        End If
    End Sub

    ''' <summary>
    ''' A cancelled dialog returns an empty string and leaves txtSearch unchanged.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        Dim strSelectedFolder As String = BrowseFolder()
        If strSelectedFolder = "" Then
            Exit Sub
        End If

        txtSearch.Text = strSelectedFolder

    End Sub

    ''' <summary>
    ''' A cancelled dialog returns an empty string and leaves txtPackSave unchanged.
    ''' </summary>
    Private Sub btnPackgo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPackgo.Click
        Dim strSelectedFolder As String = BrowseFolder()
        If strSelectedFolder = "" Then
            Exit Sub
        End If

        txtPackSave.Text = strSelectedFolder
    End Sub

    ''' <summary>
    ''' The dialog starts in the folder that GetLeftStr2 takes from the current txtBorwse path, and
    ''' a cancel keeps the old value.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Dim strSelectedFolder As String
        strSelectedFolder = BrowseExcelPath(GetLeftStr2(txtBorwse.Text, "\", True))
        If strSelectedFolder = "" Then
            Exit Sub
        End If

        txtBorwse.Text = strSelectedFolder

    End Sub

    ''' <summary>
    ''' The same settings guard as the task selector runs first, so BOMType2 runs only after the
    ''' settings page has loaded.
    ''' </summary>
    Private Sub ComboBoxBOMType2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxBOMType2.SelectedIndexChanged

        If G_ConfigFileOK = False Then
            MsgBox("读取【设置】参数失败，请重新填写并保存该页面信息。")
            Exit Sub
        End If

        BOMType2()
    End Sub

End Class
