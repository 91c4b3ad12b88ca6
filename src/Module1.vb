Imports System.Text
Imports System.IO
''' <summary>
''' Module-wide fields carry data between calls: GetAlbum2 or GetAlbum5 fill the result arrays from
''' a web search, GetAlbum writes one chosen result into an audio file, and RNAME then renames that
''' file from its tags.
''' </summary>
Module Module1
    ''' <summary>
    ''' Count of matches from the last lookup, taken from the cnt attribute of the reply; each
    ''' lookup first resets it to 0, so a lookup that gets no reply leaves it at 0.
    ''' </summary>
    Public mnum As Integer
    ''' <summary>
    ''' The parallel result arrays below share one index per match and are filled from 1 upward;
    ''' slot 0 is never written by the lookups.
    ''' </summary>
    Public mtitle() As String
    Public martist() As String
    Public mAlbum() As String
    Public mTrackNum() As String
    Public mgen() As String
    Public msaledate() As String
    ''' <summary>
    ''' Thumbnail decoded from each match's image address; it stays Nothing when the download is
    ''' skipped or yields no readable image.
    ''' </summary>
    Public mimage() As Image
    ''' <summary>
    ''' Set only when the address is on the service's image host and does not contain "noimg"; empty
    ''' otherwise, which makes GetAlbum3 do nothing for that match.
    ''' </summary>
    Public mimagepath() As String
    Public mLyrics() As String
    Public merr As Boolean
    ''' <summary>
    ''' Position of the file being processed; GetAlbum and RNAME add 1 to it to get a 1-based list
    ''' number.
    ''' </summary>
    Public mTnum As Long
    ''' <summary>
    ''' Tag values of the current file; GetAlbum2 fills them from the helper's output, and RNAME
    ''' overwrites them from TagLib before it builds a new name.
    ''' </summary>
    Public tTitle As String
    Public tAlbum As String
    Public tArtist As String
    Public tYear As String
    Public tTrackNum As String
    Public tGen As String
    ''' <summary>
    ''' OpenURL, OpenURL2 and OpenURL4 share this pair, so each call replaces the request and
    ''' response kept by the previous one.
    ''' </summary>
    Private Request As System.Net.HttpWebRequest
    Private Response As System.Net.HttpWebResponse
    ''' <summary>
    ''' Only OpenURL3 uses this second pair, so large-image downloads do not overwrite the shared
    ''' one.
    ''' </summary>
    Private Request2 As System.Net.HttpWebRequest
    Private Response2 As System.Net.HttpWebResponse
    ''' <summary>
    ''' Incremented once for each file that GetAlbum carries through to the save.
    ''' </summary>
    Public tCount As Long
    ''' <summary>
    ''' Renames a file from the pattern in TextBox1. It runs only when C4 is checked and either C12
    ''' is checked or the caller passes Tagged = True, which GetAlbum does after saving tags. The
    ''' file keeps its extension, and nothing happens when the pattern comes out empty or a file
    ''' with the new name already exists.
    ''' </summary>
    Function RNAME(ByVal filename As String, Optional ByVal Tagged As Boolean = False) As Boolean
        ' Under Resume Next, a failing tag read leaves the t* fields as they were, so the name is
        ' built from older values.
        On Error Resume Next
        If (Fmain.C4.Checked = True) And (Fmain.C12.Checked = True Or Tagged = True) Then
            If GetFileExtension(filename, True) <> ".mp3" Or GetFileExtension(filename, True) <> ".wma" Then
                Dim tfile As TagLib.File = TagLib.File.Create(filename)
                Dim tgenes() As String = tfile.Tag.Genres
                Dim tArts() As String = tfile.Tag.Artists
                ' An empty array has UBound -1. Growing it to one element makes index 0 valid, so
                ' an untagged file gives Nothing for the artist or genre, and the placeholder is
                ' replaced with an empty string.
                If Not (UBound(tgenes) > 0) Then
                    ReDim Preserve tgenes(0)
                End If

                If Not (UBound(tArts) > 0) Then
                    ReDim Preserve tArts(0)
                End If
                ' These reads overwrite the values GetAlbum2 set, so the name reflects the tags
                ' just written.
                tTitle = tfile.Tag.Title
                tAlbum = tfile.Tag.Album
                tArtist = tArts(0)
                tTrackNum = CStr(tfile.Tag.Track)
                tGen = tgenes(0)
                tYear = CStr(tfile.Tag.Year)

            End If
            Dim fileno2 As String = GetFileNoExtension(GetFileName(filename))
            Dim sCapt As String = Fmain.TextBox1.Text
            ' Each bracketed placeholder is swapped for the matching t* value. With Start = 1 and
            ' no count, Replace changes every occurrence and keeps the whole string.
            sCapt = Replace(sCapt, "[곡명]", tTitle, 1)
            sCapt = Replace(sCapt, "[앨범명]", tAlbum, 1)
            sCapt = Replace(sCapt, "[가수명]", tArtist, 1)
            sCapt = Replace(sCapt, "[트랙번호]", tTrackNum, 1)
            ' The padded track placeholder is filled only for track numbers below 100, so 7
            ' becomes "07". For 100 or more the placeholder is left in the name as typed.
            If Val(tTrackNum) < 100 Then
                sCapt = Replace(sCapt, "[#트랙번호]", Format(Val(tTrackNum), "00"), 1)
            End If
            ' The list-number placeholders use mTnum + 1. The padded form goes through FormatS, so
            ' with 120 items in M1 the fifth file gets "005".
            sCapt = Replace(sCapt, "[목록번호]", mTnum + 1, 1)
            sCapt = Replace(sCapt, "[#목록번호]", FormatS(CStr(mTnum + 1)), 1)
            sCapt = Replace(sCapt, "[장르]", tGen, 1)
            sCapt = Replace(sCapt, "[연도]", tYear, 1)
            sCapt = Replace(sCapt, "[원본이름]", fileno2, 1)
            ' Characters that Windows forbids in file names become spaces; for example "Intro:
            ' Part 1?" turns into "Intro  Part 1 ".
            sCapt = Replace(sCapt, "/", " ", 1)
            sCapt = Replace(sCapt, "\", " ", 1)
            sCapt = Replace(sCapt, "*", " ", 1)
            sCapt = Replace(sCapt, "<", " ", 1)
            sCapt = Replace(sCapt, ">", " ", 1)
            sCapt = Replace(sCapt, "|", " ", 1)
            sCapt = Replace(sCapt, """", " ", 1)
            sCapt = Replace(sCapt, "?", " ", 1)
            sCapt = Replace(sCapt, ":", " ", 1)


            If sCapt <> "" Then
                ' The check uses the folder from GetFilePath plus a separator, because RenameFile
                ' takes only a new name and renames within the same folder.
                If My.Computer.FileSystem.FileExists(GetFilePath(filename) & "\" & sCapt & GetFileExtension(filename)) = False Then
                    My.Computer.FileSystem.RenameFile(filename, sCapt & GetFileExtension(filename))
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Percent-encodes a string for a query. Letters, digits and the listed punctuation pass
    ''' through unchanged, a space becomes "+", and every other character becomes %XX from the hex
    ''' of Asc. For example, "a b!" gives "a+b%21". An empty input or any runtime error gives an
    ''' empty result.
    ''' </summary>
    Function URLEncode(ByVal sRawURL As String) As String
        On Error GoTo ErrorHandler

        If Len(sRawURL) > 0 Then
            Dim sOut, sChar As String
            For lLoop As Integer = 1 To Len(sRawURL)
                sChar = Mid(sRawURL, lLoop, 1)
                If InStr(1, "1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz:/.=_-$(){}~", sChar) = 0 Then
                    If sChar <> " " Then
                        ' A hex value longer than four digits keeps its last four: FFFFB0A1
                        ' becomes B0A1, and the next step splits it into B0%A1. Together with the
                        ' prefix added below, this gives "%B0%A1".
                        sChar = Hex(Asc(sChar))
                        If Len(sChar) > 4 Then sChar = Mid(sChar, 5)
                        If Len(sChar) > 2 Then sChar = Mid(sChar, 1, 2) & "%" & Mid(sChar, 3)
                        ' A single hex digit is padded, so a tab (Asc 9) becomes "%09".
                        If Len(sChar) = 1 Then
                            sChar = "%0" & sChar
                        Else
                            sChar = "%" & sChar
                        End If
                    Else
                        sChar = "+"
                    End If
                End If
                sOut = sOut & sChar
            Next
            URLEncode = sOut
        Else
            Exit Function
        End If
ExitHere:
        Exit Function

ErrorHandler:   ' Error-handling routine.
        URLEncode = ""
        Resume ExitHere
    End Function
    ''' <summary>
    ''' Scans backward from the second-to-last character for a dot and returns the text from that
    ''' dot on, lower-cased by default. For "Song.MP3": i = 1 checks "P", i = 2 checks "M", and i =
    ''' 3 finds the dot, giving ".MP3" and then ".mp3".
    ''' </summary>
    Function GetFileExtension(ByVal filename As String, Optional ByVal LowerCase As Boolean = True) As String
        On Error Resume Next
        Dim tfileEx As String = filename

        For i As Integer = 1 To Len(filename)
            If Mid(filename, Len(filename) - i, 1) = "." Then
                tfileEx = Mid(filename, Len(filename) - i)
                Exit For
            End If
        Next
        If LowerCase = True Then tfileEx = LCase(tfileEx)
        Return tfileEx
    End Function
    ''' <summary>
    ''' Returns the text after the last directory separator by taking longer and longer right-hand
    ''' slices until one starts with the separator. "C:\m\a.mp3" gives "a.mp3", and a name without a
    ''' separator comes back whole.
    ''' </summary>
    Function GetFileName(ByVal filename As String) As String
        Dim tfile As String = filename
        Dim tFile2 As String
        For i As Integer = 1 To Len(filename)
            tFile2 = Right(filename, i)
            If Left(tFile2, 1) = Path.DirectorySeparatorChar Then
                tfile = Mid(tFile2, 2)
                Exit For
            End If
        Next
        Return tfile
    End Function
    ''' <summary>
    ''' Returns the folder part without a trailing separator; callers add "\" themselves. For
    ''' "C:\m\a.mp3" (length 10), the separator at position 5 is found when i = 5, and Mid(..., 1,
    ''' 10 - 6) gives "C:\m". IncludeDrive = False first drops the first three characters, such as
    ''' "C:\".
    ''' </summary>
    Function GetFilePath(ByVal filename As String, Optional ByVal IncludeDrive As Boolean = True) As String
        If IncludeDrive = False Then
            filename = Right(filename, Len(filename) - 3)
        End If
        Dim tfilepath As String = filename
        For i As Integer = 1 To Len(filename)
            If Mid(filename, Len(filename) - i, 1) = Path.DirectorySeparatorChar Then
                tfilepath = Mid(filename, 1, Len(filename) - (i + 1))
                Exit For
            End If

        Next

        Return tfilepath
    End Function
    ''' <summary>
    ''' Walks back from the end of the running assembly's path to the last separator and returns the
    ''' folder without it. The temp images, the helper executable and its INI and flag files are all
    ''' placed there.
    ''' </summary>
    Function GetAppPath() As String
        Dim direc As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim z As Integer = direc.Length - 1
        Do Until direc.Substring(z, 1) = Path.DirectorySeparatorChar
            z = z - 1
        Loop
        direc = direc.Substring(0, z)
        Return direc
    End Function
    ''' <summary>
    ''' Counts the CRLF line breaks in the text: "a" &amp; vbCrLf &amp; "b" splits into two parts,
    ''' so the result is UBound 1.
    ''' </summary>
    Private Function SearchS(ByVal w As String) As Long
        Dim x() As String = Split(w, vbCrLf)
        Return UBound(x)
    End Function
    ''' <summary>
    ''' Left-pads TText with zeros to the digit count of M1's item count. With 120 items, "7"
    ''' becomes "007"; text already that long is returned unchanged.
    ''' </summary>
    Function FormatS(ByVal TText As String)
        Dim fStr As String = ""
        If Len(CStr(Fmain.M1.Items.Count)) - Len(TText) > 0 Then
            For i As Long = 1 To Len(CStr(Fmain.M1.Items.Count)) - Len(TText)
                fStr = fStr & "0"
            Next
        End If
        Return fStr & TText
    End Function
    ''' <summary>
    ''' Overwrites filePath with the bytes. When the array has more than one element, UBound + 1
    ''' bytes (the whole array) are written. Any exception is swallowed, so callers can tell only by
    ''' whether the file exists.
    ''' </summary>
    Sub writeFileBinaryData1(ByVal MyData() As Byte, ByVal filePath As String)
        Try
            Dim MyFileSize As Long = UBound(MyData)
            Dim fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
            fs.Seek(0, SeekOrigin.Begin)
            If UBound(MyData) > 0 Then fs.Write(MyData, 0, MyFileSize + 1) Else fs.Write(MyData, 0, MyFileSize)
            fs.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The scaling is done by the Bitmap constructor, which redraws the source at the requested
    ''' width and height.
    ''' </summary>
    Function ResizePicture(ByVal sourceImage As Bitmap, ByVal newSize As Size) As Bitmap
        Dim outputImage As New Bitmap(sourceImage, newSize.Width, newSize.Height)
        Dim g As Graphics = Graphics.FromImage(outputImage)
        g.DrawImage(outputImage, 0, 0, newSize.Width, newSize.Height)
        g.Save()
        Return outputImage
    End Function
    ''' <summary>
    ''' Writes match mCnt's fields into the file, one field per checked box, then adds pictures,
    ''' saves, and renames through RNAME. It returns False only when TagLib gives no file; under
    ''' Resume Next every other failure is skipped, and the result is still True.
    ''' </summary>
    Function GetAlbum(ByVal filename As String, ByVal mCnt As Integer) As Boolean
        On Error Resume Next
        If Fmain.C1.Checked = True Then
            ' The backup copy goes into a Backup folder beside the file and overwrites an earlier
            ' copy of the same name.
            My.Computer.FileSystem.CopyFile(filename, GetFilePath(filename) & "\Backup\" & GetFileName(filename), True)
        End If
        Dim tfile As TagLib.File = TagLib.File.Create(filename)
        If tfile Is Nothing Then Exit Function
        If Fmain.C5.Checked = True Then
            ' After all tags are stripped and saved, the file is opened again so the new tags are
            ' written to a fresh object.
            tfile.RemoveTags(TagLib.TagTypes.AllTags)
            tfile.Save()
            tfile = TagLib.File.Create(filename)
        End If
        If Fmain.CTitle.Checked = True Then tfile.Tag.Title = mtitle(mCnt)
        If Fmain.CArtist.Checked = True Then tfile.Tag.Artists = New String() {martist(mCnt)}
        If Fmain.CAlbum.Checked = True Then tfile.Tag.Album = mAlbum(mCnt)
        If Fmain.CTrackNum.Checked = True Then
            ' With C7 the track number is the file's 1-based list position; otherwise it is the
            ' match's track number.
            If Fmain.C7.Checked = True Then tfile.Tag.Track = mTnum + 1 Else tfile.Tag.Track = Val(mTrackNum(mCnt))
        End If
        If Fmain.CGen.Checked = True Then tfile.Tag.Genres = New String() {mgen(mCnt)}
        ' Only the first four characters count as the year, so a date of "20120315" gives 2012.
        If Fmain.CYear.Checked = True Then tfile.Tag.Year = Val(Left(msaledate(mCnt), 4))
        If Fmain.CLyrics.Checked = True Then tfile.Tag.Lyrics = mLyrics(mCnt)
        Dim mPics As New List(Of TagLib.IPicture)
        Dim mPic As TagLib.Picture
        If Fmain.CAlbumArt.Checked = True Then
            ' GetAlbum3 leaves its result in AlbumTemp.jpg in the program folder. The file is read
            ' into a Picture and deleted right away, so a stale image cannot be attached to the
            ' next file.
            GetAlbum3(filename, mCnt)
            If My.Computer.FileSystem.FileExists(GetAppPath() & "\AlbumTemp.jpg") = True Then
                mPic = New TagLib.Picture(GetAppPath() & "\AlbumTemp.jpg") : mPic.Type = TagLib.PictureType.FrontCover : mPics.Add(mPic)
                Kill(GetAppPath() & "\AlbumTemp.jpg")
            End If
        End If
        If Fmain.CArtistImage.Checked = True Then
            ' The album page lists the addresses of the artists' photos.
            Dim tArt() As String = Split(OpenURL4("http://newlyrics.gomtv.com/music/albuminfo.php?albumid=" & GetAText2(mimagepath(mCnt), "/", ".jpg")), "http://img.gomtv.com/lyrics/clipimage/artist")
            ' Piece 0 is whatever comes before the first artist-image address, so the loop starts
            ' at 1. GetSText cuts each piece at the closing quote to rebuild the full address, and
            ' k names the matching ArtistTemp file.
            For k As Integer = 1 To UBound(tArt)
                GetAlbum4(filename, k, "http://img.gomtv.com/lyrics/clipimage/artist" & GetSText(tArt(k), """"))
                If My.Computer.FileSystem.FileExists(GetAppPath() & "\ArtistTemp" & k & ".jpg") = True Then
                    mPic = New TagLib.Picture(GetAppPath() & "\ArtistTemp" & k & ".jpg") : mPic.Type = TagLib.PictureType.Artist : mPics.Add(mPic)
                    Kill(GetAppPath() & "\ArtistTemp" & k & ".jpg")
                End If
            Next
        End If
        ' Existing pictures are replaced only when at least one new image was collected; otherwise
        ' the file keeps the ones it has.
        If mPics.Count > 0 Then tfile.Tag.Pictures = mPics.ToArray()
        tfile.Save()
        tfile.Dispose()
        tCount = tCount + 1
        ' The file is saved and disposed first, so RNAME's fresh TagLib read sees the tags just
        ' written.
        RNAME(filename, True)
        GetAlbum = True
    End Function
    ''' <summary>
    ''' Fetches the cover for match mCnt into AlbumTemp.jpg. With C10 it first tries a larger image
    ''' whose address is built by swapping the album-image URL prefix, and exits if that yields a
    ''' picture; otherwise it falls back to the stored address. With C8 the image is re-encoded as
    ''' JPEG at width T2, height T3 and quality T1 instead of being written raw.
    ''' </summary>
    Function GetAlbum3(ByVal filename As String, ByVal mCnt As Integer) As Boolean
        On Error Resume Next
        If InStr(1, mimagepath(mCnt), "http://img.gomtv.com/lyrics/clipimage/album") > 0 Then
            Dim buffer() As Byte
            If Fmain.C10.Checked = True Then
                ' If the download throws, Resume Next skips the assignment, buffer stays Nothing,
                ' and control reaches the fallback download below.
                buffer = OpenURL3(Replace(mimagepath(mCnt), "http://img.gomtv.com/lyrics/clipimage/album", "http://img.mnet.com/clipimage/Album/480", 1))
                If IsNothing(buffer) = True Then
                    ' No large image: the normal-size one below is tried.
                Else
                    If IsPicture(buffer) = True Then
                        If Fmain.C8.Checked = False Then
                            writeFileBinaryData1(buffer, GetAppPath() & "\AlbumTemp.jpg")
                        Else
                            Dim Img As Image
                            Byte2Image(Img, buffer)
                            ' The size comes from the text boxes through Val, so "300" and "300"
                            ' give a 300 by 300 bitmap; the quality value from T1 goes to the JPEG
                            ' encoder as its one parameter.
                            Using re2 As Bitmap = New Bitmap(Img, Val(Fmain.T2.Text), Val(Fmain.T3.Text))
                                Dim Info As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo(System.Drawing.Imaging.ImageFormat.Jpeg)
                                Dim Enco As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
                                Dim EncoPars As New System.Drawing.Imaging.EncoderParameters(1)
                                Dim EncoPar As New System.Drawing.Imaging.EncoderParameter(Enco, Fmain.T1.Value)
                                EncoPars.Param(0) = EncoPar
                                re2.Save(GetAppPath() & Path.DirectorySeparatorChar & "AlbumTemp.jpg", Info, EncoPars)
                            End Using
                            Img.Dispose()


                        End If
                        ' Exiting here keeps the normal-size download below from overwriting the
                        ' larger image already saved.
                        Exit Function
                    End If
                End If
            End If
            buffer = OpenURL2(mimagepath(mCnt))
            If IsNothing(buffer) = False Then
                If IsPicture(buffer) = True Then
                    If Fmain.C8.Checked = False Then
                        writeFileBinaryData1(buffer, GetAppPath() & "\AlbumTemp.jpg")
                    Else
                        Dim Img As Image
                        Byte2Image(Img, buffer)
                        Using re2 As Bitmap = New Bitmap(Img, Val(Fmain.T2.Text), Val(Fmain.T3.Text))
                            Dim Info As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo(System.Drawing.Imaging.ImageFormat.Jpeg)
                            Dim Enco As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
                            Dim EncoPars As New System.Drawing.Imaging.EncoderParameters(1)
                            Dim EncoPar As New System.Drawing.Imaging.EncoderParameter(Enco, Fmain.T1.Value)
                            EncoPars.Param(0) = EncoPar
                            re2.Save(GetAppPath() & Path.DirectorySeparatorChar & "AlbumTemp.jpg", Info, EncoPars)
                        End Using
                        Img.Dispose()
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Runs a keyword search and fills mnum and the result arrays from the XML reply in the same
    ''' way as GetAlbum2, without reading any file. The reply is split on "&lt;item", and piece i
    ''' becomes result i.
    ''' </summary>
    Function GetAlbum5(ByVal SearchStr As String) As Boolean
        On Error Resume Next
        Dim chkE As Boolean = False
        Dim mbuffer() As Byte = New Byte(0) {}
        mnum = 0
        Dim tmp As String = OpenURL("http://newlyrics.gomtv.com/xml/xml_searchtag.php?title=&album=&artist=&file_name=&searchkey=" & URLEncode(SearchStr) & "&file_key=")
        If Trim(tmp) <> "" Then
            ' Entities are unescaped with &amp; last, so text that arrives as "&amp;lt;" ends as
            ' "&lt;" rather than "<".
            tmp = Replace(Replace(Replace(tmp, "&lt;", "<"), "&gt;", ">"), "&amp;", "&")
            mnum = Val(GetAText(tmp, "cnt=""", """"))
            ReDim mtitle(mnum), mAlbum(mnum), martist(mnum), mTrackNum(mnum), mimage(mnum), mimagepath(mnum), mgen(mnum), msaledate(mnum), mLyrics(mnum)
            Dim ttmp() As String = Split(tmp, "<item")
            For i As Integer = 1 To UBound(ttmp)
                mtitle(i) = GetAText(ttmp(i), "title=""", """")
                mAlbum(i) = GetAText(ttmp(i), "album=""", """")
                martist(i) = GetAText(ttmp(i), "artist=""", """")
                mTrackNum(i) = GetAText(ttmp(i), "tracknum=""", """")
                mgen(i) = GetAText(ttmp(i), "genname=""", """")
                msaledate(i) = GetAText(ttmp(i), "saledate=""", """")
                mLyrics(i) = GetAText(ttmp(i), "<lyrics><![CDATA[", "]]></lyrics>")
                ' Unless C11 is checked, the year can be taken from the album page. The album id
                ' is the text between the last "/" and ".jpg" of the image address, so
                ' ".../45678.jpg" gives "45678". The labelled release line loses its dots
                ' ("2012.03.15" becomes "20120315") and is kept only if at least four characters
                ' remain.
                If Fmain.C11.Checked = False Then
                    If Fmain.C9.Checked = True And Fmain.CYear.Checked = True Then
                        tmp = OpenURL4("http://newlyrics.gomtv.com/music/albuminfo.php?albumid=" & GetAText2(GetAText(ttmp(i), "image=""", """"), "/", ".jpg"))
                        If Len(Replace(Trim(GetAText(tmp, "<p>발매:", "</p>")), ".", "")) >= 4 Then
                            msaledate(i) = Replace(Trim(GetAText(tmp, "<p>발매:", "</p>")), ".", "")
                        End If
                    End If
                End If
                mimagepath(i) = ""
                ' The address is kept only on the service's own image host and without the "noimg"
                ' placeholder; the thumbnail itself is downloaded only when C11 is unchecked.
                If InStr(1, GetAText(ttmp(i), "image=""", """"), "http://img.gomtv.com/") > 0 Then
                    If InStr(1, GetAText(ttmp(i), "image=""", """"), "noimg") <= 0 Then
                        mimagepath(i) = GetAText(ttmp(i), "image=""", """")
                        If Fmain.C11.Checked = False Then
                            mbuffer = OpenURL2(GetAText(ttmp(i), "image=""", """"))
                            If IsNothing(mbuffer) = False Then
                                mimage(i) = Nothing
                                Byte2Image(mimage(i), mbuffer)
                            End If

                        End If

                    End If
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Does the same job as GetAlbum3 for one artist photo at mPath. It writes ArtistTemp followed
    ''' by mCnt and ".jpg" in the program folder, where GetAlbum looks for that name after the call.
    ''' </summary>
    Function GetAlbum4(ByVal filename As String, ByVal mCnt As Integer, ByVal mPath As String) As Boolean
        On Error Resume Next
        If InStr(1, mPath, "http://img.gomtv.com/lyrics/clipimage/artist") > 0 Then
            Dim buffer() As Byte
            If Fmain.C10.Checked = True Then
                ' The larger artist image is addressed by swapping the artist-image URL prefix for
                ' the alternate host's path.
                buffer = OpenURL3(Replace(mPath, "http://img.gomtv.com/lyrics/clipimage/artist", "http://img.mnet.com/clipimage/Artist/480", 1))
                If IsNothing(buffer) = True Then
                    ' No large image: the normal-size one below is tried.
                Else

                    If IsPicture(buffer) = True Then
                        If Fmain.C8.Checked = False Then
                            writeFileBinaryData1(buffer, GetAppPath() & "\ArtistTemp" & mCnt & ".jpg")
                        Else
                            Dim Img As Image
                            Byte2Image(Img, buffer)
                            Using re2 As Bitmap = New Bitmap(Img, Val(Fmain.T2.Text), Val(Fmain.T3.Text))
                                Dim Info As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo(System.Drawing.Imaging.ImageFormat.Jpeg)
                                Dim Enco As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
                                Dim EncoPars As New System.Drawing.Imaging.EncoderParameters(1)
                                Dim EncoPar As New System.Drawing.Imaging.EncoderParameter(Enco, Fmain.T1.Value)
                                EncoPars.Param(0) = EncoPar
                                re2.Save(GetAppPath() & Path.DirectorySeparatorChar & "ArtistTemp" & mCnt & ".jpg", Info, EncoPars)
                            End Using
                            Img.Dispose()
                        End If
                        Exit Function
                    End If
                End If
            End If
            buffer = OpenURL2(mPath)
            If IsNothing(buffer) = False Then
                If IsPicture(buffer) = True Then
                    If Fmain.C8.Checked = False Then
                        writeFileBinaryData1(buffer, GetAppPath() & "\ArtistTemp" & mCnt & ".jpg")
                    Else
                        Dim Img As Image
                        Byte2Image(Img, buffer)
                        Using re2 As Bitmap = New Bitmap(Img, Val(Fmain.T2.Text), Val(Fmain.T3.Text))
                            Dim Info As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo(System.Drawing.Imaging.ImageFormat.Jpeg)
                            Dim Enco As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
                            Dim EncoPars As New System.Drawing.Imaging.EncoderParameters(1)
                            Dim EncoPar As New System.Drawing.Imaging.EncoderParameter(Enco, Fmain.T1.Value)
                            EncoPars.Param(0) = EncoPar
                            re2.Save(GetAppPath() & Path.DirectorySeparatorChar & "ArtistTemp" & mCnt & ".jpg", Info, EncoPars)
                        End Using
                        Img.Dispose()
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the installed encoder whose FormatID equals the format's Guid, or Nothing when none
    ''' matches.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As System.Drawing.Imaging.ImageCodecInfo()
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).FormatID = format.Guid Then
                Return encoders(j)
            End If
        Next j
        Return Nothing
    End Function
    ''' <summary>
    ''' Reports whether the bytes decode to an image with a positive height. With KT = True it
    ''' checks KImage instead and does not dispose it, because the caller still owns that image. Any
    ''' error jumps to the end and leaves the default False.
    ''' </summary>
    Private Function IsPicture(ByVal Picb() As Byte, Optional ByVal KT As Boolean = False, Optional ByVal KImage As Image = Nothing) As Boolean
        On Error GoTo EndOfIsPicture
        Dim img As Image
        If KT = False Then
            Byte2Image(img, Picb)
        Else
            img = KImage
        End If

        If img.Height > 0 Then
            IsPicture = True
        End If
        If KT = False Then img.Dispose()
EndOfIsPicture:
    End Function
    ''' <summary>
    ''' Strips the last extension the same way GetFileExtension finds it: for "a.mp3" the dot at
    ''' position 2 is found at i = 3, and Mid(..., 1, 5 - 4) gives "a".
    ''' </summary>
    Function GetFileNoExtension(ByVal filename As String) As String
        Dim tfileEx As String = filename
        For i As Integer = 1 To Len(filename)
            If Mid(filename, Len(filename) - i, 1) = "." Then
                tfileEx = Mid(filename, 1, Len(filename) - (i + 1))
                Exit For
            End If
        Next
        Return tfileEx
    End Function
    ''' <summary>
    ''' ReDim with upper bound Length makes Length + 1 elements, and one Read call fills the first
    ''' Length of them; the stream is closed before returning.
    ''' </summary>
    Function GetBytesFromStream(ByVal oStream As System.IO.Stream) As Byte()
        Dim oBytes() As Byte
        Dim oBuffer As Integer = Convert.ToInt32(oStream.Length)
        ReDim oBytes(oBuffer)
        oStream.Read(oBytes, 0, oBuffer)
        oStream.Close()
        Return oBytes
    End Function
    ''' <summary>
    ''' Sends a plain GET and reads the reply as text in code page 949. A Timeout of -1 means no
    ''' time limit. A success status other than OK returns Nothing, while error statuses surface as
    ''' exceptions from GetResponse.
    ''' </summary>
    Private Function OpenURL(ByVal URL As String) As String
        Dim vread As String
        Request = System.Net.WebRequest.Create(URL)
        With Request
            .Headers.Clear()
            .UserAgent = "HttpGetFile"
            .Headers.Add("Cache-Control", "no-cache")
            .ContentType = "application/x-www-form-urlencoded"
            .Accept = "*/*"
            .KeepAlive = True
            .ReadWriteTimeout = -1
            .Timeout = -1
            .Method = "GET"

        End With
        Response = Request.GetResponse()
        With Response
            If .StatusCode = System.Net.HttpStatusCode.OK Then
                Dim sr As New StreamReader(.GetResponseStream(), System.Text.Encoding.GetEncoding(949))
                vread = sr.ReadToEnd()
                sr.Close()
                .Close()
            End If
        End With
        Return vread
    End Function
    ''' <summary>
    ''' Same as OpenURL but with a browser-style user agent, a Korean language header and automatic
    ''' gzip or deflate decompression; it is used for the album info pages.
    ''' </summary>
    Private Function OpenURL4(ByVal URL As String) As String
        Dim vread As String
        Request = System.Net.WebRequest.Create(URL)
        With Request
            .Headers.Clear()
            .UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; EmbeddedWB 14.52 from: http://www.bsalsa.com/ EmbeddedWB 14.52; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; .NET CLR 1.1.4322; InfoPath.3; .NET4.0C; .NET4.0E)"
            .Headers.Add("Accept-Language", "ko-KR")
            .Headers.Add("Accept-Encoding", "gzip, deflate")
            .AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
            .Accept = "*/*"

            .KeepAlive = True
            .ReadWriteTimeout = -1
            .Timeout = -1
            .Method = "GET"


        End With
        Response = Request.GetResponse()
        With Response
            If .StatusCode = System.Net.HttpStatusCode.OK Then
                Dim sr As New StreamReader(.GetResponseStream(), System.Text.Encoding.GetEncoding(949))
                vread = sr.ReadToEnd()
                sr.Close()
                .Close()
            End If
        End With
        Return vread
    End Function

    ''' <summary>
    ''' Downloads the body as bytes by copying the response stream into memory. The result is
    ''' Nothing unless the status is OK.
    ''' </summary>
    Private Function OpenURL2(ByVal URL As String) As Byte()
        Dim vread As Byte()
        Request = System.Net.WebRequest.Create(URL)
        With Request
            .Headers.Clear()
            .Accept = "*/*"
            .Headers.Add("Accept-Language", "ko-KR")
            .Headers.Add("Accept-Encoding", "gzip, deflate")
            .AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
            .UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; .NET CLR 1.1.4322; InfoPath.3; .NET4.0C; .NET4.0E)"
            .Headers.Add("Cache-Control", "no-cache")
            .KeepAlive = True
            .ReadWriteTimeout = -1
            .Timeout = -1
            .Method = "GET"

        End With
        Response = Request.GetResponse()
        With Response
            If .StatusCode = System.Net.HttpStatusCode.OK Then
                Dim ms As New MemoryStream
                .GetResponseStream().CopyTo(ms) : vread = ms.ToArray()
                .Close()
            End If
        End With
        Return vread
    End Function

    ''' <summary>
    ''' Same download as OpenURL2, but it uses the Request2 and Response2 pair.
    ''' </summary>
    Private Function OpenURL3(ByVal URL As String) As Byte()
        Dim vread As Byte()
        Request2 = System.Net.WebRequest.Create(URL)
        With Request2
            .Headers.Clear()
            .Accept = "*/*"
            .Headers.Add("Accept-Language", "ko-KR")
            .Headers.Add("Accept-Encoding", "gzip, deflate")
            .AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
            .UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; .NET CLR 1.1.4322; InfoPath.3; .NET4.0C; .NET4.0E)"
            .Headers.Add("Cache-Control", "no-cache")
            .KeepAlive = True
            .ReadWriteTimeout = -1
            .Timeout = -1
            .Method = "GET"

        End With
        Response2 = Request2.GetResponse()
        With Response2
            If .StatusCode = System.Net.HttpStatusCode.OK Then
                Dim ms As New MemoryStream
                .GetResponseStream().CopyTo(ms) : vread = ms.ToArray()
                .Close()
            End If
        End With
        Return vread
    End Function
    ''' <summary>
    ''' Looks up matches for one audio file. For mp3 and wma, a helper program reads the tags into
    ''' an INI file; other formats are read with TagLib. The title, album, artist, file name and,
    ''' for mp3, the MD5 key are then sent to the search service, and the XML reply fills mnum and
    ''' the result arrays from index 1. An R2 selection returns before any web search.
    ''' </summary>
    Function GetAlbum2(ByVal filename As String) As Boolean
        Dim chkE As Boolean = False
        Dim mbuffer() As Byte = New Byte(0) {}
        mnum = 0
        Dim tOurl As String
        Dim tOurl2 As String
        Dim tOurl3 As String
        Dim tmp As String
        Dim mmfilename As String
        Dim tstr As String
        If GetFileExtension(filename, True) = ".mp3" Or GetFileExtension(filename, True) = ".wma" Then
            ' Stale output is removed, then an empty TagBear_InputC is created as a flag. After
            ' the hidden helper run, the loop waits until that flag file is gone before the INI is
            ' read.
            If My.Computer.FileSystem.FileExists(GetAppPath() & "\TagBear_Input.ini") = True Then Kill(GetAppPath() & "\TagBear_Input.ini")
            If My.Computer.FileSystem.FileExists(GetAppPath() & "\TagBear_InputC") = True Then Kill(GetAppPath() & "\TagBear_InputC")
            My.Computer.FileSystem.WriteAllText(GetAppPath() & "\TagBear_InputC", "", False)
            If Fmain.R1.Checked = True Then
                ' R1 runs the helper in "Input" mode and anything else in "Input2" mode. In the
                ' second mode the helper can also report an alternative tag set under the AS keys.
                Shell(GetAppPath() & "\TagBearHelper.exe " & """" & filename & """ ""Input""", AppWinStyle.Hide, True)
            Else
                Shell(GetAppPath() & "\TagBearHelper.exe " & """" & filename & """ ""Input2""", AppWinStyle.Hide, True)
            End If
            Do
                My.Application.DoEvents()
            Loop Until My.Computer.FileSystem.FileExists(GetAppPath() & "\TagBear_InputC") = False
            Dim mini As New modIniFile(GetAppPath() & "\TagBear_Input.ini")
            If Fmain.R1.Checked = True Then
                tOurl = URLEncode(mini.ReadString("TagBear", "Title"))
                tOurl2 = URLEncode(mini.ReadString("TagBear", "Album"))
                tOurl3 = URLEncode(mini.ReadString("TagBear", "Artist"))
                tTitle = mini.ReadString("TagBear", "Title")
                tAlbum = mini.ReadString("TagBear", "Album")
                tArtist = mini.ReadString("TagBear", "Artist")
                tTrackNum = mini.ReadString("TagBear", "TrackNum")
                tYear = mini.ReadString("TagBear", "Year")
                tstr = URLEncode(mini.ReadString("TagBear", "MD5"))
                tGen = mini.ReadString("TagBear", "Gen")
            Else
                ' When the helper reports ASTagExist = True, the query uses the AS values, while
                ' the t* fields still take the plain tag values.
                If mini.ReadString("TagBear", "ASTagExist", "False") = "True" Then
                    chkE = True
                    tOurl = URLEncode(mini.ReadString("TagBear", "ASTitle"))
                    tOurl2 = URLEncode(mini.ReadString("TagBear", "ASAlbum"))
                    tOurl3 = URLEncode(mini.ReadString("TagBear", "ASArtist"))
                Else
                    tOurl = URLEncode(mini.ReadString("TagBear", "Title"))
                    tOurl2 = URLEncode(mini.ReadString("TagBear", "Album"))
                    tOurl3 = URLEncode(mini.ReadString("TagBear", "Artist"))
                End If
                tstr = URLEncode(mini.ReadString("TagBear", "MD5"))
                tTitle = mini.ReadString("TagBear", "Title")
                tAlbum = mini.ReadString("TagBear", "Album")
                tArtist = mini.ReadString("TagBear", "Artist")
                tTrackNum = mini.ReadString("TagBear", "TrackNum")
                tYear = mini.ReadString("TagBear", "Year")
                tGen = mini.ReadString("TagBear", "Gen")
            End If

            If Fmain.R2.Checked = True Then
                ' In R2 mode with the alternative tag set, that set becomes the one result (mnum =
                ' 1), and the "<*B^R*>" marker in the lyrics is turned back into line breaks.
                ' Without that set, mnum stays 0 and the function returns with no results.
                If chkE = True Then
                    ReDim mtitle(1), mAlbum(1), martist(1), mTrackNum(1), mimage(1), mimagepath(1), mgen(1), msaledate(1), mLyrics(1)
                    mtitle(1) = mini.ReadString("TagBear", "ASTitle")
                    mAlbum(1) = mini.ReadString("TagBear", "ASAlbum")
                    martist(1) = mini.ReadString("TagBear", "ASArtist")
                    mLyrics(1) = Replace(mini.ReadString("TagBear", "ASLyrics"), "<*B^R*>", vbCrLf)
                    mnum = 1

                    Exit Function

                End If
                Exit Function
            End If

            mmfilename = URLEncode(GetFileNoExtension(GetFileName(filename)))
            ' The INI is deleted once it has been read, so the next file's run cannot pick up
            ' these values.
            If My.Computer.FileSystem.FileExists(GetAppPath() & "\TagBear_Input.ini") = True Then Kill(GetAppPath() & "\TagBear_Input.ini")
        Else
            Dim tfile As TagLib.File = TagLib.File.Create(filename)
            tOurl = URLEncode(tfile.Tag.Title)
            tOurl2 = URLEncode(tfile.Tag.Album)
            ' Join with no delimiter uses a space, so several artists become one query value.
            tOurl3 = URLEncode(Join(tfile.Tag.Artists))
            mmfilename = URLEncode(GetFileNoExtension(GetFileName(filename)))
        End If

        ' The MD5 key in tstr is set only for mp3 and wma, and it is sent as file_key only for
        ' mp3.
        If GetFileExtension(filename, True) = ".mp3" Then
            tmp = OpenURL("http://newlyrics.gomtv.com/xml/xml_searchtag.php?title=" & tOurl & "&album=" & tOurl2 & "&artist=" & tOurl3 & "&file_name=" & mmfilename & "&searchkey=&file_key=" & tstr)
        Else
            tmp = OpenURL("http://newlyrics.gomtv.com/xml/xml_searchtag.php?title=" & tOurl & "&album=" & tOurl2 & "&artist=" & tOurl3 & "&file_name=" & mmfilename & "&searchkey=")
        End If

        If Trim(tmp) <> "" Then
            tmp = Replace(Replace(Replace(tmp, "&lt;", "<"), "&gt;", ">"), "&amp;", "&")
            mnum = Val(GetAText(tmp, "cnt=""", """"))
            ' When CB1 is at index 1 and more than one match comes back, the function exits before
            ' the result arrays are resized or filled.
            If Fmain.CB1.SelectedIndex = 1 And mnum > 1 Then Exit Function
            ReDim mtitle(mnum), mAlbum(mnum), martist(mnum), mTrackNum(mnum), mimage(mnum), mimagepath(mnum), mgen(mnum), msaledate(mnum), mLyrics(mnum)
            Dim ttmp() As String = Split(tmp, "<item")
            For i As Integer = 1 To UBound(ttmp)
                mtitle(i) = GetAText(ttmp(i), "title=""", """")
                mAlbum(i) = GetAText(ttmp(i), "album=""", """")
                martist(i) = GetAText(ttmp(i), "artist=""", """")
                mTrackNum(i) = GetAText(ttmp(i), "tracknum=""", """")
                mgen(i) = GetAText(ttmp(i), "genname=""", """")
                msaledate(i) = GetAText(ttmp(i), "saledate=""", """")
                mLyrics(i) = GetAText(ttmp(i), "<lyrics><![CDATA[", "]]></lyrics>")
                If Fmain.C11.Checked = False Then
                    If Fmain.C9.Checked = True And Fmain.CYear.Checked = True Then
                        tmp = OpenURL4("http://newlyrics.gomtv.com/music/albuminfo.php?albumid=" & GetAText2(GetAText(ttmp(i), "image=""", """"), "/", ".jpg"))
                        If Len(Replace(Trim(GetAText(tmp, "<p>발매:", "</p>")), ".", "")) >= 4 Then
                            msaledate(i) = Replace(Trim(GetAText(tmp, "<p>발매:", "</p>")), ".", "")
                        End If
                    End If
                End If
                mimagepath(i) = ""
                If InStr(1, GetAText(ttmp(i), "image=""", """"), "http://img.gomtv.com/") > 0 Then
                    If InStr(1, GetAText(ttmp(i), "image=""", """"), "noimg") <= 0 Then
                        mimagepath(i) = GetAText(ttmp(i), "image=""", """")
                        If Fmain.C11.Checked = False Then
                            mbuffer = OpenURL2(GetAText(ttmp(i), "image=""", """"))
                            If IsNothing(mbuffer) = False Then
                                mimage(i) = Nothing
                                Byte2Image(mimage(i), mbuffer)
                            End If

                        End If

                    End If
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Decodes bytes into NewImage. An array with fewer than two elements, or any decode error,
    ''' gives Nothing. The MemoryStream is deliberately not closed, because GDI+ needs the source
    ''' stream to stay open for as long as an Image made by FromStream is in use.
    ''' </summary>
    Sub Byte2Image(ByRef NewImage As Image, ByVal ByteArr() As Byte)
        Try
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim mstream As New IO.MemoryStream(ByteArr)
                NewImage = Image.FromStream(mstream)
            Else
                NewImage = Nothing
            End If

        Catch ex As Exception
            NewImage = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text between the first Text1 and the next Text2 after it. For example, searching
    ''' 'x cnt="12" y' with 'cnt="' and a quote gives "12". It returns an empty string when Text1 is
    ''' absent.
    ''' </summary>
    Function GetAText(ByVal sText As String, ByVal Text1 As String, ByVal Text2 As String) As String
        If InStr(1, sText, Text1) > 0 Then
            Dim stPos As Integer = InStr(1, sText, Text1) + Len(Text1)
            GetAText = Mid(sText, stPos, InStr(stPos, sText, Text2) - stPos)
        Else
            GetAText = ""
        End If
    End Function
    ''' <summary>
    ''' Same as GetAText but uses the last occurrences of both markers; for ".../9/45678.jpg" with
    ''' "/" and ".jpg" it gives "45678".
    ''' </summary>
    Function GetAText2(ByVal sText As String, ByVal Text1 As String, ByVal Text2 As String) As String
        If InStrRev(sText, Text1) > 0 Then
            Dim stPos As Integer = InStrRev(sText, Text1) + Len(Text1)
            GetAText2 = Mid(sText, stPos, InStrRev(sText, Text2) - stPos)
        Else
            GetAText2 = ""
        End If
    End Function
    ''' <summary>
    ''' Returns the trimmed text before the first Text1, or the whole trimmed text when Text1 does
    ''' not occur. For example, '/a1.jpg" alt' cut at the quote gives "/a1.jpg".
    ''' </summary>
    Function GetSText(ByVal sText As String, ByVal Text1 As String) As String
        If Len(sText) > 0 Then
            If InStr(1, sText, Text1) > 0 Then
                GetSText = Trim(Mid(sText, 1, InStr(1, sText, Text1) - 1))
            Else
                GetSText = Trim(sText)
            End If
        Else
            GetSText = Trim(sText)
        End If
    End Function
End Module
