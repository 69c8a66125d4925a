Partial Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializePreviewAndDataTabs()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControlPreTable.Controls.Add(Me.TabPagePre1)
        Me.TabControlPreTable.Controls.Add(Me.TabPagePre2)
        Me.TabControlPreTable.Controls.Add(Me.TabPagePre3)
        Me.TabControlPreTable.HotTrack = True
        Me.TabControlPreTable.Location = New System.Drawing.Point(4, 42)
        Me.TabControlPreTable.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControlPreTable.Name = "TabControlPreTable"
        Me.TabControlPreTable.SelectedIndex = 0
        Me.TabControlPreTable.Size = New System.Drawing.Size(1260, 602)
        Me.TabControlPreTable.TabIndex = 265
        '
        'TabPagePre1
        '
        Me.TabPagePre1.Controls.Add(Me.DataGridViewPreView1)
        Me.TabPagePre1.Location = New System.Drawing.Point(4, 25)
        Me.TabPagePre1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPagePre1.Name = "TabPagePre1"
        Me.TabPagePre1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPagePre1.Size = New System.Drawing.Size(1252, 573)
        Me.TabPagePre1.TabIndex = 0
        Me.TabPagePre1.Text = "BOM表"
        Me.TabPagePre1.UseVisualStyleBackColor = True
        '
        'DataGridViewPreView1
        '
        Me.DataGridViewPreView1.AllowDrop = True
        Me.DataGridViewPreView1.AllowUserToAddRows = False
        Me.DataGridViewPreView1.AllowUserToDeleteRows = False
        Me.DataGridViewPreView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridViewPreView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewPreView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPreView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn28})
        Me.DataGridViewPreView1.ContextMenuStrip = Me.PreView1
        Me.DataGridViewPreView1.Location = New System.Drawing.Point(5, 6)
        Me.DataGridViewPreView1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewPreView1.Name = "DataGridViewPreView1"
        Me.DataGridViewPreView1.RowTemplate.Height = 27
        Me.DataGridViewPreView1.Size = New System.Drawing.Size(1240, 559)
        Me.DataGridViewPreView1.TabIndex = 31
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "选择"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn28.Width = 80
        '
        'PreView1
        '
        Me.PreView1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.PreView1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPreView, Me.表格行操作ToolStripMenuItem1})
        Me.PreView1.Name = "ContextMenuStripM"
        Me.PreView1.Size = New System.Drawing.Size(154, 52)
        Me.PreView1.Text = "表格右键"
        '
        'ToolStripMenuItemPreView
        '
        Me.ToolStripMenuItemPreView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPre1_1, Me.ToolStripMenuItemPre1_2, Me.ToolStripMenuItemPre1_3})
        Me.ToolStripMenuItemPreView.Name = "ToolStripMenuItemPreView"
        Me.ToolStripMenuItemPreView.Size = New System.Drawing.Size(153, 24)
        Me.ToolStripMenuItemPreView.Text = "标记物料"
        '
        'ToolStripMenuItemPre1_1
        '
        Me.ToolStripMenuItemPre1_1.Name = "ToolStripMenuItemPre1_1"
        Me.ToolStripMenuItemPre1_1.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre1_1.Text = "全部选中"
        '
        'ToolStripMenuItemPre1_2
        '
        Me.ToolStripMenuItemPre1_2.Name = "ToolStripMenuItemPre1_2"
        Me.ToolStripMenuItemPre1_2.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre1_2.Text = "全部清除"
        '
        'ToolStripMenuItemPre1_3
        '
        Me.ToolStripMenuItemPre1_3.Name = "ToolStripMenuItemPre1_3"
        Me.ToolStripMenuItemPre1_3.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre1_3.Text = "全部反选"
        '
        '表格行操作ToolStripMenuItem1
        '
        Me.表格行操作ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.复制并插入行ToolStripMenuItem, Me.删除选中行ToolStripMenuItem, Me.插入空行ToolStripMenuItem, Me.上移一行ToolStripMenuItem, Me.下移一行ToolStripMenuItem})
        Me.表格行操作ToolStripMenuItem1.Name = "表格行操作ToolStripMenuItem1"
        Me.表格行操作ToolStripMenuItem1.Size = New System.Drawing.Size(153, 24)
        Me.表格行操作ToolStripMenuItem1.Text = "表格行操作"
        '
        '复制并插入行ToolStripMenuItem
        '
        Me.复制并插入行ToolStripMenuItem.Name = "复制并插入行ToolStripMenuItem"
        Me.复制并插入行ToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.复制并插入行ToolStripMenuItem.Text = "复制选中行并插入"
        '
        '删除选中行ToolStripMenuItem
        '
        Me.删除选中行ToolStripMenuItem.Name = "删除选中行ToolStripMenuItem"
        Me.删除选中行ToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.删除选中行ToolStripMenuItem.Text = "删除选中的行数据"
        '
        '插入空行ToolStripMenuItem
        '
        Me.插入空行ToolStripMenuItem.Name = "插入空行ToolStripMenuItem"
        Me.插入空行ToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.插入空行ToolStripMenuItem.Text = "插入空行"
        '
        '上移一行ToolStripMenuItem
        '
        Me.上移一行ToolStripMenuItem.Name = "上移一行ToolStripMenuItem"
        Me.上移一行ToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.上移一行ToolStripMenuItem.Text = "上移一行"
        '
        '下移一行ToolStripMenuItem
        '
        Me.下移一行ToolStripMenuItem.Name = "下移一行ToolStripMenuItem"
        Me.下移一行ToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.下移一行ToolStripMenuItem.Text = "下移一行"
        '
        'TabPagePre2
        '
        Me.TabPagePre2.Controls.Add(Me.DataGridViewPreView2)
        Me.TabPagePre2.Location = New System.Drawing.Point(4, 25)
        Me.TabPagePre2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPagePre2.Name = "TabPagePre2"
        Me.TabPagePre2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPagePre2.Size = New System.Drawing.Size(1252, 573)
        Me.TabPagePre2.TabIndex = 1
        Me.TabPagePre2.Text = "中间表"
        Me.TabPagePre2.UseVisualStyleBackColor = True
        '
        'DataGridViewPreView2
        '
        Me.DataGridViewPreView2.AllowDrop = True
        Me.DataGridViewPreView2.AllowUserToAddRows = False
        Me.DataGridViewPreView2.AllowUserToDeleteRows = False
        Me.DataGridViewPreView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridViewPreView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewPreView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPreView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn3})
        Me.DataGridViewPreView2.ContextMenuStrip = Me.PreView2
        Me.DataGridViewPreView2.Location = New System.Drawing.Point(5, 6)
        Me.DataGridViewPreView2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewPreView2.Name = "DataGridViewPreView2"
        Me.DataGridViewPreView2.RowTemplate.Height = 27
        Me.DataGridViewPreView2.Size = New System.Drawing.Size(1240, 540)
        Me.DataGridViewPreView2.TabIndex = 32
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.HeaderText = "选择"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn3.Width = 80
        '
        'PreView2
        '
        Me.PreView2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.PreView2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7})
        Me.PreView2.Name = "ContextMenuStripM"
        Me.PreView2.Size = New System.Drawing.Size(139, 28)
        Me.PreView2.Text = "表格右键"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPre2_1, Me.ToolStripMenuItemPre2_2, Me.ToolStripMenuItemPre2_3})
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(138, 24)
        Me.ToolStripMenuItem7.Text = "标记物料"
        '
        'ToolStripMenuItemPre2_1
        '
        Me.ToolStripMenuItemPre2_1.Name = "ToolStripMenuItemPre2_1"
        Me.ToolStripMenuItemPre2_1.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre2_1.Text = "全部选中"
        '
        'ToolStripMenuItemPre2_2
        '
        Me.ToolStripMenuItemPre2_2.Name = "ToolStripMenuItemPre2_2"
        Me.ToolStripMenuItemPre2_2.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre2_2.Text = "全部清除"
        '
        'ToolStripMenuItemPre2_3
        '
        Me.ToolStripMenuItemPre2_3.Name = "ToolStripMenuItemPre2_3"
        Me.ToolStripMenuItemPre2_3.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre2_3.Text = "全部反选"
        '
        'TabPagePre3
        '
        Me.TabPagePre3.Controls.Add(Me.DataGridViewPreView3)
        Me.TabPagePre3.Location = New System.Drawing.Point(4, 25)
        Me.TabPagePre3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPagePre3.Name = "TabPagePre3"
        Me.TabPagePre3.Size = New System.Drawing.Size(1252, 573)
        Me.TabPagePre3.TabIndex = 2
        Me.TabPagePre3.Text = "其他"
        Me.TabPagePre3.UseVisualStyleBackColor = True
        '
        'DataGridViewPreView3
        '
        Me.DataGridViewPreView3.AllowDrop = True
        Me.DataGridViewPreView3.AllowUserToAddRows = False
        Me.DataGridViewPreView3.AllowUserToDeleteRows = False
        Me.DataGridViewPreView3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridViewPreView3.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewPreView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPreView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn5})
        Me.DataGridViewPreView3.ContextMenuStrip = Me.PreView3
        Me.DataGridViewPreView3.Location = New System.Drawing.Point(5, 6)
        Me.DataGridViewPreView3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewPreView3.Name = "DataGridViewPreView3"
        Me.DataGridViewPreView3.RowTemplate.Height = 27
        Me.DataGridViewPreView3.Size = New System.Drawing.Size(1240, 540)
        Me.DataGridViewPreView3.TabIndex = 32
        '
        'DataGridViewCheckBoxColumn5
        '
        Me.DataGridViewCheckBoxColumn5.HeaderText = "选择"
        Me.DataGridViewCheckBoxColumn5.Name = "DataGridViewCheckBoxColumn5"
        Me.DataGridViewCheckBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn5.Width = 80
        '
        'PreView3
        '
        Me.PreView3.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.PreView3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem9})
        Me.PreView3.Name = "ContextMenuStripM"
        Me.PreView3.Size = New System.Drawing.Size(139, 28)
        Me.PreView3.Text = "表格右键"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPre3_1, Me.ToolStripMenuItemPre3_2, Me.ToolStripMenuItemPre3_3})
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(138, 24)
        Me.ToolStripMenuItem9.Text = "标记物料"
        '
        'ToolStripMenuItemPre3_1
        '
        Me.ToolStripMenuItemPre3_1.Name = "ToolStripMenuItemPre3_1"
        Me.ToolStripMenuItemPre3_1.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre3_1.Text = "全部选中"
        '
        'ToolStripMenuItemPre3_2
        '
        Me.ToolStripMenuItemPre3_2.Name = "ToolStripMenuItemPre3_2"
        Me.ToolStripMenuItemPre3_2.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre3_2.Text = "全部清除"
        '
        'ToolStripMenuItemPre3_3
        '
        Me.ToolStripMenuItemPre3_3.Name = "ToolStripMenuItemPre3_3"
        Me.ToolStripMenuItemPre3_3.Size = New System.Drawing.Size(144, 26)
        Me.ToolStripMenuItemPre3_3.Text = "全部反选"
        '
        'TabPageTable
        '
        Me.TabPageTable.Controls.Add(Me.TabControlData)
        Me.TabPageTable.Location = New System.Drawing.Point(4, 25)
        Me.TabPageTable.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageTable.Name = "TabPageTable"
        Me.TabPageTable.Size = New System.Drawing.Size(1268, 651)
        Me.TabPageTable.TabIndex = 5
        Me.TabPageTable.Text = "数据表"
        Me.TabPageTable.UseVisualStyleBackColor = True
        '
        'TabControlData
        '
        Me.TabControlData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControlData.Controls.Add(Me.TabPageERP)
        Me.TabControlData.Controls.Add(Me.TabPageMat)
        Me.TabControlData.Controls.Add(Me.TabPageCheck)
        Me.TabControlData.Location = New System.Drawing.Point(4, 2)
        Me.TabControlData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControlData.Name = "TabControlData"
        Me.TabControlData.SelectedIndex = 0
        Me.TabControlData.Size = New System.Drawing.Size(1260, 642)
        Me.TabControlData.TabIndex = 96
        '
        'TabPageERP
        '
        Me.TabPageERP.Controls.Add(Me.DelRecord)
        Me.TabPageERP.Controls.Add(Me.CancelRecord)
        Me.TabPageERP.Controls.Add(Me.ComboBoxFlag2)
        Me.TabPageERP.Controls.Add(Me.Label78)
        Me.TabPageERP.Controls.Add(Me.Label73)
        Me.TabPageERP.Controls.Add(Me.btnERPSearch)
        Me.TabPageERP.Controls.Add(Me.ComboBoxFlag)
        Me.TabPageERP.Controls.Add(Me.ComboBoxRecord)
        Me.TabPageERP.Controls.Add(Me.Label14)
        Me.TabPageERP.Controls.Add(Me.ERP_Record)
        Me.TabPageERP.Controls.Add(Me.Label72)
        Me.TabPageERP.Controls.Add(Me.Label71)
        Me.TabPageERP.Controls.Add(Me.Label70)
        Me.TabPageERP.Controls.Add(Me.DateTimePicker2)
        Me.TabPageERP.Controls.Add(Me.DateTimePicker1)
        Me.TabPageERP.Controls.Add(Me.Label44)
        Me.TabPageERP.Controls.Add(Me.ComBoxTableName)
        Me.TabPageERP.Controls.Add(Me.TabControlERP)
        Me.TabPageERP.Location = New System.Drawing.Point(4, 25)
        Me.TabPageERP.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageERP.Name = "TabPageERP"
        Me.TabPageERP.Size = New System.Drawing.Size(1252, 613)
        Me.TabPageERP.TabIndex = 2
        Me.TabPageERP.Text = "中间表"
        Me.TabPageERP.UseVisualStyleBackColor = True
        '
        'DelRecord
        '
        Me.DelRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DelRecord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DelRecord.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DelRecord.ForeColor = System.Drawing.Color.DarkRed
        Me.DelRecord.Location = New System.Drawing.Point(1105, 42)
        Me.DelRecord.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DelRecord.Name = "DelRecord"
        Me.DelRecord.Size = New System.Drawing.Size(133, 32)
        Me.DelRecord.TabIndex = 267
        Me.DelRecord.Text = "删除本记录数据"
        Me.DelRecord.UseVisualStyleBackColor = True
        '
        'CancelRecord
        '
        Me.CancelRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelRecord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CancelRecord.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CancelRecord.ForeColor = System.Drawing.Color.DarkBlue
        Me.CancelRecord.Location = New System.Drawing.Point(1105, 9)
        Me.CancelRecord.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CancelRecord.Name = "CancelRecord"
        Me.CancelRecord.Size = New System.Drawing.Size(133, 32)
        Me.CancelRecord.TabIndex = 266
        Me.CancelRecord.Text = "改变本记录状态"
        Me.CancelRecord.UseVisualStyleBackColor = True
        '
        'ComboBoxFlag2
        '
        Me.ComboBoxFlag2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxFlag2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFlag2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxFlag2.FormattingEnabled = True
        Me.ComboBoxFlag2.Location = New System.Drawing.Point(1033, 14)
        Me.ComboBoxFlag2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBoxFlag2.Name = "ComboBoxFlag2"
        Me.ComboBoxFlag2.Size = New System.Drawing.Size(57, 23)
        Me.ComboBoxFlag2.TabIndex = 265
        '
        'Label78
        '
        Me.Label78.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.ForeColor = System.Drawing.Color.Blue
        Me.Label78.Location = New System.Drawing.Point(991, 19)
        Me.Label78.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(25, 15)
        Me.Label78.TabIndex = 264
        Me.Label78.Text = "->"
        '
        'Label73
        '
        Me.Label73.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(732, 18)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(67, 15)
        Me.Label73.TabIndex = 263
        Me.Label73.Text = "指定状态"
        '
        'btnERPSearch
        '
        Me.btnERPSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnERPSearch.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnERPSearch.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnERPSearch.Location = New System.Drawing.Point(664, 11)
        Me.btnERPSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnERPSearch.Name = "btnERPSearch"
        Me.btnERPSearch.Size = New System.Drawing.Size(60, 64)
        Me.btnERPSearch.TabIndex = 262
        Me.btnERPSearch.Text = "搜索"
        Me.btnERPSearch.UseVisualStyleBackColor = True
        '
        'ComboBoxFlag
        '
        Me.ComboBoxFlag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxFlag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFlag.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxFlag.FormattingEnabled = True
        Me.ComboBoxFlag.Items.AddRange(New Object() {"A-初始值", "P-待导入", "L-锁定中", "E-导入出错", "S-导入成功", "C-撤销操作", "*-所有记录"})
        Me.ComboBoxFlag.Location = New System.Drawing.Point(817, 12)
        Me.ComboBoxFlag.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBoxFlag.Name = "ComboBoxFlag"
        Me.ComboBoxFlag.Size = New System.Drawing.Size(165, 23)
        Me.ComboBoxFlag.TabIndex = 261
        '
        'ComboBoxRecord
        '
        Me.ComboBoxRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxRecord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRecord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBoxRecord.FormattingEnabled = True
        Me.ComboBoxRecord.Location = New System.Drawing.Point(817, 52)
        Me.ComboBoxRecord.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBoxRecord.Name = "ComboBoxRecord"
        Me.ComboBoxRecord.Size = New System.Drawing.Size(273, 23)
        Me.ComboBoxRecord.TabIndex = 260
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(732, 58)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 15)
        Me.Label14.TabIndex = 259
        Me.Label14.Text = "选择记录"
        '
        'ERP_Record
        '
        Me.ERP_Record.Location = New System.Drawing.Point(99, 50)
        Me.ERP_Record.Margin = New System.Windows.Forms.Padding(4)
        Me.ERP_Record.Name = "ERP_Record"
        Me.ERP_Record.Size = New System.Drawing.Size(273, 25)
        Me.ERP_Record.TabIndex = 258
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(9, 54)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(67, 15)
        Me.Label72.TabIndex = 257
        Me.Label72.Text = "搜索记录"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(219, 20)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(15, 15)
        Me.Label71.TabIndex = 256
        Me.Label71.Text = "-"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(9, 19)
        Me.Label70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(67, 15)
        Me.Label70.TabIndex = 255
        Me.Label70.Text = "指定日期"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(240, 12)
        Me.DateTimePicker2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(131, 25)
        Me.DateTimePicker2.TabIndex = 254
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(99, 12)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(113, 25)
        Me.DateTimePicker1.TabIndex = 253
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label44.Location = New System.Drawing.Point(389, 16)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(97, 15)
        Me.Label44.TabIndex = 194
        Me.Label44.Text = "选择模板名称"
        '
        'ComBoxTableName
        '
        Me.ComBoxTableName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComBoxTableName.ForeColor = System.Drawing.Color.Blue
        Me.ComBoxTableName.FormattingEnabled = True
        Me.ComBoxTableName.Location = New System.Drawing.Point(392, 51)
        Me.ComBoxTableName.Margin = New System.Windows.Forms.Padding(4)
        Me.ComBoxTableName.Name = "ComBoxTableName"
        Me.ComBoxTableName.Size = New System.Drawing.Size(252, 23)
        Me.ComBoxTableName.TabIndex = 193
        '
        'TabControlERP
        '
        Me.TabControlERP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlERP.Controls.Add(Me.ERPITEM)
        Me.TabControlERP.Controls.Add(Me.ERPBOM)
        Me.TabControlERP.Controls.Add(Me.ERPBOM2)
        Me.TabControlERP.HotTrack = True
        Me.TabControlERP.Location = New System.Drawing.Point(3, 88)
        Me.TabControlERP.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControlERP.Name = "TabControlERP"
        Me.TabControlERP.SelectedIndex = 0
        Me.TabControlERP.Size = New System.Drawing.Size(1245, 524)
        Me.TabControlERP.TabIndex = 3
        '
        'ERPITEM
        '
        Me.ERPITEM.Controls.Add(Me.DataGridViewERPITEM)
        Me.ERPITEM.Location = New System.Drawing.Point(4, 25)
        Me.ERPITEM.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERPITEM.Name = "ERPITEM"
        Me.ERPITEM.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERPITEM.Size = New System.Drawing.Size(1237, 495)
        Me.ERPITEM.TabIndex = 0
        Me.ERPITEM.Text = "基础物料"
        Me.ERPITEM.UseVisualStyleBackColor = True
        '
        'DataGridViewERPITEM
        '
        Me.DataGridViewERPITEM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewERPITEM.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewERPITEM.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewERPITEM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewERPITEM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewERPITEM.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewERPITEM.Location = New System.Drawing.Point(5, 6)
        Me.DataGridViewERPITEM.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewERPITEM.Name = "DataGridViewERPITEM"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewERPITEM.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewERPITEM.RowTemplate.Height = 27
        Me.DataGridViewERPITEM.Size = New System.Drawing.Size(1227, 478)
        Me.DataGridViewERPITEM.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Item"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'ERPBOM
        '
        Me.ERPBOM.Controls.Add(Me.DataGridViewERPBOM)
        Me.ERPBOM.Location = New System.Drawing.Point(4, 25)
        Me.ERPBOM.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERPBOM.Name = "ERPBOM"
        Me.ERPBOM.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERPBOM.Size = New System.Drawing.Size(1237, 495)
        Me.ERPBOM.TabIndex = 1
        Me.ERPBOM.Text = "层级BOM"
        Me.ERPBOM.UseVisualStyleBackColor = True
        '
        'DataGridViewERPBOM
        '
        Me.DataGridViewERPBOM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewERPBOM.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewERPBOM.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewERPBOM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewERPBOM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewERPBOM.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewERPBOM.Location = New System.Drawing.Point(5, 6)
        Me.DataGridViewERPBOM.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewERPBOM.Name = "DataGridViewERPBOM"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewERPBOM.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewERPBOM.RowTemplate.Height = 27
        Me.DataGridViewERPBOM.Size = New System.Drawing.Size(1227, 479)
        Me.DataGridViewERPBOM.TabIndex = 2
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "BOM"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'ERPBOM2
        '
        Me.ERPBOM2.Controls.Add(Me.DataGridViewERPBOM2)
        Me.ERPBOM2.Location = New System.Drawing.Point(4, 25)
        Me.ERPBOM2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERPBOM2.Name = "ERPBOM2"
        Me.ERPBOM2.Size = New System.Drawing.Size(1237, 495)
        Me.ERPBOM2.TabIndex = 2
        Me.ERPBOM2.Text = "BOM主表"
        Me.ERPBOM2.UseVisualStyleBackColor = True
        '
        'DataGridViewERPBOM2
        '
        Me.DataGridViewERPBOM2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewERPBOM2.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewERPBOM2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewERPBOM2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewERPBOM2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn22})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewERPBOM2.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewERPBOM2.Location = New System.Drawing.Point(5, 6)
        Me.DataGridViewERPBOM2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewERPBOM2.Name = "DataGridViewERPBOM2"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewERPBOM2.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewERPBOM2.RowTemplate.Height = 27
        Me.DataGridViewERPBOM2.Size = New System.Drawing.Size(1227, 479)
        Me.DataGridViewERPBOM2.TabIndex = 2
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.HeaderText = "MItem"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        '
        'TabPageMat
        '
        Me.TabPageMat.Controls.Add(Me.btnBrowsePath)
        Me.TabPageMat.Controls.Add(Me.InputExcel)
        Me.TabPageMat.Controls.Add(Me.btnBrowseExcel)
        Me.TabPageMat.Controls.Add(Me.Label54)
        Me.TabPageMat.Controls.Add(Me.ComboBoxBasicTempList)
        Me.TabPageMat.Controls.Add(Me.DataGridViewTitle)
        Me.TabPageMat.Controls.Add(Me.DataGridViewTable)
        Me.TabPageMat.Controls.Add(Me.btnSearchTable)
        Me.TabPageMat.Controls.Add(Me.btnSaveTable)
        Me.TabPageMat.Location = New System.Drawing.Point(4, 25)
        Me.TabPageMat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageMat.Name = "TabPageMat"
        Me.TabPageMat.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageMat.Size = New System.Drawing.Size(1252, 613)
        Me.TabPageMat.TabIndex = 1
        Me.TabPageMat.Text = "物料表"
        Me.TabPageMat.UseVisualStyleBackColor = True
        '
        'btnBrowsePath
        '
        Me.btnBrowsePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowsePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowsePath.Location = New System.Drawing.Point(1097, 29)
        Me.btnBrowsePath.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBrowsePath.Name = "btnBrowsePath"
        Me.btnBrowsePath.Size = New System.Drawing.Size(55, 25)
        Me.btnBrowsePath.TabIndex = 211
        Me.btnBrowsePath.Text = "..."
        Me.btnBrowsePath.UseVisualStyleBackColor = True
        '
        'InputExcel
        '
        Me.InputExcel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InputExcel.Location = New System.Drawing.Point(880, 29)
        Me.InputExcel.Margin = New System.Windows.Forms.Padding(4)
        Me.InputExcel.Name = "InputExcel"
        Me.InputExcel.Size = New System.Drawing.Size(209, 25)
        Me.InputExcel.TabIndex = 212
        '
        'btnBrowseExcel
        '
        Me.btnBrowseExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseExcel.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnBrowseExcel.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnBrowseExcel.Location = New System.Drawing.Point(1159, 26)
        Me.btnBrowseExcel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnBrowseExcel.Name = "btnBrowseExcel"
        Me.btnBrowseExcel.Size = New System.Drawing.Size(75, 30)
        Me.btnBrowseExcel.TabIndex = 213
        Me.btnBrowseExcel.Text = "导入"
        Me.btnBrowseExcel.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label54.Location = New System.Drawing.Point(16, 19)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(97, 15)
        Me.Label54.TabIndex = 210
        Me.Label54.Text = "请选择模板："
        '
        'ComboBoxBasicTempList
        '
        Me.ComboBoxBasicTempList.BackColor = System.Drawing.SystemColors.Control
        Me.ComboBoxBasicTempList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBasicTempList.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBoxBasicTempList.FormattingEnabled = True
        Me.ComboBoxBasicTempList.Location = New System.Drawing.Point(19, 50)
        Me.ComboBoxBasicTempList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBoxBasicTempList.Name = "ComboBoxBasicTempList"
        Me.ComboBoxBasicTempList.Size = New System.Drawing.Size(168, 23)
        Me.ComboBoxBasicTempList.TabIndex = 209
        '
        'DataGridViewTitle
        '
        Me.DataGridViewTitle.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTitle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTitle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTitle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column7})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTitle.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTitle.Location = New System.Drawing.Point(207, 5)
        Me.DataGridViewTitle.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewTitle.Name = "DataGridViewTitle"
        Me.DataGridViewTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTitle.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTitle.RowHeadersVisible = False
        Me.DataGridViewTitle.RowTemplate.Height = 27
        Me.DataGridViewTitle.Size = New System.Drawing.Size(557, 81)
        Me.DataGridViewTitle.TabIndex = 201
        '
        'Column7
        '
        Me.Column7.HeaderText = "搜索"
        Me.Column7.Name = "Column7"
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTable
        '
        Me.DataGridViewTable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewTable.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column6})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTable.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewTable.Location = New System.Drawing.Point(3, 98)
        Me.DataGridViewTable.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewTable.Name = "DataGridViewTable"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTable.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTable.RowTemplate.Height = 27
        Me.DataGridViewTable.Size = New System.Drawing.Size(1243, 509)
        Me.DataGridViewTable.TabIndex = 199
        '
        'Column5
        '
        Me.Column5.Frozen = True
        Me.Column5.HeaderText = "标记"
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column5.Width = 80
        '
        'Column6
        '
        Me.Column6.HeaderText = "ID"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        '
        'btnSearchTable
        '
        Me.btnSearchTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchTable.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnSearchTable.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnSearchTable.Location = New System.Drawing.Point(791, 11)
        Me.btnSearchTable.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSearchTable.Name = "btnSearchTable"
        Me.btnSearchTable.Size = New System.Drawing.Size(69, 30)
        Me.btnSearchTable.TabIndex = 200
        Me.btnSearchTable.Text = "查询"
        Me.btnSearchTable.UseVisualStyleBackColor = True
        '
        'btnSaveTable
        '
        Me.btnSaveTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveTable.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnSaveTable.ForeColor = System.Drawing.Color.DarkGreen
        Me.btnSaveTable.Location = New System.Drawing.Point(791, 50)
        Me.btnSaveTable.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveTable.Name = "btnSaveTable"
        Me.btnSaveTable.Size = New System.Drawing.Size(69, 30)
        Me.btnSaveTable.TabIndex = 202
        Me.btnSaveTable.Text = "保存"
        Me.btnSaveTable.UseVisualStyleBackColor = True
        '
        'TabPageCheck
        '
        Me.TabPageCheck.Controls.Add(Me.SaveCheckList)
        Me.TabPageCheck.Controls.Add(Me.OpenRegex)
        Me.TabPageCheck.Controls.Add(Me.Label46)
        Me.TabPageCheck.Controls.Add(Me.ComboBoxRegex)
        Me.TabPageCheck.Controls.Add(Me.DataGridViewCheckList)
        Me.TabPageCheck.Controls.Add(Me.UpdateCheckList)
        Me.TabPageCheck.Controls.Add(Me.TextCheckList)
        Me.TabPageCheck.Controls.Add(Me.ComboBoxCheckList)
        Me.TabPageCheck.Controls.Add(Me.btnCheckList)
        Me.TabPageCheck.Controls.Add(Me.DelCheckList)
        Me.TabPageCheck.Controls.Add(Me.Label30)
        Me.TabPageCheck.Location = New System.Drawing.Point(4, 25)
        Me.TabPageCheck.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageCheck.Name = "TabPageCheck"
        Me.TabPageCheck.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageCheck.Size = New System.Drawing.Size(1252, 613)
        Me.TabPageCheck.TabIndex = 0
        Me.TabPageCheck.Text = "对照表"
        Me.TabPageCheck.UseVisualStyleBackColor = True
        '
        'SaveCheckList
        '
        Me.SaveCheckList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveCheckList.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SaveCheckList.ForeColor = System.Drawing.Color.DarkBlue
        Me.SaveCheckList.Location = New System.Drawing.Point(347, 11)
        Me.SaveCheckList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SaveCheckList.Name = "SaveCheckList"
        Me.SaveCheckList.Size = New System.Drawing.Size(120, 32)
        Me.SaveCheckList.TabIndex = 193
        Me.SaveCheckList.Text = "保存表"
        Me.SaveCheckList.UseVisualStyleBackColor = True
        '
        'OpenRegex
        '
        Me.OpenRegex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OpenRegex.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.OpenRegex.ForeColor = System.Drawing.Color.Black
        Me.OpenRegex.Location = New System.Drawing.Point(347, 49)
        Me.OpenRegex.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OpenRegex.Name = "OpenRegex"
        Me.OpenRegex.Size = New System.Drawing.Size(237, 32)
        Me.OpenRegex.TabIndex = 192
        Me.OpenRegex.Text = "启动正则表达式速查工具"
        Me.OpenRegex.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(11, 59)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(97, 15)
        Me.Label46.TabIndex = 191
        Me.Label46.Text = "匹配规则说明"
        '
        'ComboBoxRegex
        '
        Me.ComboBoxRegex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRegex.ForeColor = System.Drawing.Color.Blue
        Me.ComboBoxRegex.FormattingEnabled = True
        Me.ComboBoxRegex.Items.AddRange(New Object() {"0:完全匹配", "1:任意位置包含", "2:从开头包含", "3:从末尾包含", "4:正则表达式", "5:自动编码流水号", "n-m:指定位置匹配", "<S>:SK规则"})
        Me.ComboBoxRegex.Location = New System.Drawing.Point(127, 55)
        Me.ComboBoxRegex.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxRegex.Name = "ComboBoxRegex"
        Me.ComboBoxRegex.Size = New System.Drawing.Size(204, 23)
        Me.ComboBoxRegex.TabIndex = 190
        '
        'DataGridViewCheckList
        '
        Me.DataGridViewCheckList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewCheckList.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewCheckList.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewCheckList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewCheckList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column1, Me.Column2, Me.Column4})
        Me.DataGridViewCheckList.ContextMenuStrip = Me.CHK_Main
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckList.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewCheckList.Location = New System.Drawing.Point(5, 92)
        Me.DataGridViewCheckList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewCheckList.Name = "DataGridViewCheckList"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckList.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewCheckList.RowHeadersWidth = 51
        Me.DataGridViewCheckList.RowTemplate.Height = 27
        Me.DataGridViewCheckList.Size = New System.Drawing.Size(1237, 514)
        Me.DataGridViewCheckList.TabIndex = 95
        '
        'Column3
        '
        Me.Column3.HeaderText = "匹配规则"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 120
        '
        'Column1
        '
        Me.Column1.HeaderText = "对照值"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 250
        '
        'Column2
        '
        Me.Column2.HeaderText = "对应值"
        Me.Column2.MinimumWidth = 6
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 250
        '
        'Column4
        '
        Me.Column4.HeaderText = "实际值/形式"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 250
        '
        'CHK_Main
        '
        Me.CHK_Main.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CHK_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.上移行ToolStripMenuItem, Me.下移行ToolStripMenuItem, Me.ToolStripSeparator1, Me.插入行ToolStripMenuItem, Me.添加行ToolStripMenuItem, Me.删除行ToolStripMenuItem})
        Me.CHK_Main.Name = "ContextMenuStripM"
        Me.CHK_Main.Size = New System.Drawing.Size(124, 130)
        Me.CHK_Main.Text = "表格右键"
        '
        '上移行ToolStripMenuItem
        '
        Me.上移行ToolStripMenuItem.Name = "上移行ToolStripMenuItem"
        Me.上移行ToolStripMenuItem.Size = New System.Drawing.Size(123, 24)
        Me.上移行ToolStripMenuItem.Text = "上移行"
        '
        '下移行ToolStripMenuItem
        '
        Me.下移行ToolStripMenuItem.Name = "下移行ToolStripMenuItem"
        Me.下移行ToolStripMenuItem.Size = New System.Drawing.Size(123, 24)
        Me.下移行ToolStripMenuItem.Text = "下移行"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(120, 6)
        '
        '插入行ToolStripMenuItem
        '
        Me.插入行ToolStripMenuItem.Name = "插入行ToolStripMenuItem"
        Me.插入行ToolStripMenuItem.Size = New System.Drawing.Size(123, 24)
        Me.插入行ToolStripMenuItem.Text = "插入行"
        '
        '添加行ToolStripMenuItem
        '
        Me.添加行ToolStripMenuItem.Name = "添加行ToolStripMenuItem"
        Me.添加行ToolStripMenuItem.Size = New System.Drawing.Size(123, 24)
        Me.添加行ToolStripMenuItem.Text = "添加行"
        '
        '删除行ToolStripMenuItem
        '
        Me.删除行ToolStripMenuItem.Name = "删除行ToolStripMenuItem"
        Me.删除行ToolStripMenuItem.Size = New System.Drawing.Size(123, 24)
        Me.删除行ToolStripMenuItem.Text = "删除行"
        '
        'UpdateCheckList
        '
        Me.UpdateCheckList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCheckList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpdateCheckList.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UpdateCheckList.ForeColor = System.Drawing.Color.Black
        Me.UpdateCheckList.Location = New System.Drawing.Point(1117, 30)
        Me.UpdateCheckList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UpdateCheckList.Name = "UpdateCheckList"
        Me.UpdateCheckList.Size = New System.Drawing.Size(116, 32)
        Me.UpdateCheckList.TabIndex = 94
        Me.UpdateCheckList.Text = "导入对照表"
        Me.UpdateCheckList.UseVisualStyleBackColor = True
        '
        'TextCheckList
        '
        Me.TextCheckList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextCheckList.Location = New System.Drawing.Point(617, 32)
        Me.TextCheckList.Margin = New System.Windows.Forms.Padding(4)
        Me.TextCheckList.Name = "TextCheckList"
        Me.TextCheckList.Size = New System.Drawing.Size(416, 25)
        Me.TextCheckList.TabIndex = 93
        '
        'ComboBoxCheckList
        '
        Me.ComboBoxCheckList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCheckList.ForeColor = System.Drawing.Color.Blue
        Me.ComboBoxCheckList.FormattingEnabled = True
        Me.ComboBoxCheckList.Location = New System.Drawing.Point(127, 15)
        Me.ComboBoxCheckList.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxCheckList.Name = "ComboBoxCheckList"
        Me.ComboBoxCheckList.Size = New System.Drawing.Size(204, 23)
        Me.ComboBoxCheckList.TabIndex = 89
        '
        'btnCheckList
        '
        Me.btnCheckList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCheckList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckList.Location = New System.Drawing.Point(1040, 32)
        Me.btnCheckList.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckList.Name = "btnCheckList"
    End Sub
End Class
