' Yerine geçen (stand-in): lisans bileşeni COwnerRegistration dosyalarda yok.
' Bu sürüm hiçbir anahtarı kabul etmez; program demo olarak çalışır.
Public Class COwnerRegistration

    Public Function IsKeyOK(ByVal sKey As String, ByVal sLicNo As String, ByVal sSrn As String) As Boolean
        Return False
    End Function

End Class
