Public Class StartTests
    <Fact>
    Public Sub OpenRefusesAnotherSignature()
        Dim p As String = Path.Combine(Ui.Work, "other.rx3")
        File.WriteAllBytes(p, New Byte() {1, 2, 3, 4, 5, 6, 7, 8})
        Ui.Files.Enqueue(p)
        Ui.Run(Sub() Ui.Click(Ui.Form.OpenRwxStaduim2012ToolStripMenuItem))
        Ui.Run(Sub() File.WriteAllText("/tmp/probe.txt", Ui.Form.TSSLabel1.Text & vbLf & String.Join(vbLf, Ui.Messages)))
    End Sub
End Class
