' 替身：条码库 BarcodeLib 的 Barcode，交给 ZXing.Net 0.16.11。
' 只写 Button1_Click_1 一路（BarCode128B）用到的成员。
Imports System.Drawing
Imports ZXing
Imports ZXing.OneD
Imports ZXing.Rendering

Namespace BarcodeLib
    Public Enum TYPE
        CODE128B
    End Enum

    ' ZXing 把条码画在图片正中
    Public Enum AlignmentPositions
        CENTER
    End Enum

    Public Class Barcode
        Public Property IncludeLabel As Boolean
        Public Property Alignment As AlignmentPositions
        Public Property Width As Integer = 300
        Public Property Height As Integer = 150
        Public Property RotateFlipType As RotateFlipType = RotateFlipType.RotateNoneFlipNone
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = Color.Black

        ''' <summary>
        ''' iType is ignored and the result is always Code 128 set B, unlike BarcodeLib, which
        ''' encodes the symbology passed in.
        ''' </summary>
        Public Function Encode(iType As TYPE, StringToEncode As String) As Image
            Dim w As New BarcodeWriter With {
                .Format = BarcodeFormat.CODE_128,
                .Options = New Code128EncodingOptions With {.ForceCodesetB = True, .Width = Width, .Height = Height, .PureBarcode = Not IncludeLabel},
                .Renderer = New BitmapRenderer With {.Foreground = ForeColor, .Background = BackColor}}
            Dim img As Bitmap = w.Write(StringToEncode)
            img.RotateFlip(RotateFlipType)
            Return img
        End Function
    End Class
End Namespace
