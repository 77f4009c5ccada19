''' <summary>
''' Draws the chosen glare entry's vCenter points, already projected on the view's plane.
''' </summary>
Public Class LoadGlares

    Public Sub load_glare(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByVal pt As List(Of PointF), ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single)
        loadg.DrawMarkers(pt, bmp, h, w, t1, Brushes.Yellow)
    End Sub

End Class
