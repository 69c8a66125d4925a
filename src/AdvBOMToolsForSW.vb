' Declares the shared state of a Windows Forms window that works with SolidWorks documents through
' both the SolidWorks API and the Document Manager API, with Excel through Office interop, and
' with SQL Server through SqlClient. Each Dim field is private to the class and starts at its type
' default: arrays, lists and object handles start as Nothing, numbers at 0 and flags at False. The
' many two-dimensional string arrays and integer column positions are buffers that any member of
' the class can read and write. A member that reads one of them before another member has filled
' it sees Nothing or 0. The controls are declared WithEvents so handlers can attach with Handles
' clauses, and a Win32 ShellExecute entry point is declared at the end.
Imports Microsoft.Office.Interop
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Math
Imports System.Net.Mail
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Inside this class the bare name Err resolves to this String field, not to the VB runtime Err
    ''' object, so runtime error details have to be reached through the VB alias, as in
    ''' VB.Err.Number.
    ''' </summary>
    Dim Err As String
    Dim sLicenseKey As String
    ''' <summary>
    ''' SolidWorks API handles, all Nothing until assigned; a call on any of them before then raises
    ''' NullReferenceException.
    ''' </summary>
    Dim swApp As SldWorks
    Dim swModel As ModelDoc2
    Dim swDrawing As DrawingDoc
    Dim swAssembly As AssemblyDoc
    ''' <summary>
    ''' Document Manager objects, separate from swApp, used for reading SolidWorks files through the
    ''' Document Manager API.
    ''' </summary>
    Dim g_dmClassFact As SwDMClassFactory
    Dim g_dmDocMgr As SwDMApplication4
    Dim g_SWVersion As Integer      'SW版本号
    Dim g_SW_Revision14 As Boolean  'true=SW2007及以后版本 False='SW2007以前版本
    Dim g_SQL_TEST As Boolean
    ''' <summary>
    ''' Arrays declared with (,) have no bounds yet; each must be sized with ReDim before indexing,
    ''' and ReDim Preserve can only grow the last dimension, so rows that must grow belong in the
    ''' second index.
    ''' </summary>
    Dim g_FilesList(,) As String    'SW文件列表
    Dim g_FilesDrw(,) As String    'SW文件列表

    Dim g_BOM_SYSCol As Integer
    Dim g_BOM_Type As String
    Dim g_BOM_Name As String        'BOM表名称
    Dim g_level_Space As String
    Dim g_BOM_OK As Boolean
    Dim g_Input_OK As Boolean
    Dim g_cfg_list() As String      '配置名称列表
    Dim g_sign_str As String
    Dim g_BOM_SumSort() As String
    Dim g_BOM_TreeSort() As String
    Dim g_Now As DateTime
    Dim g_NowStr As String
    Dim g_AllList_t(,) As String

    Dim g_SortCount As Integer
    Dim g_PackGo As Boolean         '是否生产PackGo文件
    Dim g_drwBOM(,) As String
    Dim g_Addin_Name As String
    Dim g_BOM_Source(,) As String
    ''' <summary>
    ''' Every column is text, including the row number and level, so numbers must be converted
    ''' before comparing: as strings "10" sorts before "9".
    ''' </summary>
    Dim g_BOM_Tree(,) As String     'bom数据0-行号,1-层次级别,2-零件名称,3-零件配置,4-零件路径
    Dim g_BOM_TreeList(,) As String     'bom删除重复数据后的数据
    Dim g_BOM_TreeSum(,) As String  '删除重复的数据后进行数量汇总
    Dim g_CutListPartCount As Integer   '切割清单的总数
    Dim g_BOM_TreeExclude(,) As String       '需要排除部分的BOM（切割清单零件）
    Dim g_BOM_TreeOrder(,) As String       '排序后的列表
    Dim g_BOM_Sum(,) As String      '汇总的BOM
    Dim g_BOM_ValueCutList(,) As String
    Dim g_BOM_ValueExclude(,) As String
    Dim g_BOM_ValueSum(,) As String      '汇总的BOM
    Dim g_BomOut(,) As String        'Excel了复制创建
    Dim g_AsmPath As String         'BOM源文件FOLDER
    Dim g_ErrPath(,) As String         '错误文件
    Dim g_BOM_Convert(,) As String
    ''' <summary>
    ''' Unlike the arrays, this list must be created with New before Add is called on it.
    ''' </summary>
    Dim g_FilePath As List(Of String)
    Dim g_ListOnly As Boolean
    Dim SK_LibraryParts(,) As String
    Dim g_BOM_Prps(,) As String
    Dim g_LibPrpNames(,) As String
    Dim g_BOM_Lib(,) As String
    Dim g_Line As Integer
    Dim g_Row_Del As Integer
    Dim g_Array(,) As String

    Dim g_FileName As String
    Dim g_FileFolder As String
    Dim g_DOC_Number As String
    Dim g_SearchFolders() As String
    Dim g_SortFolders(,) As String
    Dim g_PackGoFolders() As String
    Dim g_SortFiles(,) As String
    Dim g_ExlOption As Integer
    Dim g_BOM_SQL_OK As Boolean
    Dim g_BOM_Col_List(,) As String
    Dim g_BOM_Col_List0(,) As String
    Dim g_BOM_Col_Option() As String
    Dim g_BOM_NameList() As String
    Dim g_BOM_Line_Start As Integer
    Dim g_BOM_Col_Stop As Integer
    Dim g_BOM_Title(,) As String
    Dim g_BOM_Col_Option_Multi(,) As String

    '基本的材料清单数据表
    Dim g_BOM_Col_List_Basic(,) As String
    ''' <summary>
    ''' This stop value is a String while g_BOM_Col_Stop is an Integer, so numeric use of it relies
    ''' on implicit string-to-number conversion; an empty string fails that conversion at run time.
    ''' </summary>
    Dim g_BOM_Col_Option_Basic() As String
    Dim g_BOM_Col_Stop_Basic As String
    Dim g_BOM_Line_Start_Basic As Integer
    Dim g_BasicDataTable(,) As String
    Dim g_BasicDataSearch(,) As String

    Dim g_DataGridViewTable As DataTable
    Dim g_TabControlERP As Boolean          '=TRUE显示ERP页面
    Dim g_TabControlMAT As Boolean          '=TRUE显示MAT页面
    Dim g_RecordIndexOK As Boolean
    Dim g_UpdateSQL As Boolean
    ''' <summary>
    ''' Column positions within a BOM table; each one is 0 until assigned, so any two unassigned
    ''' ones point at the same column.
    ''' </summary>
    Dim g_BOM_Col_Level As Integer
    Dim g_BOM_Col_No As Integer
    Dim g_BOM_Col_Code As Integer
    Dim g_BOM_Col_Diff As Integer
    Dim g_BOM_Col_ParentCode As Integer
    Dim g_BOM_Col_Qty As Integer
    Dim g_BOM_Col_SumQty As Integer
    Dim g_BOM_Col_Weight As Integer
    Dim g_BOM_Col_GrossWeight As Integer
    Dim g_BOM_Col_Revision As Integer
    Dim g_BOM_Col_GB As Integer
    Dim g_BOM_Col_Spec As Integer
    Dim g_BOM_Col_Length As Integer
    Dim g_BOM_Col_Config As Integer
    Dim g_BOM_Col_Path As Integer
    Dim g_BOM_Col_Order As Integer
    Dim g_BOM_Col_Preview As Integer
    Dim g_drwPrp As Boolean
    Dim g_Excel_OK As Boolean
    Dim g_AsmMode As Boolean
    Dim g_CheckList(,) As String
    Dim g_BOM_Col_FileName As Integer
    Dim g_BOM_Col_ParPath As Integer
    Dim g_ActiveCfg As String               '当前配置
    Dim g_VirPrtPath As String
    ''' <summary>
    ''' Typed as Object, so calls on the Excel application are late-bound and resolved at run time,
    ''' while the workbook and sheet below are early-bound through the Excel alias.
    ''' </summary>
    Dim g_xlApp As Object
    Dim g_xlBook As Excel.Workbook
    Dim g_xlSheet As Excel.Worksheet
    Dim g_MyMenu1() As String
    Dim g_MyMenu2() As String
    Dim g_MyMenu3() As String
    Dim g_cmd_str As String
    Dim g_cmd_list() As String
    Dim g_ReadOK As Boolean
    Dim msgStr As String
    Dim g_LanguagesUp(,) As String
    Dim g_LanguageTipsUp(,) As String
    Dim g_LanguageMaxUp(,) As String
    Dim g_configName() As String
    ''' <summary>
    ''' Long in VB is 64-bit, wider than the Integer fields used elsewhere in this class.
    ''' </summary>
    Dim g_UnitSys() As Long
    Dim g_Batch As Boolean
    Dim g_FileList() As String
    ''' <summary>
    ''' Row and column index pairs; 0 is both their default and a valid grid index, so a value of 0
    ''' alone does not show whether a pair has been set.
    ''' </summary>
    Dim g_RowIndex1 As Integer
    Dim g_RowIndex2 As Integer
    Dim g_ColIndex1 As Integer
    Dim g_ColIndex2 As Integer
    Dim g_traverseLevel As Integer
    Dim g_bomtablename As String
    Dim g_generaltablename() As String
    Dim g_PreView As Boolean
    Dim g_PreViewOK As Boolean
    Dim g_ERP_AsmLevel As String
    Dim g_BOM_New(,) As String
    Dim g_BOM_ERP1(,) As String
    Dim g_BOM_ERP2(,) As String
    Dim g_BOM_ERP3(,) As String

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind with Handles clauses, and Friend makes the controls
    ''' reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtSave As System.Windows.Forms.TextBox
    Friend WithEvents LabelSourcePath As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTask As System.Windows.Forms.ComboBox
    Friend WithEvents LabelOutputPath As System.Windows.Forms.Label
    ''' <summary>
    ''' The field has the same name as its type, so inside this class the unqualified name
    ''' FolderBrowserDialog means this field; that is why the type is written with its full
    ''' namespace.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DGVComboList As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageTable As System.Windows.Forms.TabPage
    Friend WithEvents DataGridViewCheckList As System.Windows.Forms.DataGridView
    Friend WithEvents UpdateCheckList As System.Windows.Forms.Button
    Friend WithEvents TextCheckList As System.Windows.Forms.TextBox
    Friend WithEvents btnCheckList As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents DelCheckList As System.Windows.Forms.Button
    Friend WithEvents ComboBoxCheckList As System.Windows.Forms.ComboBox
    Friend WithEvents CreateDB As System.Windows.Forms.Button
    Friend WithEvents TabPageMyMenu As System.Windows.Forms.TabPage
    Friend WithEvents MenuSave As System.Windows.Forms.Button
    Friend WithEvents TempRemoveAll As System.Windows.Forms.Button
    Friend WithEvents TempAddAll As System.Windows.Forms.Button
    Friend WithEvents LabelTempListHeader As System.Windows.Forms.Label
    Friend WithEvents List5 As System.Windows.Forms.ListBox
    Friend WithEvents TempRemove As System.Windows.Forms.Button
    Friend WithEvents TempAdd As System.Windows.Forms.Button
    Friend WithEvents LabelTempAddHint As System.Windows.Forms.Label
    Friend WithEvents LabelTempRemoveHint As System.Windows.Forms.Label
    Friend WithEvents List4 As System.Windows.Forms.ListBox
    Friend WithEvents CheckedListType1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents TypeRemoveAll As System.Windows.Forms.Button
    Friend WithEvents TypeAddAll As System.Windows.Forms.Button
    Friend WithEvents LabelTypeListHeader As System.Windows.Forms.Label
    Friend WithEvents TypeRemove As System.Windows.Forms.Button
    Friend WithEvents List3 As System.Windows.Forms.ListBox
    Friend WithEvents TypeAdd As System.Windows.Forms.Button
    Friend WithEvents List2 As System.Windows.Forms.ListBox
    Friend WithEvents LabelTypeAddHint As System.Windows.Forms.Label
    Friend WithEvents LabelTypeRemoveHint As System.Windows.Forms.Label
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents TabControlSet As System.Windows.Forms.TabControl
    Friend WithEvents TAB002002 As System.Windows.Forms.TabPage
    Friend WithEvents LabelSettingsGeneralHint As System.Windows.Forms.Label
    Friend WithEvents S_LevN As System.Windows.Forms.TextBox
    Friend WithEvents LabelSettingsLevelHint As System.Windows.Forms.Label
    Friend WithEvents LabelSettingsNameHint As System.Windows.Forms.Label
    Friend WithEvents S_Lev As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSettingsOptionHint As System.Windows.Forms.Label
    Friend WithEvents PrintCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CutCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents S_Env As System.Windows.Forms.CheckBox
    Friend WithEvents S_Exc As System.Windows.Forms.CheckBox
    Friend WithEvents S_Sum As System.Windows.Forms.CheckBox
    Friend WithEvents S_Sup As System.Windows.Forms.CheckBox
    Friend WithEvents S_Prp As System.Windows.Forms.CheckBox
    Friend WithEvents S_CfgName As System.Windows.Forms.ComboBox
    Friend WithEvents S_Vir As System.Windows.Forms.CheckBox
    Friend WithEvents S_Hid As System.Windows.Forms.CheckBox
    Friend WithEvents S_Cfg As System.Windows.Forms.CheckBox
    Friend WithEvents TAB002003 As System.Windows.Forms.TabPage
    Friend WithEvents LabelSettingsAdvancedHint As System.Windows.Forms.Label
    Friend WithEvents LabelSettingsFooterHint As System.Windows.Forms.Label
    Friend WithEvents S_Rename As System.Windows.Forms.CheckBox
    Friend WithEvents S_NewStr As System.Windows.Forms.TextBox
    Friend WithEvents S_SortFile As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Binds to the ANSI entry point, so string arguments are marshalled as ANSI text and
    ''' characters outside the system code page cannot pass through. Under the Win32 contract, a
    ''' returned value greater than 32 means success and smaller values are error codes. nShowCmd
    ''' takes the SW_ window-show constants, for example 1 for a normal window.
    ''' </summary>
    Private Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Long

End Class
