' Stand-in for the online tag service that TagBear asks (newlyrics.gomtv.com, img.gomtv.com,
' img.mnet.com). It runs as the HTTP proxy that the program reaches through http_proxy and answers
' from the catalog file (../catalog.txt) for every one of those hosts:
'   newlyrics.gomtv.com/xml/xml_searchtag.php  the search, as CP949 text
'   newlyrics.gomtv.com/music/albuminfo.php    the album page: release date and artist photos
'   img.gomtv.com/lyrics/clipimage/album|artist/<id>.jpg      images, 200 x 200
'   img.mnet.com/clipimage/Album|Artist/480/<id>.jpg         images, 480 x 480, where the catalog has them
' Anything else answers 404. A request that accepts gzip gets its answer gzipped.
' Usage: TagService.exe <catalog file> <port>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Main loads the catalog once into Items, which the request code afterwards only reads, and hands
''' each loopback connection to a thread-pool thread running Serve. Serve reads the request line and
''' the headers up to the blank line, takes host and path from a proxy-style absolute address where
''' one is given, asks Answer for the body and writes a single response before disposing the client.
''' Answer routes on host and path to Search and SearchPage, the album page or Picture, with
''' ParseQuery decoding CP949 query values; Nothing from Answer becomes a 404 with an empty body,
''' and only a present body is gzipped.
''' </summary>
Module TagService
    Private Items As List(Of CatalogItem)
    Private ReadOnly CP949 As Encoding = Encoding.GetEncoding(949)

    Sub Main(ByVal args() As String)
        Items = Catalog.Load(args(0))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Console.WriteLine("tag service stand-in on 127.0.0.1:" & args(1) & ", " & Items.Count & " items")
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim request As String = reader.ReadLine()
                Dim host As String = ""
                Dim gzip As Boolean = False
                Dim header As String = reader.ReadLine()
                Do While header <> ""
                    If LCase(header).StartsWith("host:") Then host = Trim(Mid(header, 6))
                    If LCase(header).StartsWith("accept-encoding:") And InStr(LCase(header), "gzip") > 0 Then gzip = True
                    header = reader.ReadLine()
                Loop
                ' Through a proxy the request names the whole address: GET http://host/path HTTP/1.1
                Dim target As String = Split(request, " ")(1)
                If target.StartsWith("http://") Then
                    target = Mid(target, 8)
                    host = Left(target, InStr(target & "/", "/") - 1)
                    target = Mid(target, Len(host) + 1)
                End If
                Dim body() As Byte = Answer(LCase(host), target)
                gzip = gzip And body IsNot Nothing
                If gzip Then
                    Dim packed As New MemoryStream()
                    Using z As New Compression.GZipStream(packed, Compression.CompressionMode.Compress)
                        z.Write(body, 0, body.Length)
                    End Using
                    body = packed.ToArray()
                End If
                Dim head As String = If(body Is Nothing, "HTTP/1.1 404 Not Found", "HTTP/1.1 200 OK") & vbCrLf &
                    "Content-Type: " & If(target.EndsWith(".jpg"), "image/jpeg", "text/html; charset=euc-kr") & vbCrLf & If(gzip, "Content-Encoding: gzip" & vbCrLf, "") &
                    "Content-Length: " & If(body Is Nothing, 0, body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                stream.Write(Encoding.ASCII.GetBytes(head), 0, head.Length)
                If body IsNot Nothing Then stream.Write(body, 0, body.Length)
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>The body for a host and path, or Nothing for an unknown address.</summary>
    Private Function Answer(ByVal host As String, ByVal target As String) As Byte()
        Dim path As String = Split(target, "?")(0)
        Dim query As Dictionary(Of String, String) = ParseQuery(Mid(target, Len(path) + 2))
        Dim id As String = Replace(Mid(path, InStrRev(path, "/") + 1), ".jpg", "")
        If host = "newlyrics.gomtv.com" And path = "/xml/xml_searchtag.php" Then
            Return CP949.GetBytes(SearchPage(Search(query)))
        ElseIf host = "newlyrics.gomtv.com" And path = "/music/albuminfo.php" And query.ContainsKey("albumid") Then
            Dim album As CatalogItem = Items.Find(Function(it) it.AlbumId = query("albumid"))
            If album Is Nothing Then Return Nothing
            Dim page As New StringBuilder("<html><body><h1>" & album.Album & "</h1><p>발매:" & album.SaleDate & "</p>" & vbCrLf)
            For Each photo As String In album.Photos
                page.Append("<img src=""http://img.gomtv.com/lyrics/clipimage/artist/" & photo & ".jpg"">" & vbCrLf)
            Next
            Return CP949.GetBytes(page.Append("</body></html>").ToString())
        ElseIf (host = "img.gomtv.com" And path.StartsWith("/lyrics/clipimage/album/")) Or (host = "img.mnet.com" And path.StartsWith("/clipimage/Album/480/")) Then
            If Items.Exists(Function(it) it.AlbumId = id And (host <> "img.mnet.com" Or it.Large)) Then Return Picture(id, If(host = "img.mnet.com", 480, 200))
        ElseIf (host = "img.gomtv.com" And path.StartsWith("/lyrics/clipimage/artist/")) Or (host = "img.mnet.com" And path.StartsWith("/clipimage/Artist/480/")) Then
            If Items.Exists(Function(it) Array.IndexOf(it.Photos, id) >= 0 And (host <> "img.mnet.com" Or it.Large)) Then Return Picture(id, If(host = "img.mnet.com", 480, 200))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The items for the file key where it is known; else those holding every word of searchkey,
    ''' else of title, artist and album, else of the file name.
    ''' </summary>
    Function Search(ByVal query As Dictionary(Of String, String)) As List(Of CatalogItem)
        Dim found As List(Of CatalogItem) = ByKey(Items, Value(query, "file_key"))
        If found.Count > 0 Then Return found
        Dim words As String = Value(query, "searchkey")
        If Trim(words) = "" Then words = Value(query, "title") & " " & Value(query, "artist") & " " & Value(query, "album")
        If Trim(words) = "" Then words = Value(query, "file_name")
        Dim tokens() As String = words.Split(New Char() {" "c, "-"c, "_"c, "("c, ")"c, "["c, "]"c, ","c, "."c}, StringSplitOptions.RemoveEmptyEntries)
        If tokens.Length = 0 Then Return found
        Return Items.FindAll(Function(it) Array.TrueForAll(tokens, Function(w) InStr(it.Title & " " & it.Artist & " " & it.Album, w, CompareMethod.Text) > 0))
    End Function

    Private Function SearchPage(ByVal found As List(Of CatalogItem)) As String
        Dim page As New StringBuilder("<?xml version=""1.0"" encoding=""euc-kr""?>" & vbCrLf & "<result cnt=""" & found.Count & """>" & vbCrLf)
        For Each it As CatalogItem In found
            page.Append("<item title=""" & Esc(it.Title) & """ album=""" & Esc(it.Album) & """ artist=""" & Esc(it.Artist) &
                """ tracknum=""" & it.TrackNum & """ genname=""" & Esc(it.Genre) & """ saledate=""" & Left(it.SaleDate, 4) &
                """ image=""http://img.gomtv.com/lyrics/clipimage/album/" & it.AlbumId & ".jpg""><lyrics><![CDATA[" & it.Lyrics & "]]></lyrics></item>" & vbCrLf)
        Next
        Return page.Append("</result>").ToString()
    End Function

    Private Function Esc(ByVal s As String) As String
        Return Replace(Replace(Replace(s, "&", "&amp;"), "<", "&lt;"), ">", "&gt;")
    End Function

    Private Function Value(ByVal query As Dictionary(Of String, String), ByVal key As String) As String
        Return If(query.ContainsKey(key), query(key), "")
    End Function

    ''' <summary>Splits a query string; values are URL-encoded from CP949.</summary>
    Function ParseQuery(ByVal q As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each pair As String In Split(q, "&")
            If InStr(pair, "=") = 0 Then Continue For
            Dim bytes As New List(Of Byte)
            Dim v As String = Mid(pair, InStr(pair, "=") + 1)
            Dim i As Integer = 0
            Do While i < v.Length
                If v(i) = "%"c And i + 2 < v.Length Then
                    bytes.Add(Convert.ToByte(v.Substring(i + 1, 2), 16)) : i += 3
                Else
                    bytes.Add(CByte(AscW(If(v(i) = "+"c, " "c, v(i))))) : i += 1
                End If
            Loop
            result(Left(pair, InStr(pair, "=") - 1)) = CP949.GetString(bytes.ToArray())
        Next
        Return result
    End Function

    ''' <summary>A JPEG drawn for the id: a colour from the id's characters and the id written on it.</summary>
    Private Function Picture(ByVal id As String, ByVal size As Integer) As Byte()
        Dim hash As Integer = 0
        For Each c As Char In id
            hash = (hash * 31 + AscW(c)) And &HFFFFFF
        Next
        Using bmp As New Bitmap(size, size), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream()
            g.Clear(Color.FromArgb(hash Or &HFF000000))
            g.DrawString(id, New Font(FontFamily.GenericSansSerif, size \ 10), Brushes.White, 4, 4)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
    End Function
End Module
