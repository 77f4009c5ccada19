' Patches binary model files in place with coordinates taken from a SortedList whose values are
' space-separated "x y z" strings. Stringtolist splits each string, and the parts are converted to
' Single and written over fixed byte offsets. Most writes reverse each float's bytes first, so
' they land big-endian on a little-endian host. The crowd branch and WritePartModif instead write
' BinaryWriter's native little-endian floats. Vectors entries match file records by their index in
' key order, and some offsets come from Rw4Xb2Reader.BIProjecteurs, which must be filled before
' these methods run.
Imports System.Text.RegularExpressions
Imports System.IO


Module WriteData


    ''' <summary>
    ''' Applies up to three edits through one open stream: the bounding box when dataline is set,
    ''' light positions when position is set, and crowd positions when crowd is set. Each branch
    ''' seeks to an absolute position first, so their order does not matter. For the box, Vectors
    ''' keys 0 and 1 hold the min and max corners.
    ''' </summary>
    Public Sub WriteModif(ByVal path As String, ByRef Vectors As SortedList, ByVal dataline As Boolean, ByVal position As Boolean, ByVal collision As Boolean, ByVal crowd As Boolean, ByVal Part As Integer)


        Dim mys As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim vr As BinaryReader = New BinaryReader(mys)
        Dim vw As BinaryWriter = New BinaryWriter(mys)
        Try
            Dim BXmin(), BYmin(), BZmin(), BXmax(), BYmax(), BZmax() As Byte

            If dataline = True Then


                Dim Sy As String = Vectors(Vectors.GetKey(0))
                Dim Longli As List(Of String) = Stringtolist(Sy)

                ' Implicit String-to-Single conversion follows the current culture, so "1.5" fails
                ' where the decimal separator is a comma; fewer than three parts raises an
                ' out-of-range error.
                Dim min_x As Single = Longli(0)
                Dim min_y As Single = Longli(1)
                Dim min_z As Single = Longli(2)

                Dim mySy1 As String = Vectors(Vectors.GetKey(1))
                Dim Longli1 As List(Of String) = Stringtolist(mySy1)

                Dim max_x As Single = Longli1(0)
                Dim max_y As Single = Longli1(1)
                Dim max_z As Single = Longli1(2)

                BXmin = BitConverter.GetBytes(min_x)
                ReverseBytes(BXmin)
                BYmin = BitConverter.GetBytes(min_y)
                ReverseBytes(BYmin)
                BZmin = BitConverter.GetBytes(min_z)
                ReverseBytes(BZmin)
                BXmax = BitConverter.GetBytes(max_x)
                ReverseBytes(BXmax)
                BYmax = BitConverter.GetBytes(max_y)
                ReverseBytes(BYmax)
                BZmax = BitConverter.GetBytes(max_z)
                ReverseBytes(BZmax)


                Dim Boffset As Integer = Rw4Xb2Reader.BRelData(Part)
                ' The box ends 4 bytes before Part: min x, y, z fill 12 bytes, 4 bytes are skipped
                ' untouched, then max x, y, z fill the next 12.
                mys.Seek(Part - 32, SeekOrigin.Begin)
                vw.Write(BXmin)
                vw.Write(BYmin)
                vw.Write(BZmin)
                mys.Seek(4, SeekOrigin.Current)
                vw.Write(BXmax)
                vw.Write(BYmax)
                vw.Write(BZmax)

            End If

            If position = True Then

                ' Entry i of Vectors feeds entry i of BIProjecteurs, so records of other formats
                ' still use up a Vectors index.
                For i As Integer = 0 To Rw4Xb2Reader.BIProjecteurs.Count - 1

                    Dim offset As Integer = Rw4Xb2Reader.BIProjecteurs.GetKey(i)
                    Dim format As Integer = Rw4Xb2Reader.BIProjecteurs(offset)
                    mys.Seek(offset + 4, SeekOrigin.Begin)

                    ' Only records tagged 32 are overwritten, starting after the 4-byte field at
                    ' the record offset.
                    If format = 32 Then

                        Dim Sy As String = Vectors(Vectors.GetKey(i))
                        Dim Longli As List(Of String) = Stringtolist(Sy)
                        Dim pos_x As Single = Longli(0)
                        Dim pos_y As Single = Longli(1)
                        Dim pos_z As Single = Longli(2)

                        Dim Bx As Byte() = BitConverter.GetBytes(pos_x)
                        ReverseBytes(Bx)
                        Dim By As Byte() = BitConverter.GetBytes(pos_y)
                        ReverseBytes(By)
                        Dim Bz As Byte() = BitConverter.GetBytes(pos_z)
                        ReverseBytes(Bz)

                        vw.Write(Bx)
                        vw.Write(By)
                        vw.Write(Bz)


                    End If

                Next

            End If

            If crowd = True Then


                Dim uu_i32 As Integer
                Dim u_length As Integer
                Dim nbI32 As Integer

                Dim p_2 As Single
                Dim p_3 As Integer
                Dim p_4 As Integer
                Dim p_5 As Integer

                Dim p_6 As Single
                Dim p_7 As Single
                Dim p_8 As Single


                ' The header at byte 4 holds two Int16 values, and the second is the record count.
                mys.Seek(4, SeekOrigin.Begin)
                uu_i32 = vr.ReadInt16
                nbI32 = vr.ReadInt16


                ' Each record moves the stream 42 bytes: 2 read, 12 written, then 28 read (one
                ' Single, three Int32, three Singles) only to step past them. Vectors must hold at
                ' least nbI32 entries.
                For i As Integer = 0 To nbI32 - 1

                    u_length = vr.ReadInt16


                    Dim Sy As String = Vectors(Vectors.GetKey(i))
                    Dim Longli As List(Of String) = Stringtolist(Sy)

                    Dim pos_x As Single = Longli(0)
                    Dim pos_y As Single = Longli(1)
                    Dim pos_z As Single = Longli(2)

                    ' Unlike the other branches, these floats are written unreversed, in
                    ' little-endian order.
                    vw.Write(pos_x)
                    vw.Write(pos_y)
                    vw.Write(pos_z)

                    p_2 = vr.ReadSingle

                    p_3 = vr.ReadInt32
                    p_4 = vr.ReadInt32
                    p_5 = vr.ReadInt32

                    p_6 = vr.ReadSingle
                    p_7 = vr.ReadSingle
                    p_8 = vr.ReadSingle

                Next

            End If
        Finally
            vr.Close()
            vw.Close()
            mys.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites consecutive records starting at Offs+16, one per Vectors entry, with three
    ''' little-endian Singles each; format is the record stride in bytes.
    ''' </summary>
    Public Sub WritePartModif(ByVal path As String, ByRef Vectors As SortedList, ByVal Part As Integer, ByVal Offs As Integer, ByVal format As Integer)

        'offset 16 ...보통.. 
        Dim mys As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim vr As BinaryReader = New BinaryReader(mys)
        Dim vw As BinaryWriter = New BinaryWriter(mys)
        mys.Seek(Offs + 16, SeekOrigin.Begin)

        For i As Integer = 0 To Vectors.Count - 1

            Dim Sy As String = Vectors(Vectors.GetKey(i))
            Dim Longli As List(Of String) = Stringtolist(Sy)

            Dim pos_x As Single = Longli(0)
            Dim pos_y As Single = Longli(1)
            Dim pos_z As Single = Longli(2)

            vw.Write(pos_x)
            vw.Write(pos_y)
            vw.Write(pos_z)

            ' Skips the rest of the record after the 12 written bytes: with format 32 the stream
            ' moves 20 more bytes, so the next write lands 32 bytes after the previous one.
            mys.Seek(format - 12, SeekOrigin.Current)

        Next

        vr.Close()
        vw.Close()
        mys.Close()


    End Sub


    ''' <summary>
    ''' Splits on each space together with any whitespace around it, so "1.5  2 3" gives three
    ''' parts. A leading or trailing space adds an empty part, and separators made only of tabs do
    ''' not split.
    ''' </summary>
    Private Function Stringtolist(ByVal MonStr As String) As List(Of String)

        Dim Strli As New List(Of String)
        Dim Reg As New Regex("\s*[ ]\s*")
        For Each word As String In Reg.Split(MonStr)
            Strli.Add(word)
        Next

        Return Strli

    End Function
    ''' <summary>
    ''' Swaps the ends inward in place and returns the same array, so callers may ignore the result.
    ''' With 4 bytes, i runs from 0 to 1 and swaps 0 with 3, then 1 with 2.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        Dim l As Int32 = inArray.Length - 1
        For i As Int32 = 0 To l \ 2
            Dim temp As Byte = inArray(i)
            inArray(i) = inArray(l)
            inArray(l) = temp
            l -= 1
        Next
        Return inArray
    End Function

    ''' <summary>
    ''' Widens the byte-reversed unsigned value to Int64; on a little-endian host, 1 becomes
    ''' 16777216.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Int32) As Int64
        Dim Data As Byte() = BitConverter.GetBytes(p0)
        Data = ReverseBytes(Data)
        Return BitConverter.ToUInt32(Data, 0)
    End Function


    Private Function ToBigEndian16(ByVal p0 As Int16) As Int64
        Dim Data As Byte() = BitConverter.GetBytes(p0)
        Data = ReverseBytes(Data)
        Return BitConverter.ToUInt16(Data, 0)
    End Function

    ''' <summary>
    ''' Reinterprets the byte-reversed bits of an Int32 as a Single.
    ''' </summary>
    Private Function ToBigEndianSingle(ByVal p0 As Int32) As Single
        Dim Data As Byte() = BitConverter.GetBytes(p0)
        Data = ReverseBytes(Data)
        Return BitConverter.ToSingle(Data, 0)
    End Function

    ''' <summary>
    ''' Writes the same 12-4-12 byte corner layout as the dataline branch of WriteModif, but
    ''' starting 80 bytes after part instead of 32 before it.
    ''' </summary>
    Public Sub writeGroupBoundingBox(ByVal path As String, ByRef Vectors As SortedList, ByVal part As Integer)

        Dim min_x As Single
        Dim min_y As Single
        Dim min_z As Single
        Dim max_x As Single
        Dim max_y As Single
        Dim max_z As Single
        Dim BXmin(), BYmin(), BZmin(), BXmax(), BYmax(), BZmax() As Byte
        Dim Boffset As Integer
        Dim mys As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim vr As BinaryReader = New BinaryReader(mys)
        Dim vw As BinaryWriter = New BinaryWriter(mys)

        Dim Sy As String = Vectors(Vectors.GetKey(0))
        Dim Longli As List(Of String) = Stringtolist(Sy)

        min_x = Longli(0)
        min_y = Longli(1)
        min_z = Longli(2)
        Dim mySy1 As String = Vectors(Vectors.GetKey(1))
        Dim Longli1 As List(Of String) = Stringtolist(mySy1)

        max_x = Longli1(0)
        max_y = Longli1(1)
        max_z = Longli1(2)

        BXmin = BitConverter.GetBytes(min_x)
        ReverseBytes(BXmin)
        BYmin = BitConverter.GetBytes(min_y)
        ReverseBytes(BYmin)
        BZmin = BitConverter.GetBytes(min_z)
        ReverseBytes(BZmin)
        BXmax = BitConverter.GetBytes(max_x)
        ReverseBytes(BXmax)
        BYmax = BitConverter.GetBytes(max_y)
        ReverseBytes(BYmax)
        BZmax = BitConverter.GetBytes(max_z)
        ReverseBytes(BZmax)

        Boffset = Rw4Xb2Reader.BRelData(part)
        mys.Seek(part + 80, SeekOrigin.Begin)
        vw.Write(BXmin)
        vw.Write(BYmin)
        vw.Write(BZmin)
        mys.Seek(4, SeekOrigin.Current)
        vw.Write(BXmax)
        vw.Write(BYmax)
        vw.Write(BZmax)

        vr.Close()
        vw.Close()
        mys.Close()

    End Sub


    ''' <summary>
    ''' Writes a fixed box at Prt-32 in the 12-4-12 byte layout, with two values shifted by 30 per
    ''' part. For part 1 it writes 5030, 0.1, -8028, skips 4 bytes, then writes 5058, 28.1, -8028.
    ''' </summary>
    Public Sub Writeempty(ByVal path As String, ByVal Prt As Integer, ByVal part As Integer)

        Dim min_x1, min_x2, min_x3 As Single
        Dim min_y1, min_y2, min_y3 As Single
        Dim min_z1, min_z2, min_z3 As Single

        Dim max_x1, max_x2 As Single
        Dim max_y1, max_y2 As Single
        Dim max_z1 As Single

        Dim BXmin(), BYmin(), BZmin(), BXmax(), BYmax(), BZmax() As Byte
        Dim offset As Integer
        Dim mys As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim vr As BinaryReader = New BinaryReader(mys)
        Dim vw As BinaryWriter = New BinaryWriter(mys)


        min_x1 = 0.1F
        min_y1 = 28.1F
        min_z1 = 5028 + 30 * part

        min_x2 = 0.1F
        min_y2 = -8028
        min_z2 = 5028 + 30 * part

        min_x3 = 0.9F
        min_y3 = -8028
        min_z3 = 5000 + 30 * part

        max_x1 = 0.9F
        max_y1 = -8028
        max_z1 = 5000 + 30 * part

        max_x2 = 0.1F
        max_y2 = -8028

        BXmin = BitConverter.GetBytes(max_z1)
        ReverseBytes(BXmin)
        BYmin = BitConverter.GetBytes(min_x1)
        ReverseBytes(BYmin)
        BZmin = BitConverter.GetBytes(max_y2)
        ReverseBytes(BZmin)
        BXmax = BitConverter.GetBytes(min_z2)
        ReverseBytes(BXmax)
        BYmax = BitConverter.GetBytes(min_y1)
        ReverseBytes(BYmax)
        BZmax = BitConverter.GetBytes(min_y3)
        ReverseBytes(BZmax)

        offset = Rw4Xb2Reader.BRelData(Prt)
        mys.Seek(Prt - 32, SeekOrigin.Begin)
        vw.Write(BXmin)
        vw.Write(BYmin)
        vw.Write(BZmin)
        mys.Seek(4, SeekOrigin.Current)
        vw.Write(BXmax)
        vw.Write(BYmax)
        vw.Write(BZmax)

        vr.Close()
        vw.Close()
        mys.Close()


    End Sub

End Module
