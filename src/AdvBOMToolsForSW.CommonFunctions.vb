' Provides shared helpers for the form: file and folder pickers, a recursive folder walk that
' fills g_SearchFolders, substring and zero-padding utilities, lookups in 2-D string tables, and a
' multi-key sort of 2-D string arrays. Sort2DAdv never moves data while sorting: QSort permutes an
' array of row indices by the first key, then each later key re-sorts only runs whose earlier keys
' are equal, and the result is copied out at the end. The grid handlers share one floating
' ComboBox, DGVComboList. Click or enter places it over a cell through DataGridViewEdit, and
' CellLeave or Scroll writes its text back into the current cell, then hides and clears it.
Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

#Region "Common Function - 通用函数"
    ''' <summary>
    ''' The filetype key picks the dialog filter and title, and any key not listed keeps the
    ''' dialog's default filter. Returns "" when the dialog is not confirmed with OK, and otherwise
    ''' the chosen path with any "/" turned into "\".
    ''' </summary>
    Private Function BrowseFile(filetype As String) As String
        BrowseFile = ""
        Dim myOpenDialog As New OpenFileDialog
        Dim myFileinput As String = ""
        '选择文件
        If filetype = "xlsx" Then
            With myOpenDialog
                .Filter = "Excel File (*.xls;*.xlsx;*.xlsm)|*.xls;*.xlsx;*.xlsm|All files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "选择Excel文件"
            End With
        End If

        ' "lng" allows only .lng files, while "lng*" also accepts .xlsx language packs.
        If filetype = "lng" Then
            With myOpenDialog
                .Filter = "Language File (*.lng)|*.lng"
                .FilterIndex = 1
                .Title = "选择语言包文件"
            End With
        End If
        If filetype = "lng*" Then
            With myOpenDialog
                .Filter = "Language File (*.lng;*.xlsx)|*.lng;*.xlsx|All files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "选择语言包文件"
            End With
        End If
        If filetype = "exe" Then
            With myOpenDialog
                .Filter = "EXE File (*.exe)|*.exe|All files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "选择目标文件"
            End With
        End If
        If filetype = "*" Then
            With myOpenDialog
                .Filter = "Select File (*.*)|*.*"
                .FilterIndex = 1
                .Title = "选择目标文件"
            End With
        End If

        ' Only an OK result sets myFileinput, so a cancel leaves it "" and the function returns
        ' "".
        If myOpenDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            myFileinput = Replace(myOpenDialog.FileName, "/", "\")
        End If
        myOpenDialog.Dispose()
        myOpenDialog = Nothing
        If myFileinput <> "" Then BrowseFile = myFileinput
    End Function

    ''' <summary>
    ''' Uses the form's FolderBrowserDialog and always returns a path ending in "\", or "" on
    ''' cancel, on an empty selection or after a reported exception.
    ''' </summary>
    Private Function BrowseFolder() As String
        BrowseFolder = ""
        Dim newfolder As String = ""

        Try
            ' A cancelled dialog returns "", even though SelectedPath still holds the last choice.
            If FolderBrowserDialog.ShowDialog() <> DialogResult.OK Then Exit Function
            newfolder = Replace(FolderBrowserDialog.SelectedPath, "/", "\")
            If newfolder = "" Then
                Exit Function
            Else
                ' For example "C:\Data" becomes "C:\Data\", so callers can append a file name
                ' directly.
                If Strings.Right(newfolder, 1) <> "\" Then newfolder = newfolder & "\"
                If newfolder <> "" Then BrowseFolder = newfolder
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: BrowseFolder")
        End Try
    End Function

    ''' <summary>
    ''' Walks every folder below folderpath depth-first and appends each path to g_SearchFolders, a
    ''' parent before its descendants. The array must already be allocated, because UBound is called
    ''' on it before each append.
    ''' </summary>
    Private Sub FindFolders(ByVal folderpath As String)
        Dim objFSO, objFolder, objSubfolders, objSubFolder
        Dim topFolder As String
        Dim i As Integer

        Try
            ' Tests that the parent of folderpath exists: "C:\A\B" checks "C:\A", and "C:\A\" also
            ' checks "C:\A" because the text is cut at the last "\".
            topFolder = GetLeftStr2(folderpath, "\")
            If Dir(topFolder, FileAttribute.Directory) = "" Then Exit Sub
            objFSO = CreateObject("scripting.filesystemobject")
            objFolder = objFSO.getfolder(folderpath)
            objSubfolders = objFolder.SubFolders
            i = objSubfolders.count
            If i = 0 Then GoTo footer
            For Each objSubFolder In objSubfolders
                ' The array grows by one slot per folder found, so entries stay in discovery
                ' order.
                ReDim Preserve g_SearchFolders(UBound(g_SearchFolders) + 1)
                g_SearchFolders(UBound(g_SearchFolders)) = objSubFolder.Path
                ' Recursing before moving to the next sibling gives pre-order, e.g. A, A\x, A\x\y,
                ' B.
                FindFolders(objSubFolder.Path)
            Next
footer:
            objFSO = Nothing
            objFolder = Nothing
            objSubfolders = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: FindFolders")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the n-th occurrence of c in str, or -1 when there are fewer
    ''' than n. For example FindStrN("a\b\c", "\", 2) finds 2 first, then searches from 3 and finds
    ''' 4, which is returned. An n of zero or less never matches, so it gives -1.
    ''' </summary>
    Private Function FindStrN(ByVal str As String, ByVal c As String, ByVal n As Integer) As Integer
        Dim x, i As Integer
        x = InStr(1, str, c)
        i = 0
        Do While x > 0
            i = i + 1
            If i = n Then Exit Do
            x = InStr(x + 1, str, c)
        Loop
        If x > 0 And i = n Then
            Return x
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Left-pads the decimal text with "0" up to Len characters. FormatInt(7, 3) gives "007", and a
    ''' number that is already longer is returned unchanged.
    ''' </summary>
    Function FormatInt(Number As Integer, Len As Integer) As String
        FormatInt = Number.ToString
        Do While FormatInt.Length < Len
            FormatInt = "0" & FormatInt
        Loop
        FormatInt = Replace(FormatInt, " ", "")
    End Function
    ''' <summary>
    ''' Zero-pads each sign-separated part, so FormatIntCode("1-23", "-", 3) gives "001-023". CInt
    ''' throws on any part that is not numeric.
    ''' </summary>
    Function FormatIntCode(str As String, sign As String, Len As Integer) As String
        If InStr(str, sign) <> 0 Then
            Dim str1() As String = Split(str, sign)
            Dim i As Integer
            For i = 0 To UBound(str1)
                str1(i) = FormatInt(CInt(str1(i)), Len)
            Next i
            FormatIntCode = str1(0)
            For i = 1 To UBound(str1)
                FormatIntCode = FormatIntCode & sign & str1(i)
            Next i
        Else
            FormatIntCode = FormatInt(CInt(str), Len)
        End If
    End Function
    ''' <summary>
    ''' Reverses FormatIntCode by passing each part through Val, so "001-023" with "-" gives "1-23".
    ''' Val keeps only the leading number, so a part "12ab" becomes "12" and "ab" becomes "0".
    ''' </summary>
    Function FormatCodeInt(str As String, sign As String) As String
        If InStr(str, sign) <> 0 Then
            Dim str1() As String = Split(str, sign)
            FormatCodeInt = Val(str1(0))
            For i = 1 To UBound(str1)
                FormatCodeInt = FormatCodeInt & sign & Val(str1(i))
            Next i
        Else
            FormatCodeInt = Val(str)
        End If
    End Function

    ''' <summary>
    ''' This function and the next three split Str at symbol. With "a.b.c" and ".", the results are
    ''' "a" (before the first), "a.b" (before the last), "b.c" (after the first) and "c" (after the
    ''' last). When symbol is absent, they return Str if StrValue is True, otherwise "".
    ''' </summary>
    Function GetLeftStr(ByVal Str As String, ByVal symbol As String, Optional ByVal StrValue As Boolean = True) As String
        GetLeftStr = ""
        If StrValue = True Then GetLeftStr = Str
        Dim SintP As Integer
        SintP = InStr(Str, symbol)
        If SintP > 0 Then
            GetLeftStr = Strings.Left(Str, SintP - 1)
        End If
    End Function
    Function GetLeftStr2(ByVal Str As String, ByVal symbol As String, Optional ByVal StrValue As Boolean = True) As String
        GetLeftStr2 = ""
        If StrValue = True Then GetLeftStr2 = Str
        Dim SintP As Integer
        SintP = InStrRev(Str, symbol)
        If SintP > 0 Then
            GetLeftStr2 = Strings.Left(Str, SintP - 1)
        End If
    End Function
    Function GetRightStr(ByVal Str As String, ByVal symbol As String, Optional ByVal StrValue As Boolean = True) As String
        GetRightStr = ""
        If StrValue = True Then GetRightStr = Str
        Dim SintP As Integer
        SintP = InStr(Str, symbol)
        If SintP > 0 Then
            GetRightStr = Strings.Right(Str, Len(Str) - SintP)
        End If
    End Function
    Function GetRightStr2(ByVal Str As String, ByVal symbol As String, Optional ByVal StrValue As Boolean = True) As String
        GetRightStr2 = ""
        If StrValue = True Then GetRightStr2 = Str
        Dim SintP As Integer
        SintP = InStrRev(Str, symbol)
        If SintP > 0 Then
            GetRightStr2 = Strings.Right(Str, Len(Str) - SintP)
        End If
    End Function

    ''' <summary>
    ''' Finds the first row whose inCol cell equals inputStr exactly and returns that row's outCol
    ''' cell, or the row index as text when outCol is -1. Returns "" when no row matches.
    ''' </summary>
    Private Function GetArrayColValue(table(,) As String, ByVal inputStr As String, inCol As Integer, outCol As Integer) As String
        Dim i, j As Integer
        i = UBound(table, 1) : j = UBound(table, 2)
        GetArrayColValue = ""
        For k = 0 To i
            If inputStr = table(k, inCol) Then
                If outCol = -1 Then
                    GetArrayColValue = k
                Else
                    GetArrayColValue = table(k, outCol)
                End If
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Scans the columns of row inRow and returns, for the first match, the outRow cell of that
    ''' column, or the column index as text when outRow is -1. With InStrs True a cell matches when
    ''' it contains inputStr. With no match the result is "-1" for outRow -1, otherwise "".
    ''' </summary>
    Private Function GetArrayRowValue(table(,) As String, ByVal inputStr As String, inRow As Integer, outRow As Integer, Optional InStrs As Boolean = False) As String
        Dim i, j As Integer
        i = UBound(table, 1) : j = UBound(table, 2)
        If outRow = -1 Then
            GetArrayRowValue = -1
        Else
            GetArrayRowValue = ""
        End If
        For k = 0 To j
            If InStrs = True Then
                If InStr(table(inRow, k), inputStr) <> 0 Then
                    If outRow = -1 Then
                        GetArrayRowValue = k
                    Else
                        GetArrayRowValue = table(outRow, k)
                    End If
                    Exit For
                End If
            Else
                If inputStr = table(inRow, k) Then
                    If outRow = -1 Then
                        GetArrayRowValue = k
                    Else
                        GetArrayRowValue = table(outRow, k)
                    End If
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' MaxOrMin True returns the larger value and False the smaller one. On a tie number1 is
    ''' returned.
    ''' </summary>
    Private Function CompareInt(ByVal number1 As Int64, ByVal number2 As Int64, MaxOrMin As Boolean) As Int64
        CompareInt = number1
        If MaxOrMin = True Then
            If number1 < number2 Then CompareInt = number2
        Else
            If number1 > number2 Then CompareInt = number2
        End If
    End Function

    ''' <summary>
    ''' Returns the text between the first str1 and the first str2: GetStrIn2Sign("W(12)", "(", ")")
    ''' takes x1=2 and x2=5, then Mid from 3 for 2 characters, giving "12". The +1 skips exactly one
    ''' character, so str1 is expected to be a single character.
    ''' </summary>
    Function GetStrIn2Sign(str As String, str1 As String, str2 As String) As String
        GetStrIn2Sign = ""
        Dim x1, x2 As Integer
        x1 = InStr(str, str1) : x2 = InStr(str, str2)
        If x1 > 0 And x2 > 0 Then
            GetStrIn2Sign = Mid(str, x1 + 1, x2 - x1 - 1)
        End If
    End Function

    ''' <summary>
    ''' Col_Order holds pairs: even entries are column indexes and odd entries are flags where
    ''' nonzero means descending. {2,0,0,1} sorts by column 2 ascending, then by column 0 descending
    ''' among rows whose column 2 is equal. At least two entries are required. ArrIn is left
    ''' untouched and a new array of the same size is returned. Cells compare as strings, so "10"
    ''' sorts before "9".
    ''' </summary>
    Public Function Sort2DAdv(ArrIn(,) As String, Col_Order() As Integer,Optional FieldRow As Boolean = False,Optional TotalRow As Boolean = False) As String(,)
        Dim MaxPriLevel As Integer
        MaxPriLevel = Col_Order.Length - 1

        Dim StartRow As Integer = 0
        If FieldRow Then StartRow = 1'数组的第一行为标头行时，则从数组的第二行开始进行排序

        Dim EndRow As Integer = ArrIn.GetUpperBound(0)
        If TotalRow Then EndRow = EndRow - 1'当数组的最后一行是总数行时，不参入排序

        Dim MaxCol As Integer = ArrIn.GetUpperBound(1)

        ' Holds row indices. Sorting permutes these entries, and ArrOut is later filled by reading
        ' ArrIn through them.
        Dim PosArr() As Integer = (New Integer(EndRow) {})
        Dim GroupFlag() As Integer

        ReDim GroupFlag(EndRow)

        Dim Ascending As Boolean

        For i = StartRow To EndRow'将数组的序号复制给PosArr，用于对数组的引用
            PosArr(i) = i
            GroupFlag(i) = 0
        Next

        Ascending = True
        If Col_Order(1) <> 0 Then Ascending = False

        QSort(ArrIn, PosArr, Col_Order(0), StartRow, EndRow, Ascending) '基于第一优先关键字进行快速排序

        Dim LowP As Integer'用于定义分组的下限
        Dim HighP As Integer'用于定义分组的上限

        ' Each later key re-sorts only the runs of rows that are equal on every earlier key.
        ' GroupFlag keeps -1 at each run start found in earlier passes, so a run ends where the
        ' previous key changes or an older boundary is flagged.
        For r = 2 To MaxPriLevel Step 2
            LowP = StartRow'上限等于下限
            HighP = StartRow'上限等于下限

            Ascending = True
            If Col_Order(r + 1) <> 0 Then Ascending = False

            Do While HighP <= EndRow
                HighP = HighP + 1'每次增加一行的高度
                If (HighP > EndRow) Then

                ElseIf Comparer.Default.Compare(ArrIn(PosArr(HighP), Col_Order(r - 2)), ArrIn(PosArr(HighP - 1), Col_Order(r - 2))) <> 0 Then

                Else
                    ' Equal previous key and no older boundary means the row stays in the current
                    ' run, so the scan continues.
                    If GroupFlag(HighP) <> -1 Then Continue Do
                End If

                ' A run of a single row needs no sorting. The run covers LowP through HighP-1.
                If HighP - LowP > 1 Then QSort(ArrIn, PosArr, Col_Order(r), LowP, HighP - 1, Ascending)

                ' Records this boundary for the passes of the following keys.
                If HighP <= EndRow Then GroupFlag(HighP) = -1
                LowP = HighP
            Loop
        Next

        Dim NewEndRow As Integer
        NewEndRow = EndRow
        ' The output keeps the input's row count: the header row and the total row are copied
        ' unchanged around the sorted block.
        If TotalRow Then NewEndRow = EndRow + 1

        Dim ArrOut(NewEndRow, MaxCol) As String

        If FieldRow Then
            For c = 0 To MaxCol
                ArrOut(0, c) = ArrIn(0, c)
            Next
        End If

        For r = StartRow To EndRow
            For c = 0 To MaxCol
                ArrOut(r, c) = ArrIn(PosArr(r), c)
            Next
        Next

        If TotalRow Then'当数组的最后一行是总数行时，不参入排序
            For c = 0 To MaxCol
                ArrOut(EndRow + 1, c) = ArrIn(EndRow + 1, c)
            Next
        End If
        Return ArrOut
    End Function

    ''' <summary>
    ''' Quicksort with Hoare-style partitioning over Positions(Low..High), comparing the Key column
    ''' of the referenced rows with a randomly chosen pivot. Only Positions is permuted. Equal keys
    ''' may change their relative order, which is why Sort2DAdv sorts later keys separately. Order
    ''' False swaps CF and CE to sort descending.
    ''' </summary>
    Private Sub QSort(ArrIn(,) As String, ByRef Positions() As Integer, Key As Integer, Low As Integer, High As Integer, Optional Order As Boolean = True)
        Dim i As Integer
        Dim j As Integer
        Dim tmp As Integer
        Dim Pivot As String
        Dim CF As Integer
        Dim CE As Integer
        ' A fresh generator is seeded from a new GUID's hash on every call, so pivot choice
        ' differs between calls.
        Dim ra As Random = New Random(Guid.NewGuid().GetHashCode())
        i = Low
        j = High
        Pivot = ArrIn(Positions(ra.Next(Low, High + 1)), Key)
        CF = -1
        CE = 1
        If Order = False Then CF = 1 : CE = -1
        Do While i <= j
            ' Moves i past elements that already belong before the pivot in the chosen order. The
            ' High bound stops the scan at the range end.
            Do While Comparer.Default.Compare(ArrIn(Positions(i), Key), Pivot) = CF AndAlso i < High
                i = i + 1
            Loop
            Do While Comparer.Default.Compare(ArrIn(Positions(j), Key), Pivot) = CE AndAlso j > Low
                j = j - 1
            Loop
            If (i <= j) Then
                tmp = Positions(i) : Positions(i) = Positions(j) : Positions(j) = tmp
                i = i + 1 : j = j - 1
            End If
        Loop
        ' Recurses into each side that still holds more than one element.
        If (j > Low) Then QSort(ArrIn, Positions, Key, Low, j, Order)
        If (i < High) Then QSort(ArrIn, Positions, Key, i, High, Order)
    End Sub

    ''' <summary>
    ''' Lists only the immediate subfolders, each ending in "\". With no subfolders the result is
    ''' the initial one-element array whose entry is Nothing. Any exception is swallowed and Nothing
    ''' is returned.
    ''' </summary>
    Private Function GetSubFolders(folderpath As String) As String()
        GetSubFolders = Nothing
        Try
            Dim objFSO, objFolder, objSubfolders, objSubFolder
            Dim folder(0) As String
            Dim i As Integer = 0

            objFSO = CreateObject("scripting.filesystemobject")
            objFolder = objFSO.getfolder(folderpath)
            objSubfolders = objFolder.SubFolders

            For Each objSubFolder In objSubfolders
                ReDim Preserve folder(i)
                folder(i) = objSubFolder.Path & "\"
                i = i + 1
            Next

            GetSubFolders = folder
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "DataGridView"
    ''' <summary>
    ''' On the BOM grid, a cell in row index 3 past column 0 gets the field-name combo. It is opened
    ''' editable, so a name can be picked from the list or typed. A grid with no rows or only one
    ''' column is ignored.
    ''' </summary>
    Private Sub DataGridViewBOMList_CellClickOrDoubleClickOrEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewBOMList.CellClick,
        DataGridViewBOMList.CellDoubleClick, DataGridViewBOMList.CellEnter
        Try
            If DataGridViewBOMList.Rows.Count = 0 Or DataGridViewBOMList.Columns.Count = 1 Then Exit Sub
            Const BOMFields = "层级/序号/$代号/$数量/$父件/$路径/单重/总重/汇总数量/类别/识别/配置/缩略图/文件名" '行号后面带"$"的需要强制将内容将字符串转换后处理
            Dim bList = Split(BOMFields, "/")

            Dim myRowIndex As Integer = DataGridViewBOMList.CurrentCell.RowIndex
            Dim myColumnIndex As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex

            If myColumnIndex > 0 And myRowIndex = 3 Then
                DGVComboList.Items.Clear()
                For i = 0 To UBound(bList)
                    DGVComboList.Items.Add(bList(i))
                Next i
                DataGridViewEdit(DataGridViewBOMList, DGVComboList, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "请检查数据是否合法。")
        End Try

    End Sub
    ''' <summary>
    ''' When the combo is open over a row-3 cell, copies its text into the current cell, then hides
    ''' it and clears it so the text is not carried into the next cell. On any error the message is
    ''' shown and Resume Next continues after the failing statement.
    ''' </summary>
    Private Sub DataGridViewBOMList_CellLeave(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewBOMList.CellLeave
        On Error GoTo footer
        If DGVComboList.Visible = True Then
            Dim myRowIndex As Integer = DataGridViewBOMList.CurrentCell.RowIndex
            Dim myColumnIndex As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex

            If myColumnIndex > 0 And myRowIndex = 3 Then
                DataGridViewBOMList.CurrentCell.Value = DGVComboList.Text
                DGVComboList.Visible = False
                DGVComboList.Text = ""
            End If
        End If
        Exit Sub
footer:
        MessageBox.Show(Err.ToString)
        Resume Next
    End Sub

    ''' <summary>
    ''' Commits and hides the combo on scroll, because it was placed at the cell's on-screen
    ''' rectangle and would no longer line up with the cell.
    ''' </summary>
    Private Sub DataGridViewBOMList_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles DataGridViewBOMList.Scroll
        Try
            If DGVComboList.Visible = True Then
                Dim myRowIndex As Integer = DataGridViewBOMList.CurrentCell.RowIndex
                Dim myColumnIndex As Integer = DataGridViewBOMList.CurrentCell.ColumnIndex

                If myColumnIndex > 0 And myRowIndex = 3 Then
                    DataGridViewBOMList.CurrentCell.Value = DGVComboList.Text
                    DGVComboList.Visible = False
                    DGVComboList.Text = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only rows whose column 0 file name ends in SLDASM or SLDPRT, in any case, get the
    ''' configuration combo in column 1. For example "Frame.sldasm" yields "SLDASM". The list comes
    ''' from g_cfg_list at the same row index, so grid rows must stay aligned with that array. &amp;
    ''' "" turns a Nothing cell value into "".
    ''' </summary>
    Private Sub DataGridViewFiles_CellClickOrDoubleClickOrEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewFiles.CellClick, DataGridViewFiles.CellDoubleClick, DataGridViewFiles.CellEnter
        Try
            ' Mono raises CellEnter while a row is being added, before it has a current cell or values.
            If DataGridViewFiles.Rows.Count = 0 Or DataGridViewFiles.CurrentCell Is Nothing Then Exit Sub
            Dim myRowIndex As Integer = DataGridViewFiles.CurrentCell.RowIndex
            Dim myColumnIndex As Integer = DataGridViewFiles.CurrentCell.ColumnIndex
            Dim extension As String = GetRightStr2(DataGridViewFiles.Rows(myRowIndex).Cells(0).Value & "", ".").ToUpper
            If extension <> "SLDASM" And extension <> "SLDPRT" Then Exit Sub
            If myColumnIndex = 1 Then
                DGVComboList.Items.Clear()
                Dim list() As String = GetTextList(g_cfg_list(myRowIndex))
                For ii = 0 To UBound(list)
                    DGVComboList.Items.Add(list(ii))
                Next ii
                DataGridViewEdit(DataGridViewFiles, DGVComboList)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "请检查数据是否合法。")
        End Try

    End Sub
    ''' <summary>
    ''' Same commit-and-hide step as the BOM grid, but for column 1 of the files grid.
    ''' </summary>
    Private Sub DataGridViewFiles_CellLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewFiles.CellLeave
        On Error GoTo footer
        If DGVComboList.Visible = True Then
            Dim myColumnIndex As Integer = DataGridViewFiles.CurrentCell.ColumnIndex

            If myColumnIndex = 1 Then
                DataGridViewFiles.CurrentCell.Value = DGVComboList.Text
                DGVComboList.Visible = False
                DGVComboList.Text = ""
            End If
        End If
        Exit Sub
footer:
        MessageBox.Show(Err.ToString)
        Resume Next
    End Sub
    Private Sub DataGridViewFiles_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles DataGridViewFiles.Scroll
        Try
            ' Mono raises Scroll while the form is being laid out, before any cell is current.
            If DGVComboList.Visible = True And DataGridViewFiles.CurrentCell IsNot Nothing Then
                Dim myColumnIndex As Integer = DataGridViewFiles.CurrentCell.ColumnIndex

                If myColumnIndex = 1 Then
                    DataGridViewFiles.CurrentCell.Value = DGVComboList.Text
                    DGVComboList.Visible = False
                    DGVComboList.Text = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Splits a stored list on g_sign_str. An empty string gives Nothing rather than an empty
    ''' array.
    ''' </summary>
    Private Function GetTextList(str As String) As String()
        GetTextList = Nothing
        Try
            If str = "" Then Exit Function
            Return Split(str, g_sign_str)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Err: GetTextList")
        End Try
    End Function

    ''' <summary>
    ''' Making the grid the combo's parent puts its Left and Top in grid coordinates. It is then
    ''' sized to the current cell and preloaded with the cell's value. DropDownList limits input to
    ''' the listed items, and DropDown also allows free text. Focus moves keystrokes to the combo.
    ''' </summary>
    Private Sub DataGridViewEdit(vDataGrid As DataGridView, vlist As ComboBox, Optional ListReadOnly As Boolean = True)
        Try
            vlist.Parent = vDataGrid
            ' With cutOverflow False, the full cell rectangle is returned even when the cell is
            ' partly scrolled out of view.
            Dim rec As Rectangle = vDataGrid.GetCellDisplayRectangle(vDataGrid.CurrentCell.ColumnIndex, vDataGrid.CurrentCell.RowIndex, False)
            vlist.Left = rec.X
            vlist.Top = rec.Y
            vlist.Width = vDataGrid.CurrentCell.Size.Width
            vlist.Height = vDataGrid.CurrentCell.Size.Height
            vlist.Text = vDataGrid.CurrentCell.Value
            vlist.Visible = True
            If ListReadOnly = True Then
                vlist.DropDownStyle = ComboBoxStyle.DropDownList
            Else
                vlist.DropDownStyle = ComboBoxStyle.DropDown
            End If
            vDataGrid.Refresh()
            vlist.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The combo is shared by both grids, so every selection change from either grid is passed to
    ''' SetFileName.
    ''' </summary>
    Private Sub DGVComboList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DGVComboList.SelectedIndexChanged
        SetFileName(DGVComboList.Text)
    End Sub
#End Region

End Class
