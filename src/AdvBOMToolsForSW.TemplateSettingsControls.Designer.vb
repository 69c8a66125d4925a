Partial Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPre3_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPre3_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPre3_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAB002001 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowsePath As System.Windows.Forms.Button
    Friend WithEvents InputExcel As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseExcel As System.Windows.Forms.Button
    Friend WithEvents S_LibPartsPlus As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents S_DrwBOMTMName As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label_ex As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents S_FormatPath As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TAB002007 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridViewBOMList As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewBOMOpt As System.Windows.Forms.DataGridView
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents BomOpt As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 添加列ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 插入列ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左移列ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右移列ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 保存模板设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents 删除列ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S_OfficeOpenXml As System.Windows.Forms.CheckBox
    Friend WithEvents btnT As System.Windows.Forms.Button
End Class
