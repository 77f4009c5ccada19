''' <summary>
''' Draws points joined by lines (a part's two RelData points, a group's box points) and the
''' marker of a selected point, with the preview's transform (see loadg).
''' </summary>
Public Class LoadLines

    Public Sub Loadline(ByVal pt As List(Of PointF), ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single)
        If pt.Count > 1 Then
            Dim gra As Graphics = loadg.ViewGraphics(bmp, h, w)
            gra.DrawLines(Pens.Green, pt.Select(Function(p) loadg.Scaled(p, t1)).ToArray())
            gra.Dispose()
        End If
        loadg.DrawMarkers(pt, bmp, h, w, t1, Brushes.Green)
    End Sub

    Public Sub LoadSelectedPoint(ByVal point As PointF, ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single)
        loadg.DrawMarkers(New List(Of PointF) From {point}, bmp, h, w, t1, Brushes.Red)
    End Sub

End Class
