''' <summary>
''' Holds the program-wide state and helpers: settings flags, language tables, licensing results and
''' database connection defaults live in public fields that the functions below read and write.
''' Settings pass through GetOption and SetOption, which use the local SQLite file (QuerySQLite,
''' ExecuteSQLite) or a SQL Server database (Execute_SQL, Update_SQL), chosen by table name and
''' G_S_SaveSQL. RegLoad fills the licensing results in order. It gathers machine identifiers with
''' GetMCHID, reads the stored code and a serial from the registry, and then IsReg compares the code
''' with codes computed by GetRegCode24 or GetRegCode32. Text and date helpers and the three-table
''' GetLanguage lookup chain serve the rest of the module.
''' </summary>
Module PublicVariables
    ''' <summary>
    ''' Set by IsReg when a validated code carries the DEMO marker; cleared at the start of every
    ''' IsReg call.
    ''' </summary>
    Public G_RegDemo As Boolean
    Public G_RegOKTrial As Boolean
    ''' <summary>
    ''' Days left for a trial or demo code as computed by IsReg; -1 once the expiry has passed.
    ''' IsReg does not reset it, so a value can survive from an earlier call.
    ''' </summary>
    Public G_Trial As Integer
    ''' <summary>
    ''' Filled by IsReg only after a code validates, as an 8-by-2 table; it keeps its previous
    ''' contents when validation fails.
    ''' </summary>
    Public G_RegCode(,) As String
    ''' <summary>
    ''' Set by IsReg to the first letter of the licence part, then extended with an edition label
    ''' and, for B, C and D codes, a further suffix.
    ''' </summary>
    Public G_RegType As String
    Public G_TrialShow As Boolean
    Public G_SksInfo As String

    Public G_VaultName As String
    ''' <summary>
    ''' When True, RegLoad runs a second validation from another registry value with another key,
    ''' and that pass replaces the results of the first.
    ''' </summary>
    Public G_AutoWorksLic As Boolean
    ''' <summary>
    ''' Code read by GetRegInfo when it is given a registry value name; RegLoad passes G_SN_Name0.
    ''' </summary>
    Public G_SN0 As String
    ''' <summary>
    ''' Machine identifier built by GetMCID(20); IsReg compares the stored code against codes
    ''' computed from it, joined after G_ComName for 32-character codes.
    ''' </summary>
    Public G_MCID As String
    ''' <summary>
    ''' Processor identifier; GetMCID reverses it in place on every call.
    ''' </summary>
    Public G_MCID0 As String
    ''' <summary>
    ''' First disk serial from DiskDriveSN; GetMCID(16) overwrites it with G_MCID1_16.
    ''' </summary>
    Public G_MCID1 As String
    ''' <summary>
    ''' Serial of a later non-USB disk, returned through DiskDriveSN's ByRef argument; GetMCID(16)
    ''' clears it.
    ''' </summary>
    Public G_MCID2 As String
    ''' <summary>
    ''' Registration code read from the registry value G_SN_Name; IsReg validates it when called
    ''' with an empty string.
    ''' </summary>
    Public G_SN As String
    ''' <summary>
    ''' Serial read by GetRegSWSN, upper-cased with spaces removed; IsReg accepts it as a second
    ''' identity.
    ''' </summary>
    Public G_SWSN As String
    Public G_SN_Str As String
    ''' <summary>
    ''' 16-character identifier from GetMCID(16), accepted as an alternative identity for
    ''' 24-character codes.
    ''' </summary>
    Public G_MCID_16 As String
    ''' <summary>
    ''' Serial of the last disk whose cleaned serial has at least four characters, set by
    ''' DiskDriveSN.
    ''' </summary>
    Public G_MCID1_16 As String

    Public G_S_Udb As Boolean
    ''' <summary>
    ''' False sends Execute_SQL and Update_SQL to the local SQLite file instead of the SQL Server
    ''' database.
    ''' </summary>
    Public G_S_SaveSQL As Boolean
    ''' <summary>
    ''' Written into the DBName column when SetOption inserts a row, and joined with a dash before
    ''' the identifier when 32-character codes are checked.
    ''' </summary>
    Public G_ComName As String
    Public G_S_RefFolder As String
    Public G_S_DrwFolder As String
    Public G_S_SortFolder As String
    Public G_S_Sort As Boolean
    Public G_S_Rename As Boolean
    Public G_S_SortFile As String
    Public G_SearchDrwAdv As Boolean
    Public G_S_Cfg As Boolean
    Public G_S_CfgName As String
    Public G_S_Prp As Boolean
    Public G_S_Sum As Boolean
    Public G_S_Sup As Boolean
    Public G_S_Exc As Boolean
    Public G_S_Env As Boolean
    Public G_S_Vir As Boolean
    Public G_S_Hid As Boolean
    Public G_S_Cut As Boolean
    Public G_S_Prt As Boolean
    Public G_S_Sql As Boolean
    Public G_S_Clo As Boolean
    Public G_S_Lev As String
    Public G_S_LevN As String
    Public G_CurFolder As Boolean
    Public G_IgnorePathErr As Boolean

    Public G_PreviewPic As String
    Public G_AsmInRoot As Boolean
    Public G_NowStr As String

    Public G_Language(,) As String
    ''' <summary>
    ''' The language tables share one layout: column 0 holds a text ID and column 1 the translated
    ''' text. GetLanguage searches G_Languages, then G_LanguageTips, then G_LanguageMax.
    ''' </summary>
    Public G_Languages(,) As String
    Public G_LanguageTips(,) As String
    Public G_LanguageMax(,) As String
    Public G_S_Language As String
    Public G_UnitSysType As String
    Public G_DecimalPlaces As String
    Public G_ActCfg2016 As Boolean
    Public G_MatPath As String
    Public G_DefaultMat As String

    Public G_winName As String = "MelvoVia.BOMs"
    Public G_EPPlusExcel As Boolean = False
    Public G_EX_SK As String = "体验版（MelvoVia）"

    Public G_BOM_Line_Limit As Integer = 20
    Public G_RegOK As Boolean = False
    ''' <summary>
    ''' Edition flags indexed from 0. IsReg re-dimensions this to five entries (0 to 4) at its start
    ''' and back to four cleared entries when a trial or demo has expired, so index 4 does not
    ''' always exist.
    ''' </summary>
    Public G_RegEdition(3) As Boolean
    ''' <summary>
    ''' Link text set by IsReg; emptied for the higher editions and for a running demo.
    ''' </summary>
    Public G_LinkReg As String = "获取授权"

    Public G_NewReg As Boolean = False
    ''' <summary>
    ''' Key under HKEY_CURRENT_USER where GetRegInfo reads the registration code and, when copying
    ''' from the older key, writes it.
    ''' </summary>
    Public G_SKReg As String = "Software\MelvoVia"

    Public G_SKSQLName As String = "MelvoVia.BOMs.sks"
    Public G_Config0 As String = "MelvoVia.AdvBOMTools.sks"        '''''旧版
    ''' <summary>
    ''' Default SQLite file that QuerySQLite and ExecuteSQLite open beside the executable when no
    ''' file is named.
    ''' </summary>
    Public G_Config As String = "MelvoVia.BOMs.sks"            '''''新版
    Public G_MatDb As String = "SK_MatTableDb.sks"             '''''材料特性配置数据库
    ''' <summary>
    ''' appSettings file beside the executable, read by GetOptionXml and edited by SetOptionXml.
    ''' </summary>
    Public G_ConfigXml As String = "SELRILORSettings.config"
    ''' <summary>
    ''' Password set on every SQLite connection; QuerySQLite can be given another one, ExecuteSQLite
    ''' cannot.
    ''' </summary>
    Public G_Password As String = "<sqlite-password>"
    Public G_SKsLibrary As String = "SKsLibrary.db"             '''Sql数据库文件名
    Public G_Password_Lib As String = "<library-password>"    ''''短密码，库密码
    Public G_SaveSN As Boolean = False
    Public G_LicTest As Boolean = False
    ''' <summary>
    ''' Key and registry value name for the second validation pass in RegLoad; the key becomes the
    ''' divisor in GetRegCode24 and GetRegCode32.
    ''' </summary>
    Public G_SN_KEY0 As Integer = 115
    Public G_SN_Name0 As String = "PARA_SN"
    ''' <summary>
    ''' Default key used by GetRegCode24 and GetRegCode32 when none is passed; also the number shown
    ''' in G_SOFT_ID.
    ''' </summary>
    Public G_SN_KEY As Integer = 109
    Public G_SN_Name As String = "SWB_SN"
    ''' <summary>
    ''' Evaluated from G_SN_KEY at initialization, so with 109 the prefix reads [SK8109].
    ''' </summary>
    Public G_SOFT_ID As String = "[SK8" & G_SN_KEY & "]：高级BOM输出及批量操作工具"
    Public G_MainPage As String = "www.melvovia.example"
    Public G_MoreInfo As String = "www.melvovia.example/product/index.html"
    Public G_Support As String = "www.melvovia.example/support/index.html"
    Public G_AboutUrl As String = "www.melvovia.example/about.html"
    Public G_RegPage As String = "www.melvovia.example/Edm/Trial/Reg09.html"
    Public Email As String = "info@melvovia.example"
    Public QQ As String = "10000000000"
    ''' <summary>
    ''' G_ConfigKeyOK gates GetOption: while False it returns the caller's default without reading
    ''' any table. GetOption and GetOptionXml set it False on failure.
    ''' </summary>
    Public G_ConfigFileOK As Boolean = False
    Public G_ConfigKeyOK As Boolean = False
    Public G_serverName As String = "dbhost.example"
    Public G_dbName As String = "SKSoftware"
    Public G_dbUser As String = "sa"
    Public G_dbPassword As String = "<db-password>"
    ''' <summary>
    ''' Set False at the start of G_ExecuteOdbc and G_ExecuteSQL and True only once their connection
    ''' opens, so afterwards it reports whether the last connection attempt succeeded.
    ''' </summary>
    Public G_DBConnOK As Boolean = True
    Public G_LevGroup As Boolean = True

    ''' <summary>
    ''' The Double 0.5 is converted to text, so the string uses the current culture's decimal
    ''' separator.
    ''' </summary>
    Public G_PicHn As String = 1 / 2
    ''' <summary>
    ''' Captured once when the module initializes; GetDateStr(space), GetDateFormat and other G_Now
    ''' readers give that moment, not the time of the call.
    ''' </summary>
    Public G_Now As DateTime = Now
    Public G_LanguageSwitch As Boolean = False

    Public G_InputInfo(,) As String = Nothing
    Public G_Version As String = "R2021.3.10.8"
    Public G_VersionNew As String = "2021.03.10.08"
    Public G_Description As String = "OfficeOpenXml支持"
    Public G_Right = "【Copyright】: " & vbNewLine & "☀张三。" & vbNewLine
    Public G_Contact = vbNewLine & vbNewLine & "【Contact Us】: " & vbNewLine & "☞Web：www.melvovia.example     ☏Tel：10000000000" & vbNewLine & "✉E-Mail：support@melvovia.example   ✍WeChat：BomTools-Demo"
    ''' <summary>
    ''' Evaluated once when the module initializes; if G_Languages is still Nothing then,
    ''' GetLanguage returns the default text given here.
    ''' </summary>
    Public G_Revision As String = GetLanguage("【版本信息】：", "TXT006002") & G_Version & vbNewLine &
                GetLanguage("【更新信息】：", "TXT006003") & G_Description
    Public About_SK As Object = "【系统要求】：" & vbNewLine &
                "✫SOLIDWORKS 2015-2021版；MS Excel 2010版或更高。" & vbNewLine & vbNewLine &
                "【功能介绍】：" & vbNewLine &
                "✫特点：无需启动SOLIDWORKS，实现BOM提取、明细汇总、属性导入等功能；" & vbNewLine &
                "✫启动SOLIDWORKS时，可实现多种批量自动操作；" & vbNewLine &
                "✫导出、导入、批量操作的准确性，取决于数据源的准确性、完整性、规则合理性；" & vbNewLine & vbNewLine &
                "✪BOM报表输出：结构BOM、汇总BOM等；" & vbNewLine &
                "✫支持结构BOM高级排序、汇总BOM多级排序；" & vbNewLine &
                "✫焊件切割清单支持；" & vbNewLine &
                "✪文件打包功能：可将SOLIDWORKS模型及工程图，按要求打包到指定目录；" & vbNewLine &
                "✫支持配置选项功能；" & vbNewLine &
                "✫支持自定义变量、自定义模板，支持多模板；" & vbNewLine &
                "✪批量属性导入：根据导出的包含路径的对照表，批量导入属性信息；" & vbNewLine &
                "✫属性导入支持指定配置、引用配置、全部配置等参数；" & vbNewLine &
                "✪批量自动操作：指定文件列表、文件夹列表、总成文件、对照表文件，对其进行批量自动操作；" & vbNewLine &
                "✫批量操作支持模型重建、多配置激活、单位修改、模板修改等；" & vbNewLine &
                "✪批量修改关联：无需打开SW，高效批量重命名；" & vbNewLine &
                "✪ERP集成接口：支持各品牌ERP集成接口（通过中间表）；" & vbNewLine & vbNewLine &
                "【版本信息】：" & G_Version & vbNewLine &
                "【更新信息】：" & G_Description

    '********   读写master.sksoftware数据库中相应值 *******
    Public Function GetOption(ByVal sTable As String, ByVal sOption As String, ByRef sValue As String) As String
        ' Returns the stored value, or the passed default when G_ConfigKeyOK is False, no row
        ' exists or the query fails; on a hit the ByRef sValue is updated too. SK_Settings is
        ' always read from SQLite; other tables go through Execute_SQL, which itself picks SQLite
        ' or SQL Server by G_S_SaveSQL.
        Dim myValue As String = sValue
        If G_ConfigKeyOK = False Then Return myValue
        Try
            ' Single quotes in the option name are doubled, so a'b is matched as the literal
            ' 'a''b'.
            Dim sqlstr As String = "Select ParaValue From " & sTable & " Where ParaName='" & Replace(sOption, "'", "''") & "' "
            Dim dataT As DataTable
            If sTable = "SK_Settings" Then
                dataT = QuerySQLite(sqlstr)
            Else
                dataT = Execute_SQL("", sqlstr)
            End If
            ' A failed SQLite query yields Nothing, so Rows raises here and the Catch clears
            ' G_ConfigKeyOK, turning every later GetOption into a default-only lookup.
            If dataT.Rows.Count <> 0 Then
                ' Only the first column of the first row is used when several rows match.
                sValue = dataT.Rows(0).Item(0)
                myValue = sValue
            End If
        Catch ex As Exception
            G_ConfigKeyOK = False
        End Try
        Return myValue
    End Function
    Public Sub SetOption(ByVal sTable As String, ByVal sOption As String, ByVal sValue As String)
        ' Update when the option exists, otherwise insert with G_ComName as DBName. The existence
        ' check always reads SQLite; the write goes to SQLite for SK_Settings and through
        ' Update_SQL for other tables. There is no Try, so a Nothing result from QuerySQLite
        ' raises to the caller.
        Dim sqlstr As String = "Select ParaValue From " & sTable & " Where (ParaName='" & Replace(sOption, "'", "''") & "') "
        Dim datat As DataTable = QuerySQLite(sqlstr)
        If datat.Rows.Count <> 0 Then
            sqlstr = "Update " & sTable & " SET ParaValue = '" & Replace(sValue, "'", "''") & "' " & " Where (ParaName='" & Replace(sOption, "'", "''") & "') "
        Else
            sqlstr = "INSERT INTO " & sTable & " (ParaName, ParaValue, DBName) " & " VALUES ('" & Replace(sOption, "'", "''") & "', '" & Replace(sValue, "'", "''") & "', '" & Replace(G_ComName, "'", "''") & "')"
        End If
        If sTable = "SK_Settings" Then
            ' The affected-row count is not looked at, so a failed write passes without notice
            ' here.
            Dim n = ExecuteSQLite(sqlstr, "SetOption")
        Else
            Update_SQL("", sqlstr, "SetOption")
        End If
    End Sub
    '--------  获取特定符号前的子符串
    '-----------symbol -------开头为“-”,“_”，不能为特殊字符
    Public Function GetLeftStr(ByVal CodeString As String, ByVal symbol As String) As String
        ' Text before the first occurrence of symbol, case-sensitive; the whole input when symbol
        ' is absent. GetLeftStr("A-B-C","-") gives "A".
        Dim LeftStr As String = CodeString
        Dim codeInt As Integer = InStr(CodeString, symbol, CompareMethod.Binary)
        If (codeInt > 0) Then LeftStr = Left(CodeString, codeInt - 1)
        Return (LeftStr)
    End Function

    '--------  获取任意符号前的子符串
    Public Function GetLeftStr2(ByVal CodeString As String, ByVal symbol As String) As String
        Dim LeftStr As String = CodeString
        ' Start -1 searches from the end, so GetLeftStr2("A-B-C","-") gives "A-B".
        Dim codeInt As Integer = InStrRev(CodeString, symbol, -1, CompareMethod.Binary)
        If (codeInt > 0) Then LeftStr = Left(CodeString, codeInt - 1)
        Return (LeftStr)
    End Function

    '--------  获取特定符号后的子符串
    Public Function GetRightStr(ByVal CodeString As String, ByVal symbol As String) As String
        Dim rightStr As String = CodeString
        ' Right keeps everything after position codeInt, which skips only one character of symbol:
        ' GetRightStr("A-B-C","-") gives "B-C", but GetRightStr("ab::cd","::") gives ":cd".
        Dim codeInt As Integer = InStr(CodeString, symbol, CompareMethod.Binary)
        If (codeInt > 0) Then rightStr = Right(CodeString, Len(CodeString) - codeInt)
        Return (rightStr)
    End Function

    '--------  获取任意符号后的子符串
    Public Function GetRightStr2(ByVal CodeString As String, ByVal symbol As String) As String
        Dim rightStr As String = CodeString
        ' Last occurrence: GetRightStr2("A-B-C","-") gives "C"; without symbol the input comes
        ' back unchanged.
        Dim codeInt As Integer = InStrRev(CodeString, symbol, -1, CompareMethod.Binary)
        If (codeInt > 0) Then rightStr = Right(CodeString, Len(CodeString) - codeInt)
        Return (rightStr)
    End Function

    ''' <summary>
    ''' Left-pads with S until the length reaches Len, then strips every space, so padding with a
    ''' space gives back the unpadded text. FormatStr("3",2,"0") gives "03"; longer input is kept
    ''' apart from space removal. S must be non-empty for the loop to finish.
    ''' </summary>
    Public Function FormatStr(ByVal str As String, ByVal Len As Integer, ByVal S As String) As String
        Dim LeftStr As String = str
        Do While (LeftStr.Length < Len)
            LeftStr = S & LeftStr
        Loop
        LeftStr = Replace(LeftStr, " ", "")
        Return (LeftStr)
    End Function

    ''' <summary>
    ''' Date of G_Now as year, month and day joined by space, with month and day as two digits;
    ''' space "" gives yyyyMMdd.
    ''' </summary>
    Public Function GetDateStr(ByVal space As String) As String
        Dim sDate As String = ""
        Try
            Dim dateValue As String = Format(G_Now, "yyyy/MM/dd HH:mm:ss")
            ' In a .NET date format "/" stands for the culture's date separator, so output printed
            ' with "-" is normalized back to "/" before splitting.
            dateValue = Replace(dateValue, "-", "/")
            ' Drops the time part so Split yields exactly year, month and day.
            dateValue = GetLeftStr(dateValue, " ")
            Dim ss As String() = Split(dateValue, "/", , CompareMethod.Binary)
            sDate = ss(0) & space & FormatStr(ss(1), 2, "0") & space & FormatStr(ss(2), 2, "0")
        Catch ex As Exception
            ' On failure a message is shown and "" is returned.
            MsgBox(ex.Message & vbNewLine & "Err: GetDateStr")
        End Try
        Return (sDate)
    End Function

    ''' <summary>
    ''' Same steps as the G_Now overload, applied to the given date.
    ''' </summary>
    Public Function GetDateStr(ByVal datestr As DateTime, ByVal space As String) As String
        Dim sDate As String = ""
        Try
            Dim dateValue As String = Format(datestr, "yyyy/MM/dd HH:mm:ss")
            dateValue = Replace(dateValue, "-", "/")
            dateValue = GetLeftStr(dateValue, " ")
            Dim ss As String() = Split(dateValue, "/", , CompareMethod.Binary)
            sDate = ss(0) & space & FormatStr(ss(1), 2, "0") & space & FormatStr(ss(2), 2, "0")
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetDateStr")
        End Try
        Return (sDate)
    End Function

    ''' <summary>
    ''' Builds yyyyMMdd from G_Now.ToString and then cuts a part: "YYYY" the year, "YY" its last two
    ''' digits, "MM" the month, "DD" the day; any other fmt returns all eight digits. This relies on
    ''' the culture's default date text putting the year first.
    ''' </summary>
    Public Function GetDateFormat(ByVal fmt As String) As String
        Dim sDate As String = ""
        Try
            sDate = G_Now.ToString
            sDate = Replace(sDate, "-", "/")
            sDate = GetLeftStr(sDate, " ")
            Dim ss As String() = Split(sDate, "/", , CompareMethod.Binary)
            sDate = ss(0) & FormatStr(ss(1), 2, "0") & FormatStr(ss(2), 2, "0")
            Select Case fmt
                Case "YYYY" : sDate = Left(sDate, 4)
                ' Mid(3,2) on the eight-digit string takes the third and fourth characters, the
                ' last two digits of the year.
                Case "YY" : sDate = Mid(sDate, 3, 2)
                Case "MM" : sDate = Mid(sDate, 5, 2)
                Case "DD" : sDate = Right(sDate, 2)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetDateFormat")
        End Try
        Return (sDate)
    End Function

    ''' <summary>
    ''' Parses an eight-character yyyyMMdd string. A day part of 99 becomes 28, a day every month
    ''' has; on failure a message is shown and the default DateTime is returned.
    ''' </summary>
    Public Function GetDateFromStr(ByVal datestr As String) As DateTime
        Dim sDate As DateTime
        Try
            If Right(datestr, 2) = "99" Then datestr = Left(datestr, 6) & "28"
            Dim NewDate As String = Left(datestr, 4) & "-" & Mid(datestr, 5, 2) & "-" & Right(datestr, 2)
            sDate = CDate(NewDate)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetDateFromStr")
        End Try
        Return (sDate)
    End Function

    ''' <summary>
    ''' Re-joins a date's year, month and day with signStr, padding month and day to two digits, so
    ''' "Y/3/7 10:00" with "-" becomes "Y-03-07". Input with fewer than three parts comes back as
    ''' its text before the first space.
    ''' </summary>
    Public Function GetFormatDate(ByVal in_date As String, ByVal signStr As String) As String
        Dim outDate As String
        outDate = in_date
        Dim sign As String = "/"
        Try
            outDate = GetLeftStr(outDate, " ")
            ' "-" wins as separator whenever present; otherwise "/" is assumed.
            If InStr(outDate, "-") <> 0 Then sign = "-"
            Dim ss As String() = Split(outDate, sign)
            If ss Is Nothing Then Exit Try
            If UBound(ss) < 2 Then Exit Try
            outDate = ss(0) & signStr & FormatStr(ss(1), 2, "0") & signStr & FormatStr(ss(2), 2, "0")
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：GetFormatDate")
        End Try
        Return (outDate)
    End Function

    '''''返回 匹配的字串，及所有字符串中的匹配
    Public Function SKRegex(ByVal input As String,
                            ByVal pattern As String,
                            ByVal replaceStr As String,
                            Optional ByRef MatchStrN As String = "",
                            Optional ByVal MatchNumber As Integer = 0) As String
        ' Empty input and input without a match come back unchanged, and MatchStrN keeps what the
        ' caller passed. With MatchNumber 0, negative or above the match count, every match is
        ' replaced and MatchStrN lists all matches one per line. From 1 to the count, only that
        ' 1-based match is replaced and reported. Example with "a1b22c", pattern "\d+" and "#": 0
        ' gives "a#b#c"; 2 gives "a1b#c" with MatchStrN "22".
        Dim SKRegexStr As String = input
        If SKRegexStr = "" Then Return (SKRegexStr)
        Try
            Dim Strleft As String = ""
            Dim StrCenter As String = ""
            Dim StrRight As String = ""
            Dim MatchIndex As Integer = 0
            Dim MatchLen As Integer = 0
            Dim InputLen As Integer = 0
            Dim matchCount As Integer = -1
            Dim NumberIndex As Integer = 0
            If System.Text.RegularExpressions.Regex.IsMatch(input, pattern) Then
                matchCount = System.Text.RegularExpressions.Regex.Matches(input, pattern).Count    '''''筛选出所有符合条件的个数
                If matchCount = 0 Then Return (SKRegexStr)
                ' Regex.Replace treats $ sequences in replaceStr as substitutions, while the
                ' single-match path below inserts replaceStr as plain text.
                SKRegexStr = System.Text.RegularExpressions.Regex.Replace(input, pattern, replaceStr)
                ''''''MatchStrN --> 返回所有符合条件的字符串
                MatchStrN = System.Text.RegularExpressions.Regex.Matches(input, pattern)(0).Value
                If matchCount > 1 Then
                    For iii = 1 To matchCount - 1
                        MatchStrN = MatchStrN & vbNewLine & System.Text.RegularExpressions.Regex.Matches(input, pattern)(iii).Value
                    Next
                End If

                ' A MatchNumber beyond the count keeps the all-match result and list built above.
                If MatchNumber > matchCount Then Exit Try
                If MatchNumber > 0 Then
                    MatchStrN = System.Text.RegularExpressions.Regex.Matches(input, pattern)(MatchNumber - 1).Value
                End If
                If MatchNumber > 0 Then                      '''''   从1开始
                    InputLen = Len(input)
                    MatchLen = Len(System.Text.RegularExpressions.Regex.Matches(input, pattern)(MatchNumber - 1).Value)    '''''匹配到的字符串的长度
                    ' Index is zero-based, so Left(input, MatchIndex) is exactly the text before
                    ' the match. For "a1b22c" and match "22": Index 3, Left gives "a1b",
                    ' NumberIndex 5, Right(6-5) gives "c".
                    MatchIndex = System.Text.RegularExpressions.Regex.Matches(input, pattern)(MatchNumber - 1).Index         '''''MatchIndex指匹配到的字符串的地址,第一位为0
                    Strleft = Left(input, MatchIndex)
                    NumberIndex = MatchIndex + MatchLen
                    StrRight = Right(input, InputLen - NumberIndex)
                    SKRegexStr = Strleft & replaceStr & StrRight
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "错误位置：SKRegex")
        End Try


        Return (SKRegexStr)
    End Function

    '''''' 写入csv数据
    ''''''CSV文件行单元格不包含逗号，以逗号分隔-->data(i,0)
    Public Sub WriteCSVfileRow(ByVal data As Object(,),
                               ByVal filename As Object)
        ' Appends each row of data as one line; WriteLine puts each string in double quotes with
        ' commas between. Rows whose first cell is empty are skipped, and Nothing cells compare
        ' equal to "" so they are written as empty strings. File number 1 is used, so it must not
        ' be open elsewhere at the time. Errors are shown as a message.
        Try
            If Dir(filename) = "" Then
                System.IO.File.Create(filename).Close()
            End If
            ' One buffer sized to the column count, reset cell by cell for each row.
            Dim s(UBound(data, 2)) As String
            FileOpen(1, filename, OpenMode.Append)
            For iii As Integer = 0 To UBound(data, 1)
                For ii As Integer = 0 To UBound(data, 2)
                    s(ii) = ""
                    If data(iii, ii) <> "" Then s(ii) = data(iii, ii)
                Next
                If s(0) <> "" Then WriteLine(1, s)
            Next
            FileClose(1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "出错位置：WriteCSVfileRow")
        End Try
    End Sub

    ''''''''写入csv数据
    ''''''单元格不包含逗号，以逗号分隔-->data(i,0)
    Public Sub WriteCSVfileCol(ByVal data As Object(,),
                               ByVal filename As Object)
        ' Transposed counterpart of WriteCSVfileRow: each column of data becomes one line, skipped
        ' when its top cell is empty. Append mode creates the file when it is missing.
        Try
            Dim s(UBound(data, 1)) As String
            FileOpen(1, filename, OpenMode.Append)
            For iii As Integer = 0 To UBound(data, 2)
                For ii As Integer = 0 To UBound(data, 1)
                    s(ii) = ""
                    If data(ii, iii) <> "" Then s(ii) = data(ii, iii)
                Next
                If s(0) <> "" Then WriteLine(1, s)
            Next
            FileClose(1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "出错位置：WriteCSVfileCol")
        End Try
    End Sub

    '*********************** app.config()  ***********************************
    Public Function GetOptionXml(ByVal sOption As String) As String
        ' Reads one appSettings value from G_ConfigXml beside the executable. A missing file or
        ' key ends in the Catch: G_ConfigKeyOK is cleared, a message names the key, and "0" is
        ' returned, the text form of the 0 assigned here.
        Dim sValue As String = 0
        Try
            Dim MapInfo As New Configuration.ExeConfigurationFileMap()
            MapInfo.ExeConfigFilename = Application.StartupPath & "\" & G_ConfigXml
            Dim config As Configuration.Configuration = Configuration.ConfigurationManager.OpenMappedExeConfiguration(MapInfo, Configuration.ConfigurationUserLevel.None)
            sValue = config.AppSettings.Settings(sOption).Value
        Catch ex As Exception
            G_ConfigKeyOK = False
            MsgBox("未在配置文件【" & G_ConfigXml & "】中找到 key 值【" & sOption & "】。")
        End Try
        Return sValue
    End Function
    ''' <summary>
    ''' Sets or adds an appSettings entry and always saves the file. Loading sits outside the Try,
    ''' so a missing or malformed file raises to the caller.
    ''' </summary>
    Public Sub SetOptionXml(ByVal sOption As String, ByVal sValue As String)
        Dim doc As New Xml.XmlDocument
        Dim path As String = Application.StartupPath & "\" & G_ConfigXml
        doc.Load(path) '加载xml文件
        Dim root As Xml.XmlNode = doc.SelectSingleNode("//appSettings")
        Dim ele As Xml.XmlElement
        Try
            ' With no matching entry SelectSingleNode gives Nothing and GetAttribute raises; the
            ' Catch then appends a new add element, which is how new keys are created. The "//add"
            ' path searches the whole document, not just appSettings.
            ele = root.SelectSingleNode(String.Format("//add[@key='{0}']", sOption))
            ' The attribute is rewritten only when it differs; the file is saved either way.
            If ele.GetAttribute("value") <> sValue Then ele.SetAttribute("value", sValue)
        Catch ex As Exception
            ele = doc.CreateElement("add")
            ele.SetAttribute("key", sOption)
            ele.SetAttribute("value", sValue)
            root.AppendChild(ele)
        End Try
        doc.Save(path)
    End Sub

    ''' <summary>
    ''' Reversible scramble: reverse the text, swap each adjacent pair, then shift each character by
    ''' its 1-based position plus 5, wrapping codes above 126 down by 95. "AB" becomes "BA", then
    ''' "AB" after the swap, then G (65+1+5) and I (66+2+5), giving "GI". RevertCode undoes the
    ''' steps in reverse order.
    ''' </summary>
    Public Function EncryptCode(ByVal sSourceCode As String) As String
        Dim Kay As Integer = 5
        Dim sTemp As String
        Dim sAsc As String
        Dim sResult As String
        Dim ii As Integer
        Dim jj As Integer
        Dim kk As Integer
        Dim sCopy As String = ""
        Dim MaxB As Integer
        sResult = ""
        MaxB = Len(sSourceCode)
        sTemp = StrReverse(sSourceCode)
        For jj = 1 To MaxB Step 2
            ' For odd length the final Mid(jj+1) is empty, so the last character stays in place.
            sCopy = sCopy & Mid(sTemp, jj + 1, 1) & Mid(sTemp, jj, 1)
        Next
        For ii = 1 To MaxB  ''为字符串中的每一个字符进行循环
            sTemp = Mid(sCopy, ii, 1)    ''获取字符串中的每一个字符
            kk = Asc(sTemp) + ii + Kay   ''将获取的字符转换为ASCII之后加上KEY和I的大小
            ' One wrap keeps the result printable only while the code plus position plus 5 stays
            ' at or below 221, so input is expected to be printable ASCII of moderate length.
            ' Example: "~" (126) at position 1 gives 132, wrapped to 37, "%".
            If kk > 126 Then       ''超过了可打印字符127则通过-95归到可打印字符区域
                kk = kk - 126 + 31
            End If
            sAsc = Chr(kk)             ''获取ASCII码对应的字符
            sResult = sResult & sAsc   ''将获取的字符串联起来
        Next
        Return (sResult)              ''返回获取的字符窜
    End Function

    ''' <summary>
    ''' Inverse of EncryptCode: subtract position plus 5, add 95 when below 32, then swap pairs and
    ''' reverse. "GI" gives 71-1-5=65 "A" and 73-2-5=66 "B", then "BA" after the swap and "AB" after
    ''' reversing; "%" at position 1 gives 31, lifted to 126 "~".
    ''' </summary>
    Public Function RevertCode(ByVal sSourceCode As String) As String
        Dim Kay As Integer = 5
        Dim sTemp As String
        Dim sAsc As String
        Dim sResult As String
        Dim ii As Integer
        Dim MaxB As Integer
        Dim iReturn As Integer
        sResult = ""
        RevertCode = ""
        Dim sCopy As String = ""
        Dim jj As Integer
        MaxB = Len(sSourceCode)
        For ii = 1 To MaxB     ''为字符串中的每一个字符进行循环
            sTemp = Mid(sSourceCode, ii, 1)
            iReturn = Asc(sTemp) - ii - Kay    ''将获取的字符转换为ASCII之后减去KEY和I的大小
            If iReturn < 32 Then     ''小于32的字符需要通过加上可打印字符数来替换掉
                iReturn = iReturn + 126 - 31
            End If
            sAsc = Chr(iReturn)
            sResult = sResult & sAsc
        Next
        For jj = 1 To MaxB Step 2
            RevertCode = RevertCode & Mid(sResult, jj + 1, 1) & Mid(sResult, jj, 1)
        Next
        RevertCode = StrReverse(RevertCode)
        Return (RevertCode)
    End Function

    '*********************** SQLite数据库操作  ***********************************

    '''''''''''文件路径全部使用/
    '''''''''''sqlStr转义符：'->'' ;  N'  ->'[SPACE] '

    ''''''''' 查询
    Public Function QuerySQLite(ByVal sqlStr As String,
                                Optional sqlFile As String = "",
                                Optional pass As String = "") As DataTable
        ' Runs a query on a SQLite file and returns the rows, or Nothing when SQLite raises; other
        ' exception types are not caught. With no sqlFile the file is G_Config beside the
        ' executable; a name without a backslash is also resolved there, while a path with one is
        ' used as given. pass defaults to G_Password.
        Dim datat As DataTable = Nothing
        Dim dbFile As String
        dbFile = Application.StartupPath & "\" & G_Config
        If sqlFile <> "" Then
            dbFile = sqlFile
            If InStr(sqlFile, "\") = 0 Then dbFile = Application.StartupPath & "\" & sqlFile
        End If
        '''''''''''sqlStr转义符：'->''   N'  ->'
        sqlStr = Replace(sqlStr, "(N'", "('")
        ' These rewrites let statements written for SQL Server run on SQLite: the N prefix of a
        ' string literal after "(", "=", "," or a space is dropped, so ParaName=N'x' becomes
        ' ParaName='x', and the identity column clause is removed from table definitions.
        sqlStr = Replace(sqlStr, "=N'", "='")
        sqlStr = Replace(sqlStr, ",N'", ",'")
        sqlStr = Replace(sqlStr, " N'", " '")
        sqlStr = Replace(sqlStr, "rowid Int Identity(1,1) Primary Key Not Null,", " ")
        '''''sqlite数据库默认后缀  .sks  需在System.Data.SQLite.dll.config 中添加<add name="SQLite Data Provider" invariant="System.Data.SQLite" description="../.NET Framework Data Provider for SQLite" type="System.Data.SQLite.SQLiteFactory, System.Data.SQLite" />
        Dim sqlLiteConn As New SQLite.SQLiteConnection("Data Source=" & dbFile)
        If pass = "" Then pass = G_Password       '''不起作用     但不输入密码无法打开数据库
        ' The password has to be set before Open for an encrypted file to open.
        sqlLiteConn.SetPassword(pass)
        Dim tb As New DataTable
        Try
            sqlLiteConn.Open()
            Dim sql_cmd As SQLite.SQLiteCommand
            Dim sdr As SQLite.SQLiteDataReader
            sql_cmd = New SQLite.SQLiteCommand(sqlLiteConn)
            sql_cmd.CommandText = sqlStr
            sdr = sql_cmd.ExecuteReader()
            ' Load reads every row from the reader into the table, so the reader and connection
            ' can be closed right after.
            tb.Load(sdr)
            datat = tb
            sdr.Close()
            sqlLiteConn.Close()
        Catch ex As SQLite.SQLiteException
            sqlLiteConn.Close()
            datat = Nothing
        End Try
        Return datat
    End Function

    ''''''''''添加、更新、删除
    Public Function ExecuteSQLite(ByVal sqlStr As String,
                                  ByVal ErrPlace As String,
                                  Optional sqlFile As String = "") As Integer     '''0-->error
        ' Returns the affected row count, which is 0 both on error and when nothing matched.
        ' sqlFile is found as in QuerySQLite (a bare name sits beside the program); the password
        ' is always G_Password.
        Dim rowCount As Integer = 0
        Dim dbFile As String = Application.StartupPath & "\" & G_Config
        If sqlFile <> "" Then dbFile = sqlFile
        If InStr(dbFile, "\") = 0 Then dbFile = Application.StartupPath & "\" & sqlFile

        ' Same SQL Server to SQLite rewrites as in QuerySQLite.
        sqlStr = Replace(sqlStr, "(N'", "('")
        sqlStr = Replace(sqlStr, "=N'", "='")
        sqlStr = Replace(sqlStr, ",N'", ",'")
        sqlStr = Replace(sqlStr, " N'", " '")
        sqlStr = Replace(sqlStr, "rowid Int Identity(1,1) Primary Key Not Null,", " ")
        Dim sqlLiteConn As New SQLite.SQLiteConnection("Data Source=" & dbFile)
        sqlLiteConn.SetPassword(G_Password)
        Try
            sqlLiteConn.Open()
            Dim sql_cmd As SQLite.SQLiteCommand
            sql_cmd = New SQLite.SQLiteCommand(sqlLiteConn)
            sql_cmd.CommandText = sqlStr
            ' ExecuteNonQuery reports the rows changed by insert, update or delete statements.
            rowCount = sql_cmd.ExecuteNonQuery()
            sqlLiteConn.Close()
        Catch ex As SQLite.SQLiteException
            rowCount = 0
            sqlLiteConn.Close()
        End Try
        Return rowCount
    End Function

    Public Function Execute_SQL(ByVal connectionString As String,
                                ByVal sqlStr As String) As DataTable
        Dim myData As DataTable
        ' With G_S_SaveSQL False the query runs on the local SQLite file and connectionString is
        ' ignored. Otherwise a SQL Server connection is built from G_serverName, G_dbName,
        ' G_dbUser and G_dbPassword unless connectionString is given. There is no Try, so
        ' connection and query errors raise to the caller. The first result table is returned, or
        ' Nothing when the batch yields none.
        If G_S_SaveSQL = False Then
            myData = QuerySQLite(sqlStr)
            Return myData
        End If
        Dim connectionStr As String = "Persist Security Info=False;Data Source=" & G_serverName &
                ";Initial Catalog=" & G_dbName & ";User ID=" & G_dbUser & ";Password=" & G_dbPassword
        If connectionString <> "" Then connectionStr = connectionString

        Dim conn As New SqlClient.SqlConnection(connectionStr)
        Dim da As New SqlClient.SqlDataAdapter()
        conn.Open()

        Dim cmd As New SqlClient.SqlCommand(sqlStr, conn)
        cmd.CommandType = CommandType.Text
        da.SelectCommand = cmd
        Dim ds As DataSet
        ds = New DataSet
        ' Fill runs the command on the already open connection and adds one table per result set.
        da.Fill(ds)
        If ds.Tables.Count > 0 Then
            myData = ds.Tables(0)
        Else
            myData = Nothing
        End If
        conn.Close()
        da.Dispose()
        da = Nothing
        cmd.Dispose()
        cmd = Nothing
        Return myData
    End Function

    Public Sub Update_SQL(ByVal connectionString As String,
                                ByVal sqlStr As String,
                                ByVal dbtype As String)
        Dim n As Integer
        ' Locally, dbtype "CustomSQL" skips execution entirely; any other dbtype is passed to
        ' ExecuteSQLite as its error label. Remotely the statement runs through DataAdapter.Fill
        ' and any result is discarded.
        If G_S_SaveSQL = False Then
            If dbtype <> "CustomSQL" Then
                n = ExecuteSQLite(sqlStr, dbtype)
            End If
            Exit Sub
        End If
        Dim connectionStr As String = "Persist Security Info=False;Data Source=" & G_serverName &
                ";Initial Catalog=" & G_dbName & ";User ID=" & G_dbUser & ";Password=" & G_dbPassword
        If connectionString <> "" Then connectionStr = connectionString

        Dim conn As New SqlClient.SqlConnection(connectionStr)
        Dim da As New SqlClient.SqlDataAdapter()
        conn.Open()

        Dim cmd As New SqlClient.SqlCommand(sqlStr, conn)
        cmd.CommandType = CommandType.Text
        da.SelectCommand = cmd
        Dim ds As DataSet
        ds = New DataSet
        da.Fill(ds)
        conn.Close()
        da.Dispose()
        da = Nothing
        cmd.Dispose()
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Returns the name of a dbo object from sysobjects, or "" when it does not exist or the query
    ''' fails, since Rows(0) on an empty or Nothing table raises into the Catch. It goes through
    ''' Execute_SQL, so with G_S_SaveSQL False the query is sent to SQLite.
    ''' </summary>
    Public Function CheckStoredProcedure(ByVal spName As String) As String
        Dim myData As String = ""
        Try
            Dim sqlstr As String = "Select Name From sysobjects Where id = Object_id(N'dbo." & Replace(spName, "'", "''") & "') "
            Dim datat As DataTable = Execute_SQL("", sqlstr)
            myData = datat.Rows(0).Item(0)
        Catch ex As Exception
            myData = ""
        End Try
        Return (myData)
    End Function

    Public Function G_ExecuteOdbc(ByVal connStr As String,
                            ByVal sqlStr As String,
                            ByVal ErrPlace As String,
                            Optional ByVal type As Integer = 1) As DataTable
        ' Runs a query over ODBC with the given connection string. type 0 only tests the
        ' connection: it closes right after opening, returns Nothing and shows any error as a
        ' message. Other types return the first result table and rethrow errors as a new Exception
        ' carrying only the message.
        G_DBConnOK = False
        Dim datat As DataTable = Nothing
        Try
            Dim ds As DataSet
            Dim oc As New Data.Odbc.OdbcConnection(connStr)
            oc.Open()      ''>= 0 设置连接超时时间
            G_DBConnOK = True

            ' The colon-separated statements run in order before leaving the Try, so nothing is
            ' queried in test mode.
            If type = 0 Then oc.Close() : oc.Dispose() : Exit Try

            Dim oCmd As New Data.Odbc.OdbcCommand(sqlStr, oc)     ''' 创建操作命令
            Dim oDa As New Data.Odbc.OdbcDataAdapter(oCmd)
            ds = New DataSet
            oDa.Fill(ds)
            oc.Close()
            oc.Dispose()
            If ds.Tables.Count > 0 Then
                datat = ds.Tables(0)
            Else
                datat = Nothing
            End If
        Catch ex As Exception
            If type = 0 Then
                MsgBox(ex.Message)
            Else
                Throw New Exception(ex.Message)
            End If
        End Try
        Return (datat)
    End Function

    Public Function G_ExecuteSQL(ByVal connStr As String,
                                 ByVal sqlStr As String,
                                 Optional ByVal ErrPlace As String = "",
                                 Optional ByVal type As Integer = 1) As DataTable     ''0-- 检查数据库是否连接 ；1-- Insert into; 2 -Checking TableNames
        ' Same pattern as G_ExecuteOdbc over SqlClient, with the default connection built from the
        ' G_server and G_db fields when connStr is empty. type 0 tests the connection and shows
        ' errors; type 1 rethrows them; any other type discards errors and returns Nothing.
        G_DBConnOK = False
        Dim datat As DataTable = Nothing
        Try
            Dim myString As String = "Persist Security Info=False;Data Source=" & G_serverName & ";Initial Catalog=" & G_dbName & ";User ID=" & G_dbUser & ";Password=" & G_dbPassword
            If (connStr <> "") Then myString = connStr
            Dim ds As DataSet
            Dim myConn As New System.Data.SqlClient.SqlConnection(myString)
            myConn.Open()          ''' myConn.ConnectionTimeout >= 0 以秒单位设置连接超时时间。
            G_DBConnOK = True

            If type = 0 Then myConn.Close() : myConn.Dispose() : Exit Try

            Dim myCmd As New System.Data.SqlClient.SqlCommand(sqlStr, myConn)      ''' 创建操作命令
            Dim myDa As New System.Data.SqlClient.SqlDataAdapter(myCmd)
            ds = New DataSet
            myDa.Fill(ds)
            myConn.Close()      ''' 需要在此关闭  myDBConnection.Close
            myConn.Dispose()
            If ds.Tables.Count > 0 Then
                datat = ds.Tables(0)
            Else
                datat = Nothing
            End If
        Catch ex As Exception
            If type = 0 Then
                MsgBox(ex.Message)
            Else
                If type = 1 Then
                    Throw New Exception(ex.Message)
                ElseIf type = 2 Then
                End If
            End If
        End Try
        Return (datat)
    End Function

    '*******************************************************************
    '***************  多语言通用函数   2017.12.08  **********************
    Public Function GetLanguage(ByVal Text0 As String, ByVal ID As String) As String
        ' Returns the translation for ID, or Text0 when none exists. When G_Languages is Nothing
        ' it returns Text0 at once without trying the other tables. An ID found with an empty
        ' translation also returns Text0 and ends the search; an ID not found falls through to
        ' GetLanguageTip and then GetLanguageMax. Errors are rethrown with the ID appended.
        Dim myLanguage As String = Text0
        Try
            Dim Find As Boolean = False
            If G_Languages Is Nothing Then Exit Try
            ' UBound without a dimension gives the row bound, so column 0 of every row is
            ' compared.
            For i = 0 To UBound(G_Languages)
                If G_Languages(i, 0) = ID Then
                    If G_Languages(i, 1) <> "" Then myLanguage = G_Languages(i, 1)
                    Find = True
                    Exit Try
                End If
            Next
            If Find = False Then myLanguage = GetLanguageTip(Text0, ID)
        Catch ex As Exception
            Throw New Exception(ex.Message & "ID = " & ID)
        End Try
        Return myLanguage
    End Function

    ''' <summary>
    ''' Second step of the lookup chain, same rules as GetLanguage over G_LanguageTips; a Nothing
    ''' table returns Text0 without consulting G_LanguageMax.
    ''' </summary>
    Public Function GetLanguageTip(ByVal Text0 As String, ByVal ID As String) As String
        Dim myLanguage As String = Text0
        Try
            Dim Find As Boolean = False
            If G_LanguageTips Is Nothing Then Exit Try
            For i = 0 To UBound(G_LanguageTips)
                If G_LanguageTips(i, 0) = ID Then
                    If G_LanguageTips(i, 1) <> "" Then myLanguage = G_LanguageTips(i, 1)
                    Find = True
                    Exit Try
                End If
            Next
            If Find = False Then myLanguage = GetLanguageMax(Text0, ID)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return myLanguage
    End Function

    ''' <summary>
    ''' Last step of the chain: G_LanguageMax, with Text0 as the final fallback.
    ''' </summary>
    Public Function GetLanguageMax(ByVal Text0 As String, ByVal ID As String) As String
        Dim myLanguage As String = Text0
        Try
            If G_LanguageMax Is Nothing Then Exit Try
            For i = 0 To UBound(G_LanguageMax)
                If G_LanguageMax(i, 0) = ID Then
                    If G_LanguageMax(i, 1) <> "" Then myLanguage = G_LanguageMax(i, 1)
                    Exit Try
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return myLanguage
    End Function

    '*************************************************************************
    Public Sub RegLoad()
        ' The order is required: GetMCHID fills the machine identifiers, and GetRegInfo and
        ' GetRegSWSN the stored code and serial, before IsReg compares them. IsReg resets the
        ' success and edition results, so the second pass, run when G_AutoWorksLic is set and
        ' edition 3 was not granted, replaces the first pass's results rather than adding to them.
        GetMCHID()
        GetRegInfo("")  '''' 获取注册码,G_SN
        GetRegSWSN("")      ''''获取SolidWorks序列号，G_SWSN
        IsReg("")
        ''''''''''自动算量激活码<---SWSN
        If G_AutoWorksLic Then
            If G_RegEdition(3) = False Then
                GetRegInfo(G_SN_Name0)  '''' 获取注册码,G_SN
                ' G_SN_KEY0 is passed as text and becomes the divisor in the code calculation.
                IsReg(G_SN0, G_SN_KEY0)
            End If
        End If
    End Sub

    Public Sub IsReg(ByVal sn_str As String, Optional ByVal sn_key As String = "")
        ' Five cleared flags, indices 0 to 4. G_RegOK, G_RegDemo and G_RegOKTrial are reset here;
        ' G_Trial and G_RegCode keep earlier values until reassigned.
        ReDim G_RegEdition(4)
        G_RegOK = False
        G_RegDemo = False
        G_RegOKTrial = False
        G_RegDemo = False   '''演示版
        Dim TempStr As String
        Dim LL As Integer
        Dim RegB As String
        Dim RegC As String
        Dim RegPre As String
        Dim PreStr As String
        Dim RegA As String
        ' Dashes are removed, so a code is judged by its length without them, 24 or 32 characters.
        ' Character 2 is the edition count LL, characters 3 and 4 RegA, the last eight RegB.
        If sn_str <> "" Then TempStr = Replace(sn_str, "-", "") Else TempStr = Replace(G_SN, "-", "")  ''G_SN
        LL = Val(Mid(TempStr, 2, 1))
        RegA = Mid(TempStr, 3, 2)
        RegB = Right(TempStr, 8)
        RegPre = Mid(TempStr, 17, 8)
        ' RegC is characters 18 and 19, a 0, then character 20, so read as yyMM it can only name
        ' months 1 to 9.
        RegC = Mid(TempStr, 18, 2) & "0" & Mid(TempStr, 20, 1)
        PreStr = Mid(TempStr, 17, 4)
        ' A 32-character code drops its unchecked first character, and the remaining 31 must equal
        ' GetRegCode32's output without dashes, computed from G_ComName plus G_MCID or G_ComName
        ' plus G_SWSN: 3 type, 8 + 4 + 8 computed, 8 licence.
        If Len(TempStr) = 32 Then
            Dim reg3 As String = ""
            ' For licence parts starting with B or C, the third eight-character block is taken
            ' from the code itself, characters 17 to 24, instead of being computed.
            If Left(RegB, 1) = "B" Or Left(RegB, 1) = "C" Then reg3 = Left(Right(TempStr, 16), 8)
            TempStr = Right(TempStr, Len(TempStr) - 1)
            If TempStr = Replace(GetRegCode32(sn_key, G_ComName & "-" & G_MCID, LL & RegA, RegB, reg3), "-", "") Then G_RegOK = True
            If TempStr = Replace(GetRegCode32(sn_key, G_ComName & "-" & G_SWSN, LL & RegA, RegB, reg3), "-", "") Then G_RegOK = True
        End If
        ' After that drop a 32-character code is 31 long, so this check sees only true
        ' 24-character codes. They are compared, first character dropped, with GetRegCode24 for
        ' G_MCID, G_MCID_16 and G_SWSN: 3 type + 8 + 4 + 8 licence = 23.
        If Len(TempStr) = 24 Then
            TempStr = Right(TempStr, Len(TempStr) - 1)
            If TempStr = Replace(GetRegCode24(sn_key, G_MCID, LL & RegA, RegB), "-", "") Then
                G_RegOK = True
            ElseIf TempStr = Replace(GetRegCode24(sn_key, G_MCID_16, LL & RegA, RegB), "-", "") Then
                G_RegOK = True
            End If
            If TempStr = Replace(GetRegCode24(sn_key, G_SWSN, LL & RegA, RegB), "-", "") Then G_RegOK = True
        End If

        G_RegDemo = False
        ' The first letter of the licence part is the type letter checked below: A, B or C can
        ' grant edition 3, D marks a dated trial.
        G_RegType = Left(RegB, 1)
        ' On success flag 0 and flags 1 to LL are set; LL must be at most 4 to stay inside the
        ' five flags.
        If G_RegOK = True Then
            G_RegEdition(0) = True
            For iii As Integer = 1 To LL
                G_RegEdition(iii) = True
            Next
            ' PreStr is characters 17 to 20 of the full code, while Right(TempStr,4) reads the
            ' shortened form; the code end is the same in both.
            If PreStr.ToUpper = "DEMO" Or Left(RegB, 4).ToUpper = "DEMO" Or Right(TempStr, 4).ToUpper = "DEMO" Then
                G_RegDemo = True   '''演示版
            End If
            If G_RegEdition(2) = True Then
                If G_RegType = "A" Or G_RegType = "B" Or G_RegType = "C" Then
                    G_RegEdition(3) = True
                End If
            End If
        Else
            ' On failure G_RegType stays the single letter, and no edition label or G_RegCode
            ' update follows.
            Exit Sub
        End If
        ReDim G_RegCode(7, 1)
        ' Length 31 here marks a 32-character code, whose first character was already dropped.
        If Len(TempStr) = 31 Then
            G_RegCode(0, 0) = G_RegType
            G_RegCode(0, 1) = LL
            For jjj As Integer = 1 To UBound(G_RegCode)
                G_RegCode(jjj, 0) = Mid(RegPre, jjj, 1)
            Next
        Else
            G_RegCode(0, 1) = LL
            For jjj As Integer = 0 To UBound(G_RegCode)
                G_RegCode(jjj, 0) = Mid(RegB, jjj + 1, 1)
            Next
        End If
        ' Every D in RegB becomes 2, so "D" plus seven digits reads as an eight-digit yyyyMMdd
        ' expiry whose year begins with 2. A negative day count sets G_Trial to -1 and clears all
        ' flags.
        If Left(RegB, 1) = "D" And G_RegDemo = False Then                           ''D-->30天试用版，不可持久使用，重新下载   ''''E-->输出0资料文件后不能持久使用，重新下载；1个文件，1次BOM，可持久使用
            G_RegOKTrial = True
            Dim tempRegB As String = Replace(RegB, "D", "2")
            ' DateDiff counts whole day boundaries from the web time to the expiry, so a code
            ' expiring today gives 0 and still counts as running.
            Dim x As Integer = DateDiff("D", Format(getWebDatetime(), "yyyy/MM/dd HH:mm:ss"), GetDateFromStr(tempRegB))
            Dim m As Integer = x
            G_Trial = x
            If G_NewReg = False Then
                If m <> 999 And m < x Then G_Trial = -1
            End If
            If x >= 0 Then
                If G_Trial <> -1 Then
                    G_Trial = x
                Else
                    ReDim G_RegEdition(3)
                End If
            Else
                G_Trial = -1
                ReDim G_RegEdition(3)
            End If
            If G_NewReg = False Then
            End If
        End If
        If G_RegDemo Then
            G_RegEdition(3) = True                           ''''G_RegEdition(3) -->自动算量
            G_RegOKTrial = True
            ' Demo expiry is the first of a month: with DEMO in the code the last four characters
            ' are read as yyMM ("20" + yyMM + "01"), otherwise RegC supplies the year and a
            ' single-digit month.
            Dim tempRegB As String = Right(TempStr, 4)         ''''170101 - 170131
            If InStr(TempStr.ToUpper, "DEMO") Then
                tempRegB = "20" & tempRegB & "01"
            Else
                tempRegB = "20" & RegC & "01"
            End If
            Dim y As Integer = DateDiff("D", Format(getWebDatetime(), "yyyy/MM/dd HH:mm:ss"), GetDateFromStr(tempRegB))
            If y >= 0 Then
                ' G_Trial is not reset by IsReg, so a -1 left by an earlier call keeps the demo
                ' marked expired.
                If G_Trial <> -1 Then
                    G_Trial = y
                Else
                    ReDim G_RegEdition(3)
                End If
            Else
                G_Trial = -1
                ReDim G_RegEdition(3)
            End If
            If G_NewReg = False Then
            End If
        End If
        ' With a passed key (the second pass) editions cascade: 3 implies 4, 2 implies 3 and 4,
        ' and 1 implies only 2, because that step comes last.
        If sn_key <> "" Then
            If G_RegEdition(3) = True Then G_RegEdition(4) = True              ''''''字母软件
            If G_RegEdition(2) = True Then
                G_RegEdition(4) = True   '全版本  Edges
                G_RegEdition(3) = True   '自动算量软件  ok
            End If
            If G_RegEdition(1) = True Then
                G_RegEdition(2) = True   '批量出图 ,定向导出, 数据库支持	FeatureViewS ,  FeatureViewSQL;   自动算量：PackerS
            End If
        End If
        ' The first true flag in this chain picks the label appended to the type letter; G_LinkReg
        ' is emptied for the two highest labels.
        If G_RegEdition(4) = True Then
            G_RegType = G_RegType & "-企业版"
            G_LinkReg = ""
        ElseIf G_RegEdition(2) = True Then
            G_RegType = G_RegType & "-高级版"
            G_LinkReg = ""
        ElseIf G_RegEdition(2) = True Then
            G_RegType = G_RegType & "-专业版"
            G_LinkReg = "获取授权"
        ElseIf G_RegEdition(1) = True Then
            G_RegType = G_RegType & "-标准版"
            G_LinkReg = "获取授权"
        ElseIf G_RegOK = True Then
            G_RegType = G_RegType & "-体验版"
            G_LinkReg = "获取授权"
        Else
            G_RegType = G_RegType & "-未注册"
            G_LinkReg = "获取授权"
        End If

        ' The first character is still the type letter, since labels were only appended. B and C
        ' codes get a custom mark; D codes show the days left plus one, or an ended trial when
        ' G_Trial is -1.
        Select Case Left(G_RegType, 1)
            Case "B", "C"
                G_RegType = G_RegType & "定制"
            Case "D"
                G_LinkReg = "获取授权"
                If G_Trial > -1 Then
                    If G_RegDemo Then
                        ' Demo labels drop 版 from the edition label before adding their own
                        ' suffix.
                        G_RegType = Replace(G_RegType, "版", "") & "演示版(" & G_Trial + 1 & ")"
                        G_LinkReg = ""
                    Else
                        G_RegType = G_RegType & "试用(" & G_Trial + 1 & ")"
                    End If
                Else
                    G_RegType = G_RegType & "(试用结束)"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Reads Mark from the newest SK_Version row by rowid; -1 when there is no row, the value does
    ''' not convert, or the query fails.
    ''' </summary>
    Private Function GetTrial() As Integer
        Dim Trial As Integer = -1
        Try
            Dim sqlstr As String = "SELECT Mark From SK_Version  ORDER BY rowid DESC "
            Dim dataT As DataTable = Execute_SQL("", sqlstr)
            If dataT.Rows.Count <> 0 Then
                Trial = CInt(dataT.Rows(0).Item(0))
            End If
        Catch ex As Exception
            Trial = -1
        End Try
        Return Trial
    End Function
    ''' <summary>
    ''' Writes the number read from count into the newest SK_Version row; Val reads the leading
    ''' number, so "12abc" stores 12 and text without one stores 0.
    ''' </summary>
    Private Sub UpdateTrial(ByVal count As String)
        Try
            Dim sqlStr As String = "Update SK_Version  SET Mark = " & CLng(Val(count)) & " Where rowid in ( Select max(rowid) From SK_Version )"
            Dim n = ExecuteSQLite(sqlStr, "Trial")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DiskDriveSN sets G_MCID2 and G_MCID1_16 before GetMCID uses them. GetMCID reverses G_MCID0
    ''' in place on each call, so the 20-character ID uses the reversed processor ID and the
    ''' 16-character ID, built second, uses its original order. The 16 call also replaces G_MCID1
    ''' and clears G_MCID2, so the two calls cannot swap places.
    ''' </summary>
    Private Sub GetMCHID()
        G_MCID0 = ProcessorId()
        G_MCID1 = DiskDriveSN(G_MCID2)
        G_MCID = GetMCID(20)
        G_MCID_16 = GetMCID(16)     ''''BOM Version
    End Sub

    ''' <summary>
    ''' Returns the ProcessorId of the last processor the WMI query lists, or "" on any error,
    ''' including a missing property.
    ''' </summary>
    Private Function ProcessorId() As String
        Dim strProcessorId As String = ""
        Try
            Dim searcher As New Management.ManagementObjectSearcher("SELECT * FROM Win32_Processor")
            Dim queryCollection As Management.ManagementObjectCollection = searcher.Get()
            Dim m As Management.ManagementObject
            Dim procId As String = ""    '产品唯一标识符
            Dim Name As String = ""
            For Each m In queryCollection
                procId = m("ProcessorId")
            Next
            strProcessorId = procId.ToString()
        Catch ex As Exception
        End Try
        Return strProcessorId
    End Function

    ''' <summary>
    ''' Returns the first disk's serial reduced to letters and digits. Through mc2 it reports the
    ''' serial of the first later disk whose model does not contain USB, leaving mc2 as passed when
    ''' there is none. It also sets G_MCID1_16 to the last disk with a cleaned serial of at least
    ''' four characters, because the loop keeps overwriting. With no disks the indexing raises and
    ''' "" is returned.
    ''' </summary>
    Private Function DiskDriveSN(ByRef mc2 As String) As String
        Dim DiskID As String = ""
        Try
            Dim searcher1 As New Management.ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
            Dim DiskCount As Integer = searcher1.Get().Count
            Dim queryCollection As Management.ManagementObject
            Dim DiskName(DiskCount - 1, 1) As String
            For i As Integer = 0 To DiskCount - 1
                ' Get() runs the WMI query again for each index.
                queryCollection = searcher1.Get()(i)
                DiskName(i, 0) = queryCollection("serialnumber")
                DiskName(i, 0) = System.Text.RegularExpressions.Regex.Replace(DiskName(i, 0), "[^a-zA-Z0-9]", "").ToString()
                DiskName(i, 1) = queryCollection("Model")
                DiskName(i, 1) = Trim(DiskName(i, 1))
            Next
            DiskID = DiskName(0, 0)
            If DiskCount > 0 Then
                For j As Integer = 1 To DiskCount - 1
                    If InStr(DiskName(j, 1), "USB") = 0 Then
                        mc2 = DiskName(j, 0)
                        Exit For
                    End If
                Next
            End If
            For i As Integer = 0 To DiskCount - 1
                If Len(DiskName(i, 0)) >= 4 Then G_MCID1_16 = DiskName(i, 0)    ''''取第一个硬盘ID16位，MC1
            Next
        Catch ex As Exception
        End Try
        Return (DiskID)
    End Function

    ''' <summary>
    ''' Returns the serial of the last physical medium WMI lists, reduced to letters and digits, or
    ''' "" on any error.
    ''' </summary>
    Private Function GetDiskID() As String
        Try
            Dim searcher3 As New Management.ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
            Dim disk As String = ""
            Dim DiskCount As Integer = searcher3.Get().Count
            Dim SerialNumber(DiskCount - 1) As String
            For i As Integer = 0 To DiskCount - 1
                SerialNumber(i) = searcher3.Get()(i).Properties("SerialNumber").Value.ToString()
            Next
            If DiskCount > 0 Then disk = searcher3.Get()(DiskCount - 1).Properties("SerialNumber").Value.ToString()
            disk = System.Text.RegularExpressions.Regex.Replace(disk, "[^a-zA-Z0-9]", "").ToString()
            Return disk
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Interleaves the processor ID with the disk serials: for each position i it takes character i
    ''' from each source, using the other source once one runs out, and cuts the result to the
    ''' smaller of idLen and the total length. With reversed ID "ABC", disk text "12345" and idLen
    ''' 16: length 8, pairs A1 B2 C3 44 55, result "A1B2C344".
    ''' </summary>
    Private Function GetMCID(ByVal idLen As Integer) As String
        If idLen > 16 Then
            ' Both branches reverse G_MCID0 in place, so each call flips it and the result depends
            ' on how many calls came before.
            G_MCID0 = StrReverse(G_MCID0)
        Else
            G_MCID0 = StrReverse(G_MCID0)
            G_MCID1 = G_MCID1_16        ''''BOM Version , only G_MCID1_16
            G_MCID2 = ""
        End If
        Dim Id_0 As Integer = Len(G_MCID0)
        Dim Id_1 As Integer = Len(G_MCID1)
        Dim Id_2 As Integer = Len(G_MCID2)
        Dim Id_Len As Integer = Id_0 + Id_1 + Id_2
        Dim MCID12 As String = G_MCID1 & G_MCID2
        Dim aa As String = ""
        If Id_Len >= idLen Then
            Id_Len = idLen
        End If
        For i As Integer = 1 To Id_Len
            If (Len(G_MCID0) >= i) Then
                aa = aa & Mid(G_MCID0, i, 1)
            Else
                aa = aa & Mid(MCID12, i, 1)
            End If
            If (Len(MCID12) >= i) Then
                aa = aa & Mid(MCID12, i, 1)
            Else
                aa = aa & Mid(G_MCID0, i, 1)
            End If
        Next
        Return (Left(aa, Id_Len))
    End Function

    ''' <summary>
    ''' Builds the expected 32-character layout Regtype-AAAA-AAAA-BBBB-CCCC-CCCC-LLLL-LLLL. Each
    ''' block comes from a running product over a text: at each 1-based position i, multiply by the
    ''' character code plus 2i and divide by the key. A uses ID, type, licence and LicFunt; B uses
    ''' ID and licence; C is LicFunt when given, else A's digits again. An empty RegText returns "".
    ''' </summary>
    Private Function GetRegCode32(ByVal sn_key As String, ByVal RegText As String, ByVal Regtype As String, ByVal LicCode As String, ByVal LicFunt As String) As String
        Dim RegCode0 As String = ""
        If sn_key = "" Then sn_key = G_SN_KEY
        Dim TempStr As String
        Dim RegCode1 As String
        Dim RegCode2 As String
        Dim RegCode3 As String
        Dim LicCode0 As String = LicCode
        Dim charmaped_8() As Long
        Dim charmaped_8b() As Long
        Dim charmaped_8c() As Long
        Dim i, j As Double
        Dim rslt1 As Double = 1
        Dim rslt2 As Double = 1
        Dim rslt3 As Double = 1

        Try
            If RegText = "" Then Exit Try
            RegText = RegText.ToUpper
            TempStr = RegText + Regtype + LicCode + LicFunt
            j = Len(TempStr)
            ReDim charmaped_8(j)
            For i = 1 To j
                ' Mid without a length returns the rest of the string, and Asc takes its first
                ' character, so this is character i.
                charmaped_8(i) = Math.Abs(Asc(Mid(TempStr, i)))
            Next
            For i = 1 To j
                rslt1 = rslt1 * (charmaped_8(i) + (i * 2)) / Val(sn_key)
            Next

            TempStr = RegText + LicCode
            j = Len(TempStr)
            ReDim charmaped_8b(j)
            For i = 1 To j
                charmaped_8b(i) = Math.Abs(Asc(Mid(TempStr, i)))
            Next
            For i = 1 To j
                rslt2 = rslt2 * (charmaped_8b(i) + (i * 2)) / Val(sn_key)
            Next

            If LicFunt = "" Then
                TempStr = RegText + Regtype
                j = Len(TempStr)
                ReDim charmaped_8c(j)
                For i = 1 To j
                    charmaped_8c(i) = Math.Abs(Asc(Mid(TempStr, i)))
                Next
                For i = 1 To j
                    rslt3 = rslt3 * (charmaped_8c(i) + (i * 2)) / Val(sn_key)
                Next
            End If

            ' The Double's text from ToString under the current culture is reduced to digits by
            ' removing "." and the exponent markers, so "1.23456789E+15" becomes "12345678915",
            ' whose last eight digits are "45678915".
            RegCode1 = Replace(rslt1.ToString(), ".", "")
            RegCode1 = Replace(RegCode1, "E+", "")
            RegCode1 = Replace(RegCode1, "E-", "")
            RegCode1 = Right(RegCode1, 8)
            RegCode2 = Replace(rslt2.ToString(), ".", "")
            RegCode2 = Replace(RegCode2, "E+", "")
            RegCode2 = Replace(RegCode2, "E-", "")
            RegCode2 = Right(RegCode2, 4)
            If LicFunt = "" Then
                RegCode3 = Replace(rslt1.ToString(), ".", "")
                RegCode3 = Replace(RegCode3, "E+", "")
                RegCode3 = Replace(RegCode3, "E-", "")
                RegCode3 = Right(RegCode3, 8)
            Else
                RegCode3 = LicFunt
            End If
            RegCode1 = "-" & Mid(RegCode1, 1, 4) & "-" & Mid(RegCode1, 5, 4)
            RegCode2 = "-" & RegCode2
            RegCode3 = "-" & Mid(RegCode3, 1, 4) & "-" & Mid(RegCode3, 5, 4)
            LicCode0 = "-" & Mid(LicCode0, 1, 4) & "-" & Mid(LicCode0, 5, 4)
            RegCode0 = Regtype & RegCode1 & RegCode2 & RegCode3 & LicCode0      ''''Demo版本
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetRedCode32 ")
        End Try
        Return (RegCode0)
    End Function

    ''' <summary>
    ''' 24-character counterpart, Regtype-AAAA-AAAA-BBBB-LLLL-LLLL, with the same products as
    ''' GetRegCode32 minus LicFunt and the third block.
    ''' </summary>
    Private Function GetRegCode24(ByVal sn_key As String, ByVal RegText As String, ByVal Regtype As String, ByVal LicCode As String) As String
        Dim RegCode0 As String = ""
        If (sn_key = "") Then sn_key = G_SN_KEY
        Dim TempStr As String
        Dim RegCode1 As String
        Dim RegCode2 As String
        Dim LicCode0 As String = LicCode
        Dim charmaped_8() As Long
        Dim charmaped_8b() As Long
        Dim i As Double
        Dim rslt1, rslt2 As Double
        rslt1 = 1
        rslt2 = 1

        Try
            If RegText = "" Then Exit Try
            RegText = RegText.ToUpper
            TempStr = RegText + Regtype + LicCode
            Dim j As Double = Len(TempStr)
            ReDim charmaped_8(j)
            For i = 1 To j
                charmaped_8(i) = Math.Abs(Asc(Mid(TempStr, i)))
            Next
            For i = 1 To j
                rslt1 = rslt1 * (charmaped_8(i) + (i * 2)) / Val(sn_key)
            Next

            TempStr = RegText + LicCode
            j = Len(TempStr)
            ReDim charmaped_8b(j)
            For i = 1 To j
                charmaped_8b(i) = Math.Abs(Asc(Mid(TempStr, i)))
            Next
            For i = 1 To j
                rslt2 = rslt2 * (charmaped_8b(i) + (i * 2)) / Val(sn_key)
            Next

            RegCode1 = Replace(rslt1.ToString(), ".", "")
            RegCode1 = Replace(RegCode1, "E+", "")
            RegCode1 = Replace(RegCode1, "E-", "")
            RegCode1 = Right(RegCode1, 8)
            RegCode2 = Replace(rslt2.ToString(), ".", "")
            RegCode2 = Replace(RegCode2, "E+", "")
            RegCode2 = Replace(RegCode2, "E-", "")
            RegCode2 = Right(RegCode2, 4)
            RegCode1 = "-" & Mid(RegCode1, 1, 4) & "-" & Mid(RegCode1, 5, 4)
            RegCode2 = "-" & RegCode2 & "-"
            ' The licence part is split into two groups of four, following the dash already added
            ' to RegCode2.
            LicCode0 = Mid(LicCode0, 1, 4) & "-" & Mid(LicCode0, 5, 4)
            RegCode0 = Regtype & RegCode1 & RegCode2 & LicCode0      ''''正式版本
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetRedCode24 ")
        End Try
        Return (RegCode0)
    End Function

    '********  获取当前下载计算机的注册信息
    Private Sub GetRegInfo(ByVal reg As String)
        ' Reads the code from HKEY_CURRENT_USER under G_SKReg: with reg empty into G_SN from
        ' G_SN_Name, otherwise into G_SN0 from the named value. A missing key or value raises into
        ' the Catch, which tries an older key. If found, its value goes into G_SN and is copied
        ' under G_SN_Name in the current key, created when needed; if not, G_SN is cleared. Errors
        ' there are ignored.
        Dim aKey, mySetting As Microsoft.Win32.RegistryKey
        aKey = My.Computer.Registry.CurrentUser
        mySetting = aKey.OpenSubKey(G_SKReg)
        Try
            If reg = "" Then
                reg = G_SN_Name
                G_SN = mySetting.GetValue(reg).ToString.Trim
            Else
                G_SN0 = mySetting.GetValue(reg).ToString.Trim
            End If
        Catch ex As Exception   '''''''尝试 旧注册位置的已注册用户
            Try
                mySetting = aKey.OpenSubKey("Software\SELRILORSoftware")
                If mySetting Is Nothing Then
                    G_SN = ""
                    Exit Try
                End If
                G_SN = mySetting.GetValue(reg).ToString.Trim   '********* "SWB_SN"
                mySetting = aKey.OpenSubKey(G_SKReg, True)
                If mySetting Is Nothing Then
                    mySetting = aKey.CreateSubKey(G_SKReg)
                End If
                mySetting.SetValue(G_SN_Name, G_SN)
            Catch ex1 As Exception
            End Try
        End Try
    End Sub

    '********  获取SolidWorks序列号
    Private Sub GetRegSWSN(ByVal reg As String)
        ' Reads a licence serial from a serial-numbers key under HKEY_LOCAL_MACHINE, using the
        ' value name set just below when reg is empty. A missing key yields "" without a message;
        ' a missing value shows a message and also yields "".
        If reg = "" Then reg = "SolidWorks"
        Try
            Dim aKey, mySetting1 As Microsoft.Win32.RegistryKey
            aKey = My.Computer.Registry.LocalMachine
            mySetting1 = aKey.OpenSubKey("SOFTWARE\SolidWorks\Licenses\Serial Numbers")
            If mySetting1 Is Nothing Then
                G_SWSN = ""
                Exit Sub
            End If
            G_SWSN = mySetting1.GetValue(reg).ToString.ToUpper.Trim
            G_SWSN = Replace(G_SWSN, " ", "")
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetRegSWSN ")
            G_SWSN = ""
        End Try
    End Sub

    ''' <summary>
    ''' First stage of EncryptCode only, reverse then swap adjacent pairs: "ABCD" becomes "DCBA",
    ''' then "CDAB".
    ''' </summary>
    Private Function EncryptStr(ByVal sSourceCode As String) As String
        Dim Mx As Integer
        Dim sTemp As String
        Dim sResult As String
        Dim sCopy As String = ""
        sResult = ""
        Mx = Len(sSourceCode)
        sTemp = StrReverse(sSourceCode)
        For jj = 1 To Mx Step 2
            sCopy = sCopy & Mid(sTemp, jj + 1, 1) & Mid(sTemp, jj, 1)
        Next
        Return (sCopy)              ''返回获取的字符窜
    End Function

    ''' <summary>
    ''' Sends a synchronous HTTP request and parses characters 5 to 25 of the Date response header:
    ''' day, month, year and time, without weekday and zone. The result is the server's GMT time as
    ''' an unconverted DateTime. Any failure returns the local clock; IsReg uses the result for
    ''' trial and demo day counts.
    ''' </summary>
    Private Function getWebDatetime() As DateTime
        Dim dateTagNow As DateTime = Now
        Try
            Dim serverTimeObj As Object
            serverTimeObj = CreateObject("Microsoft.XMLHTTP")
            serverTimeObj.Open("POST", "https://www.baidu.com/", False)
            serverTimeObj.send()
            Dim tagNow As String = serverTimeObj.getResponseHeader("Date")
            'Date: Fri, 24 Feb 2017 03:05:52 GMT
            dateTagNow = CDate(Mid(tagNow, 5, 21))
            serverTimeObj = Nothing
        Catch
        End Try
        Return dateTagNow
    End Function

End Module
