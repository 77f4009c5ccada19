''' <summary>
''' A crowd file opened, its seats viewed, moved and saved, and the seat values of
''' the Crowd tab written. Seats are viewed from the top (Rb1: a seat is the point x, z).
''' </summary>
Public Class CrowdTests
    ' Per seat: x, y, z, orientation, then the three Singles in file order (read as crowd_lum02,
    ' crowd_lum01, crowd_lum03).
    Private Shared ReadOnly Seats As Single()() = {
        New Single() {1000, 5, 1000, 10, 0.21, 0.31, 0.41},
        New Single() {2000, 6, 1000, 20, 0.22, 0.32, 0.42},
        New Single() {-1000, 7, -2000, 30, 0.23, 0.33, 0.43}}

    ''' <summary>
    ''' A crowd file of the three seats, x and z moved by shift: 8-byte header, 42-byte records, a
    ''' closing word.
    ''' </summary>
    Private Shared Function CrowdFile(ByVal name As String, Optional ByVal shift As Single = 0) As String
        ' Header of 4 + 1 + 1 + 2 = 8 bytes, then per seat a Short (2), four Singles (16), three
        ' Int32 (12) and three Singles (12), making the 42-byte record that Field steps over; with
        ' three seats the file is 8 + 126 + 2 = 136 bytes.
        Dim p As String = Path.Combine(Ui.Work, name)
        Using w As New BinaryWriter(File.Create(p))
            w.Write(1146573379) : w.Write(CByte(3)) : w.Write(CByte(1)) : w.Write(CUShort(Seats.Length))
            For i As Integer = 0 To Seats.Length - 1
                w.Write(CShort(0))
                ' Only f = 0 (x) and f = 2 (z) get the shift, so for shift 500 seat 0 is written x
                ' 1500, y 5, z 1500, orientation 10; behind the leading Short these land at record
                ' offsets 2, 6, 10 and 14.
                For f As Integer = 0 To 3 : w.Write(Seats(i)(f) + If(f Mod 2 = 0, shift, 0)) : Next
                ' The three words sit at offsets 18, 22 and 26; the first counts up by seat
                ' (crowd_SeatHA), the third is crowd_07, whose top byte is 2 * (i + 1) when read
                ' little-endian, e.g. &H6000000 gives byte 3 = 6 for seat 2.
                w.Write(&H14000000 + i) : w.Write(&H1000000 * (i + 1)) : w.Write(&H2000000 * (i + 1))
                ' These Singles take offsets 30, 34 and 38, which SeatValuesWrittenAndSaved reads
                ' back.
                For f As Integer = 4 To 6 : w.Write(Seats(i)(f)) : Next
            Next
            ' The closing Short follows the last record.
            w.Write(CShort(0))
        End Using
        Return p
    End Function

    ''' <summary>Opens an empty rx3 and the crowd file, views the crowds and selects seats 0 and 1.</summary>
    Private Shared Function ViewAndSelect(ByVal name As String) As String
        Dim p As String = CrowdFile(name)
        ' An empty rx3 is opened first, and the crowd file is then loaded through the File menu
        ' with the view already open.
        Call New Rx3File().Save(Path.Combine(Ui.Work, "crowd.rx3"))
        View.Open("crowd.rx3")
        ' The queued path is the one the next open command reads, as OpenCrowdReadsSeats checks
        ' through TSSLabel17.
        Ui.Files.Enqueue(p)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Ui.Click(Ui.Form.ToolStripMenuItem1)
                   Ui.Click(Ui.Form.ToolsToolStripMenuItem)
                   Ui.Click(Ui.Form.ViewCrowdsToolStripMenuItem)
                   ' The seats are drawn with the orange marker brush of LoadLigths.LoadSpots, one
                   ' at each seat's (x, z).
                   Assert.Equal(Enumerable.Repeat(Color.Orange.ToArgb(), 3), Seats.Select(Function(s) View.Drawn(s(0), s(2)).ToArgb()))
                   ' The box from (1000, 1000) to (2000, 1000) holds seats 0 and 1, both at z
                   ' 1000, and leaves seat 2 at (-1000, -2000) out; later tests rely on exactly
                   ' two seats being selected.
                   View.RightDrag(1000, 1000, 2000, 1000)
               End Sub)
        Return p
    End Function

    ''' <summary>
    ''' Four bytes at 8 + 42 * seat + offset, e.g. seat 1's z is at 8 + 42 + 10 = 60.
    ''' </summary>
    Private Shared Function Field(ByVal p As String, ByVal seat As Integer, ByVal offset As Integer) As Byte()
        Return File.ReadAllBytes(p).Skip(8 + 42 * seat + offset).Take(4).ToArray()
    End Function

    <Fact>
    Public Sub OpenCrowdReadsSeats()
        Dim p As String = CrowdFile("crowd-open.dat")
        Ui.Files.Enqueue(p)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Ui.Click(Ui.Form.ToolStripMenuItem1)
                   Assert.Equal(p, Ui.Form.TSSLabel17.Text)
                   Assert.Equal(3, crowd_length)
                   Assert.Equal({1000.0F, 2000, -1000}, crowd_x)
                   Assert.Equal({1000.0F, 1000, -2000}, crowd_z)
                   Assert.Equal({10.0F, 20, 30}, crowd_orientation)
                   ' The first Int32 of each record, at offset 18, is read as is.
                   Assert.Equal({&H14000000, &H14000001, &H14000002}, crowd_SeatHA)
                   ' crowd_07 is the third Int32 of the record, the second one is not checked.
                   Assert.Equal({&H2000000, &H4000000, &H6000000}, crowd_07)
                   Assert.Equal({0.21F, 0.22F, 0.23F}, crowd_lum02)
                   Assert.Equal({0.31F, 0.32F, 0.33F}, crowd_lum01)
                   Assert.Equal({0.41F, 0.42F, 0.43F}, crowd_lum03)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenRefusesNonCrowdFile()
        Dim p As String = Path.Combine(Ui.Work, "crowd-other.dat")
        File.WriteAllBytes(p, New Byte() {1, 2, 3, 4, 5, 6, 7, 8})
        Ui.Files.Enqueue(p)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   ' Messages are cleared after the File menu opens, so only what the open command
                   ' shows is compared.
                   Ui.Messages.Clear()
                   Ui.Click(Ui.Form.ToolStripMenuItem1)
                   Assert.Equal({"It's not a crowd file!"}, Ui.Messages)
                   ' The refused file leaves the label empty.
                   Assert.Equal("", Ui.Form.TSSLabel17.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewMoveAndSaveSeats()
        Dim p As String = ViewAndSelect("crowd-view.dat")
        Ui.Run(Sub()
                   Assert.Equal(2, Ui.Form.Lsb_Crowd.Items.Count)
                   Assert.StartsWith("Orientation: 10 Seat color: 0,0,0  Home/Away: 20", CStr(Ui.Form.Lsb_Crowd.Items(0)))
                   Assert.Equal("Orientation: 20 Luminance: (0.22) ( 0.32) (0.42)", CStr(Ui.Form.Lst_MParline.Items(1)))
                   ' With a step of 100, Bnt_Haut adds 100 to z of each selected seat.
                   Ui.Form.NumUpD1.Value = 100
                   Ui.Click(Ui.Form.Bnt_Haut)
                   Ui.Messages.Clear()
                   ' Leaving the view through the Tools menu asks to save, and the file is then
                   ' read back below.
                   Ui.Click(Ui.Form.ToolsToolStripMenuItem)
                   Assert.Equal({"Do you want save your modifications?"}, Ui.Messages)
               End Sub)
        For i As Integer = 0 To 2
            Assert.Equal(Seats(i)(0), BitConverter.ToSingle(Field(p, i, 2), 0))
            ' Seat 0's z goes from 1000 to 1100 and seat 1's likewise; seat 2, not selected, keeps
            ' -2000.
            Assert.Equal(Seats(i)(2) + If(i < 2, 100, 0), BitConverter.ToSingle(Field(p, i, 10), 0))
        Next
        ' Another crowd file opened with the view on: its own seats are shown, moved and saved.
        Dim q As String = CrowdFile("crowd-next.dat", 500)
        Ui.Files.Enqueue(q)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Ui.Click(Ui.Form.ToolStripMenuItem1)
                   ' The markers sit at the shifted places, so the view shows the newly opened
                   ' file's seats.
                   Assert.Equal(Enumerable.Repeat(Color.Orange.ToArgb(), 3), Seats.Select(Function(s) View.Drawn(s(0) + 500, s(2) + 500).ToArgb()))
                   ' A zero-size box at (1500, 1500) selects only seat 0; seat 1 is at (2500,
                   ' 1500).
                   View.RightDrag(1500, 1500, 1500, 1500)
                   ' NumUpD1 still holds 100 from the first part, so seat 0's z goes from 1500 to
                   ' 1600.
                   Ui.Click(Ui.Form.Bnt_Haut)
                   Ui.Click(Ui.Form.ToolsToolStripMenuItem)
               End Sub)
        For i As Integer = 0 To 2
            Assert.Equal({Seats(i)(0) + 500, Seats(i)(2) + 500 + If(i = 0, 100, 0)}, {BitConverter.ToSingle(Field(q, i, 2), 0), BitConverter.ToSingle(Field(q, i, 10), 0)})
        Next
    End Sub

    <Fact>
    Public Sub SeatValuesWrittenAndSaved()
        Dim p As String = ViewAndSelect("crowd-values.dat")
        Dim saved As String = Path.Combine(Ui.Work, "crowd-selected.dat")
        ' One value each for Button3 to Button18, in that order.
        Dim orientations As Single() = {90, 110, 135, 155, -180, -155, -135, -110, -90, -65, -45, -23, 0.87, 24, 46, 65}
        Ui.Run(Sub()
                   For n As Integer = 3 To 18
                       Ui.Click(Ui.Form.Controls.Find("Button" & n, True)(0))
                       ' Seat 1's orientation is read from the file right after each click, with
                       ' no save prompt between.
                       Assert.Equal(orientations(n - 3), BitConverter.ToSingle(Field(p, 1, 14), 0))
                   Next
                   ' With no orientation picked, Button22 changes nothing.
                   Ui.Form.CBox_orian.SelectedIndex = -1
                   Ui.Click(Ui.Form.Button22)
                   ' 65 is what Button18 left.
                   Assert.Equal(65.0F, BitConverter.ToSingle(Field(p, 1, 14), 0))
                   Ui.Form.CBox_orian.SelectedItem = "-45"
                   Ui.Click(Ui.Form.Button22)
                   Ui.Form.TkBar1.Value = 60
                   Ui.Click(Ui.Form.Button19)
                   Ui.Form.TkBar2.Value = 50
                   Ui.Click(Ui.Form.Btn_savecolor)
                   Ui.Form.TkBar3.Value = 20
                   ' TkBar1 60 ends as 0.6 at offset 38, TkBar2 50 as 0.5 at offset 34 and TkBar3
                   ' 20 as 0.2 at offset 30, the value divided by 100.
                   Ui.Click(Ui.Form.Button20)
                   Ui.Colour = Color.FromArgb(10, 20, 30)
                   ' The picked colour's red, green and blue land in the first three bytes of the
                   ' word at offset 18.
                   Ui.Click(Ui.Form.Bnt_seatColor)
                   Ui.Click(Ui.Form.Button21)
                   Ui.Form.CrowdBox.SelectedIndex = 0
                   Ui.Click(Ui.Form.Btn_radian)
                   Ui.Form.CbBox1.SelectedIndex = 1
                   Ui.Click(Ui.Form.Button23)
               End Sub)
        For i As Integer = 0 To 2
            Dim seatHA As Byte() = Field(p, i, 18)
            Assert.Equal(If(i < 2, -45.0F, 30.0F), BitConverter.ToSingle(Field(p, i, 14), 0))
            ' Seat 2 keeps &H14000002, whose little-endian bytes are 2, 0, 0, 20, so byte 3 is
            ' checked against exactly 20.
            Assert.Equal(If(i < 2, New Byte() {10, 20, 30}, New Byte() {2, 0, 0}), seatHA.Take(3))
            ' For the selected seats byte 3 is only known to lie between 13 and 23, so a range is
            ' checked.
            Assert.InRange(CInt(seatHA(3)), If(i < 2, 13, 20), If(i < 2, 23, 20))
            ' Seat 2 keeps byte 3 = 6 from &H6000000.
            Assert.Equal(If(i < 2, 62, 2 * (i + 1)), CInt(Field(p, i, 26)(3)))
            Assert.Equal(If(i < 2, 0.2F, Seats(i)(4)), BitConverter.ToSingle(Field(p, i, 30), 0))
            Assert.Equal(If(i < 2, 0.5F, Seats(i)(5)), BitConverter.ToSingle(Field(p, i, 34), 0))
            Assert.Equal(If(i < 2, 0.6F, Seats(i)(6)), BitConverter.ToSingle(Field(p, i, 38), 0))
        Next
        ' The same path is queued twice: once for Bnt_CrowdState to write, once for the open that
        ' reads it back.
        Ui.Files.Enqueue(saved)
        Ui.Files.Enqueue(saved)
        Ui.Run(Sub()
                   Ui.Click(Ui.Form.Bnt_CrowdState)
                   Ui.Click(Ui.Form.FileToolStripMenuItem)
                   Ui.Click(Ui.Form.ToolStripMenuItem1)
                   ' The written file holds only the two selected seats, with the values set
                   ' above.
                   Assert.Equal(2, crowd_length)
                   Assert.Equal({1000.0F, 2000}, crowd_x)
                   Assert.Equal({-45.0F, -45}, crowd_orientation)
                   Assert.Equal({0.2F, 0.2F}, crowd_lum02)
                   Assert.Equal({0.5F, 0.5F}, crowd_lum01)
                   Assert.Equal({0.6F, 0.6F}, crowd_lum03)
                   Assert.Equal(62, CInt(BitConverter.GetBytes(crowd_07(1))(3)))
                   Assert.Equal(New Byte() {10, 20, 30}, BitConverter.GetBytes(crowd_SeatHA(0)).Take(3))
               End Sub)
    End Sub
End Class
