' Stand-in for the Windows Media Player ActiveX control (AxWMPLib, WMPLib), a COM control that
' can't be had here. It plays nothing: given a URL it writes one line naming the file to standard
' output, reports playing, and three seconds later reports the media ended.
Namespace WMPLib
    Public Class Settings
        Public Property volume As Integer
    End Class

    Public Enum WMPPlayState
        Undefined
        Playing
        MediaEnded
    End Enum
End Namespace

Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control

        Private WithEvents EndTimer As New System.Windows.Forms.Timer With {.Interval = 3000}
        Private _URL As String = ""
        Private _playState As WMPLib.WMPPlayState

        Public Event PlayStateChange As EventHandler

        Public ReadOnly Property settings As New WMPLib.Settings

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Return _playState
            End Get
        End Property

        Public Property URL As String
            Get
                Return _URL
            End Get
            Set(value As String)
                _URL = value
                Console.WriteLine("播放：" & value)
                EndTimer.Stop()
                EndTimer.Start()
                SetPlayState(WMPLib.WMPPlayState.Playing)
            End Set
        End Property

        Private Sub EndTimer_Tick(sender As Object, e As EventArgs) Handles EndTimer.Tick
            EndTimer.Stop()
            SetPlayState(WMPLib.WMPPlayState.MediaEnded)
        End Sub

        Private Sub SetPlayState(state As WMPLib.WMPPlayState)
            _playState = state
            RaiseEvent PlayStateChange(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
