Partial Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvBOMToolsForSW))
        Me.DataGridViewFiles = New System.Windows.Forms.DataGridView()
        Me.HeaderCodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HeaderNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HeaderQtyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAddFiles = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.TabControlMain = New System.Windows.Forms.TabControl()
        Me.TabPageMain = New System.Windows.Forms.TabPage()
        Me.Label_ex = New System.Windows.Forms.Label()
        Me.ProgressBarSub = New System.Windows.Forms.ProgressBar()
        Me.DataGridViewPrj = New System.Windows.Forms.DataGridView()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.ProgressBarTree = New System.Windows.Forms.ProgressBar()
        Me.CheckBoxSubFolder = New System.Windows.Forms.CheckBox()
        Me.btnAddFolder = New System.Windows.Forms.Button()
        Me.DGVComboList = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTask = New System.Windows.Forms.ComboBox()
        Me.LabelOutputPath = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtSave = New System.Windows.Forms.TextBox()
        Me.LabelSourcePath = New System.Windows.Forms.Label()
        Me.PictureYDSF2 = New System.Windows.Forms.PictureBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.MaskedTextBox()
        Me.LabelSearch = New System.Windows.Forms.Label()
        Me.btnPackgo = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtPackSave = New System.Windows.Forms.MaskedTextBox()
        Me.txtBorwse = New System.Windows.Forms.TextBox()
        Me.LabelPackSaveTo = New System.Windows.Forms.Label()
        Me.LabelBrowse = New System.Windows.Forms.Label()
        Me.ComboBoxBOMType2 = New System.Windows.Forms.ComboBox()
        Me.LabelBOMType = New System.Windows.Forms.Label()
        Me.LabelBOMName = New System.Windows.Forms.Label()
        Me.ComboBoxBOMName = New System.Windows.Forms.ComboBox()
        Me.btnCreateReport = New System.Windows.Forms.Button()
        Me.TabPagePreData = New System.Windows.Forms.TabPage()
        Me.btnPreSaveDB = New System.Windows.Forms.Button()
        Me.btnPreSaveDoc = New System.Windows.Forms.Button()
        Me.PreDataSavePath = New System.Windows.Forms.TextBox()
        Me.brwPreSavePath = New System.Windows.Forms.Button()
        Me.TabControlPreTable = New System.Windows.Forms.TabControl()
        Me.TabPagePre1 = New System.Windows.Forms.TabPage()
        Me.DataGridViewPreView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PreView1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemPreView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre1_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre1_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre1_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.表格行操作ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制并插入行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除选中行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.插入空行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上移一行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.下移一行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPagePre2 = New System.Windows.Forms.TabPage()
        Me.DataGridViewPreView2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PreView2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre2_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre2_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre2_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPagePre3 = New System.Windows.Forms.TabPage()
        Me.DataGridViewPreView3 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PreView3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre3_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre3_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPre3_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPageTable = New System.Windows.Forms.TabPage()
        Me.TabControlData = New System.Windows.Forms.TabControl()
        Me.TabPageERP = New System.Windows.Forms.TabPage()
        Me.DelRecord = New System.Windows.Forms.Button()
        Me.CancelRecord = New System.Windows.Forms.Button()
        Me.ComboBoxFlag2 = New System.Windows.Forms.ComboBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.btnERPSearch = New System.Windows.Forms.Button()
        Me.ComboBoxFlag = New System.Windows.Forms.ComboBox()
        Me.ComboBoxRecord = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ERP_Record = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.ComBoxTableName = New System.Windows.Forms.ComboBox()
        Me.TabControlERP = New System.Windows.Forms.TabControl()
        Me.ERPITEM = New System.Windows.Forms.TabPage()
        Me.DataGridViewERPITEM = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ERPBOM = New System.Windows.Forms.TabPage()
        Me.DataGridViewERPBOM = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ERPBOM2 = New System.Windows.Forms.TabPage()
        Me.DataGridViewERPBOM2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageMat = New System.Windows.Forms.TabPage()
        Me.btnBrowsePath = New System.Windows.Forms.Button()
        Me.InputExcel = New System.Windows.Forms.TextBox()
        Me.btnBrowseExcel = New System.Windows.Forms.Button()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.ComboBoxBasicTempList = New System.Windows.Forms.ComboBox()
        Me.DataGridViewTitle = New System.Windows.Forms.DataGridView()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTable = New System.Windows.Forms.DataGridView()
        Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSearchTable = New System.Windows.Forms.Button()
        Me.btnSaveTable = New System.Windows.Forms.Button()
        Me.TabPageCheck = New System.Windows.Forms.TabPage()
        Me.SaveCheckList = New System.Windows.Forms.Button()
        Me.OpenRegex = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.ComboBoxRegex = New System.Windows.Forms.ComboBox()
        Me.DataGridViewCheckList = New System.Windows.Forms.DataGridView()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_Main = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.上移行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.下移行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.插入行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.添加行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateCheckList = New System.Windows.Forms.Button()
        Me.TextCheckList = New System.Windows.Forms.TextBox()
        Me.ComboBoxCheckList = New System.Windows.Forms.ComboBox()
        Me.btnCheckList = New System.Windows.Forms.Button()
        Me.DelCheckList = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TabPageMyMenu = New System.Windows.Forms.TabPage()
        Me.MenuSave = New System.Windows.Forms.Button()
        Me.TempRemoveAll = New System.Windows.Forms.Button()
        Me.TempAddAll = New System.Windows.Forms.Button()
        Me.LabelTempListHeader = New System.Windows.Forms.Label()
        Me.List5 = New System.Windows.Forms.ListBox()
        Me.TempRemove = New System.Windows.Forms.Button()
        Me.TempAdd = New System.Windows.Forms.Button()
        Me.LabelTempAddHint = New System.Windows.Forms.Label()
        Me.LabelTempRemoveHint = New System.Windows.Forms.Label()
        Me.List4 = New System.Windows.Forms.ListBox()
        Me.CheckedListType1 = New System.Windows.Forms.CheckedListBox()
        Me.TypeRemoveAll = New System.Windows.Forms.Button()
        Me.TypeAddAll = New System.Windows.Forms.Button()
        Me.LabelTypeListHeader = New System.Windows.Forms.Label()
        Me.TypeRemove = New System.Windows.Forms.Button()
        Me.List3 = New System.Windows.Forms.ListBox()
        Me.TypeAdd = New System.Windows.Forms.Button()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.LabelTypeAddHint = New System.Windows.Forms.Label()
        Me.LabelTypeRemoveHint = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.TabPageSet = New System.Windows.Forms.TabPage()
        Me.TabControlSet = New System.Windows.Forms.TabControl()
        Me.TAB002001 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.S_Language = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnBrowseLang = New System.Windows.Forms.Button()
        Me.LanguageData = New System.Windows.Forms.TextBox()
        Me.btnUpdateLang = New System.Windows.Forms.Button()
        Me.GroupDataSource = New System.Windows.Forms.GroupBox()
        Me.RadioLocal = New System.Windows.Forms.RadioButton()
        Me.RadioSqlDb = New System.Windows.Forms.RadioButton()
        Me.GroupBOMEdit = New System.Windows.Forms.GroupBox()
        Me.CreateDB = New System.Windows.Forms.Button()
        Me.Test = New System.Windows.Forms.Button()
        Me.LabelServer = New System.Windows.Forms.Label()
        Me.CheckUdb = New System.Windows.Forms.CheckBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.LabelDatabase = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.TAB002007 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.S_BOMName = New System.Windows.Forms.TextBox()
        Me.LabelBOMSource = New System.Windows.Forms.Label()
        Me.DataGridViewBOMOpt = New System.Windows.Forms.DataGridView()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnBOMDuplicate = New System.Windows.Forms.Button()
        Me.TextExcel = New System.Windows.Forms.TextBox()
        Me.DelBOMFromSQL = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ComBoxBOMDel = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LabelBOMSet = New System.Windows.Forms.Label()
        Me.LabelBOMDelete = New System.Windows.Forms.Label()
        Me.ComBoxBOMSet = New System.Windows.Forms.ComboBox()
        Me.DataGridViewBOMList = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BomOpt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.添加列ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.插入列ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除列ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.左移列ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.右移列ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.保存模板设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnExeclSource = New System.Windows.Forms.Button()
        Me.UpdateBOMtoSQL = New System.Windows.Forms.Button()
        Me.TAB002002 = New System.Windows.Forms.TabPage()
        Me.S_LibPartsPlus = New System.Windows.Forms.CheckBox()
        Me.S_SubExclude = New System.Windows.Forms.CheckBox()
        Me.S_SubExcludeStr = New System.Windows.Forms.TextBox()
        Me.S_Pasm = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.S_PicHn = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.S_PreviewPic = New System.Windows.Forms.ComboBox()
        Me.S_LevGroup = New System.Windows.Forms.CheckBox()
        Me.LabelSettingsGeneralHint = New System.Windows.Forms.Label()
        Me.S_LevN = New System.Windows.Forms.TextBox()
        Me.LabelSettingsLevelHint = New System.Windows.Forms.Label()
        Me.LabelSettingsNameHint = New System.Windows.Forms.Label()
        Me.S_Lev = New System.Windows.Forms.ComboBox()
        Me.LabelSettingsOptionHint = New System.Windows.Forms.Label()
        Me.PrintCheckBox = New System.Windows.Forms.CheckBox()
        Me.CutCheckBox = New System.Windows.Forms.CheckBox()
        Me.S_Env = New System.Windows.Forms.CheckBox()
        Me.S_Exc = New System.Windows.Forms.CheckBox()
        Me.S_Sum = New System.Windows.Forms.CheckBox()
        Me.S_Sup = New System.Windows.Forms.CheckBox()
        Me.S_Prp = New System.Windows.Forms.CheckBox()
        Me.S_CfgName = New System.Windows.Forms.ComboBox()
        Me.S_Vir = New System.Windows.Forms.CheckBox()
        Me.S_Hid = New System.Windows.Forms.CheckBox()
        Me.S_Cfg = New System.Windows.Forms.CheckBox()
        Me.TAB002003 = New System.Windows.Forms.TabPage()
        Me.S_PackGoLog = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.S_Prefix = New System.Windows.Forms.TextBox()
        Me.S_Suffix = New System.Windows.Forms.TextBox()
        Me.S_SearchStr = New System.Windows.Forms.TextBox()
        Me.SortHintLabel = New System.Windows.Forms.Label()
        Me.S_NewStr = New System.Windows.Forms.TextBox()
        Me.LabelSettingsFooterHint = New System.Windows.Forms.Label()
        Me.S_PackAndGoPath = New System.Windows.Forms.TextBox()
        Me.S_ReplaceReName = New System.Windows.Forms.CheckBox()
        Me.S_PropReName = New System.Windows.Forms.CheckBox()
        Me.BC_Rename = New System.Windows.Forms.TextBox()
        Me.S_AsmInRoot = New System.Windows.Forms.CheckBox()
        Me.S_SearchDrwAdv = New System.Windows.Forms.CheckBox()
        Me.LabelSettingsAdvancedHint = New System.Windows.Forms.Label()
        Me.S_Rename = New System.Windows.Forms.CheckBox()
        Me.S_SortFile = New System.Windows.Forms.TextBox()
        Me.S_SortFolder = New System.Windows.Forms.TextBox()
        Me.SearchLabel = New System.Windows.Forms.Label()
        Me.S_Sort = New System.Windows.Forms.CheckBox()
        Me.S_DrwFolder = New System.Windows.Forms.TextBox()
        Me.SuffixLabel = New System.Windows.Forms.Label()
        Me.S_RefFolder = New System.Windows.Forms.TextBox()
        Me.RefFolderLabel = New System.Windows.Forms.Label()
        Me.TAB002004 = New System.Windows.Forms.TabPage()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.S_DB2 = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.S_DSN = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.ERP_MasterBom = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.txtDatabase2 = New System.Windows.Forms.TextBox()
        Me.txtServer2 = New System.Windows.Forms.TextBox()
        Me.txtUser2 = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ERP_FlagList = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.ERP_FlagValue2 = New System.Windows.Forms.TextBox()
        Me.ERP_FlagValue0 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ERP_FlagValue3 = New System.Windows.Forms.TextBox()
        Me.ERP_Index_Unique = New System.Windows.Forms.CheckBox()
        Me.ERP_Name = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TAB002006 = New System.Windows.Forms.TabPage()
        Me.btnT = New System.Windows.Forms.Button()
        Me.S_OfficeOpenXml = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.S_FormatPath = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.S_DrwBOMTMName = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.S_PDFPrintPath = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.S_FormatOpt = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.S_Format = New System.Windows.Forms.ComboBox()
        Me.S_IgnorePathErr = New System.Windows.Forms.CheckBox()
        Me.S_CurFolder = New System.Windows.Forms.CheckBox()
        Me.S_Clo = New System.Windows.Forms.CheckBox()
        Me.S_Sql = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.S_DefaultMat = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.S_MatPath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.S_DecimalPlaces = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.S_UnitSysType = New System.Windows.Forms.ComboBox()
        Me.S_ActCfg2016 = New System.Windows.Forms.CheckBox()
        Me.Save = New System.Windows.Forms.Button()
        Me.TabPageReg = New System.Windows.Forms.TabPage()
        Me.MyLogo = New System.Windows.Forms.PictureBox()
        Me.LinkMore = New System.Windows.Forms.LinkLabel()
        Me.LinkReg = New System.Windows.Forms.LinkLabel()
        Me.LabelLic = New System.Windows.Forms.Label()
        Me.Reg = New System.Windows.Forms.Button()
        Me.GroupRegistration = New System.Windows.Forms.GroupBox()
        Me.Set_ComName = New System.Windows.Forms.CheckBox()
        Me.LabelSoftwareSerial = New System.Windows.Forms.Label()
        Me.LabelSerialPrompt = New System.Windows.Forms.Label()
        Me.TextSWSN = New System.Windows.Forms.TextBox()
        Me.LabelComputerName = New System.Windows.Forms.Label()
        Me.TextMachID = New System.Windows.Forms.TextBox()
        Me.TextSoftID = New System.Windows.Forms.TextBox()
        Me.LabelSoftID = New System.Windows.Forms.Label()
        Me.LabelMachID = New System.Windows.Forms.Label()
        Me.S_ComName = New System.Windows.Forms.TextBox()
        Me.btnGetID = New System.Windows.Forms.Button()
        Me.LabelAbout = New System.Windows.Forms.Label()
        Me.GroupAbout = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.S_AutoWorksLic = New System.Windows.Forms.CheckBox()
        Me.New_SN = New System.Windows.Forms.CheckBox()
        Me.SerialNumber = New System.Windows.Forms.TextBox()
        Me.PictureBoxMain = New System.Windows.Forms.PictureBox()
        Me.TabPageAbout = New System.Windows.Forms.TabPage()
        Me.PictureSKS = New System.Windows.Forms.PictureBox()
        Me.PictureMELTENEX = New System.Windows.Forms.PictureBox()
        Me.TextAbout = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.DataGridViewFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlMain.SuspendLayout()
        Me.TabPageMain.SuspendLayout()
        CType(Me.DataGridViewPrj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureYDSF2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagePreData.SuspendLayout()
        Me.TabControlPreTable.SuspendLayout()
        Me.TabPagePre1.SuspendLayout()
        CType(Me.DataGridViewPreView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PreView1.SuspendLayout()
        Me.TabPagePre2.SuspendLayout()
        CType(Me.DataGridViewPreView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PreView2.SuspendLayout()
        Me.TabPagePre3.SuspendLayout()
        CType(Me.DataGridViewPreView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PreView3.SuspendLayout()
        Me.TabPageTable.SuspendLayout()
        Me.TabControlData.SuspendLayout()
        Me.TabPageERP.SuspendLayout()
        Me.TabControlERP.SuspendLayout()
        Me.ERPITEM.SuspendLayout()
        CType(Me.DataGridViewERPITEM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ERPBOM.SuspendLayout()
        CType(Me.DataGridViewERPBOM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ERPBOM2.SuspendLayout()
        CType(Me.DataGridViewERPBOM2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageMat.SuspendLayout()
        CType(Me.DataGridViewTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageCheck.SuspendLayout()
        CType(Me.DataGridViewCheckList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CHK_Main.SuspendLayout()
        Me.TabPageMyMenu.SuspendLayout()
        Me.TabPageSet.SuspendLayout()
        Me.TabControlSet.SuspendLayout()
        Me.TAB002001.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupDataSource.SuspendLayout()
        Me.GroupBOMEdit.SuspendLayout()
        Me.TAB002007.SuspendLayout()
        CType(Me.DataGridViewBOMOpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewBOMList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BomOpt.SuspendLayout()
        Me.TAB002002.SuspendLayout()
        Me.TAB002003.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TAB002004.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TAB002006.SuspendLayout()
        Me.TabPageReg.SuspendLayout()
        CType(Me.MyLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupRegistration.SuspendLayout()
        Me.GroupAbout.SuspendLayout()
        CType(Me.PictureBoxMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAbout.SuspendLayout()
        CType(Me.PictureSKS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureMELTENEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewFiles
        '
        Me.DataGridViewFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewFiles.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewFiles.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewFiles.AllowUserToAddRows = False
        Me.DataGridViewFiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HeaderCodeColumn, Me.HeaderNameColumn, Me.HeaderQtyColumn})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewFiles.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewFiles.Location = New System.Drawing.Point(3, 10)
        Me.DataGridViewFiles.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewFiles.Name = "DataGridViewFiles"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewFiles.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewFiles.RowHeadersWidth = 51
        Me.DataGridViewFiles.RowTemplate.Height = 27
        Me.DataGridViewFiles.Size = New System.Drawing.Size(1028, 374)
        Me.DataGridViewFiles.TabIndex = 1
        '
        'HeaderCodeColumn
        '
        Me.HeaderCodeColumn.HeaderText = "文件列表"
        Me.HeaderCodeColumn.MinimumWidth = 6
        Me.HeaderCodeColumn.Name = "HDT001001"
        Me.HeaderCodeColumn.ReadOnly = True
        Me.HeaderCodeColumn.Width = 500
        '
        'HeaderNameColumn
        '
        Me.HeaderNameColumn.HeaderText = "配置"
        Me.HeaderNameColumn.MinimumWidth = 6
        Me.HeaderNameColumn.Name = "HDT001002"
        Me.HeaderNameColumn.Width = 125
        '
        'HeaderQtyColumn
        '
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HeaderQtyColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.HeaderQtyColumn.HeaderText = "数量"
        Me.HeaderQtyColumn.MinimumWidth = 6
        Me.HeaderQtyColumn.Name = "HDT001003"
        Me.HeaderQtyColumn.Width = 80
        '
        'btnAddFiles
        '
        Me.btnAddFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddFiles.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnAddFiles.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnAddFiles.Location = New System.Drawing.Point(1052, 10)
        Me.btnAddFiles.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Size = New System.Drawing.Size(199, 32)
        Me.btnAddFiles.TabIndex = 78
        Me.btnAddFiles.Text = "添加文件"
        Me.btnAddFiles.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnClear.Location = New System.Drawing.Point(1052, 135)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(67, 28)
        Me.btnClear.TabIndex = 79
        Me.btnClear.Text = "移除"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'TabControlMain
        '
        Me.TabControlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlMain.Controls.Add(Me.TabPageMain)
        Me.TabControlMain.Controls.Add(Me.TabPagePreData)
        Me.TabControlMain.Controls.Add(Me.TabPageTable)
        Me.TabControlMain.Controls.Add(Me.TabPageMyMenu)
        Me.TabControlMain.Controls.Add(Me.TabPageSet)
        Me.TabControlMain.Controls.Add(Me.TabPageReg)
        Me.TabControlMain.Controls.Add(Me.TabPageAbout)
        Me.TabControlMain.Location = New System.Drawing.Point(4, 4)
        Me.TabControlMain.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(1276, 680)
        Me.TabControlMain.TabIndex = 80
        '
        'TabPageMain
        '
        Me.TabPageMain.Controls.Add(Me.Label_ex)
        Me.TabPageMain.Controls.Add(Me.ProgressBarSub)
        Me.TabPageMain.Controls.Add(Me.DataGridViewPrj)
        Me.TabPageMain.Controls.Add(Me.btnReset)
        Me.TabPageMain.Controls.Add(Me.ProgressBarTree)
        Me.TabPageMain.Controls.Add(Me.CheckBoxSubFolder)
        Me.TabPageMain.Controls.Add(Me.btnAddFolder)
        Me.TabPageMain.Controls.Add(Me.DGVComboList)
        Me.TabPageMain.Controls.Add(Me.ComboBoxTask)
        Me.TabPageMain.Controls.Add(Me.LabelOutputPath)
        Me.TabPageMain.Controls.Add(Me.btnSave)
        Me.TabPageMain.Controls.Add(Me.txtSave)
        Me.TabPageMain.Controls.Add(Me.LabelSourcePath)
        Me.TabPageMain.Controls.Add(Me.PictureYDSF2)
        Me.TabPageMain.Controls.Add(Me.btnSearch)
        Me.TabPageMain.Controls.Add(Me.txtSearch)
        Me.TabPageMain.Controls.Add(Me.LabelSearch)
        Me.TabPageMain.Controls.Add(Me.btnPackgo)
        Me.TabPageMain.Controls.Add(Me.btnBrowse)
        Me.TabPageMain.Controls.Add(Me.txtPackSave)
        Me.TabPageMain.Controls.Add(Me.txtBorwse)
        Me.TabPageMain.Controls.Add(Me.LabelPackSaveTo)
        Me.TabPageMain.Controls.Add(Me.LabelBrowse)
        Me.TabPageMain.Controls.Add(Me.ComboBoxBOMType2)
        Me.TabPageMain.Controls.Add(Me.LabelBOMType)
        Me.TabPageMain.Controls.Add(Me.LabelBOMName)
        Me.TabPageMain.Controls.Add(Me.ComboBoxBOMName)
        Me.TabPageMain.Controls.Add(Me.btnCreateReport)
        Me.TabPageMain.Controls.Add(Me.btnClear)
        Me.TabPageMain.Controls.Add(Me.DataGridViewFiles)
        Me.TabPageMain.Controls.Add(Me.btnAddFiles)
        Me.TabPageMain.Location = New System.Drawing.Point(4, 25)
        Me.TabPageMain.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageMain.Name = "TabPageMain"
        Me.TabPageMain.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageMain.Size = New System.Drawing.Size(1268, 651)
        Me.TabPageMain.TabIndex = 0
        Me.TabPageMain.Text = "主页"
        Me.TabPageMain.UseVisualStyleBackColor = True
        '
        'Label_ex
        '
        Me.Label_ex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_ex.AutoSize = True
        Me.Label_ex.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label_ex.Location = New System.Drawing.Point(60, 409)
        Me.Label_ex.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label_ex.Name = "Label_ex"
        Me.Label_ex.Size = New System.Drawing.Size(847, 75)
        Me.Label_ex.TabIndex = 204
        Me.Label_ex.Text = "当前软件为免费体验版，旨在对软件功能、使用方法进行评估。请参考视频及操作说明，使用随程序提供的配套" & _
    "模型进行操作。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "体验版仅开发部分功能，并采用预设" & _
    "模板，不支持新模板导入。如果觉得软件对您有所帮助，我们很荣幸帮您升级为注册版。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "请认准官方网址：www.vendor.example"
        Me.Label_ex.Visible = False
        '
        'ProgressBarSub
        '
        Me.ProgressBarSub.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarSub.Location = New System.Drawing.Point(35, 282)
        Me.ProgressBarSub.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ProgressBarSub.Maximum = 10
        Me.ProgressBarSub.Name = "ProgressBarSub"
        Me.ProgressBarSub.Size = New System.Drawing.Size(952, 35)
        Me.ProgressBarSub.Step = 1
        Me.ProgressBarSub.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarSub.TabIndex = 203
        Me.ProgressBarSub.Tag = ""
        Me.ProgressBarSub.Visible = False
        '
        'DataGridViewPrj
        '
        Me.DataGridViewPrj.AllowUserToAddRows = False
        Me.DataGridViewPrj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewPrj.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewPrj.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewPrj.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewPrj.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewPrj.Location = New System.Drawing.Point(3, 395)
        Me.DataGridViewPrj.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewPrj.Name = "DataGridViewPrj"
        Me.DataGridViewPrj.RightToLeft = System.Windows.Forms.RightToLeft.No
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewPrj.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewPrj.RowHeadersVisible = False
        Me.DataGridViewPrj.RowTemplate.Height = 27
        Me.DataGridViewPrj.Size = New System.Drawing.Size(1028, 102)
        Me.DataGridViewPrj.TabIndex = 202
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReset.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnReset.Location = New System.Drawing.Point(1173, 135)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 28)
        Me.btnReset.TabIndex = 168
        Me.btnReset.Text = "重置"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'ProgressBarTree
        '
        Me.ProgressBarTree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarTree.Location = New System.Drawing.Point(35, 208)
        Me.ProgressBarTree.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ProgressBarTree.Maximum = 10
        Me.ProgressBarTree.Name = "ProgressBarTree"
        Me.ProgressBarTree.Size = New System.Drawing.Size(952, 36)
        Me.ProgressBarTree.Step = 1
        Me.ProgressBarTree.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarTree.TabIndex = 167
        Me.ProgressBarTree.Tag = ""
        Me.ProgressBarTree.Visible = False
        '
        'CheckBoxSubFolder
        '
        Me.CheckBoxSubFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxSubFolder.AutoSize = True
        Me.CheckBoxSubFolder.Checked = True
        Me.CheckBoxSubFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSubFolder.Location = New System.Drawing.Point(1065, 101)
        Me.CheckBoxSubFolder.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckBoxSubFolder.Name = "CheckBoxSubFolder"
        Me.CheckBoxSubFolder.Size = New System.Drawing.Size(119, 19)
        Me.CheckBoxSubFolder.TabIndex = 166
        Me.CheckBoxSubFolder.Text = "包括子文件夹"
        Me.CheckBoxSubFolder.UseVisualStyleBackColor = True
        '
        'btnAddFolder
        '
        Me.btnAddFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddFolder.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnAddFolder.Location = New System.Drawing.Point(1052, 58)
        Me.btnAddFolder.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAddFolder.Name = "btnAddFolder"
        Me.btnAddFolder.Size = New System.Drawing.Size(199, 32)
        Me.btnAddFolder.TabIndex = 165
        Me.btnAddFolder.Text = "添加文件夹"
        Me.btnAddFolder.UseVisualStyleBackColor = True
        '
        'DGVComboList
        '
        Me.DGVComboList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVComboList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DGVComboList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DGVComboList.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DGVComboList.FormattingEnabled = True
        Me.DGVComboList.ItemHeight = 17
        Me.DGVComboList.Location = New System.Drawing.Point(1161, 172)
        Me.DGVComboList.Margin = New System.Windows.Forms.Padding(4)
        Me.DGVComboList.Name = "DGVComboList"
        Me.DGVComboList.Size = New System.Drawing.Size(89, 25)
        Me.DGVComboList.TabIndex = 164
        Me.DGVComboList.Visible = False
        '
        'ComboBoxTask
        '
        Me.ComboBoxTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTask.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxTask.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBoxTask.FormattingEnabled = True
        Me.ComboBoxTask.Items.AddRange(New Object() {"输出报表", "打包文件", "数据导入", "批量操作", "批量改名", "ERP接口"})
        Me.ComboBoxTask.Location = New System.Drawing.Point(1052, 208)
        Me.ComboBoxTask.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxTask.Name = "ComboBoxTask"
        Me.ComboBoxTask.Size = New System.Drawing.Size(199, 26)
        Me.ComboBoxTask.TabIndex = 102
        '
        'LabelOutputPath
        '
        Me.LabelOutputPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOutputPath.AutoSize = True
        Me.LabelOutputPath.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelOutputPath.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelOutputPath.Location = New System.Drawing.Point(1053, 180)
        Me.LabelOutputPath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelOutputPath.Name = "LAB001001"
        Me.LabelOutputPath.Size = New System.Drawing.Size(85, 19)
        Me.LabelOutputPath.TabIndex = 101
        Me.LabelOutputPath.Text = "操作任务"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Location = New System.Drawing.Point(969, 539)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(61, 26)
        Me.btnSave.TabIndex = 100
        Me.btnSave.Text = "..."
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'txtSave
        '
        Me.txtSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSave.Location = New System.Drawing.Point(165, 542)
        Me.txtSave.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(777, 25)
        Me.txtSave.TabIndex = 99
        '
        'LabelSourcePath
        '
        Me.LabelSourcePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelSourcePath.AutoSize = True
        Me.LabelSourcePath.Location = New System.Drawing.Point(19, 548)
        Me.LabelSourcePath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSourcePath.Name = "LAB001005"
        Me.LabelSourcePath.Size = New System.Drawing.Size(97, 15)
        Me.LabelSourcePath.TabIndex = 98
        Me.LabelSourcePath.Text = "文件保存路径"
        '
        'PictureYDSF2
        '
        Me.PictureYDSF2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureYDSF2.ErrorImage = Nothing
        Me.PictureYDSF2.Image = CType(resources.GetObject("PictureYDSF2.Image"), System.Drawing.Image)
        Me.PictureYDSF2.InitialImage = Nothing
        Me.PictureYDSF2.Location = New System.Drawing.Point(1081, 509)
        Me.PictureYDSF2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureYDSF2.Name = "PictureYDSF2"
        Me.PictureYDSF2.Size = New System.Drawing.Size(147, 129)
        Me.PictureYDSF2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureYDSF2.TabIndex = 97
        Me.PictureYDSF2.TabStop = False
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Location = New System.Drawing.Point(969, 576)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(61, 26)
        Me.btnSearch.TabIndex = 96
        Me.btnSearch.Text = "..."
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Location = New System.Drawing.Point(165, 579)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(777, 25)
        Me.txtSearch.TabIndex = 95
        '
        'LabelSearch
        '
        Me.LabelSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelSearch.AutoSize = True
        Me.LabelSearch.Location = New System.Drawing.Point(19, 586)
        Me.LabelSearch.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSearch.Name = "LAB001006"
        Me.LabelSearch.Size = New System.Drawing.Size(97, 15)
        Me.LabelSearch.TabIndex = 94
        Me.LabelSearch.Text = "图纸检索路径"
        '
        'btnPackgo
        '
        Me.btnPackgo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPackgo.Enabled = False
        Me.btnPackgo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPackgo.Location = New System.Drawing.Point(969, 609)
        Me.btnPackgo.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPackgo.Name = "btnPackgo"
        Me.btnPackgo.Size = New System.Drawing.Size(61, 26)
        Me.btnPackgo.TabIndex = 93
        Me.btnPackgo.Text = "..."
        Me.btnPackgo.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse.Location = New System.Drawing.Point(969, 506)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(61, 26)
        Me.btnBrowse.TabIndex = 92
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtPackSave
        '
        Me.txtPackSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackSave.Enabled = False
        Me.txtPackSave.Location = New System.Drawing.Point(165, 612)
        Me.txtPackSave.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPackSave.Name = "txtPackSave"
        Me.txtPackSave.Size = New System.Drawing.Size(777, 25)
        Me.txtPackSave.TabIndex = 91
        '
        'txtBorwse
        '
        Me.txtBorwse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBorwse.Location = New System.Drawing.Point(165, 509)
        Me.txtBorwse.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBorwse.Name = "txtBorwse"
        Me.txtBorwse.Size = New System.Drawing.Size(777, 25)
        Me.txtBorwse.TabIndex = 90
        '
        'LabelPackSaveTo
        '
        Me.LabelPackSaveTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelPackSaveTo.AutoSize = True
        Me.LabelPackSaveTo.Location = New System.Drawing.Point(19, 620)
        Me.LabelPackSaveTo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPackSaveTo.Name = "LAB001007"
        Me.LabelPackSaveTo.Size = New System.Drawing.Size(97, 15)
        Me.LabelPackSaveTo.TabIndex = 89
        Me.LabelPackSaveTo.Text = "文件打包位置"
        '
        'LabelBrowse
        '
        Me.LabelBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelBrowse.AutoSize = True
        Me.LabelBrowse.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelBrowse.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelBrowse.Location = New System.Drawing.Point(19, 514)
        Me.LabelBrowse.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBrowse.Name = "LAB001004"
        Me.LabelBrowse.Size = New System.Drawing.Size(97, 15)
        Me.LabelBrowse.TabIndex = 88
        Me.LabelBrowse.Text = "报表模板文件"
        '
        'ComboBoxBOMType2
        '
        Me.ComboBoxBOMType2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxBOMType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBOMType2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxBOMType2.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBoxBOMType2.FormattingEnabled = True
        Me.ComboBoxBOMType2.Location = New System.Drawing.Point(1052, 282)
        Me.ComboBoxBOMType2.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxBOMType2.Name = "ComboBoxBOMType2"
        Me.ComboBoxBOMType2.Size = New System.Drawing.Size(199, 26)
        Me.ComboBoxBOMType2.TabIndex = 87
        '
        'LabelBOMType
        '
        Me.LabelBOMType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelBOMType.AutoSize = True
        Me.LabelBOMType.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelBOMType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelBOMType.Location = New System.Drawing.Point(1053, 328)
        Me.LabelBOMType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBOMType.Name = "LAB001003"
        Me.LabelBOMType.Size = New System.Drawing.Size(85, 19)
        Me.LabelBOMType.TabIndex = 86
        Me.LabelBOMType.Text = "模板名称"
        '
        'LabelBOMName
        '
        Me.LabelBOMName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelBOMName.AutoSize = True
        Me.LabelBOMName.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelBOMName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelBOMName.Location = New System.Drawing.Point(1053, 255)
        Me.LabelBOMName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBOMName.Name = "LAB001002"
        Me.LabelBOMName.Size = New System.Drawing.Size(85, 19)
        Me.LabelBOMName.TabIndex = 85
        Me.LabelBOMName.Text = "报表类型"
        '
        'ComboBoxBOMName
        '
        Me.ComboBoxBOMName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxBOMName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBOMName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxBOMName.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBoxBOMName.ForeColor = System.Drawing.Color.Blue
        Me.ComboBoxBOMName.FormattingEnabled = True
        Me.ComboBoxBOMName.Location = New System.Drawing.Point(1052, 358)
        Me.ComboBoxBOMName.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxBOMName.Name = "ComboBoxBOMName"
        Me.ComboBoxBOMName.Size = New System.Drawing.Size(199, 26)
        Me.ComboBoxBOMName.TabIndex = 84
        '
        'btnCreateReport
        '
        Me.btnCreateReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreateReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateReport.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnCreateReport.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnCreateReport.Location = New System.Drawing.Point(1052, 420)
        Me.btnCreateReport.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateReport.Name = "btnCreateReport"
        Me.btnCreateReport.Size = New System.Drawing.Size(199, 46)
        Me.btnCreateReport.TabIndex = 80
        Me.btnCreateReport.Text = "开始执行"
        Me.btnCreateReport.UseVisualStyleBackColor = True
        '
        'TabPagePreData
        '
        Me.TabPagePreData.Controls.Add(Me.btnPreSaveDB)
        Me.TabPagePreData.Controls.Add(Me.btnPreSaveDoc)
        Me.TabPagePreData.Controls.Add(Me.PreDataSavePath)
        Me.TabPagePreData.Controls.Add(Me.brwPreSavePath)
        Me.TabPagePreData.Controls.Add(Me.TabControlPreTable)
        Me.TabPagePreData.Location = New System.Drawing.Point(4, 25)
        Me.TabPagePreData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPagePreData.Name = "TabPagePreData"
        Me.TabPagePreData.Size = New System.Drawing.Size(1268, 651)
        Me.TabPagePreData.TabIndex = 7
        Me.TabPagePreData.Text = "预览表"
        Me.TabPagePreData.UseVisualStyleBackColor = True
        '
        'btnPreSaveDB
        '
        Me.btnPreSaveDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreSaveDB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreSaveDB.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnPreSaveDB.ForeColor = System.Drawing.Color.Black
        Me.btnPreSaveDB.Location = New System.Drawing.Point(1116, 8)
        Me.btnPreSaveDB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnPreSaveDB.Name = "btnPreSaveDB"
        Me.btnPreSaveDB.Size = New System.Drawing.Size(137, 30)
        Me.btnPreSaveDB.TabIndex = 269
        Me.btnPreSaveDB.Text = "保存到中间表"
        Me.btnPreSaveDB.UseVisualStyleBackColor = True
        '
        'btnPreSaveDoc
        '
        Me.btnPreSaveDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreSaveDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreSaveDoc.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnPreSaveDoc.ForeColor = System.Drawing.Color.Black
        Me.btnPreSaveDoc.Location = New System.Drawing.Point(912, 8)
        Me.btnPreSaveDoc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnPreSaveDoc.Name = "btnPreSaveDoc"
        Me.btnPreSaveDoc.Size = New System.Drawing.Size(137, 30)
        Me.btnPreSaveDoc.TabIndex = 268
        Me.btnPreSaveDoc.Text = "保存到文件"
        Me.btnPreSaveDoc.UseVisualStyleBackColor = True
        '
        'PreDataSavePath
        '
        Me.PreDataSavePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreDataSavePath.Location = New System.Drawing.Point(13, 10)
        Me.PreDataSavePath.Margin = New System.Windows.Forms.Padding(4)
        Me.PreDataSavePath.Name = "PreDataSavePath"
        Me.PreDataSavePath.Size = New System.Drawing.Size(764, 25)
        Me.PreDataSavePath.TabIndex = 267
        '
        'brwPreSavePath
        '
        Me.brwPreSavePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.brwPreSavePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.brwPreSavePath.Location = New System.Drawing.Point(797, 10)
        Me.brwPreSavePath.Margin = New System.Windows.Forms.Padding(4)
        Me.brwPreSavePath.Name = "brwPreSavePath"
        Me.brwPreSavePath.Size = New System.Drawing.Size(55, 25)
        Me.brwPreSavePath.TabIndex = 266
        Me.brwPreSavePath.Text = "..."
        Me.brwPreSavePath.UseVisualStyleBackColor = True
        '
        'TabControlPreTable
        '
        Me.TabControlPreTable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        InitializePreviewAndDataTabs()
        InitializeMyMenuAndSettingsTabs()
        InitializePackAndERPTabs()
        InitializeRegistrationAndAboutTabs()
    End Sub
End Class
