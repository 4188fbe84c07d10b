''' <summary>
''' Runs whole cover searches against the local cover services, which this process reaches as its
''' web proxy. Each test builds a library with one album folder that lacks a cover, scans it,
''' selects that folder in the output and searches. Amazon's answers come first in the preview list
''' and have an empty title, and Yahoo's answers follow, titled "Artist - Album". Each item's text
''' ends in a line feed-free carriage return and the cover's size, which the tests use to find the
''' expected colour.
''' </summary>
Public Class SearchTests
    Const SecretKey As String = "YOUR_AWS_SECRET_KEY"
    ReadOnly Library As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    ' The "&" in the artist is sent encoded to both services.
    ReadOnly Album As String = Path.Combine(Library, "Testers & Co", "Great Album (2001) CD1")
    ''' <summary>
    ''' Each drawn cover has its own size and colour, so a thumbnail's centre pixel shows which file
    ''' it came from.
    ''' </summary>
    ReadOnly Colours As New Dictionary(Of String, Color) From {{"640x480", Color.Blue}, {"300x200", Color.Red}, {"200x100", Color.Lime}}

    ' Draws the stand-in's catalogue, one file not an image, and starts the stand-in with the given key as
    ' the proxy of this process.
    Sub StartServices(ByVal Key As String)
        Dim Covers As String = Path.Combine(Library, "covers")
        Directory.CreateDirectory(Covers)
        ' The empty 01.mp3 makes the album a music folder without a cover, so the scan lists it.
        Directory.CreateDirectory(Album)
        File.WriteAllBytes(Path.Combine(Album, "01.mp3"), {})
        Draw(Path.Combine(Covers, "Testers & Co - Great Album.png"), 300, 200, Color.Red)
        Draw(Path.Combine(Covers, "Testers & Co - Great Album Deluxe.bmp"), 640, 480, Color.Blue)
        Draw(Path.Combine(Covers, "Other Band - Great Album.png"), 200, 100, Color.Lime)
        File.WriteAllText(Path.Combine(Covers, "Testers & Co - Great Album Broken.gif"), "no image")
        ' Port 0 lets the system pick a free port; the proxy then points at the port that was
        ' actually taken.
        Dim Services As Net.Sockets.TcpListener = CoverServices.Start(0, Covers, Key)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & CType(Services.LocalEndpoint, Net.IPEndPoint).Port)
    End Sub

    Shared Sub Draw(ByVal FileName As String, ByVal Width As Integer, ByVal Height As Integer, ByVal Colour As Color)
        Using Cover As New Bitmap(Width, Height), Pen As Graphics = Graphics.FromImage(Cover)
            Pen.Clear(Colour)
            Cover.Save(FileName, If(FileName.EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Bmp))
        End Using
    End Sub

    ' Scans the library, selects the album's folder and searches its covers with the given expression.
    Function Search(ByVal Expression As String, Optional ByVal Key As String = SecretKey, Optional ByVal LeaveOutArtist As Boolean = False) As Host
        StartServices(Key)
        Dim H As New Host
        ' Mono raises no TextChanged when the text goes back to the item that is still selected.
        H.Find(Of ComboBox)("AAD_Regex").SelectedIndex = -1
        H.Find(Of ComboBox)("AAD_Regex").Text = Expression
        H.Find(Of ComboBox)("AAD_Covername").Text = "cover.jpg"
        H.Find(Of CheckBox)("AAD_Opt_RemoveCdInfo").Checked = True
        H.Find(Of CheckBox)("AAD_Opt_RemoveBrackets").Checked = True
        H.Find(Of CheckBox)("AAD_Opt_RemoveArtistName").Checked = LeaveOutArtist
        H.Find(Of TextBox)("AAD_WorkingDir").Text = Library
        H.Find(Of Button)("AAD_MissingCovers").PerformClick()
        ' Item 0 is the header line, so 1 is the only folder found.
        H.Find(Of ListBox)("AAD_Output").SelectedIndex = 1
        H.Find(Of Button)("AAD_CoverSearch").PerformClick()
        Return H
    End Function

    Function Covers(ByVal H As Host) As String()
        Return H.Find(Of ListView)("AAD_Preview").Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text).ToArray()
    End Function

    <Fact>
    Public Sub SearchShowsTheAlbumsCoversFromBothServicesEachWithItsOwnThumbnail()
        Using H As Host = Search("/$artist/$album")
            ' Both services list the catalogue in ordinal file name order, where " Broken" and "
            ' Deluxe" sort before ".png" because a space comes before a dot. The broken file gives
            ' no item, which leaves Deluxe (640x480) and then the plain album (300x200), first
            ' from Amazon and then from Yahoo. Other Band's cover is left out because its artist
            ' does not match.
            Assert.Equal({vbCr & "640x480", vbCr & "300x200", "Testers & Co - Great Album Deluxe" & vbCr & "640x480", "Testers & Co - Great Album" & vbCr & "300x200"}, Covers(H))
            Dim List As ListView = H.Find(Of ListView)("AAD_Preview")
            For Each Item As ListViewItem In List.Items
                Dim Thumbnail As Bitmap = List.LargeImageList.Images(Item.ImageIndex)
                Assert.Equal(New Size(128, 128), Thumbnail.Size)
                Assert.Equal(Colours(Item.Text.Split(vbCr)(1)).ToArgb(), Thumbnail.GetPixel(64, 64).ToArgb())
            Next
            ' The file that is no image fails to download, once from each service.
            Assert.Equal(2, H.Messages.Count)
            Assert.All(H.Messages, Sub(Message) Assert.StartsWith("An error occured while downloading cover art file", Message))
        End Using
    End Sub

    <Fact>
    Public Sub LeavingOutTheArtistFindsOtherArtistsCovers()
        Using H As Host = Search("/$artist/$album", LeaveOutArtist:=True)
            Assert.Contains("Other Band - Great Album" & vbCr & "200x100", Covers(H))
            ' The item with an empty title is Amazon's listing of the same cover.
            Assert.Contains(vbCr & "200x100", Covers(H))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedServiceShowsItsMessageAndTheOtherServicesCoversStillShow()
        Using H As Host = Search("/$artist/$album", Key:="another key")
            Assert.StartsWith("An error occured while contacting Amazon Web Services", H.Messages(0))
            Assert.Equal({"Testers & Co - Great Album Deluxe" & vbCr & "640x480", "Testers & Co - Great Album" & vbCr & "300x200"}, Covers(H))
        End Using
    End Sub

    <Fact>
    Public Sub AnExpressionThatDoesNotMatchAsksNoService()
        Using H As Host = Search("\$artist\$album")
            ' On a system whose paths use "/", the backslash expression cannot match. The single
            ' message shows that no download was tried either.
            Assert.Equal({"Unable to match the search expression you inputed."}, H.Messages)
            Assert.Empty(Covers(H))
        End Using
    End Sub

    <Fact>
    Public Sub PreviewAndSaveTakeTheSelectedCoverFittedToCoverSize()
        Using H As Host = Search("/$artist/$album")
            H.Find(Of NumericUpDown)("AAD_CoverSize").Value = 250
            H.Find(Of ListView)("AAD_Preview").ContextMenuStrip.Items(0).PerformClick()
            H.Find(Of ListView)("AAD_Preview").Items(1).Selected = True
            ' The preview is the only borderless form, opened by the first menu item and filled
            ' when an item is selected.
            Dim Preview As Form = Application.OpenForms.Cast(Of Form).Single(Function(Open) Open.FormBorderStyle = FormBorderStyle.None)
            Assert.True(Preview.Visible)
            ' Item 1 is Amazon's 300x200 cover fitted into 250, giving 250 by 166.7, rounded to
            ' 167.
            Assert.Equal(New Size(250, 167), Preview.ClientSize)

            H.Find(Of Button)("AAD_Save").PerformClick()
            Using Saved As Image = Image.FromFile(Path.Combine(Album, "cover.jpg"))
                ' The saved file is JPEG because the cover name ends in .jpg, although the cover
                ' was downloaded as PNG.
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, Saved.RawFormat.Guid)
                Assert.Equal(New Size(250, 167), Saved.Size)
            End Using
            ' Once the cover is saved, the album's folder no longer appears in the output.
            Assert.Equal({"These folders do not contain Album Art files: ", "Done!"}, H.Find(Of ListBox)("AAD_Output").Items.Cast(Of String))
        End Using
    End Sub
End Class
