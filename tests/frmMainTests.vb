Imports WMPLib

''' <summary>What the jukebox window does, through frmMain as the program runs it, and the ID3v1 trailer rules.</summary>
Public Class frmMainTests

    <Fact>
    Public Sub StartListsSongsPlaysOneAndShowsItsArt()
        Using f As frmMain = Open()
            ' The window is expected to cover the whole primary screen.
            Assert.Equal(Screen.PrimaryScreen.Bounds, f.Bounds)
            Assert.Equal(3, f.gridSongs.Rows.Count)
            ' Three songs are listed, and at start the playlist holds two of them.
            Assert.Equal(2, f.player.currentPlaylist.count)
            Assert.Equal(WMPPlayState.wmppsPlaying, f.player.playState)
            ' Each media item carries its grid row index as the "row" info, which is how the
            ' playing song's row is found and selected.
            Dim row As DataGridViewRow = f.gridSongs.Rows(CInt(f.player.currentMedia.getItemInfo("row")))
            Assert.True(row.Selected)
            Assert.Equal(f.player.settings.volume, f.volume.Value)
            ' The first song is random. Both The Band songs have the one cover, and only Other
            ' Artist's song ends on the sad image.
            Assert.Equal(If(CStr(row.Cells(1).Value) = "The Band", CoverSize, SadSize), SettledArt(f))
        End Using
    End Sub

    <Fact>
    Public Sub SongListShowsTagsOrFileNameAndRefreshReplacesIt()
        Using f As frmMain = Open()
            Dim row As DataGridViewRow = RowOf(f, "First Song")
            Assert.Equal({"First Song", "The Band", "Great Album"}, row.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
            Assert.EndsWith("one.mp3", CStr(row.Tag))
            ' three.mp3 has no title, so its row is named after the file. Its artist cell may be
            ' "The Band" or empty: removing "The Band" must leave nothing.
            Assert.Equal("", CStr(RowOf(f, "three").Cells(1).Value).Replace("The Band", ""))

            Dim other As String = IO.Path.GetFullPath("other")
            IO.Directory.CreateDirectory(IO.Path.Combine(other, "sub"))
            ' The file sits in a subfolder, so the refresh must search below the chosen folder.
            WriteMp3(IO.Path.Combine(other, "sub/four.mp3"), "Fourth", "Someone", "", 1)
            f.txtMusicFolder.Text = other
            f.TabControl1.SelectedTab = f.TabPage4
            f.btnRefreshSongs.PerformClick()
            Assert.Equal(1, f.gridSongs.Rows.Count)
            Assert.Equal("Fourth", RowOf(f, "Fourth").Cells(0).Value)

            ' Queued items keep rows of the old list; an empty folder leaves none of them.
            IO.Directory.CreateDirectory("empty")
            f.txtMusicFolder.Text = IO.Path.GetFullPath("empty")
            f.btnRefreshSongs.PerformClick()
            f.TabControl2.SelectedIndex = 1
            Dim nextItem As WMPMedia = f.player.currentPlaylist(1)
            ' 29.9 s of a 30 s song makes the stub clock's next 100 ms tick see the end and move
            ' on to the next item.
            f.player.Ctlcontrols.currentPosition = 29.9
            ' The next item's "row" now points past an empty grid, yet playback must go on without
            ' throwing.
            WaitFor(Function() f.player.currentMedia Is nextItem)
            Assert.Equal(WMPPlayState.wmppsPlaying, f.player.playState)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseTakesTheFolderOnlyOnOk()
        Using f As frmMain = Open()
            Dim chosen As String = IO.Path.GetFullPath("covers")
            f.dlgMusicFolder.SelectedPath = chosen
            f.TabControl1.SelectedTab = f.TabPage4
            For Each answer As String In {"Cancel", "OK"}
                ' ShowDialog blocks the click below, so this timer polls every 300 ms for the
                ' answer button on any other open form. It stops itself before clicking, so the
                ' button is pressed once.
                Dim closer As New Timer With {.Interval = 300}
                AddHandler closer.Tick, Sub()
                                            Dim b As Button = Application.OpenForms.Cast(Of Form).Where(Function(d) d IsNot f).
                                                SelectMany(Function(d) d.Controls.OfType(Of Button)).FirstOrDefault(Function(c) c.Text = answer)
                                            If b IsNot Nothing Then closer.Stop() : b.PerformClick()
                                        End Sub
                closer.Start()
                f.Button1.PerformClick()
                closer.Dispose()
                ' Cancel keeps the starting folder f:\music, and OK takes the dialog's
                ' SelectedPath.
                Assert.Equal(If(answer = "OK", chosen, "f:\music"), f.txtMusicFolder.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickPlaysThatSongWithOneRandomSong()
        Using f As frmMain = Open()
            SettledArt(f)
            SelectRow(f, "First Song")
            Raise(f.gridSongs, "OnDoubleClick", EventArgs.Empty)
            ' A double-click replaces the playlist with the chosen song first and one random song
            ' after it.
            Assert.Equal(2, f.player.currentPlaylist.count)
            Assert.Same(f.player.currentPlaylist(0), f.player.currentMedia)
            Assert.Equal("First Song", f.player.currentMedia.getItemInfo("title"))
            Assert.Equal(WMPPlayState.wmppsPlaying, f.player.playState)
            ' The loading image shows at once, while the art download is still pending.
            Assert.Equal(LoadingSize, ArtSize(f))
        End Using
    End Sub

    <Fact>
    Public Sub EndOfSongQueuesAndShowsTheNext()
        Using f As frmMain = Open()
            SettledArt(f)
            Dim nextItem As WMPMedia = f.player.currentPlaylist(1)
            f.player.Ctlcontrols.currentPosition = 29.9
            WaitFor(Function() f.player.currentMedia Is nextItem)
            ' One song for the ended one, one for the item change.
            Assert.Equal(4, f.player.currentPlaylist.count)
            Assert.True(f.gridSongs.Rows(CInt(nextItem.getItemInfo("row"))).Selected)
            Assert.Equal(If(nextItem.getItemInfo("artist") = "The Band", CoverSize, SadSize), SettledArt(f))
        End Using
    End Sub

    <Fact>
    Public Sub NowPlayingLabelsShowTheCurrentItem()
        Using f As frmMain = Open()
            Dim media As WMPMedia = f.player.currentMedia
            Assert.Equal(media.getItemInfo("title"), f.lblSong.Text)
            Assert.Equal(media.getItemInfo("artist"), f.lblArtist.Text)
            Assert.Equal(media.getItemInfo("album"), f.lblAlbum.Text)
            ' The slideshow label joins title and artist with " - ".
            Assert.Equal(media.getItemInfo("title") & " - " & media.getItemInfo("artist"), f.lblSSArtist.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TimeLabelsShowPositionAndDuration()
        Using f As frmMain = Open()
            ' The duration part reads 00:30 only once the item's length is known. The position is
            ' checked only to be under 10 s.
            WaitFor(Function() f.lblSongDuration.Text.EndsWith("/00:30"))
            Assert.Matches("^00:0\d/00:30$", f.lblSongDuration.Text)
            Assert.Matches("^00:0\d/00:30$", f.lblSSTime.Text)
            f.player.Ctlcontrols.currentPosition = 12
            ' After a seek, both labels show the position alone, without "/duration".
            Assert.Equal("00:12", f.lblSongDuration.Text)
            Assert.Equal("00:12", f.lblSSTime.Text)
        End Using
    End Sub

    <Fact>
    Public Sub VolumeSliderSetsThePlayer()
        Using f As frmMain = Open()
            f.volume.Value = 70
            Raise(f.volume, "OnScroll", EventArgs.Empty)
            Assert.Equal(70, f.player.settings.volume)
            Raise(f.tmrVolume, "OnTick", EventArgs.Empty)
            ' The volume timer's tick sets 10 during the 21st hour and otherwise keeps the
            ' slider's value, so this line depends on the clock.
            Assert.Equal(If(Now.Hour = 21, 10, 70), f.player.settings.volume)
        End Using
    End Sub

    <Fact>
    Public Sub AlbumArtShowsLoadingThenCoverOrSadImage()
        Using f As frmMain = Open()
            SettledArt(f)
            SelectRow(f, "First Song")
            Raise(f.gridSongs, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(LoadingSize, ArtSize(f))
            Assert.Equal(CoverSize, SettledArt(f))

            ' No result on the search page.
            SelectRow(f, "Second Song")
            Raise(f.gridSongs, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(SadSize, SettledArt(f))

            ' A product page without an image.
            f.picAlbumArt.Image = New Bitmap(LoadingSize.Width, LoadingSize.Height)
            ' DownloadStringCompletedEventArgs has only a non-public constructor taking (result,
            ' error, cancelled, userState). The userState "art" or "search" tells handleDownload
            ' which stage of the art lookup has finished.
            Dim done As Object = Activator.CreateInstance(GetType(Net.DownloadStringCompletedEventArgs),
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {"<html></html>", Nothing, False, "art"}, Nothing)
            Raise(f, "handleDownload", Nothing, done)
            Assert.Equal(SadSize, ArtSize(f))

            ' A download that fails: the site refuses, or the machine is offline.
            Dim failed As Object = Activator.CreateInstance(GetType(Net.DownloadStringCompletedEventArgs),
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {Nothing, New Net.WebException("refused"), False, "search"}, Nothing)
            Raise(f, "handleDownload", Nothing, failed)
            Assert.Equal(SadSize, ArtSize(f))
            Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
            ' Nothing listens on port 1, so every request through this proxy fails, as it does on
            ' an offline machine. The test then expects no image at all, not the sad one.
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
            Try
                Raise(f.gridSongs, "OnDoubleClick", EventArgs.Empty)
                Raise(f, "handleDownload", Nothing, failed)
                Assert.Null(f.picAlbumArt.Image)
            Finally
                ' The proxy is shared by every later test, so it is restored even when an assert
                ' fails.
                Net.WebRequest.DefaultWebProxy = proxy
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SlideshowAfterAMinuteIdleAndWakesOnMouse()
        Using f As frmMain = Open()
            For Each wake As String In {"OnMouseDown", "OnMouseWheel"}
                ' Moving lastMovement a minute back makes the next tick count the user as idle.
                SetField(f, "lastMovement", Now.AddMinutes(-1))
                Raise(f.tmrScreenSaver, "OnTick", EventArgs.Empty)
                Assert.True(f.picScreenSaver.Visible AndAlso f.lblSSArtist.Visible AndAlso f.lblSSTime.Visible)
                ' The slideshow shows the 64×48 picture from the pictures folder.
                Assert.Equal(New Size(64, 48), f.picScreenSaver.Image.Size)
                ' A lower child index is nearer the front, so the label must lie over the picture.
                Assert.True(f.Controls.GetChildIndex(f.lblSSArtist) < f.Controls.GetChildIndex(f.picScreenSaver))
                Raise(f.picScreenSaver, wake, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                Assert.False(f.picScreenSaver.Visible OrElse f.lblSSArtist.Visible OrElse f.lblSSTime.Visible)
            Next

            ' With the box unchecked, even a minute of idleness must not start the slideshow.
            f.chkScreenSaver.Checked = False
            SetField(f, "lastMovement", Now.AddMinutes(-1))
            Raise(f.tmrScreenSaver, "OnTick", EventArgs.Empty)
            Assert.False(f.picScreenSaver.Visible)
        End Using

        ' No pictures folder: the player starts, and the slideshow has no picture to show.
        IO.Directory.Move("c:\pictures", "pictures.off")
        Try
            Using f As frmMain = Open()
                SetField(f, "lastMovement", Now.AddMinutes(-1))
                Raise(f.tmrScreenSaver, "OnTick", EventArgs.Empty)
                Assert.Null(f.picScreenSaver.Image)
            End Using
        Finally
            IO.Directory.Move("pictures.off", "c:\pictures")
        End Try
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Init()
        Dim f As New frmMain
        Dim exited As Boolean = True
        Dim clicker As New Timer With {.Interval = 500, .Enabled = True}
        AddHandler clicker.Tick, Sub()
                                     clicker.Stop()
                                     f.TabControl1.SelectedTab = f.TabPage4
                                     f.btnExit.PerformClick()
                                 End Sub
        Dim guard As New Timer With {.Interval = 10000, .Enabled = True}
        AddHandler guard.Tick, Sub()
                                   exited = False
                                   f.Close()
                               End Sub
        ' The form runs under its own message loop here, and Run returns only when the form
        ' closes. The clicker presses Exit after 500 ms. If Exit fails, the guard closes the form
        ' after 10 s and clears exited, so the test fails instead of hanging.
        Application.Run(f)
        guard.Dispose()
        Assert.True(exited)
    End Sub

    <Fact>
    Public Sub PlaylistIsHeldAtOneHundredItems()
        Using f As frmMain = Open()
            ' The playlist is filled to 100 with the first row's file. After the item ends and
            ' songs are queued, it must still hold exactly 100.
            Do While f.player.currentPlaylist.count < 100
                f.player.currentPlaylist.appendItem(f.player.newMedia(CStr(f.gridSongs.Rows(0).Tag)))
            Loop
            f.player.Ctlcontrols.currentPosition = 29.9
            Dim first As WMPMedia = f.player.currentMedia
            WaitFor(Function() f.player.currentMedia IsNot first)
            Assert.Equal(100, f.player.currentPlaylist.count)
        End Using
    End Sub

    <Fact>
    Public Sub Id3v1TrailerRules()
        IO.Directory.CreateDirectory("tags")
        ' "19x9" is no number, so the year is 0. Genre 255 has no name, so it is null. Track 5
        ' comes from WriteMp3's ID3v1.1 byte.
        WriteMp3("tags/year.mp3", "A", "B", "C", 1, "19x9", 255)
        Dim tag As New ID3V1Tag("tags/year.mp3")
        Assert.Equal(0, tag.year)
        Assert.Equal(5, tag.track)
        Assert.Null(tag.genre)
        WriteMp3("tags/rock.mp3", "Café", "Señor", "C", 1, "1999", 17)
        tag = New ID3V1Tag("tags/rock.mp3")
        ' The trailer is ISO-8859-1, so é and ñ come back as single characters. Fields keep their
        ' NUL padding, hence TrimEnd.
        Assert.Equal("Café", tag.title.TrimEnd(Chr(0)))
        Assert.Equal("Señor", tag.artist.TrimEnd(Chr(0)))
        Assert.Equal(1999, tag.year)
        Assert.Equal("Rock", tag.genre)

        ' 200 zero bytes have no "TAG" in the last 128, so no fields are read.
        IO.File.WriteAllBytes("tags/none.mp3", New Byte(199) {})
        tag = New ID3V1Tag("tags/none.mp3")
        Assert.Null(tag.title)
        ' Assert.Throws matches the exact type, so a missing file must raise a plain Exception,
        ' not a subclass such as FileNotFoundException.
        Assert.Throws(Of Exception)(Function() New ID3V1Tag("tags/missing.mp3"))
    End Sub

End Class
