' Stand-in for MessagingToolkit.QRCode.Codec.QRCodeEncoder, with the members its callers use. The
' QR symbol itself is made by ZXing.Net; this class draws it as a bitmap, QRCodeScale pixels a
' module, in the foreground colour on white.
Imports System.Drawing
Imports ZXing
Imports ZXing.QrCode.Internal

Namespace MessagingToolkit.QRCode.Codec

    Public Class QRCodeEncoder

        Public Enum ERROR_CORRECTION
            L
            M
            Q
            H
        End Enum

        Public Property QRCodeErrorCorrect As ERROR_CORRECTION = ERROR_CORRECTION.M
        Public Property QRCodeScale As Integer = 4
        Public Property QRCodeForegroundColor As Color = Color.Black

        Public Function Encode(ByVal content As String) As Bitmap
            Dim levels() As ErrorCorrectionLevel = {ErrorCorrectionLevel.L, ErrorCorrectionLevel.M, ErrorCorrectionLevel.Q, ErrorCorrectionLevel.H}
            Dim hints As New Dictionary(Of EncodeHintType, Object)
            hints(EncodeHintType.ERROR_CORRECTION) = levels(QRCodeErrorCorrect)
            hints(EncodeHintType.MARGIN) = 0
            Dim matrix As Common.BitMatrix = New ZXing.QrCode.QRCodeWriter().encode(content, BarcodeFormat.QR_CODE, 0, 0, hints)
            Dim scale As Integer = Math.Max(1, QRCodeScale)
            Dim image As New Bitmap(matrix.Width * scale, matrix.Height * scale)
            Using g As Graphics = Graphics.FromImage(image), brush As New SolidBrush(QRCodeForegroundColor)
                g.Clear(Color.White)
                For y As Integer = 0 To matrix.Height - 1
                    For x As Integer = 0 To matrix.Width - 1
                        If matrix(x, y) Then g.FillRectangle(brush, x * scale, y * scale, scale, scale)
                    Next
                Next
            End Using
            Return image
        End Function

    End Class

End Namespace
