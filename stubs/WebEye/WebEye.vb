' Stand-in for the WebEye webcam library (WebEye.Stream, WebEye.StreamControl.WinForms.StreamControl and
' their event arguments). A camera is a device: one camera is listed, and starting it reports through
' StreamFailed that no camera can be opened here, so the program's own failure handler runs.
Namespace WebEye
    Public Class StreamFailedEventArgs
        Inherits EventArgs
        Public Sub New(ex As Exception)
            UnderlayingException = ex
        End Sub
        Public ReadOnly Property UnderlayingException As Exception
    End Class

    Public Class FrameRecievedEventArgs
        Inherits EventArgs
        Public Sub New(img As Bitmap)
            Frame = img
        End Sub
        Public ReadOnly Property Frame As Bitmap
    End Class

    Public Class Stream
        Implements IDisposable

        Public Event StreamFailed As EventHandler(Of StreamFailedEventArgs)
        Public Event StreamStopped As EventHandler
        Public Event FrameRecieved As EventHandler(Of FrameRecievedEventArgs)

        Private Sub New(streamName As String)
            Name = streamName
        End Sub

        Public ReadOnly Property Name As String

        Public Shared Function GetLocalStreams() As Stream()
            Return {New Stream("Webcam")}
        End Function

        Public Sub Start()
            RaiseEvent StreamFailed(Me, New StreamFailedEventArgs(New InvalidOperationException("No camera can be opened on this machine: " & Name)))
        End Sub

        Public Sub [Stop]()
            RaiseEvent StreamStopped(Me, EventArgs.Empty)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            StreamFailedEvent = Nothing
            StreamStoppedEvent = Nothing
            FrameRecievedEvent = Nothing
        End Sub
    End Class
End Namespace

Namespace WebEye.StreamControl.WinForms
    Public Class StreamControl
        Inherits Control

        Public Property PreserveStreamAspectRatio As Boolean = True
        Private attached As WebEye.Stream

        Public Sub AttachStream(s As WebEye.Stream)
            attached = s
        End Sub

        Public Sub DetachStream()
            attached = Nothing
        End Sub
    End Class
End Namespace
