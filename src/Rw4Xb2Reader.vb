' Parses the same container layout as AnalyseNewFile but fills its own, unprefixed public fields
' and lists. AnalyseFile clears the eleven lists, checks the magic word and reads the header. It
' then reads one table entry per loop pass and files its key and value under the list for its tag.
' Unlike AnalyseNewFile, it reads the indices offset at byte 36, and on an unknown tag it still
' advances a full entry. The Private helpers convert little-endian reads to big-endian values.
Imports System.IO

Module Rw4Xb2Reader


    Public RX3b As Int32                      'RX3b => 1647532114  =1179735366
    Public LongueurFichierHorsBalises As Int32 'NumBytes * 256 
    ''' <summary>
    ''' Controls the table loop below, which reads NombreBalises - 2 entries.
    ''' </summary>
    Public NombreBalises As Int32

    'XX XX XX XX [XX ....]

    'TextureList-Balise 
    Public BTextures As New SortedList                 'Int32 contenu - Int32 longueur des datas
    ''' <summary>
    ''' Key = first big-endian word after the tag, value = second. Keys come out ascending, and a
    ''' repeated key in one list makes Add throw ArgumentException, which leaves through the
    ''' Finally.
    ''' </summary>
    Public BTypeString As New SortedList               'Int32 contenu - Int32 longueur des datas
    Public BDataString As New SortedList               'Int32 contenu - Int32 longueur des datas
    Public BIndices As New SortedList                  'Int32 contenu - Int32 longueur des datas
    Public BVertices As New SortedList                 'Int32 contenu - Int32 longueur des datas
    Public BIUnknown As New SortedList                 'Int32 contenu - Int32 longueur des datas
    Public BIProjecteurs As New SortedList             'Int32 contenu - Int32 longueur des datas
    Public BCollisions As New SortedList               'Int32 contenu - Int32 longueur des datas
    Public BRender As New SortedList                   'Int32 contenu - Int32 longueur des datas
    Public BRelData As New SortedList                  'Int32 contenu - Int32 longueur des datas
    Public BPartTechnique As New SortedList            'Int32 contenu - Int32 longueur des datas

    ''' <summary>
    ''' OffsetTextures comes from byte 20 and OffsetIndices from byte 36, both swapped to
    ''' big-endian.
    ''' </summary>
    Public OffsetTextures As Int32
    Public OffsetIndices As Int32

    'Textures Manager
    'Offset data:+40
    'Offset data:+172

    'Indices Manager
    'Offset data:+196

    Public Sub AnalyseFile(ByVal Adres As String)

        ' Initialisation
        BTextures.Clear() : BTypeString.Clear() : BDataString.Clear()
        ' Emptied before any file access, so the lists are empty when the open fails or the magic
        ' word differs.
        BIndices.Clear() : BVertices.Clear() : BIUnknown.Clear() : BIProjecteurs.Clear()
        BCollisions.Clear() : BRender.Clear() : BRelData.Clear() : BPartTechnique.Clear()

        Dim leStream As FileStream
        Dim lebr As BinaryReader

        ' Only reads follow, so read access is enough and a read-only file can be analysed.
        leStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        lebr = New BinaryReader(leStream)
        ' Opening happens before the Try, so only a successful open reaches the Finally that
        ' closes both objects.
        Try
            leStream.Seek(0, SeekOrigin.Begin)

            RX3b = lebr.ReadInt32

            ' Compared as a raw little-endian read; a mismatch leaves the header fields and
            ' offsets from any earlier call untouched.
            If RX3b = 1647532114 Then ' RX3b => 1647532114  =1179735366
                ' Big-endian header words: this one at byte 4, then the length at 8 and the count
                ' at 12.
                Dim x As Int32 = ToBigEndian32(lebr.ReadInt32) '01 00 01 00 
                LongueurFichierHorsBalises = ToBigEndian32(lebr.ReadInt32)
                NombreBalises = ToBigEndian32(lebr.ReadInt32)

                'XX XX XX XX [XX ....]
                leStream.Seek(4, SeekOrigin.Current) 'of XX XX [....]

                ' Read at byte 20, after the 4-byte skip from 16; the stream then sits at 24.
                OffsetTextures = ToBigEndian32(lebr.ReadInt32) 'of XX [....]
                ' 24 + 12 = 36 for OffsetIndices. After it the stream is at 40, and the 8-byte
                ' skip brings it to 48, where the table starts.
                leStream.Seek(12, SeekOrigin.Current)
                OffsetIndices = ToBigEndian32(lebr.ReadInt32)
                leStream.Seek(8, SeekOrigin.Current)


                Dim Lebalb As Int32 'Lecture de la balise
                Dim LgBalises As Int32
                Dim Contenu As Int32

                ' A count of 6 gives j = 0..3, so four entries; a count of 2 or less reads none.
                For j As Int32 = 0 To (NombreBalises - 3) ' -3 car possibilité de 4
                    ' Tags are matched without a byte swap, so the Case constants are the
                    ' little-endian values of the tag bytes.
                    Lebalb = lebr.ReadInt32

                    ' Every entry is tag, key, value and one ignored word: 16 bytes.
                    Select Case Lebalb
                        Case -631239814
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BTextures.Add(Contenu, LgBalises)

                        Case -258768446
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BTypeString.Add(Contenu, LgBalises)

                        Case -1298228404
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BDataString.Add(Contenu, LgBalises)

                        Case -193439744
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BIndices.Add(Contenu, LgBalises)

                        Case -1585817600
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BVertices.Add(Contenu, LgBalises)

                        Case -2139583020
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BIUnknown.Add(Contenu, LgBalises)

                        Case -497231320
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BIProjecteurs.Add(Contenu, LgBalises)

                        Case 355957241
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BCollisions.Add(Contenu, LgBalises)

                        Case 1490639623
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BRender.Add(Contenu, LgBalises)

                        Case -327146370
                            'obtenir la longueur  x
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BRelData.Add(Contenu, LgBalises)

                        Case -721435891
                            Contenu = ToBigEndian32(lebr.ReadInt32)
                            LgBalises = ToBigEndian32(lebr.ReadInt32)
                            BPartTechnique.Add(Contenu, LgBalises)
                        Case Else
                            ' DefaultDesktopOnly shows the box on the default desktop with no
                            ' owner window; it still blocks this loop until it is closed.
                            MessageBox.Show("Balise: " & Lebalb.ToString & " non référencée!" + Chr(13) + Chr(10) + "Don't use this container.", " No ref file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                            ' Skips the key and value words a known tag would have consumed, so
                            ' the next tag is read 16 bytes after this one, just as after a known
                            ' tag.
                            leStream.Seek(8, SeekOrigin.Current)
                    End Select

                    ' The fourth word of every entry is passed over unread.
                    leStream.Seek(4, SeekOrigin.Current)
                Next
            End If
        Finally
            ' The reader's Close already closes leStream; closing it again does nothing more.
            lebr.Close()
            leStream.Close()
        End Try

    End Sub

    'Conversions BytesLE->BytesBE
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        ' In-place swap from both ends toward the middle; the caller gets back its own array. For
        ' 2 bytes the bound is 1 \ 2 = 0, so one swap of bytes 0 and 1.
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
    ''' Byte-swaps a little-endian read into its big-endian value, returned as an unsigned number in
    ''' a Long. Example: file bytes 00 00 00 10 read as &amp;H10000000 and come out as 16.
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
    ''' For two file bytes 00 10, ReadInt16 gives 4096, and this returns 16.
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
    ''' Builds a Single from four big-endian file bytes: 41 20 00 00 gives 10.0.
    ''' </summary>
    Private Function ToBigEndianSingle(ByVal p0 As Int32) As Single

        Dim newBytes() As Byte = BitConverter.GetBytes(p0)
        newBytes = ReverseBytes(newBytes)
        Dim Singx As Single = System.BitConverter.ToSingle(newBytes, 0)
        Return Singx
    End Function

End Module
