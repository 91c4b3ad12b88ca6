''' <summary>The options' interplay, the splitter and the form's layout, and CompareTXT.</summary>
Public Class OptionTests
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub C7LocksTheTrackBoxAndR2TurnsOffWhatItsServiceLacks()
        OnUI(Sub()
                 ' Unchecked first, so the assert proves C7 ticks CTrackNum rather than finding it
                 ' already ticked.
                 F.CTrackNum.Checked = False
                 F.C7.Checked = True
                 Assert.True(F.CTrackNum.Checked)
                 Assert.False(F.CTrackNum.Enabled)
                 F.C7.Checked = False
                 Assert.True(F.CTrackNum.Enabled)
                 F.R2.Checked = True
                 For Each c As CheckBox In {F.CYear, F.CTrackNum, F.CAlbumArt, F.CGen, F.C7, F.CArtistImage}
                     ' Or makes one assert fail if either Checked or Enabled is still true, and
                     ' c.Name reports which box.
                     Assert.False(c.Checked Or c.Enabled, c.Name)
                 Next
                 Assert.True(F.CTitle.Enabled And F.CLyrics.Enabled)
                 ' Going back to R1 re-enables these boxes. Their checked state is not asserted.
                 F.R1.Checked = True
                 Assert.True(F.CYear.Enabled And F.CTrackNum.Enabled And F.CAlbumArt.Enabled And F.CGen.Enabled And F.C7.Enabled And F.CArtistImage.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub AlbumArtSizeOptions()
        OnUI(Sub()
                 F.C8.Checked = True
                 Assert.True(F.T1.Enabled And F.T2.Enabled And F.T3.Enabled)
                 ' Out-of-range text is clamped: 0 becomes 1 and 5000 becomes 3000. Text that is
                 ' not a number, such as "abc", falls back to 1.
                 F.T2.Text = "0" : F.T3.Text = "5000"
                 Assert.Equal({"1", "3000"}, {F.T2.Text, F.T3.Text})
                 F.T2.Text = "abc"
                 Assert.Equal("1", F.T2.Text)
                 F.T1.Value = 70
                 ' The tooltip is read after OnScroll is raised, so it picks up T1's value at that
                 ' moment, 70.
                 Raise(F.T1, "OnScroll", EventArgs.Empty)
                 Assert.Equal("70", F.ToolTip2.GetToolTip(F.T1))
                 F.C8.Checked = False
                 Assert.False(F.T1.Enabled Or F.T2.Enabled Or F.T3.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub RenameOptionEnablesThePatternAndC12AndC3KeepsTheWindowOnTop()
        OnUI(Sub()
                 F.C4.Checked = True
                 Assert.True(F.TextBox1.Enabled And F.C12.Enabled)
                 F.C12.Checked = True
                 ' Unchecking C4 also unticks C12, not just disables it.
                 F.C4.Checked = False
                 Assert.False(F.TextBox1.Enabled Or F.C12.Enabled Or F.C12.Checked)
                 F.C3.Checked = True
                 Assert.True(F.TopMost)
                 F.C3.Checked = False
                 Assert.False(F.TopMost)
             End Sub)
    End Sub

    <Fact>
    Public Sub SplitterTogglesThePanesAndTheBlinkingAndTheListsFollowIt()
        OnUI(Sub()
                 Dim s As SplitContainer = F.SplitContainer1
                 ' From the minimum, one double-click sends the splitter to the bottom (Height
                 ' minus SplitterWidth), and a second brings it back to Panel1MinSize.
                 s.SplitterDistance = s.Panel1MinSize
                 Raise(s, "OnDoubleClick", EventArgs.Empty)
                 Assert.Equal(s.Height - s.SplitterWidth, s.SplitterDistance)
                 Raise(s, "OnDoubleClick", EventArgs.Empty)
                 Assert.Equal(s.Panel1MinSize, s.SplitterDistance)
                 ' M1's height and Button1's top track the splitter at fixed offsets of 61 and 94
                 ' pixels.
                 Assert.Equal(s.SplitterDistance - 61, F.M1.Height)
                 Assert.Equal(s.SplitterDistance - 94, F.Button1.Top)
                 ' Both are turned off first, so the next right-button release is shown to switch
                 ' both on. A second release switches SplitBar off again.
                 SetField("SplitBar", False) : F.Timer2.Enabled = False
                 Raise(s, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                 Assert.True(CBool(GetField("SplitBar")) And F.Timer2.Enabled)
                 Raise(s, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                 Assert.False(CBool(GetField("SplitBar")))
             End Sub)
    End Sub

    <Fact>
    Public Sub ResizingTheWindowMovesTheControls()
        OnUI(Sub()
                 ' At width 634, C1 sits at 108, TextBox2 is 525 wide, Button7 sits at 543 and M1
                 ' takes the whole width. The width is then set to 434.
                 F.ClientSize = New Drawing.Size(634, F.ClientSize.Height)
                 Assert.Equal({108, 525, 543, 634}, {F.C1.Left, F.TextBox2.Width, F.Button7.Left, F.M1.Width})
                 F.ClientSize = New Drawing.Size(434, F.ClientSize.Height)
             End Sub)
    End Sub

    <Fact>
    Public Sub CompareTXTScoresAsItsCommentSays()
        OnUI(Sub()
                 ' Every case fits matched characters over the longer length, with case ignored:
                 ' abc against ABCD is 3/4, ABC against ABD is 2/3, and two empty strings score 1
                 ' instead of 0/0. The 5 gives the decimal precision for the float compare.
                 Assert.Equal(0.75F, F.CompareTXT("abc", "ABCD"))
                 Assert.Equal(4.0F / 6, F.CompareTXT("ABC", "ABD"), 5)
                 Assert.Equal(0.0F, F.CompareTXT("abc", ""))
                 Assert.Equal(1.0F, F.CompareTXT("", ""))
                 Assert.Equal(1.0F, F.CompareTXT("aab", "AAB"))
             End Sub)
    End Sub
End Class
