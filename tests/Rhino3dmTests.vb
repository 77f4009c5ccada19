Imports Rhino.FileIO
Imports Rhino.Geometry

''' <summary>
''' Round-trips between Rhino 3dm files, read and written through the File3dm library, and the
''' program's 3dm importer and exporter. The window is driven through Ui, so its dialogs are
''' answered from Ui.Files and noted in Ui.Messages.
''' </summary>
Public Class Rhino3dmTests
    <Fact>
    Public Sub ReadsA3dmFileAndALayer()
        ' The file is written to Ui.Work, the folder the importer then reads it back from.
        Dim p As String = Path.Combine(Ui.Work, "3dm-layers.3dm")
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
            f.Objects.AddPoint(New Point3d(7, 7, 7), New Rhino.DocObjects.ObjectAttributes With {.LayerIndex = 1})
            ' Version 4 writes a Rhino 4 archive. Write returns False on failure, so this
            ' assertion stops the test before the importer is driven with no file.
            Assert.True(f.Write(p, 4))
        End Using

        ' The path is queued before the click because the dialog timer takes the next queued name
        ' when the open dialog appears; an empty queue cancels that dialog.
        Ui.Files.Enqueue(p)
        Ui.Run(Sub() Ui.Click(Ui.Form.BntImp3dm))
        Ui.Run(Sub()
                   With Ui.Form
                       Assert.Equal(p, .TSSLabel15.Text)
                       Assert.Equal({"0", "2", "0", "0", "3"}, { .TextBox29.Text, .TextBox32.Text, .TextBox38.Text, .TextBox39.Text, .TextBox40.Text})
                       Assert.Equal("4", .TextBox41.Text)
                       ' The expected value is the file's size in bytes, compared as a plain
                       ' decimal string.
                       Assert.Equal(New FileInfo(p).Length.ToString, .TextBox42.Text)
                       Assert.Equal({"Ground", "Roof"}, .Lsb_3dmlayer.Items.Cast(Of String)())
                       ' Setting the index on the program's thread refills the index and vertex
                       ' lists for the Roof layer.
                       .Lsb_3dmlayer.SelectedIndex = 1
                       ' Vertices are listed turned half a turn about z, times 100, with v reversed;
                       ' the point on the layer is counted, not listed.
                       Assert.Equal({"0 ; 1 ; 2", "0 ; 2 ; 3"}, .Lsb_3dmind.Items.Cast(Of String)())
                       ' This is roof vertex 1, (4, 2, 3), with texture coordinate (1, 0). The
                       ' half turn gives (-4, -2, 3), times 100 gives -400, -200, 300, and v
                       ' becomes 1 - 0 = 1.
                       Assert.Equal("-400.000000 ; -200.000000 ; 300.000000 ; 1.000000 ; 1.000000", .Lsb_3dm.Items(1))
                       Assert.Equal(4, .Lsb_3dm.Items.Count)
                       Assert.Equal({"4", "2", "2", "0", "2"}, { .TextBox43.Text, .TextBox44.Text, .TextBox45.Text, .TextBox46.Text, .TextBox47.Text})
                   End With
               End Sub)
    End Sub

    ''' <summary>Part 0 a triangle (format 32), part 1 a square of two triangles (format 28).</summary>
    Private Shared Sub OpenTwoParts(ByVal name As String)
        Dim f As New Rx3File
        f.AddPart(32, New Single() {0, 0, 0, 100, 0, 0, 0, 100, 0}, New Integer() {0, 1, 2}, 0, 0)
        f.AddPart(28, New Single() {0, 0, 0, 50, 0, 0, 50, 50, 0, 0, 50, 0}, New Integer() {0, 1, 2, 2, 3, 0}, 0, 0)
        f.Save(Path.Combine(Ui.Work, name))
        Ui.Files.Enqueue(Path.Combine(Ui.Work, name))
        ' The menu item shows a file dialog, which takes the path queued just before.
        Ui.Run(Sub() Ui.Click(Ui.Form.OpenRwxStaduim2012ToolStripMenuItem))
    End Sub

    <Fact>
    Public Sub ExportsTheSelectedPartToARhino4File()
        ' Part 1 is the 50-unit square, stored with 28-byte vertices.
        OpenTwoParts("3dm-export.rx3")
        Dim p As String = Path.Combine(Ui.Work, "3dm-part1.3dm")
        File.WriteAllText(p, "") ' the Save dialog asks to overwrite it
        ' Messages is shared by every test, so it is cleared here to make the count below exact.
        Ui.Messages.Clear()
        ' Index 1 selects part 1. Its object name, material and layer below all carry "Part 1".
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 1)
        ' This name answers the save dialog. The overwrite box that follows is noted as
        ' Messages(0) and answered with Ui.Answer, which is Yes unless a test changes it.
        Ui.Files.Enqueue(p)
        Ui.Run(Sub() Ui.Click(Ui.Form.BntExp3dm))
        Assert.Equal(2, Ui.Messages.Count)
        Assert.Contains("already exists", Ui.Messages(0))
        Assert.Equal("Successfully wrote " & p, Ui.Messages(1))
        Using f As File3dm = File3dm.Read(p)
            Assert.Equal(4, f.ArchiveVersion)
            Assert.Equal(1, f.Objects.Count)
            ' Single also fails if the exported object is not a mesh.
            Dim o As File3dmObject = f.Objects.Where(Function(x) TypeOf x.Geometry Is Mesh).Single()
            Dim m As Mesh = DirectCast(o.Geometry, Mesh)
            Assert.Equal(4, m.Vertices.Count)
            ' The two coplanar triangles are joined into one quad; y and z swapped, half a turn about z.
            Assert.Equal(1, m.Faces.Count)
            Assert.Equal(1, m.Faces.QuadCount)
            Assert.Equal(4, m.TextureCoordinates.Count)
            ' This is corner (50, 50, 0) of the square. Swapping y and z gives (50, 0, 50), the
            ' half turn gives (-50, 0, 50), and the expected point implies a scale of 1/100,
            ' giving (-0.5, 0, 0.5).
            Assert.Contains(m.Vertices.ToPoint3dArray(), Function(v) v.DistanceTo(New Point3d(-0.5, 0, 0.5)) < 0.000001)
            Assert.Equal("Part 1", o.Attributes.Name)
            Dim mat As Rhino.DocObjects.Material = f.AllMaterials.Single()
            Assert.Equal("material Part 1", mat.Name)
            Assert.Equal(Color.FromArgb(220, 220, 220).ToArgb, mat.DiffuseColor.ToArgb)
            Assert.Equal("Part 1.bmp", Path.GetFileName(mat.GetBitmapTexture().FileReference.FullPath))
            ' Index 0 is the single material read above. It applies because the material source is
            ' the object, not its layer.
            Assert.Equal(0, o.Attributes.MaterialIndex)
            Assert.Equal(Rhino.DocObjects.ObjectMaterialSource.MaterialFromObject, o.Attributes.MaterialSource)
            Assert.Equal("part 1 Part 1", f.AllLayers.Single().Name)
            Assert.Equal(0, o.Attributes.LayerIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ExportWithoutASelectedPartSaysSo()
        ' Chk1 is left without a selection after the two parts are opened.
        OpenTwoParts("3dm-nopart.rx3")
        Ui.Messages.Clear()
        Ui.Run(Sub() Ui.Click(Ui.Form.BntExp3dm))
        ' Comparing whole arrays checks that this message is the only one noted during the click.
        Assert.Equal({"No part selected"}, Ui.Messages.ToArray())
    End Sub
End Class
