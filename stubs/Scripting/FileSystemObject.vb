' Stand-in for the Windows COM library "Scripting.FileSystemObject" (scrrun): GetFolder with a folder's
' Files, SubFolders, Path and Count, handing on to System.IO. "\" is read as a folder separator and paths
' are handed to the program with "\", as the program splits them there.
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Partial Public Class FileSystemObject
        Public Function GetFolder(ByVal folderPath As String) As Folder
            Dim f = New Folder(folderPath)
            If Not System.IO.Directory.Exists(f.NativePath) Then Throw New System.IO.DirectoryNotFoundException(folderPath)
            Return f
        End Function
    End Class

    Partial Public Class Folder
        Public ReadOnly NativePath As String

        Public Sub New(ByVal folderPath As String)
            NativePath = System.IO.Path.GetFullPath(folderPath.Replace("\"c, System.IO.Path.DirectorySeparatorChar)).TrimEnd(System.IO.Path.DirectorySeparatorChar)
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return NativePath.Replace(System.IO.Path.DirectorySeparatorChar, "\"c)
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return System.IO.Path.GetFileName(NativePath)
            End Get
        End Property

        ''' <summary>
        ''' Returns a list sorted by path and indexed by position, whereas the Scripting Files
        ''' collection is keyed by file name.
        ''' </summary>
        Public ReadOnly Property Files As List(Of File)
            Get
                Return System.IO.Directory.GetFiles(NativePath).OrderBy(Function(p) p).Select(Function(p) New File(p)).ToList()
            End Get
        End Property

        Public ReadOnly Property SubFolders As List(Of Folder)
            Get
                Return System.IO.Directory.GetDirectories(NativePath).OrderBy(Function(p) p).Select(Function(p) New Folder(p)).ToList()
            End Get
        End Property
    End Class

    Partial Public Class File
        Public ReadOnly NativePath As String

        Public Sub New(ByVal filePath As String)
            NativePath = filePath
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return NativePath.Replace(System.IO.Path.DirectorySeparatorChar, "\"c)
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return System.IO.Path.GetFileName(NativePath)
            End Get
        End Property
    End Class

End Namespace
