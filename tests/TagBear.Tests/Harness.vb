Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's form for the tests: one UI thread holds the default Fmain instance, built by
''' My.Forms and shown as at start, with the tag service stand-in as the http_proxy. Also makes the
''' media files the tests tag.
''' </summary>
Public Module Harness
    Public ReadOnly AppDir As String = Path.GetDirectoryName(GetType(Harness).Assembly.Location) & Path.DirectorySeparatorChar
    Private Marshal As Control
    Private Service As Process

    ''' <summary>Runs a on the UI thread and throws there what it threw.</summary>
    Public Sub OnUI(ByVal a As Action)
        If Marshal Is Nothing Then Start()
        Dim err As Exception = Nothing
        Marshal.Invoke(New MethodInvoker(Sub()
                                             Try
                                                 a()
                                             Catch ex As Exception
                                                 err = ex
                                             End Try
                                         End Sub))
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>The program's form (on the UI thread only).</summary>
    Public ReadOnly Property F As TagBear.Fmain
        Get
            Return TagBear.My.MyProject.Forms.Fmain
        End Get
    End Property

    Private Sub Start()
        Dim port As Integer = FreePort()
        Service = Process.Start(New ProcessStartInfo("mono", """" & AppDir & "TagService.exe"" """ & AppDir & "catalog.txt"" " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Service.Kill()
        Service.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Marshal = New Control()
                                 Marshal.CreateControl()
                                 Dim h As IntPtr = Marshal.Handle
                                 F.Show()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne()
    End Sub

    Private Function FreePort() As Integer
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Puts the form back as a fresh start leaves it, with every tag field ticked.</summary>
    Public Sub Reset()
        OnUI(Sub()
                 SetField("KUSE", False) : SetField("AUSE", False) : SetField("ERRMP3", False) : SetField("ExTS", "ALL")
                 F.Frame1.Visible = False : F.Frame2.Visible = False : F.Panel4.Visible = False : F.M3.Visible = False
                 F.Timer1.Enabled = False
                 F.M1.Items.Clear() : F.M3.Items.Clear() : F.M4.Items.Clear()
                 F.R1.Checked = True : F.CB1.SelectedIndex = 3
                 For Each c As CheckBox In {F.C1, F.C4, F.C5, F.C6, F.C7, F.C8, F.C9, F.C10, F.C11, F.C12}
                     c.Checked = False
                 Next
                 For Each c As CheckBox In {F.CTitle, F.CArtist, F.CAlbum, F.CTrackNum, F.CGen, F.CYear, F.CLyrics, F.CAlbumArt, F.CArtistImage}
                     c.Checked = True
                 Next
                 TagBear.Module1.tCount = 0 : TagBear.Module1.mTnum = 0
             End Sub)
    End Sub

    Public Function GetField(ByVal name As String) As Object
        Return GetType(TagBear.Fmain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
    End Function

    Public Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(TagBear.Fmain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, value)
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, as Windows Forms does.</summary>
    Public Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    ''' <summary>Drops the paths onto a list, as Explorer does.</summary>
    Public Sub Drop(ByVal list As ListBox, ByVal ParamArray paths() As String)
        Dim data As New DataObject(DataFormats.FileDrop, paths)
        Raise(list, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
    End Sub

    ''' <summary>Calls a tick handler each 50 ms while the UI thread waits in DoEvents, until it returns True.</summary>
    Public Sub Meanwhile(ByVal tick As Func(Of Boolean))
        Dim t As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub() If tick() Then t.Stop()
        t.Start()
    End Sub

    Public Function NewDir() As String
        NewDir = Path.Combine(Path.GetTempPath(), "tagbear-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(NewDir)
    End Function

    ''' <summary>An MP3 of ten silent MPEG-1 Layer III frames whose payload bytes are seed.</summary>
    Public Function Mp3(ByVal dir As String, ByVal name As String, ByVal seed As Byte) As String
        Dim b As New List(Of Byte)
        For i As Integer = 1 To 10
            b.AddRange({&HFF, &HFB, &H90, 0})
            b.AddRange(Enumerable.Repeat(seed, 413))
        Next
        Mp3 = Path.Combine(dir, name)
        File.WriteAllBytes(Mp3, b.ToArray())
    End Function

    ''' <summary>A FLAC file with a STREAMINFO block and a few bytes of audio.</summary>
    Public Function Flac(ByVal dir As String, ByVal name As String) As String
        Dim b As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("fLaC"))
        b.AddRange({&H80, 0, 0, 34, &H10, 0, &H10, 0, 0, 0, 0, 0, 0, 0, &HA, &HC4, &H42, &HF0, 0, 0, &HAC, &H44})
        b.AddRange(New Byte(15) {})
        b.AddRange({&HFF, &HF8, &H69, &H18, 0, 0})
        b.AddRange(New Byte(99) {})
        Flac = Path.Combine(dir, name)
        File.WriteAllBytes(Flac, b.ToArray())
    End Function

    ''' <summary>A WMA (ASF) file: header with file properties and header extension, and an empty data object.</summary>
    Public Function Wma(ByVal dir As String, ByVal name As String) As String
        Dim fileProps As New List(Of Byte)(New Guid("8CABDCA1-A947-11CF-8EE4-00C00C205365").ToByteArray())
        fileProps.AddRange(BitConverter.GetBytes(104L)) : fileProps.AddRange(New Byte(79) {})
        Dim ext As New List(Of Byte)(New Guid("5FBF03B5-A92E-11CF-8EE3-00C00C205365").ToByteArray())
        ext.AddRange(BitConverter.GetBytes(46L)) : ext.AddRange(New Guid("ABD3D211-A9BA-11CF-8EE6-00C00C205365").ToByteArray())
        ext.AddRange({6, 0, 0, 0, 0, 0})
        Dim b As New List(Of Byte)(New Guid("75B22630-668E-11CF-A6D9-00AA0062CE6C").ToByteArray())
        b.AddRange(BitConverter.GetBytes(CLng(30 + fileProps.Count + ext.Count))) : b.AddRange(BitConverter.GetBytes(2)) : b.AddRange({1, 2})
        b.AddRange(fileProps) : b.AddRange(ext)
        b.AddRange(New Guid("75B22636-668E-11CF-A6D9-00AA0062CE6C").ToByteArray())
        b.AddRange(BitConverter.GetBytes(50L)) : b.AddRange(New Byte(23) {}) : b.AddRange({1, 1})
        Wma = Path.Combine(dir, name)
        File.WriteAllBytes(Wma, b.ToArray())
    End Function

    ''' <summary>Writes title, artist and album (and a comment where given) with taglib-sharp.</summary>
    Public Sub Tag(ByVal file As String, ByVal title As String, ByVal artist As String, ByVal album As String, Optional ByVal comment As String = Nothing)
        Using t As TagLib.File = TagLib.File.Create(file)
            t.Tag.Title = title : t.Tag.Performers = {artist} : t.Tag.Album = album
            If comment IsNot Nothing Then t.Tag.Comment = comment
            t.Save()
        End Using
    End Sub

    Public Function Read(ByVal file As String) As TagLib.File
        Return TagLib.File.Create(file)
    End Function
End Module

''' <summary>
''' The child process of the start test: starts TagBear through its entry point, prints the rename
''' pattern and CB1's index that the window shows, then changes them and closes the window, whose
''' FormClosed saves the options and ends the process.
''' </summary>
Public Module Program
    <STAThread()>
    Sub Main(ByVal args() As String)
        AddHandler Application.Idle, AddressOf Shown
        GetType(TagBear.Fmain).Assembly.EntryPoint.Invoke(Nothing, {args})
    End Sub

    Private Sub Shown(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As TagBear.Fmain = Application.OpenForms.OfType(Of TagBear.Fmain)().FirstOrDefault()
        If f Is Nothing OrElse Not f.Visible Then Return
        RemoveHandler Application.Idle, AddressOf Shown
        Console.WriteLine(f.CB1.SelectedIndex & "|" & f.TextBox1.Text)
        f.CB1.SelectedIndex = 1
        f.TextBox1.Text = "[앨범명] [곡명]"
        f.Close()
    End Sub
End Module
