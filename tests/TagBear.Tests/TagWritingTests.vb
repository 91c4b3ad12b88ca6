Imports TagBear.Module1

''' <summary>GetAlbum: writing the chosen match into the file, with the options of the tag tab.</summary>
Public Class TagWritingTests
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' The picture of the given type is decoded to find its pixel size. First throws if the file
    ''' has no picture of that type.
    ''' </summary>
    Private Function CoverSize(ByVal file As String, ByVal type As TagLib.PictureType) As Drawing.Size
        Using t As TagLib.File = Read(file), img As Drawing.Image = Drawing.Image.FromStream(New MemoryStream(t.Tag.Pictures.First(Function(p) p.Type = type).Data.Data))
            Return img.Size
        End Using
    End Function

    <Fact>
    Public Sub WritesEveryTickedFieldOfTheMatch()
        Dim file As String = Flac(NewDir(), "a.flac")
        OnUI(Sub()
                 ' GetAlbum5 fills the m-arrays with the manual search's matches, and
                 ' GetAlbum(file, 2) writes the second of them, returning True.
                 GetAlbum5("하늘소리 봄날")
                 Assert.True(GetAlbum(file, 2))
             End Sub)
        Using t As TagLib.File = Read(file)
            Assert.Equal("봄날의 기억", t.Tag.Title)
            Assert.Equal({"하늘소리"}, t.Tag.Performers)
            Assert.Equal("첫 번째 이야기", t.Tag.Album)
            Assert.Equal(2UI, t.Tag.Track)
            Assert.Equal({"발라드"}, t.Tag.Genres)
            Assert.Equal(2009UI, t.Tag.Year)
            Assert.Equal("기억 속의 봄날은" & vbCrLf & "아직도 따뜻해" & vbCrLf & "다시 돌아올 거라" & vbCrLf & "믿고 있어", t.Tag.Lyrics)
            ' The stored pictures are one front cover followed by two artist images.
            Assert.Equal("FrontCover Artist Artist", Join(t.Tag.Pictures.Select(Function(p) p.Type.ToString()).ToArray()))
        End Using
        Assert.Equal(New Drawing.Size(200, 200), CoverSize(file, TagLib.PictureType.FrontCover))
        ' One write counts as one in tCount, and no *Temp*.jpg file may remain in AppDir
        ' afterwards.
        Assert.Equal(1, tCount)
        Assert.Empty(Directory.GetFiles(AppDir, "*Temp*.jpg"))
    End Sub

    <Fact>
    Public Sub AlbumArtComesInHighResolutionOrAtTheFixedSize()
        Dim dir As String = NewDir(), large As String = Flac(dir, "a.flac"), fixedSize As String = Flac(dir, "b.flac"), noLarge As String = Flac(dir, "c.flac")
        OnUI(Sub()
                 ' Artist images are off, so the only picture written is the cover.
                 F.CArtistImage.Checked = False
                 GetAlbum5("바람의 길")
                 ' With C10 ticked, this first match still ends up with a 200×200 cover in
                 ' noLarge.
                 F.C10.Checked = True
                 GetAlbum(noLarge, 1)
                 GetAlbum5("Night Train")
                 ' What an earlier, larger download left behind.
                 IO.File.WriteAllBytes(Path.Combine(AppDir, "AlbumTemp.jpg"), New Byte(499999) {})
                 ' The cover comes out at 480×480 and ends with the JPEG end marker FF D9. So
                 ' despite the 500000-byte leftover file, the written cover does not end in its
                 ' bytes.
                 GetAlbum(large, 1)
                 ' With C8 ticked, the T2 and T3 values force the cover to exactly 120×90.
                 F.C8.Checked = True : F.T2.Text = "120" : F.T3.Text = "90" : F.T1.Value = 50
                 GetAlbum(fixedSize, 1)
             End Sub)
        Assert.Equal(New Drawing.Size(480, 480), CoverSize(large, TagLib.PictureType.FrontCover))
        Dim cover() As Byte = Read(large).Tag.Pictures(0).Data.Data
        Assert.Equal({CByte(&HFF), CByte(&HD9)}, cover.Skip(cover.Length - 2))
        Assert.Equal(New Drawing.Size(200, 200), CoverSize(noLarge, TagLib.PictureType.FrontCover))
        Assert.Equal(New Drawing.Size(120, 90), CoverSize(fixedSize, TagLib.PictureType.FrontCover))
    End Sub

    <Fact>
    Public Sub OldTagsGoOnlyWithC5()
        Dim dir As String = NewDir(), kept As String = Flac(dir, "a.flac"), cleared As String = Flac(dir, "b.flac")
        ' Both files start with the same old tags, including a comment, so the only difference in
        ' outcome comes from C5.
        Tag(kept, "old", "old", "old", "old comment")
        Tag(cleared, "old", "old", "old", "old comment")
        OnUI(Sub()
                 GetAlbum5("Night Train")
                 ' With CAlbum unticked, kept keeps its old album. Once C5 is ticked, cleared
                 ' loses both album and comment.
                 F.CAlbum.Checked = False
                 GetAlbum(kept, 1)
                 F.C5.Checked = True
                 GetAlbum(cleared, 1)
             End Sub)
        Using k As TagLib.File = Read(kept), c As TagLib.File = Read(cleared)
            Assert.Equal({"Night Train", "old comment", "old"}, {k.Tag.Title, k.Tag.Comment, k.Tag.Album})
            Assert.Equal({"Night Train", Nothing, Nothing}, {c.Tag.Title, c.Tag.Comment, c.Tag.Album})
        End Using
    End Sub

    <Fact>
    Public Sub C7WritesTheListNumberAsTrack()
        Dim file As String = Flac(NewDir(), "a.flac")
        OnUI(Sub()
                 GetAlbum5("Night Train")
                 F.C7.Checked = True
                 ' mTnum 6 produces track 7, so the written number is mTnum plus one.
                 mTnum = 6
                 GetAlbum(file, 1)
             End Sub)
        Assert.Equal(7UI, Read(file).Tag.Track)
    End Sub

    <Fact>
    Public Sub C1BacksTheFileUpFirst()
        Dim dir As String = NewDir(), file As String = Flac(dir, "a.flac")
        Dim original() As Byte = IO.File.ReadAllBytes(file)
        OnUI(Sub()
                 GetAlbum5("Night Train")
                 ' C1 copies the untouched bytes into a Backup folder beside the file before the
                 ' tag is written.
                 F.C1.Checked = True
                 GetAlbum(file, 1)
             End Sub)
        Assert.Equal(original, IO.File.ReadAllBytes(Path.Combine(dir, "Backup", "a.flac")))
        Assert.Equal("Night Train", Read(file).Tag.Title)
    End Sub

    <Fact>
    Public Sub TaggedFileIsRenamedByThePattern()
        Dim dir As String = NewDir(), file As String = Flac(dir, "a.flac"), own As String = Flac(NewDir(), "b.flac")
        Tag(own, "Act 1: Dawn", "X", "")
        OnUI(Sub()
                 GetAlbum5("하늘소리 봄날")
                 F.C4.Checked = True
                 ' The result "01 ..." shows the # token pads the track to two digits, and the
                 ' last token is the file's old name, "a".
                 F.TextBox1.Text = "[#트랙번호] [가수명] - [곡명] ([연도], [장르], [원본이름])"
                 GetAlbum(file, 1)
                 ' With C12 a file is renamed by its own tags; a colon can't stand in a name on Windows.
                 F.C12.Checked = True
                 F.TextBox1.Text = "[가수명] - [곡명]"
                 ' "Act 1: Dawn" becomes "Act 1  Dawn" with two spaces, because the colon turns
                 ' into a space next to the one already there.
                 RNAME(own)
             End Sub)
        Assert.Equal({"01 하늘소리 - 봄날의 노래 (2009, 발라드, a).flac"}, Directory.GetFiles(dir).Select(AddressOf Path.GetFileName))
        Assert.Equal({"X - Act 1  Dawn.flac"}, Directory.GetFiles(Path.GetDirectoryName(own)).Select(AddressOf Path.GetFileName))
    End Sub
End Class
