' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib), a device that is not
' to be had here. It keeps the members the program calls. It plays no sound: setting URL starts
' "playing" the file, and a moment later, on the UI thread, the media ends.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace WMPLib
    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPlaying = 3
        wmppsMediaEnded = 8
    End Enum
End Namespace

Namespace AxWMPLib
    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer

        Public Sub New(ByVal newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Event PlayStateChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)

        Private WithEvents playTimer As New Timer With {.Interval = 500}
        Private _url As String = ""
        Private _playState As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined

        Public Property OcxState As AxHost.State

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Return _playState
            End Get
        End Property

        Public Property URL As String
            Get
                Return _url
            End Get
            Set(ByVal value As String)
                _url = value
                changeState(WMPLib.WMPPlayState.wmppsPlaying)
                playTimer.Start()
            End Set
        End Property

        ''' <summary>Unloads the media without raising PlayStateChange.</summary>
        Public Sub close()
            playTimer.Stop()
            _url = ""
            _playState = WMPLib.WMPPlayState.wmppsUndefined
        End Sub

        Private Sub playTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles playTimer.Tick
            playTimer.Stop()
            changeState(WMPLib.WMPPlayState.wmppsMediaEnded)
        End Sub

        Private Sub changeState(ByVal newState As WMPLib.WMPPlayState)
            _playState = newState
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(newState))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
