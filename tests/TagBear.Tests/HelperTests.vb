Imports TagBear.Module1

''' <summary>.mp3 and .wma go through the helper (stand-in) in GetAlbum2, by search type R1, R2 or R3.</summary>
Public Class HelperTests
    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so Reset runs before every test and a choice such
    ''' as R2 or R3 does not carry over into the next test.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub R1SearchesWithTheTagsAndTheFileKey()
        ' The number passed to Mp3 decides what the lookup finds. Here 1 gives a match, while in
        ' the R2 test 2 gives none.
        Dim file As String = Mp3(NewDir(), "a.mp3", 1)
        Tag(file, "다른 곡", "다른 가수", "다른 앨범")
        OnUI(Sub()
                 GetAlbum2(file)
                 ' GetAlbum2 loads tTitle, tArtist and tAlbum from the file's own tags, so they
                 ' hold exactly what Tag wrote.
                 Assert.Equal({"다른 곡", "다른 가수", "다른 앨범"}, {tTitle, tArtist, tAlbum})
                 Assert.Equal(1, mnum)
                 ' The match lands at index 1 of the m-arrays and mnum counts matches. Its title
                 ' differs from the written one, so the result does not simply echo the tags.
                 Assert.Equal({"Morning Light", "Rock", "2011"}, {mtitle(1), mgen(1), msaledate(1)})
             End Sub)
    End Sub

    <Fact>
    Public Sub R2TakesTheLyricsServiceMatchOrNone()
        Dim dir As String = NewDir(), known As String = Mp3(dir, "a.mp3", 1), unknown As String = Mp3(dir, "b.mp3", 2)
        OnUI(Sub()
                 F.R2.Checked = True
                 GetAlbum2(known)
                 Assert.Equal(1, mnum)
                 ' Under R2 only title, album, artist and lyrics are filled, and mgen stays
                 ' Nothing.
                 Assert.Equal({"Morning Light", "Blue Harbor", "The Lanterns", Nothing}, {mtitle(1), mAlbum(1), martist(1), mgen(1)})
                 Assert.Equal("Morning light upon the bay" & vbCrLf & "Lanterns fade with the night" & vbCrLf & "We sail on", mLyrics(1))
                 GetAlbum2(unknown)
                 ' A second call resets mnum to 0 when nothing matches, rather than keeping the
                 ' earlier 1.
                 Assert.Equal(0, mnum)
             End Sub)
    End Sub

    <Fact>
    Public Sub R3SearchesWithTheLyricsServiceNames()
        Dim file As String = Mp3(NewDir(), "a.mp3", 1)
        OnUI(Sub()
                 F.R3.Checked = True
                 GetAlbum2(file)
                 Assert.Equal(1, mnum)
                 ' mTrackNum is compared as a string, "3", not as a number.
                 Assert.Equal({"Morning Light", "3", "Rock"}, {mtitle(1), mTrackNum(1), mgen(1)})
             End Sub)
    End Sub

    <Fact>
    Public Sub WmaSearchesWithItsTagsAndTakesTheMatch()
        Dim file As String = Wma(NewDir(), "a.wma")
        Tag(file, "바람의 길", "김하늘", "여행")
        OnUI(Sub()
                 GetAlbum2(file)
                 Assert.Equal(1, mnum)
                 Assert.Equal({"바람의 길", "포크", "5"}, {mtitle(1), mgen(1), mTrackNum(1)})
                 ' GetAlbum(file, 1) writes the first match into the file. The read after OnUI
                 ' shows genre, year, track and a front cover were stored, and the year comes from
                 ' the match, not from the search fields.
                 GetAlbum(file, 1)
             End Sub)
        Using t As TagLib.File = Read(file)
            Assert.Equal({"포크", "2015", "5"}, {t.Tag.FirstGenre, CStr(t.Tag.Year), CStr(t.Tag.Track)})
            Assert.Equal(TagLib.PictureType.FrontCover, t.Tag.Pictures(0).Type)
        End Using
    End Sub
End Class
