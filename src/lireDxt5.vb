' Reads and rewrites binary model and texture data. IndiceReader pulls big-endian triangle index
' triples from a file. The lireDxt5 module checks a DDS header, repacks its first three texture
' levels into a scratch file, and splices that file into a container while shifting the
' container's offset table. LoadCollision draws collision triangles onto a bitmap. The texture
' path needs a fixed call order: VerifDDS fills the module's shared fields, EcrireDdsSxt5 reads
' them to write the scratch file, and ImportRxT reads that scratch file back from the same fixed
' path.
Imports System.IO

Public Class IndiceReader
    ''' <summary>
    ''' Three parallel lists, one per triangle corner, so entry k of all three lists forms triangle
    ''' k; nothing clears them, so each InitTab call appends to what earlier calls stored.
    ''' </summary>
    Private my_ind01 As List(Of Integer) ' ========= Private variables for the property (scope = class)
    Private my_ind02 As List(Of Integer)
    Private my_ind03 As List(Of Integer)

    Public Sub New()
        my_ind01 = New List(Of Integer)()
        my_ind02 = New List(Of Integer)()
        my_ind03 = New List(Of Integer)()
    End Sub

    ''' <summary>
    ''' Returns the live list object itself, so anything a caller adds or removes changes the
    ''' reader's own data.
    ''' </summary>
    Public ReadOnly Property ind01() As List(Of Integer)
        Get
            Return my_ind01
        End Get
    End Property


    Public ReadOnly Property ind02() As List(Of Integer)
        Get
            Return my_ind02
        End Get
    End Property

    Public ReadOnly Property ind03() As List(Of Integer)
        Get
            Return my_ind03
        End Get
    End Property

    ''' <summary>
    ''' Reads one index block starting at byte offset of the file at Adres. Kept triangles are
    ''' appended to the three lists with their corner order reversed.
    ''' </summary>
    Public Sub InitTab(Adres As String, offset As Integer)
        Dim str As New FileStream(Adres, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
        Dim BinRead As New BinaryReader(str)

        ' The block opens with big-endian words: total block length, a second word, and the index
        ' width code; the fourth word is skipped, so index data begins at offset + 16.
        str.Seek(CLng(offset), SeekOrigin.Begin)
        Dim lenIndices As Integer = CInt(ToBigEndian32(BinRead.ReadInt32()))
        Dim OffsetEndIn As Integer = CInt(ToBigEndian32(BinRead.ReadInt32()))
        Dim type As Integer = CInt(ToBigEndian32(BinRead.ReadInt32()))
        str.Seek(4, SeekOrigin.Current)
        Dim i1, i2, i3, pos As Integer
        Dim finIndice As Integer

        ' Only the two width codes below are handled; any other code reads nothing and leaves the
        ' lists unchanged.
        Select Case type
            Case &H2000000 'Short
                ' The loop stops once the position reaches within 4 bytes of offset + lenIndices;
                ' with offset 0 and lenIndices 28, the bound is 24, the first triple ends at 22
                ' and the second at 28, so two triangles are read. Do...Loop always reads at least
                ' one triple.
                finIndice = offset + lenIndices - 4
                Do
                    i1 = CInt(ToBigEndian16(BinRead.ReadInt16()))
                    i2 = CInt(ToBigEndian16(BinRead.ReadInt16()))
                    i3 = CInt(ToBigEndian16(BinRead.ReadInt16()))
                    ' Triangles with any two equal corners are dropped; (5,6,7) is stored as
                    ' ind01=7, ind02=6, ind03=5, reversing the winding, while (4,4,9) is skipped.
                    If Not (i1 = i2) And Not (i2 = i3) And Not (i3 = i1) Then
                        my_ind01.Add(i3)
                        my_ind02.Add(i2)
                        my_ind03.Add(i1)
                    End If
                    pos = CInt(str.Position)
                Loop While finIndice > pos

            ' Same walk with 32-bit indices; CInt throws OverflowException if an unsigned value
            ' read this way exceeds Integer.MaxValue.
            Case &H4000000
                finIndice = offset + lenIndices - 4
                Do
                    i1 = CInt(ToBigEndian32(BinRead.ReadInt32()))
                    i2 = CInt(ToBigEndian32(BinRead.ReadInt32()))
                    i3 = CInt(ToBigEndian32(BinRead.ReadInt32()))
                    If Not (i1 = i2) And Not (i2 = i3) And Not (i3 = i1) Then
                        my_ind01.Add(i3)
                        my_ind02.Add(i2)
                        my_ind03.Add(i1)
                    End If
                    pos = CInt(str.Position)
                Loop While finIndice > pos

        End Select

        BinRead.Close()
        str.Close()

    End Sub

    ''' <summary>
    ''' Reverses the array in place and returns the same array; the loop bound is fixed at entry, so
    ''' for 4 bytes it swaps 0↔3 and 1↔2, and for 2 bytes it swaps 0↔1.
    ''' </summary>
    Private Function ReverseBytes(inArray As Byte()) As Byte()
        Dim byteTmp As Byte
        Dim highCtr As Integer = inArray.Length - 1
        For ctr As Integer = 0 To highCtr \ 2
            byteTmp = inArray(ctr)
            inArray(ctr) = inArray(highCtr)
            inArray(highCtr) = byteTmp
            highCtr -= 1
        Next
        Return inArray
    End Function

    ''' <summary>
    ''' Reinterprets an Int32 read little-endian as a big-endian unsigned value; file bytes 00 00 01
    ''' 00 read as 65536 come back as 256, and the result is always in 0..4294967295.
    ''' </summary>
    Private Function ToBigEndian32(p0 As Integer) As Long
        Dim b As Byte() = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)
        Dim value32 As Long = BitConverter.ToUInt32(b, 0)
        Return value32
    End Function

    ''' <summary>
    ''' 16-bit form of the same conversion, giving 0..65535, so index values are treated as
    ''' unsigned.
    ''' </summary>
    Private Function ToBigEndian16(p0 As Int16) As Long
        Dim b As Byte() = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)
        Dim value16 As Long = BitConverter.ToUInt16(b, 0)
        Return value16
    End Function
End Class


Module lireDxt5
    ''' <summary>
    ''' Shared state written by VerifDDS and read by EcrireDdsSxt5; when the signature check fails,
    ''' the size fields keep whatever the previous call left.
    ''' </summary>
    Public Ddsheaderh, Ddsheaderw, Ddslength1, DdsheaderLength As Integer
    Public IsDXT5 As Boolean = False
    Public IsDXT1 As Boolean = False

    ''' <summary>
    ''' Reads a texture file's header into the module fields and sets at most one of IsDXT5 or
    ''' IsDXT1. The file is only read, even though it is opened for read and write.
    ''' </summary>
    Public Sub VerifDDS(path As String)

        Dim str As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim BinRead As New BinaryReader(str)
        Dim BinWrite As New BinaryWriter(str)

        ' The first four bytes are compared as a little-endian Int32 with a fixed signature value;
        ' on a mismatch, both flags are cleared and nothing else is read.
        Dim myDdsHeader As Integer = BinRead.ReadInt32()

        If myDdsHeader = 542327876 Then

            ' Field layout read here: header length at byte 4, bytes 8–11 skipped, height at 12,
            ' width at 16, first-level data size at 20, bytes 24–27 skipped, then the word at 28.
            DdsheaderLength = BinRead.ReadInt32()
            str.Seek(4, SeekOrigin.Current)

            Ddsheaderh = BinRead.ReadInt32()
            Ddsheaderw = BinRead.ReadInt32()
            Ddslength1 = BinRead.ReadInt32()
            str.Seek(4, SeekOrigin.Current)
            Dim myMipMap = BinRead.ReadInt32()

            ' Absolute seek to byte 84, where the format code is compared with the two values
            ' tagged DXT5 and DXT1.
            str.Seek(84, SeekOrigin.Begin)
            Dim ddsHeader1 As Integer = BinRead.ReadInt32()

            ' An unrecognised code clears both flags, so callers can tell "valid header, other
            ' format" only by both being False.
            If ddsHeader1 = 894720068 Then ' DXT5
                IsDXT5 = True
                IsDXT1 = False
            Else
                If ddsHeader1 = 827611204 Then 'DXT1
                    IsDXT1 = True
                    IsDXT5 = False
                Else
                    IsDXT5 = False
                    IsDXT1 = False
                End If
            End If
        Else
            IsDXT5 = False
            IsDXT1 = False
        End If


        BinRead.Close()
        BinWrite.Close()
        str.Close()

    End Sub
    ''' <summary>
    ''' Writes a repacked texture to the scratch file: eight header words for the chosen variant,
    ''' then the first three levels of pixel data from path, each later level preceded by a
    ''' four-word block. VerifDDS must run first on the same file, because the sizes and the data
    ''' start come from its fields.
    ''' </summary>
    Public Sub EcrireDdsSxt5(path As String, dt5 As Boolean, dt1 As Boolean, dt5256 As Boolean, dt1256 As Boolean)
        Dim DdsHeader As Integer
        Dim DdsHeader1 As Integer
        Dim DdsHeader2 As Integer
        Dim DdsHeader3 As Integer
        Dim DdsHeader4 As Integer
        Dim DdsHeader5 As Integer
        Dim DdsHeader6 As Integer
        Dim DdsHeader7 As Integer

        ' FileMode.Create truncates the scratch file on every call; ImportRxT later opens this
        ' same path.
        Dim texturePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SW12\TextureDxT5.rtmp"

        Dim fs As New FileStream(texturePath, FileMode.Create)
        Dim bw As New BinaryWriter(fs)

        Dim str As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim BinRead As New BinaryReader(str)

        Try
            ' The four flag checks are independent, so if several are True the last one checked
            ' wins; if none is True, all header words stay 0.
            If dt5 = True Then
                DdsHeader = &H40400500
                DdsHeader1 = &H10201
                DdsHeader2 = &H20002
                DdsHeader3 = &H3000100
                DdsHeader4 = &H80000
                DdsHeader5 = &H80000000
                DdsHeader6 = &H400
                DdsHeader7 = 0
            End If
            If dt1 = True Then
                DdsHeader = &H40A00200
                DdsHeader1 = &H10001
                DdsHeader2 = &H20002
                DdsHeader3 = &H3000100
                DdsHeader4 = &H40000
                DdsHeader5 = &H80000000
                DdsHeader6 = &H200
                DdsHeader7 = 0
            End If
            If dt5256 = True Then
                DdsHeader = &H40500100
                DdsHeader1 = &H10201
                DdsHeader2 = &H10001
                DdsHeader3 = &H3000100
                DdsHeader4 = &H40000
                DdsHeader5 = &H40000000
                DdsHeader6 = &H100
                DdsHeader7 = 0
            End If
            If dt1256 = True Then
                DdsHeader = &H40A80000
                DdsHeader1 = &H10001
                DdsHeader2 = &H10001
                DdsHeader3 = &H3000100
                DdsHeader4 = &H20000
                DdsHeader5 = &H40000000
                DdsHeader6 = &H800000
                DdsHeader7 = 0
            End If

            ' BinaryWriter writes these words little-endian, unlike the big-endian offsets patched
            ' in ImportRxT.
            bw.Write(DdsHeader)
            bw.Write(DdsHeader1)
            bw.Write(DdsHeader2)
            bw.Write(DdsHeader3)
            bw.Write(DdsHeader4)
            bw.Write(DdsHeader5)
            bw.Write(DdsHeader6)
            bw.Write(DdsHeader7)

            ' Each level is a quarter the size of the one before. The "/" is floating division
            ' rounded back to Integer, which is exact only when Ddslength1 is a multiple of 4.
            ' With Ddslength1 = 65536, mipmap1 = 16384 and mipmap2 = 4096.
            Dim mipmap1 As Integer = Ddslength1 / 4
            Dim mipmap2 As Integer = (mipmap1 / 4)
            ' Skips the 4-byte signature plus the header length read by VerifDDS, landing on the
            ' first pixel byte.
            str.Seek(DdsheaderLength + 4, SeekOrigin.Begin)
            Dim i As Integer
            Dim ot1 As Integer
            Dim ot2 As Integer
            Dim ot3 As Integer
            Dim EcArb1 As Integer
            ' Copies Ddslength1 bytes as 32-bit words: 16384 words for 65536 bytes. A source
            ' shorter than this throws EndOfStreamException, and the Finally block still closes
            ' every stream.
            For i = 0 To (Ddslength1 / 4) - 1
                ot1 = BinRead.ReadInt32()
                bw.Write(ot1)
            Next

            ' Four-word block written between the first and second levels; its values depend on
            ' the variant, and the last word is always 0.
            If dt5 = True Then
                EcArb1 = &H40000
                ot2 = &H40000000
                ot3 = &H100
            End If
            If dt1 = True Then
                EcArb1 = &H20000
                ot2 = &H40000000
                ot3 = &H800000
            End If
            If dt5256 = True Then
                EcArb1 = &H20000
                ot2 = &H20000000
                ot3 = &H400000
            End If
            If dt1256 = True Then
                EcArb1 = &H10000
                ot2 = &H20000000
                ot3 = &H200000
            End If

            bw.Write(EcArb1)
            bw.Write(ot2)
            bw.Write(ot3)
            bw.Write(DdsHeader7)

            Dim ny1 As Integer
            Dim ny2 As Integer
            Dim ny3 As Integer
            Dim ny4 As Integer

            ' Copies mipmap1 / 4 words, which is mipmap1 bytes; in the 65536 example that is 4096
            ' words, or 16384 bytes.
            For i = 0 To (mipmap1 / 4) - 1
                ny1 = BinRead.ReadInt32()
                bw.Write(ny1)
            Next
            If dt5 = True Then
                ny2 = &H20000
                ny3 = &H20000000
                ny4 = &H400000
            End If
            If dt1 = True Then
                ny2 = &H10000
                ny3 = &H20000000
                ny4 = &H200000
            End If
            If dt5256 = True Then
                ny2 = &H10000
                ny3 = &H10000000
                ny4 = &H100000
            End If
            If dt1256 = True Then
                ny2 = &H80000000
                ny3 = &H10000000
                ny4 = &H80000
            End If

            ' Second separator block, again ending with a 0 word.
            bw.Write(ny2)
            bw.Write(ny3)
            bw.Write(ny4)
            bw.Write(DdsHeader7)


            ' Copies the third level, mipmap2 bytes. In the 65536 example the scratch file ends at
            ' 32 + 65536 + 16 + 16384 + 16 + 4096 = 86080 bytes.
            For i = 0 To (mipmap2 / 4) - 1
                ot1 = BinRead.ReadInt32()
                bw.Write(ot1)

            Next
        Finally
            BinRead.Close()
            bw.Close()
            fs.Close()
            str.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the texture bytes at OffsetTexture..OffsetTexture+TextureLength in lePath with the
    ''' whole scratch file and writes the result to temp0.rtmp, leaving lePath itself untouched. It
    ''' then patches big-endian offsets in the copy by the size change, and finally writes four
    ''' variant header words.
    ''' </summary>
    Public Sub ImportRxT(numeroPart As Integer, lePath As String, OffsetTexture As Integer, TextureLength As Integer, dt5 As Boolean, dt1 As Boolean, dt5256 As Boolean, dt1256 As Boolean)
        Dim POffset, Post, TextureLenghtOrigin, LaTailleRetranche As Integer

        Dim texturePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SW12\TextureDxT5.rtmp"

        Dim Origin As New IO.FileInfo(texturePath)

        ' The size change applied to every shifted offset: a 65536-byte slot replaced by an
        ' 86080-byte scratch file gives LaTailleRetranche = 20544, and a smaller file gives a
        ' negative shift.
        TextureLenghtOrigin = CInt(Origin.Length)
        LaTailleRetranche = TextureLenghtOrigin - TextureLength

        Dim str As New FileStream(lePath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim BinRead0 As New BinaryReader(str)
        Dim BinWrite0 As New BinaryWriter(str)

        Dim file2 As IO.FileInfo = New IO.FileInfo(lePath)

        Dim str1 As New FileStream(texturePath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim BinRead1 As New BinaryReader(str1)
        Dim BinWrite1 As New BinaryWriter(str1)

        ' Output copy, created or truncated on each call and kept open after the sources close, so
        ' the offset patches below work on it.
        Dim fs As New FileStream(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SW12\temp0.rtmp", FileMode.Create)
        Dim BinRead As New BinaryReader(fs)
        Dim BinWrite As New BinaryWriter(fs)

        ' First part: the bytes of lePath before the texture slot.
        Dim Myarray(OffsetTexture) As Byte
        Dim p As Integer
        str.Seek(0, SeekOrigin.Begin) ' lecture Partie1 LV0
        For p = 0 To OffsetTexture - 1
            Dim readByte01 As Byte = BinRead0.ReadByte()
            Myarray(p) = readByte01
        Next
        Try
            For p = 0 To Myarray.Length - 1 ' on copie la partie 1 TMemp1
                BinWrite.Write(Myarray(p))
            Next p
            Erase Myarray
        Catch ex As Exception
            MsgBox("Error writing TMemp1" & vbCrLf & ex.Message)
            BinRead.Close()
            BinWrite.Close()
            fs.Close()
            BinRead0.Close()
            BinWrite0.Close()
            str.Close()
            BinRead1.Close()
            BinWrite1.Close()
            str1.Close()
            Erase Myarray
            Exit Sub
        End Try

        ' Second part: the full scratch file written by EcrireDdsSxt5.
        Dim Myarray4(TextureLenghtOrigin) As Byte
        str1.Seek(0, SeekOrigin.Begin)
        For p = 0 To TextureLenghtOrigin - 1
            Dim readByte03 As Byte = BinRead1.ReadByte()
            Myarray4(p) = readByte03
        Next
        Try
            fs.Seek(-1, SeekOrigin.End)

            For p = 0 To Myarray4.Length - 1 ' on copie la partie 3 TMemp3
                BinWrite.Write(Myarray4(p))
            Next p
            Erase Myarray4

        Catch ex As Exception
            MsgBox("Error writing TMemp3" & vbCrLf & ex.Message)
            BinRead.Close()
            BinWrite.Close()
            fs.Close()
            BinRead0.Close()
            BinWrite0.Close()
            str.Close()
            BinRead1.Close()
            BinWrite1.Close()
            str1.Close()
            Erase Myarray4
            Exit Sub
        End Try

        ' Third part: everything in lePath after the old texture slot, up to its end.
        POffset = (OffsetTexture + TextureLength)
        Dim Myarray2(CInt(file2.Length - POffset) - 1) As Byte
        str.Seek(POffset, SeekOrigin.Begin)
        For p = 0 To CInt(file2.Length - POffset) - 1
            Dim readByte02 As Byte = BinRead0.ReadByte()
            Myarray2(p) = readByte02
        Next
        Try
            fs.Seek(-1, SeekOrigin.End)
            For p = 0 To Myarray2.Length - 1 ' on copie la partie2 TMemp2
                BinWrite.Write(Myarray2(p))
            Next p
            Erase Myarray2

        Catch ex As Exception
            MsgBox("Error writing TMemp2" & vbCrLf & ex.Message)
            BinRead.Close()
            BinWrite.Close()
            fs.Close()
            BinRead0.Close()
            BinWrite0.Close()
            str.Close()
            BinRead1.Close()
            BinWrite1.Close()
            str1.Close()
            Erase Myarray2
            Exit Sub
        End Try

        ' The source files are closed here; only fs stays open for the read-modify-write patches.
        BinRead0.Close()
        BinWrite0.Close()
        str.Close()
        BinRead1.Close()
        BinWrite1.Close()
        str1.Close()

        Dim OffsetNonIntegre As Integer ' on arrange les offsets
        Dim OffsetNew As Integer
        Dim posPr As Integer
        Dim NewPos As Integer

        ' The big-endian word at byte 8 is shifted by the size change.
        fs.Seek(4 * 2, SeekOrigin.Begin)
        OffsetNonIntegre = CInt(ToBigEndian32(BinRead.ReadInt32()))
        OffsetNew = OffsetNonIntegre + LaTailleRetranche
        Dim reArr = BitConverter.GetBytes(OffsetNew)
        ReverseBytes(reArr)
        fs.Seek(4 * 2, SeekOrigin.Begin)
        BinWrite.Write(reArr)

        ' From byte 52, the code walks a table of 16-byte records, one per item in each
        ' Rw4Xb2Reader list, in the order of the loops below. The first word of each record is a
        ' big-endian offset. Every branch advances exactly 16 bytes, so the loop order must match
        ' the table order.
        fs.Seek(4 * 13, SeekOrigin.Begin)
        For i As Integer = 0 To Rw4Xb2Reader.BTextures.Count - 1

            Post = CInt(ToBigEndian32(BinRead.ReadInt32()))
            ' For the replaced texture, the word after its offset receives the scratch file
            ' length; read 4 plus write 4 plus skip 8 keeps the 16-byte stride. Its own offset is
            ' left as it was.
            If i = numeroPart Then
                Dim newLengthBytes = BitConverter.GetBytes(TextureLenghtOrigin)
                ReverseBytes(newLengthBytes)
                BinWrite.Write(newLengthBytes)
                fs.Seek(4 * 2, SeekOrigin.Current)


            Else
                ' Textures after the replaced one get their offset shifted; earlier ones are
                ' skipped unchanged.
                If i > numeroPart Then
                    NewPos = Post + LaTailleRetranche
                    Dim reArr6 = BitConverter.GetBytes(NewPos)
                    ReverseBytes(reArr6)
                    fs.Seek(-4, SeekOrigin.Current)
                    BinWrite.Write(reArr6)
                    fs.Seek(4 * 3, SeekOrigin.Current)

                Else
                    fs.Seek(4 * 3, SeekOrigin.Current)

                End If
            End If

        Next i

        ' In each of the remaining categories, every record's offset is shifted unconditionally,
        ' using the same read, step back 4, write, skip 12 pattern.
        For i As Integer = 0 To Rw4Xb2Reader.BTypeString.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr2 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr2)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr2)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i


        For i As Integer = 0 To Rw4Xb2Reader.BDataString.Count - 1

            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche

            Dim reArr3 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr3)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr3)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i

        For i As Integer = 0 To Rw4Xb2Reader.BIndices.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr4 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr4)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr4)
            fs.Seek(4 * 3, SeekOrigin.Current)

        Next i

        For i As Integer = 0 To Rw4Xb2Reader.BVertices.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr5 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr5)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr5)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i

        For i As Integer = 0 To Rw4Xb2Reader.BIUnknown.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr13 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr13)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr13)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i


        For i As Integer = 0 To Rw4Xb2Reader.BIProjecteurs.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr10 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr10)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr10)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i

        For i As Integer = 0 To Rw4Xb2Reader.BCollisions.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr7 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr7)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr7)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i


        For i As Integer = 0 To Rw4Xb2Reader.BRender.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr8 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr8)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr8)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i

        For i As Integer = 0 To Rw4Xb2Reader.BRelData.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr9 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr9)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr9)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i

        For i As Integer = 0 To Rw4Xb2Reader.BPartTechnique.Count - 1
            posPr = CInt(ToBigEndian32(BinRead.ReadInt32()))
            NewPos = posPr + LaTailleRetranche
            Dim reArr12 = BitConverter.GetBytes(NewPos)
            ReverseBytes(reArr12)
            fs.Seek(-4, SeekOrigin.Current)
            BinWrite.Write(reArr12)
            fs.Seek(4 * 3, SeekOrigin.Current)
        Next i

        Dim PmDataOffset As Integer ' Ecriture entête
        Dim PmDataHeader1 As Integer
        Dim PmDataHeader2 As Integer
        Dim PmDataHeader3 As Integer
        Dim PmDataHeader4 As Integer

        ' Seeks relative to the end of the table, not from the file start. With numeroPart = 2 it
        ' moves 44 bytes past the last record before writing.
        PmDataOffset = (numeroPart * 16) + 12
        fs.Seek(PmDataOffset, SeekOrigin.Current)
        ' Same override rule as in EcrireDdsSxt5: the last True flag decides, and with no flag
        ' set, zeros are written.
        If dt5 = True Then
            PmDataHeader1 = &H40400500
            PmDataHeader2 = &H10201
            PmDataHeader3 = &H20002
            PmDataHeader4 = &H3000100
        End If
        If dt1 = True Then
            PmDataHeader1 = &H40A00200
            PmDataHeader2 = &H10001
            PmDataHeader3 = &H20002
            PmDataHeader4 = &H3000100
        End If
        If dt5256 = True Then
            PmDataHeader1 = &H40500100
            PmDataHeader2 = &H10201
            PmDataHeader3 = &H10001
            PmDataHeader4 = &H3000100
        End If
        If dt1256 = True Then
            PmDataHeader1 = &H40A80000
            PmDataHeader2 = &H10001
            PmDataHeader3 = &H10001
            PmDataHeader4 = &H3000100
        End If

        ' Written little-endian via BinaryWriter with no byte reversal.
        BinWrite.Write(PmDataHeader1)
        BinWrite.Write(PmDataHeader2)
        BinWrite.Write(PmDataHeader3)
        BinWrite.Write(PmDataHeader4)

        BinRead.Close()
        BinWrite.Close()
        fs.Close()

    End Sub


    ''' <summary>
    ''' Module copy of the in-place reversal; ImportRxT relies on it changing the array it is given,
    ''' because the return value is ignored there.
    ''' </summary>
    Private Function ReverseBytes(inArray As Byte()) As Byte()
        Dim byteTmp As Byte
        Dim highCtr As Integer = inArray.Length - 1
        For ctr As Integer = 0 To highCtr \ 2
            byteTmp = inArray(ctr)
            inArray(ctr) = inArray(highCtr)
            inArray(highCtr) = byteTmp
            highCtr -= 1
        Next
        Return inArray
    End Function
    ''' <summary>
    ''' Same unsigned big-endian conversion as in IndiceReader, returning 0..4294967295.
    ''' </summary>
    Private Function ToBigEndian32(p0 As Integer) As Long
        Dim b As Byte() = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)
        Dim value32 As Long = BitConverter.ToUInt32(b, 0)
        Return value32
    End Function
    Private Function ToBigEndian16(p0 As Int16) As Long
        Dim b As Byte() = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)
        Dim value16 As Long = BitConverter.ToUInt16(b, 0)
        Return value16
    End Function
    ''' <summary>
    ''' Reinterprets the four bytes of an Int32, once reversed, as an IEEE single.
    ''' </summary>
    Private Function ToBigEndianSingle(p0 As Integer) As Single
        Dim b As Byte() = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)
        Dim valueSingle As Single = BitConverter.ToSingle(b, 0)
        Return valueSingle
    End Function
End Module


''' <summary>
''' Draws collision triangles as blue vertex markers and light-blue outlines onto a caller's bitmap.
''' </summary>
Public Class LoadCollision
    Public bmpCropped As Bitmap

    ''' <summary>
    ''' Reads triangle vertices from CollisionReader's coordinate lists and picks two axes per flag.
    ''' Each coordinate is divided by 100 and multiplied by t1 before drawing.
    ''' </summary>
    Public Sub load_Collision(rb1 As Boolean, rb2 As Boolean, rb3 As Boolean, t1 As Single, p As Bitmap, h As Integer, w As Integer)
        Dim gra As Graphics = Graphics.FromImage(p)
        ' The scale is applied to each point before the translation, so a point (x, y) lands at (w
        ' − x, h + y); with w = 200, h = 150, the point (10, 20) is drawn at (190, 170), mirrored
        ' horizontally.
        gra.TranslateTransform(w, h)
        gra.ScaleTransform(-1, 1)
        Dim i As Integer
        Dim pathVerts As Drawing2D.GraphicsPath
        Dim pts() As PointF

        ' Consumes three consecutive entries per triangle; the list length must be a multiple of
        ' 3, or i + 1 / i + 2 goes out of range.
        For i = 0 To CollisionReader.my_Collx.Count - 1 Step 3
            ReDim pts(2)

            If rb1 = True Then '      Ver01 X/Z avant
                ' Example: an x of 500 with t1 = 2 gives 500 / 100 × 2 = 10 pixels before the
                ' transform.
                pts(0).X = (CollisionReader.my_Collx(i) / 100) * t1
                pts(0).Y = (CollisionReader.my_Collz(i) / 100) * t1

                pts(1).X = (CollisionReader.my_Collx(i + 1) / 100) * t1
                pts(1).Y = (CollisionReader.my_Collz(i + 1) / 100) * t1

                pts(2).X = (CollisionReader.my_Collx(i + 2) / 100) * t1
                pts(2).Y = (CollisionReader.my_Collz(i + 2) / 100) * t1
                gra.DrawEllipse(Pens.Blue, pts(0).X, pts(0).Y, 2, 2)
                gra.DrawEllipse(Pens.Blue, pts(1).X, pts(1).Y, 2, 2)
                gra.DrawEllipse(Pens.Blue, pts(2).X, pts(2).Y, 2, 2)
            End If
            If rb2 = True Then '      Ver02 X/Y Haut
                pts(0).X = (CollisionReader.my_Collx(i) / 100) * t1
                pts(0).Y = (CollisionReader.my_Colly(i) / 100) * t1

                pts(1).X = (CollisionReader.my_Collx(i + 1) / 100) * t1
                pts(1).Y = (CollisionReader.my_Colly(i + 1) / 100) * t1

                pts(2).X = (CollisionReader.my_Collx(i + 2) / 100) * t1
                pts(2).Y = (CollisionReader.my_Colly(i + 2) / 100) * t1
                gra.DrawEllipse(Pens.Blue, pts(0).X, pts(0).Y, 2, 2)
                gra.DrawEllipse(Pens.Blue, pts(1).X, pts(1).Y, 2, 2)
                gra.DrawEllipse(Pens.Blue, pts(2).X, pts(2).Y, 2, 2)
            End If
            If rb3 = True Then '      Ver03 Z/Y Coté Droit
                pts(0).X = (CollisionReader.my_Collz(i) / 100) * t1
                pts(0).Y = (CollisionReader.my_Colly(i) / 100) * t1

                pts(1).X = (CollisionReader.my_Collz(i + 1) / 100) * t1
                pts(1).Y = (CollisionReader.my_Colly(i + 1) / 100) * t1

                pts(2).X = (CollisionReader.my_Collz(i + 2) / 100) * t1
                pts(2).Y = (CollisionReader.my_Colly(i + 2) / 100) * t1
                gra.DrawEllipse(Pens.Blue, pts(0).X, pts(0).Y, 2, 2)
                gra.DrawEllipse(Pens.Blue, pts(1).X, pts(1).Y, 2, 2)
                gra.DrawEllipse(Pens.Blue, pts(2).X, pts(2).Y, 2, 2)
            End If
            ' The outline uses whichever projection was filled last; if no flag is set, ReDim
            ' leaves all three points at (0,0), so a single point at the mirrored origin is drawn.
            pathVerts = New Drawing2D.GraphicsPath()
            pathVerts.AddLines(pts)
            pathVerts.CloseFigure()
            gra.DrawPath(Pens.LightBlue, pathVerts)
            pathVerts.Dispose()
        Next
        gra.Dispose()
    End Sub
    ''' <summary>
    ''' Same drawing as load_Collision, but the points are already projected and come from pt.
    ''' Triangles are taken three points at a time, so pt.Count must be a multiple of 3.
    ''' </summary>
    Public Sub LoadCollisioGeometry(ByVal rb1 As Boolean, ByVal rb2 As Boolean, ByVal rb3 As Boolean, ByRef pt As List(Of PointF), ByVal p As Bitmap, ByVal h As Integer, ByVal w As Integer, ByVal t1 As Single)
        Dim gra As Graphics = Graphics.FromImage(p)
        gra.TranslateTransform(w, h)
        gra.ScaleTransform(-1, 1)
        Dim i As Integer
        Dim pathVerts As Drawing2D.GraphicsPath
        Dim pts() As PointF

        For i = 0 To pt.Count - 1 Step 3
            ReDim pts(2)

            pts(0).X = (pt(i).X / 100) * t1
            pts(0).Y = (pt(i).Y / 100) * t1
            pts(1).X = (pt(i + 1).X / 100) * t1
            pts(1).Y = (pt(i + 1).Y / 100) * t1

            pts(2).X = (pt(i + 2).X / 100) * t1
            pts(2).Y = (pt(i + 2).Y / 100) * t1

            gra.DrawEllipse(Pens.Blue, pts(0).X, pts(0).Y, 2, 2)
            gra.DrawEllipse(Pens.Blue, pts(1).X, pts(1).Y, 2, 2)
            gra.DrawEllipse(Pens.Blue, pts(2).X, pts(2).Y, 2, 2)

            pathVerts = New Drawing2D.GraphicsPath()
            pathVerts.AddLines(pts)
            pathVerts.CloseFigure()
            gra.DrawPath(Pens.LightBlue, pathVerts)
            pathVerts.Dispose()
        Next
        gra.Dispose()

    End Sub
End Class
