' Reads the header and the tag table of a binary container and records, for each known tag kind,
' the two big-endian words that follow the tag. AnalyseNewFile first empties the eleven shared
' SortedList fields. It then opens the file and checks the first 32-bit word against a fixed
' value; only on a match does it read the header counts and offsets into the public nf fields and
' walk the tag table. Results stay in public module fields for callers to read after the call, and
' each call replaces what an earlier call left in the lists. The Private helpers swap the byte
' order of words that BinaryReader reads as little-endian.
Imports System.IO

Module Rw4Xb2NewFileReader

    Public nfRX3b As Int32                      'RX3b => 1647532114  =1179735366
    Public nfLongueurFichierHorsBalises As Int32 'NumBytes * 256 
    ''' <summary>
    ''' Header count that bounds the tag loop: AnalyseNewFile reads nfNombreBalises - 2 table
    ''' entries.
    ''' </summary>
    Public nfNombreBalises As Int32

    'XX XX XX XX [XX ....]

    'TextureList-Balise 
    Public BnfTextures As New SortedList                 'Int32 contenu - Int32 longueur des datas
    ''' <summary>
    ''' Each list is keyed by the first big-endian word after its tag and stores the second word as
    ''' the value. SortedList keeps keys ascending, and Add throws ArgumentException on a key
    ''' already present, so two entries of one kind with the same first word end the analysis.
    ''' </summary>
    Public BnfTypeString As New SortedList               'Int32 contenu - Int32 longueur des datas
    Public BnfDataString As New SortedList               'Int32 contenu - Int32 longueur des datas
    Public BnfIndices As New SortedList                  'Int32 contenu - Int32 longueur des datas
    Public BnfVertices As New SortedList                 'Int32 contenu - Int32 longueur des datas
    Public BnfIUnknown As New SortedList                 'Int32 contenu - Int32 longueur des datas
    Public BnfIProjecteurs As New SortedList             'Int32 contenu - Int32 longueur des datas
    Public BnfCollisions As New SortedList               'Int32 contenu - Int32 longueur des datas
    Public BnfRender As New SortedList                   'Int32 contenu - Int32 longueur des datas
    Public BnfRelData As New SortedList                  'Int32 contenu - Int32 longueur des datas
    Public BnfPartTechnique As New SortedList            'Int32 contenu - Int32 longueur des datas

    ''' <summary>
    ''' Both come from fixed header positions, byte-swapped: nfOffsetTextures from byte 20 and
    ''' nfOffsetIndices from byte 40.
    ''' </summary>
    Public nfOffsetTextures As Int32
    Public nfOffsetIndices As Int32

    'Textures Manager
    'Offset data:+40
    'Offset data:+172

    'Indices Manager
    'Offset data:+196

    Public Sub AnalyseNewFile(ByVal Adres As String)

        ' Initialisation
        BnfTextures.Clear() : BnfTypeString.Clear() : BnfDataString.Clear()
        ' The lists are emptied before the file is opened, so a missing file or a non-matching
        ' first word still leaves all of them empty.
        BnfIndices.Clear() : BnfVertices.Clear() : BnfIUnknown.Clear() : BnfIProjecteurs.Clear()
        BnfCollisions.Clear() : BnfRender.Clear() : BnfRelData.Clear() : BnfPartTechnique.Clear()

        Dim leStream As FileStream
        Dim lebr As BinaryReader

        ' Only reads follow, so read access is enough and a read-only file opens too.
        leStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        lebr = New BinaryReader(leStream)
        ' The FileStream is created outside the Try, so a failure to open propagates with nothing
        ' to close. From here on, Finally closes the reader and the stream on every exit,
        ' including exceptions from Add or from reading past the end.
        Try
            leStream.Seek(0, SeekOrigin.Begin)

            nfRX3b = lebr.ReadInt32

            ' The first word is compared as ReadInt32 returns it, with no byte swap. On any other
            ' value the whole block is skipped, and the nf header fields keep whatever an earlier
            ' call set.
            If nfRX3b = 1647532114 Then ' RX3b => 1647532114  =1179735366
                ' From here, header words are big-endian and pass through ToBigEndian32. This word
                ' sits at byte 4, the length at byte 8 and the tag count at byte 12.
                Dim x As Int32 = ToBigEndian32(lebr.ReadInt32) '01 00 01 00 
                nfLongueurFichierHorsBalises = ToBigEndian32(lebr.ReadInt32)
                nfNombreBalises = ToBigEndian32(lebr.ReadInt32)

                'XX XX XX XX [XX ....]
                leStream.Seek(4, SeekOrigin.Current) 'oF XX XX [....]

                ' The 4-byte skip above moves the stream from byte 16 to byte 20, where this
                ' offset is read; afterwards the stream is at 24.
                nfOffsetTextures = ToBigEndian32(lebr.ReadInt32) 'oF XX [....]
                ' 24 + 16 reaches byte 40 for the indices offset. The 4-byte skip after it leaves
                ' the stream at byte 48, the first table entry.
                leStream.Seek(16, SeekOrigin.Current)
                nfOffsetIndices = ToBigEndian32(lebr.ReadInt32)

                leStream.Seek(4, SeekOrigin.Current)


                Dim Lebalb As Int32 'Lecture de la balise
                Dim LgBalisesX As Int32
                Dim ContenuX As Int32

                ' Runs nfNombreBalises - 2 times: a count of 10 gives j = 0..7, so 8 entries. A
                ' count of 2 or less reads no entry.
                For j As Int32 = 0 To (nfNombreBalises - 3) ' -3 car possibilité de 4
                    ' The tag word is not byte-swapped, so each Case constant matches the
                    ' little-endian reading of the tag's four file bytes.
                    Lebalb = lebr.ReadInt32

                    ' A known tag is followed by two big-endian words, stored as key and value in
                    ' its list. Together with the skip after the Select, an entry of a known tag
                    ' spans 16 bytes.
                    Select Case Lebalb
                        Case -631239814
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfTextures.Add(ContenuX, LgBalisesX)

                        Case -258768446
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfTypeString.Add(ContenuX, LgBalisesX)

                        Case -1298228404
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfDataString.Add(ContenuX, LgBalisesX)

                        Case -193439744
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfIndices.Add(ContenuX, LgBalisesX)

                        Case -1585817600
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfVertices.Add(ContenuX, LgBalisesX)

                        Case -2139583020
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfIUnknown.Add(ContenuX, LgBalisesX)

                        Case -497231320
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfIProjecteurs.Add(ContenuX, LgBalisesX)

                        Case 355957241
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfCollisions.Add(ContenuX, LgBalisesX)

                        Case 1490639623
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfRender.Add(ContenuX, LgBalisesX)

                        Case -327146370
                            'obtenir la longueur  x
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfRelData.Add(ContenuX, LgBalisesX)

                        Case -721435891
                            ContenuX = ToBigEndian32(lebr.ReadInt32)
                            LgBalisesX = ToBigEndian32(lebr.ReadInt32)
                            BnfPartTechnique.Add(ContenuX, LgBalisesX)

                        Case Else
                            ' The error box blocks until it is dismissed. For an unknown tag
                            ' nothing beyond the tag word is read before the 4-byte skip below,
                            ' and the loop goes on.
                            MessageBox.Show("Balise: " & Lebalb.ToString & " non référencée!", " No ref file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End Select

                    ' Passes over the fourth word of the entry, which is not kept.
                    leStream.Seek(4, SeekOrigin.Current)
                Next 

            End If
        Finally
            ' Closing the BinaryReader also closes the FileStream it wraps; the second Close has
            ' no further effect.
            lebr.Close()
            leStream.Close()
        End Try

    End Sub

    'Conversions BytesLE->BytesBE
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        ' Reverses the array in place and returns that same array. The bound highCtr \ 2 is
        ' evaluated once, at loop start. For 4 bytes, ctr runs 0..1: it swaps 0 with 3, then 1
        ' with 2, while highCtr steps down.
        Dim temp As Byte, highCtr As Integer = inArray.Length - 1
        For ctr As Integer = 0 To highCtr \ 2
            temp = inArray(ctr)
            inArray(ctr) = inArray(highCtr)
            inArray(highCtr) = temp
            highCtr -= 1
        Next
        Return inArray
    End Function

    ''' <summary>
    ''' Yields the big-endian reading of the four file bytes that ReadInt32 read. Example: file
    ''' bytes 00 00 01 2C read as &amp;H2C010000; GetBytes gives 00 00 01 2C, reversed 2C 01 00 00,
    ''' and ToUInt32 gives 300. GetBytes and ToUInt32 use the same machine order, so the net effect
    ''' is a swap on any machine. The result is unsigned and held in a Long, so words above
    ''' Int32.MaxValue stay positive.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Int32) As Long
        'ByVal int p0 -> Byte[]
        Dim newBytes() As Byte = BitConverter.GetBytes(p0)

        'Byte[] -> Byte[] reversed
        newBytes = ReverseBytes(newBytes)

        'Byte[] -> UInt32
        Dim x As Long = System.BitConverter.ToUInt32(newBytes, 0)
        Return x
    End Function

    ''' <summary>
    ''' The same swap for two bytes: file bytes 01 02 come out as 258 rather than the 513 that
    ''' ReadInt16 gives.
    ''' </summary>
    Private Function ToBigEndian16(ByVal p0 As Int16) As Long
        'ByVal int p0 -> Byte[]
        Dim newBytes() As Byte = BitConverter.GetBytes(p0)

        'Byte[] -> Byte[] reversed
        newBytes = ReverseBytes(newBytes)

        'Byte[] -> UInt16
        Dim x As Long = System.BitConverter.ToUInt16(newBytes, 0)
        Return x
    End Function

    ''' <summary>
    ''' Reinterprets the swapped bytes as an IEEE single, for floats stored big-endian: file bytes
    ''' 3F 80 00 00 give 1.0.
    ''' </summary>
    Private Function ToBigEndianSingle(ByVal p0 As Int32) As Single

        Dim newBytes() As Byte = BitConverter.GetBytes(p0)
        newBytes = ReverseBytes(newBytes)
        Dim Singx As Single = System.BitConverter.ToSingle(newBytes, 0)
        Return Singx
    End Function

End Module
