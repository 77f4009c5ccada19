' Copies a raw byte range between files. ExportPositions copies longueur bytes, starting at off in
' the given file, into a fixed temporary file under the user's Documents folder and recreates that
' file each time. ImportPositions copies the first longueurori bytes of one file over another,
' starting at offdes, and leaves the bytes around that range as they are.
Imports System.IO
Module Position
    Public Sub ExportPositions(ByVal path As String, ByVal off As Integer, ByVal longueur As Integer)
        Dim m_streamori As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim bw As New BinaryReader(m_streamori)
        Dim m_streamdes As New FileStream(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SW12\postion.tmp", FileMode.Create)
        Dim bwdes As New BinaryWriter(m_streamdes)
        Try
            Dim byteread As Byte
            m_streamori.Seek(off, SeekOrigin.Begin)
            For my_comp = 0 To longueur - 1
                byteread = bw.ReadByte
                bwdes.Write(byteread)
            Next
        Finally
            bw.Close()
            bwdes.Close()
            m_streamori.Close()
        End Try
    End Sub

    Public Sub ImportPositions(ByVal pathori As String, ByVal pathdes As String, ByVal offdes As Integer, ByVal longueurori As Integer)
        Dim m_streamoriTMP As New FileStream(pathori, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim bwTMP As New BinaryReader(m_streamoriTMP)
        Dim m_streamdes As New FileStream(pathdes, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        m_streamdes.Seek(offdes, SeekOrigin.Begin)
        m_streamoriTMP.Seek(0, SeekOrigin.Begin)
        Dim bwdes As New BinaryWriter(m_streamdes)
        Try
            Dim byteread As Byte
            ' If the source holds fewer than longueurori bytes, ReadByte throws
            ' EndOfStreamException, the bytes copied so far stay in the destination, and Finally
            ' still closes both files.
            For my_comp = 0 To longueurori - 1
                byteread = bwTMP.ReadByte
                bwdes.Write(byteread)
            Next
        Finally
            bwdes.Close()
            bwTMP.Close()
            m_streamdes.Close()
            m_streamoriTMP.Close()
        End Try
    End Sub


End Module
