Partial Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializePackAndERPTabs()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvBOMToolsForSW))
        Me.TAB002003.Controls.Add(Me.S_SearchDrwAdv)
        Me.TAB002003.Controls.Add(Me.LabelSettingsAdvancedHint)
        Me.TAB002003.Controls.Add(Me.S_Rename)
        Me.TAB002003.Controls.Add(Me.S_SortFile)
        Me.TAB002003.Controls.Add(Me.S_SortFolder)
        Me.TAB002003.Controls.Add(Me.SearchLabel)
        Me.TAB002003.Controls.Add(Me.S_Sort)
        Me.TAB002003.Controls.Add(Me.S_DrwFolder)
        Me.TAB002003.Controls.Add(Me.SuffixLabel)
        Me.TAB002003.Controls.Add(Me.S_RefFolder)
        Me.TAB002003.Controls.Add(Me.RefFolderLabel)
        Me.TAB002003.Location = New System.Drawing.Point(4, 25)
        Me.TAB002003.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002003.Name = "TAB002003"
        Me.TAB002003.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002003.Size = New System.Drawing.Size(1249, 559)
        Me.TAB002003.TabIndex = 1
        Me.TAB002003.Text = "分类打包"
        Me.TAB002003.UseVisualStyleBackColor = True
        '
        'S_PackGoLog
        '
        Me.S_PackGoLog.AutoSize = True
        Me.S_PackGoLog.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_PackGoLog.ForeColor = System.Drawing.Color.Black
        Me.S_PackGoLog.Location = New System.Drawing.Point(23, 462)
        Me.S_PackGoLog.Margin = New System.Windows.Forms.Padding(4)
        Me.S_PackGoLog.Name = "S_PackGoLog"
        Me.S_PackGoLog.Size = New System.Drawing.Size(674, 19)
        Me.S_PackGoLog.TabIndex = 307
        Me.S_PackGoLog.Text = "生成日志文件：当打包时发现耗时较长时，可开启此选项，以便查看哪些文件打包时间，分析原因"
        Me.S_PackGoLog.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 420)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(142, 15)
        Me.Label11.TabIndex = 306
        Me.Label11.Text = "默认打包保存路径："
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.S_Prefix)
        Me.GroupBox1.Controls.Add(Me.S_Suffix)
        Me.GroupBox1.Controls.Add(Me.S_SearchStr)
        Me.GroupBox1.Controls.Add(Me.SortHintLabel)
        Me.GroupBox1.Controls.Add(Me.S_NewStr)
        Me.GroupBox1.Controls.Add(Me.LabelSettingsFooterHint)
        Me.GroupBox1.Location = New System.Drawing.Point(43, 270)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(1043, 122)
        Me.GroupBox1.TabIndex = 305
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "替换重命名规则（不需要可留空）"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label13.Location = New System.Drawing.Point(381, 76)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(97, 15)
        Me.Label13.TabIndex = 122
        Me.Label13.Text = "添加后缀文本"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label12.Location = New System.Drawing.Point(41, 76)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(97, 15)
        Me.Label12.TabIndex = 121
        Me.Label12.Text = "添加前缀文本"
        '
        'S_Prefix
        '
        Me.S_Prefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.S_Prefix.Location = New System.Drawing.Point(167, 71)
        Me.S_Prefix.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Prefix.Name = "S_Prefix"
        Me.S_Prefix.Size = New System.Drawing.Size(145, 25)
        Me.S_Prefix.TabIndex = 111
        '
        'S_Suffix
        '
        Me.S_Suffix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.S_Suffix.Location = New System.Drawing.Point(499, 71)
        Me.S_Suffix.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Suffix.Name = "S_Suffix"
        Me.S_Suffix.Size = New System.Drawing.Size(145, 25)
        Me.S_Suffix.TabIndex = 114
        '
        'S_SearchStr
        '
        Me.S_SearchStr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.S_SearchStr.Location = New System.Drawing.Point(167, 29)
        Me.S_SearchStr.Margin = New System.Windows.Forms.Padding(4)
        Me.S_SearchStr.Name = "S_SearchStr"
        Me.S_SearchStr.Size = New System.Drawing.Size(145, 25)
        Me.S_SearchStr.TabIndex = 116
        '
        'SortHintLabel
        '
        Me.SortHintLabel.AutoSize = True
        Me.SortHintLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SortHintLabel.Location = New System.Drawing.Point(41, 34)
        Me.SortHintLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SortHintLabel.Name = "SortHintLabel"
        Me.SortHintLabel.Size = New System.Drawing.Size(97, 15)
        Me.SortHintLabel.TabIndex = 111
        Me.SortHintLabel.Text = "替换前的文本"
        '
        'S_NewStr
        '
        Me.S_NewStr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.S_NewStr.Location = New System.Drawing.Point(499, 26)
        Me.S_NewStr.Margin = New System.Windows.Forms.Padding(4)
        Me.S_NewStr.Name = "S_NewStr"
        Me.S_NewStr.Size = New System.Drawing.Size(145, 25)
        Me.S_NewStr.TabIndex = 119
        '
        'LabelSettingsFooterHint
        '
        Me.LabelSettingsFooterHint.AutoSize = True
        Me.LabelSettingsFooterHint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelSettingsFooterHint.Location = New System.Drawing.Point(381, 32)
        Me.LabelSettingsFooterHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSettingsFooterHint.Name = "LabelSettingsFooterHint"
        Me.LabelSettingsFooterHint.Size = New System.Drawing.Size(97, 15)
        Me.LabelSettingsFooterHint.TabIndex = 118
        Me.LabelSettingsFooterHint.Text = "替换后的文本"
        '
        'S_PackAndGoPath
        '
        Me.S_PackAndGoPath.Location = New System.Drawing.Point(172, 415)
        Me.S_PackAndGoPath.Margin = New System.Windows.Forms.Padding(4)
        Me.S_PackAndGoPath.Name = "S_PackAndGoPath"
        Me.S_PackAndGoPath.Size = New System.Drawing.Size(912, 25)
        Me.S_PackAndGoPath.TabIndex = 304
        Me.S_PackAndGoPath.Text = "C:\NewPrj\"
        '
        'S_ReplaceReName
        '
        Me.S_ReplaceReName.AutoSize = True
        Me.S_ReplaceReName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_ReplaceReName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.S_ReplaceReName.Location = New System.Drawing.Point(21, 236)
        Me.S_ReplaceReName.Margin = New System.Windows.Forms.Padding(4)
        Me.S_ReplaceReName.Name = "S_ReplaceReName"
        Me.S_ReplaceReName.Size = New System.Drawing.Size(509, 19)
        Me.S_ReplaceReName.TabIndex = 117
        Me.S_ReplaceReName.Text = "文本替换命名：通过文本替换和添加前缀、后缀重命名（不区分大小写）"
        Me.S_ReplaceReName.UseVisualStyleBackColor = True
        '
        'S_PropReName
        '
        Me.S_PropReName.AutoSize = True
        Me.S_PropReName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_PropReName.ForeColor = System.Drawing.Color.Black
        Me.S_PropReName.Location = New System.Drawing.Point(21, 202)
        Me.S_PropReName.Margin = New System.Windows.Forms.Padding(4)
        Me.S_PropReName.Name = "S_PropReName"
        Me.S_PropReName.Size = New System.Drawing.Size(468, 19)
        Me.S_PropReName.TabIndex = 303
        Me.S_PropReName.Text = "属性组合命名：支持前缀、后缀和分隔符，如：SK_<代号>-<名称>"
        Me.S_PropReName.UseVisualStyleBackColor = True
        '
        'BC_Rename
        '
        Me.BC_Rename.Location = New System.Drawing.Point(540, 199)
        Me.BC_Rename.Margin = New System.Windows.Forms.Padding(4)
        Me.BC_Rename.Name = "BC_Rename"
        Me.BC_Rename.Size = New System.Drawing.Size(545, 25)
        Me.BC_Rename.TabIndex = 301
        Me.BC_Rename.Text = "SK_<代号>_<名称>"
        '
        'S_AsmInRoot
        '
        Me.S_AsmInRoot.AutoSize = True
        Me.S_AsmInRoot.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_AsmInRoot.ForeColor = System.Drawing.Color.Black
        Me.S_AsmInRoot.Location = New System.Drawing.Point(21, 168)
        Me.S_AsmInRoot.Margin = New System.Windows.Forms.Padding(4)
        Me.S_AsmInRoot.Name = "S_AsmInRoot"
        Me.S_AsmInRoot.Size = New System.Drawing.Size(569, 19)
        Me.S_AsmInRoot.TabIndex = 127
        Me.S_AsmInRoot.Text = "装配体保留在根目录：打包操作时，装配体不进行分类存放，与总成文件路径相同"
        Me.S_AsmInRoot.UseVisualStyleBackColor = True
        '
        'S_SearchDrwAdv
        '
        Me.S_SearchDrwAdv.AutoSize = True
        Me.S_SearchDrwAdv.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_SearchDrwAdv.ForeColor = System.Drawing.Color.Black
        Me.S_SearchDrwAdv.Location = New System.Drawing.Point(21, 138)
        Me.S_SearchDrwAdv.Margin = New System.Windows.Forms.Padding(4)
        Me.S_SearchDrwAdv.Name = "S_SearchDrwAdv"
        Me.S_SearchDrwAdv.Size = New System.Drawing.Size(749, 19)
        Me.S_SearchDrwAdv.TabIndex = 126
        Me.S_SearchDrwAdv.Text = "激活检索工程图检索高级模式：可识别非同名工程图、多张工程图（激活该选项，会导致打包速度大幅降低）"
        Me.S_SearchDrwAdv.UseVisualStyleBackColor = True
        '
        'LabelSettingsAdvancedHint
        '
        Me.LabelSettingsAdvancedHint.AutoSize = True
        Me.LabelSettingsAdvancedHint.Location = New System.Drawing.Point(20, 16)
        Me.LabelSettingsAdvancedHint.Name = "LabelSettingsAdvancedHint"
        Me.LabelSettingsAdvancedHint.Size = New System.Drawing.Size(322, 15)
        Me.LabelSettingsAdvancedHint.TabIndex = 125
        Me.LabelSettingsAdvancedHint.Text = "预设文件夹（保留为空时不进行分文件夹存放）"
        '
        'S_Rename
        '
        Me.S_Rename.AutoSize = True
        Me.S_Rename.Checked = True
        Me.S_Rename.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Rename.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Rename.ForeColor = System.Drawing.Color.Black
        Me.S_Rename.Location = New System.Drawing.Point(21, 109)
        Me.S_Rename.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Rename.Name = "S_Rename"
        Me.S_Rename.Size = New System.Drawing.Size(479, 19)
        Me.S_Rename.TabIndex = 124
        Me.S_Rename.Text = "不启用打包选项修改名称的文件：（格式规则同上，一般为标准件）"
        Me.S_Rename.UseVisualStyleBackColor = True
        '
        'S_SortFile
        '
        Me.S_SortFile.Location = New System.Drawing.Point(540, 106)
        Me.S_SortFile.Margin = New System.Windows.Forms.Padding(4)
        Me.S_SortFile.Name = "S_SortFile"
        Me.S_SortFile.Size = New System.Drawing.Size(545, 25)
        Me.S_SortFile.TabIndex = 123
        Me.S_SortFile.Text = "类型:标准件/类型:外购件"
        '
        'S_SortFolder
        '
        Me.S_SortFolder.Location = New System.Drawing.Point(540, 42)
        Me.S_SortFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.S_SortFolder.Name = "S_SortFolder"
        Me.S_SortFolder.Size = New System.Drawing.Size(545, 25)
        Me.S_SortFolder.TabIndex = 122
        Me.S_SortFolder.Text = "类型:钣金件"
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoSize = True
        Me.SearchLabel.Location = New System.Drawing.Point(444, 48)
        Me.SearchLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(67, 15)
        Me.SearchLabel.TabIndex = 121
        Me.SearchLabel.Text = "分离标识"
        '
        'S_Sort
        '
        Me.S_Sort.AutoSize = True
        Me.S_Sort.Checked = True
        Me.S_Sort.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_Sort.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_Sort.ForeColor = System.Drawing.Color.Black
        Me.S_Sort.Location = New System.Drawing.Point(21, 80)
        Me.S_Sort.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Sort.Name = "S_Sort"
        Me.S_Sort.Size = New System.Drawing.Size(740, 19)
        Me.S_Sort.TabIndex = 120
        Me.S_Sort.Text = "同类文件分离：（格式：属性名1:属性值1/属性名2:属性值2；支持对照表，格式：属性名1:[对照表名" & _
    "1]）"
        Me.S_Sort.UseVisualStyleBackColor = True
        '
        'S_DrwFolder
        '
        Me.S_DrwFolder.Location = New System.Drawing.Point(317, 44)
        Me.S_DrwFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.S_DrwFolder.Name = "S_DrwFolder"
        Me.S_DrwFolder.Size = New System.Drawing.Size(95, 25)
        Me.S_DrwFolder.TabIndex = 119
        Me.S_DrwFolder.Text = "图纸文件"
        '
        'SuffixLabel
        '
        Me.SuffixLabel.AutoSize = True
        Me.SuffixLabel.Location = New System.Drawing.Point(228, 48)
        Me.SuffixLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SuffixLabel.Name = "SuffixLabel"
        Me.SuffixLabel.Size = New System.Drawing.Size(67, 15)
        Me.SuffixLabel.TabIndex = 118
        Me.SuffixLabel.Text = "图纸文件"
        '
        'S_RefFolder
        '
        Me.S_RefFolder.Location = New System.Drawing.Point(104, 44)
        Me.S_RefFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.S_RefFolder.Name = "S_RefFolder"
        Me.S_RefFolder.Size = New System.Drawing.Size(95, 25)
        Me.S_RefFolder.TabIndex = 117
        Me.S_RefFolder.Text = "参考文件"
        '
        'RefFolderLabel
        '
        Me.RefFolderLabel.AutoSize = True
        Me.RefFolderLabel.Location = New System.Drawing.Point(19, 48)
        Me.RefFolderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RefFolderLabel.Name = "RefFolderLabel"
        Me.RefFolderLabel.Size = New System.Drawing.Size(67, 15)
        Me.RefFolderLabel.TabIndex = 116
        Me.RefFolderLabel.Text = "参考文件"
        '
        'TAB002004
        '
        Me.TAB002004.Controls.Add(Me.Label74)
        Me.TAB002004.Controls.Add(Me.S_DB2)
        Me.TAB002004.Controls.Add(Me.Label45)
        Me.TAB002004.Controls.Add(Me.S_DSN)
        Me.TAB002004.Controls.Add(Me.Label81)
        Me.TAB002004.Controls.Add(Me.ERP_MasterBom)
        Me.TAB002004.Controls.Add(Me.Label82)
        Me.TAB002004.Controls.Add(Me.Label15)
        Me.TAB002004.Controls.Add(Me.Label16)
        Me.TAB002004.Controls.Add(Me.Label17)
        Me.TAB002004.Controls.Add(Me.Label18)
        Me.TAB002004.Controls.Add(Me.btnTest)
        Me.TAB002004.Controls.Add(Me.txtPassword2)
        Me.TAB002004.Controls.Add(Me.txtDatabase2)
        Me.TAB002004.Controls.Add(Me.txtServer2)
        Me.TAB002004.Controls.Add(Me.txtUser2)
        Me.TAB002004.Controls.Add(Me.GroupBox7)
        Me.TAB002004.Controls.Add(Me.Label39)
        Me.TAB002004.Controls.Add(Me.Label38)
        Me.TAB002004.Controls.Add(Me.Label37)
        Me.TAB002004.Controls.Add(Me.ERP_FlagList)
        Me.TAB002004.Controls.Add(Me.Label36)
        Me.TAB002004.Controls.Add(Me.Label88)
        Me.TAB002004.Controls.Add(Me.Label92)
        Me.TAB002004.Controls.Add(Me.Label91)
        Me.TAB002004.Controls.Add(Me.ERP_FlagValue2)
        Me.TAB002004.Controls.Add(Me.ERP_FlagValue0)
        Me.TAB002004.Controls.Add(Me.Label34)
        Me.TAB002004.Controls.Add(Me.ERP_FlagValue3)
        Me.TAB002004.Controls.Add(Me.ERP_Index_Unique)
        Me.TAB002004.Controls.Add(Me.ERP_Name)
        Me.TAB002004.Controls.Add(Me.Label33)
        Me.TAB002004.Location = New System.Drawing.Point(4, 25)
        Me.TAB002004.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002004.Name = "TAB002004"
        Me.TAB002004.Size = New System.Drawing.Size(1249, 559)
        Me.TAB002004.TabIndex = 3
        Me.TAB002004.Text = "ERP接口"
        Me.TAB002004.UseVisualStyleBackColor = True
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(344, 21)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(97, 15)
        Me.Label74.TabIndex = 190
        Me.Label74.Text = "数据库选项："
        '
        'S_DB2
        '
        Me.S_DB2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.S_DB2.ForeColor = System.Drawing.Color.Black
        Me.S_DB2.FormattingEnabled = True
        Me.S_DB2.Items.AddRange(New Object() {"", "MSSQL", "HanaODBC", "HanaConnection"})
        Me.S_DB2.Location = New System.Drawing.Point(449, 16)
        Me.S_DB2.Margin = New System.Windows.Forms.Padding(4)
        Me.S_DB2.Name = "S_DB2"
        Me.S_DB2.Size = New System.Drawing.Size(183, 23)
        Me.S_DB2.TabIndex = 187
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(687, 18)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 15)
        Me.Label45.TabIndex = 189
        Me.Label45.Text = "DSN："
        '
        'S_DSN
        '
        Me.S_DSN.Location = New System.Drawing.Point(751, 14)
        Me.S_DSN.Margin = New System.Windows.Forms.Padding(4)
        Me.S_DSN.Name = "S_DSN"
        Me.S_DSN.ReadOnly = True
        Me.S_DSN.Size = New System.Drawing.Size(183, 25)
        Me.S_DSN.TabIndex = 188
        Me.S_DSN.Text = "KWHANAODBC"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(867, 258)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(356, 15)
        Me.Label81.TabIndex = 186
        Me.Label81.Text = "（排除示例：^变量名1:变量值1|变量名2:变量值2）"
        '
        'ERP_MasterBom
        '
        Me.ERP_MasterBom.Location = New System.Drawing.Point(419, 254)
        Me.ERP_MasterBom.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERP_MasterBom.Name = "ERP_MasterBom"
        Me.ERP_MasterBom.Size = New System.Drawing.Size(428, 25)
        Me.ERP_MasterBom.TabIndex = 184
        Me.ERP_MasterBom.Text = "^零件类型:外协件|零件类型:标准件"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(27, 258)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(369, 15)
        Me.Label82.TabIndex = 185
        Me.Label82.Text = "BOM主表定义规则（开头带^的为排除，否则为保留）："
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(21, 71)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 15)
        Me.Label15.TabIndex = 180
        Me.Label15.Text = "中间表服务器："
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(613, 69)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 15)
        Me.Label16.TabIndex = 182
        Me.Label16.Text = "账号："
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(344, 68)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(52, 15)
        Me.Label17.TabIndex = 181
        Me.Label17.Text = "库名："
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(855, 68)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 15)
        Me.Label18.TabIndex = 183
        Me.Label18.Text = "密码："
        '
        'btnTest
        '
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTest.Location = New System.Drawing.Point(1128, 58)
        Me.btnTest.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(109, 32)
        Me.btnTest.TabIndex = 179
        Me.btnTest.Text = "连接测试"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'txtPassword2
        '
        Me.txtPassword2.Location = New System.Drawing.Point(924, 62)
        Me.txtPassword2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword2.Size = New System.Drawing.Size(159, 25)
        Me.txtPassword2.TabIndex = 178
        Me.txtPassword2.Text = "YOUR_PASSWORD"
        '
        'txtDatabase2
        '
        Me.txtDatabase2.Location = New System.Drawing.Point(413, 62)
        Me.txtDatabase2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDatabase2.Name = "txtDatabase2"
        Me.txtDatabase2.Size = New System.Drawing.Size(159, 25)
        Me.txtDatabase2.TabIndex = 176
        Me.txtDatabase2.Text = "SyteRix"
        '
        'txtServer2
        '
        Me.txtServer2.Location = New System.Drawing.Point(149, 66)
        Me.txtServer2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtServer2.Name = "txtServer2"
        Me.txtServer2.Size = New System.Drawing.Size(152, 25)
        Me.txtServer2.TabIndex = 175
        Me.txtServer2.Text = "dbserver.example"
        '
        'txtUser2
        '
        Me.txtUser2.Location = New System.Drawing.Point(677, 62)
        Me.txtUser2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUser2.Name = "txtUser2"
        Me.txtUser2.Size = New System.Drawing.Size(143, 25)
        Me.txtUser2.TabIndex = 177
        Me.txtUser2.Text = "sa"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label90)
        Me.GroupBox7.Location = New System.Drawing.Point(627, 428)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox7.Size = New System.Drawing.Size(611, 116)
        Me.GroupBox7.TabIndex = 173
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "状态说明"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(17, 32)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(517, 60)
        Me.Label90.TabIndex = 151
        Me.Label90.Text = "导出到中间表，自动设置为初始值，如果需要，可以通过人工操作进行改变，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "可对运行改变（如0>1）和删除的状态进行指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例如：ERP可定义允许" & _
    "导入的状态，并在导入时，将状态设置为锁定状态，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "已表明正在导入操作，锁定状态下的数据，可设置为不允许撤销和删除。"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(401, 491)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(142, 15)
        Me.Label39.TabIndex = 172
        Me.Label39.Text = "状态值是查询的依据"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(401, 462)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(202, 15)
        Me.Label38.TabIndex = 171
        Me.Label38.Text = "下拉列表默认显示第一行数值"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(401, 428)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(135, 15)
        Me.Label37.TabIndex = 170
        Me.Label37.Text = "格式：状态值-含义"
        '
        'ERP_FlagList
        '
        Me.ERP_FlagList.Location = New System.Drawing.Point(224, 428)
        Me.ERP_FlagList.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERP_FlagList.Multiline = True
        Me.ERP_FlagList.Name = "ERP_FlagList"
        Me.ERP_FlagList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ERP_FlagList.Size = New System.Drawing.Size(152, 112)
        Me.ERP_FlagList.TabIndex = 169
        Me.ERP_FlagList.Text = "A-初始值" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "P-待导入" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "L-锁定中" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E-导入出错" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "S-导入成功" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C-撤销操作"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(21, 430)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(187, 15)
        Me.Label36.TabIndex = 168
        Me.Label36.Text = "中间表状态下拉列表定义："
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(23, 394)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(112, 15)
        Me.Label88.TabIndex = 167
        Me.Label88.Text = "状态值预定义："
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(315, 392)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(249, 15)
        Me.Label92.TabIndex = 166
        Me.Label92.Text = "允许改变的状态(用>定义、用/分隔)"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(867, 390)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(196, 15)
        Me.Label91.TabIndex = 165
        Me.Label91.Text = "允许删除的状态值(用/分隔)"
        '
        'ERP_FlagValue2
        '
        Me.ERP_FlagValue2.Location = New System.Drawing.Point(587, 388)
        Me.ERP_FlagValue2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERP_FlagValue2.Name = "ERP_FlagValue2"
        Me.ERP_FlagValue2.Size = New System.Drawing.Size(261, 25)
        Me.ERP_FlagValue2.TabIndex = 164
        Me.ERP_FlagValue2.Text = "A>P/A>C/P>C"
        '
        'ERP_FlagValue0
        '
        Me.ERP_FlagValue0.Location = New System.Drawing.Point(224, 388)
        Me.ERP_FlagValue0.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERP_FlagValue0.Name = "ERP_FlagValue0"
        Me.ERP_FlagValue0.Size = New System.Drawing.Size(64, 25)
        Me.ERP_FlagValue0.TabIndex = 163
        Me.ERP_FlagValue0.Text = "A"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(143, 392)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(52, 15)
        Me.Label34.TabIndex = 162
        Me.Label34.Text = "初始值"
        '
        'ERP_FlagValue3
        '
        Me.ERP_FlagValue3.Location = New System.Drawing.Point(1091, 382)
        Me.ERP_FlagValue3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ERP_FlagValue3.Name = "ERP_FlagValue3"
        Me.ERP_FlagValue3.Size = New System.Drawing.Size(147, 25)
        Me.ERP_FlagValue3.TabIndex = 161
        Me.ERP_FlagValue3.Text = "A/P/E/C"
        '
        'ERP_Index_Unique
        '
        Me.ERP_Index_Unique.AutoSize = True
        Me.ERP_Index_Unique.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ERP_Index_Unique.ForeColor = System.Drawing.Color.Black
        Me.ERP_Index_Unique.Location = New System.Drawing.Point(25, 208)
        Me.ERP_Index_Unique.Margin = New System.Windows.Forms.Padding(4)
        Me.ERP_Index_Unique.Name = "ERP_Index_Unique"
        Me.ERP_Index_Unique.Size = New System.Drawing.Size(839, 19)
        Me.ERP_Index_Unique.TabIndex = 160
        Me.ERP_Index_Unique.Text = "同一总成避免重复写入：针对索引描述进行查重，禁止重复写入（启用此项要求中间表内容保留备查，有效数据不要删除）"
        Me.ERP_Index_Unique.UseVisualStyleBackColor = True
        '
        'ERP_Name
        '
        Me.ERP_Name.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ERP_Name.FormattingEnabled = True
        Me.ERP_Name.Items.AddRange(New Object() {"用友", "金蝶", "神州数码", "SAP", "Oracle", "其他"})
        Me.ERP_Name.Location = New System.Drawing.Point(149, 18)
        Me.ERP_Name.Margin = New System.Windows.Forms.Padding(4)
        Me.ERP_Name.Name = "ERP_Name"
        Me.ERP_Name.Size = New System.Drawing.Size(152, 23)
        Me.ERP_Name.TabIndex = 110
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(23, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(106, 15)
        Me.Label33.TabIndex = 111
        Me.Label33.Text = "ERP产品名称："
        '
        'TAB002006
        '
        Me.TAB002006.Controls.Add(Me.btnT)
        Me.TAB002006.Controls.Add(Me.S_OfficeOpenXml)
        Me.TAB002006.Controls.Add(Me.Label22)
        Me.TAB002006.Controls.Add(Me.S_FormatPath)
        Me.TAB002006.Controls.Add(Me.Label21)
        Me.TAB002006.Controls.Add(Me.Label20)
        Me.TAB002006.Controls.Add(Me.S_DrwBOMTMName)
        Me.TAB002006.Controls.Add(Me.Label19)
        Me.TAB002006.Controls.Add(Me.S_PDFPrintPath)
        Me.TAB002006.Controls.Add(Me.Label10)
        Me.TAB002006.Controls.Add(Me.S_FormatOpt)
        Me.TAB002006.Controls.Add(Me.Label9)
        Me.TAB002006.Controls.Add(Me.S_Format)
        Me.TAB002006.Controls.Add(Me.S_IgnorePathErr)
        Me.TAB002006.Controls.Add(Me.S_CurFolder)
        Me.TAB002006.Controls.Add(Me.S_Clo)
        Me.TAB002006.Controls.Add(Me.S_Sql)
        Me.TAB002006.Controls.Add(Me.Label5)
        Me.TAB002006.Controls.Add(Me.S_DefaultMat)
        Me.TAB002006.Controls.Add(Me.Label4)
        Me.TAB002006.Controls.Add(Me.S_MatPath)
        Me.TAB002006.Controls.Add(Me.Label3)
        Me.TAB002006.Controls.Add(Me.S_DecimalPlaces)
        Me.TAB002006.Controls.Add(Me.Label2)
        Me.TAB002006.Controls.Add(Me.Label1)
        Me.TAB002006.Controls.Add(Me.S_UnitSysType)
        Me.TAB002006.Controls.Add(Me.S_ActCfg2016)
        Me.TAB002006.Location = New System.Drawing.Point(4, 25)
        Me.TAB002006.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB002006.Name = "TAB002006"
        Me.TAB002006.Size = New System.Drawing.Size(1249, 559)
        Me.TAB002006.TabIndex = 2
        Me.TAB002006.Text = "其他选项"
        Me.TAB002006.UseVisualStyleBackColor = True
        '
        'btnT
        '
        Me.btnT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnT.Location = New System.Drawing.Point(1166, 19)
        Me.btnT.Name = "btnT"
        Me.btnT.Size = New System.Drawing.Size(42, 25)
        Me.btnT.TabIndex = 206
        Me.btnT.Text = "T"
        Me.btnT.UseVisualStyleBackColor = True
        '
        'S_OfficeOpenXml
        '
        Me.S_OfficeOpenXml.AutoSize = True
        Me.S_OfficeOpenXml.Location = New System.Drawing.Point(29, 271)
        Me.S_OfficeOpenXml.Margin = New System.Windows.Forms.Padding(4)
        Me.S_OfficeOpenXml.Name = "S_OfficeOpenXml"
        Me.S_OfficeOpenXml.Size = New System.Drawing.Size(482, 19)
        Me.S_OfficeOpenXml.TabIndex = 159
        Me.S_OfficeOpenXml.Text = "OfficeOpenXml：无需安装Exce即可读写xlsx格式文档，可提升速度"
        Me.S_OfficeOpenXml.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(837, 178)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(187, 15)
        Me.Label22.TabIndex = 158
        Me.Label22.Text = "留空时，采用系统默认路径"
        '
        'S_FormatPath
        '
        Me.S_FormatPath.Location = New System.Drawing.Point(129, 174)
        Me.S_FormatPath.Margin = New System.Windows.Forms.Padding(4)
        Me.S_FormatPath.Name = "S_FormatPath"
        Me.S_FormatPath.Size = New System.Drawing.Size(679, 25)
        Me.S_FormatPath.TabIndex = 157
        Me.S_FormatPath.Text = "C:\ProgramData\SOLIDWORKS\SOLIDWORKS 2018\lang\Chinese-Simplified\sheetformat\"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(27, 178)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(97, 15)
        Me.Label21.TabIndex = 156
        Me.Label21.Text = "图纸格式路径"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(445, 450)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(172, 15)
        Me.Label20.TabIndex = 155
        Me.Label20.Text = "从工程图插件调用时生效"
        '
        'S_DrwBOMTMName
        '
        Me.S_DrwBOMTMName.Location = New System.Drawing.Point(203, 444)
        Me.S_DrwBOMTMName.Margin = New System.Windows.Forms.Padding(4)
        Me.S_DrwBOMTMName.Name = "S_DrwBOMTMName"
        Me.S_DrwBOMTMName.Size = New System.Drawing.Size(215, 25)
        Me.S_DrwBOMTMName.TabIndex = 154
        Me.S_DrwBOMTMName.Text = "ERP数据_明细"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(27, 448)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(142, 15)
        Me.Label19.TabIndex = 153
        Me.Label19.Text = "图纸明细默认模板名"
        '
        'S_PDFPrintPath
        '
        Me.S_PDFPrintPath.Location = New System.Drawing.Point(637, 362)
        Me.S_PDFPrintPath.Margin = New System.Windows.Forms.Padding(4)
        Me.S_PDFPrintPath.Name = "S_PDFPrintPath"
        Me.S_PDFPrintPath.Size = New System.Drawing.Size(169, 25)
        Me.S_PDFPrintPath.TabIndex = 152
        Me.S_PDFPrintPath.Text = "C:\SK_PRJ\"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(445, 370)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 15)
        Me.Label10.TabIndex = 151
        Me.Label10.Text = "【Adobe PDF】打印路径："
        '
        'S_FormatOpt
        '
        Me.S_FormatOpt.AutoSize = True
        Me.S_FormatOpt.Checked = True
        Me.S_FormatOpt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_FormatOpt.Location = New System.Drawing.Point(69, 404)
        Me.S_FormatOpt.Margin = New System.Windows.Forms.Padding(4)
        Me.S_FormatOpt.Name = "S_FormatOpt"
        Me.S_FormatOpt.Size = New System.Drawing.Size(847, 19)
        Me.S_FormatOpt.TabIndex = 150
        Me.S_FormatOpt.Text = "强制输出选项：勾选时，强制按预设参数输出该文件格式；不勾选，则可人工修改系统选项作为导出设置（系统选" & _
    "项-导出）"
        Me.S_FormatOpt.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 371)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 15)
        Me.Label9.TabIndex = 149
        Me.Label9.Text = "图纸/模型格式转换："
        '
        'S_Format
        '
        Me.S_Format.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.S_Format.FormattingEnabled = True
        Me.S_Format.Items.AddRange(New Object() {"图纸转.PDF", "图纸转.DWG", "图纸转.DXF", "打印成.PDF", "", "模型转.STP", "模型转.X_T", "模型转.SAT", "模型转.STL", "模型转.IGS", "", "模型转.3DPDF"})
        Me.S_Format.Location = New System.Drawing.Point(203, 364)
        Me.S_Format.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Format.Name = "S_Format"
        Me.S_Format.Size = New System.Drawing.Size(217, 23)
        Me.S_Format.TabIndex = 148
        '
        'S_IgnorePathErr
        '
        Me.S_IgnorePathErr.AutoSize = True
        Me.S_IgnorePathErr.Checked = True
        Me.S_IgnorePathErr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_IgnorePathErr.Location = New System.Drawing.Point(29, 331)
        Me.S_IgnorePathErr.Margin = New System.Windows.Forms.Padding(4)
        Me.S_IgnorePathErr.Name = "S_IgnorePathErr"
        Me.S_IgnorePathErr.Size = New System.Drawing.Size(599, 19)
        Me.S_IgnorePathErr.TabIndex = 147
        Me.S_IgnorePathErr.Text = "忽略无效路径：在获取引用文件路径时，对于路径无效的情况，忽略此文件，继续执行"
        Me.S_IgnorePathErr.UseVisualStyleBackColor = True
        '
        'S_CurFolder
        '
        Me.S_CurFolder.AutoSize = True
        Me.S_CurFolder.Checked = True
        Me.S_CurFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.S_CurFolder.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_CurFolder.ForeColor = System.Drawing.Color.Black
        Me.S_CurFolder.Location = New System.Drawing.Point(29, 304)
        Me.S_CurFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.S_CurFolder.Name = "S_CurFolder"
        Me.S_CurFolder.Size = New System.Drawing.Size(809, 19)
        Me.S_CurFolder.TabIndex = 146
        Me.S_CurFolder.Text = "当前文件夹优先：当通过装配体获取的引用文件不存在时，尝试在当前文件夹搜索；当两处都存在时，当前文件夹优先"
        Me.S_CurFolder.UseVisualStyleBackColor = True
        '
        'S_Clo
        '
        Me.S_Clo.AutoSize = True
        Me.S_Clo.Location = New System.Drawing.Point(29, 216)
        Me.S_Clo.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Clo.Name = "S_Clo"
        Me.S_Clo.Size = New System.Drawing.Size(389, 19)
        Me.S_Clo.TabIndex = 145
        Me.S_Clo.Text = "自动关闭窗口：当导出操作完成时，自动关闭窗口界面"
        Me.S_Clo.UseVisualStyleBackColor = True
        '
        'S_Sql
        '
        Me.S_Sql.AutoSize = True
        Me.S_Sql.Enabled = False
        Me.S_Sql.Location = New System.Drawing.Point(29, 243)
        Me.S_Sql.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Sql.Name = "S_Sql"
        Me.S_Sql.Size = New System.Drawing.Size(513, 19)
        Me.S_Sql.TabIndex = 144
        Me.S_Sql.Text = "写入SQL数据表：勾选此项，将生成的报表写入数据表，不写入Excel文件"
        Me.S_Sql.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(268, 140)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(277, 15)
        Me.Label5.TabIndex = 143
        Me.Label5.Text = "当指定的材质名称不存在时，使用该材质"
        '
        'S_DefaultMat
        '
        Me.S_DefaultMat.Location = New System.Drawing.Point(129, 136)
        Me.S_DefaultMat.Margin = New System.Windows.Forms.Padding(4)
        Me.S_DefaultMat.Name = "S_DefaultMat"
        Me.S_DefaultMat.Size = New System.Drawing.Size(111, 25)
        Me.S_DefaultMat.TabIndex = 142
        Me.S_DefaultMat.Text = "45"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 140)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 15)
        Me.Label4.TabIndex = 141
        Me.Label4.Text = "默认材质名"
        '
        'S_MatPath
        '
        Me.S_MatPath.Location = New System.Drawing.Point(129, 98)
        Me.S_MatPath.Margin = New System.Windows.Forms.Padding(4)
        Me.S_MatPath.Name = "S_MatPath"
        Me.S_MatPath.Size = New System.Drawing.Size(679, 25)
        Me.S_MatPath.TabIndex = 140
        Me.S_MatPath.Text = "C:\ProgramData\SolidWorks\SOLIDWORKS 2018\自定义材料\自定义材料.sldmat"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 102)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 15)
        Me.Label3.TabIndex = 139
        Me.Label3.Text = "材质库路径"
        '
        'S_DecimalPlaces
        '
        Me.S_DecimalPlaces.Location = New System.Drawing.Point(533, 19)
        Me.S_DecimalPlaces.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.S_DecimalPlaces.Name = "S_DecimalPlaces"
        Me.S_DecimalPlaces.Size = New System.Drawing.Size(49, 25)
        Me.S_DecimalPlaces.TabIndex = 137
        Me.S_DecimalPlaces.Text = "2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(377, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 15)
        Me.Label2.TabIndex = 138
        Me.Label2.Text = "小数点后保留位数："
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 15)
        Me.Label1.TabIndex = 134
        Me.Label1.Text = "单位系统："
        '
        'S_UnitSysType
        '
        Me.S_UnitSysType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.S_UnitSysType.FormattingEnabled = True
        Me.S_UnitSysType.Items.AddRange(New Object() {"MMKS(mm/kg/s)", "MKS(m/kg/s)", "CGS(cm/g/s)", "IPS(in/pd/s)", "MMGS(mm/g/s)"})
        Me.S_UnitSysType.Location = New System.Drawing.Point(163, 21)
        Me.S_UnitSysType.Margin = New System.Windows.Forms.Padding(4)
        Me.S_UnitSysType.Name = "S_UnitSysType"
        Me.S_UnitSysType.Size = New System.Drawing.Size(169, 23)
        Me.S_UnitSysType.TabIndex = 133
        '
        'S_ActCfg2016
        '
        Me.S_ActCfg2016.AutoSize = True
        Me.S_ActCfg2016.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.S_ActCfg2016.ForeColor = System.Drawing.Color.Black
        Me.S_ActCfg2016.Location = New System.Drawing.Point(29, 60)
        Me.S_ActCfg2016.Margin = New System.Windows.Forms.Padding(4)
        Me.S_ActCfg2016.Name = "S_ActCfg2016"
        Me.S_ActCfg2016.Size = New System.Drawing.Size(479, 19)
        Me.S_ActCfg2016.TabIndex = 119
        Me.S_ActCfg2016.Text = "强力激活所有配置：仅当快速重建配置失效时启用，本选项速度较慢"
        Me.S_ActCfg2016.UseVisualStyleBackColor = True
        '
        'Save
        '
        Me.Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Save.ForeColor = System.Drawing.Color.DarkBlue
        Me.Save.Location = New System.Drawing.Point(477, 605)
        Me.Save.Margin = New System.Windows.Forms.Padding(4)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(153, 34)
        Me.Save.TabIndex = 88
        Me.Save.Text = "保存设置"
        Me.Save.UseVisualStyleBackColor = True
        '
        'TabPageReg
        '
        Me.TabPageReg.Controls.Add(Me.MyLogo)
        Me.TabPageReg.Controls.Add(Me.LinkMore)
        Me.TabPageReg.Controls.Add(Me.LinkReg)
        Me.TabPageReg.Controls.Add(Me.LabelLic)
        Me.TabPageReg.Controls.Add(Me.Reg)
        Me.TabPageReg.Controls.Add(Me.GroupRegistration)
        Me.TabPageReg.Controls.Add(Me.btnGetID)
        Me.TabPageReg.Controls.Add(Me.LabelAbout)
        Me.TabPageReg.Controls.Add(Me.GroupAbout)
        Me.TabPageReg.Controls.Add(Me.PictureBoxMain)
        Me.TabPageReg.Location = New System.Drawing.Point(4, 25)
        Me.TabPageReg.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageReg.Name = "TabPageReg"
        Me.TabPageReg.Size = New System.Drawing.Size(1268, 651)
        Me.TabPageReg.TabIndex = 2
        Me.TabPageReg.Text = "授权"
        Me.TabPageReg.UseVisualStyleBackColor = True
        '
        'MyLogo
        '
        Me.MyLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MyLogo.ErrorImage = Nothing
        Me.MyLogo.Image = CType(resources.GetObject("MyLogo.Image"), System.Drawing.Image)
        Me.MyLogo.InitialImage = Nothing
        Me.MyLogo.Location = New System.Drawing.Point(1037, 18)
        Me.MyLogo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MyLogo.Name = "MyLogo"
        Me.MyLogo.Size = New System.Drawing.Size(200, 50)
        Me.MyLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.MyLogo.TabIndex = 108
        Me.MyLogo.TabStop = False
        '
        'LinkMore
        '
        Me.LinkMore.AutoSize = True
        Me.LinkMore.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LinkMore.Location = New System.Drawing.Point(851, 165)
        Me.LinkMore.Name = "LinkMore"
        Me.LinkMore.Size = New System.Drawing.Size(129, 20)
        Me.LinkMore.TabIndex = 104
        Me.LinkMore.TabStop = True
        Me.LinkMore.Text = "更多增效工具"
        '
        'LinkReg
        '
        Me.LinkReg.AutoSize = True
        Me.LinkReg.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LinkReg.Location = New System.Drawing.Point(1028, 165)
        Me.LinkReg.Name = "LinkReg"
        Me.LinkReg.Size = New System.Drawing.Size(89, 20)
        Me.LinkReg.TabIndex = 103
        Me.LinkReg.TabStop = True
        Me.LinkReg.Text = "获取授权"
        '
        'LabelLic
        '
        Me.LabelLic.AutoSize = True
        Me.LabelLic.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelLic.ForeColor = System.Drawing.Color.Black
        Me.LabelLic.Location = New System.Drawing.Point(220, 100)
        Me.LabelLic.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLic.Name = "LabelLic"
        Me.LabelLic.Size = New System.Drawing.Size(187, 25)
        Me.LabelLic.TabIndex = 100
        Me.LabelLic.Text = "软件授权类型："
        '
        'Reg
        '
        Me.Reg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Reg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Reg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Reg.ForeColor = System.Drawing.Color.DarkBlue
        Me.Reg.Location = New System.Drawing.Point(1005, 462)
        Me.Reg.Margin = New System.Windows.Forms.Padding(4)
        Me.Reg.Name = "Reg"
        Me.Reg.Size = New System.Drawing.Size(111, 38)
        Me.Reg.TabIndex = 83
        Me.Reg.Text = "点击授权"
        Me.Reg.UseVisualStyleBackColor = True
        '
        'GroupRegistration
        '
        Me.GroupRegistration.Controls.Add(Me.Set_ComName)
        Me.GroupRegistration.Controls.Add(Me.LabelSoftwareSerial)
        Me.GroupRegistration.Controls.Add(Me.LabelSerialPrompt)
        Me.GroupRegistration.Controls.Add(Me.TextSWSN)
        Me.GroupRegistration.Controls.Add(Me.LabelComputerName)
        Me.GroupRegistration.Controls.Add(Me.TextMachID)
        Me.GroupRegistration.Controls.Add(Me.TextSoftID)
        Me.GroupRegistration.Controls.Add(Me.LabelSoftID)
        Me.GroupRegistration.Controls.Add(Me.LabelMachID)
        Me.GroupRegistration.Controls.Add(Me.S_ComName)
        Me.GroupRegistration.Location = New System.Drawing.Point(29, 214)
        Me.GroupRegistration.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupRegistration.Name = "GroupRegistration"
        Me.GroupRegistration.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupRegistration.Size = New System.Drawing.Size(623, 292)
        Me.GroupRegistration.TabIndex = 90
        Me.GroupRegistration.TabStop = False
        Me.GroupRegistration.Text = "注册所需信息"
        '
        'Set_ComName
        '
        Me.Set_ComName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Set_ComName.AutoSize = True
        Me.Set_ComName.ForeColor = System.Drawing.Color.DarkBlue
        Me.Set_ComName.Location = New System.Drawing.Point(495, 81)
        Me.Set_ComName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Set_ComName.Name = "Set_ComName"
        Me.Set_ComName.Size = New System.Drawing.Size(89, 19)
        Me.Set_ComName.TabIndex = 102
        Me.Set_ComName.Text = "点击修改"
        Me.Set_ComName.UseVisualStyleBackColor = True
        '
        'LabelSoftwareSerial
        '
        Me.LabelSoftwareSerial.AutoSize = True
        Me.LabelSoftwareSerial.ForeColor = System.Drawing.Color.Maroon
        Me.LabelSoftwareSerial.Location = New System.Drawing.Point(8, 172)
        Me.LabelSoftwareSerial.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    End Sub

End Class
