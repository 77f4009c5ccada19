''' <summary>
''' The point-editing modes of the Tools menu on the stadium of View.Stadium
''' (Top view: a projected point is x, z), and the save prompt writing the moved points.
''' A plain right-drag is used to select: the Ctrl (add) and Alt (remove) drags, and the Alt+left
''' drag that moves points, read Control.ModifierKeys, which a test cannot set.
''' </summary>
Public Class EditTests
    ''' <summary>
    ''' After each mode is left this is the only message expected.
    ''' </summary>
    Private Const Save As String = "Do you want save your modifications?"

    Private Shared Function Start(ByVal name As String) As Rx3File
        ' The returned Rx3File gives the offsets (At) where the tests read the saved floats.
        Dim f As Rx3File = View.Stadium(name)
        View.Open(name)
        Return f
    End Function

    ''' <summary>Tools, then the mode's menu item.</summary>
    Private Shared Sub Mode(ByVal item As ToolStripMenuItem)
        Ui.Click(Ui.Form.ToolsToolStripMenuItem)
        Ui.Click(item)
    End Sub

    Private Shared Function Shown(ByVal x As Single, ByVal y As Single) As Integer
        ' Color.Empty's ARGB is 0, so Shown equal to it means nothing was drawn at that point.
        Return View.Drawn(x, y).ToArgb()
    End Function

    Private Shared Sub Press(ByVal amount As Integer, ByVal ParamArray buttons As Button())
        ' Each click moves the selection by this amount, so several clicks add up.
        Ui.Form.NumUpD1.Value = amount
        For Each b As Button In buttons
            Ui.Click(b)
        Next
    End Sub

    ''' <summary>count floats of the file from offset, big-endian or not.</summary>
    Private Shared Function Floats(ByVal name As String, ByVal offset As Integer, ByVal count As Integer, ByVal bigEndian As Boolean) As Single()
        Dim b As Byte() = File.ReadAllBytes(Path.Combine(Ui.Work, name))
        ' For big-endian fields each group of four bytes is reversed before BitConverter reads it;
        ' vertices are read little-endian, RelData, lights and collisions big-endian.
        Return Enumerable.Range(0, count).Select(Function(i) BitConverter.ToSingle(If(bigEndian, b.Skip(offset + 4 * i).Take(4).Reverse(), b.Skip(offset + 4 * i).Take(4)).ToArray(), 0)).ToArray()
    End Function

    <Fact>
    Public Sub PartViewSelectsMovesAlignsAndSavesVertices()
        Dim f As Rx3File = Start("part.rx3")
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 0)
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Mode(w.ViewPartToolStripMenuItem)
                   ' Vertices A (1000, 2000), B (4000, 2000), C (1000, -2000) as points.
                   Assert.Equal({Color.Blue.ToArgb, Color.Blue.ToArgb, Color.Blue.ToArgb}, {Shown(1000, 2000), Shown(4000, 2000), Shown(1000, -2000)})
                   ' A zero-size box on A selects it: A turns red, the marker of
                   ' LoadLines.LoadSelectedPoint, while B keeps load_gMove's blue.
                   View.RightDrag(1000, 2000, 1000, 2000)
                   Assert.Equal({Color.Red.ToArgb, Color.Blue.ToArgb}, {Shown(1000, 2000), Shown(4000, 2000)})
                   ' Right twice, left once, up twice, down once at 500: x + 500 and z + 500,
                   ' which takes A from (1000, 2000) to (1500, 2500).
                   Press(500, w.Bnt_droite, w.Bnt_droite, w.Bnt_gauche, w.Bnt_Haut, w.Bnt_Haut, w.Bnt_Bas)
                   ' A is at (1500, 2500): align B on its line, then C on its column.
                   View.RightDrag(1500, 2500, 4000, 2000)
                   Ui.Click(w.Bnt_ch)
                   ' A new box replaces the selection: A and C are picked and B is not, as the
                   ' blue at (4000, 2500) shows.
                   View.RightDrag(1500, 2500, 1000, -2000)
                   Assert.Equal({Color.Red.ToArgb, Color.Blue.ToArgb, Color.Red.ToArgb}, {Shown(1500, 2500), Shown(4000, 2500), Shown(1000, -2000)})
                   ' Bnt_cv gives C A's x: 1000 becomes 1500.
                   Ui.Click(w.Bnt_cv)
                   Ui.Click(w.FileToolStripMenuItem)
               End Sub)
        Assert.Equal({Save}, Ui.Messages.ToArray())
        ' Vertex records start 16 bytes into the block and are 32 bytes apart; their first three
        ' floats are x, y, z.
        Dim v As Integer = f.At("Vertices")(0) + 16
        ' The view's second coordinate is stored as z; the y values (-1000 and 2000) stay as they
        ' were.
        Assert.Equal({1500, -1000, 2500, 4000, -1000, 2500, 1500, 2000, -2000},
                     {0, 1, 2}.SelectMany(Function(i) Floats("part.rx3", v + 32 * i, 3, False)).ToArray())
    End Sub

    <Fact>
    Public Sub MovingSelectedPointsMovesTheDrawing()
        Start("move.rx3")
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 0)
        Ui.Run(Sub()
                   Mode(Ui.Form.ViewPartToolStripMenuItem)
                   ' A drag up and to the left of its press point selects A.
                   Dim a As Point = View.Pixel(1000, 2000)
                   ' The press is 5 pixels below and right of A and the release 5 pixels above and
                   ' left, so the box is dragged backwards and still has to catch A.
                   View.Mouse("MouseDown", MouseButtons.Right, a + New Size(5, 5))
                   View.Mouse("MouseMove", MouseButtons.Right, a - New Size(5, 5))
                   View.Mouse("MouseUp", MouseButtons.Right, a - New Size(5, 5))
                   Press(500, Ui.Form.Bnt_droite)
                   ' A moved from (1000, 2000) to (1500, 2000); its two edges go with it.
                   Assert.Equal(Color.Red.ToArgb, Shown(1500, 2000))
                   Assert.Equal(Color.Empty.ToArgb, Shown(1000, 2000))
                   ' (2750, 2000) is the middle of the edge from the moved A (1500, 2000) to B
                   ' (4000, 2000).
                   Assert.NotEqual(Color.Empty.ToArgb, Shown(2750, 2000))
                   ' (1250, 0) is the middle of the edge from the moved A to C (1000, -2000).
                   Assert.NotEqual(Color.Empty.ToArgb, Shown(1250, 0))
                   ' The middle of the old edge A–C is empty, so the triangles are drawn from the
                   ' moved points.
                   Assert.Equal(Color.Empty.ToArgb, Shown(1000, 0))
               End Sub)
    End Sub

    <Fact>
    Public Sub RelDataLineOfThePartIsDrawnMovedAndSaved()
        Dim f As Rx3File = Start("reldata.rx3")
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 0)
        Ui.Run(Sub()
                   Mode(Ui.Form.ViewRelDataLinesToolStripMenuItem)
                   ' Part 0's points: min (1000, -1000, -2000), max (4000, 2000, 2000).
                   Assert.Equal({Color.Green.ToArgb, Color.Green.ToArgb, Color.Green.ToArgb}, {Shown(1000, -2000), Shown(4000, 2000), Shown(2500, 0)})
                   View.RightDrag(4000, 2000, 4000, 2000)
                   Press(500, Ui.Form.Bnt_gauche)
                   ' The max point is at 3500 and the line's middle moves to ((1000 + 3500) / 2,
                   ' 0) = (2250, 0).
                   Assert.Equal({Color.Red.ToArgb, Color.Green.ToArgb}, {Shown(3500, 2000), Shown(2250, 0)})
                   Ui.Click(Ui.Form.ToolsToolStripMenuItem)
               End Sub)
        Assert.Equal({Save}, Ui.Messages.ToArray())
        ' Seven big-endian floats end where the part record starts: min x, y, z, a zero, then max
        ' x, y, z; only max x changed.
        Assert.Equal({1000, -1000, -2000, 0, 3500, 2000, 2000}, Floats("reldata.rx3", f.At("Part")(0) - 32, 7, True))
        ' The view switched off with the point still selected: an Alt+left drag has nothing to move.
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.ViewRelDataLinesToolStripMenuItem)
                   ' Alt is released in Finally so that it cannot stay held for the tests that
                   ' follow.
                   View.HoldAlt(True)
                   Try
                       View.Mouse("MouseDown", MouseButtons.Left, View.Pixel(3500, 2000))
                       View.Mouse("MouseMove", MouseButtons.Left, View.Pixel(3000, 2000))
                       View.Mouse("MouseUp", MouseButtons.Left, View.Pixel(3000, 2000))
                   Finally
                       View.HoldAlt(False)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub LightSpotsAreMarkedMovedAndSaved()
        Dim f As Rx3File = Start("lights.rx3")
        Ui.Run(Sub()
                   Mode(Ui.Form.ViewLigthSpotsToolStripMenuItem)
                   Assert.Equal({Color.Orange.ToArgb, Color.Orange.ToArgb}, {Shown(2000, -1000), Shown(-3000, 3000)})
                   View.RightDrag(-3000, 3000, -3000, 3000)
                   ' Down by 500 takes the second light's z from 3000 to 2500.
                   Press(500, Ui.Form.Bnt_Bas)
                   Assert.Equal({Color.Orange.ToArgb, Color.Red.ToArgb, Color.Empty.ToArgb}, {Shown(2000, -1000), Shown(-3000, 2500), Shown(-3000, 3000)})
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
               End Sub)
        Assert.Equal({Save}, Ui.Messages.ToArray())
        ' Each light's x, y, z start 4 bytes into its entry; the first light is unchanged.
        Assert.Equal({2000, 500, -1000, -3000, 0, 2500}, Floats("lights.rx3", f.At("Lights")(0) + 4, 3, True).Concat(Floats("lights.rx3", f.At("Lights")(1) + 4, 3, True)).ToArray())
        ' A light entry of another size than 32 keeps its place, marked at the origin and not
        ' written; the light after it is moved and saved.
        Dim g As New Rx3File
        ' The fourth argument gives an entry size of 48, the size the view does not read.
        g.AddLight(2000, 500, -1000, 48)
        g.AddLight(-3000, 0, 3000)
        g.Save(Path.Combine(Ui.Work, "lights48.rx3"))
        Dim before As Byte() = File.ReadAllBytes(Path.Combine(Ui.Work, "lights48.rx3"))
        View.Open("lights48.rx3")
        Ui.Run(Sub()
                   Mode(Ui.Form.ViewLigthSpotsToolStripMenuItem)
                   ' The 48-byte light is marked at (0, 0) and nothing is drawn at its real place
                   ' (2000, -1000).
                   Assert.Equal({Color.Orange.ToArgb, Color.Orange.ToArgb, Color.Empty.ToArgb}, {Shown(0, 0), Shown(-3000, 3000), Shown(2000, -1000)})
                   View.RightDrag(-3000, 3000, -3000, 3000)
                   Press(500, Ui.Form.Bnt_Bas)
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
               End Sub)
        Dim after As Byte() = File.ReadAllBytes(Path.Combine(Ui.Work, "lights48.rx3"))
        ' The 48-byte entry is byte for byte what it was before the save.
        Assert.Equal(before.Skip(g.At("Lights")(0)).Take(48), after.Skip(g.At("Lights")(0)).Take(48))
        Assert.Equal({-3000, 0, 2500}, Floats("lights48.rx3", g.At("Lights")(1) + 4, 3, True))
    End Sub

    <Fact>
    Public Sub CollisionGroupIsDrawnMovedAndSaved()
        Dim f As Rx3File = Start("collision.rx3")
        Ui.Run(Sub()
                   Mode(Ui.Form.ViewCollisioGeometryToolStripMenuItem)
                   Assert.Equal({"1", "2"}, Ui.Form.lst_bound.Items.Cast(Of String)().ToArray())
                   Ui.Form.lst_bound.SelectedIndex = 1
               End Sub)
        Ui.Run(Sub()
                   ' Group "stand": (-2000, -1000), (-5000, -1000), (-2000, -4000); not "ground".
                   Assert.DoesNotContain(Color.Empty.ToArgb, {Shown(-2000, -1000), Shown(-5000, -1000), Shown(-2000, -4000)})
                   ' (3000, 0) belongs to group 0 ("ground"), which is not drawn while group 1 is
                   ' shown.
                   Assert.Equal(Color.Empty.ToArgb, Shown(3000, 0))
                   View.RightDrag(-5000, -1000, -5000, -1000)
                   ' Right by 500 takes the corner from x -5000 to -4500.
                   Press(500, Ui.Form.Bnt_droite)
                   Assert.Equal(Color.Red.ToArgb, Shown(-4500, -1000))
                   Ui.Click(Ui.Form.ToolsToolStripMenuItem)
               End Sub)
        Assert.Equal({Save}, Ui.Messages.ToArray())
        ' Group 1: 16 bytes, "stand" and its NUL, five words, then the corners (x y z and 4 bytes).
        Assert.Equal({-2000, 0, -1000, 0, -4500, 0, -1000}, Floats("collision.rx3", f.At("Collisions")(1) + 42, 7, True))
    End Sub

    <Fact>
    Public Sub BoundingBoxGroupIsDrawnWithItsPartsMovedAndSaved()
        Dim f As Rx3File = Start("group.rx3")
        Ui.Run(Sub()
                   Mode(Ui.Form.MoveBoundingBoxGroupToolStripMenuItem)
                   Assert.Equal({"group 0", "group 1"}, Ui.Form.lst_bound.Items.Cast(Of String)().ToArray())
                   Ui.Form.lst_bound.SelectedIndex = 1
               End Sub)
        Ui.Run(Sub()
                   ' Group 1's box (-6000, -1000, -4000)-(0, 1000, 1000) and its part 2; not part 0.
                   Assert.Equal({Color.Green.ToArgb, Color.Green.ToArgb}, {Shown(-6000, -4000), Shown(0, 1000)})
                   ' Part 2's triangles are drawn gray.
                   Assert.Equal({Color.Gray.ToArgb, Color.Gray.ToArgb}, {Shown(-4000, -3000), Shown(-2000, 0)})
                   ' Part 0, which lies outside group 1, is not drawn.
                   Assert.Equal(Color.Empty.ToArgb, Shown(4000, 2000))
                   View.RightDrag(-6000, -4000, -6000, -4000)
                   Press(500, Ui.Form.Bnt_gauche)
                   Assert.Equal(Color.Red.ToArgb, Shown(-6500, -4000))
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
               End Sub)
        Assert.Equal({Save}, Ui.Messages.ToArray())
        ' From 80 bytes into the group's RelData entry: min x, y, z, a zero, then max x, y, z;
        ' only min x moved from -6000 to -6500.
        Assert.Equal({-6500, -1000, -4000, 0, 0, 1000, 1000}, Floats("group.rx3", f.At("RelData")(1) + 80, 7, True))
        ' Another rx3 opened while the group is shown: its list is emptied before the repaint.
        Call New Rx3File().Save(Path.Combine(Ui.Work, "group-next.rx3"))
        Ui.Files.Enqueue(Path.Combine(Ui.Work, "group-next.rx3"))
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.OpenRwxStaduim2012ToolStripMenuItem)
                   Assert.Equal(0, Ui.Form.lst_bound.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub PickingAnotherGroupSavesTheEditsOfTheOneLeft()
        Dim f As Rx3File = Start("leave.rx3")
        Ui.Run(Sub()
                   Mode(Ui.Form.ViewCollisioGeometryToolStripMenuItem)
                   Ui.Form.lst_bound.SelectedIndex = 1
               End Sub)
        Ui.Run(Sub()
                   View.RightDrag(-5000, -1000, -5000, -1000)
                   Press(500, Ui.Form.Bnt_droite)
                   ' Picking another group asks to save the edits of the one left.
                   Ui.Form.lst_bound.SelectedIndex = 0
               End Sub)
        Assert.Equal({Save}, Ui.Messages.ToArray())
        ' Group 0 is now drawn.
        Ui.Run(Sub() Assert.NotEqual(Color.Empty.ToArgb, Shown(3000, 0)))
        Assert.Equal({-2000, 0, -1000, 0, -4500, 0, -1000}, Floats("leave.rx3", f.At("Collisions")(1) + 42, 7, True))
        ' Offset 43, not 42: "ground" and its NUL take 7 bytes where "stand" takes 6, so 16 + 7 +
        ' 20 = 43.
        Assert.Equal({0, 0, 0, 0, 3000, 0, 0}, Floats("leave.rx3", f.At("Collisions")(0) + 43, 7, True))
    End Sub
End Class
