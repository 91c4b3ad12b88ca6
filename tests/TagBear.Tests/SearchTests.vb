Imports TagBear.Module1

''' <summary>The searches against the tag service stand-in: GetAlbum5 (manual search) and GetAlbum2.</summary>
Public Class SearchTests
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub ManualSearchListsEveryMatchAndShowsItsAlbumArtOnPress()
        Dim file As String = Flac(NewDir(), "a.flac")
        OnUI(Sub()
                 F.M1.Items.Add(file)
                 F.M1.SelectedIndex = 0
                 ' Double-clicking the selected entry opens Frame2, with TextBox2 prefilled from
                 ' the file name without its extension.
                 Raise(F.M1, "OnDoubleClick", EventArgs.Empty)
                 Assert.True(F.Frame2.Visible)
                 Assert.Equal("a", F.TextBox2.Text)
                 F.TextBox2.Text = "하늘소리 봄날"
                 F.Button7.PerformClick()
                 ' Each line reads artist - title followed by album, track, genre and year in
                 ' brackets, one line per match in result order.
                 Assert.Equal({"하늘소리 - 봄날의 노래 [앨범:첫 번째 이야기][트랙:1][장르:발라드][연도:2009]", "하늘소리 - 봄날의 기억 [앨범:첫 번째 이야기][트랙:2][장르:발라드][연도:2009]"}, F.M4.Items.Cast(Of String)())
                 Dim second As Drawing.Rectangle = F.M4.GetItemRectangle(1)
                 F.M4.SelectedIndex = 1
                 ' Pressing on row 1 shows PreviewForm with mimage(2), so a 0-based list row maps
                 ' to the 1-based array index. Releasing the button hides the form.
                 Raise(F.M4, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, second.X + 5, second.Y + 5, 0))
                 Assert.True(TagBear.My.MyProject.Forms.PreviewForm.Visible)
                 Assert.Same(mimage(2), TagBear.My.MyProject.Forms.PreviewForm.PictureBox1.Image)
                 Raise(F.M4, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, second.X + 5, second.Y + 5, 0))
                 Assert.False(TagBear.My.MyProject.Forms.PreviewForm.Visible)
                 F.TextBox2.Text = "없는 노래"
                 ' Enter in TextBox2 runs the search just like Button7, and a search with no match
                 ' leaves M4 empty.
                 Raise(F.TextBox2, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                 Assert.Empty(F.M4.Items)
             End Sub)
    End Sub

    <Fact>
    Public Sub TaggedFileFindsItsMatchWithReleaseDateAndAlbumArtUnlessC11()
        Dim file As String = Flac(NewDir(), "a.flac")
        Tag(file, "봄날의 노래", "하늘소리", "첫 번째 이야기")
        OnUI(Sub()
                 ' With C9 ticked the match carries the full date, 20090315, and a downloaded
                 ' image 200 pixels wide.
                 F.C9.Checked = True
                 GetAlbum2(file)
                 Assert.Equal(1, mnum)
                 Assert.Equal({"봄날의 노래", "하늘소리", "첫 번째 이야기", "1", "발라드", "20090315"}, {mtitle(1), martist(1), mAlbum(1), mTrackNum(1), mgen(1), msaledate(1)})
                 Assert.Equal(200, mimage(1).Width)
                 ' With C11 ticked the date shrinks to the year and mimage stays Nothing, while
                 ' mimagepath still holds the image's address.
                 F.C11.Checked = True
                 GetAlbum2(file)
                 Assert.Equal("2009", msaledate(1))
                 Assert.Null(mimage(1))
                 Assert.Equal("http://img.gomtv.com/lyrics/clipimage/album/ALB1001.jpg", mimagepath(1))
             End Sub)
    End Sub
End Class
