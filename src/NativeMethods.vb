Public Class NativeMethods
    ''' <summary>The display scale: 1.0 at 96 dpi, or 100 when percentage is True.</summary>
    Public Shared Function GetWindowsScreenScalingFactor(ByVal percentage As Boolean) As Double
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Dim factor As Double = g.DpiX / 96.0
            If percentage Then factor *= 100
            Return factor
        End Using
    End Function
End Class
