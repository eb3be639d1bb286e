Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A working folder as a user's: c:\pictures, f:\music with three 30 s songs, and the art-site
''' stand-in serving the covers folder, with the default web proxy pointed at it.
''' </summary>
Module TestSetup
    ''' <summary>
    ''' Tests tell which picture is shown by its size alone. The 16×16 image is what the art site
    ''' sends for a loading path without "sad", 32×32 is what it sends when the path holds "sad",
    ''' and 40×30 matches the one cover saved below.
    ''' </summary>
    Public ReadOnly LoadingSize As New Size(16, 16)
    Public ReadOnly SadSize As New Size(32, 32)
    Public ReadOnly CoverSize As New Size(40, 30)
    Private folder As String

    Public Sub Init()
        ' Init runs once per test process. Later calls reuse the same folder, server and proxy,
        ' which is why the assembly turns off parallel tests.
        If folder IsNot Nothing Then Return
        folder = Path.Combine(Path.GetTempPath(), "mp3TV-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "c:\pictures"))
        Directory.CreateDirectory(Path.Combine(folder, "f:\music"))
        Directory.CreateDirectory(Path.Combine(folder, "covers"))
        ' Relative paths used later by the tests, such as "covers", "wma" and "tags", resolve
        ' inside this temporary folder.
        Environment.CurrentDirectory = folder
        Call New Bitmap(64, 48).Save("c:\pictures/one.jpg", Imaging.ImageFormat.Jpeg)
        Call New Bitmap(CoverSize.Width, CoverSize.Height).Save("covers/The Band - Great Album.jpg", Imaging.ImageFormat.Jpeg)
        ' Only "The Band - Great Album" has a cover, so songs by Other Artist end on the sad
        ' image. three.mp3 has an empty title, so the list shows its file name instead.
        WriteMp3("f:\music/one.mp3", "First Song", "The Band", "Great Album", 30)
        WriteMp3("f:\music/two.mp3", "Second Song", "Other Artist", "Lost Album", 30)
        WriteMp3("f:\music/three.mp3", "", "The Band", "Great Album", 30)

        ' Port 0 lets the system pick a free port. The probe is stopped again at once so that the
        ' art site's listener can bind that port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As String = CType(probe.LocalEndpoint, Net.IPEndPoint).Port.ToString()
        probe.Stop()
        ' ArtSite.Main loops forever. As a background thread it cannot keep the test process
        ' alive.
        Dim server As New Threading.Thread(Sub() ArtSite.ArtSite.Main({Path.Combine(folder, "covers"), port}))
        server.IsBackground = True
        server.Start()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
        ' This gives the listener time to start before the first form asks for art.
        Threading.Thread.Sleep(500)
    End Sub

    ''' <summary>Plain MPEG frames (128 kbit/s, 44.1 kHz) and an ID3v1 trailer.</summary>
    Public Sub WriteMp3(ByVal file As String, ByVal title As String, ByVal artist As String, ByVal album As String,
                        ByVal seconds As Integer, Optional ByVal year As String = "1999", Optional ByVal genre As Byte = 17)
        ' A 128 kbit/s, 44.1 kHz MPEG-1 Layer III frame without padding is 144 × 128000 / 44100 =
        ' 417.96, truncated to 417 bytes. The four header bytes give that rate with no CRC, and
        ' the rest of the frame is silence.
        Dim frame(416) As Byte
        frame(0) = &HFF : frame(1) = &HFB : frame(2) = &H90 : frame(3) = &H64
        Using w As New BinaryWriter(New FileStream(file, FileMode.Create))
            ' At 128 kbit/s the file holds 16000 bytes per second, so 30 s needs ceiling(480000 /
            ' 417) = 1152 frames, which TagLib reads as about 30 s.
            For i As Integer = 1 To CInt(Math.Ceiling(seconds * 16000 / 417))
                w.Write(frame)
            Next
            ' The ID3v1.1 trailer is 3 + 30 + 30 + 30 + 4 + 29 = 126 bytes plus the two bytes
            ' below, 128 in all. PadRight does not cut, so a field longer than 30 or a year that
            ' is not 4 characters would shift every later field.
            w.Write(Text.Encoding.GetEncoding("iso-8859-1").GetBytes("TAG" & title.PadRight(30, Chr(0)) & artist.PadRight(30, Chr(0)) &
                album.PadRight(30, Chr(0)) & year & New String(Chr(0), 29)))
            ' The 29th comment byte stays zero, which marks byte 5 as the track number, and the
            ' genre byte follows.
            w.Write(New Byte() {5, genre})
        End Using
    End Sub

    Public Function Open() As frmMain
        Init()
        Dim f As New frmMain
        f.Show()
        ' Pumping messages once lets the form's load and first timer work run before the test
        ' inspects it.
        Application.DoEvents()
        Return f
    End Function

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim until As Date = Now.AddSeconds(seconds)
        ' The loop pumps messages on the test thread, because the player stub's clock and the
        ' form's download callbacks only run there. The assert after the loop checks the condition
        ' once more, so a timeout fails the test.
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(condition())
    End Sub

    Public Function ArtSize(ByVal f As frmMain) As Size
        Return f.picAlbumArt.Image.Size
    End Function

    ''' <summary>Waits until the album art settles on something other than the loading image.</summary>
    Public Function SettledArt(ByVal f As frmMain) As Size
        WaitFor(Function() ArtSize(f) <> LoadingSize)
        Return ArtSize(f)
    End Function

    ''' <summary>Selects a row alone, as a click on it does.</summary>
    Public Sub SelectRow(ByVal f As frmMain, ByVal title As String)
        f.gridSongs.ClearSelection()
        RowOf(f, title).Selected = True
    End Sub

    Public Function RowOf(ByVal f As frmMain, ByVal title As String) As DataGridViewRow
        ' First throws when no row's first cell holds the title.
        Return f.gridSongs.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = title)
    End Function

    ''' <summary>Calls a non-public method, as the control's own event or the form's handler.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal ParamArray args() As Object)
        Dim t As Type = target.GetType()
        ' The lookup uses DeclaredOnly, so it climbs base types until one declares the method, for
        ' example a protected On… method inherited from Control. If no type declares it, t becomes
        ' Nothing and the loop throws.
        Do Until t.GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly) IsNot Nothing
            t = t.BaseType
        Loop
        t.GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly).Invoke(target, args)
    End Sub

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        ' GetField without DeclaredOnly still skips private fields of base classes, so the field
        ' must be declared on the target's own runtime type.
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub
End Module
