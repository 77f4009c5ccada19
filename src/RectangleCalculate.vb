' Scales m_Pf by t1 / 100, then maps it from device to world space of a Graphics on p that mirrors
' x and shifts by (w, h), so device (dx, dy) becomes (w - dx, dy - h).
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D

Module RectangleCalculate
    Public Sub CalculNewRectagle(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByVal m_Pf As PointF, ByVal p As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single)
        Dim g = Graphics.FromImage(p)
        g.TranslateTransform(w, h)
        g.ScaleTransform(-1, 1)
        Dim tpoint(1) As PointF
        tpoint(0).X = m_Pf.X / 100 * t1
        tpoint(0).Y = m_Pf.Y / 100 * t1
        g.TransformPoints(CoordinateSpace.World, CoordinateSpace.Device, tpoint)
        g.Dispose()
    End Sub
End Module
