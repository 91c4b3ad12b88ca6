Imports TagBear.Module1

''' <summary>The batch run (Button3), its pick dialog (Frame1), the manual search inside it, and Panel4 after it.</summary>
Public Class BatchTests
    ''' <summary>
    ''' Each test gets a new BatchTests instance under xUnit, so each test has its own temporary
    ''' folder and the many files named a.flac never collide.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Public Sub New()
        ' The form is the single default Fmain that Harness keeps for all tests, so anything a
        ' test leaves behind (list items, CB1's index, C6, the counters) would carry into the next
        ' test without this reset.
        Reset()
    End Sub

    ''' <summary>A FLAC file whose tags find both 하늘소리 items in the catalog.</summary>
    Private Function TwoMatches(ByVal name As String) As String
        TwoMatches = Flac(Dir, name)
        ' The album is left empty and the title 봄날 stays on the file when no match is applied, so
        ' the later asserts on 봄날 show that a file was left untouched.
        Tag(TwoMatches, "봄날", "하늘소리", "")
    End Function

    ''' <summary>A FLAC file whose tags find Night Train alone.</summary>
    Private Function OneMatch(ByVal name As String) As String
        OneMatch = Flac(Dir, name)
        Tag(OneMatch, "Night Train", "The Lanterns", "")
    End Function

    Private Function Status() As String()
        ' The assertions expect each entry to be the bare path for a tagged file, or the path
        ' behind a mark such as (스킵), (파일이 없음) or (검색결과가 없음) for one that was not tagged.
        Return F.M3.Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>Starts the run; pick is called each tick while the pick dialog shows, until it returns True.</summary>
    Private Sub Run(Optional ByVal pick As Func(Of Boolean) = Nothing)
        ' The timer has to be installed before the click, because PerformClick runs the whole
        ' batch and returns only when it is over. Ticks come only while the UI thread pumps
        ' messages inside the run, and AndAlso keeps pick from being called while Frame1 is
        ' hidden. Once pick returns True the timer stops, so a pick that must handle a later file
        ' as well returns False.
        If pick IsNot Nothing Then Meanwhile(Function() F.Frame1.Visible AndAlso pick())
        F.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub EachFileIsMarkedByWhatBecameOfIt()
        ' Four cases: a path never written, an untagged FLAC, a file with two matches and a file
        ' with one match.
        Dim missing As String = Path.Combine(Dir, "missing.flac"), noResult As String = Flac(Dir, "nothing.flac"), two As String = TwoMatches("two.flac"), one As String = OneMatch("one.flac")
        OnUI(Sub()
                 ' No pick is given, so nothing closes a pick dialog; with CB1 at index 1 the file
                 ' with two matches is expected to be marked (스킵) instead.
                 F.CB1.SelectedIndex = 1
                 F.M1.Items.AddRange({missing, noResult, two, one})
                 Run()
                 Assert.Equal({"(파일이 없음) " & missing, "(검색결과가 없음) " & noResult, "(스킵) " & two, one}, Status())
                 Assert.Equal("모든 작업을 완료하였습니다.", F.Label1.Text)
                 Assert.True(F.Panel4.Visible)
                 Assert.StartsWith("1개의 파일에 태그를 입력하였습니다.", F.Label12.Text)
                 ' After Button10 only the missing and the skipped files are expected to remain,
                 ' in their old order; the untagged file and the tagged one are gone, and Label3
                 ' counts the two that remain.
                 F.Button10.PerformClick()
                 Assert.Equal({missing, two}, F.M1.Items.Cast(Of String)())
                 Assert.Equal("총 2개의 파일", F.Label3.Text)
                 Assert.False(F.Panel4.Visible)
             End Sub)
        Assert.Equal("Night Train", Read(one).Tag.Title)
        ' The skipped file still holds 봄날, the title TwoMatches wrote.
        Assert.Equal("봄날", Read(two).Tag.Title)
    End Sub

    <Fact>
    Public Sub RandomAndFirstChoicesTagWithoutAsking()
        ' lone has no tags. The seed byte fixes its audio bytes and so its MD5 file key, which
        ' therefore differs from the MP3 that uses seed 2 further down.
        Dim random As String = TwoMatches("random.flac"), first As String = TwoMatches("first.flac"), lone As String = Mp3(Dir, "single.mp3", 1)
        OnUI(Sub()
                 F.CB1.SelectedIndex = 2
                 F.M1.Items.AddRange({random, lone})
                 Run()
                 F.CB1.SelectedIndex = 3
                 F.M1.Items.Clear() : F.M1.Items.Add(first)
                 Run()
                 ' Three files were tagged across the two runs, but only one in the second, so
                 ' tCount is expected to start from zero at each run.
                 Assert.Equal(1, tCount)
                 ' Button11 hides Panel4 like Button10 does, but it is expected to leave M1 as it
                 ' is.
                 F.Button11.PerformClick()
                 Assert.False(F.Panel4.Visible)
                 Assert.Equal({first}, F.M1.Items.Cast(Of String)())
             End Sub)
        ' At index 2 the choice is only required to be one of the two matches, while at index 3 it
        ' must be 봄날의 노래.
        Assert.Contains(Read(random).Tag.Title, {"봄날의 노래", "봄날의 기억"})
        Assert.Equal("Morning Light", Read(lone).Tag.Title)
        Assert.Equal("봄날의 노래", Read(first).Tag.Title)
    End Sub

    <Fact>
    Public Sub PickDialogAppliesTheChosenMatchAndPreviewsItsArt()
        Dim file As String = TwoMatches("a.flac")
        ' Values are captured inside the tick and checked only after the run has finished.
        Dim shown As Drawing.Image = Nothing, listed As Integer
        OnUI(Sub()
                 F.CB1.SelectedIndex = 0
                 F.M1.Items.Add(file)
                 Run(Function()
                         listed = F.M2.Items.Count
                         Dim second As Drawing.Rectangle = F.M2.GetItemRectangle(1)
                         F.M2.SelectedIndex = 1
                         ' Raise calls the protected OnMouseDown directly, so the handler runs
                         ' without a real mouse; the point lies 5 pixels inside the second row's
                         ' rectangle, so it hits that row.
                         Raise(F.M2, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, second.X + 5, second.Y + 5, 0))
                         ' The image is read between mouse down and mouse up, because the test
                         ' expects the preview to be hidden again after mouse up.
                         shown = TagBear.My.MyProject.Forms.PreviewForm.PictureBox1.Image
                         Raise(F.M2, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, second.X + 5, second.Y + 5, 0))
                         F.Button1.PerformClick()
                         Return True
                     End Function)
                 ' Assert.Same requires the very Image object held in mimage(2), not a copy of it,
                 ' for the row at index 1.
                 Assert.Same(mimage(2), shown)
                 Assert.False(TagBear.My.MyProject.Forms.PreviewForm.Visible)
                 Assert.Equal({file}, Status())
             End Sub)
        Assert.Equal(2, listed)
        Assert.Equal("봄날의 기억", Read(file).Tag.Title)
    End Sub

    <Fact>
    Public Sub C6AsksEvenForOneMatch()
        Dim file As String = OneMatch("a.flac")
        Dim listed As String = Nothing
        OnUI(Sub()
                 ' C6 is checked while CB1 keeps index 3 from Reset, yet the dialog is still
                 ' expected to show for a single match.
                 F.C6.Checked = True
                 F.M1.Items.Add(file)
                 Run(Function()
                         listed = CStr(F.M2.SelectedItem)
                         F.Button1.PerformClick()
                         Return True
                     End Function)
             End Sub)
        Assert.Equal("The Lanterns - Night Train [앨범:Blue Harbor][트랙:4][장르:Rock][연도:2011]", listed)
        Assert.Equal("Night Train", Read(file).Tag.Title)
    End Sub

    <Fact>
    Public Sub SkipOrTheCountdownRunningOutLeavesTheFile()
        Dim skipped As String = TwoMatches("a.flac"), timedOut As String = TwoMatches("b.flac")
        Dim restarted As String = Nothing
        OnUI(Sub()
                 F.CB1.SelectedIndex = 0
                 F.M1.Items.AddRange({skipped, timedOut})
                 Run(Function()
                         If CStr(GetField("mdir")) = skipped Then
                             ' Snum is set to 10 so that the click on Label1 visibly resets it, to
                             ' 45 together with the label text.
                             SetField("Snum", 10L)
                             Raise(F.Label1, "OnClick", EventArgs.Empty)
                             restarted = GetField("Snum") & " " & F.Label1.Text
                             ' The pick returns False here so that the timer keeps running and can
                             ' handle the second file as well.
                             F.Button2.PerformClick()
                             Return False
                         End If
                         ' With Snum at 2 the countdown runs out after a couple of its ticks
                         ' instead of 45; returning True leaves the skip to the form's own
                         ' countdown.
                         SetField("Snum", 2L)
                         Return True
                     End Function)
                 Assert.Equal({"(스킵) " & skipped, "(스킵) " & timedOut}, Status())
                 ' No file was tagged, and Panel4 is expected to stay hidden, unlike the first
                 ' test, where one file was tagged.
                 Assert.False(F.Panel4.Visible)
             End Sub)
        Assert.Equal("45 45초내로 선택안하시면 넘어갑니다.", restarted)
        Assert.Equal("봄날", Read(timedOut).Tag.Title)
    End Sub

    <Fact>
    Public Sub PressingStartAgainCancelsBeforeTheNextFile()
        Dim first As String = TwoMatches("a.flac"), second As String = OneMatch("b.flac")
        OnUI(Sub()
                 F.CB1.SelectedIndex = 0
                 F.M1.Items.AddRange({first, second})
                 Run(Function()
                         ' Pressing Button3 while the dialog shows is expected to skip the current
                         ' file, leave the second one unmarked and restore the button's text.
                         F.Button3.PerformClick()
                         Return True
                     End Function)
                 Assert.Equal("작업이 취소되었습니다.", F.Label1.Text)
                 Assert.Equal("작업 시작", F.Button3.Text)
                 Assert.Equal({"(스킵) " & first, second}, Status())
             End Sub)
        ' Night Train is the title that OneMatch wrote, so this shows that the second file was
        ' left unchanged.
        Assert.Equal("Night Train", Read(second).Tag.Title)
    End Sub

    <Fact>
    Public Sub CancelWhileAFileIsSearchedStillEndsItsPickDialogAndThenTheRun()
        Dim first As String = Mp3(Dir, "a.mp3", 2), second As String = OneMatch("b.flac")
        Tag(first, "봄날", "하늘소리", "")
        Dim released As Boolean
        OnUI(Sub()
                 F.CB1.SelectedIndex = 0
                 F.M1.Items.AddRange({first, second})
                 ' The helper's run for the MP3 lets the tick press cancel before the pick dialog shows.
                 Meanwhile(Function()
                               If F.Frame1.Visible Then
                                   F.Button6.PerformClick()
                                   F.Button8.PerformClick()
                                   released = CBool(GetField("OKSign"))
                                   ' Raise calls OnClick directly; PerformClick does nothing for a
                                   ' button that cannot be selected, and Button2 is clicked only
                                   ' if closing the search did not release the dialog.
                                   If Not released Then Raise(F.Button2, "OnClick", EventArgs.Empty)
                                   Return True
                               End If
                               ' The cancel comes while the helper handles the MP3, before the
                               ' dialog shows, and it is pressed only while Button3 still reads 작업
                               ' 취소, so it is not pressed twice.
                               If CStr(GetField("EXTN")) = "0" And F.Button3.Text = "작업 취소" Then F.Button3.PerformClick()
                               Return False
                           End Function)
                 ' Run is not used here because this tick also has to act while Frame1 is hidden.
                 F.Button3.PerformClick()
                 Assert.Equal({"(스킵) " & first, second}, Status())
                 Assert.False(CBool(GetField("KUSE")))
             End Sub)
        Assert.True(released)
    End Sub

    <Fact>
    Public Sub ManualSearchInsideTheRunAppliesOrCloses()
        Dim applied As String = TwoMatches("a.flac"), closed As String = TwoMatches("b.flac")
        Dim searched As String = Nothing
        OnUI(Sub()
                 F.CB1.SelectedIndex = 0
                 F.M1.Items.AddRange({applied, closed})
                 Run(Function()
                         F.Button6.PerformClick()
                         ' For the second file the manual search is closed without searching,
                         ' which is expected to skip the file.
                         If CStr(GetField("mdir")) = closed Then
                             F.Button8.PerformClick()
                             Return True
                         End If
                         ' The search box is expected to start with the file's name without its
                         ' extension, which is a for a.flac.
                         searched = F.TextBox2.Text
                         F.TextBox2.Text = "Night Train"
                         F.Button7.PerformClick()
                         F.Button9.PerformClick()
                         ' False keeps the timer running so that it handles the second file as
                         ' well.
                         Return False
                     End Function)
                 Assert.Equal({applied, "(스킵) " & closed}, Status())
                 Assert.False(F.Frame2.Visible)
             End Sub)
        Assert.Equal("a", searched)
        Assert.Equal("Night Train", Read(applied).Tag.Title)
        Assert.Equal("봄날", Read(closed).Tag.Title)
    End Sub

    <Fact>
    Public Sub ManualSearchOutsideARunAppliesOrCloses()
        Dim file As String = Flac(Dir, "a.flac")
        OnUI(Sub()
                 F.M1.Items.Add(file)
                 F.M1.SelectedIndex = 0
                 Raise(F.M1, "OnDoubleClick", EventArgs.Empty)
                 F.TextBox2.Text = "하늘소리 봄날"
                 F.Button7.PerformClick()
                 ' Index 1 gives 봄날의 기억, the same as the row at index 1 of the pick dialog gave
                 ' earlier.
                 F.M4.SelectedIndex = 1
                 F.Button9.PerformClick()
                 Assert.False(F.Frame2.Visible)
                 Assert.Equal("태그 입력이 완료되었습니다.", F.Label1.Text)
                 Raise(F.M1, "OnDoubleClick", EventArgs.Empty)
                 F.Button8.PerformClick()
                 Assert.False(F.Frame2.Visible)
                 ' After the manual search is closed, the test expects M3 hidden and M1 shown
                 ' again.
                 Assert.False(F.M3.Visible)
                 Assert.True(F.M1.Visible)
             End Sub)
        Assert.Equal("봄날의 기억", Read(file).Tag.Title)
    End Sub
End Class
