''' <summary>
''' Decodes records that begin at a file offset: two big-endian integers, eight skipped bytes, a
''' zero-terminated name, then as many entries as the second integer says, each a zero-terminated
''' name, three skipped bytes and a one-byte value. BRenderAnalyse and BRendertoTexte format one
''' such record into the shared MRender string. BRendertoTable decodes every record whose offset is
''' a key of Rw4Xb2Reader.BRender into the shared M_T table, and BRebderLine copies raw bytes into
''' BytFlux. Each call opens and closes its own stream, and BRendertoTable sizes M_T from the
''' BRender list, so that list must be filled before it is called.
''' </summary>
Module BRenderReader
    ''' <summary>
    ''' Text of the record formatted by the latest BRenderAnalyse or BRendertoTexte call; each call
    ''' replaces it.
    ''' </summary>
    Public MRender As String
    ''' <summary>
    ''' Raw bytes from the latest BRebderLine call; shorter than requested if the file ends first.
    ''' </summary>
    Public BytFlux As Byte()
    ''' <summary>
    ''' One row per key of Rw4Xb2Reader.BRender, in key order: column 0 holds the first entry's
    ''' value, column 1 the second's, and -1 marks a missing entry.
    ''' </summary>
    Public M_T(0, 1) As Integer
    ''' <summary>
    ''' Builds a space-separated summary: for a record named Mat with entries a=3 and b=7, MRender
    ''' becomes "Mat a: 3 b: 7", the trailing space removed by Trim.
    ''' </summary>
    Public Sub BRenderAnalyse(ByVal Adres As String, ByVal Ofset As Integer)
        Dim itemp As Byte
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        myFile.Seek(Ofset, System.IO.SeekOrigin.Begin)
        Dim typeCode, Nombre As Integer
        typeCode = ToBigEndian32(oBinaryreader.ReadInt32)
        Nombre = ToBigEndian32(oBinaryreader.ReadInt32)
        ' Skips the 8 bytes between the count and the name, so the name starts 16 bytes after
        ' Ofset.
        myFile.Seek(8, System.IO.SeekOrigin.Current)
        Dim MyStringBuilder As New System.Text.StringBuilder()
        Dim StrBuildStr As New System.Text.StringBuilder()
        ' Reads byte by byte up to and including the terminating zero; each byte becomes the char
        ' with the same code.
        Do
            itemp = oBinaryreader.ReadByte
            Dim MyChar As Char = Convert.ToChar(itemp)
            StrBuildStr.Append(MyChar)
        Loop While itemp <> 0
        ' Removes every non-word character, which drops the terminating NUL along with any spaces
        ' or punctuation in the name.
        Dim r As New System.Text.RegularExpressions.Regex("[\W]")
        Dim mycode As String = r.Replace(StrBuildStr.ToString, "")
        MyStringBuilder.Append(mycode)
        MyStringBuilder.Append(" ")
        ' With a count of zero or less no entries are read and MRender holds just the name.
        If Nombre > 0 Then
            For IndloopNomCode As Integer = 0 To Nombre - 1
                Dim StrBuildStrNom As New System.Text.StringBuilder()
                Do
                    itemp = oBinaryreader.ReadByte
                    Dim MyChar As Char = Convert.ToChar(itemp)
                    StrBuildStrNom.Append(MyChar)
                Loop While itemp <> 0
                Dim Valeur As Integer
                Dim rNom As New System.Text.RegularExpressions.Regex("[\W]")
                Dim mycodeNom As String = rNom.Replace(StrBuildStrNom.ToString, "")
                MyStringBuilder.Append(mycodeNom)
                MyStringBuilder.Append(": ")
                ' The value is the single byte after three skipped ones, so it always lies between
                ' 0 and 255.
                myFile.Seek(3, System.IO.SeekOrigin.Current)
                Valeur = oBinaryreader.ReadByte
                MyStringBuilder.Append(Valeur.ToString)
                MyStringBuilder.Append(" ")
            Next
        End If
        oBinaryreader.Close()
        myFile.Close()
        MRender = Trim(MyStringBuilder.ToString)
    End Sub
    ''' <summary>
    ''' Reads lg bytes starting one byte before Ofset, so Ofset = 1 starts at the first byte of the
    ''' file.
    ''' </summary>
    Public Sub BRebderLine(ByVal Adres As String, ByVal Ofset As Integer, ByVal lg As Integer)
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        myFile.Seek(Ofset - 1, System.IO.SeekOrigin.Begin)
        BytFlux = oBinaryreader.ReadBytes(lg)
        oBinaryreader.Close()
        myFile.Close()
    End Sub

    ''' <summary>
    ''' Same decoding as BRenderAnalyse, but every part is followed by a semicolon and nothing is
    ''' trimmed: the Mat example gives "Mat;a;3;b;7;".
    ''' </summary>
    Public Sub BRendertoTexte(ByVal Adres As String, ByVal Ofset As Integer)
        Dim itemp As Byte
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        myFile.Seek(Ofset, System.IO.SeekOrigin.Begin)
        Dim typeCode, Nombre As Integer
        typeCode = ToBigEndian32(oBinaryreader.ReadInt32)
        Nombre = ToBigEndian32(oBinaryreader.ReadInt32)
        myFile.Seek(8, System.IO.SeekOrigin.Current)
        Dim MyStringBuilder As New System.Text.StringBuilder()
        Dim StrBuildStr As New System.Text.StringBuilder()
        Do
            itemp = oBinaryreader.ReadByte
            Dim MyChar As Char = Convert.ToChar(itemp)
            StrBuildStr.Append(MyChar)
        Loop While itemp <> 0
        Dim r As New System.Text.RegularExpressions.Regex("[\W]")
        Dim mycode As String = r.Replace(StrBuildStr.ToString, "")
        MyStringBuilder.Append(mycode)
        MyStringBuilder.Append(";")
        If Nombre > 0 Then
            For IndloopNomCode As Integer = 0 To Nombre - 1
                Dim StrBuildStrNom As New System.Text.StringBuilder()
                Do
                    itemp = oBinaryreader.ReadByte
                    Dim MyChar As Char = Convert.ToChar(itemp)
                    StrBuildStrNom.Append(MyChar)
                Loop While itemp <> 0
                Dim Valeur As Integer
                Dim rNom As New System.Text.RegularExpressions.Regex("[\W]")
                Dim mycodeNom As String = rNom.Replace(StrBuildStrNom.ToString, "")
                MyStringBuilder.Append(mycodeNom)
                MyStringBuilder.Append(";")
                myFile.Seek(3, System.IO.SeekOrigin.Current)
                Valeur = oBinaryreader.ReadByte
                MyStringBuilder.Append(Valeur.ToString)
                MyStringBuilder.Append(";")
            Next
        End If
        oBinaryreader.Close()
        myFile.Close()
        MRender = MyStringBuilder.ToString
    End Sub
    ''' <summary>
    ''' Fills M_T with the first two entry values of each record listed in Rw4Xb2Reader.BRender, row
    ''' ob1 matching the ob1-th key.
    ''' </summary>
    Public Sub BRendertoTable(ByVal Adres As String)
        Dim myFile As New System.IO.FileStream(Adres, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim oBinaryreader As New IO.BinaryReader(myFile)
        Array.Clear(M_T, 0, M_T.Length)
        ' ReDim without Preserve sizes M_T to one row per record and resets every cell to 0, so a
        ' row no branch below touches stays 0.
        ReDim M_T(Rw4Xb2Reader.BRender.Count - 1, 1)
        Dim itemp As Byte
        Dim typeCode, Nombre, PosId, ob1 As Integer
        For ob1 = 0 To Rw4Xb2Reader.BRender.Count - 1
            PosId = Rw4Xb2Reader.BRender.GetKey(ob1)
            myFile.Seek(PosId, System.IO.SeekOrigin.Begin)
            typeCode = ToBigEndian32(oBinaryreader.ReadInt32)
            Nombre = ToBigEndian32(oBinaryreader.ReadInt32)
            myFile.Seek(8, System.IO.SeekOrigin.Current)
            Dim MyStringBuilder As New System.Text.StringBuilder()
            Dim StrBuildStr As New System.Text.StringBuilder()
            Do
                itemp = oBinaryreader.ReadByte
                Dim MyChar As Char = Convert.ToChar(itemp)
                StrBuildStr.Append(MyChar)
            Loop While itemp <> 0
            Dim r As New System.Text.RegularExpressions.Regex("[\W]")
            Dim mycode As String = r.Replace(StrBuildStr.ToString, "")
            MyStringBuilder.Append(mycode)
            MyStringBuilder.Append(";")
            If Nombre > 0 Then
                For IndloopNomCode As Integer = 0 To Nombre - 1
                    Dim StrBuildStrNom As New System.Text.StringBuilder()
                    Do
                        itemp = oBinaryreader.ReadByte
                        Dim MyChar As Char = Convert.ToChar(itemp)
                        StrBuildStrNom.Append(MyChar)
                    Loop While itemp <> 0
                    Dim Valeur As Integer
                    Dim rNom As New System.Text.RegularExpressions.Regex("[\W]")
                    Dim mycodeNom As String = rNom.Replace(StrBuildStrNom.ToString, "")
                    MyStringBuilder.Append(mycodeNom)
                    MyStringBuilder.Append(";")
                    myFile.Seek(3, System.IO.SeekOrigin.Current)
                    Valeur = oBinaryreader.ReadByte
                    MyStringBuilder.Append(Valeur.ToString)
                    MyStringBuilder.Append(";")
                Next
                ' Splitting on semicolons gives the name, each entry's name and value, and an
                ' empty part after the trailing semicolon, so a record with n entries yields 2n +
                ' 2 parts and the first two values sit at indexes 2 and 4.
                Dim MyString As String = MyStringBuilder.ToString()
                Dim MyList As New List(Of String)
                Dim R1 As New System.Text.RegularExpressions.Regex("\s*[;]\s*")
                Dim vareg As String
                For Each vareg In R1.Split(MyString)
                    MyList.Add(vareg)
                Next
                ' The part count picks the columns: "Mat;a;3;b;7;" splits into six parts, so the
                ' row gets 3 and 7. Four parts (one entry) give the value and -1. A record with
                ' five or more entries gives 12 or more parts, matches no branch and keeps the
                ' zeros from the ReDim.
                If MyList.Count = 1 Then
                    M_T(ob1, 0) = -1
                    M_T(ob1, 1) = -1
                ElseIf MyList.Count = 2 Then
                    M_T(ob1, 0) = -1
                    M_T(ob1, 1) = -1
                ElseIf MyList.Count = 3 Then
                    Dim Indice As String = MyList(2).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = -1
                ElseIf MyList.Count = 4 Then
                    Dim Indice As String = MyList(2).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = -1
                ElseIf MyList.Count = 5 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                ElseIf MyList.Count = 6 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                ElseIf MyList.Count = 7 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                ElseIf MyList.Count = 8 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                ElseIf MyList.Count = 9 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                ElseIf MyList.Count = 10 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                ElseIf MyList.Count = 11 Then
                    Dim Indice As String = MyList(2).ToString
                    Dim Indice1 As String = MyList(4).ToString
                    M_T(ob1, 0) = CInt(Indice)
                    M_T(ob1, 1) = CInt(Indice1)
                End If
            Else
                ' A record with no entries gets -1 in both columns.
                M_T(ob1, 0) = -1
                M_T(ob1, 1) = -1
            End If
        Next
        oBinaryreader.Close()
        myFile.Close()
    End Sub
    ''' <summary>
    ''' Swaps from both ends toward the middle and returns the same array it was given, now
    ''' reversed.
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
    ''' Reinterprets a little-endian read of big-endian bytes as unsigned: 00 00 00 05 comes back as
    ''' 5.
    ''' </summary>
    Private Function ToBigEndian32(ByVal p0 As Integer) As Long
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToUInt32(bytes, 0)
    End Function
    ''' <summary>
    ''' Same byte swap for two bytes, returned as an unsigned value.
    ''' </summary>
    Private Function ToBigEndian16(ByVal p0 As Short) As Long
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToUInt16(bytes, 0)
    End Function
    ''' <summary>
    ''' Same swap, with the four bytes then read as a single-precision float.
    ''' </summary>
    Private Function ToBigEndianSingle(ByVal p0 As Integer) As Single
        Dim bytes() As Byte = BitConverter.GetBytes(p0)
        bytes = ReverseBytes(bytes)
        Return BitConverter.ToSingle(bytes, 0)
    End Function
End Module
