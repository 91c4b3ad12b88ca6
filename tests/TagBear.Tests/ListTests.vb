''' <summary>The file list: drops, the extension filter, removing and clearing.</summary>
Public Class ListTests
    ''' <summary>
    ''' Each test instance gets its own folder, so files from one test never show up in another's
    ''' drop.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' M1 holds full paths. Comparing bare names keeps the asserts free of the temporary folder's
    ''' location.
    ''' </summary>
    Private Function Listed() As String()
        Return F.M1.Items.Cast(Of String)().Select(AddressOf Path.GetFileName).ToArray()
    End Function

    <Fact>
    Public Sub DroppedFoldersAddTheirSupportedFilesOnce()
        ' notes.txt has an unsupported extension and sub sits one level down, so the drop has to
        ' recurse and filter.
        Flac(Dir, "a.flac") : File.WriteAllText(Path.Combine(Dir, "notes.txt"), "")
        Directory.CreateDirectory(Path.Combine(Dir, "sub"))
        Mp3(Path.Combine(Dir, "sub"), "b.mp3", 1) : Wma(Path.Combine(Dir, "sub"), "c.wma")
        OnUI(Sub()
                 Drop(F.M1, Dir)
                 ' Sorted, because the order in which folders are enumerated is not fixed.
                 Assert.Equal({"a.flac", "b.mp3", "c.wma"}, Listed().OrderBy(Function(n) n))
                 ' Dropping a file already listed plus an unsupported one adds nothing, and the
                 ' count stays at 3.
                 Drop(F.M1, Path.Combine(Dir, "a.flac"), Path.Combine(Dir, "notes.txt"))
                 Assert.Equal(3, F.M1.Items.Count)
                 Assert.Equal("총 3개의 파일", F.Label3.Text)
                 Assert.Equal("모든 파일을 목록에 추가하였습니다.", F.Label1.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub DropsKeepToTheExtensionFilterAndLeaveOutMp3AndWmaWithoutTheHelper()
        Flac(Dir, "a.flac") : Mp3(Dir, "b.mp3", 1) : Wma(Dir, "c.wma") : File.WriteAllBytes(Path.Combine(Dir, "d.ogg"), {0})
        OnUI(Sub()
                 ' The filter "mp3, FLAC" still admits a.flac and b.mp3, so the extension match
                 ' ignores case and the space after the comma.
                 SetField("ExTS", "mp3, FLAC")
                 Drop(F.M1, Dir)
                 Assert.Equal({"a.flac", "b.mp3"}, Listed().OrderBy(Function(n) n))
                 F.M1.Items.Clear()
                 SetField("ExTS", "ALL")
                 ' With ERRMP3 set, .mp3 and .wma stay out even under ALL, for a folder drop and
                 ' for a single dropped file alike. d.ogg getting in shows that ALL admits any
                 ' other extension.
                 SetField("ERRMP3", True)
                 Drop(F.M1, Dir)
                 Drop(F.M1, Path.Combine(Dir, "b.mp3"))
                 Assert.Equal({"a.flac", "d.ogg"}, Listed().OrderBy(Function(n) n))
             End Sub)
    End Sub

    <Fact>
    Public Sub DropOntoTheStatusListGoesBackToTheFileList()
        OnUI(Sub()
                 ' Both are made visible first, so the asserts prove the drop hides them.
                 F.M3.Visible = True : F.Panel4.Visible = True
                 Drop(F.M3, Flac(Dir, "a.flac"))
                 Assert.False(F.M3.Visible)
                 Assert.False(F.Panel4.Visible)
                 Assert.Equal({"a.flac"}, Listed())
                 F.M3.Visible = True
                 ' A double-click on M3 hides it as well.
                 Raise(F.M3, "OnDoubleClick", EventArgs.Empty)
                 Assert.False(F.M3.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub PressingStartWhileAddingCancelsTheDrop()
        ' A thousand files keep the drop busy long enough for the Button3 press queued through
        ' Meanwhile to arrive mid-way.
        For i As Integer = 1 To 1000
            Flac(Dir, i & ".flac")
        Next
        OnUI(Sub()
                 Meanwhile(Function()
                               F.Button3.PerformClick()
                               Return True
                           End Function)
                 Drop(F.M1, Dir)
                 Assert.Equal("작업이 취소되었습니다.", F.Label1.Text)
                 ' The upper bound of 999 shows the cancel stopped before the last file. 0 is
                 ' allowed in case the press arrives before any file is added.
                 Assert.InRange(F.M1.Items.Count, 0, 999)
                 Assert.Equal("작업 시작", F.Button3.Text)
                 ' After a cancel the button caption is restored and AUSE is back to False.
                 Assert.False(CBool(GetField("AUSE")))
             End Sub)
    End Sub

    <Fact>
    Public Sub ExtensionFilterTakesTheAnswerAndKeepsItOnAnEmptyOne()
        ' The second answer is empty. Both rounds assert the same value, so an empty answer keeps
        ' the filter set by the first.
        Dim answers As New Queue(Of String)({"MP3,FLAC", ""})
        OnUI(Sub()
                 For Each answer As String In answers
                     Meanwhile(Function()
                                   ' The input box is found by its caption. False is returned
                                   ' while it is not open yet.
                                   Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Text = "불러올 파일 확장자를 입력하세요.")
                                   If box Is Nothing Then Return False
                                   box.Controls.OfType(Of TextBox)().First().Text = answer
                                   box.AcceptButton.PerformClick()
                                   Return True
                               End Function)
                     ' Double-clicking Label3 opens the box that asks for extensions.
                     Raise(F.Label3, "OnDoubleClick", EventArgs.Empty)
                     Assert.Equal("MP3,FLAC", GetField("ExTS"))
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub RemoveTakesTheSelectedEntriesAndClearTakesAll()
        OnUI(Sub()
                 ' These paths need not exist, because removing and clearing only touch the list.
                 F.M1.Items.AddRange({"/no/a.flac", "/no/b.flac", "/no/c.flac", "/no/d.flac"})
                 ' Indexes 1 and 3 are selected, so Button4 removes b.flac and d.flac and leaves a
                 ' and c.
                 F.M1.SetSelected(1, True) : F.M1.SetSelected(3, True)
                 F.Button4.PerformClick()
                 Assert.Equal({"a.flac", "c.flac"}, Listed())
                 Assert.Equal("총 2개의 파일", F.Label3.Text)
                 ' Button3 brings up M3. While M3 is visible, Button4 removes by M3's selection:
                 ' index 0 there takes a.flac out of M1 and hides M3.
                 F.Button3.PerformClick()
                 Assert.True(F.M3.Visible)
                 F.M3.ClearSelected() : F.M3.SetSelected(0, True)
                 F.Button4.PerformClick()
                 Assert.Equal({"c.flac"}, Listed())
                 Assert.False(F.M3.Visible)
                 ' Button5 empties the list, and the count label follows.
                 F.Button5.PerformClick()
                 Assert.Empty(F.M1.Items)
                 Assert.Equal("총 0개의 파일", F.Label3.Text)
             End Sub)
    End Sub
End Class
