' Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer) and its event
' arguments. A plain control: setting URL loads the media and starts it once the control is shown, as the
' real player's auto-start does; play/pause/stop change playState; nothing is heard.
Imports WMPLib

Namespace AxWMPLib
    Public Class _WMPOCXEvents_KeyUpEvent
        Public nKeyCode As Short
        Public nShiftState As Short
        Public Sub New(keyCode As Short, shiftState As Short)
            nKeyCode = keyCode
            nShiftState = shiftState
        End Sub
    End Class

    Public Class _WMPOCXEvents_PositionChangeEvent
        Public oldPosition As Double
        Public newPosition As Double
        Public Sub New(oldPos As Double, newPos As Double)
            oldPosition = oldPos
            newPosition = newPos
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ComponentModel.ISupportInitialize

        Public Event KeyUpEvent(sender As Object, e As _WMPOCXEvents_KeyUpEvent)
        Public Event PositionChange(sender As Object, e As _WMPOCXEvents_PositionChangeEvent)

        Private _url As String = ""
        Private _state As WMPPlayState = WMPPlayState.wmppsUndefined

        Public Sub New()
            Ctlcontrols = New WMPControls(Me)
            BackColor = Color.Black
        End Sub

        Public ReadOnly Property Ctlcontrols As WMPControls
        Public ReadOnly Property settings As New WMPSettings
        Public Property currentMedia As WMPMedia
        ''' <summary>
        ''' OcxState is only stored here. In the real AxHost-based control it holds the
        ''' designer-saved state of the ActiveX control, which is applied when the control is
        ''' created.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public Property URL As String
            Get
                Return _url
            End Get
            Set(value As String)
                Ctlcontrols.stop()
                _url = If(value, "")
                currentMedia = If(_url = "", Nothing, New WMPMedia(_url))
                _state = If(_url = "", WMPPlayState.wmppsUndefined, WMPPlayState.wmppsTransitioning)
                If _url <> "" AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf AutoStart))
            End Set
        End Property

        ''' <summary>A playing media whose length is known stops at its end.</summary>
        Public ReadOnly Property playState As WMPPlayState
            Get
                ' The end of the media is noticed only when playState is read, and the state then
                ' goes straight to wmppsStopped. The real player reaches its end on its own,
                ' passes through wmppsMediaEnded and raises PlayStateChange, an event this stub
                ' lacks.
                If _state = WMPPlayState.wmppsPlaying AndAlso currentMedia IsNot Nothing AndAlso currentMedia.duration > 0 AndAlso Ctlcontrols.currentPosition >= currentMedia.duration Then Ctlcontrols.stop()
                Return _state
            End Get
        End Property

        Friend Property state As WMPPlayState
            Get
                Return _state
            End Get
            Set(value As WMPPlayState)
                _state = value
            End Set
        End Property

        Public Sub close()
            Ctlcontrols.stop()
            _url = ""
            currentMedia = Nothing
            _state = WMPPlayState.wmppsUndefined
        End Sub

        Friend Sub OnPositionChange(oldPos As Double, newPos As Double)
            RaiseEvent PositionChange(Me, New _WMPOCXEvents_PositionChangeEvent(oldPos, newPos))
        End Sub

        Private Sub AutoStart()
            If _state = WMPPlayState.wmppsTransitioning Then Ctlcontrols.play()
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If _state = WMPPlayState.wmppsTransitioning Then BeginInvoke(New MethodInvoker(AddressOf AutoStart))
        End Sub

        Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            RaiseEvent KeyUpEvent(Me, New _WMPOCXEvents_KeyUpEvent(CShort(e.KeyCode), CShort(CInt(e.Modifiers) >> 16)))
        End Sub

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
