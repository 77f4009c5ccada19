' Loads a Rhino 3dm file and its layers into list boxes, opens an O file and shows its groups and
' parts as a tree, and imports a selected O part into the loaded rx3 file. Selecting a part in the
' tree fills text boxes with its offsets, counts and format. The preview and import handlers later
' read those boxes back with CInt, so a part must be selected before they run. Panel Pnl1 shows
' Obitmap, which PaintStaduim redraws after each change. Right-drag selects points from PointsList
' into PointSelectedList, Alt+left-drag moves the selected points, and the mouse wheel changes
' Zoom.
Imports System.Text.RegularExpressions
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "read rx3"


    'This Def reverse byte
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()

        ' Swaps the array in place from both ends toward the middle and returns the same array.
        ' For 4 bytes the loop runs with i = 0 and 1 and swaps (0,3) and then (1,2). The loop
        ' bound is evaluated once, so lowering highPos inside the loop does not shorten it.
        Dim i As Integer
        Dim highPos = inArray.Length - 1

        ' With an odd length the middle byte is swapped with itself. For 3 bytes the pairs are
        ' (0,2) and then (1,1).
        For i = 0 To highPos \ 2
            Dim temp As Byte = inArray(i)
            inArray(i) = inArray(highPos)
            inArray(highPos) = temp
            highPos -= 1
        Next i

        Return inArray
    End Function
    'This def convert to bigendian p0 in 32bit
    Private Function ToBigEndian32(ByVal p0 As Int32) As Int64

        ' BitConverter gives bytes in host order, and reversing them flips the byte order. On a
        ' little-endian host, p0 = 1 gives 01 00 00 00, which reverses to 00 00 00 01 and reads
        ' back as 16777216.
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)

        ' The value is read as unsigned and widened to Int64, so a swapped value with the top bit
        ' set stays positive. For example, p0 = 128 gives 2147483648.
        Dim i As Int64 = BitConverter.ToUInt32(bytes, 0)

        Return i
    End Function
    'This def convert to bigendian p0 in 16bit
    Private Function ToBigEndian16(ByVal p0 As Int16) As Int64

        ' Same swap on two bytes. On a little-endian host, p0 = 1 becomes 256, and p0 = -1 (FF FF)
        ' becomes 65535 because ToUInt16 reads the bytes as unsigned.
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)

        Dim i As Int64 = BitConverter.ToUInt16(bytes, 0)

        Return i
    End Function
    'This def convert to bigendian p0 in 32bit single ex -1,345 o -1346
    Private Function ToBigEndianSingle(ByVal p0 As Int32) As Single

        ' The swapped four bytes are reinterpreted as an IEEE single, not converted numerically.
        ' The result depends only on the bit pattern of p0.
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)

        Dim i As Single = BitConverter.ToSingle(bytes, 0)

        Return i
    End Function
#End Region
    'Get the part number of the part name rhino
    Private Function GetNumber(ByVal PartName As String) As Integer
        ' Every non-digit character is removed and the remaining digits are joined. "Part12" gives
        ' 12, and "a1b2" also gives 12.
        Dim r As Regex = New Regex("[\D]") '//Le "\D" correspond aux caractère non numérique
        Dim Truncated_result As String = r.Replace(PartName, "")
        ' CInt throws InvalidCastException when no digits are left and OverflowException when the
        ' digits exceed Integer range.
        Dim casint As Integer = CInt(Truncated_result)
        Return casint
    End Function

    'This function import 3dmfile and related layer and fill related list::::::::::::::::::::::::::::::::
    Private Sub BntImp3dm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BntImp3dm.Click
        ' The lists and boxes are emptied before the dialog opens, so they stay empty even when
        ' the user cancels.
        Lsb_3dmlayer.Items.Clear()
        Lsb_3dm.Items.Clear()
        Lsb_3dmind.Items.Clear()
        TextBox29.Text = ""
        TextBox30.Text = ""
        TextBox32.Text = ""
        TextBox38.Text = ""
        TextBox39.Text = ""
        TextBox40.Text = ""
        TextBox41.Text = ""
        TextBox42.Text = ""
        TextBox43.Text = ""
        TextBox44.Text = ""
        TextBox45.Text = ""
        TextBox46.Text = ""
        TextBox47.Text = ""

        With OFDial5
            .Filter = " Rhino files|*.3dm"
            .CheckFileExists = True
            .Multiselect = False
            .Title = "Open 3dm File"
        End With
        ' After OK, the path is stored in TSSLabel15 before reading. The layer handler reads the
        ' path back from that label, so the label must be filled first.
        If OFDial5.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Path As String = OFDial5.FileName.ToString
            ' DoEvents lets the form repaint once the dialog closes, before the read starts.
            Application.DoEvents()
            PgB1.Value = 0
            TSSLabel15.Text = Path
            read3dmtoO.Read3DMfile(Path)
        End If

    End Sub

    'This a FillLayer function fill 3dmfileListe according to selected Layer:::::::::::::::::::::::::::::::::::::::
    Private Sub Lsb_3dmlayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lsb_3dmlayer.SelectedIndexChanged
        ' An empty TSSLabel15 means no 3dm file has been opened yet. Without this check the layer
        ' read would get an empty path.
        If (TSSLabel15.Text = "") Then Exit Sub
        If Lsb_3dmlayer.SelectedIndex > -1 Then
            ' Only the per-layer lists and boxes 43 to 47 are cleared. The file-level boxes filled
            ' on import keep their values.
            Lsb_3dm.Items.Clear()
            Lsb_3dmind.Items.Clear()
            TextBox43.Text = ""
            TextBox44.Text = ""
            TextBox45.Text = ""
            TextBox46.Text = ""
            TextBox47.Text = ""
            PgB1.Value = 0
            Dim j As Integer = Lsb_3dmlayer.SelectedIndex
            ' The layer is passed by its position in Lsb_3dmlayer, together with the path taken
            ' from the label.
            read3dmtoO.read3DMLayer(TSSLabel15.Text, j)

        End If
    End Sub

    Private Sub O_bnt01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles O_bnt01.Click

        With OFileDial11
            .Filter = " O files|*.o"
            .Multiselect = False
            .CheckFileExists = True
            .Title = "Open O File"

        End With

        If OFileDial11.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' o_NetClasse is called before o_Oreader each time a file is chosen. The tree and
            ' counters built by TreeViewAdd are then based only on the new file.
            oFileAccess.o_NetClasse()
            OTSSLpath.Text = OFileDial11.FileName.ToString
            Dim FileNameInternal As String = System.IO.Path.GetFileNameWithoutExtension(OFileDial11.FileName.ToString)
            ' The reader takes its path from OTSSLpath. The AfterSelect, preview and import
            ' handlers later read the same label.
            oFileAccess.o_Oreader(OTSSLpath.Text)
            'Add node to treeview.
            TreeViewAdd()

        End If

    End Sub

    ''' <summary>
    ''' Builds a two-level tree: one node per group, and under it as many part nodes as o_GroupList
    ''' gives for that group. Part names are taken in order from o_PartStringList through a running
    ''' counter. With group counts [2, 3], group 0 gets parts 0 and 1, and group 1 gets parts 2, 3
    ''' and 4.
    ''' </summary>
    Private Sub TreeViewAdd()
        TVw1.Nodes.Clear()
        Dim nodecolpartsTemp As Integer = 0
        For j As Integer = 0 To oFileAccess.o_GroupList.Count - 1 '
            ' Group nodes are added in order, so node j is the group just added. The child loop
            ' can then address it as TVw1.Nodes(j).
            TVw1.Nodes.Add(oFileAccess.o_GroupStringList(j))
            Dim tempcl As Integer = oFileAccess.o_GroupList(j)
            For j0 As Integer = 0 To tempcl - 1 '

                TVw1.Nodes(j).Nodes.Add(oFileAccess.o_PartStringList(nodecolpartsTemp))
                nodecolpartsTemp = nodecolpartsTemp + 1
            Next
        Next
        ' After the tree is built, the counts and section lengths read from the O file are shown
        ' in boxes 1 to 10.
        OTextBox1.Text = oFileAccess.o_NombreDePart.ToString
        OTextBox2.Text = oFileAccess.o_NombreDeFSHName.ToString
        OTextBox3.Text = oFileAccess.o_NombreDeGroup.ToString
        OTextBox4.Text = oFileAccess.o_NombreDeBlock.ToString
        OTextBox5.Text = oFileAccess.o_BlockVariations.ToString
        OTextBox6.Text = oFileAccess.o_RDAllPartsLengh.ToString
        OTextBox7.Text = oFileAccess.o_RDFshLengh.ToString
        OTextBox8.Text = oFileAccess.o_RDGroupLengh.ToString
        OTextBox9.Text = oFileAccess.o_RDBlockLengh.ToString
        OTextBox10.Text = oFileAccess.o_RDDepPartsLengh.ToString
        OLabel11.Text = oFileAccess.o_FileNameInternal
    End Sub


    Private Sub TVw1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVw1.AfterSelect
        ' Level 0 is a group node and level 1 is a part node. Only part nodes load geometry.
        Dim nodeLevel As Integer = TVw1.SelectedNode.Level
        If nodeLevel > 0 Then
            ' The status labels hold the part's index within its group and the group's index.
            OTSSLtw2.Text = TVw1.SelectedNode.Index
            OTSSLtw1.Text = TVw1.SelectedNode.Parent.Index
            '-----------------------------------------Read geometry-------------------------------------------------------------------------------------------------

            oFileAccess.o_AfterSelected(OTSSLpath.Text, TVw1.SelectedNode.Parent.Index, TVw1.SelectedNode.Index)
            ' These boxes are what the preview, import and view handlers later read and convert
            ' with CInt.
            OTextBox11.Text = oFileAccess.o_SelectPart.ToString
            OTextBox16.Text = oFileAccess.o_SelectVerticeOffset.ToString
            OTextBox17.Text = oFileAccess.o_SelectIndiceOffset.ToString
            OTextBox13.Text = oFileAccess.o_SelectVerticeNb.ToString
            OTextBox14.Text = oFileAccess.o_SelectIndiceNb.ToString
            OTextBox18.Text = oFileAccess.o_SelectRenderOffset.ToString
            OTextBox15.Text = oFileAccess.o_SelectRenderLengh.ToString
            OTextBox12.Text = oFileAccess.o_SelectPartFormat.ToString
            ' o_SortLstring holds two entries per part, at positions SelectPart*2 and
            ' SelectPart*2+1. For part 3 these are positions 6 and 7.
            OLabel20.Text = oFileAccess.o_SortLstring.GetByIndex(oFileAccess.o_SelectPart * 2)
            Olabel21.Text = oFileAccess.o_SortLstring.GetByIndex(oFileAccess.o_SelectPart * 2 + 1)
            ' The keys of those two entries are converted to integers and shown plus 64. A key of
            ' 2 is shown as 66.
            Dim NumbLod As Integer = CInt(oFileAccess.o_SortLstring.GetKey(oFileAccess.o_SelectPart * 2))
            Dim NumbLod1 As Integer = CInt(oFileAccess.o_SortLstring.GetKey(oFileAccess.o_SelectPart * 2 + 1))
            Olabel22.Text = NumbLod + 64
            Olabel23.Text = NumbLod1 + 64
            OTextBox19.Text = oFileAccess.o_SelectFSHname
            ' The import caption is built only when an rx3 file is loaded (TSSLabel1) and a part
            ' is set. Otherwise the button asks for a part.
            If (TSSLabel1.Text <> "") And (OTextBox11.Text <> "") Then
                Dim FileNamefshRx3 As String = System.IO.Path.GetFileNameWithoutExtension(TSSLabel1.Text)

                Dim Datasrbuil As New System.Text.StringBuilder
                With Datasrbuil
                    .Append("Import this part in ")
                    .Append(FileNamefshRx3.ToString)
                    .Append(", ")
                    .Append("Part: ")
                    .Append(TSSLabelTexture)
                End With
                OBToImport.Text = Datasrbuil.ToString
                OBToImport.Refresh()
            Else
                OBToImport.Text = "Select a part"
            End If
            '------------------------------------------------------------------------------------------------------
            '-Call def loadopart in ogl control
            '-----------------------------------------------------------------------------------------------------
            If Me.ViewoPartToolStripMenuItem.CheckState = Windows.Forms.CheckState.Checked Then
                ' The preview needs the vertex offset. When the box is empty, the load is skipped
                ' and the viewport is not redrawn.
                If OTextBox16.Text <> "" Then 'offset vertice
                    Dim par As Integer = CInt(OTextBox16.Text) 'convert in integer
                    Dim LoadOpartlist As New LoadOpart()
                    ' The three radio states, zoom, track bar values, counts, offsets and format
                    ' are taken from the current UI. The boxes filled above are parsed again here.
                    LoadOpartlist.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked,
                                         Zoom, par, OTSSLpath.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value,
                                         CInt(OTextBox13.Text), CInt(OTextBox14.Text), CInt(OTextBox16.Text), CInt(OTextBox17.Text), CInt(OTextBox12.Text))
                    ' PaintStaduim redraws the viewport, and Obitmap is then reassigned as the
                    ' panel background so the new drawing is shown.
                    PaintStaduim()
                    Pnl1.BackgroundImage = Obitmap
                End If
            End If
            '------------------------------------------------------------------------------------------------------
        Else ' group node selected: reset textbox
            ' Only the status labels are cleared. The part boxes keep the last part's values, so
            ' OButton1 and the import still act on that part.
            OTSSLtw2.Text = ""
            OTSSLtw1.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Toggles the part preview by flipping the menu check, then repaints. PaintStaduim reads that
    ''' check when it draws.
    ''' </summary>
    Private Sub OButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OButton1.Click
        If OTextBox11.Text = "" Then
            MessageBox.Show("No part selected!", "Error part", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RtlReading, False)
            Exit Sub
        End If
        If Me.ViewoPartToolStripMenuItem.CheckState = Windows.Forms.CheckState.Checked Then
            Me.ViewoPartToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
            ' The part number is appended directly, so part 5 gives "View part5".
            OButton1.Text = "View part" + OTextBox11.Text
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        Else
            Me.ViewoPartToolStripMenuItem.CheckState = Windows.Forms.CheckState.Checked
            OButton1.Text = "Stop view part" + OTextBox11.Text
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub


    Private Sub OBToImport_Click(sender As Object, e As EventArgs) Handles OBToImport.Click
        ' OTextBox12 (the part format) is filled only after an O part is selected. Ps_Txb05 must
        ' hold the target rx3 part.
        If OTextBox12.Text = "" Then Exit Sub
        If Ps_Txb05.Text = "" Then
            MsgBox("No rx3 part selected")
            Exit Sub
        End If
        PgB1.MarqueeAnimationSpeed = 5
        ' The steps run in this order: transform the mesh, build the temporary rxb from the O
        ' file, then import. ImportOtoRxb receives all its numbers as arguments converted from the
        ' boxes.
        TransformMesh.Transform1Mesh()
        WriteVertices.MakeRxbTemp(OTSSLpath.Text, CInt(Ps_Txb05.Text))
        ' Each CInt throws if its box is empty or not numeric. In that case the import stops
        ' before ImportOtoRxb is called.
        Dim rxbnumbr As Integer = CInt(Ps_Txb04.Text) 'numb of rx3
        Dim rxb1partnumber As Integer = CInt(Ps_Txb06.Text) 'numb of part in rx3
        Dim rxb2partnumber As Integer = CInt(Ps_Txb07.Text) 'numb of part2 in rx3
        Dim rxbname As String = TSSLabel1.Text 'file name rx3
        Dim numblod As Integer = CInt(Ps_Txb01.Text) 'numb of Lod
        Dim numbvariation As Integer = CInt(Ps_Txb02.Text) 'numb of variation
        Dim numberPart As Integer = CInt(Bal_Txb12.Text) 'numb of O part 
        ImportationOPart.ImportOtoRxb(rxbnumbr, rxb1partnumber, rxb2partnumber, rxbname, numblod, numbvariation, numberPart)
        PgB1.Value = 0
        MessageBox.Show("Part succesfully imported!", "Part import", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
        ' The rx3 file is reloaded with the number in TSSLabel16, so the form shows the imported
        ' part.
        Rechargerlefichier(CInt(TSSLabel16.Text))
    End Sub

    Private Sub Bnt_ImpVide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_ImpVide.Click
        ' Only values 32 and 28 in Ps_Txb05 select a mesh builder: MakeRxb1mesh or MakeRxb1mesh28.
        ' Any other value does nothing.
        If Ps_Txb04.Text <> "" Then
            If CInt(Ps_Txb05.Text) = 32 Then

                Dim mesh32 As Integer = CInt(Ps_Txb05.Text)
                Dim rx3Enter As Integer = CInt(Ps_Txb04.Text)
                WriteVertices.MakeRxb1mesh(mesh32, rx3Enter)

                Dim rxbnumbr As Integer = CInt(Ps_Txb04.Text) 'numb of rx3
                Dim rxb1partnumber As Integer = CInt(Ps_Txb06.Text) 'numb of part in rx3
                Dim rxb2partnumber As Integer = CInt(Ps_Txb07.Text) 'numb of part2 in rx3
                Dim rxbname As String = TSSLabel1.Text 'file name rx3
                Dim numblod As Integer = CInt(Ps_Txb01.Text) 'numb of Lod
                Dim numbvariation As Integer = CInt(Ps_Txb02.Text) 'numb of variation
                Dim numberPart As Integer = CInt(Bal_Txb12.Text) 'numb of O part 
                ImportationOPart.ImportOtoRxb(rxbnumbr, rxb1partnumber, rxb2partnumber, rxbname, numblod, numbvariation, numberPart)
                MessageBox.Show("Part succesfully imported!", "Part import", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Rechargerlefichier(CInt(TSSLabel16.Text))
                PaintStaduim()
                Pnl1.BackgroundImage = Obitmap


                ' Writeempty runs after the reload and repaint. It is passed the rx3 path, the
                ' number in TSSLabel9 and the rx3 number.
                WriteData.Writeempty(TSSLabel1.Text, CInt(TSSLabel9.Text), CInt(Ps_Txb04.Text))
            ElseIf CInt(Ps_Txb05.Text) = 28 Then

                Dim mesh28 As Integer = CInt(Ps_Txb05.Text)
                Dim rx3Enter As Integer = CInt(Ps_Txb04.Text)
                WriteVertices.MakeRxb1mesh28(mesh28, rx3Enter)

                Dim rxbnumbr As Integer = CInt(Ps_Txb04.Text) 'numb of rx3
                Dim rxb1partnumber As Integer = CInt(Ps_Txb06.Text) 'numb of part in rx3
                Dim rxb2partnumber As Integer = CInt(Ps_Txb07.Text) 'numb of part2 in rx3
                Dim rxbname As String = TSSLabel1.Text 'file name rx3
                Dim numblod As Integer = CInt(Ps_Txb01.Text) 'numb of Lod
                Dim numbvariation As Integer = CInt(Ps_Txb02.Text) 'numb of variation
                Dim numberPart As Integer = CInt(Bal_Txb12.Text) 'numb of O part 
                ImportationOPart.ImportOtoRxb(rxbnumbr, rxb1partnumber, rxb2partnumber, rxbname, numblod, numbvariation, numberPart)
                MessageBox.Show("Part succesfully imported!", "Part import", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Rechargerlefichier(CInt(TSSLabel16.Text))
                PaintStaduim()
                Pnl1.BackgroundImage = Obitmap

                ' Same final write as the 32 branch, with the same arguments.
                WriteData.Writeempty(TSSLabel1.Text, CInt(TSSLabel9.Text), CInt(Ps_Txb04.Text))
            End If


        End If
    End Sub

    '-------------------------------------------mouse function------------------------------------------------
    Private Sub Pnl1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pnl1.MouseDown
        ' A right press starts a rubber-band selection anchored at the press point. The rectangle
        ' starts with zero size.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SelectionDragging = True
            SelectionStart = e.Location
            SelectionRect.X = e.X
            SelectionRect.Y = e.Y
            SelectionRect.Height = 0
            SelectionRect.Width = 0

        End If
        If e.Button = MouseButtons.Left Then
            ' Alt+left drag moves the selected points. The press position is the first anchor,
            ' also when Alt is held only after the press, and nothing is recorded when no point
            ' is selected.
            If PointSelectedList.Count > 0 Then
                MyMousePoint.Clear()
                LePointQuiBougePas.X = e.X
                LePointQuiBougePas.Y = e.Y
                MyMousePoint.Add(LePointQuiBougePas)
            End If
        End If
    End Sub

    ''' <summary>
    ''' During a right drag, the rectangle is rebuilt on each move and the panel is invalidated, so
    ''' Pnl1_Paint draws the overlay.
    ''' </summary>
    Private Sub Pnl1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pnl1.MouseMove
        If SelectionDragging Then
            Pnl1.SuspendLayout()
            ' The rectangle spans the press point and the mouse whichever way the drag goes, so
            ' its width and height are never negative.
            SelectionRect = Rectangle.FromLTRB(Math.Min(SelectionStart.X, e.X), Math.Min(SelectionStart.Y, e.Y), Math.Max(SelectionStart.X, e.X), Math.Max(SelectionStart.Y, e.Y))
            Pnl1.ResumeLayout()
            Pnl1.Invalidate()
        End If
        ' The test is exact: Alt alone with only the left button. Alt+Shift, for example, does not
        ' move points.
        If (Control.ModifierKeys = Keys.Alt And e.Button = MouseButtons.Left) Then
            If PointSelectedList.Count > 0 Then
                'collect new data point
                MouseP01.X = e.X
                MouseP01.Y = e.Y
                ' Each move appends the mouse position. The shift uses only the last two
                ' positions, so movement builds up step by step from the anchor recorded on
                ' MouseDown.
                Dim Xclic As New PointF
                Xclic.X = MouseP01.X
                Xclic.Y = MouseP01.Y
                MyMousePoint.Add(Xclic)
                Dim oDico As New SortedList(Of Integer, PointF)
                For Each myPoint As Integer In PointSelectedList.Keys
                    Dim cnt As Integer = MyMousePoint.Count
                    Dim LePoint As PointF = PointsList(myPoint)
                    ' A one-pixel mouse move shifts points by 20 model units, and Y is negated. A
                    ' move from (100,50) to (103,48) gives x = 60 and y = 40.
                    Dim x As Single = (MyMousePoint(cnt - 1).X - MyMousePoint(cnt - 2).X) * 20
                    Dim y As Single = (MyMousePoint(cnt - 1).Y - MyMousePoint(cnt - 2).Y) * -20
                    TSSLabel12.Text = x.ToString
                    TSSLabel13.Text = y.ToString
                    Dim nePoint As New PointF
                    nePoint.X = LePoint.X + x
                    nePoint.Y = LePoint.Y + y
                    ' RemoveAt followed by Insert at the same index keeps every other point's
                    ' index. The keys in PointSelectedList therefore still refer to the right
                    ' points.
                    PointsList.RemoveAt(myPoint)
                    PointsList.Insert(myPoint, nePoint)
                    ' The new positions are collected in oDico and copied back after the loop,
                    ' because PointSelectedList is being enumerated inside it.
                    oDico.Add(myPoint, nePoint)
                Next
                PointSelectedList.Clear()
                For i As Integer = 0 To oDico.Count - 1
                    PointSelectedList.Add(oDico.Keys(i), oDico.Values(i))
                Next
                ' Modification records that points were edited.
                Modification = True
                oDico = Nothing
                PaintStaduim()
                Pnl1.BackgroundImage = Obitmap
            End If
        End If
    End Sub

    ''' <summary>
    ''' On release after a right drag, points whose panel position falls inside the rectangle are
    ''' selected. When Alt is held, they are removed from the selection instead.
    ''' </summary>
    Private Sub Pnl1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pnl1.MouseUp
        If SelectionDragging Then
            Dim currentpoint As Integer

            Dim appendModeselectionDragging As Boolean = False

            ' The test is exact: Ctrl alone or Alt alone keeps the current selection. Any other
            ' key state starts a new selection.
            If Control.ModifierKeys = Keys.Control Then
                appendModeselectionDragging = True
            End If
            If (Control.ModifierKeys = Keys.Alt) Then
                appendModeselectionDragging = True
            End If

            If appendModeselectionDragging = False Then
                PointSelectedList.Clear()
                Lst_MParline.Items.Clear()
                Lsb_Crowd.Items.Clear()
            End If

            Dim selectionRectdragging As RectangleF = SelectionRect
            For currentpoint = 0 To PointsList.Count - 1
                Dim ThisGrpPoint As PointF = PointsList(currentpoint)
                ' CalculPointF maps each model point to panel pixels with the same track bar
                ' values and zoom, so the hit test is done in screen coordinates.
                Dim ThisClientPoint As PointF = CalculPointF(ThisGrpPoint, Obitmap,
        TkBHauteur.Value, TkBLargeur.Value, Zoom)

                If selectionRectdragging.Contains(ThisClientPoint) = True Then
                    If (Control.ModifierKeys = Keys.Alt) = False Then 'ADD SELECTED POINT
                        ' The key check prevents a duplicate-key exception when a point is already
                        ' selected in append mode.
                        If PointSelectedList.ContainsKey(currentpoint) = False Then
                            PointSelectedList.Add(currentpoint, ThisGrpPoint)
                        End If
                    Else 'REMOVE SELECTED POINT
                        PointSelectedList.Remove(currentpoint)
                    End If
                End If

            Next currentpoint
            ' With the crowd view on, the crowd lists are rebuilt for each selected point, in
            ' ascending point order.
            If Me.ViewCrowdsToolStripMenuItem.CheckState = Windows.Forms.CheckState.Checked Then
                Lsb_Crowd.Items.Clear()
                Lst_MParline.Items.Clear()
                For Each pointNb As Integer In PointSelectedList.Keys

                    CrowdParticularity(pointNb)

                Next
            End If
            PointChangeColore(PointSelectedList)
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap

        End If
        ' e.Button is the button being released here. Releasing the left button with Alt held ends
        ' a move, and refreshVector then runs.
        If (Control.ModifierKeys = Keys.Alt And e.Button = MouseButtons.Left) Then
            refreshVector()
        End If
        ' Resetting to an empty rectangle and invalidating erases the overlay on the next paint.
        SelectionRect = Nothing
        SelectionDragging = False
        Pnl1.Invalidate()
    End Sub


    Private Sub Pnl1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pnl1.MouseWheel
        Dim delt As Integer = e.Delta
        If (e.Delta = 0) Then Exit Sub
        ' A negative Delta (wheel toward the user) increases Zoom. The steps are uneven: with
        ' Ctrl, one notch down and one up gives +1 - 0.5 = +0.5. Without Ctrl the steps are +0.1
        ' and -0.05.
        If Control.ModifierKeys = Keys.Control Then
            If delt < 0 Then
                Zoom = Zoom + 1
            Else
                Zoom = Zoom - 0.5
            End If
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        Else

            If delt < 0 Then
                Zoom = Zoom + 0.1
            Else
                Zoom = Zoom - 0.05
            End If
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    Private Sub DrawSelectionRectangle(ByVal g As Graphics, ByVal selectionRect As _
    Rectangle)
        ' Alpha 50 out of 255 draws the selection as translucent red over the background image. An
        ' empty rectangle draws nothing.
        Dim semitranBuch As New SolidBrush( _
        Color.FromArgb(50, Color.Red))
        g.FillRectangle(semitranBuch, selectionRect)
        semitranBuch.Dispose()
    End Sub


    ''' <summary>
    ''' Maps a model point to panel pixels. MouseUp relies on this mapping for hit-testing.
    ''' </summary>
    Private Function CalculPointF(ByVal m_Pf As PointF, ByVal p As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single) As PointF

        ' A world point (x, y) lands at (w - x, h - y) on the panel. For m_Pf = (200, 100), t1 = 2,
        ' w = 300 and h = 150, the scaled point is (4, -2), which maps to (296, 152).
        Dim Tpointf(1) As PointF
        ' Model units are divided by 100 and then multiplied by the zoom. Y is negated here before
        ' both coordinates are mirrored around (w, h).
        Tpointf(0).X = m_Pf.X / 100 * t1
        Tpointf(0).Y = m_Pf.Y * -1 / 100 * t1
        Dim pointf As PointF = New PointF(w - Tpointf(0).X, h - Tpointf(0).Y)
        Return pointf
    End Function

    Private Function CalculPointFControl(ByVal m_Pf As PointF, ByVal p As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single) As PointF

        ' TransformPoints from World to Device applies only the translation here. With w = 300 and
        ' h = 150, the point (5,7) becomes (305,157).
        Dim mG As Graphics = Me.CreateGraphics()
        mG.TranslateTransform(w, h)
        Dim Tpointf(1) As PointF
        Tpointf(0).X = m_Pf.X
        Tpointf(0).Y = m_Pf.Y
        mG.TransformPoints(Drawing2D.CoordinateSpace.Device, Drawing2D.CoordinateSpace.World, Tpointf)
        Dim pointf As PointF = New PointF(Tpointf(0).X, Tpointf(0).Y)
        mG.Dispose()
        Return pointf
    End Function

    ''' <summary>
    ''' The overlay is drawn on every paint, over the background image.
    ''' </summary>
    Private Sub Pnl1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pnl1.Paint
        Dim G As Graphics = e.Graphics
        DrawSelectionRectangle(G, SelectionRect)
    End Sub

    Private Sub PointChangeColore(ByRef map As SortedList(Of Integer, PointF))

        ' Each selected point is drawn with its own LoadLines instance onto Obitmap, using the
        ' current track bar values and zoom. An empty map draws nothing.
        If map.Count > 0 Then
            For i As Integer = 0 To map.Count - 1
                Dim loadlinesOp As LoadLines
                Dim ThisPoint As PointF
                ThisPoint = map.Values(i)
                loadlinesOp = New LoadLines
                loadlinesOp.LoadSelectedPoint(ThisPoint, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)
            Next i
        End If
    End Sub

#Region "View menu"
    ' -----------------------------------------------------View part in viewport---------------------------------------------------
    Private Sub ViewoPartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewoPartToolStripMenuItem.Click
        ' Without an O file path the check is undone and a message is shown. Otherwise the
        ' viewport is redrawn to match the new check state.
        If OTSSLpath.Text <> "" Then
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        Else
            MessageBox.Show("No O file selected!", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ViewoPartToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
        End If
    End Sub
    ' ----------------------------------------------------View collisions in viewport----------------------------------------------
    Private Sub ViewCollisioGeometryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewCollisioGeometryToolStripMenuItem.Click
        ' An rx3 file must be loaded (TSSLabel1), otherwise the check is undone.
        If TSSLabel1.Text <> "" Then
            If Me.ViewCollisioGeometryToolStripMenuItem.CheckState = Windows.Forms.CheckState.Checked Then
                ' Turning this view on empties the points and selection and unchecks the other
                ' views. Only the collision view stays active.
                PointSelectedList.Clear()
                PointsList.Clear()
                Me.ViewRelDataLinesToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
                Me.ViewLigthSpotsToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
                Me.ViewCrowdsToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
                Me.ViewPartToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
                Me.ViewGlaresToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
                Me.MoveBoundingBoxGroupToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
                Dim nbBoundXml As Integer = Rw4Xb2Reader.BCollisions.Count
                ' The numbered collision list is rebuilt only when there is more than one entry.
                ' Three entries give items "1", "2" and "3". With one entry or none, the list
                ' keeps its earlier contents.
                If nbBoundXml > 1 Then
                    Me.GroupBox10.Text = "Group: collisions"
                    lst_bound.Items.Clear()
                    For a As Integer = 0 To nbBoundXml - 1
                        lst_bound.Items.Add((a + 1).ToString)
                    Next
                End If
            End If
            ' The repaint runs whether the item was just checked or unchecked.
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        Else
            MessageBox.Show("No rx3 file selected!", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ViewCollisioGeometryToolStripMenuItem.CheckState = Windows.Forms.CheckState.Unchecked
        End If
    End Sub
    ' -----------------------------------------------View rel data lines----------------------------------------------------------
    Private Sub ViewRelDataLinesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewRelDataLinesToolStripMenuItem.Click
        If ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Checked Then
            ' TSSLabel9 must hold a number, which shows that a part is selected, before the lines
            ' are loaded.
            If IsNumeric(TSSLabel9.Text) = True Then
                PointSelectedList.Clear()
                ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked
                MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked
                GroupBox10.Text = "No group"
                lst_bound.Items.Clear()
                ' getVertors(1) runs before MakePointList, and the other views are unchecked
                ' first, so the point list shown belongs to this view only.
                getVertors(1)
                MakePointList()
            Else
                MessageBox.Show("No part selected")
                ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
            End If
        Else
            ' Switching the view off empties the point list and the selection, so no point stays
            ' selectable or movable. The repaint below runs either way.
            PointsList.Clear()
            PointSelectedList.Clear()
        End If
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub
#End Region

End Class
