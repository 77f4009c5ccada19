' Copies one part's raw vertex and index bytes from a source file into a small container, and
' later splits such a container into two temporary files. saveToTrx writes format, numeroPart and
' vertexLength as little-endian Int32 words, then the vertex bytes, then indLength and the index
' bytes. WriteTrx reads that same layout in that order, so the two have to change together.
Imports System.IO

Module SavePart

    ''' <summary>
    ''' vertexLength and indLength are byte counts, and vertexOf and indOf are absolute source
    ''' offsets. The destination is created or truncated. A length of 0 or less copies no bytes but
    ''' still writes its count.
    ''' </summary>
    Public Sub saveToTrx(ByVal numeroPart As Int32, ByVal vertexLength As Int32, ByVal indLength As Int32, ByVal lePathorig As String _
                  , ByVal lePathDest As String, ByVal vertexOf As Int32, ByVal indOf As Int32, ByRef format As Int32)

        Dim fsorig As New FileStream(lePathorig, FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        Dim br As New BinaryReader(fsorig)
        Dim fs As New FileStream(lePathDest, FileMode.Create)
        Dim w As New BinaryWriter(fs)

        Try
            w.Write(format)
            w.Write(numeroPart)
            w.Write(vertexLength)

            fsorig.Seek(vertexOf, SeekOrigin.Begin)

            Dim vertex As Byte
            ' The copy is byte by byte. A source shorter than vertexOf + vertexLength makes
            ' ReadByte throw EndOfStreamException, and the Finally still closes all four objects.
            For i As Int32 = 0 To (vertexLength - 1)
                vertex = br.ReadByte
                w.Write(vertex)
            Next

            w.Write(indLength)
            fsorig.Seek(indOf, SeekOrigin.Begin)

            Dim ind As Byte
            For i As Int32 = 0 To (indLength - 1)
                ind = br.ReadByte
                w.Write(ind)
            Next
        Finally
            br.Close()
            fsorig.Close()
            w.Close()
            fs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes to two fixed files under Documents\SW12; that folder must exist. FileMode.Create
    ''' empties them first. Returns False, after its message, when the part is of another format.
    ''' </summary>
    Public Function WriteTrx(ByVal lePathorig As String, ByRef format As Int32) As Boolean

        Dim fsorig As New FileStream(lePathorig, FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        Dim br As New BinaryReader(fsorig)

        Try
            Dim mydocumentspath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Dim myImportTXTFile As String
            Dim fs As FileStream
            Dim w As BinaryWriter

            ' Both temp files are opened before the format is checked, so a mismatch leaves both
            ' existing and empty.
            myImportTXTFile = mydocumentspath + "\SW12\Verticestemp.rtmp"
            fs = New FileStream(myImportTXTFile, FileMode.Create)
            w = New BinaryWriter(fs)

            Dim myindice As String
            Dim fsind As FileStream
            Dim windice As BinaryWriter

            myindice = mydocumentspath + "\SW12\Indicestemp.rtmp"
            fsind = New FileStream(myindice, FileMode.Create)
            windice = New BinaryWriter(fsind)

            Try
                fsorig.Seek(0, SeekOrigin.Begin)

                ' The container's first word has to equal the caller's format. format is passed
                ' ByRef but is never assigned here.
                Dim formatSelect As Int32 = br.ReadInt32
                ' numeroPart as written by saveToTrx; it is not used.
                Dim numeroPart As Int32 = br.ReadInt32

                If formatSelect = format Then ' partie vertice 

                    ' The counts are byte counts as saveToTrx wrote them. A truncated container
                    ' throws EndOfStreamException, and both Finally blocks run.
                    Dim vertexLength As Int32 = br.ReadInt32

                    Dim vertex As Byte
                    For i As Int32 = 0 To (vertexLength - 1)
                        vertex = br.ReadByte
                        w.Write(vertex)
                    Next

                    Dim indLength As Int32 = br.ReadInt32
                    Dim ind As Byte
                    For i As Int32 = 0 To (indLength - 1)
                        ind = br.ReadByte
                        windice.Write(ind)
                    Next

                Else
                    MsgBox("Imcompatible format")
                    ' Returning inside the inner Try still runs both Finally blocks, so the temp
                    ' writers and the source are closed before False reaches the caller.
                    Return False
                End If
            Finally
                w.Close()
                windice.Close()
                fsind.Close()
                fs.Close()
            End Try
        Finally
            br.Close()
            fsorig.Close()
        End Try
        Return True

    End Function

End Module
