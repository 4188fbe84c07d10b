' Stand-in for the two cover services that CovertArtHandler asks, Amazon's ItemSearch and Yahoo's image
' search, and for the servers of their cover images: those services can't be had. The control reaches it
' as its HTTP proxy (http_proxy). Every answer comes from a folder of covers, each file named
' "Artist - Album.<jpg|png|gif|bmp>".
' Start: CoverServices.exe <port> <covers folder> <secret key>
Public Module CoverServices
    Const AmazonHost As String = "webservices.amazon.com"
    Const AmazonPath As String = "/onca/xml"

    Sub Main(ByVal Args() As String)
        Start(CInt(Args(0)), Args(1), Args(2))
        Console.WriteLine("Cover services on 127.0.0.1:" & Args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ' Listens on 127.0.0.1 (port 0 takes a free one) and answers in the background.
    Public Function Start(ByVal Port As Integer, ByVal Folder As String, ByVal SecretKey As String) As TcpListener
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Dim Worker As New Threading.Thread(Sub() Serve(Listener, Folder, SecretKey))
        Worker.IsBackground = True
        Worker.Start()
        Return Listener
    End Function

    Sub Serve(ByVal Listener As TcpListener, ByVal Folder As String, ByVal SecretKey As String)
        Do
            Dim Client As TcpClient
            Try
                Client = Listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                Answer(Client.GetStream(), Folder, SecretKey, CType(Listener.LocalEndpoint, IPEndPoint).Port)
            Catch ex As Exception
            End Try
            Client.Close()
        Loop
    End Sub

    ' Reads a request line in proxy form ("GET http://host/path?query HTTP/1.1") or origin form, and its headers.
    Sub Answer(ByVal Stream As NetworkStream, ByVal Folder As String, ByVal SecretKey As String, ByVal Port As Integer)
        Dim Reader As New StreamReader(Stream, Text.Encoding.ASCII)
        Dim Target As String = Reader.ReadLine().Split(" "c)(1)
        Dim Host As String = ""
        Dim Header As String = Reader.ReadLine()
        Do While Header <> ""
            If Header.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then Host = Header.Substring(5).Trim()
            Header = Reader.ReadLine()
        Loop
        If Target.StartsWith("http://") Then
            Host = Target.Substring(7).Split("/"c)(0)
            Target = Target.Substring(7 + Host.Length)
        End If
        Host = Host.Split(":"c)(0)
        Dim PathPart As String = Target.Split("?"c)(0)
        Dim Query As String = If(Target.Contains("?"), Target.Substring(Target.IndexOf("?"c) + 1), "")
        Dim Params As New Dictionary(Of String, String)
        For Each Pair As String In Query.Split("&"c)
            Dim NameValue() As String = Pair.Split({"="c}, 2)
            If NameValue.Length = 2 Then Params(NameValue(0)) = Uri.UnescapeDataString(NameValue(1).Replace("+", " "))
        Next
        Dim CoversUrl As String = "http://127.0.0.1:" & Port & "/covers/"

        If Host = AmazonHost AndAlso PathPart = AmazonPath AndAlso Param(Params, "Operation") = "ItemSearch" Then
            ' The text signed here is the query exactly as sent, up to a Signature that must come
            ' last. Amazon's own check sorts the parameters by name before signing, and it rejects
            ' a request without a current Timestamp. This stub does neither, so a request accepted
            ' here may still be refused there.
            If Not Query.Contains("&Signature=") OrElse Param(Params, "Signature") <> Sign(SecretKey, Query.Substring(0, Query.IndexOf("&Signature="))) Then
                ' A bad or missing signature gets a plain-text body here, whereas Amazon answers
                ' with an XML error document.
                Send(Stream, "403 Forbidden", "text/plain", Text.Encoding.UTF8.GetBytes("The request signature does not match."))
                Exit Sub
            End If
            ' Each Item holds only LargeImage, whatever ResponseGroup the request names. Amazon
            ' sends images only when the response group asks for them, and it adds other fields
            ' such as ASIN.
            Dim Response As XDocument =
                <?xml version="1.0"?>
                <ItemSearchResponse xmlns="http://webservices.amazon.com/AWSECommerceService/2005-10-05">
                    <Items>
                        <%= From Cover In Catalogue(Folder, Param(Params, "Artist"), Param(Params, "Title"))
                            Select <Item xmlns="http://webservices.amazon.com/AWSECommerceService/2005-10-05"><LargeImage><URL><%= CoversUrl & Uri.EscapeDataString(Cover(0)) %></URL><Height><%= Cover(4) %></Height><Width><%= Cover(3) %></Width></LargeImage></Item> %>
                    </Items>
                </ItemSearchResponse>
            SendXml(Stream, Response)
        ElseIf Host = "search.yahooapis.com" AndAlso PathPart = "/ImageSearchService/V1/imageSearch" Then
            ' The query is: "artist" album words cover
            Dim Words As String = Param(Params, "query").Trim()
            Dim Artist As String = ""
            If Words.StartsWith("""") AndAlso Words.IndexOf(""""c, 1) > 0 Then
                Artist = Words.Substring(1, Words.IndexOf(""""c, 1) - 1)
                Words = Words.Substring(Artist.Length + 2)
            End If
            Words = Words.Trim()
            If Words.EndsWith(" cover") OrElse Words = "cover" Then Words = Words.Substring(0, Words.Length - 5)
            Dim Results As Integer = If(Params.ContainsKey("results"), CInt(Params("results")), 10)
            Dim Response As XDocument =
                <?xml version="1.0"?>
                <ResultSet xmlns="urn:yahoo:srchmi">
                    <%= From Cover In Catalogue(Folder, Artist.Trim(), Words.Trim()).Take(Results)
                        Select <Result xmlns="urn:yahoo:srchmi"><Title><%= Cover(1) & " - " & Cover(2) %></Title><Url><%= CoversUrl & Uri.EscapeDataString(Cover(0)) %></Url><Width><%= Cover(3) %></Width><Height><%= Cover(4) %></Height></Result> %>
                </ResultSet>
            SendXml(Stream, Response)
        ElseIf PathPart.StartsWith("/covers/") AndAlso File.Exists(Path.Combine(Folder, Path.GetFileName(Uri.UnescapeDataString(PathPart.Substring(8))))) Then
            Dim Name As String = Path.GetFileName(Uri.UnescapeDataString(PathPart.Substring(8)))
            Send(Stream, "200 OK", "image/" & Path.GetExtension(Name).TrimStart("."c).ToLower(), File.ReadAllBytes(Path.Combine(Folder, Name)))
        Else
            Send(Stream, "404 Not Found", "text/plain", Text.Encoding.UTF8.GetBytes("Not found."))
        End If
    End Sub

    Function Param(ByVal Params As Dictionary(Of String, String), ByVal Name As String) As String
        Return If(Params.ContainsKey(Name), Params(Name), "")
    End Function

    ' Base64 of the HMAC-SHA256, under the secret key, of the method, host, path and query, joined by line feeds.
    Function Sign(ByVal SecretKey As String, ByVal Query As String) As String
        Using Hasher As New Security.Cryptography.HMACSHA256(Text.Encoding.UTF8.GetBytes(SecretKey))
            Return Convert.ToBase64String(Hasher.ComputeHash(Text.Encoding.UTF8.GetBytes("GET" & vbLf & AmazonHost & vbLf & AmazonPath & vbLf & Query)))
        End Using
    End Function

    ' The covers whose artist contains Artist and whose album contains Album, case-insensitively, in name
    ' order, each as {file name, artist, album, width, height}; a file that is no image has no width and height.
    Function Catalogue(ByVal Folder As String, ByVal Artist As String, ByVal Album As String) As List(Of String())
        Dim Covers As New List(Of String())
        Dim Files() As String = Directory.GetFiles(Folder)
        Array.Sort(Files, StringComparer.Ordinal)
        For Each File As String In Files
            Dim Name As String = Path.GetFileName(File)
            Dim Parts() As String = Path.GetFileNameWithoutExtension(Name).Split({" - "}, 2, StringSplitOptions.None)
            If Not {".jpg", ".png", ".gif", ".bmp"}.Contains(Path.GetExtension(Name).ToLower()) OrElse Parts.Length < 2 Then Continue For
            If Parts(0).IndexOf(Artist, StringComparison.OrdinalIgnoreCase) < 0 OrElse Parts(1).IndexOf(Album, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            Dim Width As String = "", Height As String = ""
            Try
                Using Img As Image = Image.FromFile(File)
                    Width = Img.Width
                    Height = Img.Height
                End Using
            Catch ex As Exception
            End Try
            Covers.Add({Name, Parts(0), Parts(1), Width, Height})
        Next
        Return Covers
    End Function

    Sub SendXml(ByVal Stream As NetworkStream, ByVal Answer As XDocument)
        Send(Stream, "200 OK", "text/xml", Text.Encoding.UTF8.GetBytes(Answer.Declaration.ToString() & Answer.ToString()))
    End Sub

    Sub Send(ByVal Stream As NetworkStream, ByVal Status As String, ByVal ContentType As String, ByVal Body() As Byte)
        Dim Head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & "Content-Type: " & ContentType & vbCrLf &
                                                       "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        Stream.Write(Head, 0, Head.Length)
        Stream.Write(Body, 0, Body.Length)
    End Sub
End Module
