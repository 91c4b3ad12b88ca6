' Stand-in part, shared by the tag service stand-in (TagService) and the MP3/WMA helper stand-in
' (TagBearHelper): reads the catalog file that stands in for the online tag and lyrics services'
' data. One item a line, fields separated by tabs:
' file key (MD5 of the audio, or -), title, album, artist, track, genre, release date (YYYY.MM.DD),
' album id, artist photo ids (comma-separated, or -), lyrics (lines separated by |), and where the
' image service has no 480 x 480 images of the album and its artists, a last field -.
' Lines starting with # are comments.
Imports System.IO

Public Class CatalogItem
    Public Key, Title, Album, Artist, TrackNum, Genre, SaleDate, AlbumId, Lyrics As String
    Public Photos() As String
    Public Large As Boolean
End Class

Public Module Catalog
    Public Function Load(ByVal path As String) As List(Of CatalogItem)
        Dim items As New List(Of CatalogItem)
        For Each tLine As String In File.ReadAllLines(path, System.Text.Encoding.UTF8)
            Dim f() As String = Split(tLine, vbTab)
            If Left(tLine, 1) = "#" Or UBound(f) < 9 Then Continue For
            Dim it As New CatalogItem With {.Key = f(0), .Title = f(1), .Album = f(2), .Artist = f(3), .TrackNum = f(4), .Genre = f(5), .SaleDate = f(6), .AlbumId = f(7), .Lyrics = Replace(f(9), "|", vbCrLf)}
            it.Photos = If(f(8) = "-", New String() {}, Split(f(8), ","))
            it.Large = UBound(f) < 10 OrElse f(10) <> "-"
            items.Add(it)
        Next
        Return items
    End Function

    ''' <summary>The items whose file key is key (without regard to case).</summary>
    Public Function ByKey(ByVal items As List(Of CatalogItem), ByVal key As String) As List(Of CatalogItem)
        Return items.FindAll(Function(it) key <> "" And LCase(it.Key) = LCase(key))
    End Function
End Module
