Imports WMPLib
Imports System.Net
''' <summary>
''' Main jukebox form. The playlist holds the current song plus at least one queued random song, and
''' each queued item carries its grid row in the "row" item info.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' One shared Random, so the many picks in a row do not come from identically seeded
    ''' generators.
    ''' </summary>
    Dim objRandom As New Random
    ''' <summary>
    ''' A WebClient runs one request at a time. The same instance does both the search stage and the
    ''' art stage, told apart by the UserState token.
    ''' </summary>
    Private WithEvents inet As New Net.WebClient

    ''' <summary>
    ''' Latch for the evening volume drop, so it fires once per evening instead of on every tick.
    ''' </summary>
    Dim watchVolume As Boolean = True
    Dim lastMovement As Date
    Dim files() As String = {}

    ''' <summary>
    ''' Handle program startup
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pictures are collected once at startup; tmrScreenSaver only picks from this array.
        If IO.Directory.Exists("c:\pictures") Then files = IO.Directory.GetFiles("c:\pictures", "*.jpg", IO.SearchOption.AllDirectories)

        lastMovement = Now

        If IO.Directory.Exists("f:\music") Then
            txtMusicFolder.Text = "f:\music"
        Else
            txtMusicFolder.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        End If

        Me.Bounds = Screen.PrimaryScreen.Bounds

        'Get the music
        refreshSongs()

        'Start the player with two random songs.  (We always keep the current one and the next one in case we need to skip
        '(We append a new song each time the current song changes
        If gridSongs.Rows.Count > 0 Then
            ' Detached while the playlist is rebuilt, so clearing and appending do not run the
            ' random-append and highlight logic against a half-built list.
            RemoveHandler player.CurrentItemChange, AddressOf player_CurrentItemChange

            Dim iRand As Integer = objRandom.Next(0, gridSongs.Rows.Count)
            player.currentPlaylist.clear()
            Dim objMedia = player.newMedia(gridSongs.Rows(iRand).Tag)
            ' The stored row index only stays valid until refreshSongs rebuilds the grid.
            objMedia.setItemInfo("row", gridSongs.Rows(iRand).Index)
            player.currentPlaylist.appendItem(objMedia)
            gridSongs.Rows(iRand).Selected = True
            gridSongs.FirstDisplayedScrollingRowIndex = iRand

            showAlbumArt(gridSongs.Rows(iRand).Cells(2).Value, gridSongs.Rows(iRand).Cells(1).Value)

            iRand = objRandom.Next(0, gridSongs.Rows.Count)
            objMedia = player.newMedia(gridSongs.Rows(iRand).Tag)
            objMedia.setItemInfo("row", gridSongs.Rows(iRand).Index)
            player.currentPlaylist.appendItem(objMedia)
            ' The second random item is queued so skipping ahead always has a next song.
            player.Ctlcontrols.play()

            AddHandler player.CurrentItemChange, AddressOf player_CurrentItemChange
        End If

        ' The player volume and the slider share the 0 to 100 range, so the value carries over
        ' unchanged.
        volume.Value = player.settings.volume
    End Sub

    Private Sub BtnRefreshSongs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshSongs.Click
        refreshSongs()
    End Sub

    ''' <summary>
    ''' Populate the song list gridview with all the songs in the music folder text box
    ''' Read the ID3V1 (mp3) tags or ID3 (wma) tags from each file
    ''' </summary>
    ''' <remarks></remarks>
    Sub refreshSongs()
        ' Cleared first so a refresh replaces the list instead of appending duplicates.
        gridSongs.Rows.Clear()

        Dim sFolder As String = txtMusicFolder.Text
        Dim enmOption As FileIO.SearchOption = FileIO.SearchOption.SearchAllSubDirectories
        Dim arrTypes() As String = {"*.mp3", "*.wma"}

        'Get all the files that end in ".mp3" or ".wma" recursively in the music folder
        Dim collFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
        FileIO.FileSystem.GetFiles(sFolder, enmOption, arrTypes)

        'Enumerate files
        Dim i As Integer

        For Each sFileName In collFiles

            i = gridSongs.Rows.Add
            ' Tag holds the full path; every newMedia call plays from it.
            gridSongs.Rows(i).Tag = sFileName

            Dim sTitle As String = ""
            Dim sArtist As String = ""
            Dim sAlbum As String = ""

            'Check the extension.  Get the ID3 info from the file depending on what kind of file it is
            If IO.Path.GetExtension(sFileName).ToLower = ".mp3" Then
                Dim song As ID3V1Tag = New ID3V1Tag(sFileName)
                sTitle = song.title
                sArtist = song.artist
                sAlbum = song.album
                song = Nothing
            ElseIf IO.Path.GetExtension(sFileName).ToLower = ".wma" Then
                Dim song As WMAID3Tag = New WMAID3Tag(sFileName)
                sTitle = song.title
                sArtist = song.artist
                sAlbum = song.album
                song = Nothing
            End If

            'if the text has null characters, remove them
            If sTitle <> Nothing Then
                sTitle = sTitle.Replace(Chr(0), "")
            End If
            If sArtist <> Nothing Then
                sArtist = sArtist.Replace(Chr(0), "")
            End If
            If sAlbum <> Nothing Then
                sAlbum = sAlbum.Replace(Chr(0), "")
            End If

            ' Titleless files fall back to the file name; "track01.mp3" shows as "track01".
            If sTitle = "" Or sTitle = Nothing Then
                sTitle = IO.Path.GetFileNameWithoutExtension(sFileName)
            End If
            ' Column order is title, artist, album. Other methods read cells by these indexes.
            gridSongs.Rows(i).Cells(0).Value = sTitle
            gridSongs.Rows(i).Cells(1).Value = sArtist
            gridSongs.Rows(i).Cells(2).Value = sAlbum
        Next
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The user wants a particular song played
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub gridSongs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSongs.DoubleClick
        RemoveHandler player.CurrentItemChange, AddressOf player_CurrentItemChange

        ' Picked before the clear, so the queued follow-up song is independent of the selected
        ' row.
        Dim iRand As Integer = objRandom.Next(0, gridSongs.Rows.Count)
        player.currentPlaylist.clear()
        Dim objMedia = player.newMedia(gridSongs.SelectedRows(0).Tag)
        objMedia.setItemInfo("row", gridSongs.SelectedRows(0).Index)
        player.currentPlaylist.appendItem(objMedia)

        showAlbumArt(gridSongs.SelectedRows(0).Cells(1).Value, gridSongs.SelectedRows(0).Cells(2).Value)

        objMedia = player.newMedia(gridSongs.Rows(iRand).Tag)
        objMedia.setItemInfo("row", gridSongs.Rows(iRand).Index)
        player.currentPlaylist.appendItem(objMedia)
        player.Ctlcontrols.play()

        AddHandler player.CurrentItemChange, AddressOf player_CurrentItemChange
    End Sub

    ''' <summary>
    ''' Add a random song to the end of the playlist
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub player_CurrentItemChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_CurrentItemChangeEvent) Handles player.CurrentItemChange
        'Add a random item, when a refresh left any songs
        If gridSongs.Rows.Count > 0 Then
            Dim iRand As Integer = objRandom.Next(0, gridSongs.Rows.Count)
            Dim objMedia = player.newMedia(gridSongs.Rows(iRand).Tag)
            ' Stored as a string; it converts back to an Integer when used as a row index below.
            objMedia.setItemInfo("row", CStr(iRand))
            player.currentPlaylist.appendItem(objMedia)
        End If

        'Highlight and show the current song. A row stored before a refresh to a shorter list is
        'past its end, and then neither is done.
        If player.currentMedia.getItemInfo("row") < gridSongs.Rows.Count Then
            gridSongs.Rows(player.currentMedia.getItemInfo("row")).Selected = True
            gridSongs.FirstDisplayedScrollingRowIndex = player.currentMedia.getItemInfo("row")
        End If

        'Just for gaurdianship - I don't want to crash your computer
        player.Ctlcontrols.play()
        ' Each item change appends one song. Dropping the oldest at 101 items keeps the list at
        ' 100.
        If player.currentPlaylist.count > 100 Then
            player.currentPlaylist.removeItem(player.currentPlaylist.Item(0))
        End If

        'Show album art
        If player.currentMedia.getItemInfo("row") < gridSongs.Rows.Count Then showAlbumArt(gridSongs.Rows(player.currentMedia.getItemInfo("row")).Cells(1).Value, gridSongs.Rows(player.currentMedia.getItemInfo("row")).Cells(2).Value)
    End Sub

    Private Sub player_DurationUnitChange(ByVal sender As System.Object, ByVal e As AxWMPLib._WMPOCXEvents_DurationUnitChangeEvent) Handles player.DurationUnitChange
        lblSongDuration.Text = player.currentMedia.durationString
        lblSSTime.Text = player.currentMedia.durationString
    End Sub

    ''' <summary>
    ''' Handle a new song being played
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub newSong(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_MediaChangeEvent) Handles player.MediaChange
        Try
            ' There may be no current item between tracks. COM errors from the control are
            ' swallowed so a label update cannot stop playback.
            If Not player.Ctlcontrols.currentItem Is Nothing Then
                lblSong.Text = player.Ctlcontrols.currentItem.getItemInfo("title")
                lblArtist.Text = player.Ctlcontrols.currentItem.getItemInfo("artist")
                lblAlbum.Text = player.Ctlcontrols.currentItem.getItemInfo("album")

                ' Caption shown over the picture slideshow, as "title - artist".
                lblSSArtist.Text = lblSong.Text & " - " & lblArtist.Text
            End If
        Catch
        End Try
    End Sub


    Private Sub player_PlayStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles player.PlayStateChange
        ' A finished song also queues another random song, so the playlist never runs dry.
        If e.newState = WMPLib.WMPPlayState.wmppsMediaEnded And gridSongs.Rows.Count > 0 Then
            'Add a random item
            Dim iRand As Integer = objRandom.Next(0, gridSongs.Rows.Count)
            Dim objMedia = player.newMedia(gridSongs.Rows(iRand).Tag)
            objMedia.setItemInfo("row", CStr(iRand))
            player.currentPlaylist.appendItem(objMedia)

            'Highlight and show the current song
            gridSongs.Rows(iRand).Selected = True

            'Just for gaurdianship - I don't want to crash your computer
            If player.currentPlaylist.count > 100 Then
                player.currentPlaylist.removeItem(player.currentPlaylist.Item(0))
            End If
        End If
    End Sub

    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        ' Index 1 is the Lyrics tab, so the search only runs when lyrics are opened.
        If TabControl2.SelectedIndex = 1 AndAlso player.currentMedia.getItemInfo("row") < gridSongs.Rows.Count Then
            Dim sArtist As String = gridSongs.Rows(player.currentMedia.getItemInfo("row")).Cells(1).Value
            sArtist = Net.WebUtility.UrlEncode(sArtist)
            Dim sSong As String = gridSongs.Rows(player.currentMedia.getItemInfo("row")).Cells(0).Value
            sSong = Net.WebUtility.UrlEncode(sSong)

            ' btnI asks the search engine to jump straight to its first hit, limited to one lyrics
            ' site.
            webLyrics.Navigate("http://www.google.com/search?btnI=I%27m+Feeling+Lucky&q=" & sArtist & "+" & sSong & "+site:lyricsondemand.com")
        End If

    End Sub

    Private Sub webLyrics_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles webLyrics.DocumentCompleted
        webLyrics.Document.Window.ScrollTo(275, 500)
    End Sub

    Private Sub player_PositionChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PositionChangeEvent) Handles player.PositionChange
        lblSongDuration.Text = player.Ctlcontrols.currentPositionString
        lblSSTime.Text = player.Ctlcontrols.currentPositionString
    End Sub

    Private Sub tmrPosition_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPosition.Tick
        ' While paused or stopped the labels keep their last text.
        If player.playState = WMPPlayState.wmppsPlaying Then
            lblSongDuration.Text = player.Ctlcontrols.currentPositionString & "/" & player.currentMedia.durationString
            lblSSTime.Text = player.Ctlcontrols.currentPositionString & "/" & player.currentMedia.durationString
        End If
    End Sub

    Private Sub showAlbumArt(ByVal album As String, Optional ByVal artist As String = "")
        Dim sURL As String = "http://www.loading-images.example/loading/loading.gif"
        ' The loading image stays until handleDownload replaces it. Offline, the picture is cleared.
        Try
            picAlbumArt.Image = New Bitmap(New IO.MemoryStream(New Net.WebClient().DownloadData(sURL)))
        Catch
            picAlbumArt.Image = Nothing
        End Try
        picAlbumArt.SizeMode = PictureBoxSizeMode.StretchImage

        ' A missing album or artist becomes an empty string so the query still builds.
        If album <> Nothing Then
            album = Net.WebUtility.UrlEncode(album)
        Else
            album = ""
        End If

        If artist <> Nothing Then
            artist = Net.WebUtility.UrlEncode(artist)
        Else
            artist = ""
        End If

        ' If a download is already running, this search is dropped, and the picture keeps the
        ' loading image until the earlier download ends.
        If Not inet.IsBusy Then
            inet.DownloadStringAsync(New Uri("http://www.amazon.com/s/ref=nb_ss_m/103-0183552-1972678?url=search-alias%3Dpopular&field-keywords=" & artist & "+" & album & "&x=0&y=0"), "search")
        End If
    End Sub

    ''' <summary>
    ''' Two stages. "search" takes the first result link from the search page and fetches it as
    ''' "art". "art" pulls the image URL from that page.
    ''' </summary>
    Private Sub handleDownload(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs) Handles inet.DownloadStringCompleted
        Dim sText As String

        If e.UserState = "search" Then
            ' A failed download reads as an empty page, so the sad image shows.
            Dim arr() As String = Split(If(e.Error Is Nothing, e.Result, ""), "<div id=""Results")
            ' Fewer than two pieces means the results marker was not on the page.
            If arr.Length >= 2 Then
                'Get the string that has all the results, but only the first result
                sText = arr(1)
                'Split across the anchor tag.  We should only want the first one
                arr = Split(sText, "<a href=""")
                'Take the first anchor href out of the results
                sText = arr(1)
                'Split across the first "
                arr = Split(sText, """")
                'Take the first "" out of that result
                sText = arr(0)

                'The string should start with "http" now.  
                'Good enough, then go to the page!
                If Not inet.IsBusy Then
                    ' If the client is busy, the art stage is skipped and the loading image
                    ' remains.
                    inet.DownloadStringAsync(New Uri(sText), "art")
                End If
            Else
                'Show sad loading icon
                Dim sURL As String = "http://www.loading-images.example/loading/sad.gif"
                Try
                    picAlbumArt.Image = New Bitmap(New IO.MemoryStream(New Net.WebClient().DownloadData(sURL)))
                Catch
                End Try
                picAlbumArt.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        Else
            Dim arr() As String = Split(If(e.Error Is Nothing, e.Result, ""), "registerImage")
            ' At least three pieces are needed so there is text after the second "registerImage".
            If arr.Length >= 3 Then
                'Get the string after the second image registration
                sText = arr(2)
                'Split across the quotes
                arr = Split(sText, """")
                'Take the image URL out of the results
                ' Splitting on quotes gives outside, inside, outside, inside; arr(3) is the second
                ' quoted string.
                sText = arr(3)

                Try
                    picAlbumArt.Image = New Bitmap(New IO.MemoryStream(New Net.WebClient().DownloadData(sText)))
                Catch
                End Try
                picAlbumArt.SizeMode = PictureBoxSizeMode.StretchImage
            Else
                'Show sad loading icon
                Dim sURL As String = "http://www.loading-images.example/loading/sad.gif"
                Try
                    picAlbumArt.Image = New Bitmap(New IO.MemoryStream(New Net.WebClient().DownloadData(sURL)))
                Catch
                End Try
                picAlbumArt.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        End If
    End Sub

    Private Sub volume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles volume.Scroll
        player.settings.volume = volume.Value
    End Sub

    Private Sub tmrVolume_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrVolume.Tick
        ' Hour 21 covers 9:00 to 9:59 pm. The latch lets the listener raise the volume again
        ' within that hour. It re-arms at any other hour.
        If Date.Now.Hour = 21 Then
            If watchVolume Then
                watchVolume = False
                ' The slider is set by hand because a programmatic Value change does not raise
                ' Scroll.
                volume.Value = 10
                player.settings.volume = 10
            End If
        Else
            watchVolume = True
        End If
    End Sub

    Private Sub webLyrics_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles webLyrics.NewWindow
        ' Popups are cancelled so pages cannot open separate browser windows.
        e.Cancel = True
    End Sub

    Sub wakeUpPlayer()
        ' Resets the idle clock that tmrScreenSaver measures against.
        lastMovement = Now
        picScreenSaver.Visible = False
        lblSSTime.Visible = False
        lblSSArtist.Visible = False
        Me.Cursor = Cursors.Arrow
        Cursor.Show()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub tmrScreenSaver_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrScreenSaver.Tick
        ' After one minute idle, each 5-second tick shows another random picture.
        If (Now - lastMovement).TotalMinutes >= 1 And chkScreenSaver.Checked Then
            lblSSTime.Visible = True
            lblSSArtist.Visible = True

            Dim iRand As Integer = objRandom.Next(0, files.Length)
            ' The picture shown before is released, and with it its file.
            Dim oldImage As Image = picScreenSaver.Image
            If files.Length > 0 Then picScreenSaver.Image = Image.FromFile(files(iRand))
            If oldImage IsNot Nothing Then oldImage.Dispose()
            Cursor.Hide()
            picScreenSaver.Visible = True
        End If
    End Sub

    Private Sub picScreenSaver_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreenSaver.MouseDown
        wakeUpPlayer()
    End Sub

    Private Sub picScreenSaver_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreenSaver.MouseMove
        'Must get an actual movement (on vista, the event triggers with no movement)
        If e.Delta <> 0 And e.Button <> Windows.Forms.MouseButtons.None Then
            wakeUpPlayer()
        End If
    End Sub

    Private Sub picScreenSaver_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreenSaver.MouseWheel
        wakeUpPlayer()
    End Sub

    ''' <summary>
    ''' Show the folder get dialog
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If dlgMusicFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only an OK result changes the folder. The song list keeps the old folder until
            ' Refresh Song List is pressed.
            txtMusicFolder.Text = dlgMusicFolder.SelectedPath
        End If
    End Sub

End Class
