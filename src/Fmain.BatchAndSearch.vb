' Drives the batch tagging run and its side screens. A start/cancel button walks every path in M1,
' checks that each file exists and is not locked, looks up tag candidates and then applies one,
' skips the file or waits for the user to pick. The wait is a DoEvents loop that ends when OKSign
' is set by the choice, manual-search or close buttons, or by a cancel click, and SkipSign set
' beside it marks the file as skipped. M3 mirrors M1 during a run and shows a status prefix for
' each file, and its selection later drives removal from M1. The other handlers keep option
' checkboxes consistent, clamp numeric fields and show a cover preview beside the cursor.
Imports System.IO
Imports System.Text.Encoding

Partial Public Class Fmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts as both start and cancel. With AUSE set, only EXITCODE2 is raised for that other job.
    ''' With KUSE set, a run is active and this click cancels it; otherwise a new run starts. The
    ''' run pumps messages with DoEvents, so a second click arrives while the first call is still
    ''' inside its loop.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Any runtime error raised in this handler is ignored and execution resumes at the next
        ' statement, so one failing file does not stop the run.
        On Error Resume Next
        If AUSE = True Then
            EXITCODE2 = True '이미 작업중이면

        ElseIf KUSE = True Then
            M3.Visible = True
            M3.SelectionMode = SelectionMode.MultiExtended
            Frame1.Visible = False
            Timer1.Enabled = False
            ' Setting both flags releases any pending wait for a user choice and marks that file
            ' as skipped. EXITCODE then makes the outer loop exit before the next file, and KUSE
            ' is cleared there, not here.
            SkipSign = True
            OKSign = True
            EXITCODE = True '작업 취소한다면
            ' tCount counts files tagged in this run. The prompt offering to drop them from the
            ' list only appears when at least one file was tagged.
            If tCount > 0 Then
                Label12.Text = CStr(tCount) + "개의 파일에 태그를 입력하였습니다." + vbCrLf + "태그 입력이 완료된 파일들을 목록에서 제거하시겠습니까?"
                Panel4.Visible = True
            End If
            Label1.Text = "작업이 취소되었습니다."
            Button3.Text = "작업 시작"
            Frame2.Visible = False
            If SplitBar = True Then Timer2.Enabled = True
            C4.Enabled = True
            Button5.Enabled = True
            Button4.Enabled = True
            R2.Enabled = True
            R3.Enabled = True
            R1.Enabled = True
            ToolTip2.Active = True
            If C4.Checked = True Then
                TextBox1.Enabled = True
                C12.Enabled = True
            End If
        ElseIf KUSE = False Then
            KUSE = True
            ' Single selection while running, so assigning SelectedIndex on each pass highlights
            ' only the current file. Multi-selection is restored at the end for Button4.
            M3.SelectionMode = SelectionMode.One
            M3.Items.Clear()
            ' M3 starts as an item-for-item copy of M1, so index g refers to the same file in both
            ' lists. Status prefixes are written into M3 only.
            M3.Items.AddRange(M1.Items)
            M3.Visible = True
            EXITCODE = False
            R1.Enabled = False
            R2.Enabled = False
            R3.Enabled = False
            ' EXTN and mTnum track the index being processed, with EXTN at -1 before the first
            ' file. mTnum feeds the progress text in Button9.
            EXTN = -1
            tCount = 0
            Panel4.Visible = False
            C4.Enabled = False
            Button3.Text = "작업 취소"
            Button5.Enabled = False
            Button4.Enabled = False
            TextBox1.Enabled = False
            C12.Enabled = False
            ToolTip2.Active = False
            Application.DoEvents()
            Dim t, g As Long, n As Boolean, s, so As String
            For g = 0 To M1.Items.Count - 1
                ' Checked once per file, so a cancel takes effect only after the current file
                ' finishes or its choice wait is released.
                If EXITCODE = True Then
                    Label1.Text = "작업이 취소되었습니다."
                    Button3.Text = "작업 시작"
                    If SplitBar = True Then Timer2.Enabled = True
                    Frame2.Visible = False
                    KUSE = False
                    Exit Sub
                End If

                EXTN = g
                M3.SelectedIndex = g
                mTnum = g
                Label1.Text = "태그를 검색중입니다.. (" + CStr(g + 1) + "/" + CStr(M1.Items.Count) + ")"
                Application.DoEvents()
                If My.Computer.FileSystem.FileExists(M1.Items(g)) = True Then
                    n = False
                    s = M1.Items(g) : so = s
                    ' Finds a free sibling name by appending 0 to 10000 to the base name. For
                    ' example, song.mp3 with song0.mp3 present gives song1.mp3. so is a bare file
                    ' name, as RenameFile requires.
                    For t = 0 To 10000
                        If My.Computer.FileSystem.FileExists(GetFilePath(s, True) + "\" + GetFileNoExtension(GetFileName(s)) + CStr(t) + GetFileExtension(s, True)) = False Then
                            so = GetFileNoExtension(GetFileName(s)) + CStr(t) + GetFileExtension(s, True)
                            Exit For
                        End If
                    Next
                    ' RPath returns True when the trial rename fails with an IOException, which is
                    ' read here as the file being open elsewhere. In that case n stays False and
                    ' the file gets the open-file prefix below.
                    If (RPath(s, so) = True) Then

                    Else : n = True
                        ' After GetAlbum2 the code reads mnum as the candidate count and the
                        ' 1-based arrays martist, mtitle and the rest as each candidate's fields.
                        GetAlbum2(M1.Items(g))
                        ' CB1 chooses how several candidates are handled: 1 skips the file, 2
                        ' applies the one picked by RandomNumber(1, mnum), 3 applies the first,
                        ' and 0 asks the user in the block below.
                        If CB1.SelectedIndex = 1 And mnum > 1 Then
                            RNAME(M1.Items(g))
                            s = "(스킵) " & M1.Items(g) : M3.Items(g) = s
                        Else
                            If CB1.SelectedIndex = 2 And mnum > 1 Then
                                Label1.Text = "태그를 입력중입니다.. (" + CStr(g + 1) + "/" + CStr(M1.Items.Count) + ")"
                                Application.DoEvents()
                                GetAlbum(M1.Items(g), RandomNumber(1, mnum))
                            ElseIf CB1.SelectedIndex = 3 And mnum > 1 Then
                                Label1.Text = "태그를 입력중입니다.. (" + CStr(g + 1) + "/" + CStr(M1.Items.Count) + ")"
                                Application.DoEvents()
                                GetAlbum(M1.Items(g), 1)
                            End If
                        End If

                        ' Fills M2 with one line per candidate, shows Frame1 and then blocks until
                        ' a choice is made. Snum is set to 45 to match the 45-second notice, and
                        ' Timer1 is enabled alongside it.
                        If CB1.SelectedIndex = 0 And mnum > 1 Then
                            SkipSign = False
                            OKSign = False
                            M2.Items.Clear()
                            For t = 1 To mnum
                                M2.Items.Add(martist(t) + " - " + mtitle(t) + " [앨범:" + mAlbum(t) + "][트랙:" + mTrackNum(t) + "][장르:" + mgen(t) + "][연도:" + msaledate(t) + "]")
                            Next
                            Label2.Text = CStr(mnum) + "개의 태그가 검색되었습니다." + vbCrLf + GetFileName(M1.Items(g)) + " 파일에 맞는 태그를 선택해주세요."
                            Snum = 45
                            mdir = M1.Items(g)
                            M3.Visible = False
                            Frame1.Visible = True
                            Label1.Text = "45초내로 선택안하시면 넘어갑니다."
                            Timer1.Enabled = True
                            ' The busy wait keeps the form responsive. The run resumes only after
                            ' another handler sets OKSign, and SkipSign then says whether the file
                            ' was left untagged.
                            Do
                                Application.DoEvents()
                            Loop Until OKSign = True
                            If SkipSign = True Then
                                RNAME(M1.Items(g))
                                s = "(스킵) " & M1.Items(g) : M3.Items(g) = s
                            End If
                            ' KGX and the preview window are reset so a cover preview left open
                            ' during the choice does not carry over to the next file.
                            KGX = False
                            PreviewForm.Hide()
                        ElseIf mnum = 1 Then
                            ' With a single candidate, C6 asks for confirmation through the same
                            ' wait loop; without C6 the candidate is applied directly. The shorter
                            ' line used under R2 leaves out the fields that R2 disables.
                            If C6.Checked = True Then
                                SkipSign = False
                                OKSign = False
                                M2.Items.Clear()
                                If R2.Checked = True Then
                                    For t = 1 To mnum
                                        M2.Items.Add(martist(t) + " - " + mtitle(t) + " [앨범:" + mAlbum(t) + "]")
                                    Next
                                Else
                                    For t = 1 To mnum
                                        M2.Items.Add(martist(t) + " - " + mtitle(t) + " [앨범:" + mAlbum(t) + "][트랙:" + mTrackNum(t) + "][장르:" + mgen(t) + "][연도:" + msaledate(t) + "]")
                                    Next
                                End If
                                M2.SelectedIndex = 0
                                Label2.Text = "1개의 태그가 검색되었습니다." + vbCrLf + GetFileName(M1.Items(g)) + " 파일에 아래의 태그를 입력하시겠습니까?"
                                Snum = 45
                                mdir = M1.Items(g)
                                M3.Visible = False
                                Frame1.Visible = True
                                Label1.Text = "45초내로 선택안하시면 넘어갑니다."
                                Timer1.Enabled = True
                                Do
                                    Application.DoEvents()
                                Loop Until OKSign = True
                                If SkipSign = True Then
                                    RNAME(M1.Items(g))
                                    s = "(스킵) " & M1.Items(g) : M3.Items(g) = s
                                End If
                                KGX = False
                                PreviewForm.Hide()
                            Else
                                Label1.Text = "태그를 입력중입니다.. (" + CStr(g + 1) + "/" + CStr(M1.Items.Count) + ")"
                                Application.DoEvents()
                                GetAlbum(M1.Items(g), 1)
                            End If
                        End If
                        ' No candidates: RNAME is called and the file is labelled as having no
                        ' results. With mnum at 0, none of the branches above applied a tag.
                        If mnum = 0 Then
                            RNAME(M1.Items(g))
                            s = "(검색결과가 없음) " & M1.Items(g) : M3.Items(g) = s
                        End If
                    End If
                    ' n is only set once the lock test passes, so False here means the file was
                    ' open.
                    If n = False Then
                        s = "(파일이 열려 있음) " & M1.Items(g) : M3.Items(g) = s
                    End If
                Else
                    s = "(파일이 없음) " & M1.Items(g) : M3.Items(g) = s
                End If
            Next
            ' Reached only when the loop runs to the end without a cancel. It restores the
            ' controls disabled at the start.
            Label1.Text = "모든 작업을 완료하였습니다."
            Button3.Text = "작업 시작"
            KUSE = False
            C4.Enabled = True
            Button5.Enabled = True
            Button4.Enabled = True
            R2.Enabled = True
            R3.Enabled = True
            If SplitBar = True Then Timer2.Enabled = True
            R1.Enabled = True
            M3.SelectionMode = SelectionMode.MultiExtended
            If tCount > 0 Then
                Label12.Text = CStr(tCount) + "개의 파일에 태그를 입력하였습니다." + vbCrLf + "태그 입력이 완료된 파일들을 목록에서 제거하시겠습니까?"
                Panel4.Visible = True
            End If
            ToolTip2.Active = True
            If C4.Checked = True Then
                TextBox1.Enabled = True
                C12.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tests whether T1 can be renamed by renaming it to the free name T2 in the same folder and
    ''' straight back to its own name. Returns True only for an IOException, which covers a locked
    ''' file. On success the file ends with its original name and False is returned. Other exception
    ''' types are not caught here.
    ''' </summary>
    Private Function RPath(ByVal T1 As String, ByVal T2 As String) As Boolean
        Dim m As Boolean = False
        Try
            My.Computer.FileSystem.RenameFile(T1, T2)
            ' T2 holds only a file name, so the renamed file's full path is rebuilt from T1's
            ' folder before renaming it back.
            My.Computer.FileSystem.RenameFile(GetFilePath(T1, True) + "\" + T2, GetFileNoExtension(GetFileName(T1)) + GetFileExtension(T1, True))
        Catch ex As System.IO.IOException
            m = True
        End Try
        Return m
    End Function

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Clears the whole list, so the count label always reads zero afterwards.
        Panel4.Visible = False : M3.Visible = False : M1.Items.Clear()
        Label3.Text = "총 " + CStr(M1.Items.Count) + "개의 파일"
    End Sub

    ''' <summary>
    ''' Removes the selected files from M1. While the result list M3 is shown, its selection is used
    ''' instead, which works because M3 copies M1 in the same order.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        If M3.Visible = True Then
            If M3.SelectedIndices.Count > 0 Then
                M1.BeginUpdate()
                Dim t As Long
                ' Walks the selected indices from last to first, so each removal leaves the lower
                ' indices still pointing at the same items.
                For t = (M3.SelectedIndices.Count - 1) To 0 Step -1
                    M1.Items.RemoveAt(M3.SelectedIndices(t))
                Next
                M1.EndUpdate()
            End If

            M3.Visible = False
            Panel4.Visible = False
        Else
            If M1.SelectedIndices.Count > 0 Then
                M1.BeginUpdate()
                Dim t As Long
                For t = (M1.SelectedIndices.Count - 1) To 0 Step -1
                    M1.Items.RemoveAt(M1.SelectedIndices(t))
                Next
                M1.EndUpdate()
            End If
        End If
        Label3.Text = "총 " + CStr(M1.Items.Count) + "개의 파일"
    End Sub

    Private Sub Label3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.DoubleClick
        ' Lets the user set the extension filter ExTS, only while no job runs. TopMost is dropped
        ' for the duration so the input box is not hidden behind the form, and it is restored
        ' afterwards if it was on.
        If KUSE = False And AUSE = False Then
            Dim s As String, n As Boolean
            If Me.TopMost = True Then n = True
            Me.TopMost = False
            s = InputBox("불러올 파일 확장자를 입력하세요." + vbCrLf + vbCrLf + "※ 불러올 확장자가 2가지 이상일 경우에는" + vbCrLf + "쉼표로 구분합니다." + vbCrLf + "예) MP3 또는 WMA 확장자를 가진 파일만을 불러오려면" + vbCrLf + "아래의 박스에 ""MP3,WMA""를 입력합니다." + vbCrLf + vbCrLf + "※ 지원하는 모든 파일을 불러오려면 아래의 박스에" + vbCrLf + """ALL""을 입력하세요." + vbCrLf + vbCrLf + "지원하는 파일 확장자 - MP3, WMA, OGG, APE, FLAC," + vbCrLf + "M4A, MP2, MP4, AAC, ASF, WV, WAV, AIF, MPC.", "불러올 파일 확장자를 입력하세요.", ExTS)
            ' InputBox returns an empty string on cancel, so an empty answer keeps the current
            ' filter.
            If s <> "" Then ExTS = s
            If n = True Then Me.TopMost = True
        End If
    End Sub

    Private Sub M3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3.DoubleClick
        ' Colon-separated statements on a single-line If all belong to the condition, so Panel4 is
        ' also hidden only when idle.
        If KUSE = False And AUSE = False Then M3.Visible = False : Panel4.Visible = False
    End Sub

    ''' <summary>
    ''' Dropping files on the result list hides it and hands the drop to M1's handler.
    ''' </summary>
    Private Sub M3_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles M3.DragDrop
        M3.Visible = False
        Panel4.Visible = False
        Call M1_DragDrop(sender, e)
    End Sub

    Private Sub M3_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles M3.DragEnter
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub C4_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C4.CheckedChanged
        ' Ignored during a run, since the run keeps TextBox1 and C12 disabled and re-applies C4's
        ' state when it ends. Unchecking also clears C12.
        If KUSE = False Then
            If C4.Checked = True Then
                TextBox1.Enabled = True
                C12.Enabled = True
            Else
                TextBox1.Enabled = False
                C12.Enabled = False
                C12.Checked = False
            End If
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the linked web page through the shell's default handler.
        Process.Start("http://windowsforum.kr")
    End Sub

    Private Sub C3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C3.CheckedChanged
        ' C3 keeps the form above other windows while checked.
        If C3.Checked = True Then Me.TopMost = True Else Me.TopMost = False
    End Sub

    Private Sub C7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C7.CheckedChanged
        If R2.Checked = False Then
            ' Checking C7 forces CTrackNum on and locks it, while unchecking only unlocks it.
            ' Under R2 CTrackNum stays disabled, hence the outer test.
            If C7.Checked = True Then CTrackNum.Checked = True : CTrackNum.Enabled = False Else CTrackNum.Enabled = True
        End If
    End Sub

    Private Sub R2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R2.CheckedChanged
        ' R2 clears and locks the year, track, cover, genre, C7 and artist-image options. Leaving
        ' R2 unlocks them but does not restore their previous checks.
        If R2.Checked = True Then
            CYear.Checked = False : CYear.Enabled = False
            CTrackNum.Checked = False : CTrackNum.Enabled = False
            CAlbumArt.Checked = False : CAlbumArt.Enabled = False
            CGen.Checked = False : CGen.Enabled = False
            C7.Checked = False
            C7.Enabled = False
            CArtistImage.Checked = False
            CArtistImage.Enabled = False
        Else
            CYear.Enabled = True
            CTrackNum.Enabled = True
            CAlbumArt.Enabled = True
            CGen.Enabled = True
            C7.Enabled = True
            CArtistImage.Enabled = True
        End If
    End Sub

    Private Sub T1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.Scroll
        ' Shows the current slider value as its tooltip while dragging.
        ToolTip2.SetToolTip(T1, T1.Value)
    End Sub

    Private Sub T2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T2.TextChanged
        ' Clamps the value to 1..3000. Val yields 0 for text that does not start with a number, so
        ' such input becomes 1. Each assignment raises TextChanged again, which then finds the
        ' value in range.
        If Val(T2.Text) < 1 Then T2.Text = 1
        If Val(T2.Text) > 3000 Then T2.Text = 3000
    End Sub

    Private Sub T3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T3.TextChanged
        ' Same 1..3000 clamp as T2.
        If Val(T3.Text) < 1 Then T3.Text = 1
        If Val(T3.Text) > 3000 Then T3.Text = 3000
    End Sub

    Private Sub C8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C8.CheckedChanged
        ' C8 enables or disables the three related inputs together.
        If C8.Checked = True Then
            T1.Enabled = True
            T2.Enabled = True
            T3.Enabled = True
        Else
            T1.Enabled = False
            T2.Enabled = False
            T3.Enabled = False
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("http://twitter.com/exampleuser")
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Frame2.Visible = False
        ' Closes the manual search frame. During a run it also hides the choice frame, stops
        ' Timer1 and sets SkipSign and OKSign, which releases the wait loop in Button3 and leaves
        ' the file skipped.
        If KUSE = False Then Frame2.Visible = False Else Frame2.Visible = False : Frame1.Visible = False : M3.Visible = True : Timer1.Enabled = False : SkipSign = True : OKSign = True : Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Applies a manually searched candidate from M4 to the file in mdir, after the same free-name
    ''' lock test used by the batch loop.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim s As String, t As Integer
        s = mdir
        Dim so As String = s
        For t = 0 To 10000
            If My.Computer.FileSystem.FileExists(GetFilePath(s, True) + "\" + GetFileNoExtension(GetFileName(s)) + CStr(t) + GetFileExtension(s, True)) = False Then
                so = GetFileNoExtension(GetFileName(s)) + CStr(t) + GetFileExtension(s, True)
                Exit For
            End If
        Next
        If KUSE = False Then
            If (RPath(s, so) = False) Then
                ' M4 row i maps to candidate i + 1 because the candidate arrays start at 1. With
                ' no selection but exactly one row, that row is used. With none selected among
                ' several rows, the frame just closes.
                If M4.SelectedIndex >= 0 Then
                    Label1.Text = "파일에 태그를 입력중입니다."
                    Application.DoEvents()
                    GetAlbum(mdir, M4.SelectedIndex + 1)
                    Frame2.Visible = False
                    Label1.Text = "태그 입력이 완료되었습니다."
                ElseIf M4.Items.Count = 1 Then
                    Label1.Text = "파일에 태그를 입력중입니다."
                    Application.DoEvents()
                    GetAlbum(mdir, 1)
                    Frame2.Visible = False
                    Label1.Text = "태그 입력이 완료되었습니다."
                Else
                    Frame2.Visible = False
                End If
            Else
                Frame2.Visible = False
                Label1.Text = "파일이 열려있어 태그를 입력하지 못했습니다."
            End If
        Else
            ' Inside a run, OKSign must be set on every path so the wait loop in Button3 resumes.
            ' SkipSign stays False after a successful tag, so the file is not marked as skipped.
            If (RPath(s, so) = False) Then
                If M4.SelectedIndex >= 0 Then
                    Frame2.Visible = False : Frame1.Visible = False : Timer1.Enabled = False : M3.Visible = True
                    Label1.Text = "태그를 입력중입니다.. (" + CStr(mTnum + 1) + "/" + CStr(M1.Items.Count) + ")"
                    Application.DoEvents()
                    GetAlbum(mdir, M4.SelectedIndex + 1)
                    OKSign = True
                ElseIf M4.Items.Count = 1 Then
                    Frame2.Visible = False : Frame1.Visible = False : Timer1.Enabled = False : M3.Visible = True
                    Label1.Text = "태그를 입력중입니다.. (" + CStr(mTnum + 1) + "/" + CStr(M1.Items.Count) + ")"
                    Application.DoEvents()
                    GetAlbum(mdir, 1)
                    OKSign = True
                Else
                    Frame2.Visible = False : Frame1.Visible = False : M3.Visible = True : Timer1.Enabled = False : SkipSign = True : OKSign = True : Application.DoEvents()
                End If
            Else
                Frame2.Visible = False : Frame1.Visible = False : Timer1.Enabled = False : M3.Visible = True
                Label1.Text = "파일이 열려있어 태그를 입력하지 못했습니다."
                Application.DoEvents()
                ' A locked file ends the wait as a skip.
                SkipSign = True : OKSign = True
            End If
        End If
    End Sub

    Private Sub M4_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles M4.MouseDown
        ' Shows the selected candidate's cover in PreviewForm beside the cursor while the button
        ' is held, unless R2 or C11 is checked. The UBound check skips indices with no image slot
        ' in mimage.
        If R2.Checked = False And C11.Checked = False Then
            If M4.Items.Count > 0 Then
                If M4.SelectedIndex >= 0 And UBound(mimage, 1) >= (M4.SelectedIndex + 1) Then
                    Dim qxy As POINTAPI
                    Call GetCursorPos(qxy)
                    ' GetCursorPos gives screen coordinates, so the preview sits 10 pixels right
                    ' of and below the pointer. KGX marks the preview as active and KT remembers
                    ' which candidate it shows.
                    PreviewForm.Show() : PreviewForm.Left = qxy.x + 10 : PreviewForm.Top = qxy.y + 10 : KGX = True
                    PreviewForm.PictureBox1.Image = mimage(M4.SelectedIndex + 1)
                    KT = M4.SelectedIndex + 1
                End If
            End If
        End If
    End Sub

    Private Sub M4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles M4.MouseMove
        If KGX = True Then
            Dim qxy As POINTAPI
            Call GetCursorPos(qxy)
            PreviewForm.Left = qxy.x + 10 : PreviewForm.Top = qxy.y + 10
            ' The image is swapped only when the selection has changed since the last shown
            ' candidate. Moving onto a row without an image slot hides the preview.
            If KT <> M4.SelectedIndex + 1 Then
                If M4.SelectedIndex >= 0 And UBound(mimage, 1) >= (M4.SelectedIndex + 1) Then
                    PreviewForm.PictureBox1.Image = mimage(M4.SelectedIndex + 1)
                    PreviewForm.PictureBox1.Refresh()
                    KT = M4.SelectedIndex + 1
                Else
                    KGX = False
                    PreviewForm.Hide()
                End If
            End If
        End If
    End Sub

    Private Sub M4_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles M4.MouseUp
        ' Hides the preview on release, ignoring any error.
        On Error Resume Next
        PreviewForm.Hide()
        KGX = False
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        ' GetAlbum5 searches by the typed text, and mnum and the candidate arrays are then read
        ' back to fill M4 with the full field line.
        Label1.Text = "태그를 검색중입니다." : Application.DoEvents() : GetAlbum5(TextBox2.Text)
        M4.Items.Clear()
        Dim t As Long
        If mnum > 0 Then
            For t = 1 To mnum
                M4.Items.Add(martist(t) + " - " + mtitle(t) + " [앨범:" + mAlbum(t) + "][트랙:" + mTrackNum(t) + "][장르:" + mgen(t) + "][연도:" + msaledate(t) + "]")
            Next
        End If
        ' M4 is cleared first, so with no results the label reports zero.
        Label1.Text = CStr(M4.Items.Count) + "개의 태그가 검색되었습니다."
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Switches from the choice frame to manual search. Timer1, enabled with the 45-second
        ' notice, is stopped, and the search box is prefilled with the current file's name without
        ' its extension.
        Timer1.Enabled = False : Frame1.Visible = False : Frame2.Visible = True : M4.Items.Clear() : Label9.Text = "파일명 : " + GetFileName(mdir) : TextBox2.Text = GetFileNoExtension(GetFileName(mdir)) : Label1.Text = "태그를 수동으로 검색합니다."
    End Sub

End Class
