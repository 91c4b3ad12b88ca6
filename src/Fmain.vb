' Manages the main form's splitter layout, a countdown that skips a pending choice, a hover image
' preview for list M2, and saving every option when the form closes. Moving the splitter resizes
' and repositions the lists, frames and buttons from SplitterDistance, and a right-click toggles
' SplitBar, which is saved. Timer1 counts Snum down and, when it runs out, does what Button2 does:
' hides Frame1, shows M3 and raises SkipSign and OKSign together. While KGX is set, moving over M2
' makes PreviewForm follow the cursor, showing the mimage entry at the selected index plus one. On
' close each setting is written with SaveSetting under "TagBear", then the program ends.
Imports taglib
Imports System.Drawing.Imaging
Partial Public Class Fmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents C4 As System.Windows.Forms.CheckBox
    Friend WithEvents C1 As System.Windows.Forms.CheckBox
    Friend WithEvents CYear As System.Windows.Forms.CheckBox
    Friend WithEvents CLyrics As System.Windows.Forms.CheckBox
    Friend WithEvents CAlbumArt As System.Windows.Forms.CheckBox
    Friend WithEvents CTrackNum As System.Windows.Forms.CheckBox
    Friend WithEvents CGen As System.Windows.Forms.CheckBox
    Friend WithEvents CAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents CArtist As System.Windows.Forms.CheckBox
    Friend WithEvents CTitle As System.Windows.Forms.CheckBox
    Friend WithEvents C5 As System.Windows.Forms.CheckBox
    Friend WithEvents R3 As System.Windows.Forms.RadioButton
    Friend WithEvents R2 As System.Windows.Forms.RadioButton
    Friend WithEvents R1 As System.Windows.Forms.RadioButton
    Friend WithEvents C3 As System.Windows.Forms.CheckBox
    Friend WithEvents C7 As System.Windows.Forms.CheckBox
    Friend WithEvents C6 As System.Windows.Forms.CheckBox
    Friend WithEvents C8 As System.Windows.Forms.CheckBox
    Friend WithEvents C9 As System.Windows.Forms.CheckBox
    Friend WithEvents C10 As System.Windows.Forms.CheckBox
    Friend WithEvents CArtistImage As System.Windows.Forms.CheckBox
    Friend WithEvents C11 As System.Windows.Forms.CheckBox
    Friend WithEvents M3 As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.Panel
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents M4 As System.Windows.Forms.ListBox
    Friend WithEvents Frame1 As System.Windows.Forms.Panel
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents M2 As System.Windows.Forms.ListBox
    Friend WithEvents M1 As System.Windows.Forms.ListBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents T1 As System.Windows.Forms.TrackBar
    Friend WithEvents T3 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents T2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents C12 As System.Windows.Forms.CheckBox
    Friend WithEvents CB1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label

    ''' <summary>
    ''' Both skip paths (timer expiry and Button2) set these two flags to True together, and nothing
    ''' in this file clears them.
    ''' </summary>
    Dim OKSign, SkipSign As Boolean
    ''' <summary>
    ''' Countdown value for the skip prompt: Timer1 lowers it by one per tick, and clicking Label1
    ''' resets it to 45.
    ''' </summary>
    Dim Snum As Long
    ''' <summary>
    ''' Preview-following mode for M2, cleared on mouse-up or when the selection has no matching
    ''' image.
    ''' </summary>
    Dim KGX As Boolean
    ''' <summary>
    ''' When KUSE and AUSE are both False, switching SplitBar on also starts Timer2; KUSE must be
    ''' True for a Label1 click to restart the countdown.
    ''' </summary>
    Dim KUSE As Boolean
    Dim AUSE As Boolean
    ''' <summary>
    ''' The mimage index (selected index plus one) now shown in the preview, kept so the image is
    ''' only reassigned when the selection changes.
    ''' </summary>
    Dim KT As Long
#Region "연속성 요소"
    ''' <summary>
    ''' This file only reads this value, saving it as the FileExtension setting on close.
    ''' </summary>
    Dim ExTS As String
#End Region
#Region "SplitContainerBar 관련"
    ''' <summary>
    ''' Double-click switches between collapsing Panel1 to its minimum and widening it to nearly
    ''' full height. For example, with Height 500 and SplitterWidth 4 the distance becomes 496.
    ''' </summary>
    Private Sub SplitContainer1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.DoubleClick
        If SplitContainer1.SplitterDistance = SplitContainer1.Panel1MinSize Then
            SplitContainer1.SplitterDistance = SplitContainer1.Height - SplitContainer1.SplitterWidth
        Else
            SplitContainer1.SplitterDistance = SplitContainer1.Panel1MinSize
        End If
    End Sub
    ''' <summary>
    ''' Toggled by right-clicking the splitter and saved as "1" or "0" on close.
    ''' </summary>
    Dim SplitBar As Boolean
    ''' <summary>
    ''' Only the right button counts. Switching on starts Timer2 unless KUSE or AUSE is set, and
    ''' switching off does not stop Timer2 here.
    ''' </summary>
    Private Sub SplitContainer1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If SplitBar = False Then
                SplitBar = True
                If KUSE = False And AUSE = False Then
                    Timer2.Enabled = True
                End If
            Else
                SplitBar = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each control keeps a fixed offset from the splitter. For example, at distance 300, M2 is 147
    ''' high, M4 is 144, M1, M3 and both frames are 239, the buttons sit at top 206 and Panel2 at
    ''' 277. A distance below an offset would give a negative size.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        M2.Height = -153 + SplitContainer1.SplitterDistance
        M4.Height = -156 + SplitContainer1.SplitterDistance
        M1.Height = -61 + SplitContainer1.SplitterDistance
        M3.Height = -61 + SplitContainer1.SplitterDistance
        Frame2.Height = -61 + SplitContainer1.SplitterDistance
        Frame1.Height = -61 + SplitContainer1.SplitterDistance
        Button1.Top = -94 + SplitContainer1.SplitterDistance
        Button2.Top = -94 + SplitContainer1.SplitterDistance
        Button8.Top = -94 + SplitContainer1.SplitterDistance
        Button9.Top = -94 + SplitContainer1.SplitterDistance
        Button6.Top = -94 + SplitContainer1.SplitterDistance
        Panel2.Top = -23 + SplitContainer1.SplitterDistance
    End Sub
#End Region
    ''' <summary>
    ''' Restarts the countdown at 45 and rewrites the prompt, but only while Timer1 is running and
    ''' KUSE is set.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        If Timer1.Enabled = True And KUSE = True Then
            Label1.Text = "45초내로 선택안하시면 넘어갑니다."
            Snum = 45
        End If
    End Sub
    ''' <summary>
    ''' Counts down while Snum is above 1. Starting from 45, 44 ticks bring it to 1 and the 45th
    ''' tick skips. The skip steps are the same as in Button2_Click, so a change to one should be
    ''' made in both.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Snum > 1 Then
            Snum = Snum - 1
            Label1.Text = Snum & "초내로 선택안하시면 넘어갑니다."
        Else
            Frame1.Visible = False
            M3.Visible = True
            Timer1.Enabled = False
            SkipSign = True
            OKSign = True
            ' Processes pending window messages so the swap from Frame1 to M3 can repaint before
            ' the handler returns.
            My.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Manual skip that does the same as the countdown running out, including stopping Timer1 so it
    ''' cannot fire again.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Frame1.Visible = False
        M3.Visible = True
        Timer1.Enabled = False
        SkipSign = True
        OKSign = True
        My.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Does nothing unless KGX is set, so the preview only follows the cursor in that mode.
    ''' </summary>
    Private Sub M2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles M2.MouseMove
        Dim Point As POINTAPI
        If KGX = True Then
            GetCursorPos(Point)
            ' GetCursorPos gives screen coordinates, so the preview form is placed 10 pixels right
            ' of and below the pointer.
            PreviewForm.Left = Point.x + 10
            PreviewForm.Top = Point.y + 10
            ' Comparing with KT skips reloading the same image on every mouse move over one item.
            If KT <> M2.SelectedIndex + 1 Then
                ' mimage is read from index 1 upward: M2 item 2 uses mimage(3) and needs
                ' UBound(mimage) of at least 3. A selection of -1 fails the first test.
                If M2.SelectedIndex >= 0 And UBound(mimage) >= M2.SelectedIndex + 1 Then
                    PreviewForm.PictureBox1.Image = mimage(M2.SelectedIndex + 1)
                    PreviewForm.PictureBox1.Refresh()
                    KT = M2.SelectedIndex + 1
                Else
                    ' When there is no selection or no image for it, preview mode ends and the
                    ' form is hidden.
                    KGX = False
                    PreviewForm.Hide()
                End If
            End If
        End If
    End Sub
    Private Sub M2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles M2.MouseUp
        ' Errors are ignored so a failure in Hide still lets KGX be cleared.
        On Error Resume Next
        PreviewForm.Hide()
        KGX = False
    End Sub
    ''' <summary>
    ''' Saves every option as a string under app "TagBear", section "Setting", with check boxes
    ''' stored as "1" or "0". The End statement at the close then stops the whole application, not
    ''' just this form.
    ''' </summary>
    Private Sub Fmain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not C1.Checked Then
            SaveSetting("TagBear", "Setting", "Backup", "0")
        Else
            SaveSetting("TagBear", "Setting", "Backup", "1")
        End If
        ' Stores the index, which is -1 when nothing is selected in CB1.
        SaveSetting("TagBear", "Setting", "Skip", CB1.SelectedIndex)
        If Not CTitle.Checked Then
            SaveSetting("TagBear", "Setting", "CTitle", "0")
        Else
            SaveSetting("TagBear", "Setting", "CTitle", "1")
        End If
        If Not CAlbum.Checked Then
            SaveSetting("TagBear", "Setting", "CAlbum", "0")
        Else
            SaveSetting("TagBear", "Setting", "CAlbum", "1")
        End If
        If Not CArtist.Checked Then
            SaveSetting("TagBear", "Setting", "CArtist", "0")
        Else
            SaveSetting("TagBear", "Setting", "CArtist", "1")
        End If
        If Not CYear.Checked Then
            SaveSetting("TagBear", "Setting", "CYear", "0")
        Else
            SaveSetting("TagBear", "Setting", "CYear", "1")
        End If
        If Not SplitBar Then
            SaveSetting("TagBear", "Setting", "SplitBar", "0")
        Else
            SaveSetting("TagBear", "Setting", "SplitBar", "1")
        End If
        ' Key names do not always match control names: C9 saves as DetailYear, C10 as
        ' LargeAlbumArt, C4 as FileRename, C5 as TagOverwrite, C7 as ListNum2TrackNum, C8 as
        ' AlbumArtSizelock, C6 as TagCheck, C11 as SpeedMode and C12 as SkipRename.
        If Not C9.Checked Then
            SaveSetting("TagBear", "Setting", "DetailYear", "0")
        Else
            SaveSetting("TagBear", "Setting", "DetailYear", "1")
        End If
        If Not C10.Checked Then
            SaveSetting("TagBear", "Setting", "LargeAlbumArt", "0")
        Else
            SaveSetting("TagBear", "Setting", "LargeAlbumArt", "1")
        End If
        If Not CTrackNum.Checked Then
            SaveSetting("TagBear", "Setting", "CTrackNum", "0")
        Else
            SaveSetting("TagBear", "Setting", "CTrackNum", "1")
        End If
        If Not CGen.Checked Then
            SaveSetting("TagBear", "Setting", "CGen", "0")
        Else
            SaveSetting("TagBear", "Setting", "CGen", "1")
        End If
        If Not CLyrics.Checked Then
            SaveSetting("TagBear", "Setting", "CLyrics", "0")
        Else
            SaveSetting("TagBear", "Setting", "CLyrics", "1")
        End If
        If Not CAlbumArt.Checked Then
            SaveSetting("TagBear", "Setting", "CAlbumArt", "0")
        Else
            SaveSetting("TagBear", "Setting", "CAlbumArt", "1")
        End If
        If Not CArtistImage.Checked Then
            SaveSetting("TagBear", "Setting", "CArtistImage", "0")
        Else
            SaveSetting("TagBear", "Setting", "CArtistImage", "1")
        End If
        If Not C4.Checked Then
            SaveSetting("TagBear", "Setting", "FileRename", "0")
        Else
            SaveSetting("TagBear", "Setting", "FileRename", "1")
        End If
        If Not C5.Checked Then
            SaveSetting("TagBear", "Setting", "TagOverwrite", "0")
        Else
            SaveSetting("TagBear", "Setting", "TagOverwrite", "1")
        End If
        If Not C7.Checked Then
            SaveSetting("TagBear", "Setting", "ListNum2TrackNum", "0")
        Else
            SaveSetting("TagBear", "Setting", "ListNum2TrackNum", "1")
        End If
        If Not C8.Checked Then
            SaveSetting("TagBear", "Setting", "AlbumArtSizelock", "0")
        Else
            SaveSetting("TagBear", "Setting", "AlbumArtSizelock", "1")
        End If
        ' Width and height are saved as the raw text of T2 and T3, and the quality as T1's track
        ' bar value.
        SaveSetting("TagBear", "Setting", "AlbumArtSizeW", T2.Text)
        SaveSetting("TagBear", "Setting", "AlbumArtSizeH", T3.Text)
        SaveSetting("TagBear", "Setting", "AlbumArtQ", T1.Value)
        If Not C6.Checked Then
            SaveSetting("TagBear", "Setting", "TagCheck", "0")
        Else
            SaveSetting("TagBear", "Setting", "TagCheck", "1")
        End If
        If Not C11.Checked Then
            SaveSetting("TagBear", "Setting", "SpeedMode", "0")
        Else
            SaveSetting("TagBear", "Setting", "SpeedMode", "1")
        End If
        If Not C12.Checked Then
            SaveSetting("TagBear", "Setting", "SkipRename", "0")
        Else
            SaveSetting("TagBear", "Setting", "SkipRename", "1")
        End If
        SaveSetting("TagBear", "Setting", "FileRenameText", TextBox1.Text)
        ' Saves the form's current Width and Height.
        SaveSetting("TagBear", "Setting", "FormWidth", Width)
        SaveSetting("TagBear", "Setting", "FormHeight", Height)

        SaveSetting("TagBear", "Setting", "FileExtension", ExTS)

        If C3.Checked Then
            SaveSetting("TagBear", "Setting", "TopMost", "1")
        Else
            SaveSetting("TagBear", "Setting", "TopMost", "0")
        End If
        ' If none of the three buttons is checked, TagSearchType is not written and the earlier
        ' stored value stays.
        If R1.Checked Then
            SaveSetting("TagBear", "Setting", "TagSearchType", "1")
        ElseIf R2.Checked Then
            SaveSetting("TagBear", "Setting", "TagSearchType", "2")
        ElseIf R3.Checked Then
            SaveSetting("TagBear", "Setting", "TagSearchType", "3")
        End If
        End
    End Sub
    Private Sub Fmain_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
    End Sub
End Class
