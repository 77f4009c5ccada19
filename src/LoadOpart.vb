''' <summary>
''' Draws one O part, read with PartOfile.ReadPartOfile, with the preview's transform (see
''' loadg): rb1 X/Z, rb2 X/Y, rb3 Z/Y.
''' </summary>
Public Class LoadOpart

    ''' <summary>
    ''' VOf and IOf are file offsets, Vnb and Inb the vertex and index counts, Fmt the vertex
    ''' record size, as ReadPartOfile takes them. par is not used.
    ''' </summary>
    Public Sub load_g(rb1 As Boolean, rb2 As Boolean, rb3 As Boolean, t1 As Single, par As Integer, adres As String, p As Bitmap, h As Integer, w As Integer, Vnb As Integer, Inb As Integer, VOf As Integer, IOf As Integer, Fmt As Integer)
        PartOfile.ReadPartOfile(adres, VOf, Vnb, IOf, Inb, Fmt)
        ' An O vertex times 1.8 is the rx3 vertex it is imported as (TransformMesh), in the file
        ' units loadg draws rx3 parts in: 1.8 shows the O part at the scale of the rx3 parts.
        Dim pt As New List(Of PointF)
        For i As Integer = 0 To PartOfile.Tb_x.Count - 1
            pt.Add(loadg.Projection(rb1, rb2, rb3, PartOfile.Tb_x(i) * 1.8F, PartOfile.Tb_y(i) * 1.8F, PartOfile.Tb_z(i) * 1.8F))
        Next
        loadg.DrawTriangles(PartOfile.Ind01, PartOfile.Ind02, PartOfile.Ind03, pt, p, h, w, t1, Pens.LightBlue)
    End Sub
End Class
