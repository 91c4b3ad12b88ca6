' Restores the form's saved options from the per-user settings store when it loads, checks that
' helper libraries sit beside the executable, and lays out the controls on every resize. Load maps
' each stored value onto a checkbox, radio button, text box or form property, and sets ERRMP3 when
' an optional library is absent. ResizeBegin records the lower split panel's height in SplitA, and
' Resize uses it to keep that panel the same height. Resize also centres, stretches or moves the
' other controls relative to a 434-pixel design width. A small helper returns random integers with
' an inclusive upper bound.
Partial Public Class Fmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses; ToolTip2
    ''' is used in Load and every other control listed here is moved or resized in Fmain_Resize.
    ''' </summary>
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Reset to False at each load, then set to True when any of the five optional files checked in
    ''' Load is missing.
    ''' </summary>
    Dim ERRMP3 As Boolean
    Private Sub Fmain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Tmp As String

        ' GetSetting returns the given default when the key is absent. For each on/off option
        ' below, Val turns the stored text into a number, so 0 or non-numeric text unchecks the
        ' box and any other number, such as "1" or "2", checks it.
        Tmp = GetSetting("TagBear", "Setting", "Backup", "0")
        If Val(Tmp) = 0 Then
            C1.Checked = False
        Else
            C1.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "Skip", "0")
        ' Keeps the saved index only when it lies in 0 to Count-1: with three items, "2" selects
        ' the third and "5" falls back to the first. The string is converted implicitly for the
        ' numeric comparisons.
        If Tmp >= 0 And Tmp < (CB1.Items.Count) Then
            CB1.SelectedIndex = Tmp
        Else
            CB1.SelectedIndex = 0
        End If

        Tmp = GetSetting("TagBear", "Setting", "CTitle", "1")
        If Val(Tmp) = 0 Then
            CTitle.Checked = False
        Else
            CTitle.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "CAlbum", "1")
        If Val(Tmp) = 0 Then
            CAlbum.Checked = False
        Else
            CAlbum.Checked = True
        End If

        ' This option sets the SplitBar variable rather than a checkbox, and only the enabled case
        ' starts Timer2; the disabled case leaves Timer2 as it is.
        Tmp = GetSetting("TagBear", "Setting", "SplitBar", "1")
        If Val(Tmp) = 0 Then
            SplitBar = False
        Else
            SplitBar = True
            Timer2.Enabled = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "CArtist", "1")
        If Val(Tmp) = 0 Then
            CArtist.Checked = False
        Else
            CArtist.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "CArtistImage", "0")
        If Val(Tmp) = 0 Then
            CArtistImage.Checked = False
        Else
            CArtistImage.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "CYear", "1")
        If Val(Tmp) = 0 Then
            CYear.Checked = False
        Else
            CYear.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "SkipRename", "0")
        If Val(Tmp) = 0 Then
            C12.Checked = False
        Else
            C12.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "DetailYear", "0")
        If Val(Tmp) = 0 Then
            C9.Checked = False
        Else
            C9.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "LargeAlbumArt", "1")
        If Val(Tmp) = 0 Then
            C10.Checked = False
        Else
            C10.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "SpeedMode", "0")
        If Val(Tmp) = 0 Then
            C11.Checked = False
        Else
            C11.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "CTrackNum", "1")
        If Val(Tmp) = 0 Then
            CTrackNum.Checked = False
        Else
            CTrackNum.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "CGen", "1")
        If Val(Tmp) = 0 Then
            CGen.Checked = False
        Else
            CGen.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "CLyrics", "1")
        If Val(Tmp) = 0 Then
            CLyrics.Checked = False
        Else
            CLyrics.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "CAlbumArt", "1")
        If Val(Tmp) = 0 Then
            CAlbumArt.Checked = False
        Else
            CAlbumArt.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "FileRename", "0")
        If Val(Tmp) = 0 Then
            C4.Checked = False
        Else
            C4.Checked = True
        End If
        Tmp = GetSetting("TagBear", "Setting", "AlbumArtSizelock", "0")
        If Val(Tmp) = 0 Then
            C8.Checked = False
        Else
            C8.Checked = True
        End If
        ' Width and height are copied as raw text, while the quality goes through Val, so
        ' non-numeric stored quality becomes 0; the tooltip then shows the value actually applied.
        T2.Text = GetSetting("TagBear", "Setting", "AlbumArtSizeW", "480")
        T3.Text = GetSetting("TagBear", "Setting", "AlbumArtSizeH", "480")
        T1.Value = Val(GetSetting("TagBear", "Setting", "AlbumArtQ", "100"))
        ToolTip2.SetToolTip(T1, T1.Value)
        ' The size-lock checkbox decides whether quality and both size fields start editable.
        If C8.Checked Then
            T1.Enabled = True
            T2.Enabled = True
            T3.Enabled = True
        Else
            T1.Enabled = False
            T2.Enabled = False
            T3.Enabled = False
        End If

        Tmp = GetSetting("TagBear", "Setting", "TagOverwrite", "0")
        If Val(Tmp) = 0 Then
            C5.Checked = False
        Else
            C5.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "ListNum2TrackNum", "0")
        If Val(Tmp) = 0 Then
            C7.Checked = False
        Else
            C7.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "TagCheck", "0")
        If Val(Tmp) = 0 Then
            C6.Checked = False
        Else
            C6.Checked = True
        End If

        Tmp = GetSetting("TagBear", "Setting", "TagSearchType", "1")
        ' 2 selects R2, 3 selects R3, and anything else, including the default 1, selects R1.
        If Val(Tmp) = 2 Then
            R2.Checked = True
        ElseIf Val(Tmp) = 3 Then
            R3.Checked = True
        Else
            R1.Checked = True
        End If

        TextBox1.Text = GetSetting("TagBear", "Setting", "FileRenameText", "[가수명] - [곡명]")

        ExTS = GetSetting("TagBear", "Setting", "FileExtension", "ALL")

        ' Setting the size raises Resize when it changes, so the layout code runs with the
        ' restored size before the remaining settings and file checks.
        Me.Width = Val(GetSetting("TagBear", "Setting", "FormWidth", "450"))
        Me.Height = Val(GetSetting("TagBear", "Setting", "FormHeight", "410"))

        'TopMost 설정 불러오기
        Tmp = GetSetting("TagBear", "Setting", "TopMost", "1")
        ' One stored value drives both the window's TopMost property and C3, so they start in
        ' agreement.
        If Val(Tmp) = 0 Then
            Me.TopMost = False
            C3.Checked = False
        Else
            Me.TopMost = True
            C3.Checked = True
        End If
        ERRMP3 = False
        ' All settings are already applied at this point; without this library the form closes and
        ' Exit Sub skips the remaining check.
        If My.Computer.FileSystem.FileExists(GetAppPath() & "\taglib-sharp.dll") = False Then
            MsgBox("태그입력에 필요한 파일이 존재하지 않습니다." & vbNewLine & "프로그램을 종료합니다.", MsgBoxStyle.Critical, "오류!")
            Me.Close()
            Exit Sub
        End If
        ' Or evaluates every FileExists call; if any of the five files is missing the user is
        ' warned once, ERRMP3 becomes True and the form stays open.
        If My.Computer.FileSystem.FileExists(GetAppPath() & "\basswma.dll") = False Or My.Computer.FileSystem.FileExists(GetAppPath() & "\bass.dll") = False Or My.Computer.FileSystem.FileExists(GetAppPath() & "\AudioGenie3.dll") = False Or My.Computer.FileSystem.FileExists(GetAppPath() & "\TagBearHelper.exe") = False Or My.Computer.FileSystem.FileExists(GetAppPath() & "\tags.dll") = False Then
            MsgBox("태그입력에 필요한 파일이 존재하지 않습니다." & vbNewLine & "MP3와 WMA 파일에 대한 태그입력은 제한됩니다.", MsgBoxStyle.Critical, "오류!")
            ERRMP3 = True
        End If

    End Sub
    Private SplitA As Long
    ''' <summary>
    ''' Layout is written against a client width of 434: adding half the extra width keeps a control
    ''' centred, adding the full extra width stretches it or keeps it right-aligned. With client
    ''' width 534 the extra is 100, so C1.Left becomes 58, TextBox2.Width 425 and Button7.Left 443.
    ''' </summary>
    Private Sub Fmain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Any assignment that fails is skipped and the next line still runs, so one rejected value
        ' does not stop the rest of the layout.
        On Error Resume Next
        Label1.Width = -1 + Me.ClientRectangle.Width
        Label2.Width = -24 + Me.ClientRectangle.Width

        C1.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        C3.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        C4.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        TextBox1.Left = 111 + (Me.ClientRectangle.Width - 434) / 2
        GroupBox1.Left = 6 + (Me.ClientRectangle.Width - 434) / 2
        C6.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        C8.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        C9.Left = 234 + (Me.ClientRectangle.Width - 434) / 2
        C10.Left = 234 + (Me.ClientRectangle.Width - 434) / 2
        C11.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        C12.Left = 29 + (Me.ClientRectangle.Width - 434) / 2
        CB1.Left = 145 + (Me.ClientRectangle.Width - 434) / 2
        Label11.Left = 6 + (Me.ClientRectangle.Width - 434) / 2
        Label12.Width = Me.ClientRectangle.Width
        Panel4.Width = Me.ClientRectangle.Width
        Button10.Left = 138 + (Me.ClientRectangle.Width - 434) / 2
        Button11.Left = 219 + (Me.ClientRectangle.Width - 434) / 2
        Label10.Left = 6 + (Me.ClientRectangle.Width - 434) / 2
        TextBox2.Width = 325 + (Me.ClientRectangle.Width - 434)
        Button7.Left = 343 + (Me.ClientRectangle.Width - 434)
        Button9.Left = 259 + (Me.ClientRectangle.Width - 434)
        Button8.Left = 343 + (Me.ClientRectangle.Width - 434)

        M4.Width = 410 + (Me.ClientRectangle.Width - 434)

        Label9.Width = 412 + (Me.ClientRectangle.Width - 434)
        Label5.Width = 418 + (Me.ClientRectangle.Width - 434)
        Label4.Width = 418 + (Me.ClientRectangle.Width - 434)
        LinkLabel1.Width = 418 + (Me.ClientRectangle.Width - 434)
        LinkLabel2.Width = 418 + (Me.ClientRectangle.Width - 434)
        GroupBox3.Left = 8 + (Me.ClientRectangle.Width - 434) / 2
        M2.Width = -24 + Me.ClientRectangle.Width
        M1.Width = 0 + Me.ClientRectangle.Width
        M3.Width = 0 + Me.ClientRectangle.Width


        TabControl1.Width = -8 + Me.ClientRectangle.Width
        ' These keep a fixed distance from the right edge: at width 434, Button2 sits at 343 and
        ' Button1 at 259.
        Button2.Left = -91 + Me.ClientRectangle.Width
        Button1.Left = -175 + Me.ClientRectangle.Width
        Panel1.Width = Me.ClientRectangle.Width
        Frame1.Width = Me.ClientRectangle.Width
        Frame2.Width = Me.ClientRectangle.Width
        Panel2.Width = Me.ClientRectangle.Width
        Panel3.Left = 8 + (Me.ClientRectangle.Width - 434) / 2

        ' Panel1 must be at least the container height minus 137, which caps how tall the lower
        ' panel can grow. The splitter is then placed SplitA pixels above the bottom, keeping the
        ' lower panel at the height recorded in ResizeBegin; SplitA is 0 until the first
        ' ResizeBegin.
        SplitContainer1.Panel1MinSize = SplitContainer1.Height - 137
        SplitContainer1.SplitterDistance = SplitContainer1.Height - SplitA
        ' Every height and top below follows the splitter position just set: with a distance of
        ' 300, M1, M3, Frame1 and Frame2 get height 239, the buttons move to top 206 and Panel2 to
        ' top 277.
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

        ' Three buttons spaced 96 pixels apart, measured from the right edge.
        Button3.Left = -104 + Me.ClientRectangle.Width
        Button4.Left = -200 + Me.ClientRectangle.Width
        Button5.Left = -296 + Me.ClientRectangle.Width
    End Sub
    ''' <summary>
    ''' Captures the lower panel's height when a user resize starts, for Resize to restore. For
    ''' example, height 400 and distance 300 store 100, and a later height of 500 puts the splitter
    ''' at 400.
    ''' </summary>
    Private Sub Fmain_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        SplitA = SplitContainer1.Height - SplitContainer1.SplitterDistance
    End Sub
    ''' <summary>
    ''' Returns a value from low to high inclusive, because Next excludes its upper bound. The
    ''' Static Random is created on the first call and reused, so calls draw from one sequence. low
    ''' equal to high returns low; low more than one above high makes Next throw, and high at
    ''' Integer.MaxValue overflows on the + 1.
    ''' </summary>
    Public Function RandomNumber(ByVal low As Integer, ByVal high As Integer) As Integer
        Static Generator As New Random
        ' Generate a random number that's within the specified range
        Return Generator.Next(low, high + 1)
    End Function

End Class
