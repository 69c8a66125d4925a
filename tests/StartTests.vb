''' <summary>
''' Starts the form once and checks that loading it leaves a settings file beside the executable,
''' the first task selected, the 结构BOM report type offered, an unregistered licence state and no
''' reported messages.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainLoadCreatesSettingsAndShowsFirstTaskUnregistered()
        Dim form = StartForm()
        Try
            Assert.True(File.Exists(Path.Combine(Application.StartupPath, G_Config)))
            Assert.True(G_ConfigFileOK)
            Assert.Equal("输出报表", form.ComboBoxTask.Text)
            Assert.Contains("结构BOM", form.ComboBoxBOMType2.Items.Cast(Of String))
            Assert.False(G_RegOK)
            Assert.Contains("未注册", form.LabelLic.Text)
            Assert.Empty(Messages)
        Finally
            form.Close()
        End Try
    End Sub
End Class
