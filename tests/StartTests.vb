''' <summary>
''' The window as it starts, Help > About and Help > Read me.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensTheWindowAndMakesSW12()
        Ui.Run(Sub()
                   Assert.True(Ui.Form.Visible)
                   Assert.NotNull(Ui.Form.Icon)
                   Assert.NotNull(Ui.Form.PictureBox1.Image)
                   Assert.NotNull(Ui.Form.Bnt_Haut.Image)
               End Sub)
        Assert.True(Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "SW12")))
    End Sub

    <Fact>
    Public Sub AboutShowsLogoAndDescription()
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.AboutToolStripMenuItem)
                   Dim about As AboutBox1 = Application.OpenForms.OfType(Of AboutBox1)().Single()
                   Assert.NotNull(about.LogoPictureBox.Image)
                   Assert.Contains("rx3", about.TextBoxDescription.Text)
                   about.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ReadMeAsksForAlireBesideTheProgram()
        ' Mono's shell cannot open a document (Process.Start of a .txt fails inside Mono itself),
        ' so this checks the file the program asks for: Alire.txt beside the program.
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Form1).Assembly.CodeBase).LocalPath), "Alire.txt")))
        Ui.Run(Sub() Ui.Click(Ui.Form.ReadMeToolStripMenuItem))
    End Sub
End Class
