Imports System.IO
''' <summary>
''' Reads values from an INI text file such as the TagBear_Input.ini that TagBearHelper.exe writes:
''' [section] lines, then key=value lines. The file is read in the system's default encoding.
''' </summary>
Public Class modIniFile
    Private IniPath As String

    Public Sub New(ByVal path As String)
        IniPath = path
    End Sub

    ''' <summary>
    ''' Returns the value of key in section, or sDefault when the file, the section or the key is
    ''' missing. Section and key names are matched without regard to case.
    ''' </summary>
    Public Function ReadString(ByVal section As String, ByVal key As String, Optional ByVal sDefault As String = "") As String
        If Not File.Exists(IniPath) Then Return sDefault
        Dim tSection As String = ""
        For Each tLine As String In File.ReadAllLines(IniPath, System.Text.Encoding.Default)
            tLine = Trim(tLine)
            If Left(tLine, 1) = "[" And Right(tLine, 1) = "]" Then
                tSection = Mid(tLine, 2, Len(tLine) - 2)
            ElseIf InStr(tLine, "=") > 0 And LCase(tSection) = LCase(section) Then
                If LCase(Trim(Left(tLine, InStr(tLine, "=") - 1))) = LCase(key) Then Return Mid(tLine, InStr(tLine, "=") + 1)
            End If
        Next
        Return sDefault
    End Function
End Class
