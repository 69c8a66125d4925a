''' <summary>
''' Dialog that joins G_ComName with G_MCID and G_VaultName by hyphens for display, calls RegLoad,
''' then loads G_RegPage into the embedded browser.
''' </summary>
Public Class RegPage

    Private Sub RegPage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextSoftID.Text = G_SOFT_ID
        TextMachID.Text = G_ComName + "-" + G_MCID
        TextPDMName.Text = G_ComName + "-" + G_VaultName
        Call RegLoad()
        WebBrowserReg.Navigate(G_RegPage)
    End Sub

    Private Sub PictureBoxPage_Click(sender As Object, e As EventArgs) Handles PictureBoxPage.Click
        System.Diagnostics.Process.Start(G_MainPage)
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' The mailto: prefix makes the shell open a new message addressed to Email.
        System.Diagnostics.Process.Start("mailto:" + Email)
    End Sub

End Class
