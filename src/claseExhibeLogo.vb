''' <summary>
''' Shows the logos named in Module1 in the main window's pictures. A logo that cannot be read
''' leaves the picture's placeholder, as the other forms do with sierra1x.png.
''' </summary>
Public Class claseExhibeLogo

    Public Sub clase_ExhibeLogo()
        Try
            My.Forms.Form1.PicSierra.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Module1.modLogoSierra)))
        Catch ex As Exception
        End Try
        Try
            My.Forms.Form1.PicLogo.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Module1.modLogoChico)))
        Catch ex As Exception
        End Try
    End Sub

End Class
