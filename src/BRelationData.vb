''' <summary>
''' Reads every block whose file offset is a key of Rw4Xb2Reader.BRelData. For blocks whose version
''' flag is 1, it collects each 40-byte entry into two shared sorted lists keyed by target id, one
''' holding the relation code and the other the entry's absolute offset. Both lists are cleared
''' first, so they describe only the latest file.
''' </summary>
Module BRelationData
    Public BRelationDataPart As New SortedList()
    Public BRelationOffsetPart As New SortedList()
    Public Sub AnalyseRelDataFile(ByVal Adres As String)
        BRelationDataPart.Clear()
        BRelationOffsetPart.Clear()
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        Try
            Dim IdBRelData, typeCode, CodeVersionFlag, Nombre, PosId, IdTarget As Integer
            For IdBRelData = 0 To Rw4Xb2Reader.BRelData.Count - 1
                Dim KeysPos As Integer = Rw4Xb2Reader.BRelData.GetKey(IdBRelData)
                myFile.Seek(KeysPos, System.IO.SeekOrigin.Begin)
                typeCode = ToBigEndian32(oBinaryreader.ReadInt32)
                CodeVersionFlag = ToBigEndian32(oBinaryreader.ReadInt32)
                ' The header is 152 bytes (code, flag, 104 skipped, count at +112, 36 skipped), so
                ' entry k starts at KeysPos + 152 + 40k.
                myFile.Seek(104, System.IO.SeekOrigin.Current)
                Nombre = ToBigEndian32(oBinaryreader.ReadInt32)
                myFile.Seek(36, System.IO.SeekOrigin.Current)
                'bloc(1)  
                If CodeVersionFlag = 1 Then
                    For IndloopBloc1 As Integer = 0 To Nombre - 1
                        PosId = myFile.Position
                        IdTarget = ToBigEndian32(oBinaryreader.ReadInt32)
                        Dim RelationCode As Integer = ToBigEndian32(oBinaryreader.ReadInt32)
                        ' SortedList.Add throws on a target id already seen in any block; the
                        ' Finally still closes the file.
                        BRelationDataPart.Add(IdTarget, RelationCode)
                        BRelationOffsetPart.Add(IdTarget, PosId)
                        myFile.Seek(32, System.IO.SeekOrigin.Current)
                    Next
                End If
            Next
        Finally
            oBinaryreader.Close()
            myFile.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reverses in place and returns the same array: for four bytes it swaps 0 with 3, then 1 with
    ''' 2.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        Dim ByteTemp As Byte
        Dim highCtr As Integer = inArray.Length - 1

        For ctr As Integer = 0 To highCtr \ 2
            ByteTemp = inArray(ctr)
            inArray(ctr) = inArray(highCtr)
            inArray(highCtr) = ByteTemp
            highCtr -= 1
        Next
        Return inArray
    End Function
    ''' <summary>
    ''' Bytes 00 00 01 2C, read little-endian, come back as 300.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Long
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToUInt32(bytes, 0)
    End Function
    Private Function ToBigEndian16(ByVal p0 As Short) As Long
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToUInt16(bytes, 0)
    End Function
    Private Function ToBigEndianSingle(ByVal p0 As Integer) As Single
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToSingle(bytes, 0)
    End Function
End Module
