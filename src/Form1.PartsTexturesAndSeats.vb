' Handlers and helpers behind the main form's part, texture, position and crowd tools, all working
' on the file whose path is in TSSLabel1 (crowd edits use the file in TSSLabel17). Handlers read
' offsets, sizes and indices from the Ps_Txb text boxes and pass them to shared reader and writer
' modules such as Rw4Xb2Reader, TextureReader, BRenderReader, BRelationData and CrowdFileReader,
' which must already hold data from a loaded file. Texture slots flow one way: TexturesLoad fills
' Ps_Txb08 and Ps_Txb09 from the part's render description, and TexturesViewer and the DXT1 import
' then turn those positions into texture keys. Handlers that rewrite parts of the file reload the
' selected part through Rechargerlefichier.
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Imports a 256x256 DXT1 DDS file into the texture slot chosen by the radio buttons: RB1_tex
    ''' uses the position in Ps_Txb08 (the diffuse slot filled by TexturesLoad), RB2_tex the one in
    ''' Ps_Txb09 (the ambient slot). TSSLabel16 must name a selected part.
    ''' </summary>
    Private Sub Bnt_ImportDxt1256_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bnt_ImportDxt1256.Click
        Dim picked As Boolean
        If TSSLabel16.Text <> "" Then
            Try

                If RB1_tex.Checked Then
                    If IsNumeric(CInt(Ps_Txb08.Text)) Then
                        ' Ps_Txb08 holds a position in BTextures, not a key; GetKey turns position
                        ' 3 into the fourth key in key order, and brup is the value stored under
                        ' that key.
                        Dim brel As Integer = Rw4Xb2Reader.BTextures.GetKey(CInt(Ps_Txb08.Text))
                        Dim brup As Integer = Rw4Xb2Reader.BTextures(brel)
                        If OpenDxt5.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            picked = True
                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            ' Only a file that VerifDDS reports as DXT1 with a 256 by 256 header
                            ' is written; any other file is skipped without a message.
                            If lireDxt5.IsDXT1 = True And lireDxt5.Ddsheaderw = 256 And lireDxt5.Ddsheaderh = 256 Then
                                ' EcrireDdsSxt5 runs on the chosen file before ImportRxT, and both
                                ' calls pass the same flag pattern, with only the last flag True.
                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, False, False, False, True)
                                lireDxt5.ImportRxT(CInt(Ps_Txb08.Text), TSSLabel1.Text, brel, brup, False, False, False, True)
                            End If
                        End If
                    End If
                End If

                If RB2_tex.Checked Then
                    If IsNumeric(CInt(Ps_Txb09.Text)) Then
                        ' Same steps as the diffuse branch, keyed by the ambient slot position in
                        ' Ps_Txb09.
                        Dim brel As Integer = Rw4Xb2Reader.BTextures.GetKey(CInt(Ps_Txb09.Text))
                        Dim brup As Integer = Rw4Xb2Reader.BTextures(brel)
                        If OpenDxt5.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            picked = True
                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            If lireDxt5.IsDXT1 = True And lireDxt5.Ddsheaderw = 256 And lireDxt5.Ddsheaderh = 256 Then
                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, False, False, False, True)
                                lireDxt5.ImportRxT(CInt(Ps_Txb09.Text), TSSLabel1.Text, brel, brup, False, False, False, True)
                            End If
                        End If
                    End If
                End If
                ' Runs whether or not a texture was written, but not when the dialog was cancelled,
                ' so the view always reflects the file on disk.
                If picked Then Rechargerlefichier(CInt(TSSLabel16.Text))

            Catch Ex As Exception
                ' Any exception in either branch, including slot text that CInt cannot convert,
                ' ends here, and then the part is not reloaded.
                MsgBox("Error texture Dxt1 256x256" & vbCrLf & Ex.Message)
            End Try
        Else
            MsgBox("No part selected")
        End If
    End Sub


    ''' <summary>
    ''' Copies the selected part out to the file chosen in SFDial1. The text boxes are converted to
    ''' Integer implicitly, so text that is not a number raises an InvalidCastException before
    ''' saveToTrx is called.
    ''' </summary>
    Private Sub Bnt_Savepart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bnt_Savepart.Click
        If SFDial1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim part As Integer = Ps_Txb04.Text
            Dim sizef As Integer = Ps_Txb06.Text
            Dim sizev As Integer = Ps_Txb07.Text
            Dim fx As String = TSSLabel1.Text
            Dim fnom As String = SFDial1.FileName
            Dim Pssize As Integer = Ps_Txb01.Text
            Dim d As Integer = Ps_Txb02.Text
            Dim macr As Integer = Ps_Txb05.Text
            ' saveToTrx reads from the loaded file in TSSLabel1 and writes to fnom, using the part
            ' number, both sizes, the Ps_Txb01 offset, the Ps_Txb02 value and the Ps_Txb05 value.
            SavePart.saveToTrx(part, sizef, sizev, fx, fnom, Pssize, d, macr)
        End If
    End Sub

    ''' <summary>
    ''' Exports the part numbered in Ps_Txb04 to the path chosen in SvFDial4, passing the selected
    ''' Chk1 entry as its name; nothing happens until a Chk1 entry is selected.
    ''' </summary>
    Private Sub BntExp3dm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BntExp3dm.Click
        If Chk1.SelectedIndex > -1 Then
            If SvFDial4.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim part As Integer = Ps_Txb04.Text
                Dim namepart As String = Chk1.SelectedItem
                writeOto3dm.write3dm(SvFDial4.FileName, namepart, part)
            End If
        Else
            MsgBox("No part selected")
        End If
    End Sub

    ''' <summary>
    ''' Imports a part file into the part currently described by the Ps_Txb boxes, then reloads that
    ''' part so the view shows the new data.
    ''' </summary>
    Private Sub Bnt_impRw3Part_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bnt_impRw3Part.Click
        If OFDial4.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim OToImp As String = OFDial4.FileName
            Dim indice As Integer = Ps_Txb05.Text
            ' indice holds Ps_Txb05 only for WriteTrx. It is overwritten below before the import,
            ' so WriteTrx must run first. A part of another format is not imported.
            If Not SavePart.WriteTrx(OToImp, indice) Then Exit Sub
            Dim partnum As Integer = Ps_Txb04.Text
            Dim sizef As Integer = Ps_Txb06.Text
            Dim sizev As Integer = Ps_Txb07.Text
            Dim fx As String = TSSLabel1.Text
            Dim indexS As Integer = Ps_Txb01.Text
            Dim d As Integer = Ps_Txb02.Text
            ' From here indice carries Bal_Txb12 for ImportOtoRxb rather than Ps_Txb05.
            indice = Bal_Txb12.Text
            ImportationOPart.ImportOtoRxb(partnum, sizef, sizev, fx, indexS, d, indice)
            MessageBox.Show("Part succesfully imported!", "Part import", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ' The reload runs only after a successful import; an exception in ImportOtoRxb skips
            ' it.
            Rechargerlefichier(CInt(TSSLabel16.Text))
        End If
    End Sub


    ''' <summary>
    ''' Rewrites a 4-byte colour value at the start of each record of the part, clearing its top
    ''' byte through colorchange. Records start at Ps_Txb01 + 28 and the count comes from Ps_Txb06
    ''' and Ps_Txb05.
    ''' </summary>
    Private Sub bnt_lum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnt_lum.Click

        Dim img_stream As New FileStream(TSSLabel1.Text, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim r_img As New BinaryReader(img_stream)
        ' The reader and writer share img_stream, so they share one position, and every Seek moves
        ' both.
        Dim w_img As New BinaryWriter(img_stream)


        ' Skips 16 + 12 = 28 bytes past the offset in Ps_Txb01 to reach the first colour value.
        Dim Tbege As Integer = CInt(Ps_Txb01.Text) + 16 + 12
        ' The "/" division gives a Double that is rounded to the nearest Integer; for example
        ' Ps_Txb06 = 1616 and Ps_Txb05 = 40 give (1616 - 16) / 40 = 40 records, while 1610 gives
        ' 39.85, stored as 40.
        Dim NbpointBox As Integer = (CInt(Ps_Txb06.Text) - 16) / CInt(Ps_Txb05.Text)
        Dim ColorBit As Integer
        Dim Bitnew As Integer
        img_stream.Seek(Tbege, SeekOrigin.Begin)
        Try
            For I As Integer = 0 To NbpointBox - 1

                ' Each pass reads 4 bytes, steps back 4, writes 4 and skips the rest of the record,
                ' so records are Ps_Txb05 bytes apart.
                ColorBit = r_img.ReadInt32
                Bitnew = colorchange(ColorBit)
                img_stream.Seek(-4, SeekOrigin.Current)
                w_img.Write(Bitnew)
                ' After the write the position is 4 bytes into the record, so skipping Ps_Txb05 -
                ' 4 lands on the next record's colour value.
                img_stream.Seek(CInt(Ps_Txb05.Text) - 4, SeekOrigin.Current)


            Next
        Finally
            ' Closing the reader also closes the shared FileStream, which flushes the values
            ' written above; the later Close calls find it already closed.
            r_img.Close()
            w_img.Close()
            img_stream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Splits the value into bytes in machine order (low byte first on little-endian systems),
    ''' keeps bytes 0 to 2 and sets byte 3 to 0. For example, &amp;H80FFFFFF gives bytes FF FF FF
    ''' 80, which become FF FF FF 00, that is &amp;H00FFFFFF.
    ''' </summary>
    Private Function colorchange(ByVal couleur As Integer) As Integer
        Dim bytetest() As Byte = BitConverter.GetBytes(couleur)
        Dim COLORoo(0 To 3) As Byte
        COLORoo(0) = bytetest(0)
        COLORoo(1) = bytetest(1)
        COLORoo(2) = bytetest(2)
        COLORoo(3) = 0
        ' With byte 3 zero the unsigned value is at most 16777215, so storing it in an Integer
        ' cannot overflow.
        Dim cc As Integer = BitConverter.ToUInt32(COLORoo, 0)
        Return cc
    End Function


    ''' <summary>
    ''' Exports projector positions: the first key in BIProjecteurs is the start id, and m is the
    ''' sum of all stored values; for example values 12 and 8 give m = 20. GetKey(0) throws if
    ''' BIProjecteurs is empty.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim idProj As Integer = Rw4Xb2Reader.BIProjecteurs.GetKey(0)
        Dim nbre As Integer = Rw4Xb2Reader.BIProjecteurs.Count
        Dim m As Integer = 0
        For I As Integer = 0 To Rw4Xb2Reader.BIProjecteurs.Count - 1
            Dim idprojR As Integer = Rw4Xb2Reader.BIProjecteurs.GetKey(I)
            Dim indice As Integer = Rw4Xb2Reader.BIProjecteurs(idprojR)
            m = m + indice
        Next
        Position.ExportPositions(TSSLabel1.Text, idProj, m)
    End Sub

    ''' <summary>
    ''' Imports projector positions from a file chosen by the user into the loaded file, starting at
    ''' the first BIProjecteurs key.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim OFP As New OpenFileDialog
        If OFP.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim fpath As String = OFP.FileName
            Dim finfo As New FileInfo(fpath)
            ' The file length is a Long; CInt throws an OverflowException for files larger than
            ' Integer.MaxValue bytes.
            Dim fsize As Integer = CInt(finfo.Length)
            Dim idProj As Integer = Rw4Xb2Reader.BIProjecteurs.GetKey(0)
            Position.ImportPositions(fpath, TSSLabel1.Text, idProj, fsize)
        End If
    End Sub

    ''' <summary>
    ''' Formats seat i of the crowd data into one line in each of two list boxes. The seat and
    ''' colour values are split into single bytes by BitConverter, and the luminance values are
    ''' printed in the order lum02, lum01, lum03. The orientation buttons treat a non-empty
    ''' Lsb_Crowd as meaning the crowd data is loaded.
    ''' </summary>
    Private Sub CrowdParticularity(ByVal i As Integer)
        Dim seatHaw() As Byte = BitConverter.GetBytes(CrowdFileReader.crowd_SeatHA(i))
        Dim s6() As Byte = BitConverter.GetBytes(CrowdFileReader.crowd_06(i))
        Dim s8() As Byte = BitConverter.GetBytes(CrowdFileReader.crowd_07(i))
        Lsb_Crowd.Items.Add("Orientation: " & CrowdFileReader.crowd_orientation(i).ToString & " Seat color: " & seatHaw(0) & "," & seatHaw(1) & "," & seatHaw(2) & _
                            "  Home/Away: " & seatHaw(3) & _
                            "  (" & s6(0) & " " & s6(1) & " " & s6(2) & " " & s6(3) & " )" & _
                           " Color: " & s8(0) & "-" & s8(1) & " " & s8(2) & _
                           " Shadow: " & s8(3) & "   Luminance: " & _
                           CrowdFileReader.crowd_lum02(i).ToString & "  " & CrowdFileReader.crowd_lum01(i).ToString & "  " & CrowdFileReader.crowd_lum03(i).ToString)
        Lst_MParline.Items.Add("Orientation: " & CrowdFileReader.crowd_orientation(i).ToString & " Luminance: (" & CrowdFileReader.crowd_lum02(i).ToString & ") ( " & CrowdFileReader.crowd_lum01(i).ToString & ") (" & CrowdFileReader.crowd_lum03(i).ToString & ")")
    End Sub

    ''' <summary>
    ''' Tchb1 and Tchb2 exclude each other. Unchecking the other box raises its own CheckedChanged,
    ''' so TexturesViewer can run twice for one click.
    ''' </summary>
    Private Sub Tchb1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tchb1.CheckedChanged
        If Tchb1.CheckState = CheckState.Checked Then
            Tchb2.CheckState = CheckState.Unchecked
        End If
        TexturesViewer()
    End Sub

    Private Sub Tchb2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tchb2.CheckedChanged
        If Tchb2.CheckState = CheckState.Checked Then
            Tchb1.CheckState = CheckState.Unchecked
        End If
        TexturesViewer()
    End Sub

    ''' <summary>
    ''' Shows the header, format and image of the texture in the checked slot. The Ps_Txb08 or
    ''' Ps_Txb09 position is turned into a key with BTextures.GetKey, and TextureInfo fills
    ''' TextureReader's shared fields, which are then copied to the form. TBox4 is used as the
    ''' number of mipmap entries listed.
    ''' </summary>
    Private Sub TexturesViewer()
        If Tchb1.CheckState = CheckState.Checked Then
            Tchb2.CheckState = CheckState.Unchecked
            ' Non-numeric slot text leaves the display as it was instead of throwing.
            If IsNumeric(Ps_Txb08.Text) Then
                Dim rindex As Integer = CInt(Ps_Txb08.Text)
                Dim Tkey As Integer = Rw4Xb2Reader.BTextures.GetKey(rindex)
                Call TextureReader.TextureInfo(TSSLabel1.Text, Tkey, Ckb5.Checked)
                ' Txtb10 keeps the texture key so that Lsb_mmh_SelectedIndexChanged can read
                ' mipmap headers of the same texture.
                Txtb10.Text = CStr(Tkey)
                Txtb01.Text = CStr(TextureReader.TBox1)
                Txtb02.Text = CStr(TextureReader.TBox2)
                Txtb03.Text = CStr(TextureReader.TBox3)
                Txtb04.Text = CStr(TextureReader.TBox4)
                Txtb05.Text = CStr(TextureReader.TBox5)
                Txtb11.Text = TextureReader.TextureF
                Lsb_mmh.Items.Clear()
                PicBx2.Image = TextureReader.m_Bitmat

                ' TBox4 = 9 lists entries 0 to 8; a value of 0 or less lists none.
                For I As Integer = 0 To TextureReader.TBox4 - 1
                    Lsb_mmh.Items.Add(I.ToString)
                Next
            End If
        End If

        If Tchb2.CheckState = CheckState.Checked Then
            Tchb1.CheckState = CheckState.Unchecked
            If IsNumeric(Ps_Txb09.Text) Then
                Dim rindex As Integer = CInt(Ps_Txb09.Text)
                Dim Tkey As Integer = Rw4Xb2Reader.BTextures.GetKey(rindex)
                TextureReader.TextureInfo(TSSLabel1.Text, Tkey, Ckb5.Checked)
                Txtb10.Text = CStr(Tkey)
                Txtb01.Text = CStr(TextureReader.TBox1)
                Txtb02.Text = CStr(TextureReader.TBox2)
                Txtb03.Text = CStr(TextureReader.TBox3)
                Txtb04.Text = CStr(TextureReader.TBox4)
                Txtb05.Text = CStr(TextureReader.TBox5)
                Txtb11.Text = TextureReader.TextureF
                Lsb_mmh.Items.Clear()
                PicBx2.Image = TextureReader.m_Bitmat

                For I As Integer = 0 To TextureReader.TBox4 - 1
                    Lsb_mmh.Items.Add(I.ToString)
                Next
            End If
        End If

        ' With neither slot checked, every texture field, the mipmap list and the picture are
        ' cleared, including the mipmap header boxes Txtb06 to Txtb09.
        If Tchb1.CheckState = CheckState.Unchecked And Tchb2.CheckState = CheckState.Unchecked Then

            Txtb01.Text = ""
            Txtb02.Text = ""
            Txtb03.Text = ""
            Txtb04.Text = ""
            Txtb05.Text = ""
            Txtb06.Text = ""
            Txtb07.Text = ""
            Txtb08.Text = ""
            Txtb09.Text = ""
            Txtb10.Text = ""
            Txtb11.Text = ""
            Lsb_mmh.Items.Clear()
            PicBx2.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Clears only the mipmap list and its header fields, leaving the texture header boxes as they
    ''' are.
    ''' </summary>
    Private Sub mmHeaderClear()
        Lsb_mmh.Items.Clear()
        Txtb06.Text = ""
        Txtb07.Text = ""
        Txtb08.Text = ""
        Txtb09.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the texture slot boxes for a part from its render description and lists other parts
    ''' that use the same textures. The part's relation position gives a BRender key, and
    ''' BRenderAnalyse leaves the description in MRender.
    ''' </summary>
    Private Sub TexturesLoad(ByVal partnum As Integer)
        If TSSLabelTexture.Text <> "" Then
            Dim bRel As Integer = BRelationData.BRelationDataPart(partnum)
            BRenderReader.BRenderAnalyse(TSSLabel1.Text, Rw4Xb2Reader.BRender.GetKey(bRel))
            Dim rres As String = BRenderReader.MRender

            Dim tabres As New List(Of String)
            ' Splits on a space together with any whitespace around it. For example "name
            ' diffuseTexture: 5 ambientTexture: 7" gives five tokens, and "name ambientTexture: 7"
            ' gives three.
            Dim seperate As Regex = New Regex("\s*[ ]\s*")
            Dim result As String() = seperate.Split(rres)
            Dim rrs As String
            For Each rrs In result
                tabres.Add(rrs)
            Next
            GroupBox7.Text = "texture: " & tabres(0).ToString
            Dim diftext As Boolean = tabres.Contains("diffuseTexture:")
            If diftext = True Then
                Dim inddift As Integer = tabres.IndexOf("diffuseTexture:")
                ' The token after each label is the slot value; a label that is the last token
                ' would make IndexOf + 1 out of range.
                Dim rram As String = tabres(inddift + 1)
                Ps_Txb08.Text = rram
            End If
            Dim ambtex As Boolean = tabres.Contains("ambientTexture:")
            If ambtex = True Then
                Dim indamb As Integer = tabres.IndexOf("ambientTexture:")
                Dim rame As String = tabres(indamb + 1)
                Ps_Txb09.Text = rame
            End If
            If diftext = True Then
                ' M_T has two columns, so Length / 2 is its row count; Length 20 gives rows 0 to
                ' 9. Column 0 is compared with the diffuse value in tabres(2).
                For ig As Integer = 0 To CInt(BRenderReader.M_T.Length / 2 - 1)
                    If BRenderReader.M_T(ig, 0) = CInt(tabres(2)) Then
                        For icib As Integer = 0 To BRelationData.BRelationDataPart.Count - 1
                            Dim irep As Integer = CInt(BRelationData.BRelationDataPart.GetByIndex(icib))
                            ' A part is listed when its BRelationDataPart value equals the
                            ' matching M_T row. Items are appended; neither lsb_samtex nor
                            ' lsb_samtex1 is cleared in this method.
                            If irep = ig Then
                                Dim numpart As Integer = CInt(BRelationData.BRelationDataPart.GetKey(icib))
                                lsb_samtex.Items.Add(numpart)
                            End If
                        Next
                    End If
                Next
                lsb_samtex.Sorted = True
            End If
            If ambtex = True Then
                ' Five tokens mean both textures are present, so the ambient value is tabres(4);
                ' three tokens mean only ambient, at tabres(2). Any other count adds nothing to
                ' lsb_samtex1.
                If tabres.Count = 5 Then
                    For ib As Integer = 0 To CInt(BRenderReader.M_T.Length / 2 - 1)
                        If BRenderReader.M_T(ib, 1) = CInt(tabres(4)) Then
                            For icib As Integer = 0 To BRelationData.BRelationDataPart.Count - 1
                                Dim irep As Integer = CInt(BRelationData.BRelationDataPart.GetByIndex(icib))
                                If irep = ib Then
                                    Dim numpart As Integer = CInt(BRelationData.BRelationDataPart.GetKey(icib))
                                    lsb_samtex1.Items.Add(numpart)
                                End If
                            Next
                        End If
                    Next
                ElseIf tabres.Count = 3 Then
                    For ib As Integer = 0 To CInt(BRenderReader.M_T.Length / 2 - 1)
                        If BRenderReader.M_T(ib, 1) = CInt(tabres(2)) Then
                            For icib As Integer = 0 To BRelationData.BRelationDataPart.Count - 1
                                Dim irep As Integer = CInt(BRelationData.BRelationDataPart.GetByIndex(icib))
                                If irep = ib Then
                                    Dim numpart As Integer = CInt(BRelationData.BRelationDataPart.GetKey(icib))
                                    lsb_samtex1.Items.Add(numpart)
                                End If
                            Next
                        End If
                    Next
                End If
                lsb_samtex1.Sorted = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the shown texture so that TextureInfo receives the new Ckb5 value.
    ''' </summary>
    Private Sub Ckb5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb5.CheckedChanged
        Call TexturesViewer()
    End Sub

    ''' <summary>
    ''' The list position is the mipmap index. Txtb10 always has a key here, because TexturesViewer
    ''' fills and clears it together with Lsb_mmh, and clearing the list resets SelectedIndex to -1.
    ''' </summary>
    Private Sub Lsb_mmh_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lsb_mmh.SelectedIndexChanged
        If Lsb_mmh.SelectedIndex <> -1 Then
            Dim mindice As Integer = Lsb_mmh.SelectedIndex
            Call TextureReader.MipmapHeader(TSSLabel1.Text, CInt(Txtb10.Text), mindice)
            Txtb06.Text = TextureReader.mmpH1
            Txtb07.Text = TextureReader.mmpH2
            Txtb08.Text = TextureReader.mmpH3
            Txtb09.Text = TextureReader.mmpH4
        End If
    End Sub

    ''' <summary>
    ''' Sets every selected seat to the orientation chosen in CBox_orian, then writes all
    ''' orientations to the crowd file in TSSLabel17.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button22.Click
        ' With no item selected, Nothing converts to 0, so no seat is changed then.
        Dim value As Single = CBox_orian.SelectedItem
        If TSSLabel17.Text <> "" AndAlso CBox_orian.SelectedItem IsNot Nothing Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                ' PointSelectedList keys are seat indices into the CrowdFileReader arrays. With no
                ' seats selected the loop changes nothing, but writeOrientation still rewrites the
                ' file.
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button: sets the selected seats to 90 and writes the crowd file, with the same checks
    ''' as Button22 apart from the combo box.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim value As Single = 90
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button for 110, with the same steps as Button3.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim value As Single = 110
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button for 135, with the same steps as Button3.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim value As Single = 135
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button for 155, with the same steps as Button3.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim value As Single = 155
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button for -180, with the same steps as Button3.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim value As Single = -180
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button for -155, with the same steps as Button3.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim value As Single = -155
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset button for -135, with the same steps as Button3; the wait cursor is reset only when
    ''' writeOrientation returns normally.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim value As Single = -135
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each crrdindice As Integer In PointSelectedList.Keys
                    Dim oldvalue As Single = CrowdFileReader.crowd_orientation(crrdindice)
                    CrowdFileReader.crowd_orientation(crrdindice) = value
                Next
                CrowdFileReader.writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

End Class
