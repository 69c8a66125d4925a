Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The class name used as a value here gives the default form instance.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AdvBOMToolsForSW.AdvBOMToolsForSW
        End Sub
    End Class
End Namespace
