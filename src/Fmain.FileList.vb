' Collects audio file paths dropped onto M1 and lets one of them be opened for a manual tag search
' whose chosen album Button1_Click passes to GetAlbum. Folders are searched recursively, and each
' path must pass the user's ExTS extension filter, a fixed audio extension set (narrowed when
' ERRMP3 is True) and a duplicate check. The AUSE and KUSE flags act as a busy guard: the drop
' handler holds AUSE for its whole run, and the double-click, the drop and Timer2's stop check all
' test these flags. Long loops call DoEvents so that labels repaint and a cancel through EXITCODE2
' can be seen mid-run. Button10_Click prunes M3 and M1 together by index, Timer2 pulses the
' splitter's gray while SplitBar is set, and CompareTXT scores how many characters two strings
' share.
Imports System.IO

Partial Public Class Fmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full path of the entry last double-clicked in M1, later handed to GetAlbum by Button1_Click.
    ''' </summary>
    Private mdir As String
    Private EXITCODE As Boolean
    Private EXITCODE2 As Boolean
    ''' <summary>
    ''' Step counter for the Timer2 pulse; it is declared as a String but is only ever incremented
    ''' and compared as a number.
    ''' </summary>
    Private TColor As String

    ''' <summary>
    ''' Read by Button10_Click as the highest index its backward scan starts from.
    ''' </summary>
    Private EXTN As String

    Friend WithEvents Label3 As System.Windows.Forms.Label

    ''' <summary>
    ''' Runs only while neither KUSE nor AUSE is set, so the view cannot switch during an add or
    ''' another job; it needs a selected item.
    ''' </summary>
    Private Sub M1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles M1.DoubleClick
        If KUSE = False And AUSE = False Then
            If M1.Items.Count > 0 Then
                If M1.SelectedIndex >= 0 Then
                    M4.Items.Clear()
                    Frame1.Visible = False
                    Frame2.Visible = True
                    ' Seeds the search box with the bare file name (for "C:\a\Song.mp3" that is
                    ' "Song"), which Enter in TextBox2 submits.
                    TextBox2.Text = GetFileNoExtension(GetFileName(M1.Items(M1.SelectedIndex)))
                    Label9.Text = "파일명 : " & GetFileName(M1.Items(M1.SelectedIndex))
                    Label1.Text = "태그를 수동으로 검색합니다."
                    ' Keeps the full path, not the shown name, so the tag step can find the file
                    ' on disk.
                    mdir = M1.Items(M1.SelectedIndex)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the guard first: it returns at once if either flag is set, then sets AUSE so that a
    ''' second drop, a double-click or Timer2's stop check sees the list as busy until every exit
    ''' path clears it.
    ''' </summary>
    Private Sub M1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles M1.DragDrop
        ' With Resume Next, any statement that raises an error is skipped and execution goes on
        ' with the next one, so a bad path does not end the whole drop.
        On Error Resume Next
        If KUSE = True Then Return
        If AUSE = True Then Return
        AUSE = True
        EXITCODE2 = False

        Dim Da() As String
        Dim I As Long
        Dim j As Long
        Dim K As Long
        Dim Files() As String
        Dim OK As Boolean

        Dim extcode As String

        ' Builds the filter string once per drop; "all" or an empty ExTS (spaces ignored) turns
        ' the user filter off.
        If LCase(Replace(ExTS, " ", "")) = "all" Or Replace(ExTS, " ", "") = "" Then
            extcode = "ALL"
        Else
            ' For example, ExTS "MP3, Flac" gives ",mp3,flac", and a file whose extension is
            ' ".flac" is tested with InStr(",mp3,flac", ",flac"), which returns 5, so it passes.
            extcode = LCase("," & Replace(ExTS, " ", ""))
        End If

        ' Buttons 4 and 5 are disabled and Button3 is relabelled for cancelling while the list
        ' fills; every exit below restores them.
        Button5.Enabled = False
        Button4.Enabled = False
        Button3.Text = "작업 취소"
        Label1.Text = "목록에 파일을 추가중입니다."
        ' FileDrop data is an array of the dropped paths, which can mix folders and files.
        Files = e.Data.GetData(DataFormats.FileDrop, True)
        My.Application.DoEvents()
        For I = 0 To UBound(Files)
            ' A dropped folder is expanded with AllDirectories, so files in every subfolder come
            ' back as full paths.
            If My.Computer.FileSystem.DirectoryExists(Files(I)) Then
                '폴더라면...
                Da = Directory.GetFiles(Files(I), "*.*", SearchOption.AllDirectories)
                My.Application.DoEvents()
                For j = 0 To UBound(Da)
                    Label3.Text = "총 " & M1.Items.Count & "개의 파일"
                    My.Application.DoEvents()
                    ' Cancel check after each DoEvents: if EXITCODE2 was set meanwhile, the loop
                    ' stops, the buttons and AUSE are restored, and the pulse restarts as on a
                    ' normal finish.
                    If EXITCODE2 = True Then
                        Label1.Text = "작업이 취소되었습니다."
                        Label3.Text = "총 " & M1.Items.Count & "개의 파일"
                        If SplitBar = True Then
                            Timer2.Enabled = True
                        End If
                        Button5.Enabled = True
                        Button4.Enabled = True
                        Button3.Text = "작업 시작"
                        AUSE = False
                        Exit Sub
                    End If
                    ' Paths of three characters or fewer are skipped.
                    If Len(Da(j)) > 3 Then
                        OK = False
                        ' When ERRMP3 is False the fixed set includes .mp3 and .wma; the Else
                        ' branch below uses the same set without those two.
                        If ERRMP3 = False Then


                            If extcode = "ALL" Or InStr(extcode, "," & Replace(GetFileExtension(Da(j), True), ".", "")) > 0 Then

                                If GetFileExtension(Da(j), True) = ".mpc" Or GetFileExtension(Da(j), True) = ".aif" Or GetFileExtension(Da(j), True) = ".mp2" Or GetFileExtension(Da(j), True) = ".wv" Or GetFileExtension(Da(j), True) = ".mp4" Or GetFileExtension(Da(j), True) = ".aac" Or GetFileExtension(Da(j), True) = ".asf" Or GetFileExtension(Da(j), True) = ".wav" Or GetFileExtension(Da(j), True) = ".mp3" Or GetFileExtension(Da(j), True) = ".m4a" Or GetFileExtension(Da(j), True) = ".wma" Or GetFileExtension(Da(j), True) = ".ogg" Or GetFileExtension(Da(j), True) = ".ape" Or GetFileExtension(Da(j), True) = ".flac" Then
                                    ' A linear scan of every existing entry; a path already listed
                                    ' sets OK, so dropping the same folder twice adds nothing new.
                                    For K = 0 To M1.Items.Count - 1
                                        If M1.Items(K) = Da(j) Then
                                            OK = True
                                        End If
                                    Next
                                    If OK = False Then
                                        M1.Items.Add(Da(j))
                                    End If
                                End If
                            End If
                        Else

                            If extcode = "ALL" Or InStr(extcode, "," & Replace(GetFileExtension(Da(j), True), ".", "")) > 0 Then

                                ' Same set as above minus .mp3 and .wma, so with ERRMP3 set those
                                ' files are never added.
                                If GetFileExtension(Da(j), True) = ".mpc" Or GetFileExtension(Da(j), True) = ".aif" Or GetFileExtension(Da(j), True) = ".mp2" Or GetFileExtension(Da(j), True) = ".wv" Or GetFileExtension(Da(j), True) = ".mp4" Or GetFileExtension(Da(j), True) = ".aac" Or GetFileExtension(Da(j), True) = ".asf" Or GetFileExtension(Da(j), True) = ".wav" Or GetFileExtension(Da(j), True) = ".m4a" Or GetFileExtension(Da(j), True) = ".ogg" Or GetFileExtension(Da(j), True) = ".ape" Or GetFileExtension(Da(j), True) = ".flac" Then
                                    For K = 0 To M1.Items.Count - 1
                                        If M1.Items(K) = Da(j) Then
                                            OK = True
                                        End If
                                    Next
                                    If OK = False Then
                                        M1.Items.Add(Da(j))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                '폴더 아니면..
                Label3.Text = "총 " & M1.Items.Count & "개의 파일"
                My.Application.DoEvents()
                ' A single dropped file goes through the same cancel check, length test, filters
                ' and duplicate scan as a file found inside a folder.
                If EXITCODE2 = True Then
                    Label1.Text = "작업이 취소되었습니다."
                    Label3.Text = "총 " & M1.Items.Count & "개의 파일"
                    If SplitBar = True Then
                        Timer2.Enabled = True
                    End If
                    Button5.Enabled = True
                    Button4.Enabled = True
                    Button3.Text = "작업 시작"
                    AUSE = False
                    Exit Sub
                End If
                If Len(Files(I)) > 3 Then
                    OK = False
                    If ERRMP3 = False Then

                        If extcode = "ALL" Or InStr(extcode, "," & Replace(GetFileExtension(Files(I), True), ".", "")) > 0 Then

                            If GetFileExtension(Files(I), True) = ".mpc" Or GetFileExtension(Files(I), True) = ".aif" Or GetFileExtension(Files(I), True) = ".mp2" Or GetFileExtension(Files(I), True) = ".wv" Or GetFileExtension(Files(I), True) = ".mp4" Or GetFileExtension(Files(I), True) = ".aac" Or GetFileExtension(Files(I), True) = ".asf" Or GetFileExtension(Files(I), True) = ".wav" Or GetFileExtension(Files(I), True) = ".mp3" Or GetFileExtension(Files(I), True) = ".m4a" Or GetFileExtension(Files(I), True) = ".wma" Or GetFileExtension(Files(I), True) = ".ogg" Or GetFileExtension(Files(I), True) = ".ape" Or GetFileExtension(Files(I), True) = ".flac" Then
                                For K = 0 To M1.Items.Count - 1
                                    If M1.Items(K) = Files(I) Then
                                        OK = True
                                    End If
                                Next

                                If OK = False Then
                                    M1.Items.Add(Files(I))
                                End If
                            End If
                        End If
                    Else
                        If extcode = "ALL" Or InStr(extcode, "," & Replace(GetFileExtension(Files(I), True), ".", "")) > 0 Then
                            If GetFileExtension(Files(I), True) = ".mpc" Or GetFileExtension(Files(I), True) = ".aif" Or GetFileExtension(Files(I), True) = ".mp2" Or GetFileExtension(Files(I), True) = ".wv" Or GetFileExtension(Files(I), True) = ".mp4" Or GetFileExtension(Files(I), True) = ".aac" Or GetFileExtension(Files(I), True) = ".asf" Or GetFileExtension(Files(I), True) = ".wav" Or GetFileExtension(Files(I), True) = ".m4a" Or GetFileExtension(Files(I), True) = ".ogg" Or GetFileExtension(Files(I), True) = ".ape" Or GetFileExtension(Files(I), True) = ".flac" Then
                                For K = 0 To M1.Items.Count - 1
                                    If M1.Items(K) = Files(I) Then
                                        OK = True
                                    End If
                                Next


                                If OK = False Then
                                    M1.Items.Add(Files(I))
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' Normal finish: shows the final count, restores the buttons and AUSE, and restarts the
        ' pulse if SplitBar is on.
        Label1.Text = "모든 파일을 목록에 추가하였습니다."
        Label3.Text = "총 " & M1.Items.Count & "개의 파일"
        Button5.Enabled = True
        Button4.Enabled = True
        Button3.Text = "작업 시작"
        AUSE = False
        If SplitBar = True Then
            Timer2.Enabled = True
        End If
    End Sub

    Private Sub M1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles M1.DragEnter
        ' Accepts every drag so the drop always reaches M1_DragDrop, which does all filtering
        ' itself.
        e.Effect = DragDropEffects.All
    End Sub

    ''' <summary>
    ''' Hides the search frame, stops Timer1 and shows M3 before applying the album.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Frame1.Visible = False
        Timer1.Enabled = False
        M3.Visible = True
        ' GetAlbum takes a one-based choice, so list index 0 becomes 1; with no selection and
        ' exactly one candidate, that candidate is used, and with none nothing is applied.
        If M2.SelectedIndex >= 0 Then
            ' The progress text shows mTnum + 1 out of the M1 count, and DoEvents lets it repaint
            ' before GetAlbum runs.
            Label1.Text = "태그를 입력중입니다.. (" & mTnum + 1 & "/" & M1.Items.Count & ")"
            My.Application.DoEvents()
            GetAlbum(mdir, M2.SelectedIndex + 1)
        ElseIf M2.Items.Count = 1 Then
            Label1.Text = "태그를 입력중입니다.. (" & mTnum + 1 & "/" & M1.Items.Count & ")"
            My.Application.DoEvents()
            GetAlbum(mdir, 1)
        End If
        My.Application.DoEvents()
        ' OKSign is set whether or not an album was applied.
        OKSign = True
    End Sub

    Private Sub M2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles M2.MouseDown

        ' The preview appears only when neither C11 nor R2 is checked.
        If C11.Checked = False And R2.Checked = False Then
            ' mimage is read one-based (list index 0 maps to element 1), and the UBound test keeps
            ' the lookup in range when fewer images than entries exist.
            If M2.SelectedIndex >= 0 And UBound(mimage) >= M2.SelectedIndex + 1 Then

                Dim lpPoint As POINTAPI
                GetCursorPos(lpPoint)

                PreviewForm.Show()
                ' Places the preview 10 pixels right of and below the cursor, in screen
                ' coordinates.
                PreviewForm.Left = lpPoint.x + 10
                PreviewForm.Top = lpPoint.y + 10
                KGX = True
                PreviewForm.PictureBox1.Image = mimage(M2.SelectedIndex + 1)
                ' KT records the same one-based index used for the image.
                KT = M2.SelectedIndex + 1
            End If
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' Enter acts as a click on Button7, passing Nothing for both handler arguments.
        If e.KeyCode = Keys.Enter Then Button7_Click(Nothing, Nothing)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Each tick moves one step: steps 1 to 9 lighten the splitter from 192 to 255 gray in
        ' steps of 8, and steps 10 to 16 darken it back to 200.
        TColor = TColor + 1
        If TColor = 1 Then
            SplitContainer1.BackColor = Color.FromArgb(192, 192, 192)
        ElseIf TColor = 2 Then
            SplitContainer1.BackColor = Color.FromArgb(200, 200, 200)
        ElseIf TColor = 3 Then
            SplitContainer1.BackColor = Color.FromArgb(208, 208, 208)
        ElseIf TColor = 4 Then
            SplitContainer1.BackColor = Color.FromArgb(216, 216, 216)
        ElseIf TColor = 5 Then
            SplitContainer1.BackColor = Color.FromArgb(224, 224, 224)
        ElseIf TColor = 6 Then
            SplitContainer1.BackColor = Color.FromArgb(232, 232, 232)
        ElseIf TColor = 7 Then
            SplitContainer1.BackColor = Color.FromArgb(240, 240, 240)
        ElseIf TColor = 8 Then
            SplitContainer1.BackColor = Color.FromArgb(248, 248, 248)
        ElseIf TColor = 9 Then
            SplitContainer1.BackColor = Color.FromArgb(255, 255, 255)
        ElseIf TColor = 10 Then
            SplitContainer1.BackColor = Color.FromArgb(248, 248, 248)
        ElseIf TColor = 11 Then
            SplitContainer1.BackColor = Color.FromArgb(240, 240, 240)
        ElseIf TColor = 12 Then
            SplitContainer1.BackColor = Color.FromArgb(232, 232, 232)
        ElseIf TColor = 13 Then
            SplitContainer1.BackColor = Color.FromArgb(224, 224, 224)
        ElseIf TColor = 14 Then
            SplitContainer1.BackColor = Color.FromArgb(216, 216, 216)
        ElseIf TColor = 15 Then
            SplitContainer1.BackColor = Color.FromArgb(208, 208, 208)
        ElseIf TColor = 16 Then
            SplitContainer1.BackColor = Color.FromArgb(200, 200, 200)
        Else
            ' The seventeenth step resets to 1 with Silver (192 gray), so the next tick goes
            ' straight to 200 and later cycles are 16 ticks long.
            TColor = 1
            SplitContainer1.BackColor = Color.Silver
            ' The timer can stop only here, so a pulse always ends on Silver; it stops when
            ' SplitBar is off or while KUSE or AUSE marks a job as running.
            If SplitBar = False Then
                Timer2.Enabled = False
            End If
            If KUSE = True Or AUSE = True Then
                Timer2.Enabled = False
            End If

        End If
    End Sub

    Private Sub Label1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.DoubleClick

    End Sub

    ''' <summary>
    ''' Returns a score from 0 to 1, ignoring case; it counts characters of one string that occur
    ''' anywhere in the other, each occurrence counted separately, and divides by the longer length.
    ''' </summary>
    Public Function CompareTXT(ByVal String1 As String, ByVal String2 As String) As Single
        Dim i As Integer
        Dim Len1 As Integer
        Dim Len2 As Integer
        Dim CompCount As Integer
        Dim CompCount1 As Long
        Dim CompCount2 As Long

        String1 = UCase$(String1)
        String2 = UCase$(String2)

        ' Equal strings, two empty strings included, score 1 at once.
        If String1 = String2 Then
            CompareTXT = 1
        ElseIf Len(String1) > Len(String2) Then
            Len1 = Len(String1)
            Len2 = Len(String2)
            For i = 1 To Len2
                If InStr(String1, Mid$(String2, i, 1)) > 0 Then
                    CompCount = CompCount + 1
                End If
            Next
            ' For example, "abcd" against "abc": A, B and C are all found in "ABCD", so 3 / 4 =
            ' 0.75. An empty string against "AB" gives 0 / 2 = 0.
            CompareTXT = CompCount / Len1
        ElseIf Len(String2) > Len(String1) Then
            Len1 = Len(String2)
            Len2 = Len(String1)
            For i = 1 To Len2
                If InStr(String2, Mid$(String1, i, 1)) > 0 Then
                    CompCount = CompCount + 1
                End If
            Next
            CompareTXT = CompCount / Len1
        Else
            Len1 = Len(String1)
            Len2 = Len(String2)
            For i = 1 To Len2
                If InStr(String1, Mid$(String2, i, 1)) > 0 Then
                    CompCount1 = CompCount1 + 1
                End If
            Next
            For i = 1 To Len1
                If InStr(String2, Mid$(String1, i, 1)) > 0 Then
                    CompCount2 = CompCount2 + 1
                End If
            Next

            ' For equal lengths that differ, both directions are counted and averaged: "ABC"
            ' against "ABD" gives (2 + 2) / (2 * 3), about 0.67.
            CompareTXT = (CompCount1 + CompCount2) / (2 * Len1)
        End If

    End Function

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    ''' <summary>
    ''' Removes from both M3 and M1 every entry whose M3 text lacks one of the three status
    ''' prefixes, keeping the flagged entries.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim PTrue As Boolean
        Dim i As Long

        If M3.Items.Count > 0 Then
            ' The walk runs from index EXTN down to 0, so each RemoveAt shifts only entries
            ' already visited and no index is skipped.
            i = EXTN

            Do Until i < 0
                PTrue = False
                ' Each Mid length matches its prefix including the trailing space (5, 12 and 9
                ' characters), and the Len test before it keeps shorter texts out of the
                ' comparison.
                If Len(M3.Items(i)) >= Len("(스킵) ") Then
                    If Mid(M3.Items(i), 1, 5) = "(스킵) " Then
                        PTrue = True
                    End If
                End If
                If Len(M3.Items(i)) >= Len("(파일이 열려 있음) ") Then
                    If Mid(M3.Items(i), 1, 12) = "(파일이 열려 있음) " Then
                        PTrue = True
                    End If
                End If
                If Len(M3.Items(i)) >= Len("(파일이 없음) ") Then
                    If Mid(M3.Items(i), 1, 9) = "(파일이 없음) " Then
                        PTrue = True
                    End If
                End If

                ' M3 and M1 are removed at the same index, which keeps the two lists aligned only
                ' if they were in step beforehand.
                If PTrue = False Then
                    M3.Items.RemoveAt(i)
                    M1.Items.RemoveAt(i)
                End If
                i = i - 1
            Loop
        End If
        Label3.Text = "총 " & M1.Items.Count & "개의 파일"
        Panel4.Visible = False
    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        Panel4.Visible = False
    End Sub

    Private Sub M3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M3.SelectedIndexChanged

    End Sub

    Private Sub SplitContainer1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Paint

    End Sub

    Private Sub SplitContainer1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseDown

    End Sub

    Private Sub M4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M4.SelectedIndexChanged

    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint

    End Sub

    Private Sub Panel4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint

    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

    End Sub

    ''' <summary>
    ''' Screen position in pixels, filled by GetCursorPos below and read by M2_MouseDown to place
    ''' the preview.
    ''' </summary>
    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure
    ''' <summary>
    ''' Fills the point with the cursor's screen position, as user32's GetCursorPos does on Windows.
    ''' </summary>
    Private Function GetCursorPos(ByRef lpPoint As POINTAPI) As Integer
        lpPoint.x = Cursor.Position.X
        lpPoint.y = Cursor.Position.Y
        ' Returns 1 on every call; M2_MouseDown ignores the return value.
        Return 1
    End Function
End Class
