Imports System.IO
Imports System.Text

''' <summary>
''' Shared state for one O model file at a time, read for the Import O part tab. The layout this
''' module reads (all numbers little-endian Int32, names ASCII padded with zero bytes):
''' Header, 64 bytes: internal name (24 bytes); counts of parts, FSH names, groups, blocks and
''' block variations; lengths of the part, FSH, group, block and part-block tables.
''' The five tables follow the header in that order, each where the one before ends:
''' part table, 40 bytes a part, parts stored group after group: name (16), vertex count,
''' index count, vertex record size (48, 40 or another stride, as PartOfile.ReadPartOfile reads
''' it), FSH name number, render offset, render length.
''' FSH table, 16 bytes a name. Group table, 20 bytes a group: name (16), number of parts.
''' Block table, 20 bytes a block: name (16), offset counted from byte 64, the end of the
''' header. Part-block table, 8 bytes a part: block numbers of its vertex block and index block.
''' A vertex block holds the part's vertex records; an index block its 16-bit strip indices.
''' Blocks lie in part order, each vertex block before its index block, so the block offsets of
''' the parts grow with the part number.
''' </summary>
Module oFileAccess
    Public o_FileNameInternal As String = ""
    Public o_NombreDePart, o_NombreDeFSHName, o_NombreDeGroup, o_NombreDeBlock, o_BlockVariations As Integer
    Public o_RDAllPartsLengh, o_RDFshLengh, o_RDGroupLengh, o_RDBlockLengh, o_RDDepPartsLengh As Integer
    Public o_GroupStringList As New List(Of String)
    Public o_GroupList As New List(Of Integer)
    Public o_PartStringList As New List(Of String)
    ''' <summary>
    ''' Two entries a part, its vertex block then its index block: key the block offset as stored
    ''' (from byte 64), value the block name.
    ''' </summary>
    Public o_SortLstring As New SortedList

    Public o_SelectPart, o_SelectVerticeOffset, o_SelectIndiceOffset, o_SelectVerticeNb, o_SelectIndiceNb As Integer
    Public o_SelectRenderOffset, o_SelectRenderLengh, o_SelectPartFormat As Integer
    Public o_SelectFSHname As String = ""

    Public Sub o_NetClasse()
        o_GroupStringList.Clear() : o_GroupList.Clear() : o_PartStringList.Clear() : o_SortLstring.Clear()
        o_FileNameInternal = "" : o_SelectFSHname = ""
        o_NombreDePart = 0 : o_NombreDeFSHName = 0 : o_NombreDeGroup = 0 : o_NombreDeBlock = 0 : o_BlockVariations = 0
        o_RDAllPartsLengh = 0 : o_RDFshLengh = 0 : o_RDGroupLengh = 0 : o_RDBlockLengh = 0 : o_RDDepPartsLengh = 0
        o_SelectPart = 0 : o_SelectVerticeOffset = 0 : o_SelectIndiceOffset = 0 : o_SelectVerticeNb = 0 : o_SelectIndiceNb = 0
        o_SelectRenderOffset = 0 : o_SelectRenderLengh = 0 : o_SelectPartFormat = 0
    End Sub

    Public Sub o_Oreader(ByVal Adres As String)
        Dim leStream As New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim lebr As New BinaryReader(leStream)
        o_FileNameInternal = ReadName(lebr, 24)
        o_NombreDePart = lebr.ReadInt32
        o_NombreDeFSHName = lebr.ReadInt32
        o_NombreDeGroup = lebr.ReadInt32
        o_NombreDeBlock = lebr.ReadInt32
        o_BlockVariations = lebr.ReadInt32
        o_RDAllPartsLengh = lebr.ReadInt32
        o_RDFshLengh = lebr.ReadInt32
        o_RDGroupLengh = lebr.ReadInt32
        o_RDBlockLengh = lebr.ReadInt32
        o_RDDepPartsLengh = lebr.ReadInt32

        For i As Integer = 0 To o_NombreDePart - 1
            leStream.Seek(64 + i * 40, SeekOrigin.Begin)
            o_PartStringList.Add(ReadName(lebr, 16))
        Next
        Dim TableGroup As Integer = 64 + o_RDAllPartsLengh + o_RDFshLengh
        leStream.Seek(TableGroup, SeekOrigin.Begin)
        For i As Integer = 0 To o_NombreDeGroup - 1
            o_GroupStringList.Add(ReadName(lebr, 16))
            o_GroupList.Add(lebr.ReadInt32)
        Next
        Dim TableBlock As Integer = TableGroup + o_RDGroupLengh
        For i As Integer = 0 To o_NombreDePart - 1
            leStream.Seek(TableBlock + o_RDBlockLengh + i * 8, SeekOrigin.Begin)
            Dim Blocks() As Integer = {lebr.ReadInt32, lebr.ReadInt32}
            For Each Block As Integer In Blocks
                leStream.Seek(TableBlock + Block * 20, SeekOrigin.Begin)
                Dim BlockName As String = ReadName(lebr, 16)
                o_SortLstring.Add(lebr.ReadInt32, BlockName)
            Next
        Next
        lebr.Close()
        leStream.Close()
    End Sub

    ''' <summary>
    ''' Reads the record of part PartDansGroupe of group Groupe, after o_Oreader read the same file.
    ''' The two offsets are file offsets (stored offset + 64).
    ''' </summary>
    Public Sub o_AfterSelected(ByVal Adres As String, ByVal Groupe As Integer, ByVal PartDansGroupe As Integer)
        o_SelectPart = PartDansGroupe
        For j As Integer = 0 To Groupe - 1
            o_SelectPart = o_SelectPart + o_GroupList(j)
        Next
        Dim leStream As New FileStream(Adres, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim lebr As New BinaryReader(leStream)
        leStream.Seek(64 + o_SelectPart * 40 + 16, SeekOrigin.Begin)
        o_SelectVerticeNb = lebr.ReadInt32
        o_SelectIndiceNb = lebr.ReadInt32
        o_SelectPartFormat = lebr.ReadInt32
        Dim Fsh As Integer = lebr.ReadInt32
        o_SelectRenderOffset = lebr.ReadInt32
        o_SelectRenderLengh = lebr.ReadInt32
        leStream.Seek(64 + o_RDAllPartsLengh + Fsh * 16, SeekOrigin.Begin)
        o_SelectFSHname = ReadName(lebr, 16)
        Dim TableBlock As Integer = 64 + o_RDAllPartsLengh + o_RDFshLengh + o_RDGroupLengh
        leStream.Seek(TableBlock + o_RDBlockLengh + o_SelectPart * 8, SeekOrigin.Begin)
        Dim VBlock As Integer = lebr.ReadInt32
        Dim IBlock As Integer = lebr.ReadInt32
        leStream.Seek(TableBlock + VBlock * 20 + 16, SeekOrigin.Begin)
        o_SelectVerticeOffset = lebr.ReadInt32 + 64
        leStream.Seek(TableBlock + IBlock * 20 + 16, SeekOrigin.Begin)
        o_SelectIndiceOffset = lebr.ReadInt32 + 64
        lebr.Close()
        leStream.Close()
    End Sub

    Private Function ReadName(ByVal br As BinaryReader, ByVal Longueur As Integer) As String
        Return Encoding.ASCII.GetString(br.ReadBytes(Longueur)).TrimEnd(Chr(0))
    End Function
End Module
