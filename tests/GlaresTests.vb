Imports System.Xml

''' <summary>
''' A glares file (.lnx) opened, an entry's vCenter points viewed from the top (Rb1:
''' a point is x, z), moved and saved.
''' </summary>
Public Class GlaresTests
    ''' <summary>
    ''' The entries are the children of particleEffect; every brace group of a tag's vCenter is one
    ''' point, the entry's own tag included.
    ''' </summary>
    Private Shared Function GlaresFile(ByVal name As String) As String
        Dim p As String = Path.Combine(Ui.Work, name)
        File.WriteAllText(p, "<?xml version=""1.0""?><glares><particleEffect>" &
            "<mirror1 vCenter=""{3000, 10, 3000}""><emitter vCenter=""{1000, 20, 1000} {2000, 30, 1000}"" size=""4"" /><emitter vCenter=""{-1000, 40, -2000}"" /></mirror1>" &
            "<mirror2><emitter vCenter=""{5, 6, 7}"" /></mirror2>" &
            "</particleEffect></glares>")
        Return p
    End Function

    <Fact>
    Public Sub OpenGlaresChecksFile()
        Dim p As String = GlaresFile("glares-open.lnx")
        Ui.Files.Enqueue(p)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Ui.Messages.Clear()
                   Ui.Click(Ui.Form.ToolStripMenuItem2)
                   Assert.Empty(Ui.Messages)
                   Assert.Equal(p, Ui.Form.TSSLabel11.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenRefusesFileWithoutParticleEffects()
        Dim none As String = Path.Combine(Ui.Work, "glares-none.lnx")
        File.WriteAllText(none, "<?xml version=""1.0""?><glares><mirror1 vCenter=""{1, 2, 3}"" /></glares>")
        Dim empty As String = Path.Combine(Ui.Work, "glares-empty.lnx")
        File.WriteAllText(empty, "<?xml version=""1.0""?><glares><particleEffect /></glares>")
        Ui.Files.Enqueue(GlaresFile("glares-good.lnx"))
        Ui.Files.Enqueue(none)
        Ui.Files.Enqueue(empty)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.ToolStripMenuItem2)
                   Ui.Messages.Clear()
                   Ui.Click(Ui.Form.ToolStripMenuItem2)
                   Assert.Equal("", Ui.Form.TSSLabel11.Text)
                   Ui.Click(Ui.Form.ToolStripMenuItem2)
                   Assert.Equal("", Ui.Form.TSSLabel11.Text)
                   Assert.Equal({"No Glares file!", "No Glares file!"}, Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewMoveAndSaveGlares()
        Dim p As String = GlaresFile("glares-view.lnx")
        Call New Rx3File().Save(Path.Combine(Ui.Work, "glares.rx3"))
        View.Open("glares.rx3")
        Ui.Files.Enqueue(p)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Ui.Click(Ui.Form.ToolStripMenuItem2)
                   Ui.Click(Ui.Form.ToolsToolStripMenuItem)
                   Ui.Click(Ui.Form.ViewGlaresToolStripMenuItem)
                   Assert.Equal({"mirror1", "mirror2"}, Ui.Form.lst_bound.Items.Cast(Of String)())
                   Ui.Form.lst_bound.SelectedIndex = 0
               End Sub)
        Ui.Run(Sub()
                   Assert.Equal(Enumerable.Repeat(Color.Yellow.ToArgb(), 4), {View.Drawn(3000, 3000), View.Drawn(1000, 1000), View.Drawn(2000, 1000), View.Drawn(-1000, -2000)}.Select(Function(c) c.ToArgb()))
                   View.RightDrag(1000, 1000, 2000, 1000)
                   Ui.Form.NumUpD1.Value = 100
                   Ui.Click(Ui.Form.Bnt_droite)
                   Ui.Messages.Clear()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Assert.Equal({"Do you want save your modifications?"}, Ui.Messages)
               End Sub)
        Dim doc As New XmlDocument
        doc.Load(p)
        Assert.Equal("{3000.00000000,10.00000,3000.00000000}", doc.GetElementsByTagName("mirror1")(0).Attributes("vCenter").Value)
        Dim tags As XmlNodeList = doc.GetElementsByTagName("emitter")
        Assert.Equal("{1100.00000000,20.00000,1000.00000000} {2100.00000000,30.00000,1000.00000000}", tags(0).Attributes("vCenter").Value)
        Assert.Equal("4", tags(0).Attributes("size").Value)
        Assert.Equal("{-1000.00000000,40.00000,-2000.00000000}", tags(1).Attributes("vCenter").Value)
        Assert.Equal("{5, 6, 7}", tags(2).Attributes("vCenter").Value)
    End Sub
End Class
