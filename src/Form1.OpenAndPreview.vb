' Loads and previews a 2012 rx3 stadium file and its glare and crowd side files inside the main
' form. Opening checks the four-byte header and stores the path in TSSLabel1, which the readers
' and painters below reopen by path. It then fills the part, light, relation-data and render
' tables through Rw4Xb2Reader, BRelationData and BRenderReader. Selecting a part in Chk1 loads its
' offsets, vertex format and textures into the Ps_Txb fields, and those fields also name the
' target of the next pending save. PaintStaduim rebuilds the shared Obitmap from scratch on each
' view change, and each caller then hands the new bitmap to Pnl1.
Imports System.IO
Imports System.Math
Imports System.Windows

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrimaryFileName is set only when the header is accepted, so Close later copies the working
    ''' file back only over a file that passed VerifFile2012.
    ''' </summary>
    Private Sub OpenRwxStaduim2012ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenRwxStaduim2012ToolStripMenuItem.Click
        If OFileDial1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TSSLabel1.Text = OFileDial1.FileName
            ' The form is cleared before the header check, so even a rejected file leaves an empty
            ' view and no part list.
            NettoyageTotal()
            If VerifFile2012(TSSLabel1.Text) Then
                PrimaryFileName = OFileDial1.FileName
                LireRx32012(TSSLabel1.Text)
                ' AnalyseFile must run before the Bal_Txb boxes, LigthsLoad and the part list,
                ' since all of them read the collections it fills.
                Rw4Xb2Reader.AnalyseFile(TSSLabel1.Text)
                Bal_Txb01.Text = Rw4Xb2Reader.BTextures.Count
                Bal_Txb02.Text = Rw4Xb2Reader.BTypeString.Count
                Bal_Txb03.Text = Rw4Xb2Reader.BDataString.Count
                Bal_Txb04.Text = Rw4Xb2Reader.BIndices.Count
                Bal_Txb05.Text = Rw4Xb2Reader.BVertices.Count
                Bal_Txb06.Text = Rw4Xb2Reader.BIUnknown.Count
                Bal_Txb07.Text = Rw4Xb2Reader.BIProjecteurs.Count
                Bal_Txb08.Text = Rw4Xb2Reader.BCollisions.Count
                Bal_Txb09.Text = Rw4Xb2Reader.BRender.Count
                Bal_Txb10.Text = Rw4Xb2Reader.BRelData.Count
                Bal_Txb11.Text = Rw4Xb2Reader.BPartTechnique.Count
                Bal_Txb12.Text = Rw4Xb2Reader.OffsetIndices.ToString
                Bal_Txb13.Text = Rw4Xb2Reader.OffsetTextures.ToString
                Bal_Txb14.Text = Rw4Xb2Reader.LongueurFichierHorsBalises.ToString
                LigthsLoad()
                If Rw4Xb2Reader.BRelData.Count > 0 Then
                    Chk1.Items.Clear()
                    BRelationData.AnalyseRelDataFile(TSSLabel1.Text)
                    Dim key As Integer
                    Dim i As Integer
                    ' Each key of BRelationDataPart becomes an item labelled "Part " plus the key,
                    ' e.g. key 7 gives "Part 7". Chk1_SelectedIndexChanged and PaintStaduim pass
                    ' these labels to GetNumber, so the label format and those lookups must change
                    ' together.
                    For i = 0 To BRelationData.BRelationDataPart.Count - 1 Step 1
                        key = BRelationData.BRelationDataPart.GetKey(i)
                        Chk1.Items.Add("Part " & key.ToString)
                    Next i
                End If
                If Rw4Xb2Reader.BRender.Count > 0 Then
                    BRenderReader.BRendertoTable(TSSLabel1.Text)
                End If
            Else
                ' The rejected file is not kept as the working file, so Close copies nothing over
                ' the file first opened.
                TSSLabel1.Text = ""
                System.Windows.Forms.MessageBox.Show("It's not a 2012 rx3 file", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' The dialog is set up again on each click and accepts one existing file, with .lnx
        ' offered first.
        With OFileDial3
            .Multiselect = False
            .Filter = "lnx files|*.lnx|all files|*.*"
            .FilterIndex = 1
            .CheckFileExists = True
            .Title = "Open lnx File"
        End With
        If OFileDial3.ShowDialog = Windows.Forms.DialogResult.OK Then
            TSSLabel11.Text = OFileDial3.FileName
            ' InitTabGlare sets my_GlareTrue, which is read right after. A rejected file clears
            ' the label, while a cancelled dialog leaves the previous glare path shown.
            GlaresReader.InitTabGlare(TSSLabel11.Text)
            If GlaresReader.my_GlareTrue = False Then
                MessageBox.Show("No Glares file!", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                TSSLabel11.Text = ""
                Exit Sub
            End If
        End If
    End Sub

#Region " Routines de lecture du fichier 2012 "
    ''' <summary>
    ''' In the only caller shown here, VerifFile2012 has already accepted the same constant at
    ''' offset 0, so the error branch is reached only if the file changes in between. The three
    ''' 32-bit words after the header pass through ToBigEndian32 and are shown in TSSLabel3 to
    ''' TSSLabel5.
    ''' </summary>
    Private Sub LireRx32012(ByVal p1 As String)
        Dim binReader As BinaryReader
        Dim fstr As FileStream = New FileStream(p1, FileMode.Open, FileAccess.Read)
        binReader = New BinaryReader(fstr)
        fstr.Seek(0, SeekOrigin.Begin)
        Dim offset As Integer = 0
        TSSLabel2.Text = offset.ToString
        Dim Entete As Integer = binReader.ReadUInt32()

        If Entete = 1647532114 Then
            ' The header took bytes 0 to 3, so these reads take bytes 4 to 7, 8 to 11 and 12 to
            ' 15, in that order.
            Dim magicNumber As Integer = ToBigEndian32(binReader.ReadUInt32())
            Dim version As Integer
            Dim temp2 As Integer = binReader.ReadInt32()
            version = ToBigEndian32(temp2)
            Dim unknown As Integer
            Dim temp3 As Integer = binReader.ReadInt32()
            unknown = ToBigEndian32(temp3)
            TSSLabel3.Text = magicNumber.ToString
            TSSLabel4.Text = version.ToString
            TSSLabel5.Text = unknown.ToString
            ' Version is the value later handed to every load_g call.
            Me.Version = 2012

        Else
            MessageBox.Show("It's not a 2012 rx3b data", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RtlReading, False)
            ' Both branches close the reader and the stream before leaving.
            binReader.Close()
            fstr.Close()
            Exit Sub
        End If
        binReader.Close()
        fstr.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Builds LightsData with one row per entry of BIProjecteurs. Column 0 holds the row number and
    ''' columns 1 to 6 hold six values read from that entry.
    ''' </summary>
    Private Sub LigthsLoad()
        If Rw4Xb2Reader.BIProjecteurs.Count > 0 Then
            Dim binReader As BinaryReader
            Dim fstr As FileStream = New FileStream(TSSLabel1.Text, FileMode.Open, FileAccess.Read)

            binReader = New BinaryReader(fstr)
            ' ReDim without Preserve discards the lights of the previous file. For example, 2
            ' entries give a 2 by 7 array, rows 0 to 1 and columns 0 to 6.
            ReDim LightsData(Rw4Xb2Reader.BIProjecteurs.Count - 1, 6)

            Dim index As Integer
            Dim i As Integer
            Dim nbBytes As Integer

            Dim pos_x As Single
            Dim ligtha As Single
            Dim lightb As Single
            Dim lightc As Single

            Dim rotax As Single
            Dim rotaby As Single

            For i = 0 To Rw4Xb2Reader.BIProjecteurs.Count - 1 Step 1
                ' Each key of BIProjecteurs is used as a file offset, and its value as the entry's
                ' byte count.
                index = Rw4Xb2Reader.BIProjecteurs.GetKey(i)
                nbBytes = Rw4Xb2Reader.BIProjecteurs(index)
                LightsData(i, 0) = i
                ' The first 4 bytes of the entry are skipped. With key 4096 and size 32, the six
                ' 4-byte values come from bytes 4100 to 4123.
                fstr.Seek(index + 4, SeekOrigin.Begin)
                ' Only 32-byte entries are decoded. Any other entry keeps just its row number in
                ' column 0 and default values in columns 1 to 6.
                If nbBytes = 32 Then
                    pos_x = ToBigEndianSingle(binReader.ReadInt32)
                    ligtha = ToBigEndianSingle(binReader.ReadInt32)
                    lightb = ToBigEndianSingle(binReader.ReadInt32)
                    lightc = ToBigEndianSingle(binReader.ReadInt32)
                    rotax = ToBigEndianSingle(binReader.ReadInt32)
                    rotaby = ToBigEndianSingle(binReader.ReadInt32)
                    LightsData(i, 1) = pos_x
                    LightsData(i, 2) = ligtha
                    LightsData(i, 3) = lightb
                    LightsData(i, 4) = lightc
                    LightsData(i, 5) = rotax
                    LightsData(i, 6) = rotaby
                End If

            Next i
            binReader.Close()
            fstr.Close()
        End If
    End Sub
#Region " chk1_changed"
    Private Sub Chk1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk1.SelectedIndexChanged
        Dim index As Integer
        ' Clearing the list, as opening another file does, leaves no part selected: there is no
        ' part to show, and the edits of the previous part are not written into the new file.
        If Chk1.SelectedIndex = -1 Then Exit Sub
        ' The saves below run before TSSLabel9, Ps_Txb04, Ps_Txb01 and Ps_Txb05 are overwritten,
        ' so they still describe the previously selected part and the edits go to that part.
        ' Either answer clears Modification, so when both views are checked only the first one
        ' asks.
        If ViewRelDataLinesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked AndAlso Modification Then
            Dim dlgRes As DialogResult
            dlgRes = MessageBox.Show("Do you want save your modifications?", "Save part line", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            If dlgRes = Windows.Forms.DialogResult.Yes Then
                WriteData.WriteModif(TSSLabel1.Text, VectorsList, True, False, False, False, TSSLabel9.Text)
                Modification = False
            Else
                Modification = False
            End If
        End If
        If ViewPartToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked AndAlso Modification Then
            Dim dlgRes As DialogResult
            dlgRes = MessageBox.Show("Do you want save your modifications?", "Save part", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            If dlgRes = Windows.Forms.DialogResult.Yes Then
                ' Ps_Txb04, Ps_Txb01 and Ps_Txb05 hold the previous part's number, vertex offset
                ' and vertex format.
                WriteData.WritePartModif(TSSLabel1.Text, VectorsList, Ps_Txb04.Text, Ps_Txb01.Text, Ps_Txb05.Text)
                Modification = False
            Else
                Modification = False
            End If
        End If
        ' The header fields and both texture lists are emptied so no value of the previous part
        ' survives if the new part has no textures.
        mmHeaderClear()
        lsb_samtex.Items.Clear()
        lsb_samtex1.Items.Clear()
        Ps_Txb08.Text = "no textured"
        Ps_Txb09.Text = "no textured"
        TSSLabel16.Text = Chk1.SelectedIndex

        Dim Namepart As String
        Namepart = Chk1.SelectedItem
        ' The part number from the label serves as the key into the relation-data tables and also
        ' as a position into BVertices and BIndices. So part N is tied to the Nth vertex block and
        ' the Nth index block.
        index = GetNumber(Namepart)
        TSSLabelTexture.Text = index.ToString
        Ps_Txb04.Text = index.ToString ' part number 
        TSSLabel9.Text = BRelationData.BRelationOffsetPart(index) 'offset of data let's work on it !

        Ps_Txb03.Text = BRelationData.BRelationDataPart(index) 'number of list of data!
        ' GetKey gives a block offset, and the next lines use that offset as the key for its
        ' count. If position 3 of BVertices has key 81920, Ps_Txb01 shows 81920 and Ps_Txb06 shows
        ' the value stored under 81920.
        Ps_Txb01.Text = Rw4Xb2Reader.BVertices.GetKey(index) 'offset vertice
        Ps_Txb02.Text = Rw4Xb2Reader.BIndices.GetKey(index) 'offset indice
        Ps_Txb06.Text = Rw4Xb2Reader.BVertices(CInt(Ps_Txb01.Text)) ' number of vertice for Ctype array
        Ps_Txb07.Text = Rw4Xb2Reader.BIndices(CInt(Ps_Txb02.Text))
        ' The vertex format is read from the file 8 bytes past the vertex block offset.
        Dim vertype As Integer = VerticeFormat(TSSLabel1.Text, Rw4Xb2Reader.BVertices.GetKey(index))

        TexturesLoad(index)
        Ps_Txb05.Text = vertype
        ' The point lists are rebuilt for the new part: getVertors(1) serves the relation-data
        ' lines and getVertors(5) the part view. If both views are checked, both run and the part
        ' view's points are the ones left.
        If ViewRelDataLinesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked Then
            PointSelectedList.Clear()
            getVertors(1)
            MakePointList()
        End If
        If ViewPartToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked Then
            PointSelectedList.Clear()
            getVertors(5)
            MakePointList()
        End If
        If Tchb1.CheckState = Windows.Forms.CheckState.Checked Then
            TexturesViewer()
        End If
        If Tchb2.CheckState = Windows.Forms.CheckState.Checked Then
            TexturesViewer()
        End If
        ' The repaint comes last so it draws with the part, textures and points set up above.
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub
#End Region

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        With OpenCrowd
            .Multiselect = False
            .Filter = "dat files|*.dat|all files|*.*"
            .FilterIndex = 1
            .CheckFileExists = True
            .Title = "Open Crowd File"
        End With
        If OpenCrowd.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The label is cleared before the check, so a rejected file leaves no crowd path
            ' shown.
            TSSLabel17.Text = ""
            Dim my_CrowdReader As New CrowdReader
            ' verifFile sets crowd_IsCrowdFile, which is read on the next line.
            CrowdFileReader.verifFile(OpenCrowd.FileName)
            If CrowdFileReader.crowd_IsCrowdFile Then
                TSSLabel17.Text = OpenCrowd.FileName
                CrowdFileReader.InitTabCrowd(TSSLabel17.Text)
                ' An open crowd view is rebuilt from the new file, so no seat of the previous
                ' file is left to be written over it.
                If ViewCrowdsToolStripMenuItem.CheckState = CheckState.Checked Then ViewCrowdsToolStripMenuItem_Click(ViewCrowdsToolStripMenuItem, EventArgs.Empty)
            Else
                MessageBox.Show("It's not a crowd file!", "Bad header", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Exit Sub
            End If
        End If
    End Sub
#Region " Procedure "
    ''' <summary>
    ''' Resets the shared point lists, the part and bound lists and the relation, crowd, collision
    ''' and light views before a new file loads. The part view, the glare view, the transformed-part
    ''' view and the Vpst toggles keep their state.
    ''' </summary>
    Private Sub NettoyageTotal()
        Chk1.Items.Clear()
        VectorsList.Clear()
        PointSelectedList.Clear()
        PointsList.Clear()
        lsb_samtex.Items.Clear()
        lsb_samtex1.Items.Clear()
        ViewRelDataLinesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        ViewCrowdsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        ViewCollisioGeometryToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        ViewLigthSpotsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        lst_bound.Items.Clear()
        ' Chk1 is already empty here, so this repaint draws no parts and leaves a blank bitmap.
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
        Tchb1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Tchb2.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub
    ''' <summary>
    ''' Each lsb_samtex item is converted to an Integer part number and used as a position into
    ''' BIndices and BVertices. That part is then drawn into Obitmap with the current axis, zoom and
    ''' pan. An empty list draws nothing, and an item that does not convert to Integer raises an
    ''' exception.
    ''' </summary>
    Private Sub VpstClick()
        Dim intc As Integer
        If lsb_samtex.Items.Count > 0 Then
            For intc = 0 To lsb_samtex.Items.Count - 1 Step 1
                Dim Indice As Integer = lsb_samtex.Items.Item(intc)
                Dim offset_tri As Integer = Rw4Xb2Reader.BIndices.GetKey(Indice)
                Dim offset_vert As Integer = Rw4Xb2Reader.BVertices.GetKey(Indice)
                Dim myLoadg As New loadg
                myLoadg.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, offset_tri, offset_vert, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Version)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same drawing as VpstClick, but from lsb_samtex1, which is used when Bnt_Vpst1 is on.
    ''' </summary>
    Private Sub VpstClick1()
        Dim intc As Integer
        If lsb_samtex1.Items.Count > 0 Then
            For intc = 0 To lsb_samtex1.Items.Count - 1 Step 1
                Dim Indice As Integer = lsb_samtex1.Items.Item(intc)
                Dim offset_tri As Integer = Rw4Xb2Reader.BIndices.GetKey(Indice)
                Dim offset_vert As Integer = Rw4Xb2Reader.BVertices.GetKey(Indice)
                Dim myLoadg As New loadg
                myLoadg.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, offset_tri, offset_vert, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Version)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both toggles share this handler. The toggle just checked unchecks the other one, which
    ''' re-enters it, and that second pass finds nothing left to change. The result is that at most
    ''' one Vpst toggle stays checked.
    ''' </summary>
    Private Sub Bnt_Vpst_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bnt_Vpst.CheckStateChanged, Bnt_Vpst1.CheckStateChanged
        If sender Is Bnt_Vpst AndAlso Bnt_Vpst.CheckState = System.Windows.Forms.CheckState.Checked Then
            Bnt_Vpst1.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If sender Is Bnt_Vpst1 AndAlso Bnt_Vpst1.CheckState = System.Windows.Forms.CheckState.Checked Then
            Bnt_Vpst.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' While the part view is on, the repaint is skipped. Otherwise one click repaints twice,
        ' once in the re-entered call for the toggle it unchecked and once here.
        If ViewPartToolStripMenuItem.CheckState = CheckState.Unchecked Then
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Draws the current view into a fresh Obitmap. Only one mode runs: Bnt_Vpst, then Bnt_Vpst1,
    ''' then the bounding-box group move, and otherwise the part list with all overlays.
    ''' </summary>
    Private Sub PaintStaduim()
        Using panelGraphics As Graphics = Pnl1.CreateGraphics
            ' A new bitmap of the panel's size is made on each call, so drawing always starts
            ' blank. Callers must assign the new Obitmap to Pnl1.BackgroundImage, or the panel
            ' keeps showing the old one.
            Obitmap = New Bitmap(Pnl1.Width, Pnl1.Height, panelGraphics)
        End Using

        If Bnt_Vpst.Checked = True Then
            VpstClick()
        ElseIf Bnt_Vpst1.Checked = True Then
            VpstClick1()
        ElseIf MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Checked Then
            If lst_bound.Items.Count > 0 Then
                If lst_bound.SelectedIndex <> -1 Then
                    Dim indexGroup As Integer = lst_bound.SelectedIndex
                    viewgrouppart(indexGroup)
                    PointChangeColore(PointSelectedList)
                End If
            End If
        Else
            Dim myLoadg As loadg
            Dim Offset As Integer
            Dim offset_tri As Integer
            Dim namepart As String
            Dim part_selected As Integer
            Dim intc As Integer
            Dim nbitems As Integer
            Dim Namepart_Keep As String
            Dim index As Integer
            Dim myLoadg2 As loadg
            Dim myLoadg3 As loadg
            Dim offset_tri3 As Integer
            Dim Offset3 As Integer
            Dim Namepart3 As String
            Dim Indice3 As Integer
            Dim myLoadg4 As loadg
            Dim Namepart4 As String
            Dim Indice4 As Integer
            Dim offset_tri4 As Integer
            Dim Offset4 As Integer
            Dim intc4 As Integer

            If Chk1.Items.Count > 0 Then
                ' In the part view, the selected part is drawn by load_gMove from PointsList so
                ' that edited points show. The other checked parts are then drawn by load_g,
                ' skipping the selected part so it is not drawn twice.
                If ViewPartToolStripMenuItem.CheckState = CheckState.Checked Then
                    If Chk1.SelectedIndex <> -1 Then
                        namepart = Chk1.SelectedItem
                        part_selected = GetNumber(namepart)
                        offset_tri = Rw4Xb2Reader.BIndices.GetKey(part_selected)
                        myLoadg = New loadg
                        myLoadg.load_gMove(Zoom, offset_tri, PointsList, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value)
                        PointChangeColore(PointSelectedList)
                        For intc = 0 To Chk1.Items.Count - 1 Step 1
                            Namepart_Keep = Chk1.Items(intc)
                            nbitems = GetNumber(Namepart_Keep)
                            If Chk1.GetItemCheckState(intc) = CheckState.Checked AndAlso nbitems <> part_selected Then
                                index = Rw4Xb2Reader.BIndices.GetKey(nbitems)
                                Offset = Rw4Xb2Reader.BVertices.GetKey(nbitems)
                                myLoadg2 = New loadg
                                myLoadg2.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, index, Offset, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Version)
                            End If
                        Next
                    End If
                ElseIf CkBPselec.Checked = True Then
                    If Chk1.SelectedIndex <> -1 Then
                        Namepart3 = Chk1.SelectedItem
                        Indice3 = GetNumber(Namepart3)
                        offset_tri3 = Rw4Xb2Reader.BIndices.GetKey(Indice3)
                        Offset3 = Rw4Xb2Reader.BVertices.GetKey(Indice3)
                        myLoadg3 = New loadg
                        myLoadg3.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, offset_tri3, Offset3, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Version)
                    End If
                Else
                    ' Otherwise every checked part is drawn. With none checked, only the overlays
                    ' below appear.
                    For intc4 = 0 To Chk1.Items.Count - 1 Step 1
                        Namepart4 = Chk1.Items(intc4)
                        Indice4 = GetNumber(Namepart4)
                        If Chk1.GetItemCheckState(intc4) = CheckState.Checked Then
                            offset_tri4 = Rw4Xb2Reader.BIndices.GetKey(Indice4)
                            Offset4 = Rw4Xb2Reader.BVertices.GetKey(Indice4)
                            myLoadg4 = New loadg
                            myLoadg4.load_g(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, offset_tri4, Offset4, TSSLabel1.Text, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Version)
                        End If
                    Next
                End If
            End If

            ' The overlays are drawn after the parts so they lie on top. Each one is followed by
            ' PointChangeColore so the selected points are drawn again over it.
            If ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Checked Then
                Dim myLoadLines As New LoadLines
                myLoadLines.Loadline(PointsList, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)
                PointChangeColore(PointSelectedList)
            End If

            If ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Checked Then
                Dim myLoadSpots As New LoadLigths
                myLoadSpots.LoadSpots(Rb1.Checked, Rb2.Checked, Rb3.Checked, PointsList, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)
                PointChangeColore(PointSelectedList)
            End If
            ' The crowd view uses the same LoadSpots call as the lights, drawing whatever
            ' PointsList holds at the time.
            If ViewCrowdsToolStripMenuItem.CheckState = CheckState.Checked Then
                Dim myLoadSpots As New LoadLigths
                myLoadSpots.LoadSpots(Rb1.Checked, Rb2.Checked, Rb3.Checked, PointsList, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)
                PointChangeColore(PointSelectedList)
            End If
            If ViewoPartToolStripMenuItem.CheckState = CheckState.Checked Then
                ' The transformed part is drawn only when OTextBox16 has text. Text that CInt
                ' cannot convert raises an exception and stops the repaint.
                If OTextBox16.Text <> "" Then
                    Dim intT As Integer = CInt(OTextBox16.Text)
                    TransformMesh.Transform1Mesh()
                    Dim my_LoadTransfo As New LoadTransformedPart
                    my_LoadTransfo.loadTransformg(Rb1.Checked, Rb2.Checked, Rb3.Checked, Zoom, Obitmap, TkBHauteur.Value, TkBLargeur.Value)

                End If

            End If
            If ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Checked Then
                Dim myLoadCollision As New LoadCollision
                myLoadCollision.LoadCollisioGeometry(Rb1.Checked, Rb2.Checked, Rb3.Checked, PointsList, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)
                PointChangeColore(PointSelectedList)
            End If
            If ViewGlaresToolStripMenuItem.CheckState = CheckState.Checked Then
                Dim myLoadGlares As New LoadGlares
                myLoadGlares.load_glare(Rb1.Checked, Rb2.Checked, Rb3.Checked, PointsList, Obitmap, TkBHauteur.Value, TkBLargeur.Value, Zoom)
                PointChangeColore(PointSelectedList)
            End If
            ' The status labels show the zoom and the two pan values just used.
            TSSLabel6.Text = Zoom.ToString
            TSSLabel7.Text = TkBHauteur.Value.ToString
            TSSLabel8.Text = TkBLargeur.Value.ToString

        End If
        Pnl1.Focus()
    End Sub

    Private Sub TkBZoom_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    ''' <summary>
    ''' PaintStaduim reads the slider values itself, so a scroll only needs a repaint and a new
    ''' background.
    ''' </summary>
    Private Sub TkBHauteur_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles TkBHauteur.Scroll
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    Private Sub TkBLargeur_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles TkBLargeur.Scroll
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    ''' <summary>
    ''' Every item's check state is inverted, and an Indeterminate item becomes Unchecked. While the
    ''' part view is on, the button does nothing.
    ''' </summary>
    Private Sub BntSelPart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BntSelPart.Click
        Dim Spart As CheckState
        Dim index As Integer
        If ViewPartToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            For index = 0 To Chk1.Items.Count - 1 Step 1
                Spart = Chk1.GetItemCheckState(index)
                If Spart = CheckState.Unchecked Then
                    Spart = CheckState.Checked
                Else
                    Spart = CheckState.Unchecked
                End If
                Chk1.SetItemCheckState(index, Spart)
            Next
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Only Checked items change, so Indeterminate ones stay as they are. The repaint runs even in
    ''' the part view.
    ''' </summary>
    Private Sub BntClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BntClear.Click
        Dim Spart As CheckState
        Dim index As Integer
        For index = 0 To Chk1.Items.Count - 1 Step 1
            Spart = Chk1.GetItemCheckState(index)
            If Spart = CheckState.Checked Then
                Chk1.SetItemCheckState(index, CheckState.Unchecked)
            End If
        Next
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    Private Sub BtnCOrig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCOrig.Click
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        ' Setting Value in code does not raise Scroll, so the repaint is called explicitly.
        TkBLargeur.Value = 340
        TkBHauteur.Value = 219
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
        Pnl1.Refresh()
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub BtnRView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRView.Click
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        TkBLargeur.Value = 340
        TkBHauteur.Value = 219
        ' Unlike BtnCOrig, this also resets the zoom before repainting.
        Zoom = -3.0
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
        Pnl1.Refresh()
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The point and map lists are rebuilt for the new axis before the selection is recoloured and
    ''' the view repainted, since PaintStaduim draws from those lists.
    ''' </summary>
    Private Sub Rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb1.CheckedChanged
        MakePointList()
        ChangeMapList()
        PointChangeColore(PointSelectedList)
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    Private Sub Rb2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb2.CheckedChanged
        MakePointList()
        ChangeMapList()
        PointChangeColore(PointSelectedList)
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    Private Sub Rb3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb3.CheckedChanged
        MakePointList()
        ChangeMapList()
        PointChangeColore(PointSelectedList)
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    Private Sub CkBPselec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CkBPselec.CheckedChanged
        If ViewPartToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Forcing the box off raises CheckedChanged again, so turning it on in the part view
            ' repaints twice.
            CkBPselec.CheckState = CheckState.Unchecked
        End If
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        If TSSLabel1.Text <> "" Then
            If Modification = True Then
                ' Pending edits go through ModifEnCour first, so the working file is final before
                ' it is copied.
                ModifEnCour()
            End If

            If PrimaryFileName <> TSSLabel1.Text Then
                Try
                    ' The copy overwrites the first opened file. On failure the error is shown and
                    ' the form still closes.
                    File.Copy(TSSLabel1.Text, PrimaryFileName, True)
                Catch ex As Exception
                    MsgBox("Error copy!" & ex.ToString)
                End Try
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads one 32-bit word 8 bytes past the given offset through ToBigEndian32. With offset 81920
    ''' it reads bytes 81928 to 81931.
    ''' </summary>
    Private Function VerticeFormat(ByVal path As String, ByVal offset As Integer) As Integer
        Dim binReader As BinaryReader
        Dim fstr As FileStream = New FileStream(path, FileMode.Open, FileAccess.Read)
        binReader = New BinaryReader(fstr)
        fstr.Seek(offset + 8, SeekOrigin.Begin)
        Dim valtype As Integer = ToBigEndian32(binReader.ReadInt32)
        binReader.Close()
        fstr.Close()
        Return valtype
    End Function

    ''' <summary>
    ''' Reads one 16-bit value 4 bytes past the given offset through ToBigEndian16.
    ''' </summary>
    Private Function TextureFormat(ByVal pat As String, ByVal offst As Integer) As Integer
        Dim binReader As BinaryReader
        Dim fstr As FileStream = New FileStream(pat, FileMode.Open, FileAccess.Read)
        binReader = New BinaryReader(fstr)
        fstr.Seek(offst + 4, SeekOrigin.Begin)
        Dim vtype As Integer = ToBigEndian16(binReader.ReadInt16)
        binReader.Close()
        fstr.Close()
        Return vtype
    End Function

#End Region

#Region " Fonctions "
    ''' <summary>
    ''' Reads the first four bytes as an unsigned value and compares them with the constant that
    ''' LireRx32012 also checks. A file shorter than four bytes makes ReadUInt32 throw an
    ''' EndOfStreamException, which reaches the open handler.
    ''' </summary>
    Private Function VerifFile2012(ByVal p1 As String) As Boolean
        Dim binReader As BinaryReader
        Dim fstr As FileStream = New FileStream(p1, FileMode.Open, FileAccess.Read)
        binReader = New BinaryReader(fstr)
        VerifFile2012 = False
        Dim Entete As UInteger = binReader.ReadUInt32()
        If Entete = 1647532114 Then
            VerifFile2012 = True
        Else
            VerifFile2012 = False
        End If
        binReader.Close()
        fstr.Close()
    End Function

#End Region
End Class
