' 替身：条码库 DotNetBarcode（全局命名空间的类），交给 ZXing.Net 0.16.11。
' 只写 Button1_Click_1 一路（QRCode、BarCode39）用到的成员。
Imports System.Drawing
Imports System.Drawing.Imaging
Imports ZXing
Imports ZXing.Common
Imports ZXing.Rendering

Public Class DotNetBarcode
    Public Enum Types
        QRCode
        BarCode39
    End Enum

    Public Property Type As Types
    Public Property BarColor As Color = Color.Black
    Public Property BackGroundColor As Color = Color.White
    ' ZXing 的文字与条同色，此值不起作用
    Public Property FontColor As Color = Color.Black
    Public Property FontSize As Single = 10

    ' 二维码，每个模块 Size 像素，存为 PNG
    Public Sub QRSave(Code As String, FileName As String, Size As Integer)
        Dim w As New BarcodeWriter With {.Format = BarcodeFormat.QR_CODE, .Options = New EncodingOptions With {.Width = 0, .Height = 0}}
        Dim m As BitMatrix = w.Encode(Code)
        w.Options.Width = m.Width * Size
        w.Options.Height = m.Height * Size
        Using b As Bitmap = w.Write(Code)
            b.Save(FileName, ImageFormat.Png)
        End Using
    End Sub

    ' Type 所指的条码，Width×Height 像素，码下印出内容，存为 PNG
    Public Sub Save(Code As String, FileName As String, Width As Integer, Height As Integer)
        Dim w As New BarcodeWriter With {
            .Format = If(Type = Types.QRCode, BarcodeFormat.QR_CODE, BarcodeFormat.CODE_39),
            .Options = New EncodingOptions With {.Width = Width, .Height = Height},
            .Renderer = New BitmapRenderer With {.Foreground = BarColor, .Background = BackGroundColor, .TextFont = New Font("Arial", FontSize, GraphicsUnit.Pixel)}}
        Using b As Bitmap = w.Write(Code)
            b.Save(FileName, ImageFormat.Png)
        End Using
    End Sub
End Class
