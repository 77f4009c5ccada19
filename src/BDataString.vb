' Reads a block of length-prefixed strings from a binary file at a given offset and appends them,
' in file order, to the shared MDataString list. Nothing here clears that list, so repeated calls
' accumulate entries. Header integers are big-endian and go through ToBigEndian32, and each byte
' read becomes one character by its code.
Imports System.IO
Imports System.Text

Module BDataString
    Public MDataString As New List(Of String)

    Public Sub BDataStringAnalyse(ByVal Adres As String, ByVal Ofset As Integer)
        Dim MStreamReader As FileStream = New FileStream(path:=Adres, mode:=FileMode.Open, access:=FileAccess.Read, share:=FileShare.ReadWrite)
        Dim MBinaryReader As New BinaryReader(MStreamReader)
        Try
            MStreamReader.Seek(Ofset, SeekOrigin.Begin)
            Dim Inc1, Inc2 As Integer

            '//On lis les OFSET
            Dim ListCharCount As Integer = CInt(ToBigEndian32(MBinaryReader.ReadInt32))
            ' This count sets how many strings are read in all: the first one plus ListCharCount2
            ' minus one more. So 3 gives three strings, while 0 or 1 gives only the first.
            Dim ListCharCount2 As Integer = CInt(ToBigEndian32(MBinaryReader.ReadInt32))


            MStreamReader.Seek(12, SeekOrigin.Current)
            Dim SizeOfString As Integer = CInt(ToBigEndian32(MBinaryReader.ReadInt32))
            '//On lis ici notre "String 1"
            Dim MString As New StringBuilder
            ' Reads one byte fewer than the stored length, so 6 gives five characters, and the
            ' 8-byte skip counts from there.
            For Inc1 = 0 To (SizeOfString - 2)
                Dim tByte As Byte = MBinaryReader.ReadByte
                Dim tChar As Char = Convert.ToChar(tByte)
                MString.Append(tChar)

            Next
            '//on saute les vérificateur (tester) 
            MStreamReader.Seek(8, SeekOrigin.Current)
            MDataString.Add(MString.ToString)


            '//On lis maintenant le reste
            For Inc2 = 0 To (ListCharCount2 - 2)
                Dim MString2 As New StringBuilder

                ' Later strings keep their length in a single byte, so each declares at most 255.
                Dim SizeOfString2 As Integer = MBinaryReader.ReadByte
                For Inc1 = 0 To (SizeOfString2 - 2)
                    Dim tByte As Byte = MBinaryReader.ReadByte
                    Dim tChar As Char = Convert.ToChar(tByte)
                    MString2.Append(tChar)
                Next
                MDataString.Add(MString2.ToString)
                '//on saute les vérificateurs (tester) 
                MStreamReader.Seek(8, SeekOrigin.Current)
                MString2.Remove(0, MString2.Length)
            Next


            MString.Remove(0, MString.Length)
        Finally
            ' Closing in Finally releases the file even when a read runs past the end, and strings
            ' added before that stay in the list.
            MBinaryReader.Close()
            MStreamReader.Close()
        End Try
    End Sub

    '//Fonction servant a inverser l'ordre d'un table de byte... les bytes END deviennent LITTLE 
    Private Function ReverseBytes(ByVal inArray() As Byte) As Byte()
        Dim MTVariable As Byte
        Dim MEndpoint As Integer = inArray.Length - 1
        ' The bound is fixed at start while MEndpoint moves inward: for 4 bytes, 3 \ 2 = 1, so it
        ' swaps (0,3) then (1,2). The input array itself is changed.
        For MTBoucle As Integer = 0 To MEndpoint \ 2
            MTVariable = inArray(MTBoucle)
            inArray(MTBoucle) = inArray(MEndpoint)
            inArray(MEndpoint) = MTVariable
            MEndpoint -= 1
        Next
        Return inArray
    End Function

    '//On converti une table de 4 bytes en BigEndian
    Private Function ToBigEndian32(ByVal p0 As Int32) As Long
        Dim tempByteTable() As Byte = BitConverter.GetBytes(p0)
        tempByteTable = ReverseBytes(tempByteTable)
        ' On a little-endian machine, file bytes 00 00 01 02 come back as 258.
        Dim ReturnValue As Long = BitConverter.ToUInt32(tempByteTable, 0)
        Return ReturnValue
    End Function

    '//On converti une table de 2 bytes en BigEndian
    Private Function ToBigEndian16(ByVal p0 As Int16) As Long
        Dim tempByteTable() As Byte = BitConverter.GetBytes(p0)
        tempByteTable = ReverseBytes(tempByteTable)
        Dim ReturnValue As Long = BitConverter.ToUInt16(tempByteTable, 0)
        Return ReturnValue
    End Function

    Private Function ToBigEndianSingle(ByVal p0 As Int32) As Single
        Dim tempByteTable() As Byte = BitConverter.GetBytes(p0)
        tempByteTable = ReverseBytes(tempByteTable)
        ' The same reversed four bytes are read as a single-precision float.
        Dim ReturnValue As Single = BitConverter.ToSingle(tempByteTable, 0)
        Return ReturnValue
    End Function
End Module
