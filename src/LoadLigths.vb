''' <summary>
''' Draws one marker per point (light spots, crowd seats). The points are already projected on the
''' view's plane, so the view buttons are not read again here.
''' </summary>
Public Class LoadLigths

    Public Sub LoadSpots(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByVal pt As List(Of PointF), ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single)
        loadg.DrawMarkers(pt, bmp, h, w, t1, Brushes.Orange)
    End Sub

End Class
