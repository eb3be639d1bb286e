Imports System.IO
Imports System.Text

''' <summary>WMA songs in the song list: titles from the ASF header (WMAID3Tag).</summary>
Public Class WmaTests

    Private Shared Function Utf16(ByVal s As String) As Byte()
        ' UTF-16LE with its terminating NUL, so "Wide Song" (9 characters) becomes 20 bytes.
        Return Encoding.Unicode.GetBytes(s & Chr(0))
    End Function

    ''' <summary>An ASF object: its GUID, its whole size, then its body.</summary>
    Private Shared Function AsfObject(ByVal id As String, ByVal body As Byte()) As Byte()
        ' The 16-byte GUID and 8-byte size form the 24-byte object header, and the size counts it.
        ' An 80-byte body gives a size of 104.
        Return New Guid(id).ToByteArray().Concat(BitConverter.GetBytes(CLng(24 + body.Length))).Concat(body).ToArray()
    End Function

    ''' <summary>A header with an unrelated object, the content description and the extended block (a year, a 40000-byte picture, the album).</summary>
    Private Shared Sub WriteWma(ByVal file As String, ByVal title As String, ByVal artist As String, ByVal albumType As Short)
        Dim content As New List(Of Byte)
        For Each s As String In {title, artist, "", "", ""}
            content.AddRange(BitConverter.GetBytes(CShort(If(s = "", 0, Utf16(s).Length))))
        Next
        content.AddRange(Utf16(title).Concat(Utf16(artist)))
        ' The extended block begins with its entry count (3). Each entry is a name length, the
        ' name, a 16-bit type, a 16-bit value length and the value. Types 3, 1 and 0 are the ASF
        ' DWORD, byte array and Unicode string. A 40000-byte picture still fits the unsigned
        ' 16-bit length.
        Dim extended As New List(Of Byte)(BitConverter.GetBytes(CShort(3)))
        For Each entry In {Tuple.Create("WM/Year", CShort(3), BitConverter.GetBytes(2001)),
                           Tuple.Create("WM/Picture", CShort(1), New Byte(39999) {}),
                           Tuple.Create("WM/AlbumTitle", albumType, Utf16("Wide Album"))}
            extended.AddRange(BitConverter.GetBytes(CShort(Utf16(entry.Item1).Length)).Concat(Utf16(entry.Item1)))
            extended.AddRange(BitConverter.GetBytes(entry.Item2).Concat(BitConverter.GetBytes(CUShort(entry.Item3.Length))).Concat(entry.Item3))
        Next
        ' The unrelated 80-byte object comes first, so a reader has to skip objects by their size
        ' to reach the content description and then the extended block.
        Dim objects As Byte() = AsfObject("8CABDCA1-A947-11CF-8EE4-00C00C205365", New Byte(79) {}).
            Concat(AsfObject("75B22633-668E-11CF-A6D9-00AA0062CE6C", content.ToArray())).
            Concat(AsfObject("D2D0A440-E307-11D2-97F0-00A0C95EA850", extended.ToArray())).ToArray()
        IO.File.WriteAllBytes(file, AsfObject("75B22630-668E-11CF-A6D9-00AA0062CE6C",
            BitConverter.GetBytes(3).Concat(New Byte() {1, 2}).Concat(objects).ToArray()))
    End Sub

    Private Shared Function ListFolder(ByVal f As frmMain, ByVal folder As String) As String()()
        f.txtMusicFolder.Text = Path.GetFullPath(folder)
        ' PerformClick does nothing on a button that cannot be selected, so the tab holding the
        ' refresh button is brought to the front first.
        f.TabControl1.SelectedTab = f.TabPage4
        f.btnRefreshSongs.PerformClick()
        ' Rows are ordered by their Tag, the file path, so a-not-asf comes before b-unknown
        ' whatever order the list uses.
        Return f.gridSongs.Rows.Cast(Of DataGridViewRow).OrderBy(Function(r) CStr(r.Tag)).
            Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()).ToArray()
    End Function

    <Fact>
    Public Sub WmaSongShowsItsTitleArtistAndAlbum()
        Using f As frmMain = Open()
            Directory.CreateDirectory("wma")
            WriteWma("wma/song.wma", "Wide Song", "Wide Artist", 0)
            Assert.Equal({New String() {"Wide Song", "Wide Artist", "Wide Album"}}, ListFolder(f, "wma"))
        End Using
    End Sub

    <Fact>
    Public Sub WmaHeaderRules()
        Using f As frmMain = Open()
            Directory.CreateDirectory("wmarules")
            IO.File.WriteAllText("wmarules/a-not-asf.wma", "just some text that is no ASF header at all")
            ' Type code 9 is unknown: the extended block stops, the content description stays.
            WriteWma("wmarules/b-unknown.wma", "Kept Title", "Kept Artist", 9)
            Dim rows As String()() = ListFolder(f, "wmarules")
            ' A file without an ASF header still gets a row: its title is the file name without
            ' extension, and artist and album stay empty.
            Assert.Equal(New String() {"a-not-asf", Nothing, Nothing}, rows(0))
            Assert.Equal(New String() {"Kept Title", "Kept Artist", Nothing}, rows(1))
        End Using
    End Sub

End Class
