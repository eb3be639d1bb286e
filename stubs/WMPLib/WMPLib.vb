' A stand-in for the media player control's type library (WMPLib). It plays nothing aloud: each
' item runs silently for its real duration, read with TagLibSharp.
Imports System.Collections.Generic

Namespace WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsScanForward = 4
        wmppsScanReverse = 5
        wmppsBuffering = 6
        wmppsWaiting = 7
        wmppsMediaEnded = 8
        wmppsTransitioning = 9
        wmppsReady = 10
        wmppsReconnecting = 11
        wmppsLast = 12
    End Enum

    ''' <summary>A media item: a file with its tags and any info set on it.</summary>
    Public Class WMPMedia
        Private ReadOnly sourceURL As String
        Private info As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private tags As Dictionary(Of String, String)
        Private seconds As Double

        Public Sub New(ByVal url As String)
            sourceURL = url
        End Sub

        Public Sub setItemInfo(ByVal name As String, ByVal value As String)
            info(name) = value
        End Sub

        Public Function getItemInfo(ByVal name As String) As String
            If info.ContainsKey(name) Then Return info(name)
            readFile()
            If tags.ContainsKey(name) Then Return tags(name)
            Return ""
        End Function

        Public ReadOnly Property duration() As Double
            Get
                readFile()
                Return seconds
            End Get
        End Property

        Public ReadOnly Property durationString() As String
            Get
                Return toTimeString(duration)
            End Get
        End Property

        Private Sub readFile()
            If tags IsNot Nothing Then Return
            tags = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Try
                Using f As TagLib.File = TagLib.File.Create(sourceURL)
                    tags("title") = If(f.Tag.Title, "")
                    tags("artist") = If(f.Tag.JoinedPerformers, "")
                    tags("album") = If(f.Tag.Album, "")
                    seconds = f.Properties.Duration.TotalSeconds
                End Using
            Catch ex As Exception
                ' An unreadable file has no tags and no length: it ends at once, as a bad file does.
            End Try
        End Sub

        Friend Shared Function toTimeString(ByVal s As Double) As String
            Dim whole As Integer = CInt(Math.Floor(s))
            Return String.Format("{0:00}:{1:00}", whole \ 60, whole Mod 60)
        End Function
    End Class

    Public Class WMPPlaylist
        Private ReadOnly owner As AxWMPLib.AxWindowsMediaPlayer
        Friend ReadOnly items As New List(Of WMPMedia)

        Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
            owner = player
        End Sub

        ''' <summary>Empties the playlist; playing stops and there is no current item.</summary>
        Public Sub clear()
            items.Clear()
            owner.stopPlaying()
        End Sub

        Public Sub appendItem(ByVal item As WMPMedia)
            items.Add(item)
        End Sub

        Public Sub removeItem(ByVal item As WMPMedia)
            items.Remove(item)
        End Sub

        Public ReadOnly Property count() As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As WMPMedia
            Get
                Return items(index)
            End Get
        End Property
    End Class

    Public Class WMPControls
        Private ReadOnly owner As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
            owner = player
        End Sub

        ''' <summary>Starts the current item (from its start), or the first; does nothing while playing.</summary>
        Public Sub play()
            owner.startPlaying()
        End Sub

        Public ReadOnly Property currentItem() As WMPMedia
            Get
                Return owner.currentMedia
            End Get
        End Property

        ''' <summary>The position in seconds; setting it seeks and raises PositionChange.</summary>
        Public Property currentPosition() As Double
            Get
                Return owner.position
            End Get
            Set(ByVal value As Double)
                owner.seek(value)
            End Set
        End Property

        Public ReadOnly Property currentPositionString() As String
            Get
                Return WMPMedia.toTimeString(owner.position)
            End Get
        End Property
    End Class

    Public Class WMPSettings
        Private vol As Integer = 50

        ''' <summary>From 0 to 100.</summary>
        Public Property volume() As Integer
            Get
                Return vol
            End Get
            Set(ByVal value As Integer)
                vol = Math.Max(0, Math.Min(100, value))
            End Set
        End Property
    End Class

End Namespace
