Imports System.Diagnostics

Public Class StartTests
    <Fact>
    Public Sub SavedOptionsComeBackAtStartAndClosingSavesThem()
        ' Values that differ from what closing leaves behind are stored first. The child is
        ' expected to print the two it loaded joined by "|".
        SaveSetting("TagBear", "Setting", "Skip", "2")
        SaveSetting("TagBear", "Setting", "FileRenameText", "[연도] [가수명]")
        ' This test assembly is run as a separate process under mono, so start-up and closing
        ' happen for real. The test waits up to 60 seconds for it to exit.
        Dim child As Process = Process.Start(New ProcessStartInfo("mono", """" & AppDir & "TagBear.Tests.exe""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim shown As String = child.StandardOutput.ReadLine()
        Assert.True(child.WaitForExit(60000))
        Assert.Equal("2|[연도] [가수명]", shown)
        ' Once the child has exited, both stored values differ from the ones written above, so
        ' closing wrote its own.
        Assert.Equal("1", GetSetting("TagBear", "Setting", "Skip"))
        Assert.Equal("[앨범명] [곡명]", GetSetting("TagBear", "Setting", "FileRenameText"))
    End Sub
End Class
