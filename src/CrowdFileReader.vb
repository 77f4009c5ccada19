' Reads and patches binary crowd files, which have a header holding a fixed 32-bit signature and a
' seat count, followed by fixed-size seat records. verifFile checks the signature, and
' InitTabCrowd loads each little-endian record into the parallel public lists. Each write method
' walks the same file record by record and overwrites one field in place with the value at the
' same index in a list. The write methods therefore need the lists filled first, normally by
' InitTabCrowd on the same file. writeCrowdAll builds a new file from chosen list indices, and
' InitTabCrowdBigEndian loads positions from a big-endian layout through the private byte-swap
' helpers.
Imports System.IO
Imports System.Math

Module CrowdFileReader
    ''' <summary>
    ''' Parallel lists where index i in each holds one field of seat i, kept in file order.
    ''' InitTabCrowd fills ten of them, InitTabCrowdBigEndian fills only the position and
    ''' orientation lists, and the write methods and writeCrowdAll read them by index.
    ''' </summary>
    Public crowd_x As New List(Of Single)
    Public crowd_y As New List(Of Single)
    Public crowd_z As New List(Of Single)
    Public crowd_orientation As New List(Of Single)
    ''' <summary>
    ''' Seat count taken from the file header, not the length of any list. It is set on a signature
    ''' match in verifFile and by each InitTab and in-place write method, while writeCrowdAll uses
    ''' pt.Count instead.
    ''' </summary>
    Public crowd_length As Integer
    Public crowd_SeatHA As New List(Of Integer)
    Public crowd_06 As New List(Of Integer)
    Public crowd_07 As New List(Of Integer)
    Public crowd_lum01 As New List(Of Single)
    Public crowd_lum02 As New List(Of Single)
    Public crowd_lum03 As New List(Of Single)
    Public crowd_misc1 As New List(Of Single)
    ''' <summary>
    ''' Result of the last verifFile call; nothing else in this module assigns it.
    ''' </summary>
    Public crowd_IsCrowdFile As Boolean = False

    ''' <summary>
    ''' Sets crowd_IsCrowdFile from the first 4 bytes, read as a little-endian Int32. On a mismatch
    ''' crowd_length keeps its previous value. A file shorter than 4 bytes throws
    ''' EndOfStreamException. Read access is enough, so a read-only file can be checked.
    ''' </summary>
    Public Sub verifFile(ByVal Adres As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Try
            stream_MDL.Seek(0, SeekOrigin.Begin)
            Dim crowd_01 As Integer = reader.ReadInt32
            If crowd_01 = 1146573379 Then
                crowd_IsCrowdFile = True
                ' Skips the two bytes at offset 4 so the count is read from offset 6, the same
                ' header position the other methods seek to.
                Dim dword As Int16 = reader.ReadInt16
                crowd_length = reader.ReadUInt16
            Else
                crowd_IsCrowdFile = False
            End If
        Finally
            'ne pas oublier de refermer les fichiers
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    Public Sub InitTabCrowd(ByVal Adres As String)
        'reiti la lisyte si jamais on ouvre un autre fhier
        crowd_x.Clear()
        crowd_y.Clear()
        crowd_z.Clear()
        crowd_orientation.Clear()
        crowd_SeatHA.Clear()
        crowd_06.Clear()
        crowd_07.Clear()
        crowd_lum03.Clear()
        crowd_lum01.Clear()
        crowd_lum02.Clear()

        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Try
            ' The header is 8 bytes: signature (4), an ignored Int16 (2), then the UInt16 count
            ' (2). Seeking to 4 skips the signature without checking it, so verifFile is the only
            ' place it is tested.
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            Dim my_SeatHA As Int32
            Dim my_orientation As Single
            Dim my_z As Single
            Dim my_y As Single
            Dim my_x As Single
            Dim my_lum01 As Single
            Dim my_lum02 As Single
            Dim my_lum03 As Single
            Dim my_06 As Integer
            Dim my_07 As Integer
            ' Each record is 42 bytes: a leading Int16, four Singles, three Int32s and three
            ' Singles, so record i starts at 8 + 42*i. For example, a count of 3 needs 134 bytes,
            ' and a shorter file throws EndOfStreamException mid-loop with the lists partly
            ' filled. A count of 0 skips the loop and leaves the lists empty.
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                my_x = reader.ReadSingle
                my_y = reader.ReadSingle
                my_z = reader.ReadSingle
                my_orientation = reader.ReadSingle
                my_SeatHA = reader.ReadInt32

                my_06 = reader.ReadInt32
                my_07 = reader.ReadInt32
                ' The file stores lum02 before lum01 (record offsets 30 and 34) and lum03 at 38,
                ' and the write methods rely on these positions.
                my_lum02 = reader.ReadSingle
                my_lum01 = reader.ReadSingle
                my_lum03 = reader.ReadSingle
                crowd_x.Add(my_x)
                crowd_y.Add(my_y)
                crowd_z.Add(my_z)
                crowd_orientation.Add(my_orientation)
                crowd_SeatHA.Add(my_SeatHA)
                crowd_06.Add(my_06)
                crowd_07.Add(my_07)
                crowd_lum03.Add(my_lum03)
                crowd_lum01.Add(my_lum01)
                crowd_lum02.Add(my_lum02)
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    Public Sub InitTabCrowdBigEndian(ByVal Adres As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Try
            ' This layout keeps the count little-endian at offset 6, then skips one byte and reads
            ' two big-endian Int16 values, so the records start at offset 13.
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            stream_MDL.Seek(1, SeekOrigin.Current)
            Dim my_nb2 As Int32 = ToBigEndian16(reader.ReadInt16)
            Dim my_nb As Int32 = ToBigEndian16(reader.ReadInt16)
            ' The bound is crowd_length - 2, so a count of 5 reads 4 records and a count of 0 or 1
            ' reads none. Each record is also 42 bytes here: ten 32-bit values and a trailing
            ' Int16.
            For i As Integer = 0 To crowd_length - 2
                ' Each 32-bit value is read little-endian and then byte-swapped, so the big-endian
                ' float in the file comes out right. Only x, y, z and orientation are kept, and
                ' these lists are not cleared first, so they grow after an earlier InitTabCrowd.
                Dim my_x As Single = convBISingle(reader.ReadInt32)
                Dim my_y As Single = convBISingle(reader.ReadInt32)
                Dim my_z As Single = convBISingle(reader.ReadInt32)
                Dim my_orientation As Single = convBISingle(reader.ReadInt32)
                Dim myCol As Int64 = ToBigEndian32(reader.ReadInt32)
                Dim my_tu As Int64 = ToBigEndian32(reader.ReadInt32)
                Dim my_tv As Int64 = ToBigEndian32(reader.ReadInt32)
                Dim mymisc01 As Single = convBISingle(reader.ReadInt32)
                Dim mymisc02 As Single = convBISingle(reader.ReadInt32)
                Dim mymisc03 As Single = convBISingle(reader.ReadInt32)
                Dim mymisc04 As Int32 = ToBigEndian16(reader.ReadInt16)
                crowd_x.Add(my_x)
                crowd_y.Add(my_y)
                crowd_z.Add(my_z)
                crowd_orientation.Add(my_orientation)
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the orientation of each seat in place with crowd_orientation(i), leaving the file
    ''' length and all other bytes unchanged. crowd_orientation must hold at least as many entries
    ''' as the header count, or indexing throws after the earlier records were already written.
    ''' </summary>
    Public Sub writeOrientation(ByVal adress As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(adress, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            Dim my_SeatHA As Int32
            Dim my_z As Single
            Dim my_y As Single
            Dim my_x As Single
            Dim my_misc1 As Single
            Dim my_lum02 As Single
            Dim my_lum01 As Single
            Dim my_06 As Integer
            Dim my_07 As Integer
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                my_x = reader.ReadSingle
                my_y = reader.ReadSingle
                my_z = reader.ReadSingle
                ' Reader and writer share stream_MDL's position, so this Write replaces the 4
                ' bytes at record offset 14 and moves past them, and the next read starts at the
                ' SeatHA field. For example, seat 2 is written at file offset 8 + 84 + 14 = 106.
                writer.Write(crowd_orientation(i))
                my_SeatHA = reader.ReadInt32
                my_06 = reader.ReadInt32
                my_07 = reader.ReadInt32
                my_lum01 = reader.ReadSingle
                my_lum02 = reader.ReadSingle
                my_misc1 = reader.ReadSingle
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same walk as writeOrientation, but the write lands on the last field of each record, offset
    ''' 38, with crowd_lum03(i). crowd_lum03 needs at least header-count entries.
    ''' </summary>
    Public Sub writeLuminance(ByVal adress As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(adress, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            Dim my_SeatHA As Int32
            Dim my_orientation As Single
            Dim my_z As Single
            Dim my_y As Single
            Dim my_x As Single

            Dim my_lum02 As Single
            Dim my_lum01 As Single
            Dim my_06 As Integer
            Dim my_07 As Integer
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                my_x = reader.ReadSingle
                my_y = reader.ReadSingle
                my_z = reader.ReadSingle
                my_orientation = reader.ReadSingle
                my_SeatHA = reader.ReadInt32
                my_06 = reader.ReadInt32
                my_07 = reader.ReadInt32
                my_lum01 = reader.ReadSingle
                my_lum02 = reader.ReadSingle
                writer.Write(crowd_lum03(i))
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same walk, writing crowd_SeatHA(i) as an Int32 over record offset 18.
    ''' </summary>
    Public Sub writeCrowd05(ByVal p1 As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(p1, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                Dim my_x As Single = reader.ReadSingle
                Dim my_y As Single = reader.ReadSingle
                Dim my_z As Single = reader.ReadSingle
                Dim my_orientation As Single = reader.ReadSingle
                writer.Write(crowd_SeatHA(i))
                Dim my_06 As Integer = reader.ReadInt32
                Dim my_07 As Integer = reader.ReadInt32
                Dim my_lum01 As Single = reader.ReadSingle
                Dim my_lum02 As Single = reader.ReadSingle
                Dim my_lum03 As Single = reader.ReadSingle
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same walk, writing crowd_06(i) over record offset 22, the first of the two Int32 fields
    ''' after SeatHA.
    ''' </summary>
    Public Sub writeCrowd06(ByVal p1 As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(p1, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                Dim my_x As Single = reader.ReadSingle
                Dim my_y As Single = reader.ReadSingle
                Dim my_z As Single = reader.ReadSingle
                Dim my_orientation As Single = reader.ReadSingle
                Dim my_SeatHA As Int32 = reader.ReadInt32
                writer.Write(crowd_06(i))
                Dim my_07 As Integer = reader.ReadInt32
                Dim my_lum01 As Single = reader.ReadSingle
                Dim my_lum02 As Single = reader.ReadSingle
                Dim my_lum03 As Single = reader.ReadSingle
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same walk, writing crowd_07(i) over record offset 26, the last Int32 field before the three
    ''' Singles.
    ''' </summary>
    Public Sub writeCrowd07(ByVal p1 As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(p1, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                Dim my_x As Single = reader.ReadSingle
                Dim my_y As Single = reader.ReadSingle
                Dim my_z As Single = reader.ReadSingle
                Dim my_orientation As Single = reader.ReadSingle
                Dim my_SeatHA As Int32 = reader.ReadInt32
                Dim my_06 As Integer = reader.ReadInt32
                writer.Write(crowd_07(i))
                Dim my_lum01 As Single = reader.ReadSingle
                Dim my_lum02 As Single = reader.ReadSingle
                Dim my_lum03 As Single = reader.ReadSingle
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same walk, writing crowd_lum01(i) over record offset 34, the slot InitTabCrowd reads into
    ''' crowd_lum01.
    ''' </summary>
    Public Sub writeCrowdtv(ByVal p1 As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(p1, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                Dim my_x As Single = reader.ReadSingle
                Dim my_y As Single = reader.ReadSingle
                Dim my_z As Single = reader.ReadSingle
                Dim my_orientation As Single = reader.ReadSingle
                Dim my_SeatHA As Int32 = reader.ReadInt32
                Dim my_06 As Integer = reader.ReadInt32
                Dim my_07 As Integer = reader.ReadInt32
                Dim my_lum02 As Single = reader.ReadSingle
                writer.Write(crowd_lum01(i))
                Dim my_lum03 As Single = reader.ReadSingle
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same walk, writing crowd_lum02(i) over record offset 30, the first of the three trailing
    ''' Singles.
    ''' </summary>
    Public Sub writeCrowdtu(ByVal p1 As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(p1, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Dim writer As BinaryWriter = New BinaryWriter(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            crowd_length = reader.ReadUInt16
            For i As Integer = 0 To crowd_length - 1
                Dim my_word As Int16 = reader.ReadInt16
                Dim my_x As Single = reader.ReadSingle
                Dim my_y As Single = reader.ReadSingle
                Dim my_z As Single = reader.ReadSingle
                Dim my_orientation As Single = reader.ReadSingle
                Dim my_SeatHA As Int32 = reader.ReadInt32
                Dim my_06 As Integer = reader.ReadInt32
                Dim my_07 As Integer = reader.ReadInt32
                writer.Write(crowd_lum02(i))
                Dim my_lum01 As Single = reader.ReadSingle
                Dim my_lum03 As Single = reader.ReadSingle
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            writer.Close()
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Creates or truncates the file at p1 and writes one record for each key of pt, in ascending
    ''' key order, using the key as an index into the module lists. For example, keys {0, 5} write
    ''' seats 0 and 5 with a header count of 2. Each key must be a valid index in all ten lists
    ''' written below, or the write throws partway and leaves a partial file.
    ''' </summary>
    Public Sub writeCrowdAll(ByVal p1 As String, ByRef pt As SortedList(Of Integer, PointF))
        Dim stream_MDL As New FileStream(p1, FileMode.Create)
        Dim writer As New BinaryWriter(stream_MDL)
        Try
            ' The count is a UInt16, as the readers take it, so up to 65535 seats are written.
            Dim mylenght As UInt16 = CUShort(pt.Count)
            Dim spacer As Int16 = 0
            Dim my4cc As Int32 = 1146573379
            Dim myversion As Byte = 1
            ' The two bytes at offset 4 are written as 3 then 1; every reader here takes them as
            ' one Int16 and ignores it.
            Dim mybyteEnd As Byte = 3
            writer.Write(my4cc)
            writer.Write(mybyteEnd)
            writer.Write(myversion)
            writer.Write(mylenght)
            For Each i In pt.Keys
                ' Field order matches InitTabCrowd, including lum02 before lum01, so a written
                ' file reads back with the same values.
                writer.Write(spacer)
                writer.Write(crowd_x(i))
                writer.Write(crowd_y(i))
                writer.Write(crowd_z(i))
                writer.Write(crowd_orientation(i))
                writer.Write(crowd_SeatHA(i))
                writer.Write(crowd_06(i))
                writer.Write(crowd_07(i))
                writer.Write(crowd_lum02(i))
                writer.Write(crowd_lum01(i))
                writer.Write(crowd_lum03(i))
            Next
            ' A trailing Int16 zero after the last record makes the file 8 + 42*n + 2 bytes long;
            ' the readers stop after n records and never reach it.
            writer.Write(spacer)
        Finally
            writer.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the array in place and returns the same array. The For bound highCtr \ 2 is fixed
    ''' when the loop starts, so decrementing highCtr inside only moves the swap partner. For 4
    ''' bytes it swaps 0 with 3 and 1 with 2.
    ''' </summary>
    Private Function ReverseBytes(ByVal inArray As Byte()) As Byte()
        Dim temp As Byte
        Dim highCtr As Integer = inArray.Length - 1

        For ctr As Integer = 0 To highCtr \ 2
            temp = inArray(ctr)
            inArray(ctr) = inArray(highCtr)
            inArray(highCtr) = temp
            highCtr -= 1
        Next
        Return inArray
    End Function

    ''' <summary>
    ''' Swaps the four bytes and reads them as UInt32, so on a little-endian host a value read
    ''' little-endian becomes its big-endian reading and is never negative. For example, file bytes
    ''' 00 00 00 01 read as 16777216 and come out as 1.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Int64
        Dim temp As Byte() = BitConverter.GetBytes(p0)
        temp = ReverseBytes(temp)
        Return BitConverter.ToUInt32(temp, 0)
    End Function

    ''' <summary>
    ''' Two-byte form of the same swap: file bytes 00 2A read as 10752 and come out as 42.
    ''' </summary>
    Private Function ToBigEndian16(ByVal p0 As Int16) As Int64
        Dim temp As Byte() = BitConverter.GetBytes(p0)
        temp = ReverseBytes(temp)
        Return BitConverter.ToUInt16(temp, 0)
    End Function

    ''' <summary>
    ''' Same swap, then the bytes are reinterpreted as an IEEE single, so file bytes 3F 80 00 00
    ''' give 1.0.
    ''' </summary>
    Private Function convBISingle(ByVal p0 As Int32) As Single
        Dim temp As Byte() = BitConverter.GetBytes(p0)
        temp = ReverseBytes(temp)
        Return BitConverter.ToSingle(temp, 0)
    End Function

    ''' <summary>
    ''' Computes in Double and then narrows to Single, so PI/2 gives 90.
    ''' </summary>
    Public Function RadianToDegree(radians As Single) As Single
        ' Convert radians to degrees.
        Return CSng(radians * 180.0 / PI)
    End Function

End Module
