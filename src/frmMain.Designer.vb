<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.grpPlayer = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.picAlbumArt = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.volume = New System.Windows.Forms.TrackBar
        Me.lblSongDuration = New System.Windows.Forms.Label
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.gridSongs = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.webLyrics = New System.Windows.Forms.WebBrowser
        Me.player = New AxWMPLib.AxWindowsMediaPlayer
        Me.lblArtist = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblAlbum = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblSong = New System.Windows.Forms.Label
        Me.picDeleteMe = New System.Windows.Forms.PictureBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnRefreshSongs = New System.Windows.Forms.Button
        Me.tmrPosition = New System.Windows.Forms.Timer(Me.components)
        Me.tmrVolume = New System.Windows.Forms.Timer(Me.components)
        Me.tmrScreenSaver = New System.Windows.Forms.Timer(Me.components)
        Me.picScreenSaver = New System.Windows.Forms.PictureBox
        Me.lblSSArtist = New System.Windows.Forms.Label
        Me.lblSSTime = New System.Windows.Forms.Label
        Me.txtMusicFolder = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.dlgMusicFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkScreenSaver = New System.Windows.Forms.CheckBox
        Me.grpPlayer.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picAlbumArt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.volume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.gridSongs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.player, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDeleteMe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.picScreenSaver, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpPlayer
        '
        Me.grpPlayer.BackColor = System.Drawing.SystemColors.Control
        Me.grpPlayer.Controls.Add(Me.TabControl1)
        Me.grpPlayer.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlayer.Location = New System.Drawing.Point(37, 27)
        Me.grpPlayer.Name = "grpPlayer"
        Me.grpPlayer.Size = New System.Drawing.Size(645, 408)
        Me.grpPlayer.TabIndex = 0
        Me.grpPlayer.TabStop = False
        Me.grpPlayer.Text = "mp3 TV"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 33)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(633, 369)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.picAlbumArt)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.volume)
        Me.TabPage1.Controls.Add(Me.lblSongDuration)
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Controls.Add(Me.player)
        Me.TabPage1.Controls.Add(Me.lblArtist)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.lblAlbum)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.lblSong)
        Me.TabPage1.Controls.Add(Me.picDeleteMe)
        Me.TabPage1.Location = New System.Drawing.Point(4, 35)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(625, 330)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Music"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'picAlbumArt
        '
        Me.picAlbumArt.Location = New System.Drawing.Point(6, 132)
        Me.picAlbumArt.Name = "picAlbumArt"
        Me.picAlbumArt.Size = New System.Drawing.Size(186, 186)
        Me.picAlbumArt.TabIndex = 15
        Me.picAlbumArt.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(129, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Volume:"
        '
        'volume
        '
        Me.volume.LargeChange = 10
        Me.volume.Location = New System.Drawing.Point(198, 116)
        Me.volume.Maximum = 100
        Me.volume.Name = "volume"
        Me.volume.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.volume.Size = New System.Drawing.Size(45, 208)
        Me.volume.TabIndex = 13
        Me.volume.TickFrequency = 10
        '
        'lblSongDuration
        '
        Me.lblSongDuration.AutoSize = True
        Me.lblSongDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSongDuration.Location = New System.Drawing.Point(129, 103)
        Me.lblSongDuration.Name = "lblSongDuration"
        Me.lblSongDuration.Size = New System.Drawing.Size(45, 13)
        Me.lblSongDuration.TabIndex = 12
        Me.lblSongDuration.Text = "Label6"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Location = New System.Drawing.Point(249, 40)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(370, 284)
        Me.TabControl2.TabIndex = 9
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.gridSongs)
        Me.TabPage5.Location = New System.Drawing.Point(4, 35)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(362, 245)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Music"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'gridSongs
        '
        Me.gridSongs.AllowUserToAddRows = False
        Me.gridSongs.AllowUserToDeleteRows = False
        Me.gridSongs.AllowUserToOrderColumns = True
        Me.gridSongs.AllowUserToResizeRows = False
        Me.gridSongs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridSongs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.gridSongs.Location = New System.Drawing.Point(6, 6)
        Me.gridSongs.MultiSelect = False
        Me.gridSongs.Name = "gridSongs"
        Me.gridSongs.ReadOnly = True
        Me.gridSongs.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridSongs.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gridSongs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridSongs.Size = New System.Drawing.Size(350, 233)
        Me.gridSongs.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.HeaderText = "Title"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 157
        '
        'Column2
        '
        Me.Column2.HeaderText = "Artist"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 95
        '
        'Column3
        '
        Me.Column3.HeaderText = "Album"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 95
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.webLyrics)
        Me.TabPage6.Location = New System.Drawing.Point(4, 35)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(362, 245)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Lyrics"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'webLyrics
        '
        Me.webLyrics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webLyrics.Location = New System.Drawing.Point(3, 3)
        Me.webLyrics.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webLyrics.Name = "webLyrics"
        Me.webLyrics.ScriptErrorsSuppressed = True
        Me.webLyrics.Size = New System.Drawing.Size(356, 239)
        Me.webLyrics.TabIndex = 0
        '
        'player
        '
        Me.player.Enabled = True
        Me.player.Location = New System.Drawing.Point(6, 69)
        Me.player.Name = "player"
        Me.player.OcxState = CType(resources.GetObject("player.OcxState"), System.Windows.Forms.AxHost.State)
        Me.player.Size = New System.Drawing.Size(117, 47)
        Me.player.TabIndex = 0
        '
        'lblArtist
        '
        Me.lblArtist.AutoSize = True
        Me.lblArtist.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtist.Location = New System.Drawing.Point(55, 24)
        Me.lblArtist.Name = "lblArtist"
        Me.lblArtist.Size = New System.Drawing.Size(56, 21)
        Me.lblArtist.TabIndex = 6
        Me.lblArtist.Text = "Label6"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 21)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Song:"
        '
        'lblAlbum
        '
        Me.lblAlbum.AutoSize = True
        Me.lblAlbum.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlbum.Location = New System.Drawing.Point(55, 45)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(56, 21)
        Me.lblAlbum.TabIndex = 2
        Me.lblAlbum.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Artist:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(2, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 21)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Album:"
        '
        'lblSong
        '
        Me.lblSong.AutoSize = True
        Me.lblSong.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSong.Location = New System.Drawing.Point(54, 3)
        Me.lblSong.Name = "lblSong"
        Me.lblSong.Size = New System.Drawing.Size(56, 21)
        Me.lblSong.TabIndex = 3
        Me.lblSong.Text = "Label3"
        '
        'picDeleteMe
        '
        Me.picDeleteMe.Location = New System.Drawing.Point(0, 0)
        Me.picDeleteMe.Name = "picDeleteMe"
        Me.picDeleteMe.Size = New System.Drawing.Size(0, 0)
        Me.picDeleteMe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDeleteMe.TabIndex = 2
        Me.picDeleteMe.TabStop = False
        Me.picDeleteMe.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 35)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(625, 330)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Web"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 35)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(625, 330)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Misc"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkScreenSaver)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.Button1)
        Me.TabPage4.Controls.Add(Me.txtMusicFolder)
        Me.TabPage4.Controls.Add(Me.btnExit)
        Me.TabPage4.Controls.Add(Me.btnRefreshSongs)
        Me.TabPage4.Location = New System.Drawing.Point(4, 35)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(625, 330)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Setup"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(3, 103)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(56, 23)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnRefreshSongs
        '
        Me.btnRefreshSongs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshSongs.Location = New System.Drawing.Point(3, 38)
        Me.btnRefreshSongs.Name = "btnRefreshSongs"
        Me.btnRefreshSongs.Size = New System.Drawing.Size(120, 23)
        Me.btnRefreshSongs.TabIndex = 1
        Me.btnRefreshSongs.Text = "Refresh Song List"
        Me.btnRefreshSongs.UseVisualStyleBackColor = True
        '
        'tmrPosition
        '
        Me.tmrPosition.Enabled = True
        Me.tmrPosition.Interval = 1000
        '
        'tmrVolume
        '
        Me.tmrVolume.Enabled = True
        Me.tmrVolume.Interval = 5000
        '
        'tmrScreenSaver
        '
        Me.tmrScreenSaver.Enabled = True
        Me.tmrScreenSaver.Interval = 5000
        '
        'picScreenSaver
        '
        Me.picScreenSaver.Location = New System.Drawing.Point(0, 0)
        Me.picScreenSaver.Name = "picScreenSaver"
        Me.picScreenSaver.Size = New System.Drawing.Size(720, 480)
        Me.picScreenSaver.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picScreenSaver.TabIndex = 1
        Me.picScreenSaver.TabStop = False
        Me.picScreenSaver.Visible = False
        '
        'lblSSArtist
        '
        Me.lblSSArtist.AutoSize = True
        Me.lblSSArtist.Location = New System.Drawing.Point(131, 25)
        Me.lblSSArtist.Name = "lblSSArtist"
        Me.lblSSArtist.Size = New System.Drawing.Size(39, 13)
        Me.lblSSArtist.TabIndex = 2
        Me.lblSSArtist.Text = "Label3"
        Me.lblSSArtist.Visible = False
        '
        'lblSSTime
        '
        Me.lblSSTime.AutoSize = True
        Me.lblSSTime.Location = New System.Drawing.Point(500, 25)
        Me.lblSSTime.Name = "lblSSTime"
        Me.lblSSTime.Size = New System.Drawing.Size(39, 13)
        Me.lblSSTime.TabIndex = 3
        Me.lblSSTime.Text = "Label6"
        Me.lblSSTime.Visible = False
        '
        'txtMusicFolder
        '
        Me.txtMusicFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtMusicFolder.Location = New System.Drawing.Point(79, 12)
        Me.txtMusicFolder.Name = "txtMusicFolder"
        Me.txtMusicFolder.Size = New System.Drawing.Size(431, 20)
        Me.txtMusicFolder.TabIndex = 9
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button1.Location = New System.Drawing.Point(516, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Browse..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dlgMusicFolder
        '
        Me.dlgMusicFolder.ShowNewFolderButton = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(3, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Music Folder:"
        '
        'chkScreenSaver
        '
        Me.chkScreenSaver.AutoSize = True
        Me.chkScreenSaver.Checked = True
        Me.chkScreenSaver.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkScreenSaver.Location = New System.Drawing.Point(6, 67)
        Me.chkScreenSaver.Name = "chkScreenSaver"
        Me.chkScreenSaver.Size = New System.Drawing.Size(276, 30)
        Me.chkScreenSaver.TabIndex = 12
        Me.chkScreenSaver.Text = "Use the picture screensaver"
        Me.chkScreenSaver.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 472)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSSTime)
        Me.Controls.Add(Me.lblSSArtist)
        Me.Controls.Add(Me.picScreenSaver)
        Me.Controls.Add(Me.grpPlayer)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.grpPlayer.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.picAlbumArt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.volume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        CType(Me.gridSongs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.player, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDeleteMe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.picScreenSaver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpPlayer As System.Windows.Forms.GroupBox
    Friend WithEvents player As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents lblArtist As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSong As System.Windows.Forms.Label
    Friend WithEvents lblAlbum As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents btnRefreshSongs As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents gridSongs As System.Windows.Forms.DataGridView
    Friend WithEvents webLyrics As System.Windows.Forms.WebBrowser
    Friend WithEvents lblSongDuration As System.Windows.Forms.Label
    Friend WithEvents tmrPosition As System.Windows.Forms.Timer
    Friend WithEvents volume As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tmrVolume As System.Windows.Forms.Timer
    Friend WithEvents picAlbumArt As System.Windows.Forms.PictureBox
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents picDeleteMe As System.Windows.Forms.PictureBox
    Friend WithEvents tmrScreenSaver As System.Windows.Forms.Timer
    Friend WithEvents picScreenSaver As System.Windows.Forms.PictureBox
    Friend WithEvents lblSSArtist As System.Windows.Forms.Label
    Friend WithEvents lblSSTime As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtMusicFolder As System.Windows.Forms.TextBox
    Friend WithEvents dlgMusicFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkScreenSaver As System.Windows.Forms.CheckBox

End Class
