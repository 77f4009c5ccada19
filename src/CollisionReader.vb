''' <summary>
''' Reads and rewrites the per-vertex block of a record found at a given file offset. Both methods
''' skip the same header: two big-endian integers, eight bytes, a zero-terminated name and five more
''' integers, the fourth giving the vertex count. InitTabColl then decodes each 64-byte vertex into
''' three float triples and appends them to the shared my_Collx, my_Colly and my_Collz lists.
''' WriteTabColl instead takes the triples as text from a sorted list and writes them back as
''' big-endian floats at the same positions, leaving the skipped bytes untouched.
''' </summary>
Module CollisionReader
    ''' <summary>
    ''' Parallel lists: element 3i holds vertex i's vx, 3i+1 its nx and 3i+2 its u (my_Colly and
    ''' my_Collz likewise), so each list holds three entries per vertex.
    ''' </summary>
    Public my_Collx As New List(Of Single)
    Public my_Colly As New List(Of Single)
    Public my_Collz As New List(Of Single)
    ''' <summary>
    ''' Clears the three lists first, so after the call they describe only the record at Off; with a
    ''' vertex count of zero they stay empty.
    ''' </summary>
    Public Sub InitTabColl(ByVal Adres As String, ByVal Off As Integer)
        my_Collx.Clear()
        my_Colly.Clear()
        my_Collz.Clear()
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        Try
            myFile.Seek(Off, System.IO.SeekOrigin.Begin)
            Dim typeCode, Nombre_all As Integer
            typeCode = ToBigEndian32(oBinaryreader.ReadInt32)
            Nombre_all = ToBigEndian32(oBinaryreader.ReadInt32)
            myFile.Seek(8, System.IO.SeekOrigin.Current)
            ' nom ---------------------- -
            Dim itemp As Byte
            Dim nom As New System.Text.StringBuilder
            Do
                itemp = oBinaryreader.ReadByte
                Dim MyChar As Char = Convert.ToChar(itemp)
                nom.Append(MyChar)
            Loop While itemp <> 0
            Dim IV_T_crossoffset, Nombre1, offsetv_t, NbVertices, Nbre_V_T_Vertices, itrvert As Integer
            ' bloc 1 --------------
            IV_T_crossoffset = ToBigEndian32(oBinaryreader.ReadInt32)
            Nombre1 = ToBigEndian32(oBinaryreader.ReadInt32)
            offsetv_t = ToBigEndian32(oBinaryreader.ReadInt32)
            ' The fourth integer after the name sets how many vertices follow.
            NbVertices = ToBigEndian32(oBinaryreader.ReadInt32)
            Nbre_V_T_Vertices = ToBigEndian32(oBinaryreader.ReadInt32)

            ' Each vertex is 64 bytes: three floats, 4 skipped, three floats, 4 skipped, three
            ' floats, 20 skipped (12 + 4 + 12 + 4 + 12 + 20).
            For itrvert = 0 To NbVertices - 1
                Dim vx As Single = convBISingle(oBinaryreader.ReadInt32)
                Dim vy As Single = convBISingle(oBinaryreader.ReadInt32)
                Dim vz As Single = convBISingle(oBinaryreader.ReadInt32)
                myFile.Seek(4, System.IO.SeekOrigin.Current)

                Dim nx As Single = convBISingle(oBinaryreader.ReadInt32)
                Dim ny As Single = convBISingle(oBinaryreader.ReadInt32)
                Dim nz As Single = convBISingle(oBinaryreader.ReadInt32)
                myFile.Seek(4, System.IO.SeekOrigin.Current)

                Dim u As Single = convBISingle(oBinaryreader.ReadInt32)
                Dim v As Single = convBISingle(oBinaryreader.ReadInt32)
                Dim t As Single = convBISingle(oBinaryreader.ReadInt32)

                my_Collx.Add(vx)
                my_Colly.Add(vy)
                my_Collz.Add(vz)

                my_Collx.Add(nx)
                my_Colly.Add(ny)
                my_Collz.Add(nz)

                my_Collx.Add(u)
                my_Colly.Add(v)
                my_Collz.Add(t)

                myFile.Seek(20, System.IO.SeekOrigin.Current)
            Next
        Finally
            oBinaryreader.Close()
            myFile.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Expects vectList to hold three entries per vertex in key order (the vx, nx and u triples),
    ''' each a space-separated string such as "1.5 2 -3". Fewer than 3 * NbVertices entries makes
    ''' GetKey throw, and the Finally still closes the stream.
    ''' </summary>
    Public Sub WriteTabColl(ByVal Adres As String, ByRef vectList As SortedList, ByVal Off As Integer)
        Dim itemp As Byte
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        ' Reader and writer share the stream, so each write lands wherever the last read or seek
        ' left the position.
        Dim oBinaryWrite As New System.IO.BinaryWriter(myFile)

        Try
            myFile.Seek(Off, System.IO.SeekOrigin.Begin)
            Dim typeCode, Nombre_all As Integer
            typeCode = ToBigEndian32(oBinaryreader.ReadInt32)
            Nombre_all = ToBigEndian32(oBinaryreader.ReadInt32)
            myFile.Seek(8, System.IO.SeekOrigin.Current)
            ' nom ---------------------- -
            Dim nom As New System.Text.StringBuilder
            Do
                itemp = oBinaryreader.ReadByte
                Dim MyChar As Char = Convert.ToChar(itemp)
                nom.Append(MyChar)
            Loop While itemp <> 0
            Dim IV_T_crossoffset, Nombre1, offsetv_t, NbVertices, Nbre_V_T_Vertices, itrvert As Integer
            ' bloc 1 --------------
            IV_T_crossoffset = ToBigEndian32(oBinaryreader.ReadInt32)
            Nombre1 = ToBigEndian32(oBinaryreader.ReadInt32)
            offsetv_t = ToBigEndian32(oBinaryreader.ReadInt32)
            NbVertices = ToBigEndian32(oBinaryreader.ReadInt32)
            Nbre_V_T_Vertices = ToBigEndian32(oBinaryreader.ReadInt32)
            ' Index into vectList, advanced once per triple, so vertex i uses entries 3i, 3i+1 and
            ' 3i+2.
            Dim IteratorList As Integer = 0
            For itrvert = 0 To NbVertices - 1
                Dim Vertice As String = vectList.Item(vectList.GetKey(IteratorList))
                Dim MyVertArray As List(Of String) = Stringtolist(Vertice)
                ' The string part is converted to Single implicitly; an empty or non-numeric part
                ' throws.
                Dim vx As Single = MyVertArray(0)
                Dim vxb As Byte() = BitConverter.GetBytes(vx)
                ' ReverseBytes works in place, so discarding its return value still leaves vxb in
                ' big-endian order.
                ReverseBytes(vxb)
                Dim vy As Single = MyVertArray(1)
                Dim vyb As Byte() = BitConverter.GetBytes(vy)
                ReverseBytes(vyb)
                Dim vz As Single = MyVertArray(2)
                Dim vzb As Byte() = BitConverter.GetBytes(vz)
                ReverseBytes(vzb)
                oBinaryWrite.Write(vxb)
                oBinaryWrite.Write(vyb)
                oBinaryWrite.Write(vzb)
                IteratorList = IteratorList + 1
                ' Seeks over the same 4-byte gaps and 20-byte tail that InitTabColl skips, keeping
                ' each written triple at its original position.
                myFile.Seek(4, System.IO.SeekOrigin.Current)

                Dim Normale As String = vectList.Item(vectList.GetKey(IteratorList))
                Dim MyNormArray As List(Of String) = Stringtolist(Normale)
                Dim nx As Single = MyNormArray(0)
                Dim nxb As Byte() = BitConverter.GetBytes(nx)
                ReverseBytes(nxb)
                Dim ny As Single = MyNormArray(1)
                Dim nyb As Byte() = BitConverter.GetBytes(ny)
                ReverseBytes(nyb)
                Dim nz As Single = MyNormArray(2)
                Dim nzb As Byte() = BitConverter.GetBytes(nz)
                ReverseBytes(nzb)
                oBinaryWrite.Write(nxb)
                oBinaryWrite.Write(nyb)
                oBinaryWrite.Write(nzb)
                IteratorList = IteratorList + 1
                myFile.Seek(4, System.IO.SeekOrigin.Current)

                Dim v_t As String = vectList.Item(vectList.GetKey(IteratorList))
                Dim Myv_tArray As List(Of String) = Stringtolist(v_t)
                Dim u As Single = Myv_tArray(0)
                Dim ub As Byte() = BitConverter.GetBytes(u)
                ReverseBytes(ub)
                Dim v As Single = Myv_tArray(1)
                Dim vb As Byte() = BitConverter.GetBytes(v)
                ReverseBytes(vb)
                Dim t As Single = Myv_tArray(2)
                Dim tb As Byte() = BitConverter.GetBytes(t)
                ReverseBytes(tb)
                oBinaryWrite.Write(ub)
                oBinaryWrite.Write(vb)
                oBinaryWrite.Write(tb)
                IteratorList = IteratorList + 1
                myFile.Seek(20, System.IO.SeekOrigin.Current)
            Next
        Finally
            oBinaryWrite.Close()
            oBinaryreader.Close()
            myFile.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Splits on a space with any surrounding whitespace: "1 2 3" gives three parts, while a
    ''' leading space yields an empty first part.
    ''' </summary>
    Private Function Stringtolist(ByVal MonStr As String) As List(Of String)
        Dim MyList As New List(Of String)
        Dim R1 As New System.Text.RegularExpressions.Regex("\s*[ ]\s*")
        Dim vareg As String
        For Each vareg In R1.Split(MonStr)
            MyList.Add(vareg)
        Next
        Return MyList
    End Function
    ''' <summary>
    ''' Swaps from both ends toward the middle and returns the same array, now reversed.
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
    ''' Signed big-endian read: bytes 00 00 00 05 give 5, and FF FF FF FF give -1.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Long
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToInt32(bytes, 0)
    End Function
    ''' <summary>
    ''' Two-byte version of the same swap, returned unsigned.
    ''' </summary>
    Private Function ToBigEndian16(ByVal p0 As Short) As Long
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToUInt16(bytes, 0)
    End Function

    ''' <summary>
    ''' Reads four big-endian bytes as an IEEE single: 3F 80 00 00 gives 1.0.
    ''' </summary>
    Private Function convBISingle(ByVal p0 As Integer) As Single
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToSingle(bytes, 0)
    End Function
End Module
