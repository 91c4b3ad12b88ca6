' Stand-in for TagBearHelper.exe, the helper that TagBear runs for .mp3 and .wma files:
'   TagBearHelper.exe "<file>" "Input"    the file's tags and its file key (MD5 of its audio)
'   TagBearHelper.exe "<file>" "Input2"   the same, and the match that the lyrics service finds for
'                                          the file key (the AS* keys)
' It writes [TagBear] into TagBear_Input.ini beside itself, in the system's default encoding, then
' deletes TagBear_InputC, which TagBear waits on. The lyrics service's data is catalog.txt beside it.
Imports System.IO
Imports System.Text

Module TagBearHelper
    Sub Main(ByVal args() As String)
        ' TagBear starts it by a path that has "\" before its name, which Mono doesn't take for a separator.
        Dim dir As String = Path.GetDirectoryName(Replace(Reflection.Assembly.GetExecutingAssembly().Location, "\", Path.DirectorySeparatorChar)) & Path.DirectorySeparatorChar
        Dim ini As New StringBuilder("[TagBear]" & vbCrLf)
        Try
            Using tfile As TagLib.File = TagLib.File.Create(args(0))
                ini.Append("Title=" & tfile.Tag.Title & vbCrLf & "Album=" & tfile.Tag.Album & vbCrLf & "Artist=" & tfile.Tag.FirstPerformer & vbCrLf)
                ini.Append("TrackNum=" & tfile.Tag.Track & vbCrLf & "Year=" & tfile.Tag.Year & vbCrLf & "Gen=" & tfile.Tag.FirstGenre & vbCrLf)
                Dim key As String = AudioMD5(args(0), tfile.InvariantStartPosition, tfile.InvariantEndPosition)
                ini.Append("MD5=" & key & vbCrLf)
                If UBound(args) >= 1 AndAlso args(1) = "Input2" Then
                    Dim found As List(Of CatalogItem) = ByKey(Catalog.Load(dir & "catalog.txt"), key)
                    ini.Append("ASTagExist=" & (found.Count > 0) & vbCrLf)
                    If found.Count > 0 Then
                        ini.Append("ASTitle=" & found(0).Title & vbCrLf & "ASAlbum=" & found(0).Album & vbCrLf & "ASArtist=" & found(0).Artist & vbCrLf)
                        ini.Append("ASLyrics=" & Replace(found(0).Lyrics, vbCrLf, "<*B^R*>") & vbCrLf)
                    End If
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
        File.WriteAllText(dir & "TagBear_Input.ini", ini.ToString(), Encoding.Default)
        File.Delete(dir & "TagBear_InputC")
    End Sub

    ''' <summary>
    ''' The MD5 of the bytes between the file's tags, so that writing tags leaves it as it is; of the
    ''' whole file where taglib-sharp gives no such range (WMA keeps its tags in its header).
    ''' </summary>
    Function AudioMD5(ByVal path As String, ByVal first As Long, ByVal last As Long) As String
        Dim bytes() As Byte = File.ReadAllBytes(path)
        If last <= first Or last > bytes.Length Then first = 0 : last = bytes.Length
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(bytes, CInt(first), CInt(last - first))).Replace("-", "").ToLower()
        End Using
    End Function
End Module
