''' <summary>
''' Form that puts the text in G_SksInfo into RichTextInfo on load and passes G_MainPage or
''' G_MoreInfo to the shell when the picture or links are clicked; LinkReg opens RegPage modally.
''' </summary>
Public Class MelvoViaSoft
    Private Sub MelvoViaSoft_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RichTextInfo.Text = G_SksInfo
    End Sub
    Private Sub PictureSKS_Click(sender As Object, e As EventArgs) Handles PictureSKS.Click
        System.Diagnostics.Process.Start(G_MainPage)
    End Sub
    Private Sub LinkAbout_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkAbout.LinkClicked
        System.Diagnostics.Process.Start(G_MainPage)
    End Sub
    Private Sub LinkAdv_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkAdv.LinkClicked
        System.Diagnostics.Process.Start(G_MoreInfo)
    End Sub

    Private Sub LinkReg_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkReg.LinkClicked
        Dim myRegpage As New RegPage
        myRegpage.ShowDialog()
        ' ShowDialog returns only once RegPage closes, so the dialog is disposed here after use.
        myRegpage.Dispose()
    End Sub

End Class
