''' <summary>
''' Class to expose the OLE IPictureDisp interface as a Visual Basic
''' Image class.
''' </summary>
Public Class PictureDispConverter
    Inherits AxHost
    Public Sub New()
        MyBase.New("56174C86-1546-4778-8EE6-B6AC606875E7")
    End Sub

    Public Shared Function Convert( _
        ByVal objIDispImage As Object) As Image
        ' GetPictureFromIPicture is a protected AxHost member, so this subclass is what reaches
        ' it. Mono does not implement it; a preview that already is an Image (or none) is handed on as it is.
        If objIDispImage Is Nothing OrElse TypeOf objIDispImage Is Image Then Return objIDispImage
        Convert = GetPictureFromIPicture(objIDispImage)
    End Function
End Class
