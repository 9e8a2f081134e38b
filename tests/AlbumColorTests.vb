''' <summary>
''' Checks that palette index 16 maps to 26367 and that each index from 1 to 40 maps back to itself.
''' </summary>
Public Class AlbumColorTests

    <Fact>
    Public Sub PaletteIndexMapsToColourAndBack()
        Assert.Equal(26367, cAlbum1.GetAlbumRGBColor(16))
        For i As Integer = 1 To 40
            Assert.Equal(i, cAlbum1.GetAlbumColorIndex(cAlbum1.GetAlbumRGBColor(i)))
        Next
    End Sub

End Class
