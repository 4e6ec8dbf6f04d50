' Yerine geçen (stand-in): PDFsharp fontları Windows GDI'dan okur; burada GDI yoktur.
' Her font adı için makinenin TrueType dosyasını fontconfig'in fc-match komutuyla bulur.
Imports PdfSharp.Fonts

Public Class SistemFontlari
    Implements IFontResolver

    Private ReadOnly Dosyalar As New Dictionary(Of String, Byte())

    Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo(familyName & ":" & If(isBold, "bold", "regular") & ":" & If(isItalic, "italic", "roman"))
    End Function

    Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
        SyncLock Dosyalar
            If Not Dosyalar.ContainsKey(faceName) Then
                Dim Parca() As String = faceName.Split(":"c)
                Dim Bilgi As New ProcessStartInfo("fc-match", "-f %{file} """ & Parca(0) & ":weight=" & If(Parca(1) = "bold", "bold", "regular") & ":slant=" & Parca(2) & ":fontformat=TrueType""")
                Bilgi.UseShellExecute = False
                Bilgi.RedirectStandardOutput = True
                Using Islem As Process = Process.Start(Bilgi)
                    Dim Yol As String = Islem.StandardOutput.ReadToEnd().Trim()
                    Islem.WaitForExit()
                    Dosyalar(faceName) = IO.File.ReadAllBytes(Yol)
                End Using
            End If
            Return Dosyalar(faceName)
        End SyncLock
    End Function

End Class
