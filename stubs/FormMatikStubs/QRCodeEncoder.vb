' Yerine geçen (stand-in): MessagingToolkit.QRCode paketi sunulmuyor. Kodlamayı QRCoder paketi yapar;
' yalnızca programın çağırdığı üyeler vardır.
Imports QRCoder

Namespace MessagingToolkit.QRCode.Codec

    Public Class QRCodeEncoder

        Public Enum ENCODE_MODE
            ALPHA_NUMERIC
            NUMERIC
            [BYTE]
        End Enum

        Public Enum ERROR_CORRECTION
            L
            M
            Q
            H
        End Enum

        Public Property QRCodeBackgroundColor As Color = Color.White
        Public Property QRCodeForegroundColor As Color = Color.Black
        Public Property CharacterSet As String = "UTF-8"
        Public Property QRCodeScale As Integer = 4
        Public Property QRCodeEncodeMode As ENCODE_MODE = ENCODE_MODE.BYTE
        Public Property QRCodeErrorCorrect As ERROR_CORRECTION = ERROR_CORRECTION.M

        Public Function Encode(ByVal content As String) As Bitmap
            Dim Seviye As QRCodeGenerator.ECCLevel = CType([Enum].Parse(GetType(QRCodeGenerator.ECCLevel), QRCodeErrorCorrect.ToString), QRCodeGenerator.ECCLevel)
            Using Uretici As New QRCodeGenerator()
                Dim Veri As QRCodeData = Uretici.CreateQrCode(If(content, ""), Seviye, CharacterSet.ToUpperInvariant = "UTF-8")
                Using Kod As New QRCoder.QRCode(Veri)
                    Return Kod.GetGraphic(QRCodeScale, QRCodeForegroundColor, QRCodeBackgroundColor, False)
                End Using
            End Using
        End Function

    End Class

End Namespace
