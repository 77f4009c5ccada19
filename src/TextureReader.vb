''' <summary>
''' Decodes one texture record inside a binary file into a System.Drawing.Bitmap, covering 4x4-block
''' DXT1, DXT3 and DXT5 data and plain four-byte ARGB pixels. TextureInfo is the entry point: it
''' reads the 16-bit format code 4 bytes past the record offset, clears the DXT1 three-colour flag
''' and hands the same path and offset to one decoder. Each decoder opens the file read-only and
''' reads a 32-byte header whose multi-byte fields are mostly byte-swapped. It copies selected
''' header fields into the public TBox fields, fills a new bitmap and publishes it in m_Bitmat. The
''' block decoders share module state (the per-block colour list, the endpoint channel fields and
''' the two block counters), so each decode resets it and only one decode can be in progress at a
''' time. Bits are handled as text: bytes go through otb8 into binary strings, fields are cut out
''' with Substring and turned back into numbers with tos.
''' </summary>
Module TextureReader

    ''' <summary>
    ''' Receives the bitmap built by whichever decoder ran last. It is replaced only when a decode
    ''' finishes, so an unknown format code or an exception leaves the previous image in place.
    ''' </summary>
    Public m_Bitmat As System.Drawing.Bitmap
    ''' <summary>
    ''' Holds the 16 colours of the block being decoded, in row-major order within the 4x4 block, so
    ''' index 4 is column 0 of row 1. The block decoders clear it at the start of every block and
    ''' then copy it to the bitmap.
    ''' </summary>
    Dim tabcolor16 As New List(Of Color)
    ''' <summary>
    ''' Format label chosen by TextureInfo; codes 769 and 770 get the same labels as 257 and 258. It
    ''' is left unchanged when the format code is not recognised.
    ''' </summary>
    Public TextureF As String
    ''' <summary>
    ''' Set by TextureInfo: False for the DXT1 code, True for the DXT3, DXT5 and ARGB codes. It
    ''' reflects the format only, not whether the alpha argument was honoured during decoding.
    ''' </summary>
    Public Transparence As Boolean = False
    Public VueTransparence As Boolean = False

    ''' <summary>
    ''' TBox1 to TBox9 mirror header fields of the last decoded texture: TBox1 the 32-bit value at
    ''' the offset, TBox6 the format code at +4, TBox9 the field at +6, TBox2 and TBox3 width and
    ''' height, TBox4 the field at +14, TBox7 the one at +18, TBox8 the one at +22 read unswapped,
    ''' and TBox5 the 32-bit value at +24. View16Bytes fills TBox4, TBox7 and TBox8 from the 32-bit
    ''' fields at +12, +16 and +20 instead.
    ''' </summary>
    Public TBox1 As Integer
    Public TBox6 As Integer
    Public TBox2 As Integer                       'Texture width
    Public TBox3 As Integer
    Public TBox4 As Integer
    Public TBox5 As Integer
    Public TBox7 As Integer
    Public TBox8 As Integer
    Public TBox9 As Integer

    ''' <summary>
    ''' Filled by MipmapHeader with the four 32-bit fields of the selected mipmap entry. mmpH3 is
    ''' also the number of bytes skipped to reach the next entry.
    ''' </summary>
    Public mmpH1 As Integer                     'mmp hauteur
    Public mmpH2 As Integer                     'mmp hauteur
    Public mmpH3 As Integer                     'mmp hauteur
    Public mmpH4 As Integer                     'mmp hauteur


    ''' <summary>
    ''' Endpoint channels of the current block, still in their packed range: 0 to 31 for red and
    ''' blue, 0 to 63 for green. They are widened to about 0..255 only when passed to
    ''' Convertion5vers8 or Convertion6vers8. View16Bytes reuses the colour 0 set for each pixel.
    ''' </summary>
    Private color_0_red As Byte
    Private color_0_green As Byte
    Private color_0_blue As Byte
    Private color_1_red As Byte
    Private color_1_green As Byte
    Private color_1_blue As Byte
    ''' <summary>
    ''' True while ViewDTX1 decodes a block whose first colour is not above the second: then index
    ''' 10 is the midpoint and 11 black. TextureInfo clears it before each decode.
    ''' </summary>
    Private TroisCouleurs As Boolean = False

    ''' <summary>
    ''' Block column (generator0) and block row (generator1) where the next 4x4 block is drawn. They
    ''' are module fields that survive between calls, so each block decoder zeroes both before its
    ''' loop.
    ''' </summary>
    Private generator0 As Integer = 0
    Private generator1 As Integer = 0
    ''' <summary>
    ''' Multiplying a 5-bit value by this and flooring spreads 0..31 over 0..254: 16 gives 131 and
    ''' 31 gives 254.
    ''' </summary>
    Private Const RougeBleu5byt As Single = 8.2258
    ''' <summary>
    ''' Same widening for 6-bit green: 32 gives 129 and 63 gives 254.
    ''' </summary>
    Private Const Green6byt As Single = 4.0476
    Private Const Alpha3byt As Single = 36.4295 '255/7: alpha color on 3 bits
    ''' <summary>
    ''' Used by ViewDTX3, where a 4-bit alpha nibble of 9 becomes 153 and 15 becomes exactly 255.
    ''' </summary>
    Private Const Alpha4byt As Single = 17.0     '255/15: alpha color on 4 bits

    ''' <summary>
    ''' Walks a chain of mipmap entries starting 16 bytes past offst and leaves the fields of entry
    ''' number mmp, counting from 0, in mmpH1 to mmpH4. Each entry is four big-endian 32-bit values
    ''' followed by mmpH3 bytes that are skipped, so the loop runs mmp + 1 times and mmp = 0 reads
    ''' only the first entry. A negative mmp runs no pass and leaves the fields unchanged.
    ''' </summary>
    Sub MipmapHeader(ByVal pat As String, ByVal offst As Integer, ByVal mmp As Integer)

        ' Read access is enough, so a read-only file can be viewed; a missing file throws here.
        ' Each routine in this module opens and closes its own handle.
        Dim myStream As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)

        Try
            myStream.Seek(offst + 16, IO.SeekOrigin.Begin) ' Go to the offset

            For i As Integer = 0 To mmp

                ' ToBigEndian32 returns values up to 4294967295 as Int64, so CInt throws
                ' OverflowException for a field above 2147483647.
                mmpH1 = CInt(ToBigEndian32(myR.ReadInt32))
                mmpH2 = CInt(ToBigEndian32(myR.ReadInt32))
                mmpH3 = CInt(ToBigEndian32(myR.ReadInt32))
                mmpH4 = CInt(ToBigEndian32(myR.ReadInt32))

                ' The seek is relative to the end of the 16 bytes just read, so mmpH3 must be the
                ' size of the data that follows this entry; a negative value moves backwards.
                myStream.Seek(mmpH3, IO.SeekOrigin.Current)

            Next
        Finally
            ' Closing the BinaryReader also closes the underlying stream, so the second Close has
            ' no further effect.
            myR.Close()
            myStream.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Decodes one texture: reads the format code at testureOffset + 4, clears TroisCouleurs so
    ''' only a DXT1 decode can set it, and dispatches by code. The file is opened twice, once by
    ''' TextureFormat and once by the decoder, both starting from the same offset. The alpha
    ''' argument is passed on untouched; ViewDTX1 does not read it.
    ''' </summary>
    Sub TextureInfo(ByVal stadiumfile As String, ByVal testureOffset As Integer, ByVal alpha As Boolean)


        Dim tf As Integer = TextureFormat(stadiumfile, testureOffset)
        ' Must be cleared before the decoder runs. ColorConversion reads this flag, and a value
        ' left by an earlier DXT1 three-colour block would change DXT3 and DXT5 interpolation.
        TroisCouleurs = False

        Select Case tf
            Case 256 ' &H100 DXT1
                TextureF = "DxT1"
                Transparence = False
                ViewDTX1(stadiumfile, testureOffset, alpha)

            Case 257 ' &H101 DXT3
                TextureF = "DxT3"
                Transparence = True
                ViewDTX3(stadiumfile, testureOffset, alpha)

            Case 258 ' &H102 DXT5
                TextureF = "DxT5"
                Transparence = True
                ViewDTX5(stadiumfile, testureOffset, alpha)

            Case 259 ' &H103 A8R8G8B8
                TextureF = "A8R8G8B8"
                Transparence = True
                View4Bytes(stadiumfile, testureOffset, alpha)

            ' Codes 769 and 770 decode exactly like 257 and 258; only the code stored in the
            ' record differs.
            Case 769 ' DXT3 TM2012
                TextureF = "DxT3"
                Transparence = True
                ViewDTX3(stadiumfile, testureOffset, alpha)

            Case 770 ' DXT5 TM2012
                TextureF = "DxT5"
                Transparence = True
                ViewDTX5(stadiumfile, testureOffset, alpha)

            ' An unrecognised code only shows the number. m_Bitmat, TextureF, Transparence and the
            ' TBox fields keep the values of the previous decode.
            Case Else
                MessageBox.Show("Texture format= " + tf.ToString, "Format", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Decodes DXT5 blocks: each 4x4 block is 8 alpha bytes (two endpoints, then 48 bits of 3-bit
    ''' indices) followed by 8 colour bytes laid out as in DXT1. Header parsing, block placement and
    ''' the copy to the bitmap match ViewDTX1 and ViewDTX3. The differences are the saut test, which
    ''' decides whether the alpha bytes are present, and a transparent-black fallback for
    ''' out-of-range colours.
    ''' </summary>
    Private Sub ViewDTX5(ByVal pat As String, ByVal offs As Integer, ByVal alpha As Boolean)

        'DXT5
        'Each 4x4 pixels block format
        'alpha_0 and alpha_1:represent respectively the maximum and minimum values of the alpha parameters taken from the block 4x4.
        'Using the alpha_0 and alpha_1 parameters, there are 8 alpha values which can be obtained (6 intermediate values and 2 extremes)

        Dim pixel0 As Integer = 255
        ' pixel0 to pixel15 hold the alpha of each block position. They are declared outside the
        ' block loop and start opaque, so they keep 255 for the whole decode when the alpha bytes
        ' are skipped or alpha is False.
        Dim pixel1 As Integer = 255
        Dim pixel2 As Integer = 255
        Dim pixel3 As Integer = 255
        Dim pixel4 As Integer = 255
        Dim pixel5 As Integer = 255
        Dim pixel6 As Integer = 255
        Dim pixel7 As Integer = 255
        Dim pixel8 As Integer = 255
        Dim pixel9 As Integer = 255
        Dim pixel10 As Integer = 255
        Dim pixel11 As Integer = 255
        Dim pixel12 As Integer = 255
        Dim pixel13 As Integer = 255
        Dim pixel14 As Integer = 255
        Dim pixel15 As Integer = 255

        Dim myStream As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)
        Try
            generator0 = 0
            generator1 = 0
            myStream.Seek(offs, IO.SeekOrigin.Begin) 'positonne sur le pixelsize du fichier

            ' The header starts at offs with this 32-bit value. Then come 16-bit fields at +4 (the
            ' format code also read by TextureFormat), +6, +8 width, +10 height, +12, +14, +16 and
            ' +18, two unswapped 16-bit fields at +20 and +22, and a 32-bit field at +24.
            Dim Pixelsize As Integer = CInt(ToBigEndian32(myR.ReadInt32)) ' acquisition de la dimension des pixels
            Dim Headersize As Integer = Pixelsize - 32

            Dim YBox1 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 1
            Dim YBox6 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 6
            Dim BoxWidth As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' x

            Dim Box3, Box4, Box6, Box7, Box8, Box9 As Integer

            Dim Box2 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' y
            Box4 = CInt(ToBigEndian16(myR.ReadInt16))
            Box3 = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box3Text As String = Box3.ToString
            Box6 = CInt(ToBigEndian16(myR.ReadInt16))
            Box7 = CInt(ToBigEndian16(myR.ReadInt16))
            ' Box9 and Box8 are read without ToBigEndian16, so they keep the file's little-endian
            ' order, unlike the fields around them. Box8, the field at +22, is the one shown in
            ' TBox8.
            Box9 = myR.ReadInt16
            Box8 = myR.ReadUInt16
            ' Box5 is the 32-bit field at offs+24; in this decoder it only feeds saut.
            Dim Box5 As Integer = CInt(ToBigEndian32(myR.ReadInt32))

            ' saut is 1 when width × height divided by Box5 rounds to 1, and only then are the 8
            ' alpha bytes read for each block: 256 × 256 with Box5 = 65536 gives 1. A Box5 of 0
            ' gives an infinite quotient, and CInt throws OverflowException on it.
            Dim saut As Integer = CInt(BoxWidth * Box2 / Box5)

            'Mise a jour dans la fenetre
            TBox1 = Pixelsize
            TBox2 = BoxWidth
            TBox3 = Box2
            TBox4 = Box3
            TBox7 = Box7
            TBox8 = Box8
            TBox5 = Box5
            TBox6 = YBox1
            TBox9 = YBox6

            Dim position As Integer = CInt(myStream.Position) ' la position actuelle du stream
            ' The header read so far is 28 bytes; skipping 4 more lands on offs+32, where the
            ' first block starts.
            myStream.Seek(4, IO.SeekOrigin.Current) ' on skip le flag
            ' A Bitmap made from width and height alone uses a 32-bit ARGB pixel format, so the
            ' alpha passed to each SetPixel is kept.
            Dim bmp As Bitmap = New Bitmap(BoxWidth, Box2)

            ' NbPixels is the number of 4x4 blocks, not pixels: 256 × 128 gives 2048. The loop
            ' reads one block per pass in file order, left to right, then top to bottom.
            Dim NbPixels As Integer = CInt((BoxWidth * Box2) / 16)

            For i As Integer = 0 To NbPixels - 1

                ' Cleared for each block so the copy loop below sees exactly the 16 colours just
                ' computed.
                tabcolor16.Clear()

                ' When saut is not 1 no alpha bytes are consumed, so the next 8 bytes are taken as
                ' the colour block.
                If saut = 1 Then

                    ' a and h are the two alpha endpoints. b to g hold the 16 three-bit indices as
                    ' one little-endian 48-bit number, with pixel 0 in the lowest bits of b.
                    Dim a As Integer = myR.ReadByte 'Alpha
                    Dim h As Integer = myR.ReadByte 'Alpha
                    Dim b As Integer = myR.ReadByte 'Alpha
                    Dim c As Integer = myR.ReadByte 'Alpha
                    Dim d As Integer = myR.ReadByte 'Alpha
                    Dim e As Integer = myR.ReadByte 'Alpha
                    Dim f As Integer = myR.ReadByte 'Alpha
                    Dim g As Integer = myR.ReadByte 'Alpha

                    Dim ba, bb, bc, bd, be, bf As String
                    'Conversion en bytes des alphas
                    ba = otb8(b)
                    ' Each byte becomes 8 binary characters, most significant bit first, so each
                    ' index is a 3-character run once the bytes are joined.
                    bb = otb8(c)
                    bc = otb8(d)
                    bd = otb8(e)
                    be = otb8(f)
                    bf = otb8(g)

                    ' The index bytes are consumed even when alpha is False, which keeps the
                    ' stream aligned on the colour bytes; only the decoding is skipped.
                    If alpha Then

                        Dim atdy1, atdy2, atdy3, atdy4, atdy5, atdy6, atdy7, atdy8, atdy9, atdy10, atdy11, atdy12, atdy13, atdy14, atdy15, atdy16 As Integer

                        Dim at1 = bf
                        Dim at2 = be
                        Dim at3 = bd
                        Dim at4 = bc
                        Dim at5 = bb
                        Dim at6 = ba

                        ' Joining the bytes last to first (g down to b) gives the 48 bits most
                        ' significant first, so the string runs from pixel 15's index down to
                        ' pixel 0's. If g is 0xE0 (11100000), the first triple is 111, index 7 for
                        ' pixel 15.
                        Dim alphabytdy As String = at1 & at2 & at3 & at4 & at5 & at6

                        ' Substring(0, 3) is the top three bits of g, so atdy1 belongs to pixel 15
                        ' and atdy16 to pixel 0; the reversed assignment below puts them back in
                        ' pixel order.
                        atdy1 = tos(alphabytdy.Substring(0, 3))
                        atdy2 = tos(alphabytdy.Substring(3, 3))
                        atdy3 = tos(alphabytdy.Substring(6, 3))
                        atdy4 = tos(alphabytdy.Substring(9, 3))
                        atdy5 = tos(alphabytdy.Substring(12, 3))
                        atdy6 = tos(alphabytdy.Substring(15, 3))
                        atdy7 = tos(alphabytdy.Substring(18, 3))
                        atdy8 = tos(alphabytdy.Substring(21, 3))
                        atdy9 = tos(alphabytdy.Substring(24, 3))
                        atdy10 = tos(alphabytdy.Substring(27, 3))
                        atdy11 = tos(alphabytdy.Substring(30, 3))
                        atdy12 = tos(alphabytdy.Substring(33, 3))
                        atdy13 = tos(alphabytdy.Substring(36, 3))
                        atdy14 = tos(alphabytdy.Substring(39, 3))
                        atdy15 = tos(alphabytdy.Substring(42, 3))
                        atdy16 = tos(alphabytdy.Substring(45, 3))

                        ' Each 3-bit index chooses an endpoint or a blend in AlphaConvertion: with
                        ' a = 255 and h = 0, index 2 gives 219 and index 7 gives 36.
                        pixel15 = AlphaConvertion(a, h, atdy1)
                        pixel14 = AlphaConvertion(a, h, atdy2)
                        pixel13 = AlphaConvertion(a, h, atdy3)
                        pixel12 = AlphaConvertion(a, h, atdy4)
                        pixel11 = AlphaConvertion(a, h, atdy5)
                        pixel10 = AlphaConvertion(a, h, atdy6)
                        pixel9 = AlphaConvertion(a, h, atdy7)
                        pixel8 = AlphaConvertion(a, h, atdy8)
                        pixel7 = AlphaConvertion(a, h, atdy9)
                        pixel6 = AlphaConvertion(a, h, atdy10)
                        pixel5 = AlphaConvertion(a, h, atdy11)
                        pixel4 = AlphaConvertion(a, h, atdy12)
                        pixel3 = AlphaConvertion(a, h, atdy13)
                        pixel2 = AlphaConvertion(a, h, atdy14)
                        pixel1 = AlphaConvertion(a, h, atdy15)
                        pixel0 = AlphaConvertion(a, h, atdy16)

                    End If
                End If

                ' The colour half of the block has the same 8-byte layout as a DXT1 block: two
                ' little-endian 16-bit endpoints, then one index byte per pixel row.
                Dim asc1 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                Dim asc2 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                Dim asc3 As Byte = myR.ReadByte  'lit 1 bytes pour le C1
                Dim asc4 As Byte = myR.ReadByte  'lit 1 bytes pour le C1
                Dim asc5 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc6 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc7 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc8 As Byte = myR.ReadByte  'lit 1 bytes pour le cc

                Dim ba1, ba2, ba3, ba4, ba5, ba6 As String

                'Conversion en bytes de la zone couleurs
                ba1 = otb8(asc2) & otb8(asc1)
                ' Each endpoint string puts its second byte first, so it reads as the 16-bit value
                ' written most significant bit first: bytes 00 F8 give 11111 000000 00000, red 31
                ' with no green or blue.
                ba2 = otb8(asc4) & otb8(asc3)
                ba3 = otb8(asc5)
                ba4 = otb8(asc6)
                ba5 = otb8(asc7)
                ba6 = otb8(asc8)


                ' conversion des zones couleurs (ba1, ba2)
                Dim Red0 As String = ba1.ToString.Substring(0, 5)
                ' Bits 15 to 11 of each endpoint are red, 10 to 5 green and 4 to 0 blue, which the
                ' fixed Substring positions rely on.
                Dim Green0 As String = ba1.ToString.Substring(5, 6)
                Dim Blue0 As String = ba1.ToString.Substring(11, 5)
                Dim Red1 As String = ba2.ToString.Substring(0, 5)
                Dim Green1 As String = ba2.ToString.Substring(5, 6)
                Dim Blue1 As String = ba2.ToString.Substring(11, 5)

                color_0_red = tos(Red0)
                color_0_green = tos(Green0)
                color_0_blue = tos(Blue0)
                color_1_red = tos(Red1)
                color_1_green = tos(Green1)
                color_1_blue = tos(Blue1)

                Dim inc0, inc1, inc2, inc3, inc4, inc5, inc6, inc7 As String

                ' The index for column 0 sits in the two lowest bits of each row byte, so it is
                ' taken from the end of the string. inc0 to inc3 are row 0, inc4 to inc7 row 1,
                ' and so on. A row byte of 0xE4 (11100100) gives inc0 = 00, inc1 = 01, inc2 = 10
                ' and inc3 = 11.
                inc0 = ba3.Substring(6, 2)
                inc1 = ba3.Substring(4, 2)
                inc2 = ba3.Substring(2, 2)
                inc3 = ba3.Substring(0, 2)
                inc4 = ba4.Substring(6, 2)
                inc5 = ba4.Substring(4, 2)
                inc6 = ba4.Substring(2, 2)
                inc7 = ba4.Substring(0, 2)
                Dim inc8, inc9, inc10, inc11, inc12, inc13, inc14, inc15 As String
                inc8 = ba5.Substring(6, 2)
                inc9 = ba5.Substring(4, 2)
                inc10 = ba5.Substring(2, 2)
                inc11 = ba5.Substring(0, 2)
                inc12 = ba6.Substring(6, 2)
                inc13 = ba6.Substring(4, 2)
                inc14 = ba6.Substring(2, 2)
                inc15 = ba6.Substring(0, 2)

                Dim R0, G0, B0, R1, G1, B1 As Integer
                Dim R2, G2, B2, R3, G3, B3 As Integer
                Dim R4, G4, B4, R5, G5, B5 As Integer
                Dim R6, G6, B6, R7, G7, B7 As Integer
                Dim R8, G8, B8, R9, G9, B9 As Integer
                Dim R10, G10, B10, R11, G11, B11 As Integer
                Dim R12, G12, B12, R13, G13, B13 As Integer
                Dim R14, G14, B14, R15, G15, B15 As Integer


                ' Endpoints are widened to 8 bits before blending, so blends are computed at 8-bit
                ' precision. TroisCouleurs is False here, so 10 and 11 give the one-third and
                ' two-thirds blends.
                R0 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc0)
                G0 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc0)
                B0 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc0)
                ' Color.FromArgb throws when a channel exceeds 255, so such a pixel is stored as
                ' fully transparent black instead. Otherwise pixel0 supplies the alpha.
                If R0 > 255 Or G0 > 255 Or B0 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel0, R0, G0, B0))
                End If
                R1 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc1)
                G1 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc1)
                B1 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc1)
                If R1 > 255 Or G1 > 255 Or B1 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel1, R1, G1, B1))
                End If
                R2 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc2)
                G2 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc2)
                B2 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc2)
                If R2 > 255 Or G2 > 255 Or B2 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel2, R2, G2, B2))
                End If
                R3 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc3)
                G3 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc3)
                B3 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc3)
                If R3 > 255 Or G3 > 255 Or B3 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel3, R3, G3, B3))
                End If

                R4 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc4)
                G4 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc4)
                B4 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc4)
                If R4 > 255 Or G4 > 255 Or B4 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel4, R4, G4, B4))
                End If
                R5 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc5)
                G5 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc5)
                B5 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc5)
                If R5 > 255 Or G5 > 255 Or B5 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel5, R5, G5, B5))
                End If
                R6 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc6)
                G6 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc6)
                B6 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc6)
                If R6 > 255 Or G6 > 255 Or B6 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel6, R6, G6, B6))
                End If
                R7 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc7)
                G7 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc7)
                B7 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc7)
                If R7 > 255 Or G7 > 255 Or B7 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel7, R7, G7, B7))
                End If
                R8 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc8)
                G8 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc8)
                B8 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc8)
                If R8 > 255 Or G8 > 255 Or B8 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel8, R8, G8, B8))
                End If
                R9 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc9)
                G9 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc9)
                B9 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc9)
                If R9 > 255 Or G9 > 255 Or B9 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel9, R9, G9, B9))
                End If
                R10 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc10)
                G10 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc10)
                B10 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc10)
                If R10 > 255 Or G10 > 255 Or B10 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel10, R10, G10, B10))
                End If
                R11 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc11)
                G11 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc11)
                B11 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc11)
                If R11 > 255 Or G11 > 255 Or B11 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel11, R11, G11, B11))
                End If

                R12 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc12)
                G12 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc12)
                B12 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc12)
                If R12 > 255 Or G12 > 255 Or B12 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel12, R12, G12, B12))
                End If
                R13 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc13)
                G13 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc13)
                B13 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc13)
                If R13 > 255 Or G13 > 255 Or B13 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel13, R13, G13, B13))
                End If

                R14 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc14)
                G14 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc14)
                B14 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc14)
                If R14 > 255 Or G14 > 255 Or B14 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel14, R14, G14, B14))
                End If

                R15 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc15)
                G15 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc15)
                B15 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc15)
                If R15 > 255 Or G15 > 255 Or B15 > 255 Then
                    tabcolor16.Add(Color.FromArgb(0, 0, 0, 0))
                Else

                    tabcolor16.Add(Color.FromArgb(pixel15, R15, G15, B15))
                End If

                ' When generator0 reaches the blocks-per-row count, the next block starts a new
                ' block row. BoxWidth / 4 is a Double compared with an Integer, so the wrap relies
                ' on the width being a multiple of 4.
                If generator0 = (BoxWidth / 4) Then
                    generator0 = 0
                    generator1 = generator1 + 1
                End If
                ' Stops before drawing once the row counter reaches the row just below the last
                ' block row, where pixels would fall outside the bitmap.
                If generator1 = Box2 / 4 Then Exit For

                ' Copies the 16 colours into the bitmap: g2 maps to column g2 mod 4 and row g2 \ 4
                ' of the block, so g2 = 9 lands at x + 1, y + 2.
                For g2 = 0 To tabcolor16.Count - 1
                    Dim x0 As Integer = 0
                    Dim y0 As Integer = 0
                    If g2 = 0 Then x0 = 0
                    If g2 = 1 Then x0 = 1
                    If g2 = 2 Then x0 = 2
                    If g2 = 3 Then x0 = 3
                    If g2 = 4 Then x0 = 0
                    If g2 = 5 Then x0 = 1
                    If g2 = 6 Then x0 = 2
                    If g2 = 7 Then x0 = 3
                    If g2 = 8 Then x0 = 0
                    If g2 = 9 Then x0 = 1
                    If g2 = 10 Then x0 = 2
                    If g2 = 11 Then x0 = 3
                    If g2 = 12 Then x0 = 0
                    If g2 = 13 Then x0 = 1
                    If g2 = 14 Then x0 = 2
                    If g2 = 15 Then x0 = 3

                    ' The And here is VB's non-short-circuit operator on two Booleans, so each
                    ' line is a plain range test.
                    If g2 > 3 And g2 < 8 Then y0 = 1
                    If g2 > 7 And g2 < 12 Then y0 = 2
                    If g2 > 11 And g2 < 16 Then y0 = 3

                    ' Block (generator0, generator1) covers pixels from 4 × generator0 to 4 ×
                    ' generator0 + 3 across; the fifth block of a row (generator0 = 4) starts at x
                    ' = 16.
                    bmp.SetPixel(x0 + (generator0 * 4), y0 + (generator1 * 4), tabcolor16(g2))

                Next
                If generator1 = Box2 / 4 Then Exit For
                ' Advanced only after the block is drawn, so the wrap check at the top of the next
                ' pass sees the updated count.
                generator0 = generator0 + 1

            Next

            ' Assigned only after every block has been drawn; an EndOfStreamException from a short
            ' file skips this and leaves the previous bitmap in m_Bitmat.
            m_Bitmat = bmp
        Finally
            myR.Close()
            myStream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Decodes DXT1 data: each 4x4 block is 8 bytes, two 5-6-5 endpoint colours and then four row
    ''' bytes of 2-bit indices. Every pixel is written opaque, because the alpha argument is not
    ''' read. In three-colour blocks, index 11 therefore gives opaque black.
    ''' </summary>
    Private Sub ViewDTX1(ByVal pat As String, ByVal offs As Integer, ByVal alpha As Boolean)

        Dim myStream As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)
        Try
            ' Both counters are module fields that still hold the last decode's position, so they
            ' must be zeroed here.
            generator0 = 0
            generator1 = 0

            myStream.Seek(offs, IO.SeekOrigin.Begin) 'positonne sur le pixelsize du fichier

            ' Same 32-byte header layout as in ViewDTX5, read field by field so the stream ends at
            ' offs+28 before the skip below.
            Dim Pixelsize As Integer = CInt(ToBigEndian32(myR.ReadInt32)) ' acquisition de la dimension des pixels
            Dim Headersize As Integer = Pixelsize - 32

            Dim YBox1 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 1
            Dim YBox6 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 6 
            Dim BoxWidth As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' x

            Dim Box2 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' y
            Dim Box4 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box3 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box6 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box7 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            ' The fields at +20 and +22 are read unswapped. Here the one at +22 is named Box9, and
            ' it is the one copied to TBox8, matching what ViewDTX5 shows.
            Dim Box8 As Integer = myR.ReadInt16
            Dim Box9 As Integer = myR.ReadUInt16
            Dim Box5 As Integer = CInt(ToBigEndian32(myR.ReadInt32))

            'Mise a jour dans la fenetre
            TBox1 = Pixelsize
            TBox6 = YBox1
            TBox2 = BoxWidth
            TBox3 = Box2
            TBox4 = Box3
            TBox5 = Box5
            TBox7 = Box7
            TBox8 = Box9
            TBox9 = YBox6

            ' One pass per block: a 64 × 64 texture has 256 blocks and needs 2048 bytes of block
            ' data after the header.
            Dim NbPixels As Integer = CInt((BoxWidth * Box2) / 16)
            myStream.Seek(4, IO.SeekOrigin.Current) ' on skip le flag
            Dim bmp As Bitmap = New Bitmap(BoxWidth, Box2)

            For i As Integer = 0 To NbPixels - 1

                tabcolor16.Clear()


                ' The first two bytes are colour 0 and the next two colour 1, each little-endian;
                ' the last four are the index rows, top row first.
                Dim asc1 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                Dim asc2 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                Dim asc3 As Byte = myR.ReadByte  'lit 1 bytes pour le C1
                Dim asc4 As Byte = myR.ReadByte  'lit 1 bytes pour le C1
                Dim asc5 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc6 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc7 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc8 As Byte = myR.ReadByte  'lit 1 bytes pour le cc

                Dim ba1, ba2, ba3, ba4, ba5, ba6 As String
                'Conversion en bytes de la zone couleurs
                ba1 = otb8(asc2) & otb8(asc1)
                ' Example: bytes 1F 00 as colour 0 give 00000000 00011111, so red and green are 0
                ' and blue is 31.
                ba2 = otb8(asc4) & otb8(asc3)
                ba3 = otb8(asc5)
                ba4 = otb8(asc6)
                ba5 = otb8(asc7)
                ba6 = otb8(asc8)

                ' conversion des zones couleurs (ba1, ba2)
                Dim Red0 As String = ba1.ToString.Substring(0, 5)
                Dim Green0 As String = ba1.ToString.Substring(5, 6)
                Dim Blue0 As String = ba1.ToString.Substring(11, 5)
                Dim Red1 As String = ba2.ToString.Substring(0, 5)
                Dim Green1 As String = ba2.ToString.Substring(5, 6)
                Dim Blue1 As String = ba2.ToString.Substring(11, 5)

                ' tos turns each bit run back into a number, for example 01111 into 15 and 100000
                ' into 32.
                color_0_red = tos(Red0)
                color_0_green = tos(Green0)
                color_0_blue = tos(Blue0)
                color_1_red = tos(Red1)
                color_1_green = tos(Green1)
                color_1_blue = tos(Blue1)
                ' c0 not above c1, as 16-bit values, is the block's three-colour mode.
                TroisCouleurs = Convert.ToInt32(ba1, 2) <= Convert.ToInt32(ba2, 2)

                ' Index strings are cut the same way as in ViewDTX5, with column 0 taken from the
                ' low bits of each row byte.
                Dim inc0, inc1, inc2, inc3, inc4, inc5, inc6, inc7 As String

                inc0 = ba3.Substring(6, 2)
                inc1 = ba3.Substring(4, 2)
                inc2 = ba3.Substring(2, 2)
                inc3 = ba3.Substring(0, 2)
                inc4 = ba4.Substring(6, 2)
                inc5 = ba4.Substring(4, 2)
                inc6 = ba4.Substring(2, 2)
                inc7 = ba4.Substring(0, 2)
                Dim inc8, inc9, inc10, inc11, inc12, inc13, inc14, inc15 As String
                inc8 = ba5.Substring(6, 2)
                inc9 = ba5.Substring(4, 2)
                inc10 = ba5.Substring(2, 2)
                inc11 = ba5.Substring(0, 2)
                inc12 = ba6.Substring(6, 2)
                inc13 = ba6.Substring(4, 2)
                inc14 = ba6.Substring(2, 2)
                inc15 = ba6.Substring(0, 2)

                Dim R0, G0, B0, R1, G1, B1 As Integer
                Dim R2, G2, B2, R3, G3, B3 As Integer
                Dim R4, G4, B4, R5, G5, B5 As Integer
                Dim R6, G6, B6, R7, G7, B7 As Integer
                Dim R8, G8, B8, R9, G9, B9 As Integer
                Dim R10, G10, B10, R11, G11, B11 As Integer
                Dim R12, G12, B12, R13, G13, B13 As Integer
                Dim R14, G14, B14, R15, G15, B15 As Integer


                ' With colour 0 red 31 and colour 1 red 0 (other channels equal), colour 0 is
                ' larger, so the block is four-colour. The endpoints widen to 254 and 0, and index
                ' 10 gives 169. With the endpoints swapped the block is three-colour and index 10
                ' gives 127.
                R0 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc0)
                G0 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc0)
                B0 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc0)
                ' FromArgb with three arguments sets alpha to 255, so every DXT1 pixel is opaque.
                tabcolor16.Add(Color.FromArgb(R0, G0, B0))

                R1 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc1)
                G1 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc1)
                B1 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc1)
                tabcolor16.Add(Color.FromArgb(R1, G1, B1))


                R2 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc2)
                G2 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc2)
                B2 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc2)
                tabcolor16.Add(Color.FromArgb(R2, G2, B2))

                R3 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc3)
                G3 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc3)
                B3 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc3)
                tabcolor16.Add(Color.FromArgb(R3, G3, B3))


                R4 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc4)
                G4 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc4)
                B4 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc4)
                tabcolor16.Add(Color.FromArgb(R4, G4, B4))

                R5 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc5)
                G5 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc5)
                B5 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc5)
                tabcolor16.Add(Color.FromArgb(R5, G5, B5))


                R6 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc6)
                G6 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc6)
                B6 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc6)
                tabcolor16.Add(Color.FromArgb(R6, G6, B6))

                R7 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc7)
                G7 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc7)
                B7 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc7)
                tabcolor16.Add(Color.FromArgb(R7, G7, B7))

                R8 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc8)
                G8 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc8)
                B8 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc8)
                tabcolor16.Add(Color.FromArgb(R8, G8, B8))

                R9 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc9)
                G9 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc9)
                B9 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc9)
                tabcolor16.Add(Color.FromArgb(R9, G9, B9))

                R10 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc10)
                G10 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc10)
                B10 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc10)
                tabcolor16.Add(Color.FromArgb(R10, G10, B10))

                R11 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc11)
                G11 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc11)
                B11 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc11)
                tabcolor16.Add(Color.FromArgb(R11, G11, B11))


                R12 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc12)
                G12 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc12)
                B12 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc12)
                tabcolor16.Add(Color.FromArgb(R12, G12, B12))

                R13 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc13)
                G13 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc13)
                B13 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc13)
                tabcolor16.Add(Color.FromArgb(R13, G13, B13))


                R14 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc14)
                G14 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc14)
                B14 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc14)
                tabcolor16.Add(Color.FromArgb(R14, G14, B14))

                R15 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc15)
                G15 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc15)
                B15 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc15)
                tabcolor16.Add(Color.FromArgb(R15, G15, B15))

                ' Same row wrap as in ViewDTX5: after width / 4 blocks, the next block goes to the
                ' start of the following block row.
                If generator0 = (BoxWidth / 4) Then
                    generator0 = 0
                    generator1 = generator1 + 1

                End If
                If generator1 = Box2 / 4 Then Exit For

                ' Writes the block one pixel at a time with SetPixel, in the same row-major order
                ' used to fill tabcolor16.
                For g2 = 0 To tabcolor16.Count - 1
                    Dim x0 As Integer = 0
                    Dim y0 As Integer = 0
                    If g2 = 0 Then x0 = 0
                    If g2 = 1 Then x0 = 1
                    If g2 = 2 Then x0 = 2
                    If g2 = 3 Then x0 = 3
                    If g2 = 4 Then x0 = 0
                    If g2 = 5 Then x0 = 1
                    If g2 = 6 Then x0 = 2
                    If g2 = 7 Then x0 = 3
                    If g2 = 8 Then x0 = 0
                    If g2 = 9 Then x0 = 1
                    If g2 = 10 Then x0 = 2
                    If g2 = 11 Then x0 = 3
                    If g2 = 12 Then x0 = 0
                    If g2 = 13 Then x0 = 1
                    If g2 = 14 Then x0 = 2
                    If g2 = 15 Then x0 = 3

                    If g2 > 3 And g2 < 8 Then y0 = 1
                    If g2 > 7 And g2 < 12 Then y0 = 2
                    If g2 > 11 And g2 < 16 Then y0 = 3

                    ' Pixel (x0, y0) of the block lands at 4 × generator0 + x0, 4 × generator1 +
                    ' y0; in block column 3 of block row 2, g2 = 5 goes to (13, 9).
                    bmp.SetPixel(x0 + (generator0 * 4), y0 + (generator1 * 4), tabcolor16(g2))

                Next
                If generator1 = Box2 / 4 Then Exit For
                generator0 = generator0 + 1


            Next

            m_Bitmat = bmp
        Finally
            myR.Close()
            myStream.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Decodes DXT3 blocks: 8 bytes of explicit 4-bit alpha, one nibble per pixel, then 8 colour
    ''' bytes decoded as in ViewDTX1 in four-colour mode. Unlike ViewDTX5, the alpha bytes are
    ''' always read, so each block takes 16 bytes whatever the header holds.
    ''' </summary>
    Private Sub ViewDTX3(ByVal pat As String, ByVal offs As Integer, ByVal alpha As Boolean)

        ' Per-pixel alpha for the current block. The values stay 255 throughout when alpha is
        ' False, since they are only replaced inside the alpha branch.
        Dim pixel0 As Integer = 255
        Dim pixel1 As Integer = 255
        Dim pixel2 As Integer = 255
        Dim pixel3 As Integer = 255
        Dim pixel4 As Integer = 255
        Dim pixel5 As Integer = 255
        Dim pixel6 As Integer = 255
        Dim pixel7 As Integer = 255
        Dim pixel8 As Integer = 255
        Dim pixel9 As Integer = 255
        Dim pixel10 As Integer = 255
        Dim pixel11 As Integer = 255
        Dim pixel12 As Integer = 255
        Dim pixel13 As Integer = 255
        Dim pixel14 As Integer = 255
        Dim pixel15 As Integer = 255

        Dim myStream As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)
        Try
            generator0 = 0
            generator1 = 0

            myStream.Seek(offs, IO.SeekOrigin.Begin) 'positonne sur le pixelsize du fichier

            Dim Pixelsize As Integer = CInt(ToBigEndian32(myR.ReadInt32)) ' acquisition de la dimension des pixels
            Dim Headersize As Integer = Pixelsize - 32

            Dim YBox1 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 1
            Dim YBox6 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 6
            Dim BoxWidth As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' x

            Dim Box3, Box4, Box6, Box7, Box8, Box9 As Integer

            Dim Box2 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' y
            Box4 = CInt(ToBigEndian16(myR.ReadInt16))
            Box3 = CInt(ToBigEndian16(myR.ReadInt16))
            Box6 = CInt(ToBigEndian16(myR.ReadInt16))
            Box7 = CInt(ToBigEndian16(myR.ReadInt16))
            ' As in ViewDTX5, the two fields at +20 and +22 are read unswapped, and the +22 value
            ' (Box8) goes to TBox8.
            Box9 = myR.ReadInt16
            Box8 = myR.ReadUInt16
            Dim Box5 As Integer = CInt(ToBigEndian32(myR.ReadInt32))

            'Mise a jour dans la fenetre

            TBox2 = BoxWidth
            TBox1 = Pixelsize
            TBox3 = Box2
            TBox4 = Box3
            TBox7 = Box7
            TBox8 = Box8
            TBox5 = Box5
            TBox6 = YBox1
            TBox9 = YBox6
            Dim position As Integer = CInt(myStream.Position) ' la position actuelle du stream
            myStream.Seek(4, IO.SeekOrigin.Current) ' on skip le flag
            Dim bmp As Bitmap = New Bitmap(BoxWidth, Box2)

            ' Block count; each pass consumes 16 bytes, so a 128 × 128 texture needs 16384 bytes
            ' of block data.
            Dim NbPixels As Integer = CInt((BoxWidth * Box2) / 16)

            For i As Integer = 0 To NbPixels - 1

                tabcolor16.Clear()

                ' In the file the bytes come in the order a, h, b, c, d, e, f, g: a holds pixels 0
                ' and 1, and g holds pixels 14 and 15.
                Dim a As Integer = myR.ReadByte 'Alpha
                Dim h As Integer = myR.ReadByte 'Alpha
                Dim b As Integer = myR.ReadByte 'Alpha
                Dim c As Integer = myR.ReadByte 'Alpha
                Dim d As Integer = myR.ReadByte 'Alpha
                Dim e As Integer = myR.ReadByte 'Alpha
                Dim f As Integer = myR.ReadByte 'Alpha
                Dim g As Integer = myR.ReadByte 'Alpha

                Dim ba, bb, bc, bd, be, bf, bg, bh As String
                'Conversion en bytes des alphas
                ba = otb8(a)
                ' ba to bh follow file order, ba from the first byte and bh from the eighth.
                bb = otb8(h)
                bc = otb8(b)
                bd = otb8(c)
                be = otb8(d)
                bf = otb8(e)
                bg = otb8(f)
                bh = otb8(g)

                ' The 8 alpha bytes were already consumed above, so skipping this branch keeps the
                ' stream aligned and leaves the block opaque.
                If alpha Then

                    Dim atdy1, atdy2, atdy3, atdy4, atdy5, atdy6, atdy7, atdy8, atdy9, atdy10, atdy11, atdy12, atdy13, atdy14, atdy15, atdy16 As Integer

                    Dim at1 As String = bh
                    Dim at2 As String = bg
                    Dim at3 As String = bf
                    Dim at4 As String = be
                    Dim at5 As String = bd
                    Dim at6 As String = bc
                    Dim at7 As String = bb
                    Dim at8 As String = ba

                    ' Joined last byte first, the 64-character string is the block's alpha as a
                    ' little-endian 64-bit number written most significant bit first. Its first
                    ' nibble is the high nibble of the eighth byte, which belongs to pixel 15.
                    Dim alphabytdy As String = at1 & at2 & at3 & at4 & at5 & at6 & at7 & at8

                    ' Each nibble times 17 spans 0..255 exactly: 0 stays transparent, 8 gives 136
                    ' and 15 gives 255.
                    atdy1 = CInt(tos(alphabytdy.Substring(0, 4)) * Alpha4byt)
                    atdy2 = CInt(tos(alphabytdy.Substring(4, 4)) * Alpha4byt)
                    atdy3 = CInt(tos(alphabytdy.Substring(8, 4)) * Alpha4byt)
                    atdy4 = CInt(tos(alphabytdy.Substring(12, 4)) * Alpha4byt)
                    atdy5 = CInt(tos(alphabytdy.Substring(16, 4)) * Alpha4byt)
                    atdy6 = CInt(tos(alphabytdy.Substring(20, 4)) * Alpha4byt)
                    atdy7 = CInt(tos(alphabytdy.Substring(24, 4)) * Alpha4byt)
                    atdy8 = CInt(tos(alphabytdy.Substring(28, 4)) * Alpha4byt)
                    atdy9 = CInt(tos(alphabytdy.Substring(32, 4)) * Alpha4byt)
                    atdy10 = CInt(tos(alphabytdy.Substring(36, 4)) * Alpha4byt)
                    atdy11 = CInt(tos(alphabytdy.Substring(40, 4)) * Alpha4byt)
                    atdy12 = CInt(tos(alphabytdy.Substring(44, 4)) * Alpha4byt)
                    atdy13 = CInt(tos(alphabytdy.Substring(48, 4)) * Alpha4byt)
                    atdy14 = CInt(tos(alphabytdy.Substring(52, 4)) * Alpha4byt)
                    atdy15 = CInt(tos(alphabytdy.Substring(56, 4)) * Alpha4byt)
                    atdy16 = CInt(tos(alphabytdy.Substring(60, 4)) * Alpha4byt)

                    ' The reversed assignment restores pixel order: pixel0 takes the low nibble of
                    ' the first byte and pixel1 its high nibble. A first byte of 0xF0 makes pixel
                    ' 0 transparent and pixel 1 opaque.
                    pixel15 = atdy1
                    pixel14 = atdy2
                    pixel13 = atdy3
                    pixel12 = atdy4
                    pixel11 = atdy5
                    pixel10 = atdy6
                    pixel9 = atdy7
                    pixel8 = atdy8
                    pixel7 = atdy9
                    pixel6 = atdy10
                    pixel5 = atdy11
                    pixel4 = atdy12
                    pixel3 = atdy13
                    pixel2 = atdy14
                    pixel1 = atdy15
                    pixel0 = atdy16

                End If


                ' The colour half of the block has the same layout as in ViewDTX1.
                Dim asc1 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                Dim asc2 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                Dim asc3 As Byte = myR.ReadByte  'lit 1 bytes pour le C1
                Dim asc4 As Byte = myR.ReadByte  'lit 1 bytes pour le C1
                Dim asc5 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc6 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc7 As Byte = myR.ReadByte  'lit 1 bytes pour le cc
                Dim asc8 As Byte = myR.ReadByte  'lit 1 bytes pour le cc

                Dim ba1, ba2, ba3, ba4, ba5, ba6 As String
                'Conversion en bytes de la zone couleurs
                ba1 = otb8(asc2) & otb8(asc1)
                ba2 = otb8(asc4) & otb8(asc3)
                ba3 = otb8(asc5)
                ba4 = otb8(asc6)
                ba5 = otb8(asc7)
                ba6 = otb8(asc8)

                ' conversion des zones couleurs (ba1, ba2)
                Dim Red0 As String = ba1.ToString.Substring(0, 5)
                Dim Green0 As String = ba1.ToString.Substring(5, 6)
                Dim Blue0 As String = ba1.ToString.Substring(11, 5)
                Dim Red1 As String = ba2.ToString.Substring(0, 5)
                Dim Green1 As String = ba2.ToString.Substring(5, 6)
                Dim Blue1 As String = ba2.ToString.Substring(11, 5)

                color_0_red = tos(Red0)
                color_0_green = tos(Green0)
                color_0_blue = tos(Blue0)
                color_1_red = tos(Red1)
                color_1_green = tos(Green1)
                color_1_blue = tos(Blue1)

                Dim inc0, inc1, inc2, inc3, inc4, inc5, inc6, inc7 As String

                inc0 = ba3.Substring(6, 2)
                inc1 = ba3.Substring(4, 2)
                inc2 = ba3.Substring(2, 2)
                inc3 = ba3.Substring(0, 2)
                inc4 = ba4.Substring(6, 2)
                inc5 = ba4.Substring(4, 2)
                inc6 = ba4.Substring(2, 2)
                inc7 = ba4.Substring(0, 2)
                Dim inc8, inc9, inc10, inc11, inc12, inc13, inc14, inc15 As String
                inc8 = ba5.Substring(6, 2)
                inc9 = ba5.Substring(4, 2)
                inc10 = ba5.Substring(2, 2)
                inc11 = ba5.Substring(0, 2)
                inc12 = ba6.Substring(6, 2)
                inc13 = ba6.Substring(4, 2)
                inc14 = ba6.Substring(2, 2)
                inc15 = ba6.Substring(0, 2)

                Dim R0, G0, B0, R1, G1, B1 As Integer
                Dim R2, G2, B2, R3, G3, B3 As Integer
                Dim R4, G4, B4, R5, G5, B5 As Integer
                Dim R6, G6, B6, R7, G7, B7 As Integer
                Dim R8, G8, B8, R9, G9, B9 As Integer
                Dim R10, G10, B10, R11, G11, B11 As Integer
                Dim R12, G12, B12, R13, G13, B13 As Integer
                Dim R14, G14, B14, R15, G15, B15 As Integer

                ' TroisCouleurs was cleared by TextureInfo and is set only in ViewDTX1, so DXT3
                ' always uses four-colour interpolation, even when colour 0 is not above colour 1.
                R0 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc0)
                G0 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc0)
                B0 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc0)
                ' The widened channels never exceed 254 and every blend lies between the two
                ' endpoints, so FromArgb always receives values in 0..255.
                tabcolor16.Add(Color.FromArgb(pixel0, R0, G0, B0))

                R1 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc1)
                G1 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc1)
                B1 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc1)
                tabcolor16.Add(Color.FromArgb(pixel1, R1, G1, B1))

                R2 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc2)
                G2 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc2)
                B2 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc2)
                tabcolor16.Add(Color.FromArgb(pixel2, R2, G2, B2))

                R3 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc3)
                G3 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc3)
                B3 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc3)
                tabcolor16.Add(Color.FromArgb(pixel3, R3, G3, B3))


                R4 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc4)
                G4 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc4)
                B4 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc4)
                tabcolor16.Add(Color.FromArgb(pixel4, R4, G4, B4))

                R5 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc5)
                G5 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc5)
                B5 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc5)
                tabcolor16.Add(Color.FromArgb(pixel5, R5, G5, B5))


                R6 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc6)
                G6 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc6)
                B6 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc6)
                tabcolor16.Add(Color.FromArgb(pixel6, R6, G6, B6))

                R7 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc7)
                G7 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc7)
                B7 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc7)
                tabcolor16.Add(Color.FromArgb(pixel7, R7, G7, B7))

                R8 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc8)
                G8 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc8)
                B8 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc8)
                tabcolor16.Add(Color.FromArgb(pixel8, R8, G8, B8))

                R9 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc9)
                G9 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc9)
                B9 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc9)
                tabcolor16.Add(Color.FromArgb(pixel9, R9, G9, B9))

                R10 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc10)
                G10 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc10)
                B10 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc10)
                tabcolor16.Add(Color.FromArgb(pixel10, R10, G10, B10))

                R11 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc11)
                G11 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc11)
                B11 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc11)
                tabcolor16.Add(Color.FromArgb(pixel11, R11, G11, B11))


                R12 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc12)
                G12 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc12)
                B12 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc12)
                tabcolor16.Add(Color.FromArgb(pixel12, R12, G12, B12))

                R13 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc13)
                G13 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc13)
                B13 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc13)
                tabcolor16.Add(Color.FromArgb(pixel13, R13, G13, B13))


                R14 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc14)
                G14 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc14)
                B14 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc14)
                tabcolor16.Add(Color.FromArgb(pixel14, R14, G14, B14))

                R15 = ColorConversion(Convertion5vers8(color_0_red), Convertion5vers8(color_1_red), inc15)
                G15 = ColorConversion(Convertion6vers8(color_0_green), Convertion6vers8(color_1_green), inc15)
                B15 = ColorConversion(Convertion5vers8(color_0_blue), Convertion5vers8(color_1_blue), inc15)
                tabcolor16.Add(Color.FromArgb(pixel15, R15, G15, B15))


                If generator0 = (BoxWidth / 4) Then
                    generator0 = 0
                    generator1 = generator1 + 1
                End If
                If generator1 = Box2 / 4 Then Exit For

                For g2 = 0 To tabcolor16.Count - 1
                    Dim x0 As Integer = 0
                    Dim y0 As Integer = 0
                    If g2 = 0 Then x0 = 0
                    If g2 = 1 Then x0 = 1
                    If g2 = 2 Then x0 = 2
                    If g2 = 3 Then x0 = 3
                    If g2 = 4 Then x0 = 0
                    If g2 = 5 Then x0 = 1
                    If g2 = 6 Then x0 = 2
                    If g2 = 7 Then x0 = 3
                    If g2 = 8 Then x0 = 0
                    If g2 = 9 Then x0 = 1
                    If g2 = 10 Then x0 = 2
                    If g2 = 11 Then x0 = 3
                    If g2 = 12 Then x0 = 0
                    If g2 = 13 Then x0 = 1
                    If g2 = 14 Then x0 = 2
                    If g2 = 15 Then x0 = 3

                    If g2 > 3 And g2 < 8 Then y0 = 1
                    If g2 > 7 And g2 < 12 Then y0 = 2
                    If g2 > 11 And g2 < 16 Then y0 = 3

                    bmp.SetPixel(x0 + (generator0 * 4), y0 + (generator1 * 4), tabcolor16(g2))

                Next
                If generator1 = Box2 / 4 Then Exit For

                generator0 = generator0 + 1

            Next

            m_Bitmat = bmp
        Finally
            myR.Close()
            myStream.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Decodes uncompressed pixels, four bytes each, in the order alpha, red, green, blue, row by
    ''' row from the top-left. It reads the same 32-byte header as the block decoders and needs
    ''' width × height × 4 bytes after it. With alpha False every pixel is written opaque, but all
    ''' four bytes are still consumed.
    ''' </summary>
    Private Sub View4Bytes(ByVal pat As String, ByVal offs As Integer, ByVal alpha As Boolean)

        Dim Ogreen As Integer
        Dim Ored As Integer
        Dim Oblue As Integer = 0
        Dim Oalpha As Integer

        Dim myStream As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)
        Try
            myStream.Seek(offs, IO.SeekOrigin.Begin) 'positonne sur le pixelsize du fichier

            Dim Pixelsize As Integer = CInt(ToBigEndian32(myR.ReadInt32)) ' acquisition de la dimension des pixels
            Dim Headersize As Integer = Pixelsize - 32

            Dim YBox1 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 1
            Dim YBox6 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 6
            Dim BoxWidth As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' x

            Dim Box2 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' y
            Dim Box4 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box3 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box6 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            Dim Box7 As Integer = CInt(ToBigEndian16(myR.ReadInt16))
            ' As in ViewDTX1, the unswapped +22 field (Box9 here) is the value copied to TBox8.
            Dim Box8 As Integer = myR.ReadInt16
            Dim Box9 As Integer = myR.ReadUInt16
            Dim Box5 As Integer = CInt(ToBigEndian32(myR.ReadInt32))

            'Mise a jour dans la fenetre
            TBox1 = Pixelsize
            TBox2 = BoxWidth
            TBox3 = Box2
            TBox4 = Box3
            TBox7 = Box7
            TBox8 = Box9
            TBox5 = Box5
            TBox6 = YBox1
            TBox9 = YBox6

            ' The header ends at offs+28; the skip lands on the first pixel at offs+32.
            myStream.Seek(4, IO.SeekOrigin.Current) ' on skip le flag
            Dim bmp As Bitmap = New Bitmap(BoxWidth, Box2)


            ' Rows in the outer loop and columns in the inner loop follow the file's row-major
            ' order; swapping the loops would read rows as columns.
            For j As Integer = 0 To bmp.Height - 1

                For i As Integer = 0 To bmp.Width - 1


                    'Récupération des fonds de fichiers(des couleurs) en mode 4 bytes
                    Oalpha = myR.ReadByte 'lit 1 bytes Alpha 0=invisible; 255=pleinement visible
                    Ored = myR.ReadByte 'lit 1 bytes color RGB red
                    Ogreen = myR.ReadByte 'lit 1 bytes color RGB green
                    Oblue = myR.ReadByte 'lit 1 bytes color RGB blue


                    If alpha Then
                        ' The four bytes are used as read, so bytes 128, 255, 0, 0 give red at
                        ' alpha 128.
                        bmp.SetPixel(i, j, Color.FromArgb(Oalpha, Ored, Ogreen, Oblue))
                    Else
                        bmp.SetPixel(i, j, Color.FromArgb(255, Ored, Ogreen, Oblue))
                    End If
                Next
            Next

            m_Bitmat = bmp
        Finally
            myR.Close()
            myStream.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Decodes uncompressed 16-bit 5-6-5 pixels into an opaque bitmap, consuming three bytes per
    ''' pixel; only the first two form the colour. After the height its header has four big-endian
    ''' 32-bit fields at +12, +16, +20 and +24, copied to TBox4, TBox7, TBox8 and TBox5. The colour
    ''' is read first byte high, unlike the little-endian endpoints of the DXT blocks.
    ''' </summary>
    Private Sub View16Bytes(ByVal pat As String, ByVal offs As Integer, ByVal alpha As Boolean)
        '
        'Récupération es fonds de fichiers(des couleurs) en mode 16 bytes
        '
        Dim saut As Integer
        Dim YBox7 As Integer
        Dim YBox8 As Integer
        Dim YBox9 As Integer
        Dim YBox10 As Integer


        Dim myStream As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)
        Try
            myStream.Seek(offs, IO.SeekOrigin.Begin) 'positonne sur le pixelsize du fichier

            Dim Pixelsize As Integer = CInt(ToBigEndian32(myR.ReadInt32)) ' acquisition de la dimension des pixels
            Dim Headersize As Integer = Pixelsize - 32

            Dim YBox1 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 1
            Dim YBox6 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' Inc 6
            Dim BoxWidth As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' x

            Dim Box2 As Integer = CInt(ToBigEndian16(myR.ReadInt16)) ' y
            ' These fields are 32-bit here, where the block decoders read six 16-bit fields and
            ' one 32-bit field after the height, so the stream still ends at offs+28.
            YBox7 = CInt(ToBigEndian32(myR.ReadInt32))
            YBox8 = CInt(ToBigEndian32(myR.ReadInt32))
            YBox9 = CInt(ToBigEndian32(myR.ReadInt32))
            YBox10 = CInt(ToBigEndian32(myR.ReadInt32))

            ' Computed from width × height and the +24 field; a zero field makes CInt throw
            ' OverflowException before any pixel is read.
            saut = CInt((BoxWidth * Box2) / YBox10)

            'Mise a jour dans la fenetre
            TBox1 = Pixelsize
            TBox2 = BoxWidth
            TBox3 = Box2
            TBox4 = YBox7
            TBox7 = YBox8
            TBox8 = YBox9
            TBox5 = YBox10
            TBox6 = YBox1
            TBox9 = YBox6

            Dim position As Integer = CInt(myStream.Position) ' la position actuelle du stream

            ' Skips 4 bytes after the 28-byte header, so pixels start at offs+32.
            myStream.Seek(4, IO.SeekOrigin.Current) ' on skip le flag
            Dim bmp As Bitmap = New Bitmap(BoxWidth, Box2)

            For j As Integer = 0 To bmp.Height - 1

                For i As Integer = 0 To bmp.Width - 1


                    Dim ba1 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                    Dim ba2 As Byte = myR.ReadByte  'lit 1 bytes pour le C0
                    ' The third byte is read only to advance the stream, since each pixel occupies
                    ' three bytes.
                    Dim ba3 As Byte = myR.ReadByte  'lit 1 bytes pour le C1

                    'Conversion en bytes de la zone couleurs
                    Dim bi As String = otb8(ba1) & otb8(ba2)

                    ' conversion de la zone couleurs (ba1, ba2)
                    Dim Red0 As String = bi.ToString.Substring(0, 5)
                    ' bi puts the first byte's bits first, so bytes F8 00 give red 31 with green
                    ' and blue 0.
                    Dim Green0 As String = bi.ToString.Substring(5, 6)
                    Dim Blue0 As String = bi.ToString.Substring(11, 5)

                    color_0_red = tos(Red0)
                    color_0_green = tos(Green0)
                    color_0_blue = tos(Blue0)

                    ' The widened channels reach at most 254, and FromArgb with three values makes
                    ' the pixel opaque.
                    Dim red5so8 As Integer = Convertion5vers8(color_0_red)
                    Dim green6so8 As Integer = Convertion6vers8(color_0_green)
                    Dim blue5so8 As Integer = Convertion5vers8(color_0_blue)

                    bmp.SetPixel(i, j, Color.FromArgb(red5so8, green6so8, blue5so8))


                Next
            Next

            m_Bitmat = bmp
        Finally
            myR.Close()
            myStream.Close()
        End Try

    End Sub
    'ce qui suit corrige les calculs pour obtenir la bonne plage de valeurs entre 16 et 32 bytes. 07/06/15
    Private Function conv_5to8(ByVal rgb5 As Byte) As Byte
        ' Table lookup from a 5-bit value to 0..255: 16 gives 132 and 31 gives 255. Any input
        ' above 31 matches no line and returns 0, the default of rgb8.
        Dim rgb8 As Byte
        If rgb5 = 0 Then rgb8 = 0
        If rgb5 = 1 Then rgb8 = 4
        If rgb5 = 2 Then rgb8 = 13
        If rgb5 = 3 Then rgb8 = 21
        If rgb5 = 4 Then rgb8 = 30
        If rgb5 = 5 Then rgb8 = 38
        If rgb5 = 6 Then rgb8 = 47
        If rgb5 = 7 Then rgb8 = 55
        If rgb5 = 8 Then rgb8 = 64
        If rgb5 = 9 Then rgb8 = 72
        If rgb5 = 10 Then rgb8 = 81
        If rgb5 = 11 Then rgb8 = 89
        If rgb5 = 12 Then rgb8 = 98
        If rgb5 = 13 Then rgb8 = 106
        If rgb5 = 14 Then rgb8 = 115
        If rgb5 = 15 Then rgb8 = 123
        If rgb5 = 16 Then rgb8 = 132
        If rgb5 = 17 Then rgb8 = 140
        If rgb5 = 18 Then rgb8 = 149
        If rgb5 = 19 Then rgb8 = 157
        If rgb5 = 20 Then rgb8 = 166
        If rgb5 = 21 Then rgb8 = 174
        If rgb5 = 22 Then rgb8 = 183
        If rgb5 = 23 Then rgb8 = 191
        If rgb5 = 24 Then rgb8 = 200
        If rgb5 = 25 Then rgb8 = 208
        If rgb5 = 26 Then rgb8 = 217
        If rgb5 = 27 Then rgb8 = 225
        If rgb5 = 28 Then rgb8 = 234
        If rgb5 = 29 Then rgb8 = 242
        If rgb5 = 30 Then rgb8 = 250
        If rgb5 = 31 Then rgb8 = 255

        Return rgb8
    End Function
    ''' <summary>
    ''' Table lookup for 6-bit values: 32 gives 132 and 63 gives 255. Inputs above 63 match no line
    ''' and return 0.
    ''' </summary>
    Private Function conv_6to8(ByVal rgb6 As Byte) As Byte
        Dim rgb8 As Byte

        If rgb6 = 0 Then rgb8 = 0
        If rgb6 = 1 Then rgb8 = 4
        If rgb6 = 2 Then rgb8 = 8
        If rgb6 = 3 Then rgb8 = 12
        If rgb6 = 4 Then rgb8 = 16
        If rgb6 = 5 Then rgb8 = 21
        If rgb6 = 6 Then rgb8 = 25
        If rgb6 = 7 Then rgb8 = 29
        If rgb6 = 8 Then rgb8 = 33
        If rgb6 = 9 Then rgb8 = 37
        If rgb6 = 10 Then rgb8 = 42
        If rgb6 = 11 Then rgb8 = 46
        If rgb6 = 12 Then rgb8 = 50
        If rgb6 = 13 Then rgb8 = 54
        If rgb6 = 14 Then rgb8 = 58
        If rgb6 = 15 Then rgb8 = 62
        If rgb6 = 16 Then rgb8 = 66
        If rgb6 = 17 Then rgb8 = 70
        If rgb6 = 18 Then rgb8 = 74
        If rgb6 = 19 Then rgb8 = 78
        If rgb6 = 20 Then rgb8 = 83
        If rgb6 = 21 Then rgb8 = 87
        If rgb6 = 22 Then rgb8 = 91
        If rgb6 = 23 Then rgb8 = 95
        If rgb6 = 24 Then rgb8 = 99
        If rgb6 = 25 Then rgb8 = 103
        If rgb6 = 26 Then rgb8 = 107
        If rgb6 = 27 Then rgb8 = 111
        If rgb6 = 28 Then rgb8 = 116
        If rgb6 = 29 Then rgb8 = 120
        If rgb6 = 30 Then rgb8 = 124
        If rgb6 = 31 Then rgb8 = 128
        If rgb6 = 32 Then rgb8 = 132
        If rgb6 = 33 Then rgb8 = 136
        If rgb6 = 34 Then rgb8 = 140
        If rgb6 = 35 Then rgb8 = 144
        If rgb6 = 36 Then rgb8 = 148
        If rgb6 = 37 Then rgb8 = 152
        If rgb6 = 38 Then rgb8 = 156
        If rgb6 = 39 Then rgb8 = 160
        If rgb6 = 40 Then rgb8 = 164
        If rgb6 = 41 Then rgb8 = 168
        If rgb6 = 42 Then rgb8 = 172
        If rgb6 = 43 Then rgb8 = 176
        If rgb6 = 44 Then rgb8 = 180
        If rgb6 = 45 Then rgb8 = 184
        If rgb6 = 46 Then rgb8 = 188
        If rgb6 = 47 Then rgb8 = 192
        If rgb6 = 48 Then rgb8 = 196
        If rgb6 = 49 Then rgb8 = 200
        If rgb6 = 50 Then rgb8 = 204
        If rgb6 = 51 Then rgb8 = 208
        If rgb6 = 52 Then rgb8 = 212
        If rgb6 = 53 Then rgb8 = 216
        If rgb6 = 54 Then rgb8 = 220
        If rgb6 = 55 Then rgb8 = 224
        If rgb6 = 56 Then rgb8 = 228
        If rgb6 = 57 Then rgb8 = 232
        If rgb6 = 58 Then rgb8 = 236
        If rgb6 = 59 Then rgb8 = 240
        If rgb6 = 60 Then rgb8 = 244
        If rgb6 = 61 Then rgb8 = 248
        If rgb6 = 62 Then rgb8 = 252
        If rgb6 = 63 Then rgb8 = 255

        Return rgb8
    End Function
    ''' <summary>
    ''' Maps a 4-bit value to its 8-bit equivalent, in steps of 17, and returns it as decimal text:
    ''' 3 gives the string 51 and 15 gives 255. Anything above 15 gives 0.
    ''' </summary>
    Private Function pica(ByVal a As Byte) As String
        '// As RGB4
        Dim b As Byte
        If a = 0 Then b = 0
        If a = 1 Then b = 17
        If a = 2 Then b = 34
        If a = 3 Then b = 51
        If a = 4 Then b = 68
        If a = 5 Then b = 85
        If a = 6 Then b = 102
        If a = 7 Then b = 119
        If a = 8 Then b = 136
        If a = 9 Then b = 153
        If a = 10 Then b = 170
        If a = 11 Then b = 187
        If a = 12 Then b = 204
        If a = 13 Then b = 221
        If a = 14 Then b = 238
        If a = 15 Then b = 255
        Return b.ToString
    End Function
    ''' <summary>
    ''' Same as pica for 5-bit input, returned as decimal text: 16 gives 132, 31 gives 255, and
    ''' other values give 0.
    ''' </summary>
    Private Function pica1(ByVal a As Integer) As String
        '// As RGB5
        Dim b As Byte
        If a = 0 Then b = 0
        If a = 1 Then b = 8
        If a = 2 Then b = 16
        If a = 3 Then b = 25
        If a = 4 Then b = 33
        If a = 5 Then b = 41
        If a = 6 Then b = 49
        If a = 7 Then b = 58
        If a = 8 Then b = 66
        If a = 9 Then b = 74
        If a = 10 Then b = 82
        If a = 11 Then b = 90
        If a = 12 Then b = 99
        If a = 13 Then b = 107
        If a = 14 Then b = 115
        If a = 15 Then b = 122
        If a = 16 Then b = 132
        If a = 17 Then b = 140
        If a = 18 Then b = 148
        If a = 19 Then b = 156
        If a = 20 Then b = 165
        If a = 21 Then b = 173
        If a = 22 Then b = 181
        If a = 23 Then b = 189
        If a = 24 Then b = 197
        If a = 25 Then b = 206
        If a = 26 Then b = 214
        If a = 27 Then b = 222
        If a = 28 Then b = 230
        If a = 29 Then b = 239
        If a = 30 Then b = 247
        If a = 31 Then b = 255

        Return b.ToString
    End Function
    ''' <summary>
    ''' One-bit alpha as text: 1 gives 255, and every other input gives 0.
    ''' </summary>
    Private Function pica2(ByVal a As Integer) As String
        '// As Alpha
        Dim b As Byte
        If a = 0 Then b = 0
        If a = 1 Then b = 255

        Return b.ToString
    End Function
    ''' <summary>
    ''' Widens a 5-bit channel by multiplying and flooring, so results can sit a unit or so below
    ''' the table in conv_5to8: 16 gives 131 here and 132 there, and 31 gives 254 here.
    ''' </summary>
    Private Function Convertion5vers8(ByVal le5Byt As Integer) As Integer
        Dim le8Byt As Integer
        Dim lecin As Single = le5Byt * RougeBleu5byt ' RougeBleu5byt=8.2258

        le8Byt = CInt(Math.Floor(lecin))
        Return le8Byt

    End Function
    ''' <summary>
    ''' Widens a 6-bit channel the same way: 32 gives 129 and 63 gives 254, where conv_6to8 gives
    ''' 132 and 255.
    ''' </summary>
    Private Function Convertion6vers8(ByVal le6Byt As Integer) As Integer
        Dim le8Byt As Integer
        Dim lecin As Single = le6Byt * Green6byt ' 4.0476

        le8Byt = CInt(Math.Floor(lecin))
        Return le8Byt
    End Function
    ''' <summary>
    ''' Picks a red value for a 2-bit index from the current block's endpoint fields, blending in
    ''' 5-bit space and then widening. Index 10 weights colour 1 twice: endpoints 0 and 31 give (0 +
    ''' 62) / 3 = 20.67, which becomes 21 when passed to Convertion5vers8 and is widened to 172. Any
    ''' string other than the four returns 0.
    ''' </summary>
    Private Function convcolor_red(ByVal t As String) As Integer
        '
        'retour des couleurs Red(De 0 à 255 )

        Dim r As Integer
        If t = "00" Then r = Convertion5vers8(color_0_red)
        If t = "01" Then r = Convertion5vers8(color_1_red)
        If t = "10" Then r = Convertion5vers8((color_0_red + color_1_red * 2) / 3)
        If t = "11" Then r = Convertion5vers8((color_1_red + color_0_red * 2) / 3)

        Return r
    End Function
    ''' <summary>
    ''' Widens both green endpoints first and blends in 8-bit space; here index 10 weights colour 0
    ''' twice. Endpoints 63 and 0 widen to 254 and 0, and index 10 gives 169.
    ''' </summary>
    Private Function convcolor_green(ByVal t As String) As Integer

        Dim r As Integer
        If t = "00" Then r = Convertion6vers8(color_0_green)
        If t = "01" Then r = Convertion6vers8(color_1_green)
        If t = "10" Then r = CInt((2 * Convertion6vers8(color_0_green) + Convertion6vers8(color_1_green)) / 3)
        If t = "11" Then r = CInt((Convertion6vers8(color_0_green) + 2 * Convertion6vers8(color_1_green)) / 3)

        Return r
    End Function
    ''' <summary>
    ''' Blue counterpart of convcolor_red, with the same 5-bit blending and weighting: index 11 with
    ''' endpoints 31 and 0 gives (0 + 62) / 3, rounded to 21 and widened to 172.
    ''' </summary>
    Private Function convcolor_blue(ByVal t As String) As Integer

        Dim r As Integer
        If t = "00" Then r = Convertion5vers8(color_0_blue)
        If t = "01" Then r = Convertion5vers8(color_1_blue)
        If t = "10" Then r = Convertion5vers8((color_0_blue + color_1_blue * 2) / 3)
        If t = "11" Then r = Convertion5vers8((color_1_blue + color_0_blue * 2) / 3)

        Return r
    End Function

    ''' <summary>
    ''' Bloc1 and Bloc2 are the widened endpoints of one channel. 00 and 01 return them, 10 weights
    ''' Bloc1 twice and 11 weights Bloc2 twice. With 200 and 50, 10 gives 150 and 11 gives 100. Any
    ''' other string returns 0. Dividing by 3 never leaves exactly .5, so CInt simply rounds to the
    ''' nearest value. In a DXT1 three-colour block (TroisCouleurs) 10 gives the midpoint, 125, and
    ''' 11 gives 0.
    ''' </summary>
    Private Function ColorConversion(ByVal Bloc1 As Integer, ByVal Bloc2 As Integer, ByVal Inc As String) As Integer

        Dim r As Integer
        ' Inc always comes from two characters of otb8 output, so one of these four lines matches
        ' for every index the decoders pass.
        If Inc = "00" Then r = Bloc1
        If Inc = "01" Then r = Bloc2
        ' The three-colour midpoint can land on .5, where CInt rounds to the even neighbour: 201
        ' and 50 give 126, and 203 and 50 also give 126.
        If Inc = "10" Then r = If(TroisCouleurs, CInt((Bloc1 + Bloc2) / 2), CInt((Bloc1 * 2 + Bloc2) / 3))
        If Inc = "11" Then r = If(TroisCouleurs, 0, CInt((Bloc1 + Bloc2 * 2) / 3))

        Return r
    End Function
    ''' <summary>
    ''' Returns the DXT5 alpha for a 3-bit index. With Bloc1 above Bloc2, indices 2 to 7 are six
    ''' evenly spaced blends from Bloc1 towards Bloc2. Otherwise indices 2 to 5 are four blends, and
    ''' 6 and 7 are fixed at 0 and 255. Bloc1 = 40 and Bloc2 = 90 take the second branch, where
    ''' index 3 gives (120 + 180) / 5 = 60. Dividing by 7 or 5 never leaves exactly .5, so CInt
    ''' rounds to nearest. An index outside 0..7 returns 0.
    ''' </summary>
    Private Function AlphaConvertion(ByVal Bloc1 As Integer, ByVal Bloc2 As Integer, ByVal Inc As Integer) As Integer
        Dim r As Integer
        If Bloc1 > Bloc2 Then
            If Inc = 0 Then r = Bloc1
            If Inc = 1 Then r = Bloc2
            If Inc = 2 Then r = CInt((6 * Bloc1 + Bloc2) / 7)
            If Inc = 3 Then r = CInt((5 * Bloc1 + 2 * Bloc2) / 7)
            If Inc = 4 Then r = CInt((4 * Bloc1 + 3 * Bloc2) / 7)
            If Inc = 5 Then r = CInt((3 * Bloc1 + 4 * Bloc2) / 7)
            If Inc = 6 Then r = CInt((2 * Bloc1 + 5 * Bloc2) / 7)
            If Inc = 7 Then r = CInt((Bloc1 + 6 * Bloc2) / 7)
        Else

            If Inc = 0 Then r = Bloc1
            If Inc = 1 Then r = Bloc2
            If Inc = 2 Then r = CInt((4 * Bloc1 + Bloc2) / 5)
            If Inc = 3 Then r = CInt((3 * Bloc1 + 2 * Bloc2) / 5)
            If Inc = 4 Then r = CInt((2 * Bloc1 + 3 * Bloc2) / 5)
            If Inc = 5 Then r = CInt((Bloc1 + 4 * Bloc2) / 5)
            If Inc = 6 Then r = 0
            If Inc = 7 Then r = 255
        End If
        Return r
    End Function
    ''' <summary>
    ''' Builds the binary text of a byte by prepending the remainder of each halving, so the most
    ''' significant bit ends up first, then left-pads to 8 characters: 5 gives 00000101. The loop
    ''' body runs at least once, so 0 yields 0 before padding rather than an empty string.
    ''' </summary>
    Private Function otb8(ByVal myB As Byte) As String
        Dim sb As New System.Text.StringBuilder()

        Do ' On boucle jusqu'à ce que le "nombre" soit inferieur a 1
            If myB Mod 2 <> 0 Then ' On verifie a chaque tour de boucle si le nombre est divisible par 2
                sb.Insert(0, "1")
            Else
                sb.Insert(0, "0")
            End If
            myB = CByte(myB \ 2) ' On divise enfin le nombre par 2 (le backslash correspond a une division donnant un entier pas le decimal)
        Loop While myB >= 1 ' Soit tant que le nombre est superieur ou egal a 1

        ' Padding keeps every byte at exactly 8 characters, which the fixed Substring positions in
        ' the decoders depend on.
        If sb.Length < 8 Then
            sb.Insert(0, "0", 8 - sb.Length)
        End If
        Return sb.ToString()
    End Function

    ' conversion de la chaine binaire en décimal
    Private Function tos(ByVal v As String) As Byte

        ' Reads binary text most significant bit first. The loop runs one past the end, where Mid
        ' returns an empty string, and weights position i by 2 to the power length + 1 - i, double
        ' the true weight, which the final halving undoes: 101 sums to 8 + 2 = 10 and returns 5.
        ' Characters other than 1 count as 0, and a result above 255 makes CByte throw
        ' OverflowException.
        Dim k As Integer

        For i As Integer = 1 To v.Length + 1
            If Mid(v, i, 1) = "1" Then
                k = k + 2 ^ (v.Length + 1 - i)

            End If
        Next
        ' Every weight added is at least 2, so k is even and the halving is exact.
        Dim r As Byte = CByte(k / 2)
        Return r
    End Function
    '
    ' lecture du format
    '
    Private Function TextureFormat(ByVal pat As String, ByVal offst As Integer) As Integer

        ' Opens its own read-only handle and reads only the 16-bit big-endian code 4 bytes past
        ' offst. The decoders read this same field again as YBox1 and copy it to TBox6.
        Dim myStream0 As System.IO.FileStream = New System.IO.FileStream(pat, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream0)

        myStream0.Seek(offst + 4, IO.SeekOrigin.Begin) ' Go to the offset to read the texture format

        ' On a little-endian machine ToBigEndian16 swaps the two bytes: file bytes 01 02 give 258,
        ' which TextureInfo treats as DXT5.
        Dim format As Integer = CInt(ToBigEndian16(myR.ReadInt16))

        myR.Close()
        myStream0.Close()
        Return format
    End Function
    ''' <summary>
    ''' Returns True only when the file's first four bytes, read as an unswapped unsigned 32-bit
    ''' value, equal the constant below. A first value above 2147483647 makes CInt throw
    ''' OverflowException, and a file shorter than four bytes throws EndOfStreamException.
    ''' </summary>
    Private Function VerifFile2012(ByVal p1 As String) As Boolean

        Dim myStream As System.IO.FileStream = New System.IO.FileStream(p1, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim myR As System.IO.BinaryReader = New System.IO.BinaryReader(myStream)

        Dim Ver2012 As Boolean = False

        Dim version As Integer = CInt(myR.ReadUInt32)

        If version = 1647532114 Then 'fichier TM2012.Gbx

            Ver2012 = True
        Else
            Ver2012 = False

        End If

        myR.Close()
        myStream.Close()
        Return Ver2012

    End Function

    ''' <summary>
    ''' Reverses the array in place and returns the same array. The loop bound is fixed when the
    ''' loop starts, so for 4 bytes the loop runs for i = 0 and 1, swapping 0 with 3 and 1 with 2 as
    ''' highCtr walks down; for 2 bytes it makes one swap.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        Dim i As Int32, temp As Byte
        Dim highCtr As Int32 = inArray.Length - 1

        For i = 0 To highCtr \ 2
            temp = inArray(i)
            inArray(i) = inArray(highCtr)
            inArray(highCtr) = temp
            highCtr -= 1
        Next i

        Return inArray
    End Function
    ''' <summary>
    ''' On a little-endian machine, reinterprets a value read little-endian as big-endian. Going
    ''' through ToUInt32 keeps the result non-negative: file bytes 00 00 01 00 give 256, and FF FF
    ''' FF FF give 4294967295 rather than -1.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Int64
        Dim b() As Byte = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)

        Return BitConverter.ToUInt32(b, 0)
    End Function
    ''' <summary>
    ''' 16-bit version, with results from 0 to 65535: file bytes 80 00 read as 32768.
    ''' </summary>
    Private Function ToBigEndian16(ByVal p0 As Int16) As Int64
        Dim b() As Byte = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)

        Return BitConverter.ToUInt16(b, 0)
    End Function
    ''' <summary>
    ''' Swaps the bytes of a 32-bit value and reinterprets the bits as a single-precision float, for
    ''' big-endian floats read with ReadInt32.
    ''' </summary>
    Private Function ToBigEndianSingle(ByVal p0 As Integer) As Single
        Dim b() As Byte = BitConverter.GetBytes(p0)
        b = ReverseBytes(b)

        Return BitConverter.ToSingle(b, 0)
    End Function

End Module
