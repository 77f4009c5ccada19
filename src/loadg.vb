''' <summary>
''' Draws an rx3 part's triangles on the preview bitmap with LoadCollision's transform: the origin
''' at (w, h), x mirrored, coordinates divided by 100 and multiplied by the zoom t1, so that they
''' land where Form1.CalculPointF puts the selectable points. Part vertices are read in model
''' units and multiplied by 100 first, as getVertors case 5 does for the part view.
''' </summary>
Public Class loadg

    Public Sub load_g(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByVal t1 As Single, ByVal offsetIndices As Integer, ByVal offsetVertices As Integer, ByVal p As String, ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal version As Integer)
        Dim tabIndice As New IndiceReader
        tabIndice.InitTab(p, offsetIndices)
        Dim tabVertice As New VerticeReader
        tabVertice.InitTabV(p, offsetVertices, version)
        Dim pt As New List(Of PointF)
        For i As Integer = 0 To tabVertice.tabx.Count - 1
            pt.Add(Projection(rb1, rb2, rb3, tabVertice.tabx(i) * 100, tabVertice.taby(i) * 100, tabVertice.tabz(i) * 100))
        Next
        DrawTriangles(tabIndice.ind01, tabIndice.ind02, tabIndice.ind03, pt, bmp, h, w, t1, Pens.Gray)
    End Sub

    ''' <summary>
    ''' Same triangles, drawn from the projected points of the part view, so moved points show
    ''' where they now are, and the points themselves as markers to select.
    ''' </summary>
    Public Sub load_gMove(ByVal t1 As Single, ByVal offsetIndices As Integer, ByVal pt As List(Of PointF), ByVal p As String, ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer)
        Dim tabIndice As New IndiceReader
        tabIndice.InitTab(p, offsetIndices)
        DrawTriangles(tabIndice.ind01, tabIndice.ind02, tabIndice.ind03, pt, bmp, h, w, t1, Pens.Gray)
        DrawMarkers(pt, bmp, h, w, t1, Brushes.Blue)
    End Sub

    ''' <summary>
    ''' The two coordinates of the plane the view buttons pick, as Form1.StringtoPointf picks them:
    ''' rb1 X/Z, rb2 X/Y, rb3 Z/Y.
    ''' </summary>
    Public Shared Function Projection(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByVal x As Single, ByVal y As Single, ByVal z As Single) As PointF
        Dim RetPoint As PointF
        If rb1 Then RetPoint = New PointF(x, z)
        If rb2 Then RetPoint = New PointF(x, y)
        If rb3 Then RetPoint = New PointF(z, y)
        Return RetPoint
    End Function

    ''' <summary>
    ''' A Graphics on the bitmap with the preview's transform.
    ''' </summary>
    Public Shared Function ViewGraphics(ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer) As Graphics
        Dim gra As Graphics = Graphics.FromImage(bmp)
        gra.TranslateTransform(w, h)
        gra.ScaleTransform(-1, 1)
        Return gra
    End Function

    Public Shared Function Scaled(ByVal pt As PointF, ByVal t1 As Single) As PointF
        Return New PointF((pt.X / 100) * t1, (pt.Y / 100) * t1)
    End Function

    Public Shared Sub DrawTriangles(ByVal ind01 As List(Of Integer), ByVal ind02 As List(Of Integer), ByVal ind03 As List(Of Integer), ByVal pt As List(Of PointF), ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single, ByVal pen As Pen)
        Dim gra As Graphics = ViewGraphics(bmp, h, w)
        For i As Integer = 0 To ind01.Count - 1
            Dim pts() As PointF = {Scaled(pt(ind01(i)), t1), Scaled(pt(ind02(i)), t1), Scaled(pt(ind03(i)), t1)}
            gra.DrawPolygon(pen, pts)
        Next
        gra.Dispose()
    End Sub

    ''' <summary>
    ''' One filled marker centred on each point.
    ''' </summary>
    Public Shared Sub DrawMarkers(ByVal pt As List(Of PointF), ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single, ByVal brush As Brush)
        Dim gra As Graphics = ViewGraphics(bmp, h, w)
        For Each p As PointF In pt
            Dim s As PointF = Scaled(p, t1)
            gra.FillEllipse(brush, s.X - 3, s.Y - 3, 6, 6)
        Next
        gra.Dispose()
    End Sub

End Class
