Imports System.Reflection

Public Class OpenRx3Tests
    ''' <summary>
    ''' Three parts (formats 32, 28, 32) in two groups; part 0 and 1 share diffuse texture 0, all
    ''' three share ambient texture 1. Two textures, two lights, one collision group.
    ''' </summary>
    Private Shared Function Stadium(ByVal name As String) As Rx3File
        Dim f As New Rx3File
        f.AddTexture(False, 8, 8, 2)
        f.AddTexture(True, 16, 16, 3)
        f.AddGroup(-10, -10, -10, 10, 10, 10)
        f.AddPart(32, New Single() {0, 0, 0, 100, 0, 0, 0, 100, 0}, New Integer() {0, 1, 2}, 0, 1)
        f.AddPart(28, New Single() {0, 0, 0, 50, 0, 0, 50, 50, 0, 0, 50, 0}, New Integer() {0, 1, 2, 2, 3, 0}, 0, 1)
        f.AddGroup(-20, -20, -20, 20, 20, 20)
        f.AddPart(32, New Single() {1, 2, 3, 4, 5, 6, 7, 8, 9}, New Integer() {0, 1, 2}, 1, 1)
        f.AddLight(1.5F, 2.5F, 3.5F)
        f.AddLight(-4, 5, -6)
        f.AddCollision("coll", New Single() {0, 0, 0, 1, 0, 0, 0, 1, 0})
        f.Save(Path.Combine(Ui.Work, name))
        Return f
    End Function

    Private Shared Sub Open(ByVal name As String)
        Ui.Files.Enqueue(Path.Combine(Ui.Work, name))
        Ui.Run(Sub() Ui.Click(Ui.Form.OpenRwxStaduim2012ToolStripMenuItem))
    End Sub

    <Fact>
    Public Sub OpenReadsHeaderSectionsPartsLightsAndRender()
        Stadium("open.rx3")
        Open("open.rx3")
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Dim length As String = New FileInfo(Path.Combine(Ui.Work, "open.rx3")).Length.ToString
                   Assert.Equal(Path.Combine(Ui.Work, "open.rx3"), w.TSSLabel1.Text)
                   Assert.Equal({"0", "16777472", length, "18"}, {w.TSSLabel2.Text, w.TSSLabel3.Text, w.TSSLabel4.Text, w.TSSLabel5.Text})
                   ' 16 table entries: the texture descriptions follow them at 48 + 256, the
                   ' index descriptions 16 + 2 * 16 bytes later.
                   Assert.Equal({"2", "0", "0", "3", "3", "0", "2", "1", "3", "2", "0", "352", "304", length},
                                {w.Bal_Txb01.Text, w.Bal_Txb02.Text, w.Bal_Txb03.Text, w.Bal_Txb04.Text, w.Bal_Txb05.Text, w.Bal_Txb06.Text, w.Bal_Txb07.Text,
                                 w.Bal_Txb08.Text, w.Bal_Txb09.Text, w.Bal_Txb10.Text, w.Bal_Txb11.Text, w.Bal_Txb12.Text, w.Bal_Txb13.Text, w.Bal_Txb14.Text})
                   Assert.Equal({"Part 0", "Part 1", "Part 2"}, w.Chk1.Items.Cast(Of String)().ToArray())
                   Dim lights As Single(,) = CType(GetType(Form1).GetField("LightsData", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w), Single(,))
                   Assert.Equal({1.5F, 2.5F, 3.5F, -4, 5, -6}, {lights(0, 1), lights(0, 2), lights(0, 3), lights(1, 1), lights(1, 2), lights(1, 3)})
                   Assert.Equal(New Integer(,) {{0, 1}, {0, 1}, {1, 1}}, BRenderReader.M_T)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenRefusesAFileWithoutThe2012Signature()
        Stadium("good.rx3")
        Open("good.rx3")
        Dim p As String = Path.Combine(Ui.Work, "old.rx3")
        File.WriteAllBytes(p, New Byte() {1, 2, 3, 4, 5, 6, 7, 8})
        Ui.Messages.Clear()
        Open("old.rx3")
        Assert.Equal({"It's not a 2012 rx3 file"}, Ui.Messages.ToArray())
        Ui.Run(Sub() Assert.Equal(0, Ui.Form.Chk1.Items.Count))
        ' Close then copies nothing over the file opened before.
        Dim good As Byte() = File.ReadAllBytes(Path.Combine(Ui.Work, "good.rx3"))
        Ui.Run(Sub() Ui.Click(Ui.Form.CloseToolStripMenuItem))
        Assert.Equal(good, File.ReadAllBytes(Path.Combine(Ui.Work, "good.rx3")))
    End Sub

    <Fact>
    Public Sub SelectingAPartShowsItsFieldsAndThePartsSharingItsTextures()
        Dim f As Rx3File = Stadium("select.rx3")
        Open("select.rx3")
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 1)
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Assert.Equal({"1", "1", f.At("Part")(1).ToString, f.At("Vertices")(1).ToString, f.At("Indices")(1).ToString, "128", "32", "28", "0", "1"},
                                {w.Ps_Txb04.Text, w.Ps_Txb03.Text, w.TSSLabel9.Text, w.Ps_Txb01.Text, w.Ps_Txb02.Text, w.Ps_Txb06.Text, w.Ps_Txb07.Text, w.Ps_Txb05.Text, w.Ps_Txb08.Text, w.Ps_Txb09.Text})
                   Assert.Equal({0, 1}, w.lsb_samtex.Items.Cast(Of Integer)().ToArray())
                   Assert.Equal({0, 1, 2}, w.lsb_samtex1.Items.Cast(Of Integer)().ToArray())
               End Sub)
        Ui.Run(Sub() Ui.Form.Chk1.SelectedIndex = 2)
        Ui.Run(Sub()
                   Dim w As Form1 = Ui.Form
                   Assert.Equal({"2", "2", f.At("Part")(2).ToString, "112", "32", "32", "1", "1"},
                                {w.Ps_Txb04.Text, w.Ps_Txb03.Text, w.TSSLabel9.Text, w.Ps_Txb06.Text, w.Ps_Txb07.Text, w.Ps_Txb05.Text, w.Ps_Txb08.Text, w.Ps_Txb09.Text})
                   Assert.Equal({2}, w.lsb_samtex.Items.Cast(Of Integer)().ToArray())
                   Assert.Equal({0, 1, 2}, w.lsb_samtex1.Items.Cast(Of Integer)().ToArray())
               End Sub)
    End Sub
End Class
