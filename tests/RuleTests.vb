''' <summary>
''' Checks the control's text and image helpers directly on a CovertArtHandler that is never put on
''' a form: URL encoding, removing CD numbers and bracketed text, turning the search expression into
''' a regular expression, and resizing a cover. The pattern is read from the private SearchExp field
''' by reflection right after the expression box's text is set, so the test needs the box to update
''' the field at once.
''' </summary>
Public Class RuleTests
    ReadOnly Handler As New CoverArtLib.CovertArtHandler

    <Fact>
    Public Sub URLEncodeEscapesReservedCharactersAndEncodesLatinLettersAsUtf8()
        Assert.Equal("AC%2FDC%20%26%20Beyonc%C3%A9%20100%25-x.y_z", Handler.URLEncode("AC/DC & Beyoncé 100%-x.y_z"))
    End Sub

    <Fact>
    Public Sub CdInfoAndBracketedTextAreRemoved()
        Assert.Equal("great album ", Handler.RemCdInfo("great album cd1"))
        ' "vol. 2" goes together with its number, and the spaces on both sides of it stay, leaving
        ' two.
        Assert.Equal("best of  and more", Handler.RemCdInfo("best of vol. 2 and more"))
        ' A bare "cd" with no number after it is kept.
        Assert.Equal("album cd", Handler.RemCdInfo("album cd"))
        Assert.Equal("album   ", Handler.RemBrackets("album (2001) [live] {x}"))
    End Sub

    <Fact>
    Public Sub TheExpressionBecomesAPatternForTheEndOfThePath()
        Handler.Controls.Find("AAD_Regex", True)(0).Text = "\$artist\$album ($ignore)\"
        Dim Pattern As String = GetType(CoverArtLib.CovertArtHandler).GetField("SearchExp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Handler)
        Dim Found As Match = Regex.Match("D:\Music\The Testers\Great Album (2001)", Pattern)
        Assert.Equal("The Testers", Found.Groups("artist").Value)
        Assert.Equal("Great Album", Found.Groups("album").Value)
        ' The pattern has to end at the album's folder, so a file path one level below the album
        ' matches nothing.
        Assert.False(Regex.IsMatch("D:\Music\Great Album (2001)\01.mp3", Pattern))
    End Sub

    <Fact>
    Public Sub ResizeKeepsTheRatioAndFramesCentredWhenAsked()
        Dim Cover As New Bitmap(1000, 800)
        Graphics.FromImage(Cover).Clear(Color.Red)
        Assert.Equal(New Size(500, 400), Handler.ResizeAndReturn(Cover, 500, 500, False).Size)
        ' 1000x800 scaled into 128x128 gives 128x102, centred with about 13 empty rows above it,
        ' so the pixel at y 5 is fully transparent and the centre is red.
        Dim Framed As Bitmap = Handler.ResizeAndReturn(Cover, 128, 128, True)
        Assert.Equal(New Size(128, 128), Framed.Size)
        Assert.Equal(0, Framed.GetPixel(64, 5).A)
        Assert.Equal(Color.Red.ToArgb(), Framed.GetPixel(64, 64).ToArgb())
        Dim Small As New Bitmap(100, 80)
        ' A cover that already fits comes back as the same object, not a copy.
        Assert.Same(Small, Handler.ResizeAndReturn(Small, 500, 500, False))
    End Sub
End Class
