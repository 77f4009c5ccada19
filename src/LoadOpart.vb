''' <summary>
''' Draws one O part, read with PartOfile.ReadPartOfile, the way LoadCollision draws collision
''' triangles: rb1 X/Z, rb2 X/Y, rb3 Z/Y.
''' </summary>
Public Class LoadOpart

    ''' <summary>
    ''' VOf and IOf are file offsets, Vnb and Inb the vertex and index counts, Fmt the vertex
    ''' record size, as ReadPartOfile takes them. par is not used.
    ''' </summary>
    Public Sub load_g(rb1 As Boolean, rb2 As Boolean, rb3 As Boolean, t1 As Single, par As Integer, adres As String, p As Bitmap, h As Integer, w As Integer, Vnb As Integer, Inb As Integer, VOf As Integer, IOf As Integer, Fmt As Integer)
        PartOfile.ReadPartOfile(adres, VOf, Vnb, IOf, Inb, Fmt)
        Dim gra As Graphics = Graphics.FromImage(p)
        gra.TranslateTransform(w, h)
        gra.ScaleTransform(-1, 1)
        Dim pathVerts As Drawing2D.GraphicsPath
        Dim pts() As PointF

        For i As Integer = 0 To PartOfile.Ind01.Count - 1
            Dim ind() As Integer = {PartOfile.Ind01(i), PartOfile.Ind02(i), PartOfile.Ind03(i)}
            ReDim pts(2)
            ' An O vertex times 1.8 is the rx3 vertex it is imported as (TransformMesh), and rx3
            ' parts are shown times 100 before the division by 100: 180 shows the O part at the
            ' scale of the rx3 parts.
            For k As Integer = 0 To 2
                If rb1 = True Then '      X/Z
                    pts(k).X = (PartOfile.Tb_x(ind(k)) * 180 / 100) * t1
                    pts(k).Y = (PartOfile.Tb_z(ind(k)) * 180 / 100) * t1
                End If
                If rb2 = True Then '      X/Y
                    pts(k).X = (PartOfile.Tb_x(ind(k)) * 180 / 100) * t1
                    pts(k).Y = (PartOfile.Tb_y(ind(k)) * 180 / 100) * t1
                End If
                If rb3 = True Then '      Z/Y
                    pts(k).X = (PartOfile.Tb_z(ind(k)) * 180 / 100) * t1
                    pts(k).Y = (PartOfile.Tb_y(ind(k)) * 180 / 100) * t1
                End If
            Next
            pathVerts = New Drawing2D.GraphicsPath()
            pathVerts.AddLines(pts)
            pathVerts.CloseFigure()
            gra.DrawPath(Pens.LightBlue, pathVerts)
            pathVerts.Dispose()
        Next
    End Sub
End Class
