Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: starts the real main form (Main_Load runs on Show), calls its private members as the
''' program does, and answers every message box the code opens (recorded in Messages, answered with
''' the box's default button, except "open the file?") so that no test waits on a dialog.
''' </summary>
Public Module FormHarness
    Public Messages As New List(Of String)
    Private WithEvents Closer As Timer

    ''' <summary>A fresh settings file beside the executable, then the main form shown and loaded.</summary>
    Public Function StartForm(Optional freshSettings As Boolean = True) As AdvBOMToolsForSW
        If freshSettings Then
            For Each f In {G_Config, G_MatDb}
                If File.Exists(Path.Combine(Application.StartupPath, f)) Then File.Delete(Path.Combine(Application.StartupPath, f))
            Next
        End If
        Messages.Clear()
        If Closer Is Nothing Then Closer = New Timer With {.Interval = 100} : Closer.Start()
        Dim form As New AdvBOMToolsForSW()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType.Name.Contains("MessageBox") Then
                Dim fld = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim text As String = If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text)
                Messages.Add(text)
                ' "open the written file?" is declined: that would start an outside program.
                If f.AcceptButton IsNot Nothing And Not text.Contains("是否打开") Then f.AcceptButton.PerformClick() Else f.Close()
            End If
        Next
    End Sub

    ''' <summary>Calls a member of the form by name, private ones included.</summary>
    Public Function Run(form As Object, name As String, ParamArray args() As Object) As Object
        Dim m = form.GetType.GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).First(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
        Try
            Return m.Invoke(form, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Reads or writes a private field of the form.</summary>
    Public Function Field(form As Object, name As String) As Object
        Return form.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Public Sub SetField(form As Object, name As String, value As Object)
        form.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    ''' <summary>A copy of tests/data/sub in a new temporary folder, as a Windows-style path ending in "\".</summary>
    Public Function CopyData(subFolder As String) As String
        Dim dest = Path.Combine(Path.GetTempPath(), "advbom-" & Guid.NewGuid.ToString("N"))
        Dim src = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", subFolder)
        For Each f In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Dim t = Path.Combine(dest, f.Substring(src.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(t))
            File.Copy(f, t)
        Next
        Return Replace(dest, "/", "\") & "\"
    End Function
End Module
