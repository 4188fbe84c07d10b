' Finds music folders under a working directory that have no album-art file and lets the user pick
' one. It derives artist and album from that folder's path with a user-built regular expression,
' queries Amazon Web Services and Yahoo for images, and downloads up to MAX_COVERS of them as
' thumbnails. The chosen cover is resized and saved as a JPEG into the folder.
' MissingCoversDirPathes is kept index-aligned with the AAD_Output items, and FullSizeCovers with
' the AAD_Preview items, so a list selection index also indexes the data. LoadConfig creates
' PreviewForm and must run before any preview handler.
Imports System.Windows.Forms.ImageList
Imports System.IO
Imports System.Xml
Imports System.Text
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Public Class CovertArtHandler
    ''' <summary>
    ''' Caps how many search results LoadImagesToForm tries to download; it is also the upper bound
    ''' FullSizeCovers is declared with.
    ''' </summary>
    Const MAX_COVERS As Integer = 6

    ''' <summary>
    ''' Full-size downloaded covers, stored at the same position as their AAD_Preview item and
    ''' thumbnail; each search overwrites slots from 0 but does not clear the rest.
    ''' </summary>
    Dim FullSizeCovers(MAX_COVERS) As Bitmap
    ''' <summary>
    ''' Replaced by LoadImagesToForm on every search and attached to AAD_Preview as its large-icon
    ''' list.
    ''' </summary>
    Dim CoversList As ImageList
    ''' <summary>
    ''' Regex built by AAD_Regex_TextChanged and handed to MusicInfoItem to pull artist and album
    ''' out of a folder path.
    ''' </summary>
    Dim SearchExp As String
    ''' <summary>
    ''' Entry i is the folder path for AAD_Output item i; non-folder lines hold a blank entry or lie
    ''' past the end, so Directory.Exists rejects them.
    ''' </summary>
    Dim MissingCoversDirPathes As ArrayList
    ''' <summary>
    ''' Count of folders found in the current search, reset by the search button and incremented per
    ''' listed folder.
    ''' </summary>
    Dim Index As Integer
    ''' <summary>
    ''' Borderless floating window that shows the resized cover; WithEvents lets the mouse handlers
    ''' at the bottom drag it.
    ''' </summary>
    Private WithEvents PreviewForm As Form

    Const String_FoldersMissingAlbumArt As String = "These folders do not contain Album Art files: "
    ''' <summary>
    ''' Drag state for PreviewForm: whether a left-button drag is in progress, and the form's offset
    ''' from the cursor taken when it began.
    ''' </summary>
    Dim Preview_MovingForm As Boolean = False
    Dim Preview_MousePositionOnForm As Point


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    'Event Handler to search for directories
    Private Sub AAD_MissingCovers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_MissingCovers.Click
        AAD_Output.Items.Clear()
        Index = 0
        ' A new list is built per search, and the blank first entry pairs with the header line
        ' added next so item and path indexes stay equal.
        MissingCoversDirPathes = New ArrayList
        MissingCoversDirPathes.Add("")
        AAD_Output.Items.Add(String_FoldersMissingAlbumArt)
        ' The recursive walk fills both lists in step; the "Done!" line has no path entry, so its
        ' index is past the end of MissingCoversDirPathes.
        SearchForMissingFolderArt(AAD_WorkingDir.Text)
        AAD_Output.Items.Add("Done!")
    End Sub

    'Event Handler to update result of search for missing directories with working dir change
    Private Sub AAD_WorkingDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_WorkingDir.TextChanged
        ' The old results belong to the previous directory, so they are dropped whenever the text
        ' changes.
        AAD_MissingCovers.Enabled = Directory.Exists(AAD_WorkingDir.Text)
        AAD_Output.Items.Clear()
    End Sub

    'Event Handler to update Cover Search button (enabled if user select an empty album dir, disabled if no item is selected)
    ' also to remove preview picture when changing album directory selection
    Private Sub AAD_Output_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AAD_Output.SelectedIndexChanged
        ' Rejects no selection and the trailing "Done!" line; the header line maps to the blank
        ' path, which Directory.Exists turns down below.
        If AAD_Output.SelectedIndex = -1 OrElse AAD_Output.SelectedIndex >= MissingCoversDirPathes.Count Then
            AAD_CoverSearch.Enabled = False
        Else
            AAD_CoverSearch.Enabled = Directory.Exists(MissingCoversDirPathes(AAD_Output.SelectedIndex))
        End If

        ' Covers on screen were found for the previous folder, so they and the save button are
        ' reset.
        AAD_Preview.Clear()
        AAD_Save.Enabled = False
    End Sub
    'Event Handler when selecting a picture from Cover List to end correctly Preview Form displaying
    Private Sub AAD_Preview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AAD_Preview.SelectedIndexChanged
        AAD_Save.Enabled = (AAD_Preview.SelectedIndices.Count > 0)

        ' The preview window is visible only while a cover is selected and the menu option is
        ' checked.
        PreviewForm.Visible = AAD_Preview.SelectedIndices.Count > 0 And AAD_ShowPreviewToolStripMenuItem.Checked

        ' With the option off, nothing is resized here, but the save button is still enabled by
        ' the first line.
        If AAD_Preview.SelectedIndices.Count > 0 And AAD_ShowPreviewToolStripMenuItem.Checked Then
            AAD_Save.Enabled = True
            'resize selected cover to preview size
            Dim PreviewImg As Bitmap = ResizeAndReturn(FullSizeCovers(AAD_Preview.SelectedIndices(0)), AAD_CoverSize.Value, AAD_CoverSize.Value, False)

            'display Preview Form
            InitializePreviewForm(PreviewImg)
        End If
    End Sub

    'Event handler to force loading panel changes to be visible
    Private Sub AAD_LoadingLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_LoadingLabel.TextChanged
        ' Searching and downloading run on the UI thread without pumping messages, so the panel is
        ' repainted synchronously to show each new status text.
        AAD_LoadingPanel.Update()
    End Sub
    'Event Handler for search cover button. Generate the search expression before searching for covers and updating Cover List
    Private Sub AAD_CoverSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_CoverSearch.Click, AAD_Output.DoubleClick
        Dim MusicInfo As MusicInfoItem

        ' The same guards as the selection handler, needed because a double-click on the list
        ' reaches here without the button being enabled.
        If AAD_Output.SelectedIndex = -1 Then Exit Sub
        If AAD_Output.SelectedIndex >= MissingCoversDirPathes.Count Then Exit Sub

        If Not Directory.Exists(MissingCoversDirPathes(AAD_Output.SelectedIndex)) Then Exit Sub

        MusicInfo = New MusicInfoItem(MissingCoversDirPathes(AAD_Output.SelectedIndex), SearchExp)

        ' A set Flag is treated as the path not matching SearchExp, and nothing is searched.
        If MusicInfo.Flag Then
            MsgBox("Unable to match the search expression you inputed.", MsgBoxStyle.Exclamation, "Error !")
            Exit Sub
        End If

        ' Lowercasing first lets the lowercase patterns in RemCdInfo match, e.g. "Best Of Disc 2"
        ' becomes "best of disc 2", then "best of " after RemCdInfo.
        MusicInfo.Album = MusicInfo.Album.ToLower
        MusicInfo.Artist = MusicInfo.Artist.ToLower

        If AAD_Opt_RemoveCdInfo.Checked Then MusicInfo.Album = RemCdInfo(MusicInfo.Album)
        If AAD_Opt_RemoveBrackets.Checked Then
            MusicInfo.Artist = RemBrackets(MusicInfo.Artist)
            MusicInfo.Album = RemBrackets(MusicInfo.Album)
        End If

        ' Trimming comes after the removals because they leave spaces behind, e.g. "best of "
        ' becomes "best of".
        MusicInfo.Artist = MusicInfo.Artist.Trim(" "c)
        MusicInfo.Album = MusicInfo.Album.Trim(" "c)
        ' The artist is cleared last, so both services are queried with the album name alone.
        If AAD_Opt_RemoveArtistName.Checked Then MusicInfo.Artist = ""

        LoadImagesList(MusicInfo.Artist, MusicInfo.Album)
    End Sub

    'Event handler to save cover file into chosen missing folder
    Private Sub AAD_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_Preview.DoubleClick, AAD_Save.Click
        Dim PreviewImg As Bitmap
        If AAD_Preview.SelectedIndices.Count = 0 Then Exit Sub

        Try
            ' The saved file uses the chosen size, not the thumbnail size; an image already
            ' smaller than the box is saved at its own size.
            PreviewImg = ResizeAndReturn(FullSizeCovers(AAD_Preview.SelectedIndices(0)), AAD_CoverSize.Value, AAD_CoverSize.Value, False)

            ' The file goes into the selected folder under the name typed in AAD_Covername, always
            ' in JPEG format whatever the name's extension.
            PreviewImg.Save(MissingCoversDirPathes(AAD_Output.SelectedIndex).ToString & IO.Path.DirectorySeparatorChar & AAD_Covername.Text, Imaging.ImageFormat.Jpeg)

            'remove dirpath from cover search
            MissingCoversDirPathes.RemoveAt(AAD_Output.SelectedIndex)
            'remove dir from dir list
            AAD_Output.Items.RemoveAt(AAD_Output.SelectedIndex)
        Catch ex As Exception
            ' Any failure, including no folder selected, ends here, and both lists are left
            ' untouched.
            MsgBox("An error occured while saving image: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub
    'Event handler to show/hide search options
    Private Sub AAD_ShowHideOpts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_ShowHideOpts.Click
        AAD_OptionsPanel.Visible = Not AAD_OptionsPanel.Visible

        If AAD_OptionsPanel.Visible Then
            AAD_ShowHideOpts.Text = "Hide settings"
        Else
            AAD_ShowHideOpts.Text = "Settings..."
        End If
    End Sub
    'Event Handler to select working dir
    Private Sub AAD_SetDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_SetDir.Click
        ' On Cancel the working directory stays as it was; a new path goes through
        ' AAD_WorkingDir_TextChanged, which enables the search and clears old results.
        If (AAD_FolderBrowser.ShowDialog = Windows.Forms.DialogResult.Cancel) Then
            Exit Sub
        End If
        AAD_WorkingDir.Text = AAD_FolderBrowser.SelectedPath
    End Sub
    'Event handler to convert regex string to proper search expression
    Private Sub AAD_Regex_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_Regex.TextChanged
        ' Trailing backslashes are trimmed and regex characters escaped, so "$artist" becomes
        ' "\$artist", which is what the Replace calls look for. Example: "$artist\$album" escapes
        ' to "\$artist\\\$album" and ends as ".*(?'artist'.+)\\(?'album'.+)$", which matches the
        ' last two path segments as artist and album.
        SearchExp = EscapeAllChars(AAD_Regex.Text.TrimEnd("\"c))
        SearchExp = SearchExp.Replace("\$album", "(?'album'.+)")
        SearchExp = SearchExp.Replace("\$artist", "(?'artist'.+)")
        SearchExp = SearchExp.Replace("\$ignore", "(?'ignore'.+)")
        ' The leading ".*" lets the pattern match any path prefix, and "$" ties the last group to
        ' the end of the path.
        SearchExp = ".*" & SearchExp & "$"
    End Sub

    'Fill the list with empty album directory
    Sub SearchForMissingFolderArt(ByVal Path As String)
        Dim Tmp() As String
        Dim CurrDir As String
        'if current directory is not root directory and contains music info files but not
        'any picture
        If Not IsNothing(Directory.GetParent(Path)) Then
            If Contains_Music(Path) Then
                ' A folder is listed only when it holds music and Locate_AA returns Nothing for
                ' it.
                If Locate_AA(Path) = Nothing Then
                    ' Only the last two path segments are shown, e.g. "D:\Music\Artist\Album" is
                    ' displayed as "...\Artist\Album" after String_Initiator.
                    Tmp = Path.Split(IO.Path.DirectorySeparatorChar)
                    Index += 1
                    ' The path is added before the item so the two lists keep the same index.
                    MissingCoversDirPathes.Add(Path)
                    AAD_Output.Items.Add(String_Initiator & "...\" & Tmp(Tmp.GetLength(0) - 2) & "\" & Tmp(Tmp.GetLength(0) - 1))
                End If
            End If
        End If
        'for each subdir
        For Each CurrDir In Directory.GetDirectories(Path)
            'recurse; a folder the user may not read is passed over
            Try
                ' The walk is depth-first, so folders are listed in the order the recursion
                ' reaches them; exceptions other than UnauthorizedAccessException propagate out of
                ' the walk.
                SearchForMissingFolderArt(CurrDir)
            Catch ex As UnauthorizedAccessException
            End Try
        Next
    End Sub
    'Function borrowed from google function search
    Function URLEncode(ByVal Text As String)
        ' "%" is replaced first so the percent signs added by later lines are not encoded again,
        ' e.g. "a b" gives "a%20b", not "a%2520b".
        Text = Text.Replace("%", "%25")
        Text = Text.Replace(" ", "%20")
        Text = Text.Replace("!", "%21")
        Text = Text.Replace("""", "%22")
        Text = Text.Replace("#", "%23")
        Text = Text.Replace("$", "%24")
        Text = Text.Replace("&", "%26")
        Text = Text.Replace("'", "%27")
        Text = Text.Replace("(", "%28")
        Text = Text.Replace(")", "%29")
        Text = Text.Replace("*", "%2A")
        Text = Text.Replace("+", "%2B")
        Text = Text.Replace(",", "%2C")
        Text = Text.Replace("/", "%2F")
        Text = Text.Replace(":", "%3A")
        Text = Text.Replace(";", "%3B")
        Text = Text.Replace("<", "%3C")
        Text = Text.Replace("=", "%3D")
        Text = Text.Replace(">", "%3E")
        Text = Text.Replace("?", "%3F")
        Text = Text.Replace("@", "%40")
        Text = Text.Replace("[", "%5B")
        Text = Text.Replace("\", "%5C")
        Text = Text.Replace("]", "%5D")
        Text = Text.Replace("^", "%5E")
        Text = Text.Replace("`", "%60")
        Text = Text.Replace("{", "%7B")
        Text = Text.Replace("|", "%7C")
        Text = Text.Replace("}", "%7D")
        ' The listed non-ASCII characters become multi-byte percent escapes; letters, digits and
        ' characters not in this table pass through unchanged.
        Text = Text.Replace("¡", "%C2%A1")
        Text = Text.Replace("¢", "%C2%A2")
        Text = Text.Replace("£", "%C2%A3")
        Text = Text.Replace("¤", "%C2%A4")
        Text = Text.Replace("¥", "%C2%A5")
        Text = Text.Replace("¦", "%C2%A6")
        Text = Text.Replace("§", "%C2%A7")
        Text = Text.Replace("¨", "%C2%A8")
        Text = Text.Replace("©", "%C2%A9")
        Text = Text.Replace("ª", "%C2%AA")
        Text = Text.Replace("«", "%C2%AB")
        Text = Text.Replace("¬", "%C2%AC")
        Text = Text.Replace("®", "%C2%AE")
        Text = Text.Replace("¯", "%C2%AF")
        Text = Text.Replace("°", "%C2%B0")
        Text = Text.Replace("±", "%C2%B1")
        Text = Text.Replace("²", "%C2%B2")
        Text = Text.Replace("³", "%C2%B3")
        Text = Text.Replace("´", "%C2%B4")
        Text = Text.Replace("µ", "%C2%B5")
        Text = Text.Replace("¶", "%C2%B6")
        Text = Text.Replace("·", "%C2%B7")
        Text = Text.Replace("¸", "%C2%B8")
        Text = Text.Replace("¹", "%C2%B9")
        Text = Text.Replace("º", "%C2%BA")
        Text = Text.Replace("»", "%C2%BB")
        Text = Text.Replace("¼", "%C2%BC")
        Text = Text.Replace("½", "%C2%BD")
        Text = Text.Replace("¾", "%C2%BE")
        Text = Text.Replace("¿", "%C2%BF")
        Text = Text.Replace("À", "%C3%80")
        Text = Text.Replace("Á", "%C3%81")
        Text = Text.Replace("Â", "%C3%82")
        Text = Text.Replace("Ã", "%C3%83")
        Text = Text.Replace("Ä", "%C3%84")
        Text = Text.Replace("Å", "%C3%85")
        Text = Text.Replace("Æ", "%C3%86")
        Text = Text.Replace("Ç", "%C3%87")
        Text = Text.Replace("È", "%C3%88")
        Text = Text.Replace("É", "%C3%89")
        Text = Text.Replace("Ê", "%C3%8A")
        Text = Text.Replace("Ë", "%C3%8B")
        Text = Text.Replace("Ì", "%C3%8C")
        Text = Text.Replace("Í", "%C3%8D")
        Text = Text.Replace("Î", "%C3%8E")
        Text = Text.Replace("Ï", "%C3%8F")
        Text = Text.Replace("Ð", "%C3%90")
        Text = Text.Replace("Ñ", "%C3%91")
        Text = Text.Replace("Ò", "%C3%92")
        Text = Text.Replace("Ó", "%C3%93")
        Text = Text.Replace("Ô", "%C3%94")
        Text = Text.Replace("Õ", "%C3%95")
        Text = Text.Replace("Ö", "%C3%96")
        Text = Text.Replace("×", "%C3%97")
        Text = Text.Replace("Ø", "%C3%98")
        Text = Text.Replace("Ù", "%C3%99")
        Text = Text.Replace("Ú", "%C3%9A")
        Text = Text.Replace("Û", "%C3%9B")
        Text = Text.Replace("Ü", "%C3%9C")
        Text = Text.Replace("Ý", "%C3%9D")
        Text = Text.Replace("Þ", "%C3%9E")
        Text = Text.Replace("ß", "%C3%9F")
        Text = Text.Replace("à", "%C3%A0")
        Text = Text.Replace("á", "%C3%A1")
        Text = Text.Replace("â", "%C3%A2")
        Text = Text.Replace("ã", "%C3%A3")
        Text = Text.Replace("ä", "%C3%A4")
        Text = Text.Replace("å", "%C3%A5")
        Text = Text.Replace("æ", "%C3%A6")
        Text = Text.Replace("ç", "%C3%A7")
        Text = Text.Replace("è", "%C3%A8")
        Text = Text.Replace("é", "%C3%A9")
        Text = Text.Replace("ê", "%C3%AA")
        Text = Text.Replace("ë", "%C3%AB")
        Text = Text.Replace("ì", "%C3%AC")
        Text = Text.Replace("í", "%C3%AD")
        Text = Text.Replace("î", "%C3%AE")
        Text = Text.Replace("ï", "%C3%AF")
        Text = Text.Replace("ð", "%C3%B0")
        Text = Text.Replace("ñ", "%C3%B1")
        Text = Text.Replace("ò", "%C3%B2")
        Text = Text.Replace("ó", "%C3%B3")
        Text = Text.Replace("ô", "%C3%B4")
        Text = Text.Replace("õ", "%C3%B5")
        Text = Text.Replace("ö", "%C3%B6")
        Text = Text.Replace("÷", "%C3%B7")
        Text = Text.Replace("ø", "%C3%B8")
        Text = Text.Replace("ù", "%C3%B9")
        Text = Text.Replace("ú", "%C3%BA")
        Text = Text.Replace("û", "%C3%BB")
        Text = Text.Replace("ü", "%C3%BC")
        Text = Text.Replace("ý", "%C3%BD")
        Text = Text.Replace("þ", "%C3%BE")
        Text = Text.Replace("ÿ", "%C3%BF")

        Return Text
    End Function
    'Handles amazon covers retrieving
    Private Function HandleAmazon(ByVal ArtistName As String, ByVal AlbumName As String) As List(Of CoverInfo)
        ' The provider holds a URL template with %id%, %artist%, %time% and %album% placeholders,
        ' the response namespace, the XPath to each image node and the child element names for
        ' size and URL. It has no title field.
        Dim CurrProvider As New SearchProvider("Amazon Web Service", QueryMethod.REST, "http://webservices.amazon.com/onca/xml?AWSAccessKeyId=%id%&Artist=%artist%&Operation=ItemSearch&ResponseGroup=Images&SearchIndex=Music&Service=AWSECommerceService&Timestamp=%time%&Title=%album%", "YOUR_AWS_ACCESS_KEY_ID", New XMLNamespaceInfo("aws", "http://webservices.amazon.com/AWSECommerceService/2005-10-05"), "/aws:ItemSearchResponse/aws:Items/aws:Item/aws:LargeImage", New ImagePropertiesSet("Width", "Height", Nothing, "URL"))
        Dim AmazonString As String
        Dim HMAC_Msg() As Byte
        Dim HMAC_Key() As Byte
        Dim HMAC_KeyString As String
        Dim HmacHasher As HMACSHA256
        Dim AmazonHash As String
        Dim HashedString As String

        CurrProvider.Address = CurrProvider.Address.Replace("%id%", CurrProvider.AppId)
        CurrProvider.Address = CurrProvider.Address.Replace("%artist%", URLEncode(ArtistName))
        CurrProvider.Address = CurrProvider.Address.Replace("%album%", URLEncode(AlbumName))
        ' The timestamp is UTC and URL-encoded because its colons must be escaped inside the
        ' signed query.
        CurrProvider.Address = CurrProvider.Address.Replace("%time%", URLEncode(DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ")))

        ' Only the query after "?" is signed. The template already lists its parameters in byte
        ' order (AWSAccessKeyId, Artist, Operation, ResponseGroup, SearchIndex, Service,
        ' Timestamp, Title), so no sorting step is needed.
        AmazonString = CurrProvider.Address.Split("?"c)(1)
        ' The string to sign is method, host, path and query joined by line feeds; the host and
        ' path must match the template's address exactly or the signature does not verify.
        HashedString = "GET" & vbLf & "webservices.amazon.com" & vbLf & "/onca/xml" & vbLf & AmazonString
        HMAC_KeyString = "YOUR_AWS_SECRET_KEY"
        HMAC_Key = System.Text.Encoding.UTF8.GetBytes(HMAC_KeyString)
        HmacHasher = New HMACSHA256(HMAC_Key)
        HMAC_Msg = System.Text.Encoding.UTF8.GetBytes(HashedString)
        Dim Hashcode As Byte() = HmacHasher.ComputeHash(HMAC_Msg)
        ' HMAC-SHA256 of the string to sign, Base64-encoded.
        AmazonHash = Convert.ToBase64String(Hashcode)
        ' The signature is appended after hashing so it is not part of what it signs; it is
        ' URL-encoded because Base64 output can contain "+", "/" and "=".
        CurrProvider.Address &= "&Signature=" & URLEncode(AmazonHash)


        Dim XMLDoc As New XmlDocument
        ' With no resolver, no external DTDs or entities are fetched while the document is parsed.
        XMLDoc.XmlResolver = Nothing
        ' Load downloads and parses the response synchronously; network and XML errors propagate
        ' to the Try in LoadCoversList.
        XMLDoc.Load(CurrProvider.Address)

        Return ParseXMLAnswer(XMLDoc, CurrProvider)
    End Function
    'Handles Yahoo coder retrieving
    Private Function HandleYahoo(ByVal ArtistName As String, ByVal AlbumName As String) As List(Of CoverInfo)
        ' This provider's XPath selects each Result node, and it has a Title field; "results=5"
        ' limits the answer to five images.
        Dim CurrProvider As New SearchProvider("Yahoo", QueryMethod.REST, "http://search.yahooapis.com/ImageSearchService/V1/imageSearch?appid=%id%&query=""%artist%""+%album%+cover&results=5", "YOUR_YAHOO_APP_ID", New XMLNamespaceInfo("yahoo", "urn:yahoo:srchmi"), "/yahoo:ResultSet/yahoo:Result", New ImagePropertiesSet("Width", "Height", "Title", "Url"))

        ' The names are URL-encoded, as for Amazon, so their spaces are already "%20" when the last
        ' Replace turns any space left into "+". The quotes keep the artist name together as a
        ' phrase.
        CurrProvider.Address = CurrProvider.Address.Replace("%id%", CurrProvider.AppId).Replace("%artist%", URLEncode(ArtistName)).Replace("%album%", URLEncode(AlbumName)).Replace(" ", "+")

        Dim XMLDoc As New XmlDocument
        XMLDoc.XmlResolver = Nothing
        XMLDoc.Load(CurrProvider.Address)

        Return ParseXMLAnswer(XMLDoc, CurrProvider)
    End Function
    'Parse URL list from amazon and yahoo answer
    Private Function ParseXMLAnswer(ByVal XMLDoc As XmlDocument, ByVal SP As SearchProvider) As List(Of CoverInfo)
        Dim ResultNodes As XmlNodeList
        ' The prefixes in SP.XMLPath must be bound to the response namespace, or SelectNodes
        ' cannot resolve them.
        Dim XMLManager As XmlNamespaceManager = New XmlNamespaceManager(XMLDoc.NameTable)
        Dim ImagesList As List(Of CoverInfo)
        Dim Size As String
        Dim Title As String
        Dim Url As String

        XMLManager.AddNamespace(SP.XMLNamespace.Prefix, SP.XMLNamespace.Uri)
        ResultNodes = XMLDoc.SelectNodes(SP.XMLPath, XMLManager)

        ImagesList = New List(Of CoverInfo)

        ' Each node is parsed in its own Try, so a malformed node costs one message box while the
        ' other nodes are still added.
        For Each CurrNode As XmlNode In ResultNodes
            Try
                Title = ""
                ' CurrNode(name) returns the first child element with that name, or Nothing, in
                ' which case InnerText throws into the Catch. The title stays empty when the
                ' provider defines none.
                If (Not (SP.InfoFields.Title Is Nothing)) Then Title = CurrNode(SP.InfoFields.Title).InnerText
                Url = CurrNode(SP.InfoFields.Url).InnerText
                ' Size is kept as display text, e.g. "500x500".
                Size = CurrNode(SP.InfoFields.Width).InnerText & "x" & CurrNode(SP.InfoFields.Height).InnerText

                ImagesList.Add(New CoverInfo(Url, Title, Size))
            Catch ex As Exception
                MsgBox("An error occured while parsing " & SP.ServiceProviderName & " results: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        Next

        Return ImagesList
    End Function

    'Handles Cover Art retrieving from Amazon Web Services
    Public Sub LoadImagesList(ByVal ArtistName As String, ByVal AlbumName As String)
        'show loading panel
        AAD_LoadingPanel.Visible = True

        'clean up input (multiple spaces)
        AlbumName = Regex.Replace(AlbumName, "( )+", " ")
        ' Runs of spaces left by the removals collapse to one, e.g. "best  of" becomes "best of".
        ArtistName = Regex.Replace(ArtistName, "( )+", " ")

        Dim CoversInfo As New List(Of CoverInfo)
        ' Both services are queried before any download, so Amazon results come first in the list.
        LoadCoversList(CoversInfo, ArtistName, AlbumName)
        LoadImagesToForm(CoversInfo)

        'hide loading panel
        AAD_LoadingPanel.Visible = False
    End Sub
    ''' <summary>
    ''' The list is only appended to, so the caller's instance collects the results. Each service
    ''' has its own Try, so one failing still lets the other contribute.
    ''' </summary>
    Private Sub LoadCoversList(ByRef CoversInfo As List(Of CoverInfo), ByVal ArtistName As String, ByVal AlbumName As String)
        'retrieve cover info
        'amazon web service
        Try
            ' Setting the label fires AAD_LoadingLabel_TextChanged, which repaints the panel
            ' before the blocking call.
            AAD_LoadingLabel.Text = "Contacting Amazon Web Services..."
            CoversInfo.AddRange(HandleAmazon(ArtistName, AlbumName))
        Catch ex As Exception
            MsgBox("An error occured while contacting Amazon Web Services: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

        'yahoo image search
        Try
            AAD_LoadingLabel.Text = "Contacting Yahoo..."
            CoversInfo.AddRange(HandleYahoo(ArtistName, AlbumName))
        Catch ex As Exception
            MsgBox("An error occured while contacting Yahoo: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub
    'Downloads and resize CoverArt to Cover list
    Private Sub LoadImagesToForm(ByRef CoversInfo As List(Of CoverInfo))
        Dim ImgCount As Integer
        Dim ImgThumb As Bitmap
        Dim WebC As Net.WebClient

        ' Only the first MAX_COVERS results are tried, e.g. 3 from Amazon and 5 from Yahoo give 8,
        ' of which the 3 Amazon and first 3 Yahoo results are downloaded.
        ImgCount = Math.Min(CoversInfo.Count, MAX_COVERS)
        'Fill progress bar info
        AAD_LoadingBar.Maximum = ImgCount
        AAD_LoadingBar.Value = 0
        AAD_LoadingLabel.Text = "Downloading pictures and generating thumbnails..."
        'init covers list
        CoversList = New ImageList
        ' Thumbnails are 128×128; ResizeAndReturn frames every cover to exactly this size.
        CoversList.ImageSize = New Size(128, 128)
        CoversList.ColorDepth = ColorDepth.Depth32Bit

        AAD_Preview.Items.Clear()
        ' Item image indexes refer to CoversList.Images, which gains one image per successful
        ' download, in the same order as the items.
        AAD_Preview.LargeImageList = CoversList
        'fill covers list
        For idx As Integer = 0 To ImgCount - 1
            ' The bar counts attempts, failed downloads included.
            AAD_LoadingBar.Value = (idx + 1)

            Try
                WebC = New Net.WebClient

                ' A failed download adds no item, so the cover and its thumbnail take the list position
                ' that the preview and the save read.
                Dim Pos As Integer = AAD_Preview.Items.Count
                FullSizeCovers(Pos) = Image.FromStream(New System.IO.MemoryStream(WebC.DownloadData(CoversInfo(idx).Url)))

                ' With Frame set, the cover is scaled down to fit and centred on a 128×128 bitmap
                ' whose margins stay transparent.
                ImgThumb = ResizeAndReturn(FullSizeCovers(Pos), CoversList.ImageSize.Width, CoversList.ImageSize.Height, True)

                CoversList.Images.Add(ImgThumb)
                ' The URL is kept as a subitem beside the title and size caption.
                AAD_Preview.Items.Add(CoversInfo(idx).Title & vbCr & CoversInfo(idx).Size, Pos).SubItems.Add(CoversInfo(idx).Url)
            Catch ex As Exception
                MsgBox("An error occured while downloading cover art file: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        Next
    End Sub

    ' returns resized image
    Function ResizeAndReturn(ByRef Img As Bitmap, ByVal w As Integer, ByVal h As Integer, ByVal Frame As Boolean) As Bitmap
        Dim ResizeRatio As Single
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim resized As Bitmap
        Dim grphTemp As System.Drawing.Graphics
        Dim ClipArea As RectangleF

        ' Images smaller than the box in both dimensions are never enlarged. Without Frame the same
        ' instance is returned, not a copy; with Frame it is centred at its own size.
        If ((w > Img.Width) And (h > Img.Height)) And Not Frame Then
            Return Img
        End If

        ' The smaller ratio keeps the aspect ratio inside a w×h box, and is at most 1. Example: a
        ' 1000×800 image in a 500×500 box gives a ratio of 0.5, so the result is 500×400.
        ResizeRatio = Math.Min(1, Math.Min((w / Img.Width), (h / Img.Height)))

        ' The Single products are converted to Integer by rounding.
        NewWidth = (Img.Width * ResizeRatio)
        NewHeight = (Img.Height * ResizeRatio)
        If Frame Then
            resized = New Bitmap(w, h)
        Else
            resized = New Bitmap(NewWidth, NewHeight)
        End If
        ' The centring offset is zero without Frame. With Frame, e.g. a 400×300 image in 128×128
        ' gives a ratio of 0.32, a 128×96 image and an offset of (0, 16).
        ClipArea = New RectangleF((resized.Width - NewWidth) / 2, (resized.Height - NewHeight) / 2, NewWidth, NewHeight)
        grphTemp = Graphics.FromImage(resized)
        grphTemp.DrawImage(Img, ClipArea)
        ' The Graphics object is released at once; the source image is left unchanged.
        grphTemp.Dispose()
        Return resized
    End Function
    'borrowed from strings functions
    Function RemCdInfo(ByVal Album As String) As String
        ' Removes every "cd", "disc", "disque" or "vol" followed by an optional dot, spaces and
        ' digits, e.g. "best of disc 2" becomes "best of ". It is case-sensitive, which is why the
        ' caller lowercases first.
        Return Regex.Replace(Album, "(cd|disc|disque|vol)(\.)?( )*\d+", "")
    End Function
    'borrowed from strings functions
    Function RemBrackets(ByVal Str As String) As String
        ' The match is greedy, so it runs from the first opening bracket to the last closing one
        ' of the same kind, e.g. "a (x) b (y)" becomes "a ".
        Return Regex.Replace(Str, "(\(.*\))|(\[.*\])|(\{.*\})", "")
    End Function
    'borrowed from strings functions
    Function Contains_Music(ByVal Path As String) As Boolean
        Dim CurrFile As String
        ' Only files directly in the folder are checked, and the loop stops at the first extension
        ' found in MusicExts. With none, the function returns its default, False.
        For Each CurrFile In Directory.GetFiles(Path)
            If Array.IndexOf(MusicExts, Extension(CurrFile)) > -1 Then
                Contains_Music = True
                Exit For
            End If
        Next
    End Function
    'borrowed from strings functions
    Function EscapeAllChars(ByVal Str As String) As String
        ' Backslashes are escaped first so the backslashes added by later lines are not doubled.
        Str = Str.Replace("\", "\\")
        Str = Str.Replace(".", "\.")
        Str = Str.Replace("$", "\$")
        Str = Str.Replace("^", "\^")
        Str = Str.Replace("{", "\{")
        Str = Str.Replace("[", "\[")
        Str = Str.Replace("(", "\(")
        Str = Str.Replace("|", "\|")
        Str = Str.Replace(")", "\)")
        Str = Str.Replace("*", "\*")
        Str = Str.Replace("+", "\+")
        Str = Str.Replace("?", "\?")
        Return Str
    End Function
    'Event handler to replace regex and covername boxes content when empty by default content
    Private Sub Regexes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AAD_Regex.Leave, AAD_Covername.Leave
        ' An emptied box reverts to a preset entry from its list. Setting AAD_Regex.Text raises
        ' TextChanged, which rebuilds SearchExp.
        If AAD_Regex.Text = "" Then AAD_Regex.Text = AAD_Regex.Items(1)
        If AAD_Covername.Text = "" Then AAD_Covername.Text = AAD_Covername.Items(0)
    End Sub
    'Function to write config value into registry
    Sub SetValue(ByVal KeyName As String, ByVal Value As String)
        ' Values are stored as strings, so Checked states are saved as "True" or "False".
        Registry.SetValue("HKEY_CURRENT_USER\Software\Create\Create CoverSearch", KeyName, Value)
    End Sub
    'Function to retrieve config value from registry
    Sub LoadValue(ByVal KeyName As String, ByRef DefaultVal As Object)
        ' The control properties passed ByRef are written back when this returns. The current
        ' control value acts as the default when the value is missing, and also when the whole key
        ' is, for which GetValue returns Nothing.
        DefaultVal = If(Registry.GetValue("HKEY_CURRENT_USER\Software\Create\Create CoverSearch", KeyName, DefaultVal), DefaultVal)
    End Sub

    'Handles config save from form into registry
    Public Sub SaveConfig()
        Try
            ' Each value is written separately, so a failure part-way leaves the values before it
            ' saved.
            SetValue("CustomRegex", AAD_Regex.Text)
            SetValue("CustomFileName", AAD_Covername.Text)
            SetValue("WorkingDir", AAD_WorkingDir.Text)

            SetValue("RemoveCdInfo", AAD_Opt_RemoveCdInfo.Checked)
            SetValue("RemoveArtistName", AAD_Opt_RemoveArtistName.Checked)
            SetValue("RemoveBrackets", AAD_Opt_RemoveBrackets.Checked)

        Catch ex As Exception
            MsgBox("An error occured while saving settings: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub
    'Handles config load from registry into form
    Public Sub LoadConfig()
        'load preview form
        PreviewForm = New Form
        ' The window has no border, taskbar button or icon and stays above other windows; it is
        ' dragged through the mouse handlers at the bottom.
        PreviewForm.FormBorderStyle = FormBorderStyle.None
        PreviewForm.ShowIcon = False
        PreviewForm.ShowInTaskbar = False
        PreviewForm.TopMost = True
        PreviewForm.Visible = False

        'load config from registry
        Try
            'load needed values
            AAD_OptionsPanel.Visible = True

            ' Writing a loaded value back to AAD_Regex.Text or AAD_WorkingDir.Text raises their
            ' TextChanged handlers, which rebuild SearchExp and enable the search button.
            LoadValue("CustomRegex", AAD_Regex.Text)
            LoadValue("CustomFileName", AAD_Covername.Text)
            LoadValue("WorkingDir", AAD_WorkingDir.Text)

            ' The string stored by SetValue is converted back to Boolean when written to Checked.
            LoadValue("RemoveCdInfo", AAD_Opt_RemoveCdInfo.Checked)
            LoadValue("RemoveArtistName", AAD_Opt_RemoveArtistName.Checked)
            LoadValue("RemoveBrackets", AAD_Opt_RemoveBrackets.Checked)
        Catch ex As Exception
            MsgBox("An error occured while loading settings: " & vbCr & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

        ' The options panel ends hidden whether or not loading failed.
        AAD_OptionsPanel.Visible = False
    End Sub
    'Show/hide preview form
    Private Sub AAD_ShowPreviewToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_ShowPreviewToolStripMenuItem.CheckedChanged
        'hide preview form when previews are switched off
        If Not AAD_ShowPreviewToolStripMenuItem.Checked Then PreviewForm.Hide()
    End Sub
    'Menu Handler that toggle preview form visibility
    Private Sub AAD_ShowPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AAD_ShowPreviewToolStripMenuItem.Click
        ' Toggling Checked raises CheckedChanged, which hides the preview when the option is
        ' turned off.
        AAD_ShowPreviewToolStripMenuItem.Checked = Not AAD_ShowPreviewToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' The window is sized to the image so it shows the cover without a margin; whether it is
    ''' visible is set by the caller.
    ''' </summary>
    Public Sub InitializePreviewForm(ByRef PreviewImg As Image)
        'set background image to preview
        PreviewForm.BackgroundImage = PreviewImg
        'adjust form size to background image size
        PreviewForm.ClientSize = PreviewImg.Size
    End Sub
    ''' <summary>
    ''' The form keeps the offset from the cursor taken when the drag began. Example: form at
    ''' (100,100) and press at (130,120) give (-30,-20); with the cursor at (200,200), the form
    ''' moves to (170,180).
    ''' </summary>
    Private Sub PreviewMouseMoveHandling(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewForm.MouseMove
        If Preview_MovingForm Then
            PreviewForm.Location = MousePosition + CType(Preview_MousePositionOnForm, Size)
        End If
    End Sub
    ''' <summary>
    ''' Both MouseDown and MouseUp toggle the flag on the left button, so a press starts a drag and
    ''' its release ends it. The offset is recorded from screen coordinates only while a drag is on.
    ''' </summary>
    Public Sub PreviewClickHandling(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewForm.MouseUp, PreviewForm.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Preview_MovingForm = Not Preview_MovingForm
        End If

        If Preview_MovingForm Then
            Preview_MousePositionOnForm = PreviewForm.Location - CType(MousePosition, Size)
        End If
    End Sub
End Class
