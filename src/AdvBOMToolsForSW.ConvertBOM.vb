' Turns the working BOM table g_BOM_New into a headerless table whose columns follow
' g_BOM_Col_List, then fills its MAX and MIN columns with limit values taken from the text of its
' conversion column. The conversion rules are rows read from the SQLite material database G_MatDb.
' Each rule has a type, a regex and output directives, and the rules are applied in table order.
' GetConvertUnit supplies the leading symbol and trailing unit that the rule blocks add to their
' output. GetLibParInfo walks parent links in g_BOM_Tree to return an ancestor's name and
' configuration. GetConvertBOM must run after g_BOM_New has its header row, because on success it
' replaces g_BOM_New with a table of a different shape.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports System.Environment
Imports System.Text.RegularExpressions

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in three stages: it reorders the columns, loads the rule table, and then applies each
    ''' rule row in order, writing into any data row whose MAX and MIN cells are both still empty.
    ''' Any exception leaves g_BOM_New as Nothing.
    ''' </summary>
    Private Sub GetConvertBOM()
        ' With no BOM loaded there is nothing to convert, and g_BOM_New is left as it is.
        If g_BOM_New Is Nothing Then Exit Sub
        Try
            ' Err is advanced as each stage is reached, so the message shown by the Catch block
            ' names the stage where the failure happened.
            Err = 0
            Dim iConvert As Integer = -1
            Dim iConvertOut As Integer = -1 '输出
            Dim iConvertOut_Min As Integer = -1
            ' Columns are found by searching the text in row 3 of each column. If several columns
            ' match, the last one wins, and an index stays -1 when no column matches.
            For i = 0 To UBound(g_BOM_Col_List, 2)
                If InStr(g_BOM_Col_List(3, i), "转换") <> 0 Then iConvert = i
                If InStr(g_BOM_Col_List(3, i), "MAX") <> 0 Then iConvertOut = i
                If InStr(g_BOM_Col_List(3, i), "MIN") <> 0 Then iConvertOut_Min = i
            Next

            Dim iLastCol As Integer '循环次数
            ' A zero stop means every listed column is kept. Otherwise only the columns before the
            ' stop are kept; for example, a stop of 5 keeps columns 0 to 4.
            If g_BOM_Col_Stop = 0 Then
                iLastCol = UBound(g_BOM_Col_List, 2)
            Else
                iLastCol = g_BOM_Col_Stop - 1
            End If

            Dim BOM_New_Convert(,) As String
            ' The row bound is one less because row 0 of g_BOM_New holds the headers and is
            ' dropped. For example, a header row plus 10 data rows (bound 10) gives rows 0 to 9.
            ReDim BOM_New_Convert(UBound(g_BOM_New, 1) - 1, iLastCol)
            For i = 0 To iLastCol '在当前表格中循环列
                For j = 0 To UBound(g_BOM_New, 2)
                    ' Columns are matched by header text. A listed column with no matching header
                    ' stays Nothing, and when a header appears twice the later column overwrites
                    ' the earlier one.
                    If g_BOM_Col_List(2, i) = g_BOM_New(0, j) Then
                        For k = 0 To UBound(BOM_New_Convert, 1)
                            BOM_New_Convert(k, i) = g_BOM_New(k + 1, j)
                        Next
                    End If
                Next
            Next


            Err = 1
            Dim TMName As String = "" '转换规则表名
            Dim TBName As String = "" '材料表名
            ' The option text is upper-cased before parsing, so both table names come out in upper
            ' case. Each "/"-separated piece is checked for each key, and a later piece overrides
            ' an earlier one.
            Dim DB_Option() As String = Split(Replace(g_BOM_Col_Option(11).ToUpper, "]", ""), "/") ' g_BOM_Col_Option(11)"/规则[TMNAME=转换表3]"  " 规则[TMNAME=转换表3]" "[TBNAME=_NAME]" DB_Option(0), 0, 1)返回规则，然后TMNAME
            For Idb As Integer = 0 To UBound(DB_Option)
                If InStr(DB_Option(Idb), "[TMNAME=") <> 0 Then
                    TMName = GetRightStr(DB_Option(Idb), "=", True) '获取属性设置的转换规则
                End If
                If InStr(DB_Option(Idb), "[TBNAME=") <> 0 Then
                    TBName = GetRightStr(DB_Option(Idb), "=", True) '获取属性设置的转换规则
                End If
            Next
            ' Only a missing rule name stops the method here, and g_BOM_New is left unchanged when
            ' it does. An empty TBName is not checked.
            If TMName = "" Then
                MsgBox("未发现转换规则数据。")
                Exit Sub
            End If
            Err = 2
            ' g_BOM_Col_List_Basic is read straight after this call, so the call has to come
            ' first.
            GetBOMTypeOption_Table("", TMName) '默认表格类型
            '数据库中读取到表头栏目信息
            Err = 3
            Dim BOM_Col_Table(,) As String
            Dim Col_Item As String = ""
            ' Only columns whose row 3 is non-empty go into the SELECT, in list order. That order
            ' fixes the BOM_Col_Table indexes used below: 1 is the rule type, 2 the regex, 3 the
            ' MAX directive and 4 the MIN directive.
            For Ic As Integer = 0 To UBound(g_BOM_Col_List_Basic, 2)
                If g_BOM_Col_List_Basic(3, Ic) <> "" Then
                    Col_Item = Col_Item & "," & g_BOM_Col_List_Basic(0, Ic)
                End If
            Next
            If Strings.Left(Col_Item, 1) = "," Then Col_Item = GetRightStr(Col_Item, ",", True)
            Dim sqlTMName As String = "SELECT " & Col_Item & " FROM " & TBName
            Dim dt As System.Data.DataTable = QuerySQLite(sqlTMName, G_MatDb, "") '获取物料类型
            If dt IsNot Nothing Then
                If dt.Rows.Count <> 0 Then
                    ReDim BOM_Col_Table(dt.Rows.Count - 1, dt.Columns.Count - 1)
                    For i = 0 To UBound(BOM_Col_Table, 1)
                        For j = 0 To UBound(BOM_Col_Table, 2)
                            BOM_Col_Table(i, j) = dt.Rows(i)(j)
                        Next
                    Next
                End If
            End If
            ' The table stays Nothing when the query returns nothing or no rows.
            If BOM_Col_Table Is Nothing Then
                MsgBox("转换规则信息未查到。")
                Exit Sub
            End If

            Dim TMBOMDiam() As String = Nothing '转换的单位
            Dim TMBOMUnit() As String = Nothing '转换的单位
            Dim TMBOMStr1 As String = ""
            Dim TMBOMOut As String = ""
            Dim TMBOMOutRex As String = ""
            Dim TMBOMOutMin As String = ""
            Dim TMBOMOutUnit As String = ""
            Dim TMBOMOutUnit2 As String = ""
            Dim matchCount As Integer = 0
            Dim Col1_MatVal As Double = 0
            Dim Col2_MatVal As Double = 0
            Dim iRow As Integer = 0
            Err = 4
            ' The symbol and unit lists come from the text inside braces, split on "/". For
            ' example, "{mm/m}" gives {"mm","m"}. If several rows have the same type, the last one
            ' wins.
            For Irex As Integer = 0 To UBound(BOM_Col_Table, 1)
                If BOM_Col_Table(Irex, 1) = "Diam" Then
                    TMBOMOutRex = GetStrIn2Sign(BOM_Col_Table(Irex, 2), "{", "}")
                    TMBOMDiam = Split(TMBOMOutRex, "/")
                End If
                If BOM_Col_Table(Irex, 1) = "Unit" Then
                    TMBOMOutRex = GetStrIn2Sign(BOM_Col_Table(Irex, 2), "{", "}")
                    TMBOMUnit = Split(TMBOMOutRex, "/")
                End If
            Next
            Err = 5
            '按转换类型循环
            For Irex As Integer = 0 To UBound(BOM_Col_Table, 1) '先Ra
                Err = "Ra"
                If BOM_Col_Table(Irex, 1) = "Ra" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso BOM_New_Convert(iRow, iConvertOut) = "" And BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            matchCount = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2)).Count
                            '匹配<
                            If matchCount <> 0 Then
                                TMBOMOutRex = ""
                                ' Only the first regex match is used.
                                TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2))(0).Value
                                ' The "<" is stripped from the match here. For example, a match of
                                ' "<3.2" gives "Max3.2".
                                TMBOMOut = "Max" & Replace(TMBOMStr1, "<", "")
                                ' The MIN text is used as it stands only if it is non-empty and
                                ' contains no "[" or "{". Otherwise the cell gets plain "Min".
                                If BOM_Col_Table(Irex, 4) <> "" Then
                                    If Regex.Matches(BOM_Col_Table(Irex, 4), "[\[{]").Count = 0 Then
                                        TMBOMOutMin = BOM_Col_Table(Irex, 4)
                                    Else
                                        TMBOMOutMin = "Min"
                                    End If
                                Else
                                    TMBOMOutMin = "Min"
                                End If
                                BOM_New_Convert(iRow, iConvertOut) = TMBOMOut
                                BOM_New_Convert(iRow, iConvertOut_Min) = TMBOMOutMin
                            End If
                        End If
                    Next
                End If
                Err = "<"
                If BOM_Col_Table(Irex, 1) = "<" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso BOM_New_Convert(iRow, iConvertOut) = "" And BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            matchCount = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2)).Count
                            '匹配<
                            If matchCount <> 0 Then
                                TMBOMOutRex = ""
                                TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2))(0).Value
                                ' Only the unit (TMBOMOutUnit2) is used in this block; the symbol
                                ' returned in TMBOMOutUnit is ignored here.
                                GetConvertUnit(BOM_New_Convert(iRow, iConvert), TMBOMDiam, TMBOMUnit, TMBOMOutUnit, TMBOMOutUnit2) '获取两个单位
                                ' When a unit was found, the rule's regex is run again with its
                                ' literal "\S*" text removed, so the match stops before the
                                ' trailing text and the unit is not written twice.
                                If TMBOMOutUnit2 <> "" Then
                                    TMBOMOutRex = Replace(BOM_Col_Table(Irex, 2), "\S*", "")
                                    TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), TMBOMOutRex)(0).Value
                                End If
                                ' MAX is written only for "[Rex]". Unlike the Ra block, the match
                                ' keeps its "<" sign.
                                If BOM_Col_Table(Irex, 3) = "[Rex]" Then
                                    TMBOMOut = "Max" & TMBOMStr1 & TMBOMOutUnit2
                                Else
                                    TMBOMOut = "" '开比
                                End If
                                ' Plain MIN text gets the unit appended. Otherwise MIN is "", so
                                ' with no "[Rex]" and empty MIN text the row stays open for later
                                ' rules.
                                If BOM_Col_Table(Irex, 4) <> "" Then
                                    If Regex.Matches(BOM_Col_Table(Irex, 4), "[\[{]").Count = 0 Then
                                        TMBOMOutMin = BOM_Col_Table(Irex, 4) & TMBOMOutUnit2
                                    Else
                                        TMBOMOutMin = ""
                                    End If
                                Else
                                    TMBOMOutMin = ""
                                End If
                                BOM_New_Convert(iRow, iConvertOut) = TMBOMOut
                                BOM_New_Convert(iRow, iConvertOut_Min) = TMBOMOutMin
                            End If
                        End If
                    Next
                End If
                '大于
                Err = ">"
                ' This block works like the "<" block, except that a MIN directive of "[Rex]" also
                ' builds MIN from the match.
                If BOM_Col_Table(Irex, 1) = ">" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso BOM_New_Convert(iRow, iConvertOut) = "" And BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            matchCount = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2)).Count
                            '匹配>
                            If matchCount <> 0 Then
                                TMBOMOutRex = ""
                                TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2))(0).Value
                                GetConvertUnit(BOM_New_Convert(iRow, iConvert), TMBOMDiam, TMBOMUnit, TMBOMOutUnit, TMBOMOutUnit2) '获取两个单位
                                If TMBOMOutUnit2 <> "" Then
                                    TMBOMOutRex = Replace(BOM_Col_Table(Irex, 2), "\S*", "")
                                    TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), TMBOMOutRex)(0).Value
                                End If
                                If BOM_Col_Table(Irex, 3) = "[Rex]" Then
                                    TMBOMOut = "Max" & TMBOMStr1 & TMBOMOutUnit2
                                Else
                                    TMBOMOut = "" '开比
                                End If

                                If BOM_Col_Table(Irex, 4) = "[Rex]" Then
                                    TMBOMOutMin = "Min" & TMBOMStr1 & TMBOMOutUnit2
                                Else
                                    If BOM_Col_Table(Irex, 4) <> "" Then
                                        If Regex.Matches(BOM_Col_Table(Irex, 4), "[\[{]").Count = 0 Then
                                            TMBOMOutMin = BOM_Col_Table(Irex, 4) & TMBOMOutUnit2
                                        Else
                                            TMBOMOutMin = ""
                                        End If
                                    Else
                                        TMBOMOutMin = ""
                                    End If
                                End If
                                BOM_New_Convert(iRow, iConvertOut) = TMBOMOut
                                BOM_New_Convert(iRow, iConvertOut_Min) = TMBOMOutMin
                            End If
                        End If
                    Next
                End If
                '大于
                Err = "Max"
                If BOM_Col_Table(Irex, 1) = "Max" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso BOM_New_Convert(iRow, iConvertOut) = "" And BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            matchCount = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2)).Count
                            If matchCount <> 0 Then
                                TMBOMOutRex = ""
                                ' Here the unit is looked up before the match, and the regex is
                                ' used unchanged, with no second match.
                                GetConvertUnit(BOM_New_Convert(iRow, iConvert), TMBOMDiam, TMBOMUnit, TMBOMOutUnit, TMBOMOutUnit2) '获取两个单位
                                TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2))(0).Value
                                If BOM_Col_Table(Irex, 3) = "[Rex]" Then
                                    TMBOMOut = "Max" & TMBOMStr1 & TMBOMOutUnit2
                                Else
                                    ' "[Copy]" puts the whole conversion text into MAX, without
                                    ' adding a unit.
                                    If BOM_Col_Table(Irex, 3) = "[Copy]" Then
                                        TMBOMOut = BOM_New_Convert(iRow, iConvert)
                                    Else
                                        TMBOMOut = "" '开比
                                    End If
                                End If

                                If BOM_Col_Table(Irex, 4) = "[Rex]" Then
                                    TMBOMOutMin = "Min" & TMBOMStr1 & TMBOMOutUnit2
                                Else
                                    ' Only the "{Rep:" prefix is checked; the rest of the
                                    ' directive is not read. Every occurrence of the match in the
                                    ' cell is replaced. For example, a cell "X0.05" with match
                                    ' "0.05" gives "XMin0".
                                    If Strings.Left(BOM_Col_Table(Irex, 4), 5) = "{Rep:" Then
                                        TMBOMOutMin = Replace(BOM_New_Convert(iRow, iConvert), TMBOMStr1, "Min0")
                                    Else
                                        If BOM_Col_Table(Irex, 4) <> "" Then
                                            If Regex.Matches(BOM_Col_Table(Irex, 4), "[\[{]").Count = 0 Then
                                                TMBOMOutMin = BOM_Col_Table(Irex, 4) & TMBOMOutUnit2
                                            Else
                                                TMBOMOutMin = ""
                                            End If
                                        Else
                                            TMBOMOutMin = ""
                                        End If
                                    End If
                                End If
                                BOM_New_Convert(iRow, iConvertOut) = TMBOMOut
                                BOM_New_Convert(iRow, iConvertOut_Min) = TMBOMOutMin
                            End If
                        End If
                    Next
                End If

                Err = "±"
                If BOM_Col_Table(Irex, 1) = "±" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso BOM_New_Convert(iRow, iConvertOut) = "" And BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            ' Whitespace is removed from the conversion cell itself, so the
                            ' cleaned text ends up in the output column even when this rule does
                            ' not match.
                            BOM_New_Convert(iRow, iConvert) = Regex.Replace(BOM_New_Convert(iRow, iConvert), "\s", "")
                            matchCount = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2)).Count
                            '匹配±
                            If matchCount <> 0 Then
                                TMBOMOutRex = ""
                                TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2))(0).Value
                                GetConvertUnit(BOM_New_Convert(iRow, iConvert), TMBOMDiam, TMBOMUnit, TMBOMOutUnit, TMBOMOutUnit2) '获取两个单位
                                ' Everything except digits, "." and "±" is dropped, and the two
                                ' sides of "±" go through CDbl. Both CDbl and the later
                                ' Double-to-String conversion follow the current culture.
                                TMBOMOutRex = Regex.Replace(BOM_New_Convert(iRow, iConvert), "[^0-9\.±]", "")
                                Col1_MatVal = CDbl(GetLeftStr(TMBOMOutRex, "±", True))
                                Col2_MatVal = CDbl(GetRightStr(TMBOMOutRex, "±", True))
                                ' For example, if the cleaned text is "20±0.1", MAX is 20.1 and
                                ' MIN is 19.9.
                                TMBOMOut = Col1_MatVal + Col2_MatVal
                                TMBOMOutMin = Col1_MatVal - Col2_MatVal
                                ' In this block the symbol comes before "Max", as in "ΦMax20.1mm".
                                ' The "+-" block puts "Max" first.
                                BOM_New_Convert(iRow, iConvertOut) = TMBOMOutUnit & "Max" & TMBOMOut & TMBOMOutUnit2
                                BOM_New_Convert(iRow, iConvertOut_Min) = TMBOMOutUnit & "Min" & TMBOMOutMin & TMBOMOutUnit2
                            End If
                        End If
                    Next
                End If

                Err = "+-"
                If BOM_Col_Table(Irex, 1) = "+-" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso BOM_New_Convert(iRow, iConvertOut) = "" And BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            matchCount = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2)).Count
                            '匹配+(0.27/+0.3)
                            If matchCount <> 0 Then
                                TMBOMOutRex = ""
                                TMBOMStr1 = Regex.Matches(BOM_New_Convert(iRow, iConvert), BOM_Col_Table(Irex, 2))(0).Value
                                TMBOMStr1 = BOM_New_Convert(iRow, iConvert)
                                GetConvertUnit(BOM_New_Convert(iRow, iConvert), TMBOMDiam, TMBOMUnit, TMBOMOutUnit, TMBOMOutUnit2) '获取两个单位
                                ' Inside the class, "+-/" is a range, so "+", ",", "-", "." and
                                ' "/" are kept along with the digits.
                                TMBOMOutRex = Regex.Replace(BOM_New_Convert(iRow, iConvert), "[^0-9\.+-/]", "")
                                ' The sign characters are taken from the rule's regex: its second
                                ' character and its last character. A "-" turns the matching
                                ' factor to -1.
                                Dim f1 As String = Mid(BOM_Col_Table(Irex, 2), 2, 1)
                                Dim f2 As String = Strings.Right(BOM_Col_Table(Irex, 2), 1)
                                Dim f_01 As Integer = 1
                                Dim f_02 As Integer = 1
                                If f1 = "-" Then f_01 = -1
                                If f2 = "-" Then f_02 = -1
                                Col1_MatVal = CDbl(GetStrIn2Sign(TMBOMOutRex, f1, "/"))
                                Col2_MatVal = CDbl(GetRightStr2(TMBOMOutRex, f2, True))
                                TMBOMOutRex = GetLeftStr(TMBOMOutRex, f1, True)
                                ' Both limits are offsets from the text before the first sign. For
                                ' example, a base of 20 with "+" and 0.3, and "-" and 0.1, gives
                                ' MAX 20.3 and MIN 19.9.
                                TMBOMOut = Val(TMBOMOutRex) + Col1_MatVal * f_01
                                TMBOMOutMin = Val(TMBOMOutRex) + Col2_MatVal * f_02
                                BOM_New_Convert(iRow, iConvertOut) = "Max" & TMBOMOutUnit & TMBOMOut & TMBOMOutUnit2
                                BOM_New_Convert(iRow, iConvertOut_Min) = "Min" & TMBOMOutUnit & TMBOMOutMin & TMBOMOutUnit2
                            End If
                        End If
                    Next
                End If

                '将开头写0的属性保留
                Err = "Text"
                If BOM_Col_Table(Irex, 1) = "Text" Then
                    For iRow = 0 To UBound(BOM_New_Convert, 1)
                        ' Cells already marked "[数据错误]" are never copied.
                        If BOM_New_Convert(iRow, iConvert) <> "" AndAlso
                            InStr(BOM_New_Convert(iRow, iConvert), "[数据错误]") = 0 And
                            BOM_New_Convert(iRow, iConvertOut) = "" And
                            BOM_New_Convert(iRow, iConvertOut_Min) = "" Then '输出为空，则进行判断
                            ' A "[Copy]" directive copies the text as it is into that output. Any
                            ' other value leaves the output empty.
                            If BOM_Col_Table(Irex, 3) = "[Copy]" Then
                                BOM_New_Convert(iRow, iConvertOut) = BOM_New_Convert(iRow, iConvert)
                            End If
                            If BOM_Col_Table(Irex, 4) = "[Copy]" Then
                                BOM_New_Convert(iRow, iConvertOut_Min) = BOM_New_Convert(iRow, iConvert)
                            End If
                        End If
                    Next
                End If
            Next


            ' The result has no header row, and its columns follow g_BOM_Col_List up to iLastCol, so
            ' callers must index g_BOM_New by that list from here on.
            g_BOM_New = BOM_New_Convert

        Catch ex As Exception
            ' Callers see Nothing after a failure, not a half-converted table.
            g_BOM_New = Nothing
            MsgBox(ex.Message & vbCrLf & "错误位置：GetConvertBOM-" & Err)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a symbol at the start of convertStr that is listed in diam (returned in str1) and a
    ''' unit after its last digit that is listed in Unit (returned in str2). Either output is ""
    ''' when nothing matches. Whitespace is removed first, and only a local copy of the text is
    ''' changed.
    ''' </summary>
    Private Sub GetConvertUnit(ByVal convertStr As String, ByVal diam() As String, ByVal Unit() As String, ByRef str1 As String, ByRef str2 As String)
        Try
            str1 = ""
            str2 = ""
            convertStr = Regex.Replace(convertStr, "\s", "")
            Dim tmpStr As String
            Dim tmpStr2 As String
            Dim tmpLen As Integer
            ' The symbol is the first character of the first non-digit followed by a digit. For
            ' example, "Φ20±0.1mm" gives "Φ", which is kept only if it is in diam.
            If Regex.Matches(Strings.Left(convertStr, 1), "\d").Count = 0 Then
                tmpStr2 = Strings.Left(Regex.Matches(convertStr, "\D\d")(0).Value, 1)
                For i = 0 To UBound(diam)
                    If tmpStr2 = diam(i) Then
                        str1 = tmpStr2
                        Exit For
                    End If
                Next
            End If

            tmpStr2 = ""
            ' This takes the last digit and the non-digits after it. For example, "20±0.1mm" gives
            ' "1mm", and the unit is compared against the characters after that digit.
            tmpStr = Regex.Matches(convertStr, "\d\D*$")(0).Value
            If Len(tmpStr) > 1 Then
                ' The first unit in list order whose length is shorter than tmpStr and which
                ' matches the start of the trailing text wins. So with "1mm", the list "m/mm"
                ' gives "m", while "mm/m" gives "mm".
                For i = 0 To UBound(Unit)
                    tmpLen = Len(Unit(i))
                    If tmpLen < Len(tmpStr) Then
                        tmpStr2 = ""
                        For j = 0 To tmpLen - 1
                            tmpStr2 = tmpStr2 & Mid(tmpStr, j + 2, 1)
                        Next
                        If tmpStr2 = Unit(i) Then
                            str2 = tmpStr2
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' If the text has no digit, or starts with a non-digit but no non-digit is followed by
            ' a digit, the lookup throws. The message is shown and the caller carries on, with str2
            ' left "" rather than the previous cell's unit.
            MsgBox(ex.Message & vbCrLf & "错误位置：GetConvertUnit")
        End Try
    End Sub
    ''' <summary>
    ''' Walks up ilevel+1 levels from row iLine of g_BOM_Tree using the parent name and
    ''' configuration in columns 8 and 9. It returns the ancestor's name and sets parcfgName to that
    ''' ancestor's configuration. For example, ilevel 0 gives the direct parent.
    ''' </summary>
    Private Function GetLibParInfo(ByVal iLine As Integer, ByVal ilevel As Integer, ByRef parcfgName As String) As String
        Dim LevenArrStr As String = ""
        Try
            Dim parName As String = ""
            For i = 0 To ilevel
                parName = g_BOM_Tree(iLine, 8)
                parcfgName = g_BOM_Tree(iLine, 9)
                ' Row 0 has no earlier rows to search, so the walk stops there and returns row 0's
                ' parent fields.
                If iLine = 0 Then Exit For

                If i < ilevel Then
                    ' Parents are looked up only in earlier rows, by name (column 0) and
                    ' configuration (column 3), and the first match is used. If no parent is
                    ' found, iLine does not change and the next pass reads the same parent again.
                    For j = 0 To iLine - 1
                        If parName = g_BOM_Tree(j, 0) And parcfgName = g_BOM_Tree(j, 3) Then
                            iLine = j
                            Exit For
                        End If
                    Next
                End If
            Next
            LevenArrStr = parName
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' If an exception happens before the name is assigned, the result is "", but parcfgName
        ' may already have been changed.
        Return LevenArrStr
    End Function

End Class
