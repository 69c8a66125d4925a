<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegPage
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPage))
        Me.WebBrowserReg = New System.Windows.Forms.WebBrowser()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextPDMName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBoxPage = New System.Windows.Forms.PictureBox()
        Me.PictureBoxReg = New System.Windows.Forms.PictureBox()
        Me.TextMachID = New System.Windows.Forms.TextBox()
        Me.TextSoftID = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBoxPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxReg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowserReg
        '
        Me.WebBrowserReg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowserReg.Location = New System.Drawing.Point(12, 230)
        Me.WebBrowserReg.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserReg.Name = "WebBrowserReg"
        Me.WebBrowserReg.Size = New System.Drawing.Size(988, 611)
        Me.WebBrowserReg.TabIndex = 18
        Me.WebBrowserReg.Url = New System.Uri("", System.UriKind.Relative)
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextPDMName)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.PictureBoxPage)
        Me.GroupBox2.Controls.Add(Me.PictureBoxReg)
        Me.GroupBox2.Controls.Add(Me.TextMachID)
        Me.GroupBox2.Controls.Add(Me.TextSoftID)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(28, 13)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(935, 210)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "注册所需信息"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(328, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(351, 57)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "请将上述信息准确复制到下方注册页面。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如本机未联网，请扫右侧二维码注册，" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "或者发送邮件：info@vendor.example"
        '
        'TextPDMName
        '
        Me.TextPDMName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextPDMName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextPDMName.Location = New System.Drawing.Point(323, 95)
        Me.TextPDMName.Margin = New System.Windows.Forms.Padding(4)
        Me.TextPDMName.Name = "TextPDMName"
        Me.TextPDMName.ReadOnly = True
        Me.TextPDMName.Size = New System.Drawing.Size(390, 25)
        Me.TextPDMName.TabIndex = 104
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(227, 101)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 15)
        Me.Label2.TabIndex = 105
        Me.Label2.Text = "PDM库名称"
        '
        'PictureBoxPage
        '
        Me.PictureBoxPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxPage.ErrorImage = Nothing
        Me.PictureBoxPage.Image = CType(resources.GetObject("PictureBoxPage.Image"), System.Drawing.Image)
        Me.PictureBoxPage.InitialImage = Nothing
        Me.PictureBoxPage.Location = New System.Drawing.Point(18, 24)
        Me.PictureBoxPage.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBoxPage.Name = "PictureBoxPage"
        Me.PictureBoxPage.Size = New System.Drawing.Size(168, 170)
        Me.PictureBoxPage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxPage.TabIndex = 103
        Me.PictureBoxPage.TabStop = False
        '
        'PictureBoxReg
        '
        Me.PictureBoxReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxReg.ErrorImage = Nothing
        Me.PictureBoxReg.Image = CType(resources.GetObject("PictureBoxReg.Image"), System.Drawing.Image)
        Me.PictureBoxReg.InitialImage = Nothing
        Me.PictureBoxReg.Location = New System.Drawing.Point(731, 24)
        Me.PictureBoxReg.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBoxReg.Name = "PictureBoxReg"
        Me.PictureBoxReg.Size = New System.Drawing.Size(187, 170)
        Me.PictureBoxReg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxReg.TabIndex = 102
        Me.PictureBoxReg.TabStop = False
        '
        'TextMachID
        '
        Me.TextMachID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextMachID.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextMachID.Location = New System.Drawing.Point(323, 63)
        Me.TextMachID.Margin = New System.Windows.Forms.Padding(4)
        Me.TextMachID.Name = "TextMachID"
        Me.TextMachID.ReadOnly = True
        Me.TextMachID.Size = New System.Drawing.Size(390, 25)
        Me.TextMachID.TabIndex = 34
        '
        'TextSoftID
        '
        Me.TextSoftID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextSoftID.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextSoftID.Location = New System.Drawing.Point(323, 31)
        Me.TextSoftID.Margin = New System.Windows.Forms.Padding(4)
        Me.TextSoftID.Name = "TextSoftID"
        Me.TextSoftID.ReadOnly = True
        Me.TextSoftID.Size = New System.Drawing.Size(390, 25)
        Me.TextSoftID.TabIndex = 69
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(198, 37)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 15)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "软件编号/名称"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(221, 67)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 15)
        Me.Label8.TabIndex = 66
        Me.Label8.Text = "本机机器码"
        '
        'RegPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1012, 853)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.WebBrowserReg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RegPage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "在线注册"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBoxPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxReg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowserReg As WebBrowser
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TextMachID As TextBox
    Friend WithEvents TextSoftID As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents PictureBoxReg As PictureBox
    Friend WithEvents PictureBoxPage As PictureBox
    Friend WithEvents TextPDMName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
