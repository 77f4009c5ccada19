' Builds two temporary binary files in the user's Documents\SW12 folder, Verticestemp.rtmp and
' Indicestemp.rtmp, and overwrites both on every call. MakeRxbTemp first has PartOfile read the
' inputs shown on Form1, then writes one record per vertex from the TransO_ lists and three 16-bit
' indices per triangle. MakeRxb1mesh and MakeRxb1mesh28 write a fixed four-vertex quad whose
' position depends on prt, in 32-byte and 28-byte records. Header integers are made big-endian by
' running BitConverter bytes through ReverseBytes. The vertex floats go through BinaryWriter in
' its usual little-endian order. Whichever method runs last decides what both files hold.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.BitConverter

Module WriteVertices
    Public Sub MakeRxbTemp(ByVal Adresse As String, ByVal format As Integer)

        ' Runs before any file is opened. Everything written below comes from TB_x, colors, the
        ' TransO_ lists and Ind01 as they stand once this call returns.
        Call PartOfile.ReadPartOfile(Form1.OTSSLpath.Text, (Form1.OTextBox16.Text), (Form1.OTextBox13.Text), (Form1.OTextBox17.Text), (Form1.OTextBox14.Text), (Form1.OTextBox12.Text))


        ''''''''''' entete Verteces
        Dim vBuffSize As Integer
        Dim vBuff() As Byte
        Dim Ate1 As Byte
        Dim Ate2 As Byte
        Dim Index1 As Integer


        ''''''''''''''''''''''''''' nouveaux codes
        Dim vFormat() As Byte
        Dim BuffFormat As Integer

        Dim vNumber As Integer
        Dim vNum() As Byte
        Dim sVertices As String
        Dim fsVertices As FileStream
        Dim bwVertices As BinaryWriter


        ' FileMode.Create truncates any earlier file, and the FileStream constructor throws if the
        ' SW12 folder does not exist.
        sVertices = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Verticestemp.rtmp"
        fsVertices = New FileStream(sVertices, FileMode.Create)
        bwVertices = New BinaryWriter(fsVertices)


        ' The count field comes from TB_x while the record loop runs over TransO_x. The header
        ' matches the records only when both lists have the same length.
        vNumber = TB_x.Count
        vNum = BitConverter.GetBytes(vNumber)
        ReverseBytes(vNum)

        ' For example, 100 vertices in format 32 give 100 * 32 + 16 = 3216. After reversal this is
        ' written as the bytes 00 00 0C 90.
        vBuffSize = PartOfile.TB_x.Count * format + 16
        vBuff = System.BitConverter.GetBytes(vBuffSize)
        ReverseBytes(vBuff)

        BuffFormat = format
        vFormat = System.BitConverter.GetBytes(BuffFormat)
        ReverseBytes(vFormat)

        ' After the size, count and format words, the header ends with the bytes 01 00 00 00. That
        ' makes the 16 header bytes that are added into the size field.
        Ate1 = &H0
        Ate2 = &H1

        bwVertices.Write(vBuff)
        bwVertices.Write(vNum)
        bwVertices.Write(vFormat)
        bwVertices.Write(Ate2)
        bwVertices.Write(Ate1)
        bwVertices.Write(Ate1)
        bwVertices.Write(Ate1)

        Dim VectorX, VectorY, VectorZ As Single
        Dim Vertexcolorrvb As Integer
        Dim TextureX As Single
        Dim TextureY As Single

        Dim b() As Byte
        Dim c() As Byte
        Dim d() As Byte
        Dim e() As Byte
        Dim f() As Byte
        Dim g() As Byte

        ' Every index i must exist in all five TransO_ lists and in colors, or the Item call fails
        ' partway through the file.
        For i As Integer = 0 To TransO_x.Count - 1


            VectorX = TransO_x.Item(i)
            VectorY = TransO_y.Item(i)
            VectorZ = TransO_z.Item(i)
            ' The colour is an Integer and is written as four little-endian bytes, unlike the
            ' reversed integers in the header.
            Vertexcolorrvb = (PartOfile.colors.Item(i))

            TextureX = TransO_tu.Item(i)
            TextureY = TransO_tv.Item(i)


            Select Case format

                ' Format 32: three position floats, a 4-byte colour, then the tu/tv pair twice.
                ' That is 8 * 4 = 32 bytes, the same value used as the stride in the size above.
                ' Format 28 is the same record without the colour. Any other format writes no
                ' record.
                Case 32, 28

                    bwVertices.Write(VectorX)
                    bwVertices.Write(VectorY)
                    bwVertices.Write(VectorZ)
                    If format = 32 Then bwVertices.Write(Vertexcolorrvb)
                    bwVertices.Write(TextureX)
                    bwVertices.Write(TextureY)
                    bwVertices.Write(TextureX)
                    bwVertices.Write(TextureY)

            End Select

        Next

        ' Closing flushes the vertex file completely before the index file is created.
        bwVertices.Close()
        fsVertices.Close()

        ''''''''''''''''''' Indices '''''''''''''''''


        Dim sIndices As String
        Dim fsIndices As FileStream
        Dim bwIndices As BinaryWriter

        sIndices = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Indicestemp.rtmp"
        fsIndices = New FileStream(sIndices, FileMode.Create)
        bwIndices = New BinaryWriter(fsIndices)
        Try
            ' For example, 10 triangles give a size of 10 * 3 * 2 + 20 = 80 and a count of 30
            ' indices.
            vBuffSize = TransO_Ind01.Count * 3 * 2 + 20
            vBuff = BitConverter.GetBytes(vBuffSize)
            ReverseBytes(vBuff)

            vNumber = TransO_Ind01.Count * 3
            vNum = BitConverter.GetBytes(vNumber)
            ReverseBytes(vNum)

            Ate1 = &H0
            Ate2 = &H2

            ' The index header is 16 bytes: the size, the index count, then 02 followed by seven
            ' zero bytes.
            bwIndices.Write(vBuff)
            bwIndices.Write(vNum)
            bwIndices.Write(Ate2)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)


            ' Each pass writes two triangles, items Index1 and Index1 + 1; with an odd count the last
            ' pass writes its one triangle and stops. The bound uses Ind01
            ' while the items come from TransO_Ind01, so both must be the same length. CShort fails on
            ' values outside -32768..32767, which limits a mesh written here to 32768 addressable
            ' vertices.
            For Index1 = 0 To Ind01.Count - 1 Step 2

                '' 1ere ligne
                b = BitConverter.GetBytes(CShort(TransO_Ind01.Item(Index1)))
                ' Each index is narrowed to 16 bits and reversed, so it is stored as two
                ' big-endian bytes.
                ReverseBytes(b)

                c = BitConverter.GetBytes(CShort(TransO_Ind02.Item(Index1)))
                ReverseBytes(c)

                d = BitConverter.GetBytes(CShort(TransO_Ind03.Item(Index1)))
                ReverseBytes(d)
                ' With Ind01.Count = 3, the pass at Index1 = 0 writes triangles 0 and 1. The pass
                ' at Index1 = 2 meets 2 + 1 = 3, writes only triangle 2 and exits. With a count of
                ' 0 the loop never runs, and the file is just the 20 bytes of header and trailer.
                If Index1 + 1 = Ind01.Count Then bwIndices.Write(b) : bwIndices.Write(c) : bwIndices.Write(d) : Exit For

                '2nd ligne
                e = BitConverter.GetBytes(CShort(TransO_Ind01.Item(Index1 + 1)))
                ReverseBytes(e)

                f = BitConverter.GetBytes(CShort(TransO_Ind02.Item(Index1 + 1)))
                ReverseBytes(f)

                g = BitConverter.GetBytes(CShort(TransO_Ind03.Item(Index1 + 1)))
                ReverseBytes(g)

                ''Ecriture ligne !

                bwIndices.Write(b)
                bwIndices.Write(c)
                bwIndices.Write(d)
                bwIndices.Write(e)
                bwIndices.Write(f)
                bwIndices.Write(g)


            Next

            ' These four zero bytes close the file. Together with the 16 header bytes they make
            ' the 20 added into the size field.
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
            bwIndices.Write(Ate1)
        Finally
            bwIndices.Close()
            fsIndices.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the same two files as MakeRxbTemp, with fixed contents instead of mesh data: a
    ''' 32-byte index file and a format-32 vertex file holding four records. Only prt changes the
    ''' output, by moving the vertex positions.
    ''' </summary>
    Public Sub MakeRxb1mesh(ByVal format As Integer, ByRef prt As Integer)




        Dim ate1 As Byte = &H0
        Dim ate2 As Byte = &H1
        Dim ate4, ate5, ate6 As Byte
        Dim ate3 As Byte = &H2
        Dim ate7 As Byte = &H3
        Dim ate8, ate9 As Byte
        Dim ate11 As Byte = &H4
        Dim ate12 As Byte = &H6


        ate9 = &H20
        ate4 = &H90
        ate6 = &HF8
        ate5 = &HE0
        ate8 = &H1F


        Dim vx1, vy1, vz1, tx1, ty1, tg1, th1 As Single
        Dim vx21, vy21, vz21, tx21, tg21 As Single
        Dim vx31, vy31 As Single
        Dim bwVert, bwInd As BinaryWriter
        Dim fsVert, fsInd As FileStream
        Dim sVert, sInd As String


        sInd = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Indicestemp.rtmp"
        fsInd = New FileStream(sInd, FileMode.Create)
        bwInd = New BinaryWriter(fsInd)


        ' These 32 bytes follow the index layout of MakeRxbTemp: a size of 32, a count of 6, 02
        ' and seven zeros, six 16-bit indices, then four zero bytes. This agrees with 6 * 2 + 20 =
        ' 32.
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate9)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate12)
        bwInd.Write(ate3)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate2)
        bwInd.Write(ate1)
        bwInd.Write(ate3)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate3)
        bwInd.Write(ate1)
        bwInd.Write(ate7)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)

        bwInd.Close()
        fsInd.Close()

        sVert = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Verticestemp.rtmp"
        fsVert = New FileStream(sVert, FileMode.Create)
        bwVert = New BinaryWriter(fsVert)

        ' The header reads size 144 = 4 * 32 + 16, count 4, format 32, then 01 00 00 00, the same
        ' layout MakeRxbTemp writes.
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate4)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate11)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate9)
        bwVert.Write(ate2)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)


        ' The variables are written in a different order than their names suggest. With prt = 2
        ' the four positions are (5088, 0.1, -8028), (5088, 28.1, -8028), (5060, 28.1, -8028) and
        ' (5060, 0.1, -8028). That is a 28 by 28 square that moves 30 units along the first axis
        ' for each step of prt.
        vx1 = 0.1
        vx21 = 28.1
        vy1 = 5028 + (30 * prt)
        vz1 = 0.1
        vy21 = -8028
        vz21 = 5028 + (30 * prt)
        tx1 = 0.9
        vx31 = -8028
        vy31 = 5000 + (30 * prt)
        tx21 = 0.9
        ty1 = -8028
        tg21 = 5000 + (30 * prt)
        th1 = 0.1
        tg1 = -8028

        ' Each record has three position floats, the four bytes F8 03 E0 1F in the colour slot,
        ' and the pair (0.9, 0.1) written twice. That is 12 + 4 + 16 = 32 bytes.
        bwVert.Write(vy1)
        bwVert.Write(vx1)
        bwVert.Write(vy21)
        bwVert.Write(ate6)
        bwVert.Write(ate7)
        bwVert.Write(ate5)
        bwVert.Write(ate8)
        bwVert.Write(tx1)
        bwVert.Write(vz1)
        bwVert.Write(tx1)
        bwVert.Write(vz1)

        bwVert.Write(vz21)
        bwVert.Write(vx21)
        bwVert.Write(vx31)
        bwVert.Write(ate6)
        bwVert.Write(ate7)
        bwVert.Write(ate5)
        bwVert.Write(ate8)
        bwVert.Write(tx1)
        bwVert.Write(vz1)
        bwVert.Write(tx1)
        bwVert.Write(vz1)

        bwVert.Write(vy31)
        bwVert.Write(vx21)
        bwVert.Write(ty1)
        bwVert.Write(ate6)
        bwVert.Write(ate7)
        bwVert.Write(ate5)
        bwVert.Write(ate8)
        bwVert.Write(tx1)
        bwVert.Write(vz1)
        bwVert.Write(tx1)
        bwVert.Write(vz1)

        bwVert.Write(tg21)
        bwVert.Write(vx1)
        bwVert.Write(tg1)
        bwVert.Write(ate6)
        bwVert.Write(ate7)
        bwVert.Write(ate5)
        bwVert.Write(ate8)
        bwVert.Write(tx1)
        bwVert.Write(vz1)
        bwVert.Write(tx1)
        bwVert.Write(vz1)

        bwVert.Close()
        fsVert.Close()

    End Sub
    Public Sub writeLine()

    End Sub


    ''' <summary>
    ''' Writes the same quad as MakeRxb1mesh in 28-byte records, with no colour bytes. Each vertex
    ''' instead gets its own texture pair.
    ''' </summary>
    Public Sub MakeRxb1mesh28(ByVal format As Integer, ByRef prt As Integer)



        Dim ate1 As Byte = &H0
        Dim ate2 As Byte = &H1
        Dim ate4, ate5, ate6, ate10 As Byte
        Dim ate3 As Byte = &H2
        Dim ate6s As Byte
        Dim ate7 As Byte = &H3
        Dim ate8, ate9 As Byte
        Dim ate11 As Byte = &H4
        Dim ate12 As Byte = &H6


        ate9 = &H20
        ate4 = &H90
        ate6 = &HF8
        ate5 = &HE0
        ate8 = &H1F

        ate10 = &H1C
        ate6s = &H80

        Dim vx1, vy1, vz1, tx1, ty1, tg1, th1 As Single
        Dim vx21, vy21, vz21, tx21, tg21 As Single
        Dim vx31, vy31 As Single
        Dim bwVert, bwInd As BinaryWriter
        Dim fsVert, fsInd As FileStream
        Dim sVert, sInd As String

        sInd = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Indicestemp.rtmp"
        fsInd = New FileStream(sInd, FileMode.Create)
        bwInd = New BinaryWriter(fsInd)
        ' Byte for byte the same index file as MakeRxb1mesh, since both quads use the same four
        ' vertices in the same order.
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate9)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate12)
        bwInd.Write(ate3)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate2)
        bwInd.Write(ate1)
        bwInd.Write(ate3)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate3)
        bwInd.Write(ate1)
        bwInd.Write(ate7)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Write(ate1)
        bwInd.Close()
        fsInd.Close()

        sVert = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12\Verticestemp.rtmp"
        fsVert = New FileStream(sVert, FileMode.Create)
        bwVert = New BinaryWriter(fsVert)

        ' The header reads size 128 = 4 * 28 + 16, count 4, format 28, then 01 00 00 00.
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate6s)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate11)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate10)
        bwVert.Write(ate2)
        bwVert.Write(ate1)
        bwVert.Write(ate1)
        bwVert.Write(ate1)

        Dim zer As Single = 0
        Dim one As Single = 1
        vx1 = 0.1
        vx21 = 28.1
        vy1 = 5028 + (30 * prt)
        vz1 = 0.1
        vy21 = -8028
        vz21 = 5028 + (30 * prt)
        tx1 = 0.9
        vx31 = -8028
        vy31 = 5000 + (30 * prt)
        tx21 = 0.9
        ty1 = -8028
        tg21 = 5000 + (30 * prt)
        th1 = 0.1
        tg1 = -8028

        ' The positions match MakeRxb1mesh. The texture pairs are (0,0), (0,1), (1,0) and (1,1)
        ' for the four vertices, and each pair is written twice.
        bwVert.Write(vy1)
        bwVert.Write(vx1)
        bwVert.Write(vy21)
        bwVert.Write(zer)
        bwVert.Write(zer)
        bwVert.Write(zer)
        bwVert.Write(zer)

        bwVert.Write(vz21)
        bwVert.Write(vx21)
        bwVert.Write(vx31)
        bwVert.Write(zer)
        bwVert.Write(one)
        bwVert.Write(zer)
        bwVert.Write(one)


        bwVert.Write(vy31)
        bwVert.Write(vx21)
        bwVert.Write(ty1)
        bwVert.Write(one)
        bwVert.Write(zer)
        bwVert.Write(one)
        bwVert.Write(zer)

        bwVert.Write(tg21)
        bwVert.Write(vx1)
        bwVert.Write(tg1)
        bwVert.Write(one)
        bwVert.Write(one)
        bwVert.Write(one)
        bwVert.Write(one)

        bwVert.Close()
        fsVert.Close()

    End Sub

    '' les subs

    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        ' Swaps the array's ends toward the middle in place and returns the same array. Callers
        ' that ignore the return value still see the reversal. For a 4-byte array the loop runs
        ' for i = 0 and 1, swapping bytes 0 with 3 and then 1 with 2. For a 2-byte array it swaps
        ' once.
        Dim byteTemp As Byte
        Dim highCtr As Integer
        highCtr = inArray.Length - 1
        Dim i As Integer
        For i = 0 To _
         highCtr \ 2
            byteTemp = inArray(i)
            inArray(i) = inArray(highCtr)
            inArray(highCtr) = byteTemp
            highCtr -= 1
        Next i
        Return inArray
    End Function 'ReverseBytes

    ''' <summary>
    ''' Reverses the bytes of p0 and reads them back as an unsigned 32-bit value, widened to Int64,
    ''' so the result is never negative. On a little-endian host, 1 becomes 16777216.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Int64

        'Get the bytes from the value
        Dim bytes As Byte() = BitConverter.GetBytes(p0)

        'Reverse them to the other endian
        bytes = ReverseBytes(bytes)

        'Convert them into the value
        Dim number As Int64 = BitConverter.ToUInt32(bytes, 0)

        'Return the value
        Return number

    End Function 'ToBigEndian32

    ''' <summary>
    ''' The 16-bit form of the same conversion. On a little-endian host, 1 becomes 256, and the
    ''' result is always in the range 0 to 65535.
    ''' </summary>
    Private Function ToBigEndian16(ByVal p0 As Short) As Int64

        'Get the bytes from the value
        Dim bytes As Byte() = BitConverter.GetBytes(p0)

        'Reverse them to the other endian
        bytes = ReverseBytes(bytes)

        'Convert them into the value
        Dim number As Int64 = BitConverter.ToUInt16(bytes, 0)

        'Return the value
        Return number

    End Function 'ToBigEndian16

    ''' <summary>
    ''' Reverses the four bytes of an Integer and reinterprets them as a Single. The result is a
    ''' reading of the same bits, not a numeric conversion of p0.
    ''' </summary>
    Private Function ToBigEndianSingle(ByVal p0 As Integer) As Single

        'Get the bytes from the value
        Dim bytes As Byte() = BitConverter.GetBytes(p0)

        'Reverse them to the other endian
        bytes = ReverseBytes(bytes)

        'Convert them into the value
        Dim number As Single = BitConverter.ToSingle(bytes, 0)

        'Return the value
        Return number

    End Function 'ToBigEndianSingle

End Module
