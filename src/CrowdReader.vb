' Loads crowd files into per-instance lists and exposes them through read-only properties, much
' like the shared module state in CrowdFileReader. verifFile checks the signature and count, and
' the two InitTab methods decode the little-endian or big-endian record layout. The fields after
' the position are kept as crowdcolor, crowdtu, crowdtv and misc1 rather than as the module's
' separate seat fields. Neither InitTab method clears the lists, so each call appends to what an
' earlier call loaded.
Imports System.IO
Public Class CrowdReader
    ''' <summary>
    ''' Parallel lists where index i of each list is seat i. The properties below hand out these
    ''' same list objects, so a caller that edits a returned list edits this instance's data;
    ''' ReadOnly only stops the reference from being replaced.
    ''' </summary>
    Private my_crowdx As New List(Of Single)
    Private my_crowdy As New List(Of Single)
    Private my_crowdz As New List(Of Single)
    Private my_crowdw As New List(Of Single)
    Private my_crowdtu As New List(Of Single)
    Private my_crowdtv As New List(Of Single)
    Private my_crowdcolor As New List(Of Int64)
    Private my_misc1 As New List(Of Single)
    Private my_IsCrowdFile As Boolean = False
    ''' <summary>
    ''' Header count from the last verifFile match or InitTab call. After InitTabCrowdBigEndian with
    ''' a count above zero, the lists gain one entry fewer than this.
    ''' </summary>
    Private my_crowdLenght As Integer

    Public ReadOnly Property crowdx As List(Of Single)
        Get
            Return my_crowdx
        End Get
    End Property

    Public ReadOnly Property crowdy As List(Of Single)
        Get
            Return my_crowdy
        End Get
    End Property

    Public ReadOnly Property crowdz As List(Of Single)
        Get
            Return my_crowdz
        End Get
    End Property

    Public ReadOnly Property crowdw As List(Of Single)
        Get
            Return my_crowdw
        End Get
    End Property

    Public ReadOnly Property crowdtu As List(Of Single)
        Get
            Return my_crowdtu
        End Get
    End Property

    Public ReadOnly Property crowdtv As List(Of Single)
        Get
            Return my_crowdtv
        End Get
    End Property

    Public ReadOnly Property misc1 As List(Of Single)
        Get
            Return my_misc1
        End Get
    End Property

    Public ReadOnly Property crowdcolor As List(Of Int64)
        Get
            Return my_crowdcolor
        End Get
    End Property

    Public ReadOnly Property IsCrowdFile As Boolean
        Get
            Return my_IsCrowdFile
        End Get
    End Property

    Public ReadOnly Property crowdLenght As Integer
        Get
            Return my_crowdLenght
        End Get
    End Property

    ''' <summary>
    ''' Same check as the module version, but on this instance. The count is read as a UInt16, as
    ''' the module reads it.
    ''' </summary>
    Public Sub verifFile(ByVal Adres As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        stream_MDL.Seek(0, SeekOrigin.Begin)
        Dim crowd_01 As Integer = reader.ReadInt32
        If crowd_01 = 1146573379 Then
            my_IsCrowdFile = True
            Dim dword As Int16 = reader.ReadInt16
            my_crowdLenght = reader.ReadUInt16
        Else
            my_IsCrowdFile = False
        End If
        'ne pas oublier de refermer les fichiers
        reader.Close()
        stream_MDL.Close()
    End Sub

    ''' <summary>
    ''' Reads the same 42-byte little-endian records as the module. The lists are never cleared, so
    ''' a second call on one instance appends the new seats after the old ones.
    ''' </summary>
    Public Sub InitTabCrowd(ByVal Adres As String)
        'Ouverture du fichier Crowd
        Dim stream_MDL As FileStream = New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim reader As BinaryReader = New BinaryReader(stream_MDL)
        Try
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            my_crowdLenght = reader.ReadUInt16
            Dim my_color As Int64
            Dim my_tu As Single
            Dim my_tv As Single
            Dim my_misc As Single
            Dim my_w As Single
            Dim my_z As Single
            Dim my_y As Single
            Dim my_x As Single
            ' A count of 0 leaves the lists unchanged. A file shorter than 8 + 42 * count bytes
            ' throws EndOfStreamException with the earlier seats already appended.
            For i As Integer = 0 To my_crowdLenght - 1
                Dim my_word As Int16 = reader.ReadInt16
                my_x = reader.ReadSingle
                my_y = reader.ReadSingle
                my_z = reader.ReadSingle
                my_w = reader.ReadSingle
                ' Read as UInt32, so a color with the top bit set stays positive: bits FF000000 give
                ' 4278190080, as in InitTabCrowdBigEndian.
                my_color = reader.ReadUInt32
                ' Record offsets 22 and 26 are read to reach the three trailing Singles, which go
                ' to crowdtu, crowdtv and misc1 in file order.
                Dim my_nb As Int32 = reader.ReadInt32
                Dim my_nb2 As Int32 = reader.ReadInt32
                my_tu = reader.ReadSingle
                my_tv = reader.ReadSingle
                my_misc = reader.ReadSingle
                my_crowdx.Add(my_x)
                my_crowdy.Add(my_y)
                my_crowdz.Add(my_z)
                my_crowdw.Add(my_w)
                my_crowdcolor.Add(my_color)
                my_crowdtu.Add(my_tu)
                my_crowdtv.Add(my_tv)
                my_misc1.Add(my_misc)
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
            stream_MDL.Seek(4, SeekOrigin.Begin)
            Dim dword As Int16 = reader.ReadInt16
            my_crowdLenght = reader.ReadUInt16
            ' Same header as the module's big-endian reader: one byte skipped after the count and
            ' two big-endian Int16 values. The records therefore start at offset 13, and the loop
            ' reads one record fewer than the count.
            stream_MDL.Seek(1, SeekOrigin.Current)
            Dim my_nb2 As Int32 = ToBigEndian16(reader.ReadInt16)
            Dim my_nb As Int32 = ToBigEndian16(reader.ReadInt16)
            For i As Integer = 0 To my_crowdLenght - 2
                Dim my_x As Single = convBISingle(reader.ReadInt32)
                Dim my_y As Single = convBISingle(reader.ReadInt32)
                Dim my_z As Single = convBISingle(reader.ReadInt32)
                Dim my_w As Single = convBISingle(reader.ReadInt32)
                ' The color is the byte-swapped first Int32 after w and is non-negative as an
                ' Int64. crowdtu, crowdtv and misc1 take the three floats at record offsets 28, 32
                ' and 36, and the trailing Int16 is read to land on the next record.
                Dim myCol As Int64 = ToBigEndian32(reader.ReadInt32)
                Dim my_tu As Int64 = ToBigEndian32(reader.ReadInt32)
                Dim my_tv As Int64 = ToBigEndian32(reader.ReadInt32)
                Dim mymisc01 As Single = convBISingle(reader.ReadInt32)
                Dim mymisc02 As Single = convBISingle(reader.ReadInt32)
                Dim mymisc03 As Single = convBISingle(reader.ReadInt32)
                Dim mymisc04 As Int32 = ToBigEndian16(reader.ReadInt16)
                my_crowdx.Add(my_x)
                my_crowdy.Add(my_y)
                my_crowdz.Add(my_z)
                my_crowdw.Add(my_w)
                my_crowdcolor.Add(myCol)
                my_crowdtu.Add(mymisc01)
                my_crowdtv.Add(mymisc02)
                my_misc1.Add(mymisc03)
            Next
        Finally
            'ne pas oublier de refermer les fichiers
            reader.Close()
            stream_MDL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' These are the same in-place reversal and byte-swap helpers as in CrowdFileReader, kept
    ''' private to this class.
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

    Private Function ToBigEndian32(ByVal p0 As Integer) As Int64
        Dim temp As Byte() = BitConverter.GetBytes(p0)
        temp = ReverseBytes(temp)
        Return BitConverter.ToUInt32(temp, 0)
    End Function

    Private Function ToBigEndian16(ByVal p0 As Int16) As Int64
        Dim temp As Byte() = BitConverter.GetBytes(p0)
        temp = ReverseBytes(temp)
        Return BitConverter.ToUInt16(temp, 0)
    End Function

    Private Function convBISingle(ByVal p0 As Int32) As Single
        Dim temp As Byte() = BitConverter.GetBytes(p0)
        temp = ReverseBytes(temp)
        Return BitConverter.ToSingle(temp, 0)
    End Function
End Class
