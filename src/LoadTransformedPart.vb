''' <summary>
''' Draws the O part as it would be imported: the triangles of TransformMesh's TransO_ lists, which
''' hold rx3 file units, the units loadg draws rx3 parts in.
''' </summary>
Public Class LoadTransformedPart

    Public Sub loadTransformg(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByVal t1 As Single, ByVal bmp As Bitmap, ByVal h As Integer, ByVal w As Integer)
        Dim pt As New List(Of PointF)
        For i As Integer = 0 To TransformMesh.TransO_x.Count - 1
            pt.Add(loadg.Projection(rb1, rb2, rb3, TransformMesh.TransO_x(i), TransformMesh.TransO_y(i), TransformMesh.TransO_z(i)))
        Next
        loadg.DrawTriangles(TransformMesh.TransO_Ind01, TransformMesh.TransO_Ind02, TransformMesh.TransO_Ind03, pt, bmp, h, w, t1, Pens.Gray)
    End Sub

End Class
