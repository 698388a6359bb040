' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is not
' to be had here: the pixel to twip conversions, at 1440 twips an inch and the screen's DPI.
Imports System.Drawing

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        Public Function PixelsToTwipsX(ByVal x As Double) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return x * 1440 / g.DpiX
            End Using
        End Function

        Public Function PixelsToTwipsY(ByVal y As Double) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return y * 1440 / g.DpiY
            End Using
        End Function
    End Module

End Namespace
