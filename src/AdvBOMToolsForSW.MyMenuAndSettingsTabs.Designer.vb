Partial Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeMyMenuAndSettingsTabs()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCheckList.Size = New System.Drawing.Size(71, 26)
        Me.btnCheckList.TabIndex = 92
        Me.btnCheckList.Text = "..."
        Me.btnCheckList.UseVisualStyleBackColor = True
        '
        'DelCheckList
        '
        Me.DelCheckList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DelCheckList.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DelCheckList.ForeColor = System.Drawing.Color.Firebrick
        Me.DelCheckList.Location = New System.Drawing.Point(499, 11)
        Me.DelCheckList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DelCheckList.Name = "DelCheckList"
        Me.DelCheckList.Size = New System.Drawing.Size(85, 32)
        Me.DelCheckList.TabIndex = 90
        Me.DelCheckList.Text = "删除表"
        Me.DelCheckList.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label30.Location = New System.Drawing.Point(11, 18)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(82, 15)
        Me.Label30.TabIndex = 91
        Me.Label30.Text = "对照表记录"
        '
        'TabPageMyMenu
        '
        Me.TabPageMyMenu.Controls.Add(Me.MenuSave)
        Me.TabPageMyMenu.Controls.Add(Me.TempRemoveAll)
        Me.TabPageMyMenu.Controls.Add(Me.TempAddAll)
        Me.TabPageMyMenu.Controls.Add(Me.LabelTempListHeader)
        Me.TabPageMyMenu.Controls.Add(Me.List5)
        Me.TabPageMyMenu.Controls.Add(Me.TempRemove)
        Me.TabPageMyMenu.Controls.Add(Me.TempAdd)
        Me.TabPageMyMenu.Controls.Add(Me.LabelTempAddHint)
        Me.TabPageMyMenu.Controls.Add(Me.LabelTempRemoveHint)
        Me.TabPageMyMenu.Controls.Add(Me.List4)
        Me.TabPageMyMenu.Controls.Add(Me.CheckedListType1)
        Me.TabPageMyMenu.Controls.Add(Me.TypeRemoveAll)
        Me.TabPageMyMenu.Controls.Add(Me.TypeAddAll)
        Me.TabPageMyMenu.Controls.Add(Me.LabelTypeListHeader)
        Me.TabPageMyMenu.Controls.Add(Me.TypeRemove)
        Me.TabPageMyMenu.Controls.Add(Me.List3)
        Me.TabPageMyMenu.Controls.Add(Me.TypeAdd)
        Me.TabPageMyMenu.Controls.Add(Me.List2)
        Me.TabPageMyMenu.Controls.Add(Me.LabelTypeAddHint)
        Me.TabPageMyMenu.Controls.Add(Me.LabelTypeRemoveHint)
        Me.TabPageMyMenu.Controls.Add(Me.List1)
        Me.TabPageMyMenu.Location = New System.Drawing.Point(4, 25)
        Me.TabPageMyMenu.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageMyMenu.Name = "TabPageMyMenu"
        Me.TabPageMyMenu.Size = New System.Drawing.Size(1268, 651)
        Me.TabPageMyMenu.TabIndex = 6
        Me.TabPageMyMenu.Text = "我的菜单"
        Me.TabPageMyMenu.UseVisualStyleBackColor = True
        '
        'MenuSave
        '
        Me.MenuSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MenuSave.Location = New System.Drawing.Point(519, 581)
        Me.MenuSave.Margin = New System.Windows.Forms.Padding(4)
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Size = New System.Drawing.Size(148, 41)
        Me.MenuSave.TabIndex = 207
        Me.MenuSave.Text = "保存菜单设置"
        Me.MenuSave.UseVisualStyleBackColor = True
        '
        'TempRemoveAll
        '
        Me.TempRemoveAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TempRemoveAll.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TempRemoveAll.ForeColor = System.Drawing.Color.DarkRed
        Me.TempRemoveAll.Location = New System.Drawing.Point(607, 505)
        Me.TempRemoveAll.Margin = New System.Windows.Forms.Padding(4)
        Me.TempRemoveAll.Name = "TempRemoveAll"
        Me.TempRemoveAll.Size = New System.Drawing.Size(60, 30)
        Me.TempRemoveAll.TabIndex = 206
        Me.TempRemoveAll.Text = "<<"
        Me.TempRemoveAll.UseVisualStyleBackColor = True
        '
        'TempAddAll
        '
        Me.TempAddAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TempAddAll.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TempAddAll.ForeColor = System.Drawing.Color.DarkGreen
        Me.TempAddAll.Location = New System.Drawing.Point(607, 464)
        Me.TempAddAll.Margin = New System.Windows.Forms.Padding(4)
        Me.TempAddAll.Name = "TempAddAll"
        Me.TempAddAll.Size = New System.Drawing.Size(60, 30)
        Me.TempAddAll.TabIndex = 205
        Me.TempAddAll.Text = ">>"
        Me.TempAddAll.UseVisualStyleBackColor = True
        '
        'LabelTempListHeader
        '
        Me.LabelTempListHeader.AutoSize = True
        Me.LabelTempListHeader.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelTempListHeader.Location = New System.Drawing.Point(703, 295)
        Me.LabelTempListHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTempListHeader.Name = "LAB003006"
        Me.LabelTempListHeader.Size = New System.Drawing.Size(97, 15)
        Me.LabelTempListHeader.TabIndex = 204
        Me.LabelTempListHeader.Text = "我的报表模板"
        '
        'List5
        '
        Me.List5.FormattingEnabled = True
        Me.List5.ItemHeight = 15
        Me.List5.Location = New System.Drawing.Point(707, 324)
        Me.List5.Margin = New System.Windows.Forms.Padding(4)
        Me.List5.Name = "List5"
        Me.List5.Size = New System.Drawing.Size(400, 229)
        Me.List5.TabIndex = 203
        '
        'TempRemove
        '
        Me.TempRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TempRemove.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TempRemove.ForeColor = System.Drawing.Color.DarkRed
        Me.TempRemove.Location = New System.Drawing.Point(607, 378)
        Me.TempRemove.Margin = New System.Windows.Forms.Padding(4)
        Me.TempRemove.Name = "TempRemove"
        Me.TempRemove.Size = New System.Drawing.Size(60, 30)
        Me.TempRemove.TabIndex = 202
        Me.TempRemove.Text = "<"
        Me.TempRemove.UseVisualStyleBackColor = True
        '
        'TempAdd
        '
        Me.TempAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TempAdd.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TempAdd.ForeColor = System.Drawing.Color.DarkGreen
        Me.TempAdd.Location = New System.Drawing.Point(607, 338)
        Me.TempAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.TempAdd.Name = "TempAdd"
        Me.TempAdd.Size = New System.Drawing.Size(60, 30)
        Me.TempAdd.TabIndex = 201
        Me.TempAdd.Text = ">"
        Me.TempAdd.UseVisualStyleBackColor = True
        '
        'LabelTempAddHint
        '
        Me.LabelTempAddHint.AutoSize = True
        Me.LabelTempAddHint.Location = New System.Drawing.Point(315, 295)
        Me.LabelTempAddHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTempAddHint.Name = "LAB003005"
        Me.LabelTempAddHint.Size = New System.Drawing.Size(97, 15)
        Me.LabelTempAddHint.TabIndex = 200
        Me.LabelTempAddHint.Text = "选择报表模板"
        '
        'LabelTempRemoveHint
        '
        Me.LabelTempRemoveHint.AutoSize = True
        Me.LabelTempRemoveHint.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelTempRemoveHint.Location = New System.Drawing.Point(13, 295)
        Me.LabelTempRemoveHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTempRemoveHint.Name = "LAB003004"
        Me.LabelTempRemoveHint.Size = New System.Drawing.Size(97, 15)
        Me.LabelTempRemoveHint.TabIndex = 199
        Me.LabelTempRemoveHint.Text = "我的任务类别"
        '
        'List4
        '
        Me.List4.FormattingEnabled = True
        Me.List4.ItemHeight = 15
        Me.List4.Location = New System.Drawing.Point(317, 324)
        Me.List4.Margin = New System.Windows.Forms.Padding(4)
        Me.List4.Name = "List4"
        Me.List4.Size = New System.Drawing.Size(249, 229)
        Me.List4.TabIndex = 198
        '
        'CheckedListType1
        '
        Me.CheckedListType1.CheckOnClick = True
        Me.CheckedListType1.FormattingEnabled = True
        Me.CheckedListType1.Location = New System.Drawing.Point(16, 324)
        Me.CheckedListType1.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckedListType1.Name = "CheckedListType1"
        Me.CheckedListType1.Size = New System.Drawing.Size(237, 224)
        Me.CheckedListType1.TabIndex = 197
        '
        'TypeRemoveAll
        '
        Me.TypeRemoveAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TypeRemoveAll.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TypeRemoveAll.ForeColor = System.Drawing.Color.DarkRed
        Me.TypeRemoveAll.Location = New System.Drawing.Point(608, 196)
        Me.TypeRemoveAll.Margin = New System.Windows.Forms.Padding(4)
        Me.TypeRemoveAll.Name = "TypeRemoveAll"
        Me.TypeRemoveAll.Size = New System.Drawing.Size(60, 30)
        Me.TypeRemoveAll.TabIndex = 196
        Me.TypeRemoveAll.Text = "<<"
        Me.TypeRemoveAll.UseVisualStyleBackColor = True
        '
        'TypeAddAll
        '
        Me.TypeAddAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TypeAddAll.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TypeAddAll.ForeColor = System.Drawing.Color.DarkGreen
        Me.TypeAddAll.Location = New System.Drawing.Point(608, 155)
        Me.TypeAddAll.Margin = New System.Windows.Forms.Padding(4)
        Me.TypeAddAll.Name = "TypeAddAll"
        Me.TypeAddAll.Size = New System.Drawing.Size(60, 30)
        Me.TypeAddAll.TabIndex = 195
        Me.TypeAddAll.Text = ">>"
        Me.TypeAddAll.UseVisualStyleBackColor = True
        '
        'LabelTypeListHeader
        '
        Me.LabelTypeListHeader.AutoSize = True
        Me.LabelTypeListHeader.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelTypeListHeader.Location = New System.Drawing.Point(704, 14)
        Me.LabelTypeListHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTypeListHeader.Name = "LAB003003"
        Me.LabelTypeListHeader.Size = New System.Drawing.Size(97, 15)
        Me.LabelTypeListHeader.TabIndex = 194
        Me.LabelTypeListHeader.Text = "我的报表类型"
        '
        'TypeRemove
        '
        Me.TypeRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TypeRemove.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TypeRemove.ForeColor = System.Drawing.Color.DarkRed
        Me.TypeRemove.Location = New System.Drawing.Point(608, 92)
        Me.TypeRemove.Margin = New System.Windows.Forms.Padding(4)
        Me.TypeRemove.Name = "TypeRemove"
        Me.TypeRemove.Size = New System.Drawing.Size(60, 30)
        Me.TypeRemove.TabIndex = 193
        Me.TypeRemove.Text = "<"
        Me.TypeRemove.UseVisualStyleBackColor = True
        '
        'List3
        '
        Me.List3.FormattingEnabled = True
        Me.List3.ItemHeight = 15
        Me.List3.Location = New System.Drawing.Point(708, 40)
        Me.List3.Margin = New System.Windows.Forms.Padding(4)
        Me.List3.Name = "List3"
        Me.List3.Size = New System.Drawing.Size(399, 199)
        Me.List3.TabIndex = 192
        '
        'TypeAdd
        '
        Me.TypeAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TypeAdd.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TypeAdd.ForeColor = System.Drawing.Color.DarkGreen
        Me.TypeAdd.Location = New System.Drawing.Point(608, 51)
        Me.TypeAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.TypeAdd.Name = "TypeAdd"
        Me.TypeAdd.Size = New System.Drawing.Size(60, 30)
        Me.TypeAdd.TabIndex = 191
        Me.TypeAdd.Text = ">"
        Me.TypeAdd.UseVisualStyleBackColor = True
        '
        'List2
        '
        Me.List2.FormattingEnabled = True
        Me.List2.ItemHeight = 15
        Me.List2.Location = New System.Drawing.Point(317, 40)
        Me.List2.Margin = New System.Windows.Forms.Padding(4)
        Me.List2.Name = "List2"
        Me.List2.Size = New System.Drawing.Size(249, 199)
        Me.List2.TabIndex = 51
        '
        'LabelTypeAddHint
        '
        Me.LabelTypeAddHint.AutoSize = True
        Me.LabelTypeAddHint.Location = New System.Drawing.Point(315, 14)
        Me.LabelTypeAddHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTypeAddHint.Name = "LAB003002"
        Me.LabelTypeAddHint.Size = New System.Drawing.Size(97, 15)
        Me.LabelTypeAddHint.TabIndex = 50
        Me.LabelTypeAddHint.Text = "选择报表类型"
        '
        'LabelTypeRemoveHint
        '
        Me.LabelTypeRemoveHint.AutoSize = True
        Me.LabelTypeRemoveHint.Location = New System.Drawing.Point(13, 14)
        Me.LabelTypeRemoveHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTypeRemoveHint.Name = "LAB003001"
        Me.LabelTypeRemoveHint.Size = New System.Drawing.Size(97, 15)
        Me.LabelTypeRemoveHint.TabIndex = 49
        Me.LabelTypeRemoveHint.Text = "选择任务类别"
        '
        'List1
        '
        Me.List1.FormattingEnabled = True
        Me.List1.ItemHeight = 15
        Me.List1.Location = New System.Drawing.Point(16, 40)
        Me.List1.Margin = New System.Windows.Forms.Padding(4)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(237, 199)
        Me.List1.TabIndex = 48
        '
        'TabPageSet
        '
        Me.TabPageSet.Controls.Add(Me.TabControlSet)
        Me.TabPageSet.Controls.Add(Me.Save)
        Me.TabPageSet.Location = New System.Drawing.Point(4, 25)
        Me.TabPageSet.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageSet.Name = "TabPageSet"
        Me.TabPageSet.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageSet.Size = New System.Drawing.Size(1268, 651)
        Me.TabPageSet.TabIndex = 1
        Me.TabPageSet.Text = "设置"
        Me.TabPageSet.UseVisualStyleBackColor = True
        '
        'TabControlSet
        '
        Me.TabControlSet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlSet.Controls.Add(Me.TAB002001)
        Me.TabControlSet.Controls.Add(Me.TAB002007)
        Me.TabControlSet.Controls.Add(Me.TAB002002)
        Me.TabControlSet.Controls.Add(Me.TAB002003)
        Me.TabControlSet.Controls.Add(Me.TAB002004)
        Me.TabControlSet.Controls.Add(Me.TAB002006)
        Me.TabControlSet.Location = New System.Drawing.Point(5, 5)
        Me.TabControlSet.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControlSet.Name = "TabControlSet"
        Me.TabControlSet.SelectedIndex = 0
        Me.TabControlSet.Size = New System.Drawing.Size(1257, 588)
        Me.TabControlSet.TabIndex = 94
        '
        'TAB002001
        '
        Me.TAB002001.Controls.Add(Me.GroupBox2)
        Me.TAB002001.Controls.Add(Me.GroupDataSource)
        Me.TAB002001.Controls.Add(Me.GroupBOMEdit)
        Me.TAB002001.Location = New System.Drawing.Point(4, 25)
        Me.TAB002001.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002001.Name = "TAB002001"
        Me.TAB002001.Size = New System.Drawing.Size(1249, 559)
        Me.TAB002001.TabIndex = 4
        Me.TAB002001.Text = "通用选项"
        Me.TAB002001.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.S_Language)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.btnBrowseLang)
        Me.GroupBox2.Controls.Add(Me.LanguageData)
        Me.GroupBox2.Controls.Add(Me.btnUpdateLang)
        Me.GroupBox2.Location = New System.Drawing.Point(636, 204)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(571, 138)
        Me.GroupBox2.TabIndex = 189
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "语言设置"
        '
        'S_Language
        '
        Me.S_Language.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.S_Language.FormattingEnabled = True
        Me.S_Language.Items.AddRange(New Object() {"中文简体", "English"})
        Me.S_Language.Location = New System.Drawing.Point(121, 31)
        Me.S_Language.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.S_Language.Name = "S_Language"
        Me.S_Language.Size = New System.Drawing.Size(269, 23)
        Me.S_Language.TabIndex = 181
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(13, 84)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 15)
        Me.Label7.TabIndex = 187
        Me.Label7.Text = "lng file"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(13, 35)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(71, 15)
        Me.Label42.TabIndex = 188
        Me.Label42.Text = "Language"
        '
        'btnBrowseLang
        '
        Me.btnBrowseLang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseLang.Location = New System.Drawing.Point(429, 78)
        Me.btnBrowseLang.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBrowseLang.Name = "btnBrowseLang"
        Me.btnBrowseLang.Size = New System.Drawing.Size(115, 26)
        Me.btnBrowseLang.TabIndex = 186
        Me.btnBrowseLang.Text = "..."
        Me.btnBrowseLang.UseVisualStyleBackColor = True
        '
        'LanguageData
        '
        Me.LanguageData.Location = New System.Drawing.Point(121, 80)
        Me.LanguageData.Margin = New System.Windows.Forms.Padding(4)
        Me.LanguageData.Name = "LanguageData"
        Me.LanguageData.Size = New System.Drawing.Size(269, 25)
        Me.LanguageData.TabIndex = 185
        '
        'btnUpdateLang
        '
        Me.btnUpdateLang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdateLang.ForeColor = System.Drawing.Color.Black
        Me.btnUpdateLang.Location = New System.Drawing.Point(429, 31)
        Me.btnUpdateLang.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUpdateLang.Name = "btnUpdateLang"
        Me.btnUpdateLang.Size = New System.Drawing.Size(115, 28)
        Me.btnUpdateLang.TabIndex = 184
        Me.btnUpdateLang.Text = "Update Lang"
        Me.btnUpdateLang.UseVisualStyleBackColor = True
        '
        'GroupDataSource
        '
        Me.GroupDataSource.Controls.Add(Me.RadioLocal)
        Me.GroupDataSource.Controls.Add(Me.RadioSqlDb)
        Me.GroupDataSource.Location = New System.Drawing.Point(636, 18)
        Me.GroupDataSource.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupDataSource.Name = "GRP004002"
        Me.GroupDataSource.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupDataSource.Size = New System.Drawing.Size(571, 138)
        Me.GroupDataSource.TabIndex = 93
        Me.GroupDataSource.TabStop = False
        Me.GroupDataSource.Text = "选项及设置信息保存方式（切换选项并成功保存后才会生效）"
        '
        'RadioLocal
        '
        Me.RadioLocal.AutoSize = True
        Me.RadioLocal.Checked = True
        Me.RadioLocal.Location = New System.Drawing.Point(337, 69)
        Me.RadioLocal.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.RadioLocal.Name = "S_Loc"
        Me.RadioLocal.Size = New System.Drawing.Size(208, 19)
        Me.RadioLocal.TabIndex = 95
        Me.RadioLocal.TabStop = True
        Me.RadioLocal.Text = "使用本地文件（个性设置）"
        Me.RadioLocal.UseVisualStyleBackColor = True
        '
        'RadioSqlDb
        '
        Me.RadioSqlDb.AutoSize = True
        Me.RadioSqlDb.Enabled = False
        Me.RadioSqlDb.Location = New System.Drawing.Point(24, 69)
        Me.RadioSqlDb.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.RadioSqlDb.Name = "S_Sdb"
        Me.RadioSqlDb.Size = New System.Drawing.Size(233, 19)
        Me.RadioSqlDb.TabIndex = 94
        Me.RadioSqlDb.Text = "使用MSSQL数据库（统一设置）"
        Me.RadioSqlDb.UseVisualStyleBackColor = True
        '
        'GroupBOMEdit
        '
        Me.GroupBOMEdit.Controls.Add(Me.CreateDB)
        Me.GroupBOMEdit.Controls.Add(Me.Test)
        Me.GroupBOMEdit.Controls.Add(Me.LabelServer)
        Me.GroupBOMEdit.Controls.Add(Me.CheckUdb)
        Me.GroupBOMEdit.Controls.Add(Me.LabelPassword)
        Me.GroupBOMEdit.Controls.Add(Me.txtPassword)
        Me.GroupBOMEdit.Controls.Add(Me.txtDatabase)
        Me.GroupBOMEdit.Controls.Add(Me.LabelUser)
        Me.GroupBOMEdit.Controls.Add(Me.LabelDatabase)
        Me.GroupBOMEdit.Controls.Add(Me.txtServer)
        Me.GroupBOMEdit.Controls.Add(Me.txtUser)
        Me.GroupBOMEdit.Location = New System.Drawing.Point(17, 18)
        Me.GroupBOMEdit.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBOMEdit.Name = "GRP004003"
        Me.GroupBOMEdit.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBOMEdit.Size = New System.Drawing.Size(571, 324)
        Me.GroupBOMEdit.TabIndex = 91
        Me.GroupBOMEdit.TabStop = False
        Me.GroupBOMEdit.Text = "MSSQL数据库服务器设置（不需要请留空）"
        '
        'CreateDB
        '
        Me.CreateDB.Enabled = False
        Me.CreateDB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CreateDB.Location = New System.Drawing.Point(367, 82)
        Me.CreateDB.Margin = New System.Windows.Forms.Padding(4)
        Me.CreateDB.Name = "CreateDB"
        Me.CreateDB.Size = New System.Drawing.Size(128, 28)
        Me.CreateDB.TabIndex = 94
        Me.CreateDB.Text = "创建该库"
        Me.CreateDB.UseVisualStyleBackColor = True
        '
        'Test
        '
        Me.Test.Enabled = False
        Me.Test.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Test.Location = New System.Drawing.Point(395, 259)
        Me.Test.Margin = New System.Windows.Forms.Padding(4)
        Me.Test.Name = "Test"
        Me.Test.Size = New System.Drawing.Size(100, 28)
        Me.Test.TabIndex = 92
        Me.Test.Text = "测试连接"
        Me.Test.UseVisualStyleBackColor = True
        '
        'LabelServer
        '
        Me.LabelServer.AutoSize = True
        Me.LabelServer.Location = New System.Drawing.Point(21, 44)
        Me.LabelServer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelServer.Name = "LAB004005"
        Me.LabelServer.Size = New System.Drawing.Size(76, 15)
        Me.LabelServer.TabIndex = 36
        Me.LabelServer.Text = "SQL服务器"
        '
        'CheckUdb
        '
        Me.CheckUdb.AutoSize = True
        Me.CheckUdb.Enabled = False
        Me.CheckUdb.Location = New System.Drawing.Point(123, 259)
        Me.CheckUdb.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckUdb.Name = "S_Udb"
        Me.CheckUdb.Size = New System.Drawing.Size(144, 19)
        Me.CheckUdb.TabIndex = 92
        Me.CheckUdb.Text = "启用MSSQL数据库"
        Me.CheckUdb.UseVisualStyleBackColor = True
        '
        'LabelPassword
        '
        Me.LabelPassword.AutoSize = True
        Me.LabelPassword.Location = New System.Drawing.Point(21, 138)
        Me.LabelPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPassword.Name = "LAB004007"
        Me.LabelPassword.Size = New System.Drawing.Size(61, 15)
        Me.LabelPassword.TabIndex = 40
        Me.LabelPassword.Text = "SQL账号"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(123, 181)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(372, 25)
        Me.txtPassword.TabIndex = 39
        Me.txtPassword.Text = "YOUR_SQL_PASSWORD"
        '
        'txtDatabase
        '
        Me.txtDatabase.Location = New System.Drawing.Point(123, 85)
        Me.txtDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.ReadOnly = True
        Me.txtDatabase.Size = New System.Drawing.Size(215, 25)
        Me.txtDatabase.TabIndex = 35
        Me.txtDatabase.Text = "SyteRix"
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(21, 88)
        Me.LabelUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUser.Name = "LAB004006"
        Me.LabelUser.Size = New System.Drawing.Size(61, 15)
        Me.LabelUser.TabIndex = 38
        Me.LabelUser.Text = "SQL库名"
        '
        'LabelDatabase
        '
        Me.LabelDatabase.AutoSize = True
        Me.LabelDatabase.Location = New System.Drawing.Point(21, 184)
        Me.LabelDatabase.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDatabase.Name = "LAB004008"
        Me.LabelDatabase.Size = New System.Drawing.Size(61, 15)
        Me.LabelDatabase.TabIndex = 41
        Me.LabelDatabase.Text = "SQL密码"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(123, 40)
        Me.txtServer.Margin = New System.Windows.Forms.Padding(4)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(372, 25)
        Me.txtServer.TabIndex = 34
        Me.txtServer.Text = "dbserver.example"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(123, 134)
        Me.txtUser.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(372, 25)
        Me.txtUser.TabIndex = 37
        Me.txtUser.Text = "sa"
        '
        'TAB002007
        '
        Me.TAB002007.Controls.Add(Me.Label25)
        Me.TAB002007.Controls.Add(Me.S_BOMName)
        Me.TAB002007.Controls.Add(Me.LabelBOMSource)
        Me.TAB002007.Controls.Add(Me.DataGridViewBOMOpt)
        Me.TAB002007.Controls.Add(Me.btnBOMDuplicate)
        Me.TAB002007.Controls.Add(Me.TextExcel)
        Me.TAB002007.Controls.Add(Me.DelBOMFromSQL)
        Me.TAB002007.Controls.Add(Me.Label24)
        Me.TAB002007.Controls.Add(Me.ComBoxBOMDel)
        Me.TAB002007.Controls.Add(Me.Label23)
        Me.TAB002007.Controls.Add(Me.LabelBOMSet)
        Me.TAB002007.Controls.Add(Me.LabelBOMDelete)
        Me.TAB002007.Controls.Add(Me.ComBoxBOMSet)
        Me.TAB002007.Controls.Add(Me.DataGridViewBOMList)
        Me.TAB002007.Controls.Add(Me.btnExeclSource)
        Me.TAB002007.Controls.Add(Me.UpdateBOMtoSQL)
        Me.TAB002007.Location = New System.Drawing.Point(4, 25)
        Me.TAB002007.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002007.Name = "TAB002007"
        Me.TAB002007.Size = New System.Drawing.Size(1249, 559)
        Me.TAB002007.TabIndex = 5
        Me.TAB002007.Text = "模板设置"
        Me.TAB002007.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(25, 31)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(97, 15)
        Me.Label25.TabIndex = 91
        Me.Label25.Text = "选择模板文件"
        '
        'S_BOMName
        '
        Me.S_BOMName.Location = New System.Drawing.Point(740, 24)
        Me.S_BOMName.Margin = New System.Windows.Forms.Padding(4)
        Me.S_BOMName.Name = "S_BOMName"
        Me.S_BOMName.Size = New System.Drawing.Size(339, 25)
        Me.S_BOMName.TabIndex = 90
        Me.S_BOMName.Text = ".XLSX"
        '
        'LabelBOMSource
        '
        Me.LabelBOMSource.AutoSize = True
        Me.LabelBOMSource.Location = New System.Drawing.Point(620, 30)
        Me.LabelBOMSource.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBOMSource.Name = "LAB004004"
        Me.LabelBOMSource.Size = New System.Drawing.Size(97, 15)
        Me.LabelBOMSource.TabIndex = 86
        Me.LabelBOMSource.Text = "输入模板名称"
        '
        'DataGridViewBOMOpt
        '
        Me.DataGridViewBOMOpt.AllowUserToAddRows = False
        Me.DataGridViewBOMOpt.AllowUserToDeleteRows = False
        Me.DataGridViewBOMOpt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewBOMOpt.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewBOMOpt.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewBOMOpt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewBOMOpt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewBOMOpt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column13, Me.Column14, Me.Column15})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewBOMOpt.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewBOMOpt.Location = New System.Drawing.Point(28, 366)
        Me.DataGridViewBOMOpt.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewBOMOpt.Name = "DataGridViewBOMOpt"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewBOMOpt.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewBOMOpt.RowHeadersVisible = False
        Me.DataGridViewBOMOpt.RowTemplate.Height = 27
        Me.DataGridViewBOMOpt.Size = New System.Drawing.Size(1188, 178)
        Me.DataGridViewBOMOpt.TabIndex = 88
        '
        'Column13
        '
        Me.Column13.HeaderText = "选项命名"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column14
        '
        Me.Column14.HeaderText = "选项定义"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 250
        '
        'Column15
        '
        Me.Column15.HeaderText = "选项说明"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column15.Width = 500
        '
        'btnBOMDuplicate
        '
        Me.btnBOMDuplicate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBOMDuplicate.Location = New System.Drawing.Point(1101, 21)
        Me.btnBOMDuplicate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBOMDuplicate.Name = "btnBOMDuplicate"
        Me.btnBOMDuplicate.Size = New System.Drawing.Size(115, 32)
        Me.btnBOMDuplicate.TabIndex = 89
        Me.btnBOMDuplicate.Text = "创建模板"
        Me.btnBOMDuplicate.UseVisualStyleBackColor = True
        '
        'TextExcel
        '
        Me.TextExcel.Location = New System.Drawing.Point(145, 26)
        Me.TextExcel.Margin = New System.Windows.Forms.Padding(4)
        Me.TextExcel.Name = "TextExcel"
        Me.TextExcel.Size = New System.Drawing.Size(303, 25)
        Me.TextExcel.TabIndex = 71
        '
        'DelBOMFromSQL
        '
        Me.DelBOMFromSQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DelBOMFromSQL.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DelBOMFromSQL.ForeColor = System.Drawing.Color.DarkRed
        Me.DelBOMFromSQL.Location = New System.Drawing.Point(1101, 66)
        Me.DelBOMFromSQL.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DelBOMFromSQL.Name = "DelBOMFromSQL"
        Me.DelBOMFromSQL.Size = New System.Drawing.Size(115, 32)
        Me.DelBOMFromSQL.TabIndex = 83
        Me.DelBOMFromSQL.Text = "删除模板"
        Me.DelBOMFromSQL.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label24.Location = New System.Drawing.Point(25, 339)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(97, 15)
        Me.Label24.TabIndex = 87
        Me.Label24.Text = "模板选项信息"
        '
        'ComBoxBOMDel
        '
        Me.ComBoxBOMDel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComBoxBOMDel.ForeColor = System.Drawing.Color.Blue
        Me.ComBoxBOMDel.FormattingEnabled = True
        Me.ComBoxBOMDel.Location = New System.Drawing.Point(740, 71)
        Me.ComBoxBOMDel.Margin = New System.Windows.Forms.Padding(4)
        Me.ComBoxBOMDel.Name = "ComBoxBOMDel"
        Me.ComBoxBOMDel.Size = New System.Drawing.Size(339, 23)
        Me.ComBoxBOMDel.TabIndex = 84
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label23.Location = New System.Drawing.Point(25, 120)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(262, 15)
        Me.Label23.TabIndex = 86
        Me.Label23.Text = "模板表列信息（表格中右键菜单操作）"
        '
        'LabelBOMSet
        '
        Me.LabelBOMSet.AutoSize = True
        Me.LabelBOMSet.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelBOMSet.Location = New System.Drawing.Point(620, 76)
        Me.LabelBOMSet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBOMSet.Name = "LAB004003"
        Me.LabelBOMSet.Size = New System.Drawing.Size(97, 15)
        Me.LabelBOMSet.TabIndex = 85
        Me.LabelBOMSet.Text = "选择模板记录"
        '
        'LabelBOMDelete
        '
        Me.LabelBOMDelete.AutoSize = True
        Me.LabelBOMDelete.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelBOMDelete.Location = New System.Drawing.Point(25, 74)
        Me.LabelBOMDelete.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelBOMDelete.Name = "LAB004002"
        Me.LabelBOMDelete.Size = New System.Drawing.Size(97, 15)
        Me.LabelBOMDelete.TabIndex = 82
        Me.LabelBOMDelete.Text = "选择报表类型"
        '
        'ComBoxBOMSet
        '
        Me.ComBoxBOMSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComBoxBOMSet.ForeColor = System.Drawing.Color.Blue
        Me.ComBoxBOMSet.FormattingEnabled = True
        Me.ComBoxBOMSet.Items.AddRange(New Object() {"结构BOM", "汇总BOM", "图纸明细", "属性导入", "属性修改", "列表导入", "文件写入", "配置修改", "模板修改", "材质定义", "关联改名", "直接改名", "物料信息", "ERP接口"})
        Me.ComBoxBOMSet.Location = New System.Drawing.Point(145, 70)
        Me.ComBoxBOMSet.Margin = New System.Windows.Forms.Padding(4)
        Me.ComBoxBOMSet.Name = "ComBoxBOMSet"
        Me.ComBoxBOMSet.Size = New System.Drawing.Size(303, 23)
        Me.ComBoxBOMSet.TabIndex = 75
        '
        'DataGridViewBOMList
        '
        Me.DataGridViewBOMList.AllowUserToAddRows = False
        Me.DataGridViewBOMList.AllowUserToDeleteRows = False
        Me.DataGridViewBOMList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewBOMList.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewBOMList.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewBOMList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewBOMList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewBOMList.ColumnHeadersVisible = False
        Me.DataGridViewBOMList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.Column8, Me.Column9, Me.Column10, Me.Column11, Me.Column12})
        Me.DataGridViewBOMList.ContextMenuStrip = Me.BomOpt
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewBOMList.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewBOMList.Location = New System.Drawing.Point(28, 150)
        Me.DataGridViewBOMList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridViewBOMList.Name = "DataGridViewBOMList"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewBOMList.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewBOMList.RowHeadersVisible = False
        Me.DataGridViewBOMList.RowTemplate.Height = 27
        Me.DataGridViewBOMList.Size = New System.Drawing.Size(1188, 170)
        Me.DataGridViewBOMList.TabIndex = 2
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "参数说明"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'Column8
        '
        Me.Column8.HeaderText = "数据表字段类型"
        Me.Column8.Name = "Column8"
        '
        'Column9
        '
        Me.Column9.HeaderText = "BOM列显示名称"
        Me.Column9.Name = "Column9"
        '
        'Column10
        '
        Me.Column10.HeaderText = "BOM表对应单元格列号"
        Me.Column10.Name = "Column10"
        '
        'Column11
        '
        Me.Column11.HeaderText = "对应SW属性名"
        Me.Column11.Name = "Column11"
        '
        'Column12
        '
        Me.Column12.HeaderText = "特殊列数据类型"
        Me.Column12.Name = "Column12"
        '
        'BomOpt
        '
        Me.BomOpt.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.BomOpt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.添加列ToolStripMenuItem, Me.插入列ToolStripMenuItem, Me.删除列ToolStripMenuItem, Me.左移列ToolStripMenuItem, Me.右移列ToolStripMenuItem, Me.保存模板设置ToolStripMenuItem})
        Me.BomOpt.Name = "ContextMenuStripM"
        Me.BomOpt.Size = New System.Drawing.Size(169, 148)
        Me.BomOpt.Text = "表格右键"
        '
        '添加列ToolStripMenuItem
        '
        Me.添加列ToolStripMenuItem.Name = "添加列ToolStripMenuItem"
        Me.添加列ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.添加列ToolStripMenuItem.Text = "添加列"
        '
        '插入列ToolStripMenuItem
        '
        Me.插入列ToolStripMenuItem.Name = "插入列ToolStripMenuItem"
        Me.插入列ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.插入列ToolStripMenuItem.Text = "插入列"
        '
        '删除列ToolStripMenuItem
        '
        Me.删除列ToolStripMenuItem.Name = "删除列ToolStripMenuItem"
        Me.删除列ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.删除列ToolStripMenuItem.Text = "删除列"
        '
        '左移列ToolStripMenuItem
        '
        Me.左移列ToolStripMenuItem.Name = "左移列ToolStripMenuItem"
        Me.左移列ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.左移列ToolStripMenuItem.Text = "左移列"
        '
        '右移列ToolStripMenuItem
        '
        Me.右移列ToolStripMenuItem.Name = "右移列ToolStripMenuItem"
        Me.右移列ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.右移列ToolStripMenuItem.Text = "右移列"
        '
        '保存模板设置ToolStripMenuItem
        '
        Me.保存模板设置ToolStripMenuItem.Name = "保存模板设置ToolStripMenuItem"
        Me.保存模板设置ToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
        Me.保存模板设置ToolStripMenuItem.Text = "保存模板设置"
        '
        'btnExeclSource
        '
        Me.btnExeclSource.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExeclSource.Location = New System.Drawing.Point(469, 22)
        Me.btnExeclSource.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExeclSource.Name = "btnExeclSource"
        Me.btnExeclSource.Size = New System.Drawing.Size(116, 26)
        Me.btnExeclSource.TabIndex = 70
        Me.btnExeclSource.Text = "..."
        Me.btnExeclSource.UseVisualStyleBackColor = True
        '
        'UpdateBOMtoSQL
        '
        Me.UpdateBOMtoSQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpdateBOMtoSQL.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UpdateBOMtoSQL.ForeColor = System.Drawing.Color.DarkBlue
        Me.UpdateBOMtoSQL.Location = New System.Drawing.Point(469, 66)
        Me.UpdateBOMtoSQL.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UpdateBOMtoSQL.Name = "UpdateBOMtoSQL"
        Me.UpdateBOMtoSQL.Size = New System.Drawing.Size(116, 32)
        Me.UpdateBOMtoSQL.TabIndex = 74
        Me.UpdateBOMtoSQL.Text = "导入模板"
        Me.UpdateBOMtoSQL.UseVisualStyleBackColor = True
        '
        'TAB002002
        '
        Me.TAB002002.Controls.Add(Me.S_LibPartsPlus)
        Me.TAB002002.Controls.Add(Me.S_SubExclude)
        Me.TAB002002.Controls.Add(Me.S_SubExcludeStr)
        Me.TAB002002.Controls.Add(Me.S_Pasm)
        Me.TAB002002.Controls.Add(Me.Label8)
        Me.TAB002002.Controls.Add(Me.S_PicHn)
        Me.TAB002002.Controls.Add(Me.Label6)
        Me.TAB002002.Controls.Add(Me.S_PreviewPic)
        Me.TAB002002.Controls.Add(Me.S_LevGroup)
        Me.TAB002002.Controls.Add(Me.LabelSettingsGeneralHint)
        Me.TAB002002.Controls.Add(Me.S_LevN)
        Me.TAB002002.Controls.Add(Me.LabelSettingsLevelHint)
        Me.TAB002002.Controls.Add(Me.LabelSettingsNameHint)
        Me.TAB002002.Controls.Add(Me.S_Lev)
        Me.TAB002002.Controls.Add(Me.LabelSettingsOptionHint)
        Me.TAB002002.Controls.Add(Me.PrintCheckBox)
        Me.TAB002002.Controls.Add(Me.CutCheckBox)
        Me.TAB002002.Controls.Add(Me.S_Env)
        Me.TAB002002.Controls.Add(Me.S_Exc)
        Me.TAB002002.Controls.Add(Me.S_Sum)
        Me.TAB002002.Controls.Add(Me.S_Sup)
        Me.TAB002002.Controls.Add(Me.S_Prp)
        Me.TAB002002.Controls.Add(Me.S_CfgName)
        Me.TAB002002.Controls.Add(Me.S_Vir)
        Me.TAB002002.Controls.Add(Me.S_Hid)
        Me.TAB002002.Controls.Add(Me.S_Cfg)
        Me.TAB002002.Location = New System.Drawing.Point(4, 25)
        Me.TAB002002.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002002.Name = "TAB002002"
        Me.TAB002002.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002002.Size = New System.Drawing.Size(1249, 559)
        Me.TAB002002.TabIndex = 0
        Me.TAB002002.Text = "BOM选项"
        Me.TAB002002.UseVisualStyleBackColor = True
        '
        'S_LibPartsPlus
        '
        Me.S_LibPartsPlus.AutoSize = True
        Me.S_LibPartsPlus.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_LibPartsPlus.ForeColor = System.Drawing.Color.Black
        Me.S_LibPartsPlus.Location = New System.Drawing.Point(21, 300)
        Me.S_LibPartsPlus.Margin = New System.Windows.Forms.Padding(4)
        Me.S_LibPartsPlus.Name = "S_LibPartsPlus"
        Me.S_LibPartsPlus.Size = New System.Drawing.Size(731, 19)
        Me.S_LibPartsPlus.TabIndex = 188
        Me.S_LibPartsPlus.Text = "LibPartsPlus：识别标准件库增强工具的特殊信息，提取""无件""物料信息（需要ElroFen物料库支持）"
        Me.S_LibPartsPlus.UseVisualStyleBackColor = True
        '
        'S_SubExclude
        '
        Me.S_SubExclude.AutoSize = True
        Me.S_SubExclude.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_SubExclude.ForeColor = System.Drawing.Color.Black
        Me.S_SubExclude.Location = New System.Drawing.Point(21, 359)
        Me.S_SubExclude.Margin = New System.Windows.Forms.Padding(4)
        Me.S_SubExclude.Name = "S_SubExclude"
        Me.S_SubExclude.Size = New System.Drawing.Size(790, 19)
        Me.S_SubExclude.TabIndex = 149
        Me.S_SubExclude.Text = "忽略子级参考：指定的零件类型，只保留装配体，子级参考强制过滤，格式（属性名1:属性值1/属性名2:属性值2）"
        Me.S_SubExclude.UseVisualStyleBackColor = True
        '
        'S_SubExcludeStr
        '
        Me.S_SubExcludeStr.Location = New System.Drawing.Point(49, 388)
        Me.S_SubExcludeStr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.S_SubExcludeStr.Name = "S_SubExcludeStr"
        Me.S_SubExcludeStr.Size = New System.Drawing.Size(283, 25)
        Me.S_SubExcludeStr.TabIndex = 147
        Me.S_SubExcludeStr.Text = "零件类型:外购件"
        '
        'S_Pasm
        '
        Me.S_Pasm.AutoSize = True
        Me.S_Pasm.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Pasm.ForeColor = System.Drawing.Color.Black
        Me.S_Pasm.Location = New System.Drawing.Point(21, 328)
        Me.S_Pasm.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Pasm.Name = "S_Pasm"
        Me.S_Pasm.Size = New System.Drawing.Size(518, 19)
        Me.S_Pasm.TabIndex = 146
        Me.S_Pasm.Text = "列出所有父级：针对汇总BOM，将所有上级装配体信息列出，包括引用数量"
        Me.S_Pasm.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.Location = New System.Drawing.Point(780, 522)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 15)
        Me.Label8.TabIndex = 145
        Me.Label8.Text = "n="
        '
        'S_PicHn
        '
        Me.S_PicHn.Location = New System.Drawing.Point(820, 516)
        Me.S_PicHn.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.S_PicHn.Name = "S_PicHn"
        Me.S_PicHn.Size = New System.Drawing.Size(68, 25)
        Me.S_PicHn.TabIndex = 144
        Me.S_PicHn.Text = "0.5"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 522)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(437, 15)
        Me.Label6.TabIndex = 143
        Me.Label6.Text = "Excel插入预览图尺寸规则：自动提取放置图片的首个单元格尺寸"
        '
        'S_PreviewPic
        '
        Me.S_PreviewPic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.S_PreviewPic.FormattingEnabled = True
        Me.S_PreviewPic.Items.AddRange(New Object() {"1-等于宽度W，计算高度H=n*W", "2-等于宽度W，等于高度H"})
        Me.S_PreviewPic.Location = New System.Drawing.Point(499, 518)
        Me.S_PreviewPic.Margin = New System.Windows.Forms.Padding(4)
        Me.S_PreviewPic.Name = "S_PreviewPic"
        Me.S_PreviewPic.Size = New System.Drawing.Size(261, 23)
        Me.S_PreviewPic.TabIndex = 142
        '
        'S_LevGroup
        '
        Me.S_LevGroup.AutoSize = True
        Me.S_LevGroup.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_LevGroup.ForeColor = System.Drawing.Color.Black
        Me.S_LevGroup.Location = New System.Drawing.Point(20, 488)
        Me.S_LevGroup.Margin = New System.Windows.Forms.Padding(4)
        Me.S_LevGroup.Name = "S_LevGroup"
        Me.S_LevGroup.Size = New System.Drawing.Size(703, 19)
        Me.S_LevGroup.TabIndex = 140
        Me.S_LevGroup.Text = "写入Excel时折叠分组：将结构BOM写入Excel文件时，按层级进行折叠分组（定义层级结构时才生效）"
        Me.S_LevGroup.UseVisualStyleBackColor = True
        '
        'LabelSettingsGeneralHint
        '
        Me.LabelSettingsGeneralHint.AutoSize = True
        Me.LabelSettingsGeneralHint.Location = New System.Drawing.Point(232, 428)
        Me.LabelSettingsGeneralHint.Name = "LAB002002"
        Me.LabelSettingsGeneralHint.Size = New System.Drawing.Size(458, 15)
        Me.LabelSettingsGeneralHint.TabIndex = 137
        Me.LabelSettingsGeneralHint.Text = "（0为不限制，1为只输出顶层……设定限制将不输出焊件切割清单）"
        '
        'S_LevN
        '
        Me.S_LevN.Location = New System.Drawing.Point(172, 420)
        Me.S_LevN.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.S_LevN.Name = "S_LevN"
        Me.S_LevN.Size = New System.Drawing.Size(49, 25)
        Me.S_LevN.TabIndex = 135
        Me.S_LevN.Text = "0"
        '
        'LabelSettingsLevelHint
        '
        Me.LabelSettingsLevelHint.AutoSize = True
        Me.LabelSettingsLevelHint.Location = New System.Drawing.Point(19, 428)
        Me.LabelSettingsLevelHint.Name = "LAB002001"
        Me.LabelSettingsLevelHint.Size = New System.Drawing.Size(112, 15)
        Me.LabelSettingsLevelHint.TabIndex = 136
        Me.LabelSettingsLevelHint.Text = "定义输出层级："
        '
        'LabelSettingsNameHint
        '
        Me.LabelSettingsNameHint.AutoSize = True
        Me.LabelSettingsNameHint.Location = New System.Drawing.Point(416, 458)
        Me.LabelSettingsNameHint.Name = "LAB002004"
        Me.LabelSettingsNameHint.Size = New System.Drawing.Size(262, 15)
        Me.LabelSettingsNameHint.TabIndex = 134
        Me.LabelSettingsNameHint.Text = "注：模板中设置了【层级】参数才生效"
        '
        'S_Lev
        '
        Me.S_Lev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.S_Lev.FormattingEnabled = True
        Me.S_Lev.Items.AddRange(New Object() {"层级结构：1/1.1/1.2/1.2.1", "层级深度：.1/..2/..2/...3"})
        Me.S_Lev.Location = New System.Drawing.Point(172, 455)
        Me.S_Lev.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Lev.Name = "S_Lev"
        Me.S_Lev.Size = New System.Drawing.Size(228, 23)
        Me.S_Lev.TabIndex = 132
        '
        'LabelSettingsOptionHint
        '
        Me.LabelSettingsOptionHint.AutoSize = True
        Me.LabelSettingsOptionHint.Location = New System.Drawing.Point(19, 458)
        Me.LabelSettingsOptionHint.Name = "LAB002003"
        Me.LabelSettingsOptionHint.Size = New System.Drawing.Size(136, 15)
        Me.LabelSettingsOptionHint.TabIndex = 133
        Me.LabelSettingsOptionHint.Text = "结构BOM层级格式："
        '
        'PrintCheckBox
        '
        Me.PrintCheckBox.AutoSize = True
        Me.PrintCheckBox.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.PrintCheckBox.ForeColor = System.Drawing.Color.Black
        Me.PrintCheckBox.Location = New System.Drawing.Point(21, 271)
        Me.PrintCheckBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PrintCheckBox.Name = "S_Prt"
        Me.PrintCheckBox.Size = New System.Drawing.Size(659, 19)
        Me.PrintCheckBox.TabIndex = 122
        Me.PrintCheckBox.Text = "只汇总基础物料：只将子级物料（零件及切割清单项目进行）汇总和输出，所有父级物料不汇总"
        Me.PrintCheckBox.UseVisualStyleBackColor = True
        '
        'CutCheckBox
        '
        Me.CutCheckBox.AutoSize = True
        Me.CutCheckBox.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CutCheckBox.ForeColor = System.Drawing.Color.Black
        Me.CutCheckBox.Location = New System.Drawing.Point(21, 244)
        Me.CutCheckBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CutCheckBox.Name = "S_Cut"
        Me.CutCheckBox.Size = New System.Drawing.Size(413, 19)
        Me.CutCheckBox.TabIndex = 130
        Me.CutCheckBox.Text = "焊件切割清单：将焊件切割清单作为焊件子级追加到BOM中"
        Me.CutCheckBox.UseVisualStyleBackColor = True
        '
        'S_Env
        '
        Me.S_Env.AutoSize = True
        Me.S_Env.Checked = True
        Me.S_Env.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Env.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Env.ForeColor = System.Drawing.Color.Black
        Me.S_Env.Location = New System.Drawing.Point(21, 162)
        Me.S_Env.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Env.Name = "S_Env"
        Me.S_Env.Size = New System.Drawing.Size(465, 19)
        Me.S_Env.TabIndex = 129
        Me.S_Env.Text = "排除封套件：【推荐】对于手工定义为""封套""的零件，不进行输出"
        Me.S_Env.UseVisualStyleBackColor = True
        '
        'S_Exc
        '
        Me.S_Exc.AutoSize = True
        Me.S_Exc.Checked = True
        Me.S_Exc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Exc.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Exc.ForeColor = System.Drawing.Color.Black
        Me.S_Exc.Location = New System.Drawing.Point(21, 135)
        Me.S_Exc.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Exc.Name = "S_Exc"
        Me.S_Exc.Size = New System.Drawing.Size(570, 19)
        Me.S_Exc.TabIndex = 128
        Me.S_Exc.Text = "排除在表外：【推荐】对于手工定义了""不包括在明细表中""的零部件，不进行输出"
        Me.S_Exc.UseVisualStyleBackColor = True
        '
        'S_Sum
        '
        Me.S_Sum.AutoSize = True
        Me.S_Sum.Checked = True
        Me.S_Sum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Sum.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Sum.ForeColor = System.Drawing.Color.Black
        Me.S_Sum.Location = New System.Drawing.Point(21, 81)
        Me.S_Sum.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Sum.Name = "S_Sum"
        Me.S_Sum.Size = New System.Drawing.Size(629, 19)
        Me.S_Sum.TabIndex = 125
        Me.S_Sum.Text = "智能配置合并：不规范配置引用时，对于引用配置不同，但图号相同的，尝试进行合并操作"
        Me.S_Sum.UseVisualStyleBackColor = True
        '
        'S_Sup
        '
        Me.S_Sup.AutoSize = True
        Me.S_Sup.Checked = True
        Me.S_Sup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Sup.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Sup.ForeColor = System.Drawing.Color.Black
        Me.S_Sup.Location = New System.Drawing.Point(21, 108)
        Me.S_Sup.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Sup.Name = "S_Sup"
        Me.S_Sup.Size = New System.Drawing.Size(419, 19)
        Me.S_Sup.TabIndex = 127
        Me.S_Sup.Text = "排除压缩件：【推荐】对于压缩状态的零部件，不进行输出"
        Me.S_Sup.UseVisualStyleBackColor = True
        '
        'S_Prp
        '
        Me.S_Prp.AutoSize = True
        Me.S_Prp.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Prp.ForeColor = System.Drawing.Color.Black
        Me.S_Prp.Location = New System.Drawing.Point(21, 52)
        Me.S_Prp.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Prp.Name = "S_Prp"
        Me.S_Prp.Size = New System.Drawing.Size(284, 19)
        Me.S_Prp.TabIndex = 126
        Me.S_Prp.Text = "指定属性读取：本选项与配置优先互斥"
        Me.S_Prp.UseVisualStyleBackColor = True
        '
        'S_CfgName
        '
        Me.S_CfgName.FormattingEnabled = True
        Me.S_CfgName.Items.AddRange(New Object() {"默认", "Default", "自定义"})
        Me.S_CfgName.Location = New System.Drawing.Point(347, 50)
        Me.S_CfgName.Margin = New System.Windows.Forms.Padding(4)
        Me.S_CfgName.Name = "S_CfgName"
        Me.S_CfgName.Size = New System.Drawing.Size(159, 23)
        Me.S_CfgName.TabIndex = 121
        Me.S_CfgName.Text = "默认"
        '
        'S_Vir
        '
        Me.S_Vir.AutoSize = True
        Me.S_Vir.Checked = True
        Me.S_Vir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Vir.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Vir.ForeColor = System.Drawing.Color.Black
        Me.S_Vir.Location = New System.Drawing.Point(21, 190)
        Me.S_Vir.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Vir.Name = "S_Vir"
        Me.S_Vir.Size = New System.Drawing.Size(705, 19)
        Me.S_Vir.TabIndex = 124
        Me.S_Vir.Text = "排除虚拟件：保存在装配体内部的零件或部件，不进行输出（如需输出，请提前用SW打开该总成文件）"
        Me.S_Vir.UseVisualStyleBackColor = True
        '
        'S_Hid
        '
        Me.S_Hid.AutoSize = True
        Me.S_Hid.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Hid.ForeColor = System.Drawing.Color.Black
        Me.S_Hid.Location = New System.Drawing.Point(21, 218)
        Me.S_Hid.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Hid.Name = "S_Hid"
        Me.S_Hid.Size = New System.Drawing.Size(374, 19)
        Me.S_Hid.TabIndex = 123
        Me.S_Hid.Text = "排除隐藏件：对于设置为隐藏的零部件，不进行输出"
        Me.S_Hid.UseVisualStyleBackColor = True
        '
        'S_Cfg
        '
        Me.S_Cfg.AutoSize = True
        Me.S_Cfg.Checked = True
        Me.S_Cfg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Cfg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Cfg.ForeColor = System.Drawing.Color.Black
        Me.S_Cfg.Location = New System.Drawing.Point(21, 26)
        Me.S_Cfg.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Cfg.Name = "S_Cfg"
        Me.S_Cfg.Size = New System.Drawing.Size(599, 19)
        Me.S_Cfg.TabIndex = 118
        Me.S_Cfg.Text = "引用配置优先：【推荐】优先读取引用配置属性，未找到或值为空时再读取自定义属性"
        Me.S_Cfg.UseVisualStyleBackColor = True
        '
        'TAB002003
        '
        Me.TAB002003.Controls.Add(Me.S_PackGoLog)
        Me.TAB002003.Controls.Add(Me.Label11)
        Me.TAB002003.Controls.Add(Me.GroupBox1)
        Me.TAB002003.Controls.Add(Me.S_PackAndGoPath)
        Me.TAB002003.Controls.Add(Me.S_ReplaceReName)
        Me.TAB002003.Controls.Add(Me.S_PropReName)
        Me.TAB002003.Controls.Add(Me.BC_Rename)
        Me.TAB002003.Controls.Add(Me.S_AsmInRoot)
    End Sub
End Class
