' Replaces one part's vertex and index blocks in a big-endian binary file with the contents of two
' temp files, and corrects the stored offsets and sizes. The vertex splice goes from the source
' into temp.rtmp, and the index splice goes from temp.rtmp into temp0.rtmp. The table fields of
' temp0.rtmp are then patched in place, so each step reads the file the previous step produced.
' The table walk takes its record counts from the Rw4Xb2Reader collections, which must describe
' the source file's layout. ReverseBytes and ToBigEndian32 convert between the file's byte order
' and BitConverter's.
Imports System.IO
Module ImportationOPart
    ''' <summary>
    ''' Splices new vertex and index data for part numeroPart into a copy of lePath, then patches
    ''' offsets and sizes in the big-endian tables. lePath is only read; the result is left in
    ''' temp0.rtmp. The Documents\SW12 folder must hold Verticestemp.rtmp and Indicestemp.rtmp.
    ''' </summary>
    Public Sub ImportOtoRxb(ByVal numeroPart As Integer, ByVal vertexLength As Integer, ByVal indLength As Integer, ByVal lePath As String, ByVal vertexOf As Integer, ByVal indOf As Integer, ByRef indRef As Integer)
        ' VMoffset is the end of the old vertex block in the source, and VMlen is how much the
        ' vertex data grows (negative when it shrinks). Example: vertexOf 1000, vertexLength 200
        ' and a 260-byte Verticestemp.rtmp give VMoffset 1200 and VMlen 60.
        Dim VMoffset As Integer = (vertexOf + vertexLength)
        Dim vftemp As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Verticestemp.rtmp"
        Dim vfinfo As New IO.FileInfo(vftemp)
        Dim vtlen As Integer = vfinfo.Length
        Dim VMlen As Integer = (vtlen - vertexLength)

        Dim vfs As New FileStream(lePath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim vfr As New BinaryReader(vfs)
        Dim vfw As New BinaryWriter(vfs)
        Dim fvfinfo As New IO.FileInfo(lePath)
        Dim txvftemp As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Verticestemp.rtmp"
        Dim txvfs As New FileStream(txvftemp, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim txvfr As New BinaryReader(txvfs)
        Dim txvfw As New BinaryWriter(txvfs)
        ' FileMode.Create empties any earlier temp.rtmp, so the three writes below build it from
        ' nothing.
        Dim ti As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\temp.rtmp", FileMode.Create)
        Dim tiw As New BinaryWriter(ti)
        ' A VB array declared with upper bound n holds n + 1 bytes, so the last element stays zero
        ' and is written too. The Seek(-1, End) before each following write steps back over that
        ' byte; the last array written to a file stops before it.
        Dim vbev(vertexOf) As Byte
        vfs.Seek(0, SeekOrigin.Begin)
        Dim oneByte As Byte
        Dim v, vo As Integer
        ' Copies the source bytes that come before the old vertex block.
        For v = 0 To vertexOf - 1
            oneByte = vfr.ReadByte()
            vbev(v) = oneByte
        Next v
        Try

            For vo = 0 To vbev.Length - 1
                tiw.Write(vbev(vo))
            Next vo
            vbev = Nothing

        Catch excep As Exception
            ' Each failure closes the open streams and leaves temp.rtmp partial, with temp0.rtmp
            ' not rebuilt.
            MsgBox("Error writing VMemp1" & vbCrLf & excep.Message)
            vfs.Close()
            txvfs.Close()
            tiw.Close()
            ti.Close()
            vbev = Nothing
            Exit Sub

        End Try
        'END TEMP1

        Dim vbevc(vtlen) As Byte
        txvfs.Seek(0, SeekOrigin.Begin)
        Dim b, bo As Integer

        ' Reads the whole new vertex file, which becomes this part's vertex block.
        For b = 0 To vtlen - 1
            oneByte = txvfr.ReadByte()
            vbevc(b) = oneByte
        Next b

        Try
            ti.Seek(-1, SeekOrigin.End)
            For bo = 0 To vbevc.Length - 1
                tiw.Write(vbevc(bo))
            Next bo

            vbevc = Nothing

        Catch excep As Exception
            MsgBox("Error writing VMemp3" & vbCrLf & excep.Message)
            vfs.Close()
            txvfs.Close()
            tiw.Close()
            ti.Close()
            vbevc = Nothing
            Exit Sub

        End Try

        'END TEMP2

        Dim vbeva(fvfinfo.Length - VMoffset) As Byte
        Dim d, dt As Integer
        ' This is the tail of the source after the old vertex block; with it, temp.rtmp is the
        ' source with that block swapped, and it is VMlen bytes longer.
        vfs.Seek(VMoffset, SeekOrigin.Begin)
        For d = 0 To fvfinfo.Length - VMoffset - 1
            oneByte = vfr.ReadByte()
            vbeva(d) = oneByte
        Next d
        Try
            ti.Seek(-1, SeekOrigin.End)
            For dt = 0 To vbeva.Length - 2
                tiw.Write(vbeva(dt))
            Next dt

            vbeva = Nothing
        Catch excep As Exception
            MsgBox("Error writing VMemp2" & vbCrLf & excep.Message)
            vfs.Close()
            txvfs.Close()
            tiw.Close()
            ti.Close()
            vbeva = Nothing
            Exit Sub

        End Try

        ' temp.rtmp is closed before it is reopened below, so its buffered bytes reach the disk
        ' and its FileInfo length is final.
        vfr.Close()
        vfw.Close()
        vfs.Close()
        txvfr.Close()
        txvfw.Close()
        txvfs.Close()
        tiw.Close()
        ti.Close()

        'Writing Indices
        Dim viOffset As Integer = (indOf + indLength)


        ' Both the prefix and the tail are read from temp.rtmp, so indOf and indLength are
        ' positions after the vertex splice. VIlen is the index growth: indOf 400, indLength 100
        ' and a 140-byte Indicestemp.rtmp give viOffset 500 and VIlen 40.
        Dim iftemp As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Indicestemp.rtmp"
        Dim ifinfo As New IO.FileInfo(iftemp)

        Dim ilen As Integer = ifinfo.Length
        Dim VIlen As Integer = (ilen - indLength)
        Dim All_bibs As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\temp.rtmp", FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim Abr As New BinaryReader(All_bibs)
        Dim Abw As New BinaryWriter(All_bibs)
        Dim final_bibs As New IO.FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\temp.rtmp")
        Dim beva(indOf) As Byte
        All_bibs.Seek(0, SeekOrigin.Begin)

        Dim t, i As Integer
        For t = 0 To indOf - 1
            oneByte = Abr.ReadByte()
            beva(t) = oneByte
        Next t

        Dim evaa(final_bibs.Length - viOffset) As Byte
        All_bibs.Seek(viOffset, SeekOrigin.Begin)
        For i = 0 To final_bibs.Length - viOffset - 1
            oneByte = Abr.ReadByte()
            evaa(i) = oneByte
        Next i


        Dim biftemp As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Indicestemp.rtmp"
        Dim bifs As New FileStream(biftemp, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim bifr As New BinaryReader(bifs)
        Dim bifw As New BinaryWriter(bifs)
        Dim bevb(ilen) As Byte
        bifs.Seek(0, SeekOrigin.Begin)
        Dim k As Integer
        For k = 0 To ilen - 1
            oneByte = bifr.ReadByte()
            bevb(k) = oneByte
        Next k

        Abr.Close()
        Abw.Close()
        All_bibs.Close()
        bifr.Close()
        bifw.Close()
        bifs.Close()
        ' temp0.rtmp gets the prefix, the new index bytes and the tail, so its length is the
        ' source length plus VMlen plus VIlen.
        Dim Rt As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\temp0.rtmp", FileMode.Create)
        Dim Rtw As New BinaryWriter(Rt)


        Try

            Dim m, mo, mi As Integer
            For m = 0 To beva.Length - 1
                Rtw.Write(beva(m))
            Next m
            Rt.Seek(-1, SeekOrigin.End)
            For mo = 0 To bevb.Length - 1
                Rtw.Write(bevb(mo))
            Next mo
            Rt.Seek(-1, SeekOrigin.End)
            For mi = 0 To evaa.Length - 2
                Rtw.Write(evaa(mi))
            Next mi


        Catch excep As Exception
            ' On a write failure temp0.rtmp is left partial and no offsets are patched.
            MsgBox("Error writing" & vbCrLf & excep.Message)
            Rtw.Close()
            Rt.Close()
            beva = Nothing
            evaa = Nothing
            bevb = Nothing
            Exit Sub

        End Try
        Rtw.Close()
        Rt.Close()
        beva = Nothing
        evaa = Nothing
        bevb = Nothing

        Dim TEMP0 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\temp0.rtmp"
        Dim FINALr As New FileStream(TEMP0, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim FINALre As New BinaryReader(FINALr)
        Dim FINALw As New BinaryWriter(FINALr)


        ' Total growth: data after both spliced blocks moves this far, for example 60 + 40 = 100
        ' with the figures above.
        Dim shiftnumV As Integer = (VMlen + VIlen)
        Dim BiblEntries, Biblo As Integer


        ' ToBigEndian32 decodes the 4 bytes at offset 8, and GetBytes plus ReverseBytes encodes
        ' the sum back in big-endian order, so a stored 5000 becomes 5100.
        FINALr.Seek(8, SeekOrigin.Begin)
        BiblEntries = ToBigEndian32(FINALre.ReadInt32)
        Biblo = (BiblEntries + shiftnumV)
        Dim Tab2 As Byte() = System.BitConverter.GetBytes(Biblo)
        ReverseBytes(Tab2)
        FINALr.Seek(8, SeekOrigin.Begin)
        FINALw.Write(Tab2)
        '            New InitialVertexOffset
        FINALr.Seek(48, SeekOrigin.Begin)
        Dim numVskip1, numVskip2, numItobbe As Integer
        ' From offset 48 the code skips 16-byte records, one per entry in each of three
        ' Rw4Xb2Reader collections, to reach the index-block records.
        numVskip1 = (Rw4Xb2Reader.BTextures.Count() * 16)
        FINALr.Seek(numVskip1, SeekOrigin.Current)
        numVskip2 = (Rw4Xb2Reader.BTypeString.Count() * 16)
        FINALr.Seek(numVskip2, SeekOrigin.Current)
        numItobbe = (Rw4Xb2Reader.BDataString.Count() * 16)
        FINALr.Seek(numItobbe, SeekOrigin.Current)
        Dim numIndexes, iBNmax, IndOset As Integer
        ' Counts the records after this part's record: 5 index blocks and numeroPart 1 give 3.
        numIndexes = (Rw4Xb2Reader.BIndices.Count() - (numeroPart + 1))
        iBNmax = (numeroPart * 16)
        ' Lands on byte 8 of this part's record, which takes the new index length ilen.
        FINALr.Seek(iBNmax + 8, SeekOrigin.Current)
        Dim Tab4 As Byte() = System.BitConverter.GetBytes(ilen)
        ReverseBytes(Tab4)
        FINALw.Write(Tab4)

        ' The write leaves the position at byte 12, and 8 more bytes reach byte 4 of the next
        ' record. Each later index offset grows by VIlen only, and Seek(12) after each write
        ' reaches byte 4 of the following record.
        FINALr.Seek(8, SeekOrigin.Current)
        Dim vbo, vbn As Integer
        For vbo = 0 To numIndexes - 1
            vbn = ToBigEndian32(FINALre.ReadInt32)
            IndOset = (vbn + (VIlen))
            Dim Intbe5 As Byte() = System.BitConverter.GetBytes(IndOset)
            ReverseBytes(Intbe5)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe5)
            FINALr.Seek(12, SeekOrigin.Current)
        Next vbo

        'IndTab ok 
        Dim vbmax, mibmax As Integer
        vbmax = (Rw4Xb2Reader.BVertices.Count() - (numeroPart))
        mibmax = ((numeroPart + 1) * 16)
        Dim tbe4, tbe3, tbe2, tbe As Integer
        ' Reading carries straight on into the vertex records, so they must directly follow the
        ' index records. Records before this part move by VIlen and those after it by the total
        ' growth, which fits a layout where all index blocks come before these vertex blocks.
        For tbe4 = 0 To Rw4Xb2Reader.BVertices.Count() - 1
            tbe3 = ToBigEndian32(FINALre.ReadInt32)
            If (tbe4 < (numeroPart)) Then 'TabPosition
                tbe = (tbe3 + (VIlen))
                Dim Intbe As Byte() = System.BitConverter.GetBytes(tbe)
                ReverseBytes(Intbe)
                FINALr.Seek(-4, SeekOrigin.Current)
                FINALw.Write(Intbe)
                FINALr.Seek(12, SeekOrigin.Current)
                'Modifying TabOffset

            ElseIf (tbe4 = (numeroPart)) Then 'Current_PartPosition 
                ' This part's record gets the moved offset at byte 4 and the new vertex length at
                ' byte 8; Seek(8) from byte 12 then reaches byte 4 of the next record.
                tbe2 = (tbe3 + (VIlen))
                Dim Intbe3, Intbe2 As Byte()
                Intbe3 = System.BitConverter.GetBytes(vtlen)
                Intbe2 = System.BitConverter.GetBytes(tbe2)
                ReverseBytes(Intbe3)
                ReverseBytes(Intbe2)
                FINALr.Seek(-4, SeekOrigin.Current)
                FINALw.Write(Intbe2)
                FINALw.Write(Intbe3)
                FINALr.Seek(8, SeekOrigin.Current)

            Else


                tbe = (tbe3 + shiftnumV)
                Dim Intbe As Byte() = System.BitConverter.GetBytes(tbe)
                ReverseBytes(Intbe)
                FINALr.Seek(-4, SeekOrigin.Current)
                FINALw.Write(Intbe)
                FINALr.Seek(12, SeekOrigin.Current)
                'Modifying TabOffset

            End If
        Next tbe4
        Dim bsv, bsvp As Integer
        ' The six tables that follow, in this order, each hold 16-byte records; the field at byte
        ' 4 of every record is moved by the total growth.
        For bsv = 0 To Rw4Xb2Reader.BIUnknown.Count() - 1
            bsvp = ToBigEndian32(FINALre.ReadInt32)
            Dim Intbe5 As Byte() = System.BitConverter.GetBytes(bsvp + (shiftnumV))
            ReverseBytes(Intbe5)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe5)
            FINALr.Seek(12, SeekOrigin.Current)
        Next bsv
        Dim bspr, bspr21, bspr22 As Integer

        For bspr = 0 To Rw4Xb2Reader.BIProjecteurs.Count() - 1
            bspr21 = ToBigEndian32(FINALre.ReadInt32)
            bspr22 = (bspr21 + shiftnumV)
            Dim Intbe4 As Byte() = System.BitConverter.GetBytes(bspr22)
            ReverseBytes(Intbe4)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe4)
            FINALr.Seek(12, SeekOrigin.Current)
        Next bspr

        Dim bsc, bsc0, bsc2 As Integer
        For bsc = 0 To Rw4Xb2Reader.BCollisions.Count() - 1
            bsc2 = ToBigEndian32(FINALre.ReadInt32)
            bsc0 = (bsc2 + shiftnumV)

            Dim Intbe3 As Byte() = System.BitConverter.GetBytes(bsc0)
            ReverseBytes(Intbe3)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe3)
            FINALr.Seek(12, SeekOrigin.Current)
        Next bsc
        Dim bsrne, bsrne2, bsrne3 As Integer
        For bsrne = 0 To Rw4Xb2Reader.BRender.Count() - 1

            bsrne2 = ToBigEndian32(FINALre.ReadInt32)
            bsrne3 = (bsrne2 + shiftnumV)
            Dim Intbe3 As Byte() = System.BitConverter.GetBytes(bsrne3)
            ReverseBytes(Intbe3)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe3)
            FINALr.Seek(12, SeekOrigin.Current)
        Next bsrne
        Dim bsrel, bsrel2, bsrel3 As Integer
        For bsrel = 0 To Rw4Xb2Reader.BRelData.Count() - 1

            bsrel2 = ToBigEndian32(FINALre.ReadInt32)
            bsrel3 = (bsrel2 + shiftnumV)
            Dim Intbe4 As Byte() = System.BitConverter.GetBytes(bsrel3)
            ReverseBytes(Intbe4)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe4)
            FINALr.Seek(12, SeekOrigin.Current)
        Next bsrel

        Dim bspe, bspe2, bspe3 As Integer
        For bspe = 0 To Rw4Xb2Reader.BPartTechnique.Count() - 1

            bspe2 = ToBigEndian32(FINALre.ReadInt32)
            bspe3 = (bspe2 + shiftnumV)
            Dim Intbe5 As Byte() = System.BitConverter.GetBytes(bspe3)
            ReverseBytes(Intbe5)
            FINALr.Seek(-4, SeekOrigin.Current)
            FINALw.Write(Intbe5)
            FINALr.Seek(12, SeekOrigin.Current)
        Next bspe


        'changing VIbloc of the indices(16-1vi) Data Block size
        Dim LIndex As Integer
        ' Takes the 8 bytes stored at the position that Rw4Xb2Reader.BIndices keys this part
        ' under, and writes them at indRef + (numeroPart + 1) * 16, for example indRef + 48 for
        ' part 2. The decode and the reversal cancel out, so the bytes are copied as read.
        LIndex = Rw4Xb2Reader.BIndices.GetKey(numeroPart)
        FINALr.Seek(LIndex, SeekOrigin.Begin)
        Dim Size1, Size2 As Integer
        Size1 = ToBigEndian32(FINALre.ReadInt32)
        Size2 = ToBigEndian32(FINALre.ReadInt32)
        Dim solabn, abn As Byte()
        solabn = System.BitConverter.GetBytes(Size1)
        abn = System.BitConverter.GetBytes(Size2)
        ReverseBytes(solabn)
        ReverseBytes(abn)
        Dim Fnum As Integer
        Fnum = (numeroPart * 16) + 16
        FINALr.Seek(indRef + (Fnum), SeekOrigin.Begin)
        FINALw.Write(solabn)
        FINALw.Write(abn)

        FINALw.Close()
        FINALre.Close()
        FINALr.Close()


    End Sub
    ''' <summary>
    ''' Reverses the array in place and returns it, so callers that drop the return value still see
    ''' the change. highP = (Length - 1) \ 2 stops at the middle; for example, 4 bytes swap 0 with 3
    ''' and 1 with 2.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray As Byte()) As Byte()
        Dim highPtr As Integer = inArray.Length - 1
        Dim temporaryValue As Byte
        Dim left, highP As Integer
        highP = (highPtr \ 2)
        For left = 0 To highP

            temporaryValue = inArray(left)
            inArray(left) = inArray(highPtr)
            inArray(highPtr) = temporaryValue
            highPtr -= 1

        Next
        Return inArray
    End Function
    ''' <summary>
    ''' Reads the bytes of a little-endian ReadInt32 result as big-endian: disk bytes 00 00 01 00
    ''' read as 65536, and reversing them gives 256. The result is unsigned and returned as Long.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Long
        Dim tmpInt() As Byte = BitConverter.GetBytes(p0)
        tmpInt = ReverseBytes(tmpInt)
        Dim retVal As Long = BitConverter.ToUInt32(tmpInt, 0)
        Return retVal
    End Function

End Module
