Partial Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeRegistrationAndAboutTabs()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvBOMToolsForSW))
        '
        'LabelSoftwareSerial
        '
        Me.LabelSoftwareSerial.Name = "LabelSoftwareSerial"
        Me.LabelSoftwareSerial.Size = New System.Drawing.Size(233, 15)
        Me.LabelSoftwareSerial.TabIndex = 72
        Me.LabelSoftwareSerial.Text = "请根据机器码或正版SW系列号注册"
        '
        'LabelSerialPrompt
        '
        Me.LabelSerialPrompt.AutoSize = True
        Me.LabelSerialPrompt.ForeColor = System.Drawing.Color.Maroon
        Me.LabelSerialPrompt.Location = New System.Drawing.Point(8, 248)
        Me.LabelSerialPrompt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSerialPrompt.Name = "LabelSerialPrompt"
        Me.LabelSerialPrompt.Size = New System.Drawing.Size(52, 15)
        Me.LabelSerialPrompt.TabIndex = 75
        Me.LabelSerialPrompt.Text = "系列号"
        '
        'TextSWSN
        '
        Me.TextSWSN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextSWSN.Location = New System.Drawing.Point(123, 242)
        Me.TextSWSN.Margin = New System.Windows.Forms.Padding(4)
        Me.TextSWSN.Name = "TextSWSN"
        Me.TextSWSN.ReadOnly = True
        Me.TextSWSN.Size = New System.Drawing.Size(476, 25)
        Me.TextSWSN.TabIndex = 74
        '
        'LabelComputerName
        '
        Me.LabelComputerName.AutoSize = True
        Me.LabelComputerName.ForeColor = System.Drawing.Color.Maroon
        Me.LabelComputerName.Location = New System.Drawing.Point(8, 210)
        Me.LabelComputerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelComputerName.Name = "LabelComputerName"
        Me.LabelComputerName.Size = New System.Drawing.Size(52, 15)
        Me.LabelComputerName.TabIndex = 73
        Me.LabelComputerName.Text = "机器码"
        '
        'TextMachID
        '
        Me.TextMachID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextMachID.ForeColor = System.Drawing.Color.Blue
        Me.TextMachID.Location = New System.Drawing.Point(123, 206)
        Me.TextMachID.Margin = New System.Windows.Forms.Padding(4)
        Me.TextMachID.Name = "TextMachID"
        Me.TextMachID.ReadOnly = True
        Me.TextMachID.Size = New System.Drawing.Size(476, 25)
        Me.TextMachID.TabIndex = 72
        '
        'TextSoftID
        '
        Me.TextSoftID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextSoftID.Location = New System.Drawing.Point(123, 38)
        Me.TextSoftID.Margin = New System.Windows.Forms.Padding(4)
        Me.TextSoftID.Name = "TextSoftID"
        Me.TextSoftID.ReadOnly = True
        Me.TextSoftID.Size = New System.Drawing.Size(476, 25)
        Me.TextSoftID.TabIndex = 71
        '
        'LabelSoftID
        '
        Me.LabelSoftID.AutoSize = True
        Me.LabelSoftID.Location = New System.Drawing.Point(8, 41)
        Me.LabelSoftID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSoftID.Name = "LabelSoftID"
        Me.LabelSoftID.Size = New System.Drawing.Size(67, 15)
        Me.LabelSoftID.TabIndex = 70
        Me.LabelSoftID.Text = "软件编号"
        '
        'LabelMachID
        '
        Me.LabelMachID.AutoSize = True
        Me.LabelMachID.Location = New System.Drawing.Point(8, 81)
        Me.LabelMachID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMachID.Name = "LabelMachID"
        Me.LabelMachID.Size = New System.Drawing.Size(67, 15)
        Me.LabelMachID.TabIndex = 66
        Me.LabelMachID.Text = "公司名称"
        '
        'S_ComName
        '
        Me.S_ComName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.S_ComName.Location = New System.Drawing.Point(123, 78)
        Me.S_ComName.Margin = New System.Windows.Forms.Padding(4)
        Me.S_ComName.Name = "S_ComName"
        Me.S_ComName.ReadOnly = True
        Me.S_ComName.Size = New System.Drawing.Size(353, 25)
        Me.S_ComName.TabIndex = 34
        '
        'btnGetID
        '
        Me.btnGetID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGetID.Location = New System.Drawing.Point(767, 468)
        Me.btnGetID.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGetID.Name = "btnGetID"
        Me.btnGetID.Size = New System.Drawing.Size(87, 38)
        Me.btnGetID.TabIndex = 89
        Me.btnGetID.Text = "刷新"
        Me.btnGetID.UseVisualStyleBackColor = True
        '
        'LabelAbout
        '
        Me.LabelAbout.AutoSize = True
        Me.LabelAbout.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelAbout.ForeColor = System.Drawing.Color.DarkBlue
        Me.LabelAbout.Location = New System.Drawing.Point(72, 532)
        Me.LabelAbout.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAbout.Name = "LabelAbout"
        Me.LabelAbout.Size = New System.Drawing.Size(541, 38)
        Me.LabelAbout.TabIndex = 88
        Me.LabelAbout.Text = "注意：在获取机器码时，不要插入移动硬盘、U盘等外接硬件。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如果授权失败，请先弹出并点击刷新按钮，以便重新检查授权。"
        '
        'GroupAbout
        '
        Me.GroupAbout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupAbout.Controls.Add(Me.Label32)
        Me.GroupAbout.Controls.Add(Me.S_AutoWorksLic)
        Me.GroupAbout.Controls.Add(Me.New_SN)
        Me.GroupAbout.Controls.Add(Me.SerialNumber)
        Me.GroupAbout.Location = New System.Drawing.Point(675, 214)
        Me.GroupAbout.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupAbout.Name = "GroupAbout"
        Me.GroupAbout.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupAbout.Size = New System.Drawing.Size(564, 231)
        Me.GroupAbout.TabIndex = 84
        Me.GroupAbout.TabStop = False
        Me.GroupAbout.Text = "授权码"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label32.Location = New System.Drawing.Point(45, 38)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(347, 75)
        Me.Label32.TabIndex = 106
        Me.Label32.Text = "1、""点击修改""公司名称，然后""点击保存""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2、复制""机器码""，发送给您的服务商" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3、勾选""修改注册码""，将收到的注册码输入" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4、""点击授权""，提示授权成功即可正常使用" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "5、更多设置和使用方法，参见help文件夹中的文档"
        '
        'S_AutoWorksLic
        '
        Me.S_AutoWorksLic.AutoSize = True
        Me.S_AutoWorksLic.Location = New System.Drawing.Point(29, 190)
        Me.S_AutoWorksLic.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.S_AutoWorksLic.Name = "S_AutoWorksLic"
        Me.S_AutoWorksLic.Size = New System.Drawing.Size(343, 19)
        Me.S_AutoWorksLic.TabIndex = 105
        Me.S_AutoWorksLic.Text = "MelvoVia统一授权（MelvoVia.AutoWorks）"
        Me.S_AutoWorksLic.UseVisualStyleBackColor = True
        '
        'New_SN
        '
        Me.New_SN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.New_SN.AutoSize = True
        Me.New_SN.Location = New System.Drawing.Point(431, 140)
        Me.New_SN.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.New_SN.Name = "New_SN"
        Me.New_SN.Size = New System.Drawing.Size(104, 19)
        Me.New_SN.TabIndex = 101
        Me.New_SN.Text = "修改注册码"
        Me.New_SN.UseVisualStyleBackColor = True
        '
        'SerialNumber
        '
        Me.SerialNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SerialNumber.Location = New System.Drawing.Point(29, 139)
        Me.SerialNumber.Margin = New System.Windows.Forms.Padding(4)
        Me.SerialNumber.Name = "SerialNumber"
        Me.SerialNumber.ReadOnly = True
        Me.SerialNumber.Size = New System.Drawing.Size(373, 25)
        Me.SerialNumber.TabIndex = 34
        '
        'PictureBoxMain
        '
        Me.PictureBoxMain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxMain.ErrorImage = Nothing
        Me.PictureBoxMain.Image = CType(resources.GetObject("PictureBoxMain.Image"), System.Drawing.Image)
        Me.PictureBoxMain.InitialImage = Nothing
        Me.PictureBoxMain.Location = New System.Drawing.Point(40, 38)
        Me.PictureBoxMain.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBoxMain.Name = "PictureBoxMain"
        Me.PictureBoxMain.Size = New System.Drawing.Size(136, 139)
        Me.PictureBoxMain.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxMain.TabIndex = 101
        Me.PictureBoxMain.TabStop = False
        Me.PictureBoxMain.Tag = ""
        '
        'TabPageAbout
        '
        Me.TabPageAbout.Controls.Add(Me.PictureMELTENEX)
        Me.TabPageAbout.Controls.Add(Me.TextAbout)
        Me.TabPageAbout.Location = New System.Drawing.Point(4, 25)
        Me.TabPageAbout.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPageAbout.Name = "TabPageAbout"
        Me.TabPageAbout.Size = New System.Drawing.Size(1268, 651)
        Me.TabPageAbout.TabIndex = 3
        Me.TabPageAbout.Text = "关于"
        Me.TabPageAbout.UseVisualStyleBackColor = True
        '
        'PictureMELTENEX
        '
        Me.PictureMELTENEX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureMELTENEX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureMELTENEX.ErrorImage = Nothing
        Me.PictureMELTENEX.Image = CType(resources.GetObject("PictureMELTENEX.Image"), System.Drawing.Image)
        Me.PictureMELTENEX.InitialImage = Nothing
        Me.PictureMELTENEX.Location = New System.Drawing.Point(1085, 22)
        Me.PictureMELTENEX.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureMELTENEX.Name = "PictureMELTENEX"
        Me.PictureMELTENEX.Size = New System.Drawing.Size(139, 138)
        Me.PictureMELTENEX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureMELTENEX.TabIndex = 198
        Me.PictureMELTENEX.TabStop = False
        '
        'TextAbout
        '
        Me.TextAbout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextAbout.BackColor = System.Drawing.Color.White
        Me.TextAbout.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextAbout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TextAbout.Location = New System.Drawing.Point(5, 4)
        Me.TextAbout.Margin = New System.Windows.Forms.Padding(4)
        Me.TextAbout.Multiline = True
        Me.TextAbout.Name = "TextAbout"
        Me.TextAbout.ReadOnly = True
        Me.TextAbout.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextAbout.Size = New System.Drawing.Size(1257, 640)
        Me.TextAbout.TabIndex = 74
        '
        'AdvBOMToolsForSW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 686)
        Me.Controls.Add(Me.TabControlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "AdvBOMToolsForSW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SOLIDWORKS高级BOM及ERP接口工具"
        CType(Me.DataGridViewFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlMain.ResumeLayout(False)
        Me.TabPageMain.ResumeLayout(False)
        Me.TabPageMain.PerformLayout()
        CType(Me.DataGridViewPrj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureYDSF2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagePreData.ResumeLayout(False)
        Me.TabPagePreData.PerformLayout()
        Me.TabControlPreTable.ResumeLayout(False)
        Me.TabPagePre1.ResumeLayout(False)
        CType(Me.DataGridViewPreView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PreView1.ResumeLayout(False)
        Me.TabPagePre2.ResumeLayout(False)
        CType(Me.DataGridViewPreView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PreView2.ResumeLayout(False)
        Me.TabPagePre3.ResumeLayout(False)
        CType(Me.DataGridViewPreView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PreView3.ResumeLayout(False)
        Me.TabPageTable.ResumeLayout(False)
        Me.TabControlData.ResumeLayout(False)
        Me.TabPageERP.ResumeLayout(False)
        Me.TabPageERP.PerformLayout()
        Me.TabControlERP.ResumeLayout(False)
        Me.ERPITEM.ResumeLayout(False)
        CType(Me.DataGridViewERPITEM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ERPBOM.ResumeLayout(False)
        CType(Me.DataGridViewERPBOM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ERPBOM2.ResumeLayout(False)
        CType(Me.DataGridViewERPBOM2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageMat.ResumeLayout(False)
        Me.TabPageMat.PerformLayout()
        CType(Me.DataGridViewTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageCheck.ResumeLayout(False)
        Me.TabPageCheck.PerformLayout()
        CType(Me.DataGridViewCheckList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CHK_Main.ResumeLayout(False)
        Me.TabPageMyMenu.ResumeLayout(False)
        Me.TabPageMyMenu.PerformLayout()
        Me.TabPageSet.ResumeLayout(False)
        Me.TabControlSet.ResumeLayout(False)
        Me.TAB002001.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupDataSource.ResumeLayout(False)
        Me.GroupDataSource.PerformLayout()
        Me.GroupBOMEdit.ResumeLayout(False)
        Me.GroupBOMEdit.PerformLayout()
        Me.TAB002007.ResumeLayout(False)
        Me.TAB002007.PerformLayout()
        CType(Me.DataGridViewBOMOpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewBOMList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BomOpt.ResumeLayout(False)
        Me.TAB002002.ResumeLayout(False)
        Me.TAB002002.PerformLayout()
        Me.TAB002003.ResumeLayout(False)
        Me.TAB002003.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TAB002004.ResumeLayout(False)
        Me.TAB002004.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TAB002006.ResumeLayout(False)
        Me.TAB002006.PerformLayout()
        Me.TabPageReg.ResumeLayout(False)
        Me.TabPageReg.PerformLayout()
        CType(Me.MyLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupRegistration.ResumeLayout(False)
        Me.GroupRegistration.PerformLayout()
        Me.GroupAbout.ResumeLayout(False)
        Me.GroupAbout.PerformLayout()
        CType(Me.PictureBoxMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAbout.ResumeLayout(False)
        Me.TabPageAbout.PerformLayout()
        CType(Me.PictureMELTENEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
