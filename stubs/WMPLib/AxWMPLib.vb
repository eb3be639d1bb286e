' A stand-in for the media player control (AxWMPLib.AxWindowsMediaPlayer), which is a COM control
' with sound output. It keeps a real playlist and plays each item silently for its real duration,
' raising the control's events as it goes.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports WMPLib

Namespace AxWMPLib

    Public Class _WMPOCXEvents_CurrentItemChangeEvent
    End Class

    Public Class _WMPOCXEvents_MediaChangeEvent
    End Class

    Public Class _WMPOCXEvents_PositionChangeEvent
    End Class

    Public Class _WMPOCXEvents_DurationUnitChangeEvent
    End Class

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer

        Public Sub New(ByVal newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Delegate Sub _WMPOCXEvents_CurrentItemChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_CurrentItemChangeEvent)
    Public Delegate Sub _WMPOCXEvents_MediaChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_MediaChangeEvent)
    Public Delegate Sub _WMPOCXEvents_PlayStateChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)
    Public Delegate Sub _WMPOCXEvents_PositionChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_PositionChangeEvent)
    Public Delegate Sub _WMPOCXEvents_DurationUnitChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_DurationUnitChangeEvent)

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Event CurrentItemChange As _WMPOCXEvents_CurrentItemChangeEventHandler
        Public Event MediaChange As _WMPOCXEvents_MediaChangeEventHandler
        Public Event PlayStateChange As _WMPOCXEvents_PlayStateChangeEventHandler
        Public Event PositionChange As _WMPOCXEvents_PositionChangeEventHandler
        Public Event DurationUnitChange As _WMPOCXEvents_DurationUnitChangeEventHandler

        ''' <summary>
        ''' OcxState is only stored here and never read, so settings the designer saved into it have
        ''' no effect, unlike the real control, which is an AxHost and loads its saved state from
        ''' OcxState.
        ''' </summary>
        Public OcxState As AxHost.State
        Public ReadOnly currentPlaylist As WMPPlaylist
        Public ReadOnly Ctlcontrols As WMPControls
        Public ReadOnly settings As New WMPSettings
        Private state As WMPPlayState = WMPPlayState.wmppsUndefined
        Private current As WMPMedia
        Private startedAt As Date
        Private offset As Double
        Private WithEvents clock As New Timer With {.Interval = 100}

        Public Sub New()
            currentPlaylist = New WMPPlaylist(Me)
            Ctlcontrols = New WMPControls(Me)
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, while the real control's AxHost uses them
        ''' to create and set up the COM control.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Function newMedia(ByVal url As String) As WMPMedia
            Return New WMPMedia(url)
        End Function

        Public ReadOnly Property currentMedia() As WMPMedia
            Get
                Return current
            End Get
        End Property

        Public ReadOnly Property playState() As WMPPlayState
            Get
                Return state
            End Get
        End Property

        Friend ReadOnly Property position() As Double
            Get
                If state = WMPPlayState.wmppsPlaying Then Return offset + (Date.Now - startedAt).TotalSeconds
                Return offset
            End Get
        End Property

        Friend Sub seek(ByVal seconds As Double)
            offset = seconds
            startedAt = Date.Now
            RaiseEvent PositionChange(Me, New _WMPOCXEvents_PositionChangeEvent)
        End Sub

        Friend Sub startPlaying()
            If state = WMPPlayState.wmppsPlaying OrElse currentPlaylist.count = 0 Then Return
            begin(If(current, currentPlaylist(0)))
        End Sub

        Friend Sub stopPlaying()
            current = Nothing
            offset = 0
            setState(WMPPlayState.wmppsStopped)
        End Sub

        ''' <summary>Makes an item current and plays it from its start.</summary>
        Private Sub begin(ByVal item As WMPMedia)
            current = item
            offset = 0
            startedAt = Date.Now
            state = WMPPlayState.wmppsPlaying
            clock.Start()
            RaiseEvent CurrentItemChange(Me, New _WMPOCXEvents_CurrentItemChangeEvent)
            RaiseEvent MediaChange(Me, New _WMPOCXEvents_MediaChangeEvent)
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(WMPPlayState.wmppsPlaying))
        End Sub

        Private Sub setState(ByVal newState As WMPPlayState)
            clock.Stop()
            If state = newState Then Return
            state = newState
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(newState))
        End Sub

        Private Sub clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles clock.Tick
            If state <> WMPPlayState.wmppsPlaying OrElse position < current.duration Then Return
            offset = current.duration
            setState(WMPPlayState.wmppsMediaEnded)
            Dim index As Integer = currentPlaylist.items.IndexOf(current) + 1
            If index < currentPlaylist.count Then
                begin(currentPlaylist(index))
            Else
                setState(WMPPlayState.wmppsStopped)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then clock.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
