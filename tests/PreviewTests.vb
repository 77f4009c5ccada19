Imports System.Reflection

''' <summary>
''' Set-up shared by the preview and edit tests: a small stadium, opening it as the user does, and
''' the pixel where the preview puts a projected point (Form1.CalculPointF's mapping).
''' </summary>
Friend Module View
    ''' <summary>
    ''' Parts 0 (triangle) and 1 (quad) in group 0, part 2 (triangle) in group 1; parts 0 and 1
    ''' share diffuse texture 0, parts 1 and 2 ambient texture 1. Two lights, two collision groups.
    ''' </summary>
    Public Function Stadium(ByVal name As String) As Rx3File
        Dim f As New Rx3File
        f.AddTexture(False, 8, 8, 1)
        f.AddTexture(False, 8, 8, 1)
        f.AddGroup(-5000, -5000, -5000, 5000, 5000, 5000)
        f.AddPart(32, New Single() {1000, -1000, 2000, 4000, -1000, 2000, 1000, 2000, -2000}, New Integer() {0, 1, 2}, 0, 0)
        f.AddPart(28, New Single() {-3000, 0, 3000, -1000, 0, 3000, -1000, 0, 4000, -3000, 0, 4000}, New Integer() {0, 1, 2, 2, 3, 0}, 0, 1)
        f.AddGroup(-6000, -1000, -4000, 0, 1000, 1000)
        f.AddPart(32, New Single() {-4000, 0, 0, -2000, 0, 0, -4000, 0, -3000}, New Integer() {0, 1, 2}, 1, 1)
        f.AddLight(2000, 500, -1000)
        f.AddLight(-3000, 0, 3000)
        f.AddCollision("ground", New Single() {0, 0, 0, 3000, 0, 0, 0, 0, 3000})
        f.AddCollision("stand", New Single() {-2000, 0, -1000, -5000, 0, -1000, -2000, 0, -4000})
        f.Save(Path.Combine(Ui.Work, name))
        Return f
    End Function

    ''' <summary>No mode left on from another test (its edits settled through the File menu), Top view.</summary>
    Public Sub LeaveModes()
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Ui.Click(w.FileToolStripMenuItem)
                   For Each mode As ToolStripMenuItem In {w.ViewPartToolStripMenuItem, w.MoveBoundingBoxGroupToolStripMenuItem, w.ViewGlaresToolStripMenuItem, w.ViewoPartToolStripMenuItem,
                                                          w.ViewCollisioGeometryToolStripMenuItem, w.ViewRelDataLinesToolStripMenuItem, w.ViewLigthSpotsToolStripMenuItem, w.ViewCrowdsToolStripMenuItem}
                       If mode.Checked Then Ui.Click(mode)
                   Next
                   w.Bnt_Vpst.Checked = False
                   w.Bnt_Vpst1.Checked = False
                   w.CkBPselec.Checked = False
                   w.Rb1.Checked = True
               End Sub)
    End Sub

    ''' <summary>File > Open rx3 with no mode left on from another test, Top view, the view reset.</summary>
    Public Sub Open(ByVal name As String)
        LeaveModes()
        Ui.Files.Enqueue(Path.Combine(Ui.Work, name))
        Ui.Run(Sub() Ui.Click(Ui.Form.OpenRwxStaduim2012ToolStripMenuItem))
        Ui.Run(Sub() Ui.Click(Ui.Form.BtnRView))
        Ui.Messages.Clear()
    End Sub

    ''' <summary>The panel pixel of a projected point: (w - X*zoom/100, h + Y*zoom/100).</summary>
    Public Function Pixel(ByVal x As Single, ByVal y As Single) As Point
        Dim zoom As Single = CSng(GetType(Form1).GetField("Zoom", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Ui.Form))
        Return New Point(CInt(Ui.Form.TkBLargeur.Value - x * zoom / 100), CInt(Ui.Form.TkBHauteur.Value + y * zoom / 100))
    End Function

    ''' <summary>The colour drawn at the projected point (x, y) or next to it; Empty if none.</summary>
    Public Function Drawn(ByVal x As Single, ByVal y As Single) As Color
        Dim bmp As Bitmap = CType(Ui.Form.Pnl1.BackgroundImage, Bitmap)
        Dim p As Point = Pixel(x, y)
        For d As Integer = 0 To 8
            Dim c As Color = bmp.GetPixel(p.X + d Mod 3 - 1, p.Y + d \ 3 - 1)
            If c.A > 0 Then Return c
        Next
        Return Color.Empty
    End Function

    ''' <summary>Raises a mouse event on the preview panel as the user's mouse does.</summary>
    Public Sub Mouse(ByVal kind As String, ByVal button As MouseButtons, ByVal p As Point, Optional ByVal delta As Integer = 0)
        GetType(Control).GetMethod("On" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ui.Form.Pnl1, New Object() {New MouseEventArgs(button, 1, p.X, p.Y, delta)})
    End Sub

    ''' <summary>
    ''' Holds Alt down or lets it go, as Control.ModifierKeys reads it under Mono's X11 driver: the
    ''' VK_MENU entry of the driver's key state table.
    ''' </summary>
    Public Sub HoldAlt(ByVal held As Boolean)
        Dim keyboard As Object = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim table As Byte() = CType(keyboard.GetType().GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(keyboard), Byte())
        table(&H12) = If(held, CByte(&H80), CByte(0))
    End Sub

    ''' <summary>A right-drag on the panel over the box between two projected points.</summary>
    Public Sub RightDrag(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim a As Point = Pixel(x1, y1), b As Point = Pixel(x2, y2)
        Dim from As New Point(Math.Min(a.X, b.X) - 5, Math.Min(a.Y, b.Y) - 5)
        Dim [to] As New Point(Math.Max(a.X, b.X) + 5, Math.Max(a.Y, b.Y) + 5)
        Mouse("MouseDown", MouseButtons.Right, from)
        Mouse("MouseMove", MouseButtons.Right, [to])
        Mouse("MouseUp", MouseButtons.Right, [to])
    End Sub
End Module

''' <summary>
''' The stadium preview on Pnl1 and the parts sharing the selected part's textures.
''' </summary>
Public Class PreviewTests

    Private Shared Function IsDrawn(ByVal x As Single, ByVal y As Single) As Boolean
        Return View.Drawn(x, y) <> Color.Empty
    End Function

    <Fact>
    Public Sub CheckedPartsAreDrawnInEachViewZoomedAndPanned()
        View.Stadium("preview.rx3")
        View.Open("preview.rx3")
        ' A click on an item checks it and selects it; the selection repaints.
        Ui.Run(Sub()
                   Ui.Form.Chk1.SetItemChecked(0, True)
                   Ui.Form.Chk1.SetItemChecked(2, True)
                   Ui.Form.Chk1.SelectedIndex = 2
               End Sub)
        Ui.Run(Sub()
                   ' Top: x, z.
                   Assert.True(IsDrawn(1000, 2000) AndAlso IsDrawn(4000, 2000) AndAlso IsDrawn(1000, -2000) AndAlso IsDrawn(2500, 2000))
                   Assert.True(IsDrawn(-4000, 0) AndAlso IsDrawn(-2000, 0) AndAlso IsDrawn(-4000, -3000))
                   Assert.False(IsDrawn(-3000, 3000) OrElse IsDrawn(-1000, 4000))
                   Ui.Form.Rb2.Checked = True
                   ' Front: x, y.
                   Assert.True(IsDrawn(1000, -1000) AndAlso IsDrawn(4000, -1000) AndAlso IsDrawn(1000, 2000))
                   Ui.Form.Rb3.Checked = True
                   ' Side: z, y.
                   Assert.True(IsDrawn(2000, -1000) AndAlso IsDrawn(-2000, 2000) AndAlso IsDrawn(-3000, 0))
                   Ui.Form.Rb1.Checked = True
               End Sub)
        ' Wheel zoom, then the two pan bars.
        Ui.Run(Sub()
                   View.Mouse("MouseWheel", MouseButtons.None, New Point(300, 200), -120)
                   Assert.Equal("-2.9", Ui.Form.TSSLabel6.Text)
                   Assert.True(IsDrawn(4000, 2000) AndAlso IsDrawn(-4000, -3000))
                   For Each bar As ScrollBar In {CType(Ui.Form.TkBLargeur, ScrollBar), Ui.Form.TkBHauteur}
                       bar.Value = 300
                       GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, New Object() {New ScrollEventArgs(ScrollEventType.ThumbPosition, 300)})
                   Next
                   Assert.Equal({"300", "300"}, {Ui.Form.TSSLabel7.Text, Ui.Form.TSSLabel8.Text})
                   Assert.True(IsDrawn(4000, 2000) AndAlso IsDrawn(-4000, -3000))
               End Sub)
        ' Center to origin keeps the zoom, Reset view resets it.
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.BtnCOrig)
                   Assert.Equal({"-2.9", "219", "340"}, {Ui.Form.TSSLabel6.Text, Ui.Form.TSSLabel7.Text, Ui.Form.TSSLabel8.Text})
                   Assert.True(IsDrawn(4000, 2000))
                   Ui.Click(Ui.Form.BtnRView)
                   Assert.Equal("-3", Ui.Form.TSSLabel6.Text)
                   Assert.True(IsDrawn(4000, 2000))
               End Sub)
        ' Invert selected: only part 1 left; Part selected only: part 2 alone; Clear selected.
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.BntSelPart)
                   Assert.Equal({1}, Ui.Form.Chk1.CheckedIndices.Cast(Of Integer)().ToArray())
                   Assert.True(IsDrawn(-3000, 3000) AndAlso IsDrawn(-1000, 4000))
                   Assert.False(IsDrawn(4000, 2000) OrElse IsDrawn(-2000, 0))
                   Ui.Click(Ui.Form.CkBPselec)
                   Assert.True(IsDrawn(-2000, 0))
                   Assert.False(IsDrawn(-3000, 3000) OrElse IsDrawn(4000, 2000))
                   Ui.Click(Ui.Form.CkBPselec)
                   Ui.Click(Ui.Form.BntClear)
                   Assert.Equal(0, Ui.Form.Chk1.CheckedIndices.Count)
                   Assert.False(IsDrawn(-3000, 3000) OrElse IsDrawn(4000, 2000) OrElse IsDrawn(-2000, 0))
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewBoxesDrawThePartsSharingTheSelectedPartsTextures()
        View.Stadium("sharing.rx3")
        View.Open("sharing.rx3")
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 1)
        Ui.Run(Sub()
                   ' Diffuse texture 0: parts 0 and 1.
                   Ui.Click(Ui.Form.Bnt_Vpst)
                   Assert.True(IsDrawn(4000, 2000) AndAlso IsDrawn(-1000, 4000))
                   Assert.False(IsDrawn(-2000, 0))
                   ' Ambient texture 1: parts 1 and 2.
                   Ui.Click(Ui.Form.Bnt_Vpst)
                   Ui.Click(Ui.Form.Bnt_Vpst1)
                   Assert.True(IsDrawn(-1000, 4000) AndAlso IsDrawn(-2000, 0))
                   Assert.False(IsDrawn(4000, 2000))
                   Ui.Click(Ui.Form.Bnt_Vpst1)
                   Assert.False(IsDrawn(-1000, 4000) OrElse IsDrawn(-2000, 0))
               End Sub)
    End Sub
End Class
