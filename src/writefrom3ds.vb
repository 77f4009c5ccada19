' Opens the file for read-write, sets the main form's progress bar to nbV steps from zero, and
' seeks to offVdep, then closes the streams without writing anything.
Imports System.IO

Module Writefrom3ds

    Public Sub WriteVertexFrom3ds(ByVal Ad As String, ByVal nbV As Integer, ByVal forma As Integer, ByVal offVdep As Integer)

        Dim VR As BinaryReader
        Dim vw As BinaryWriter
        Dim mysr As New FileStream(Ad, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        VR = New BinaryReader(mysr)
        vw = New BinaryWriter(mysr)

        Form1.PgB1.Maximum = nbV
        Form1.PgB1.Value = 0
        Form1.PgB1.Step = 1

        mysr.Seek(offVdep, SeekOrigin.Begin)

        vw.Close()
        VR.Close()

    End Sub


End Module
