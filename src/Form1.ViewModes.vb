' Implements the mutually exclusive view modes of the form's menu: each mode handler unchecks the
' other modes, clears the selection, loads one source of 3D points into VectorsList through
' getVertors, then projects them into 2D PointsList through MakePointList before repainting onto
' Obitmap. VectorsList holds "x y z" strings keyed 0 to Count-1, and PointsList holds the matching
' 2D points at the same positions. PointSelectedList maps point indexes to positions.
' ChangeMapList and refreshVector carry edited 2D positions back into VectorsList, restoring the
' hidden axis from the old string. The Rb1/Rb2/Rb3 projection choice has to stay the same between
' loading and writing back, or coordinates land on the wrong axes.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "GLOBAL VARIABLES"

    '-------------------------
    ' VARIABLES
    'current field size


    'for zoom
    'sorted list of vectors to be drawn 
    'sorted list of selected points (is type value), in this list, key is line index 
    'list of the points that can be selected, of type PointF, should'nt be sorted, the indice is the point number

#End Region

#Region "DRAw"
    ''' <summary>
    ''' Loads light positions as mode 2. Unchecking it skips the reload but still repaints, so
    ''' PointsList keeps whatever the last mode put there.
    ''' </summary>
    Private Sub ViewLigthSpotsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLigthSpotsToolStripMenuItem.Click
        If ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Checked Then 'clic le changement d'etat syvoie à true donc si la case est cochée donc affichage des lignes selectionnées
            PointSelectedList.Clear()
            ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked
            MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked
            GroupBox10.Text = "No group"
            lst_bound.Items.Clear()
            getVertors(2)
            MakePointList()
        End If
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap

    End Sub

    ''' <summary>
    ''' Crowd mode (3) needs a crowd path in TSSLabel17; otherwise it reports the error and reverts
    ''' the click by unchecking itself.
    ''' </summary>
    Private Sub ViewCrowdsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewCrowdsToolStripMenuItem.Click
        If TSSLabel17.Text <> "" Then

            If ViewCrowdsToolStripMenuItem.CheckState = CheckState.Checked Then
                PointSelectedList.Clear()
                ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked
                MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked
                GroupBox10.Text = "No group"
                lst_bound.Items.Clear()
                getVertors(3)
                MakePointList()
            End If
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        Else
            ' This branch neither repaints nor touches the other modes, so the previous view stays
            ' on screen.
            MessageBox.Show("No crowd file selected!", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
        End If

    End Sub

    ''' <summary>
    ''' Part mode (5) builds its points from the part currently selected in Chk1; with no selection,
    ''' getVertors adds nothing and MakePointList leaves the old points in place.
    ''' </summary>
    Private Sub ViewPartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewPartToolStripMenuItem.Click
        If ViewPartToolStripMenuItem.CheckState = CheckState.Checked Then
            PointSelectedList.Clear()
            ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked
            MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Unchecked
            GroupBox10.Text = "No group"
            lst_bound.Items.Clear()
            getVertors(5)
            MakePointList()
        End If
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    ''' <summary>
    ''' Unlike the other modes, this one loads no vectors and does not repaint; it only fills
    ''' lst_bound with one entry per BRelData item. List position then stands for the BRelData
    ''' position that getVertors case 6 and viewgrouppart look up with GetKey.
    ''' </summary>
    Private Sub MoveBoundingBoxGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveBoundingBoxGroupToolStripMenuItem.Click
        ' With no rx3 path in TSSLabel1, nothing happens and the menu item stays in whatever state
        ' the click gave it.
        If TSSLabel1.Text <> "" Then
            If MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Checked Then
                PointSelectedList.Clear()
                PointsList.Clear()
                ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked

                lst_bound.Items.Clear()
                GroupBox10.Text = "Group: boundingBox"

                ' Labels are numbered from 0 so that a list index equals the group number.
                For y As Integer = 0 To BRelData.Count - 1
                    lst_bound.Items.Add("group " & y.ToString)
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Glare mode needs a glare file path in TSSLabel11. GlaresPartView reads that file, and its
    ''' my_GlarePart entries become the lst_bound items.
    ''' </summary>
    Private Sub ViewGlaresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewGlaresToolStripMenuItem.Click
        If TSSLabel11.Text <> "" Then
            If ViewGlaresToolStripMenuItem.CheckState = CheckState.Checked Then
                PointSelectedList.Clear()
                PointsList.Clear()
                ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Unchecked
                ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked
                MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Unchecked
                lst_bound.Items.Clear()
                GlaresReader.GlaresPartView(TSSLabel11.Text)
                GroupBox10.Text = "Group: Glares"
                For y As Integer = 0 To GlaresReader.my_GlarePart.Count - 1
                    lst_bound.Items.Add(GlaresReader.my_GlarePart(y))
                Next
            End If
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap

        Else
            MessageBox.Show("No glares file selected!", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' Clears VectorsList and refills it from one source chosen by ToolNumber, always with integer
    ''' keys from 0 upward, because MakePointList and refreshVector look entries up by position.
    ''' Without an rx3 path in TSSLabel1, it unchecks every view mode and resets the group panel
    ''' instead.
    ''' </summary>
    Private Sub getVertors(ByVal ToolNumber As Integer)
        Dim index, indexvertice As Integer
        Dim namepart As String
        Dim Nline As Integer

        If (TSSLabel1.Text <> "") Then
            VectorsList.Clear()
            Dim fs As FileStream
            Dim r As BinaryReader
            Select Case ToolNumber
                Case 1
                    ' Read access is enough here, so a read-only file, or one another process is
                    ' writing, can be read.
                    fs = New FileStream(TSSLabel1.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    r = New BinaryReader(fs)
                    ' Reads seven big-endian floats starting 32 bytes before the offset shown in
                    ' TSSLabel9. The fourth float (t1) is read only to step past it; the first
                    ' three become key 0 and the last three key 1.
                    fs.Seek(CInt(TSSLabel9.Text) - 32, SeekOrigin.Begin)
                    Dim obs1, obs2, obs3, cam1, cam2, cam3, t1 As Single

                    ' BinaryReader reads little-endian, so each value is taken as a raw Int32 and
                    ' handed to ToBigEndianSingle to get the float.
                    obs1 = ToBigEndianSingle(r.ReadInt32())
                    obs2 = ToBigEndianSingle(r.ReadInt32())
                    obs3 = ToBigEndianSingle(r.ReadInt32())
                    t1 = ToBigEndianSingle(r.ReadInt32())
                    cam1 = ToBigEndianSingle(r.ReadInt32())
                    cam2 = ToBigEndianSingle(r.ReadInt32())
                    cam3 = ToBigEndianSingle(r.ReadInt32())
                    VectorsList.Add(0, obs1.ToString() & " " & obs2.ToString() & " " & obs3.ToString())
                    VectorsList.Add(1, cam1.ToString() & " " & cam2.ToString() & " " & cam3.ToString())
                    r.Close()
                    fs.Close()

                Case 2
                    ' BIProjecteurs maps a file address (key) to a byte count (value). Coordinates
                    ' start 4 bytes after each address.
                    If (BIProjecteurs.Count > 0) Then
                        Dim fs2 As FileStream
                        Dim r2 As BinaryReader

                        fs2 = New FileStream(TSSLabel1.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        r2 = New BinaryReader(fs2)

                        Dim X, Y, Z As Single
                        Dim vert1 As String

                        For index = 0 To BIProjecteurs.Count - 1
                            Dim AddressOfVector As Integer = CInt(BIProjecteurs.GetKey(index))
                            Dim NbBytes As Integer = CInt(BIProjecteurs.Item(AddressOfVector))

                            fs2.Seek(AddressOfVector + 4, SeekOrigin.Begin)
                            ' The key is the position in BIProjecteurs. An entry whose size is
                            ' not 32 keeps its key with the zeros LigthsLoad gives it, so the keys
                            ' run 0 to Count-1 as MakePointList and WriteModif expect.
                            vert1 = "0 0 0"
                            If (NbBytes = 32) Then
                                X = ToBigEndianSingle(r2.ReadInt32())
                                Y = ToBigEndianSingle(r2.ReadInt32())
                                Z = ToBigEndianSingle(r2.ReadInt32())
                                vert1 = X.ToString() & " " & Y.ToString & " " & Z.ToString()
                            End If
                            VectorsList.Add(index, vert1)
                        Next

                        r2.Close()
                        fs2.Close()
                    End If

                Case 3
                    If (TSSLabel17.Text = "") Then
                        MessageBox.Show("No crowd selected")
                    End If
                    ' Relies on crowd_x, crowd_y and crowd_z each holding at least crowd_length
                    ' items, since all three are read at the same index.
                    For index = 0 To crowd_length - 1
                        VectorsList.Add(index, crowd_x.Item(index).ToString() & " " & crowd_y.Item(index).ToString() & " " & crowd_z.Item(index).ToString())
                    Next

                Case 4
                    ' my_Collx, my_Colly and my_Collz are parallel lists; the X list's count sets
                    ' how many points are built.
                    If my_Collx.Count > 0 Then
                        For index = 0 To my_Collx.Count - 1
                            VectorsList.Add(index, my_Collx(index).ToString() & " " & my_Colly(index).ToString() & " " & my_Collz(index).ToString())

                        Next
                    End If
                Case 5
                    Dim lineViewed As Integer

                    ' GetNumber turns the selected part name into a position in BIndices and
                    ' BVertices. Only the BVertices key, the vertex offset, reaches VerticeReader.
                    If Chk1.SelectedIndex <> -1 Then

                        namepart = Chk1.SelectedItem
                        lineViewed = GetNumber(namepart)
                        Nline = CInt(BIndices.GetKey(lineViewed))
                        indexvertice = CInt(BVertices.GetKey(lineViewed))

                        Dim VR As New VerticeReader
                        VR.InitTabV(TSSLabel1.Text, indexvertice, 2012)

                        For index = 0 To VR.tabx.Count - 1
                            ' Coordinates are multiplied by 100 before storing, so a vertex at
                            ' 0.25 becomes "25". Any write-back of these strings carries the
                            ' scaled values.
                            VectorsList.Add(index, (VR.tabx(index) * 100).ToString & " " & (VR.taby(index) * 100).ToString() & " " & (VR.tabz(index) * 100).ToString)
                        Next

                    End If


                Case 6
                    If (lst_bound.Items.Count > 0) Then
                        If (lst_bound.SelectedIndex <> -1) Then
                            Dim fs3 As FileStream
                            Dim r3 As BinaryReader
                            Dim NumberGroup, startgroupdata As Integer
                            Dim num, size As Integer
                            Dim x2, y2, z2, x3, y3, z3, x4, y4 As Single

                            ' The lst_bound position chooses the BRelData entry, whose key is the
                            ' group's file offset.
                            NumberGroup = lst_bound.SelectedIndex
                            startgroupdata = CInt(BRelData.GetKey(NumberGroup))

                            fs3 = New FileStream(TSSLabel1.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

                            r3 = New BinaryReader(fs3)
                            fs3.Seek(startgroupdata, SeekOrigin.Begin)

                            num = ToBigEndian32(r3.ReadInt32())
                            size = ToBigEndian32(r3.ReadInt32())

                            ' The two header ints take 8 bytes; skipping 72 more puts the first
                            ' float at offset start+80.
                            fs3.Seek(72, SeekOrigin.Current)

                            x2 = ToBigEndianSingle(r3.ReadInt32())
                            y2 = ToBigEndianSingle(r3.ReadInt32())
                            z2 = ToBigEndianSingle(r3.ReadInt32())
                            x3 = ToBigEndianSingle(r3.ReadInt32())
                            y3 = ToBigEndianSingle(r3.ReadInt32())
                            z3 = ToBigEndianSingle(r3.ReadInt32())
                            x4 = ToBigEndianSingle(r3.ReadInt32())
                            y4 = ToBigEndianSingle(r3.ReadInt32())
                            ' Eight floats are read. Floats one to three become key 0, floats five
                            ' to seven become key 1, and floats four and eight are left out.
                            VectorsList.Add(0, x2.ToString() & " " & y2.ToString() & " " & z2.ToString())
                            VectorsList.Add(1, y3.ToString() & " " & z3.ToString() & " " & x4.ToString())

                            r3.Close()
                            fs3.Close()
                        End If
                    End If

                Case 7
                    ' The glare lists are parallel; the X list's count decides how many points are
                    ' added.
                    If GlaresReader.my_Glarex.Count > 0 Then
                        For index = 0 To GlaresReader.my_Glarex.Count - 1
                            VectorsList.Add(index, GlaresReader.my_Glarex(index).ToString() & " " & GlaresReader.my_Glarey(index).ToString() & " " & GlaresReader.my_Glarez(index).ToString())
                        Next
                    End If


            End Select
        Else
            ' Resets every mode so the menu and group panel don't show a view that has no data
            ' behind it.
            MessageBox.Show("No rx3 file selected!", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewCrowdsToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Unchecked
            MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Unchecked
            ViewGlaresToolStripMenuItem.CheckState = CheckState.Unchecked
            GroupBox10.Text = "No group"
            lst_bound.Items.Clear()

        End If

    End Sub


    ''' <summary>
    ''' Builds PointsList in key order by looking up VectorsList by key y, so keys must run 0 to
    ''' Count-1 without gaps. An empty VectorsList leaves PointsList untouched rather than cleared.
    ''' </summary>
    Private Sub MakePointList()
        Dim mypoint As PointF
        Dim cha As String
        If (VectorsList.Count > 0) Then

            PointsList.Clear()
            For y As Integer = 0 To VectorsList.Count - 1
                cha = VectorsList.Item(y)
                mypoint = StringtoPointf(cha)
                PointsList.Add(mypoint)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Splits the "x y z" string on a space, together with any whitespace around it, and projects
    ''' it onto the plane of the checked radio button. Rb1 gives (x, z), Rb2 gives (x, y) and Rb3
    ''' gives (z, y); "1.5 2 3" under Rb1 becomes (1.5, 3). If none is checked, the result is (0,
    ''' 0).
    ''' </summary>
    Private Function StringtoPointf(ByVal MonStr As String) As PointF
        Dim RetPoint As PointF
        Dim Lstrings As New List(Of String)
        Dim separateur As New Regex("\s*[ ]\s*")
        Dim Val1, Val2, Val3 As Single
        For Each val As String In separateur.Split(MonStr)
            Lstrings.Add(val)
        Next
        ' Fewer than three parts throws here; CSng parses with the current culture.
        Val1 = CSng(Lstrings(0))
        Val2 = CSng(Lstrings(1))
        Val3 = CSng(Lstrings(2))

        If (Rb1.Checked) Then 'xz
            RetPoint.X = Val1
            RetPoint.Y = Val3
        End If
        If (Rb2.Checked) Then 'xy
            RetPoint.X = Val1
            RetPoint.Y = Val2
        End If
        If (Rb3.Checked) Then 'zy
            RetPoint.X = Val3
            RetPoint.Y = Val2
        End If

        Return RetPoint
    End Function

    ''' <summary>
    ''' Inverse of StringtoPointf: it takes the two visible coordinates from P and copies the hidden
    ''' one from the old string MonStr. With old "1 2 3" and P (4, 5): Rb1 gives "4 2 5", Rb2 gives
    ''' "4 5 3", and Rb3 gives "1 5 4". With no button checked it returns an empty string.
    ''' </summary>
    Private Function PointftoString(ByVal P As PointF, ByVal MonStr As String) As String
        Dim OString As String
        Dim LStrings As New List(Of String)
        Dim separateur As New Regex("\s*[ ]\s*")
        Dim builder As New StringBuilder
        Dim val1, val2, val3 As Single
        Dim x1, y1, z1 As Single

        For Each val As String In separateur.Split(MonStr)
            LStrings.Add(val)
        Next

        val1 = CSng(LStrings(0))
        val2 = CSng(LStrings(1))
        val3 = CSng(LStrings(2))

        If (Rb1.Checked) Then 'xz
            x1 = P.X
            z1 = P.Y
            builder.Append(x1.ToString & " " & val2 & " " & z1.ToString)
        End If

        If (Rb2.Checked) Then 'xy
            x1 = P.X
            y1 = P.Y
            builder.Append(x1.ToString & " " & y1.ToString & " " & val3)
        End If

        If (Rb3.Checked) Then  'zy
            z1 = P.X
            y1 = P.Y
            builder.Append(val1.ToString & " " & y1 & " " & z1.ToString)
        End If

        OString = builder.ToString()
        Return OString
    End Function

    ''' <summary>
    ''' Copies the current PointsList position of each selected point into PointSelectedList, whose
    ''' keys are point indexes. Each key must therefore still be a valid index into PointsList.
    ''' </summary>
    Private Sub ChangeMapList()

        If (PointSelectedList.Count > 0) Then

            For index As Integer = 0 To PointSelectedList.Count - 1
                Dim PointIndex As Integer = PointSelectedList.Keys(index)
                Dim CurrentPoint As PointF = PointsList.Item(PointIndex)
                PointSelectedList.Item(PointIndex) = CurrentPoint
            Next
        End If


    End Sub

    ''' <summary>
    ''' Writes every selected point back into its VectorsList string through PointftoString. Run it
    ''' after ChangeMapList so the positions are current, and under the same projection button used
    ''' when the points were built.
    ''' </summary>
    Private Sub refreshVector()
        Dim ind As Integer
        Dim P1, P2 As PointF
        Dim oldstr, newstr As String

        For i As Integer = 0 To PointSelectedList.Count - 1
            ind = PointSelectedList.Keys(i)
            P1 = PointSelectedList.Item(ind)
            P2 = New PointF(P1.X, P1.Y)
            oldstr = CStr(VectorsList.Item(ind))
            newstr = PointftoString(P2, oldstr)
            VectorsList.Item(ind) = newstr
        Next
    End Sub

    ''' <summary>
    ''' Shows the group number in TSSLabel18, draws PointsList through LoadLines, then reads the
    ''' group's record at its BRelData offset. When its second header int equals 1, it draws each
    ''' referenced part through loadg.
    ''' </summary>
    Private Sub viewgrouppart(ByVal id As Integer)

        Dim fs As FileStream
        Dim g As BinaryReader
        TSSLabel18.Text = id.ToString()


        Dim StartReadByte As Integer = CInt(BRelData.GetKey(id))
        Dim size As Integer
        Dim number_vertices As Integer

        fs = New FileStream(TSSLabel1.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        g = New BinaryReader(fs)
        fs.Seek(StartReadByte, SeekOrigin.Begin)

        number_vertices = CInt(ToBigEndian32(g.ReadInt32()))
        size = CInt(ToBigEndian32(g.ReadInt32()))


        ' Header is 8 bytes; after skipping 104, the triangle count sits at start+112.
        fs.Seek(104, SeekOrigin.Current)

        Dim MyLine As New LoadLines
        MyLine.Loadline(PointsList, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)

        Dim nbreTriangles = CInt(ToBigEndian32(g.ReadInt32()))


        ' After the count and this 36-byte skip, the first record begins at start+152.
        fs.Seek(36, SeekOrigin.Current)

        If (size = 1) Then
            For i As Integer = 0 To nbreTriangles - 1
                Dim MaPosition As Integer = CInt(fs.Position)
                ' Each record is 40 bytes: a part number, a second int that is read only to move
                ' past it, and 32 skipped bytes. The part number is looked up in BIndices and
                ' BVertices to find what loadg draws.
                Dim numberVertice As Integer = CInt(ToBigEndian32(g.ReadInt32()))
                Dim indicevertice As Integer = CInt(ToBigEndian32(g.ReadInt32()))
                Dim NumeroLigneLu As Integer = CInt(BIndices.GetKey(numberVertice))
                Dim indexvertice As Integer = CInt(BVertices.GetKey(numberVertice))

                Dim myg As New loadg
                myg.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, NumeroLigneLu, indexvertice, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Version)
                fs.Seek(32, SeekOrigin.Current)
            Next

        End If

        g.Close()
        fs.Close()

    End Sub
#End Region

End Class
