''' <summary>
''' Viewing a part's texture on the Textures tab, and importing a DDS texture into
''' the container.
''' </summary>
Public Class TextureTests
    Private Shared ReadOnly Dxt5Block As Byte() = {255, 255, 0, 0, 0, 0, 0, 0, 0, &HF8, 0, &HF8, 0, 0, 0, 0}
    Private Shared ReadOnly Dxt1Block As Byte() = {0, &HF8, 0, &HF8, 0, 0, 0, 0}

    ''' <summary>
    ''' Texture 0 as given, texture 1 a DXT1 8x8 of two mipmaps; one part with diffuse texture 1 and
    ''' ambient texture 0; one light.
    ''' </summary>
    Private Shared Function Stadium(ByVal name As String, ByVal dxt5 As Boolean, ByVal size As Integer, ByVal mipmaps As Integer) As Rx3File
        Dim f As New Rx3File
        f.AddTexture(dxt5, size, size, mipmaps)
        f.AddTexture(False, 8, 8, 2)
        f.AddPart(32, New Single() {0, 0, 0, 100, 0, 0, 0, 100, 0}, New Integer() {0, 1, 2}, 1, 0)
        f.AddLight(1, 2, 3)
        f.Save(Path.Combine(Ui.Work, name))
        Return f
    End Function

    Private Shared Sub OpenAndSelect(ByVal name As String)
        Ui.Files.Enqueue(Path.Combine(Ui.Work, name))
        Ui.Run(Sub() Ui.Click(Ui.Form.OpenRwxStaduim2012ToolStripMenuItem))
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 0)
    End Sub

    ''' <summary>A DDS file: the 128-byte header naming fourCC, then three mipmaps of the solid red block.</summary>
    Private Shared Function Dds(ByVal name As String, ByVal fourCC As String, ByVal size As Integer) As String
        Dim block As Byte() = If(fourCC = "DXT5", Dxt5Block, Dxt1Block)
        Dim s As New MemoryStream
        Dim w As New BinaryWriter(s)
        w.Write(System.Text.Encoding.ASCII.GetBytes("DDS "))
        w.Write(124) : w.Write(&HA1007) : w.Write(size) : w.Write(size) : w.Write((size \ 4) * (size \ 4) * block.Length)
        w.Write(0) : w.Write(3) : w.Write(New Byte(43) {})
        w.Write(32) : w.Write(4) : w.Write(System.Text.Encoding.ASCII.GetBytes(fourCC)) : w.Write(New Byte(19) {})
        w.Write(&H401008) : w.Write(New Byte(15) {})
        For m As Integer = 0 To 2
            For b As Integer = 1 To (size >> (2 + m)) * (size >> (2 + m))
                w.Write(block)
            Next
        Next
        w.Flush()
        Dim p As String = Path.Combine(Ui.Work, name)
        File.WriteAllBytes(p, s.ToArray())
        Return p
    End Function

    Private Shared Function Fields() As String()
        Dim w As Form1 = Ui.Form
        Return {w.Txtb01.Text, w.Txtb02.Text, w.Txtb03.Text, w.Txtb04.Text, w.Txtb05.Text, w.Txtb10.Text, w.Txtb11.Text}
    End Function

    <Fact>
    Public Sub ViewDecodesTheTextureWithItsHeaderAndMipmapHeaders()
        Dim f As Rx3File = Stadium("view.rx3", True, 16, 3)
        ' The first block of the DXT1 texture from red to blue, its first row indices 0, 1, 2, 3;
        ' the second from blue to red (three-colour mode), the same indices.
        Dim bytes As Byte() = File.ReadAllBytes(Path.Combine(Ui.Work, "view.rx3"))
        Array.Copy(New Byte() {0, &HF8, &H1F, 0, &HE4}, 0, bytes, f.At("Textures")(1) + 32, 5)
        Array.Copy(New Byte() {&H1F, 0, 0, &HF8, &HE4}, 0, bytes, f.At("Textures")(1) + 40, 5)
        File.WriteAllBytes(Path.Combine(Ui.Work, "view.rx3"), bytes)
        OpenAndSelect("view.rx3")
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Ui.Click(w.Tchb1)
                   ' The diffuse texture: DXT1 8x8, two mipmaps (16 + 16 + 32 + 16 + 8 bytes).
                   Assert.Equal({"88", "8", "8", "2", "32", f.At("Textures")(1).ToString, "DxT1"}, Fields())
                   Assert.Equal({"0", "1"}, w.Lsb_mmh.Items.Cast(Of String)().ToArray())
                   ' Red (the 5-bit 31 widens to 254), blue, two thirds red, two thirds blue.
                   Dim b As Bitmap = CType(w.PicBx2.Image, Bitmap)
                   Assert.Equal(New Size(8, 8), b.Size)
                   Assert.Equal({Color.FromArgb(254, 0, 0), Color.FromArgb(0, 0, 254), Color.FromArgb(169, 0, 85), Color.FromArgb(85, 0, 169), Color.FromArgb(254, 0, 0)},
                                {b.GetPixel(0, 0), b.GetPixel(1, 0), b.GetPixel(2, 0), b.GetPixel(3, 0), b.GetPixel(5, 6)})
                   ' Blue, red, their midpoint, black.
                   Assert.Equal({Color.FromArgb(0, 0, 254), Color.FromArgb(254, 0, 0), Color.FromArgb(127, 0, 127), Color.FromArgb(0, 0, 0)},
                                {b.GetPixel(4, 0), b.GetPixel(5, 0), b.GetPixel(6, 0), b.GetPixel(7, 0)})
                   ' Mipmap 1 (4x4): pitch 8, one block row, 8 bytes.
                   w.Lsb_mmh.SelectedIndex = 1
                   Assert.Equal({"8", "1", "8", "0"}, {w.Txtb06.Text, w.Txtb07.Text, w.Txtb08.Text, w.Txtb09.Text})

                   ' The ambient texture, DXT5 16x16 of three mipmaps, with its alpha.
                   Ui.Click(w.Tchb2)
                   Assert.False(w.Tchb1.Checked)
                   Ui.Click(w.Ckb5)
                   Assert.Equal({"400", "16", "16", "3", "256", f.At("Textures")(0).ToString, "DxT5"}, Fields())
                   Assert.Equal({"0", "1", "2"}, w.Lsb_mmh.Items.Cast(Of String)().ToArray())
                   b = CType(w.PicBx2.Image, Bitmap)
                   Assert.Equal(New Size(16, 16), b.Size)
                   Assert.Equal(Color.FromArgb(255, 254, 0, 0).ToArgb, b.GetPixel(13, 9).ToArgb)
                   w.Lsb_mmh.SelectedIndex = 2
                   Assert.Equal({"16", "1", "16", "0"}, {w.Txtb06.Text, w.Txtb07.Text, w.Txtb08.Text, w.Txtb09.Text})
                   Ui.Click(w.Ckb5)
                   Ui.Click(w.Tchb2)
                   Assert.Null(w.PicBx2.Image)
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportDxt5WritesTheTextureIntoTheContainerAndReloadsIt()
        Stadium("import.rx3", False, 8, 2)
        OpenAndSelect("import.rx3")
        Ui.Files.Enqueue(Dds("red5.dds", "DXT5", 512))
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Ui.Form.RB2_tex.Checked = True
                   Ui.Click(Ui.Form.Bnt_ImportDxt5)
               End Sub)
        Assert.Empty(Ui.Messages)
        ' The ambient texture 0 is now the DXT5 512x512 of three mipmaps: the file equals the
        ' container built with that texture.
        Dim documents As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim sw12 As String = Path.Combine(documents, "SW12", "import.rx3")
        Stadium("expected.rx3", True, 512, 3)
        Assert.Equal(File.ReadAllBytes(Path.Combine(Ui.Work, "expected.rx3")), File.ReadAllBytes(sw12))
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Assert.Equal(documents & "\SW12\import.rx3", w.TSSLabel1.Text)
                   Assert.Equal(New FileInfo(sw12).Length.ToString, w.Bal_Txb14.Text)
                   Assert.Equal({"0", "1", "0"}, {w.Ps_Txb04.Text, w.Ps_Txb08.Text, w.Ps_Txb09.Text})
                   w.RB1_tex.Checked = True
               End Sub)
        Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(sw12), "*.rtmp"))
    End Sub

    <Fact>
    Public Sub ImportRefusesADdsOfTheWrongKindOrSize()
        Stadium("refuse.rx3", False, 8, 2)
        Dim before As Byte() = File.ReadAllBytes(Path.Combine(Ui.Work, "refuse.rx3"))
        OpenAndSelect("refuse.rx3")
        Ui.Run(Sub() Ui.Form.RB1_tex.Checked = True)
        ' Each button takes one kind and size; a refused file is left out and the reload that
        ' follows finds no new container, which shows the button's error message.
        Dim tries As New List(Of Tuple(Of Button, String, String)) From {
            Tuple.Create(Ui.Form.Bnt_ImportDxt5, Dds("dxt1-512.dds", "DXT1", 512), "Error texture Dxt5 512x512"),
            Tuple.Create(Ui.Form.Bnt_ImportDxt1, Dds("dxt5-512.dds", "DXT5", 512), "Error texture Dxt1 512x512"),
            Tuple.Create(Ui.Form.Bnt_ImportDxt5256, Dds("dxt5-512.dds", "DXT5", 512), "Error texture Dxt5 256x256"),
            Tuple.Create(Ui.Form.Bnt_ImportDxt1256, Dds("dxt1-512.dds", "DXT1", 512), "Error texture Dxt1 256x256")}
        For Each t As Tuple(Of Button, String, String) In tries
            Ui.Messages.Clear()
            Ui.Files.Enqueue(t.Item2)
            Ui.Run(Sub() Ui.Click(t.Item1))
            Assert.Equal(1, Ui.Messages.Count)
            Assert.StartsWith(t.Item3, Ui.Messages(0))
        Next
        Assert.Equal(before, File.ReadAllBytes(Path.Combine(Ui.Work, "refuse.rx3")))
        Ui.Run(Sub() Assert.Equal(Path.Combine(Ui.Work, "refuse.rx3"), Ui.Form.TSSLabel1.Text))
    End Sub
End Class
