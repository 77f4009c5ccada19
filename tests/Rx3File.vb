''' <summary>
''' Test helper, not program code: builds a small 2012 rx3 stadium container with the sections the
''' program reads. Big-endian (BE) unless said; offsets are from the start of the file.
'''   Header (48 bytes): "RX3b" | 01 00 01 00 | BE file length | BE number of table entries + 2
'''   (the reader reads count - 2 entries) | 0 | BE offset of the texture description region | 12
'''   zero bytes | BE offset of the index description region | 8 zero bytes.
'''   Table at 48, one 16-byte entry per block: tag (compared as read, little-endian) | BE key =
'''   block offset | BE value = block length | 0. Entries in the order the writers patch them:
'''   textures, indices, vertices, lights, collisions, render, RelData.
'''   Texture description region: 16 zero bytes, then per texture a copy of its first 16 bytes.
'''   Index description region: 16 zero bytes, then per part the first 8 bytes of its index
'''   block and 8 zero bytes. The importers rewrite these two regions.
'''   Blocks follow in table order:
'''   texture: BE length | BE16 format (256 DXT1, 258 DXT5) | BE16 256 | BE16 width | BE16 height
'''     | BE16 1 | BE16 mipmap count; per mipmap: BE pitch | BE block rows | BE data length | 0 |
'''     data (DXT blocks of one solid red, opaque).
'''   index block: BE length | BE index count | 02 00 00 00 | 0 | BE16 indices, zero-padded to a
'''     multiple of 16 bytes.
'''   vertex block: BE length | BE vertex count | BE bytes per vertex | 01 00 00 00 | vertices,
'''     little-endian: x y z, then for 32 a colour FF FF FF FF and four zero floats, for 28 four
'''     zero floats.
'''   light (32 bytes unless said): 0 | x y z | three zero floats | 0, zeros after.
'''   collision group: 0 | 0 | 8 zero bytes | name, NUL | 0 | 0 | 0 | BE triangle count | 0; per
'''     triangle (64 bytes): three corners of x y z and 4 zero bytes, then 16 zero bytes.
'''   render block (one per part): 0 | BE 2 | 8 zero bytes | "partN" NUL | "diffuseTexture" NUL |
'''     BE diffuse texture index | "ambientTexture" NUL | BE ambient texture index.
'''   RelData block = bounding-box group: 0 | BE 1 | 72 zero bytes | box min x y z, 0, max x y z,
'''     0 (at +80) | BE part count (at +112) | 4 zero bytes; per part (40 bytes): min x y z, 0, max
'''     x y z, 0 of the part's vertices (its two RelData points) | BE part number | BE render line
'''     (= part number). The program's RelData offset of a part (TSSLabel9) is that of its part
'''     number field.
''' </summary>
Public Class Rx3File
    Private Const TagTextures As Integer = -631239814
    Private Const TagIndices As Integer = -193439744
    Private Const TagVertices As Integer = -1585817600
    Private Const TagLights As Integer = -497231320
    Private Const TagCollisions As Integer = 355957241
    Private Const TagRender As Integer = 1490639623
    Private Const TagRelData As Integer = -327146370

    Private ReadOnly Textures As New List(Of Byte())
    Private ReadOnly Indices As New List(Of Byte())
    Private ReadOnly Vertices As New List(Of Byte())
    Private ReadOnly Renders As New List(Of Byte())
    Private ReadOnly PartBoxes As New List(Of Single())
    Private ReadOnly Lights As New List(Of Byte())
    Private ReadOnly Collisions As New List(Of Byte())
    Private ReadOnly Groups As New List(Of Single())
    Private ReadOnly GroupParts As New List(Of List(Of Integer))

    ''' <summary>
    ''' Block offsets of the saved file by section ("Textures", "Indices", "Vertices", "Lights",
    ''' "Collisions", "Render", "RelData"), and "Part": the offset of each part's number in its
    ''' group (the program's RelData offset of the part). Filled by Save.
    ''' </summary>
    Public ReadOnly At As New Dictionary(Of String, List(Of Integer))

    ''' <summary>Adds a DXT1 or DXT5 texture with the given number of mipmaps; returns its index.</summary>
    Public Function AddTexture(ByVal dxt5 As Boolean, ByVal width As Integer, ByVal height As Integer, ByVal mipmaps As Integer) As Integer
        Dim blockSize As Integer = If(dxt5, 16, 8)
        Dim block As Byte() = If(dxt5, New Byte() {255, 255, 0, 0, 0, 0, 0, 0, 0, &HF8, 0, &HF8, 0, 0, 0, 0}, New Byte() {0, &HF8, 0, &HF8, 0, 0, 0, 0})
        Dim levels As New MemoryStream
        Dim w As Integer = width, h As Integer = height
        For m As Integer = 1 To mipmaps
            Dim across As Integer = Math.Max(1, w \ 4), down As Integer = Math.Max(1, h \ 4)
            Put(levels, across * blockSize, down, across * down * blockSize, 0)
            For b As Integer = 1 To across * down
                levels.Write(block, 0, blockSize)
            Next
            w \= 2 : h \= 2
        Next
        Dim t As New MemoryStream
        Put(t, 16 + CInt(levels.Length))
        Put16(t, If(dxt5, 258, 256), 256, width, height, 1, mipmaps)
        levels.WriteTo(t)
        Textures.Add(t.ToArray())
        Return Textures.Count - 1
    End Function

    ''' <summary>Starts a bounding-box group; the parts added next belong to it.</summary>
    Public Sub AddGroup(ByVal minX As Single, ByVal minY As Single, ByVal minZ As Single, ByVal maxX As Single, ByVal maxY As Single, ByVal maxZ As Single)
        Groups.Add(New Single() {minX, minY, minZ, 0, maxX, maxY, maxZ, 0})
        GroupParts.Add(New List(Of Integer))
    End Sub

    ''' <summary>
    ''' Adds a part (to the last group, a zero box made if none): vertices as x y z triples, format
    ''' 32 or 28 bytes per vertex, triangles as index triples, and its render line naming the
    ''' diffuse and ambient texture indices. Returns the part number.
    ''' </summary>
    Public Function AddPart(ByVal format As Integer, ByVal points As Single(), ByVal triangles As Integer(), ByVal diffuse As Integer, ByVal ambient As Integer) As Integer
        Dim n As Integer = Vertices.Count
        Dim i As New MemoryStream
        Dim data As Integer = ((triangles.Length * 2 + 15) \ 16) * 16
        Put(i, 16 + data, triangles.Length, &H2000000, 0)
        For Each t As Integer In triangles
            Put16(i, t)
        Next
        i.SetLength(16 + data)
        Indices.Add(i.ToArray())
        Dim v As New MemoryStream
        Dim lw As New BinaryWriter(v)
        Put(v, 16 + (points.Length \ 3) * format, points.Length \ 3, format, &H1000000)
        Dim box As Single() = {Single.MaxValue, Single.MaxValue, Single.MaxValue, 0, Single.MinValue, Single.MinValue, Single.MinValue, 0}
        For p As Integer = 0 To points.Length - 1 Step 3
            lw.Write(points(p)) : lw.Write(points(p + 1)) : lw.Write(points(p + 2))
            If format = 32 Then lw.Write(-1)
            lw.Write(New Byte(15) {})
            For k As Integer = 0 To 2
                box(k) = Math.Min(box(k), points(p + k))
                box(k + 4) = Math.Max(box(k + 4), points(p + k))
            Next
        Next
        lw.Flush()
        Vertices.Add(v.ToArray())
        PartBoxes.Add(box)
        Dim r As New MemoryStream
        Put(r, 0, 2, 0, 0)
        PutText(r, "part" & n) : PutText(r, "diffuseTexture") : Put(r, diffuse) : PutText(r, "ambientTexture") : Put(r, ambient)
        Renders.Add(r.ToArray())
        If Groups.Count = 0 Then AddGroup(0, 0, 0, 0, 0, 0)
        GroupParts(GroupParts.Count - 1).Add(n)
        Return n
    End Function

    ''' <summary>Adds a light at x y z, its block size bytes long (zeros after the first 32).</summary>
    Public Sub AddLight(ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal size As Integer = 32)
        Dim l As New MemoryStream
        Put(l, 0) : PutF(l, x, y, z, 0, 0, 0) : Put(l, 0)
        l.SetLength(size)
        Lights.Add(l.ToArray())
    End Sub

    ''' <summary>Adds a collision group: its triangles as x y z of three corners each.</summary>
    Public Sub AddCollision(ByVal name As String, ByVal corners As Single())
        Dim c As New MemoryStream
        Put(c, 0, 0, 0, 0)
        PutText(c, name)
        Put(c, 0, 0, 0, corners.Length \ 9, 0)
        For p As Integer = 0 To corners.Length - 1 Step 9
            PutF(c, corners(p), corners(p + 1), corners(p + 2), 0, corners(p + 3), corners(p + 4), corners(p + 5), 0, corners(p + 6), corners(p + 7), corners(p + 8), 0)
            Put(c, 0, 0, 0, 0)
        Next
        Collisions.Add(c.ToArray())
    End Sub

    ''' <summary>Writes the container to path and fills At.</summary>
    Public Sub Save(ByVal path As String)
        Dim groupBlocks As New List(Of Byte())
        For g As Integer = 0 To Groups.Count - 1
            Dim b As New MemoryStream
            Put(b, 0, 1) : b.SetLength(80) : b.Position = 80
            PutF(b, Groups(g)) : Put(b, GroupParts(g).Count, 0)
            For Each n As Integer In GroupParts(g)
                PutF(b, PartBoxes(n)) : Put(b, n, n)
            Next
            groupBlocks.Add(b.ToArray())
        Next
        Dim sections As List(Of Byte())() = {Textures, Indices, Vertices, Lights, Collisions, Renders, groupBlocks}
        Dim tags As Integer() = {TagTextures, TagIndices, TagVertices, TagLights, TagCollisions, TagRender, TagRelData}
        Dim names As String() = {"Textures", "Indices", "Vertices", "Lights", "Collisions", "Render", "RelData"}
        Dim entries As Integer = sections.Sum(Function(s) s.Count)
        Dim textureDesc As Integer = 48 + 16 * entries
        Dim indexDesc As Integer = textureDesc + 16 + 16 * Textures.Count
        Dim offset As Integer = indexDesc + 16 + 16 * Indices.Count
        Dim f As New MemoryStream
        Dim total As Integer = offset + sections.Sum(Function(s) s.Sum(Function(b) b.Length))
        f.Write(New Byte() {&H52, &H58, &H33, &H62, 1, 0, 1, 0}, 0, 8)
        Put(f, total, entries + 2, 0, textureDesc, 0, 0, 0, indexDesc, 0, 0)
        At.Clear()
        For k As Integer = 0 To sections.Count - 1
            At(names(k)) = New List(Of Integer)
            For Each b As Byte() In sections(k)
                f.Write(BitConverter.GetBytes(tags(k)), 0, 4)
                Put(f, offset, b.Length, 0)
                At(names(k)).Add(offset)
                offset += b.Length
            Next
        Next
        f.Position += 16
        For Each t As Byte() In Textures
            f.Write(t, 0, 16)
        Next
        f.Position += 16
        For Each i As Byte() In Indices
            f.Write(i, 0, 8) : f.Position += 8
        Next
        For Each s As List(Of Byte()) In sections
            For Each b As Byte() In s
                f.Write(b, 0, b.Length)
            Next
        Next
        At("Part") = New List(Of Integer)(New Integer(Vertices.Count - 1) {})
        For g As Integer = 0 To Groups.Count - 1
            For p As Integer = 0 To GroupParts(g).Count - 1
                At("Part")(GroupParts(g)(p)) = At("RelData")(g) + 152 + 40 * p
            Next
        Next
        File.WriteAllBytes(path, f.ToArray())
    End Sub

    Private Shared Sub Put(ByVal s As Stream, ByVal ParamArray values As Integer())
        For Each v As Integer In values
            Dim b As Byte() = BitConverter.GetBytes(v)
            Array.Reverse(b)
            s.Write(b, 0, 4)
        Next
    End Sub

    Private Shared Sub Put16(ByVal s As Stream, ByVal ParamArray values As Integer())
        For Each v As Integer In values
            s.WriteByte(CByte(v >> 8)) : s.WriteByte(CByte(v And 255))
        Next
    End Sub

    Private Shared Sub PutF(ByVal s As Stream, ByVal ParamArray values As Single())
        For Each v As Single In values
            Dim b As Byte() = BitConverter.GetBytes(v)
            Array.Reverse(b)
            s.Write(b, 0, 4)
        Next
    End Sub

    Private Shared Sub PutText(ByVal s As Stream, ByVal t As String)
        Dim b As Byte() = System.Text.Encoding.ASCII.GetBytes(t & vbNullChar)
        s.Write(b, 0, b.Length)
    End Sub
End Class
