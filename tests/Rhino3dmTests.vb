Imports Rhino.FileIO
Imports Rhino.Geometry

Public Class Rhino3dmTests
    <Fact>
    Public Sub ReadsA3dmFileAndALayer()
        Dim p As String = Path.Combine(Ui.Work, "two-layers.3dm")
        Using f As New File3dm
            f.AllLayers.AddLayer("Ground", Color.Black)
            f.AllLayers.AddLayer("Roof", Color.Red)
            Dim tri As New Mesh
            tri.Vertices.Add(0, 0, 0) : tri.Vertices.Add(1, 0, 0) : tri.Vertices.Add(0, 1, 0)
            tri.Faces.AddFace(0, 1, 2)
            f.Objects.AddMesh(tri, New Rhino.DocObjects.ObjectAttributes With {.LayerIndex = 0})
            Dim roof As New Mesh
            roof.Vertices.Add(1, 2, 3) : roof.Vertices.Add(4, 2, 3) : roof.Vertices.Add(4, 5, 3) : roof.Vertices.Add(1, 5, 3)
            roof.TextureCoordinates.Add(0, 0) : roof.TextureCoordinates.Add(1, 0) : roof.TextureCoordinates.Add(1, 1) : roof.TextureCoordinates.Add(0, 1)
            roof.Faces.AddFace(0, 1, 2) : roof.Faces.AddFace(0, 2, 3)
            f.Objects.AddMesh(roof, New Rhino.DocObjects.ObjectAttributes With {.LayerIndex = 1})
            Assert.True(f.Write(p, 4))
        End Using

        Ui.Files.Enqueue(p)
        Ui.Run(Sub() Ui.Click(Ui.Form.BntImp3dm))
        Ui.Run(Sub()
                   With Ui.Form
                       Assert.Equal(p, .TSSLabel15.Text)
                       Assert.Equal({"0", "2", "0", "0", "2"}, { .TextBox29.Text, .TextBox32.Text, .TextBox38.Text, .TextBox39.Text, .TextBox40.Text})
                       Assert.Equal("4", .TextBox41.Text)
                       Assert.Equal(New FileInfo(p).Length.ToString, .TextBox42.Text)
                       Assert.Equal({"Ground", "Roof"}, .Lsb_3dmlayer.Items.Cast(Of String)())
                       .Lsb_3dmlayer.SelectedIndex = 1
                       Assert.Equal({"0 ; 1 ; 2", "0 ; 2 ; 3"}, .Lsb_3dmind.Items.Cast(Of String)())
                       Assert.Equal("-400.000000 ; -200.000000 ; 300.000000 ; 1.000000 ; 1.000000", .Lsb_3dm.Items(1))
                       Assert.Equal(4, .Lsb_3dm.Items.Count)
                       Assert.Equal({"4", "2", "2", "0", "1"}, { .TextBox43.Text, .TextBox44.Text, .TextBox45.Text, .TextBox46.Text, .TextBox47.Text})
                   End With
               End Sub)
    End Sub
End Class
