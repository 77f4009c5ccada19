' Keeps one block of mesh data from a binary file in module-level lists and writes edited values
' back in place. ReadPartOfile clears every list and reads Vnb vertex records of Fmt bytes each
' from offset VOf into parallel per-vertex lists. It then decodes the 16-bit index strip at IOf
' into three parallel index lists and pairs tu with tv into TextelFArray. WritePartOfile and
' WriteTextel reopen the file and overwrite only the positions or only the u,v pair of each
' record, so they expect the VOf and Fmt used for the read.
Imports System.IO
Module PartOfile
    ''' <summary>
    ''' One PointF per vertex, built from Tb_tu and Tb_tv at the end of ReadPartOfile; WriteTextel
    ''' writes from this list, not from Tb_tu and Tb_tv, so u,v edits must be made here.
    ''' </summary>
    Private my_TextelFArray As New List(Of PointF)
    Private my_Toppoint As New List(Of PointF)
    Private my_Frontpoint As New List(Of PointF)
    Private my_Sidepoint As New List(Of PointF)
    ''' <summary>
    ''' Entry i of Tb_x, Tb_y, Tb_z, Tb_tu, Tb_tv and colors belongs to vertex i of the block read
    ''' at VOf.
    ''' </summary>
    Private my_Tb_x As New List(Of Single)
    Private my_Tb_y As New List(Of Single)
    Private my_Tb_z As New List(Of Single)
    ''' <summary>
    ''' Entry k of Ind01, Ind02 and Ind03 together form one triangle of zero-based vertex indices
    ''' below Vnb.
    ''' </summary>
    Private my_Ind01 As New List(Of Integer)
    Private my_Ind02 As New List(Of Integer)
    Private my_Ind03 As New List(Of Integer)
    Private my_Tb_tu As New List(Of Single)
    Private my_Tb_tv As New List(Of Single)
    Private my_color As New List(Of Integer)
    Private my_fmt As Integer

    ''' <summary>
    ''' Each setter replaces the list object itself, and the next ReadPartOfile clears and refills
    ''' whichever list is assigned at that moment.
    ''' </summary>
    Public Property TextelFArray() As List(Of PointF)
        Get
            Return my_TextelFArray
        End Get
        Set(ByVal value As List(Of PointF))
            my_TextelFArray = value
        End Set
    End Property

    Public Property Top_pointF() As List(Of PointF)
        Get
            Return my_Toppoint
        End Get
        Set(ByVal Value As List(Of PointF))
            my_Toppoint = Value
        End Set
    End Property

    Public Property Front_pointF() As List(Of PointF)
        Get
            Return my_Frontpoint
        End Get
        Set(ByVal Value As List(Of PointF))
            my_Frontpoint = Value
        End Set
    End Property

    Public Property Side_pointF() As List(Of PointF)
        Get
            Return my_Sidepoint
        End Get
        Set(ByVal Value As List(Of PointF))
            my_Sidepoint = Value
        End Set
    End Property

    Public Property Tb_x() As List(Of Single)
        Get
            Return my_Tb_x
        End Get
        Set(ByVal Value As List(Of Single))
            my_Tb_x = Value
        End Set
    End Property

    Public Property Tb_y() As List(Of Single)
        Get
            Return my_Tb_y
        End Get
        Set(ByVal Value As List(Of Single))
            my_Tb_y = Value
        End Set
    End Property

    Public Property Tb_z() As List(Of Single)
        Get
            Return my_Tb_z
        End Get
        Set(ByVal Value As List(Of Single))
            my_Tb_z = Value
        End Set
    End Property

    Public Property Ind01() As List(Of Integer)
        Get
            Return my_Ind01
        End Get
        Set(ByVal Value As List(Of Integer))
            my_Ind01 = Value
        End Set
    End Property

    Public Property Ind02() As List(Of Integer)
        Get
            Return my_Ind02
        End Get
        Set(ByVal Value As List(Of Integer))
            my_Ind02 = Value
        End Set
    End Property

    Public Property Ind03() As List(Of Integer)
        Get
            Return my_Ind03
        End Get
        Set(ByVal Value As List(Of Integer))
            my_Ind03 = Value
        End Set
    End Property

    Public Property colors() As List(Of Integer)
        Get
            Return my_color
        End Get
        Set(ByVal Value As List(Of Integer))
            my_color = Value
        End Set
    End Property

    Public Property frmt() As Integer
        Get
            Return my_fmt
        End Get
        Set(ByVal Value As Integer)
            my_fmt = Value
        End Set
    End Property

    Public Property Tb_tu() As List(Of Single)
        Get
            Return my_Tb_tu
        End Get
        Set(ByVal Value As List(Of Single))
            my_Tb_tu = Value
        End Set
    End Property

    Public Property Tb_tv() As List(Of Single)
        Get
            Return my_Tb_tv
        End Get
        Set(ByVal Value As List(Of Single))
            my_Tb_tv = Value
        End Set
    End Property

    ''' <summary>
    ''' VOf and Vnb locate the vertex block, IOf and Inb locate the index strip, where Inb counts
    ''' 2-byte entries, and Fmt is the byte size of one vertex record.
    ''' </summary>
    Public Sub ReadPartOfile(ByVal Adres As String, ByVal VOf As Integer, ByVal Vnb As Integer, ByVal IOf As Integer, ByVal Inb As Integer, ByVal Fmt As Integer)
        Dim My_filename As String
        My_filename = Adres
        Dim V_X As Single, V_Y As Single, V_Z As Single
        Dim My_PositionDebut As Long
        Dim deuxieme As Long
        Dim A1 As Short, B1 As Short, C1 As Short, D1 As Short
        My_tb_x.Clear()
        My_tb_y.Clear()
        my_Tb_z.Clear()
        my_Tb_tu.Clear()
        my_Tb_tv.Clear()
        my_Ind01.Clear()
        my_Ind02.Clear()
        my_Ind03.Clear()
        my_color.Clear()
        my_TextelFArray.Clear()
        my_TopPoint.Clear()
        my_FrontPoint.Clear()
        my_SidePoint.Clear()
        ' The stream is closed in the Finally block even if a read throws; the exception still
        ' reaches the caller, and the lists stay partly filled.
        Dim m_stream As New FileStream(My_filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim br As New BinaryReader(m_stream)
        my_fmt = Fmt
        My_PositionDebut = VOf
        Try
            m_stream.Seek(My_PositionDebut, SeekOrigin.Begin)

            Select Case Fmt
                ' A 48-byte record holds three position floats, a color Int32, three floats, an
                ' Int32, the u,v pair and two Int32 values; only position, color and u,v are kept,
                ' and the other reads move the stream on.
                Case 48
                    For i = 0 To Vnb - 1
                        V_X = br.ReadSingle
                        V_Y = br.ReadSingle
                        V_Z = br.ReadSingle
                        Dim coul As Integer = br.ReadInt32
                        Dim n() As Single = {br.ReadSingle, br.ReadSingle, br.ReadSingle}
                        Dim couleur_secondaire As Integer = br.ReadInt32
                        Dim coord() As Single = {br.ReadSingle, br.ReadSingle}
                        Dim poids As Integer = br.ReadInt32
                        Dim poids2 As Integer = br.ReadInt32
                        My_tb_x.Add(V_X)
                        My_tb_y.Add(V_Y)
                        My_tb_z.Add(V_Z)
                        my_color.Add(coul)
                        my_Tb_tu.Add(coord(0))
                        my_Tb_tv.Add(coord(1))
                    Next
                ' A 40-byte record has the 48-byte layout without its last two Int32 values.
                Case 40
                    For i = 0 To Vnb - 1
                        V_X = br.ReadSingle
                        V_Y = br.ReadSingle
                        V_Z = br.ReadSingle
                        Dim coul As Integer = br.ReadInt32
                        Dim n() As Single = {br.ReadSingle, br.ReadSingle, br.ReadSingle}
                        Dim couleur_secondaire As Integer = br.ReadInt32
                        Dim coord() As Single = {br.ReadSingle, br.ReadSingle}
                        My_tb_x.Add(V_X)
                        My_tb_y.Add(V_Y)
                        My_tb_z.Add(V_Z)
                        my_color.Add(coul)
                        my_Tb_tu.Add(coord(0))
                        my_Tb_tv.Add(coord(1))
                    Next
                ' Any other size is read as position, color and u,v, which is 24 bytes, and then
                ' Fmt - 24 bytes are skipped; for Fmt 32, each record skips 8 bytes.
                Case Else
                    For i = 0 To Vnb - 1
                        V_X = br.ReadSingle
                        V_Y = br.ReadSingle
                        V_Z = br.ReadSingle
                        Dim coul As Integer = br.ReadInt32
                        Dim coord() As Single = {br.ReadSingle, br.ReadSingle}
                        My_tb_x.Add(V_X)
                        My_tb_y.Add(V_Y)
                        My_tb_z.Add(V_Z)
                        my_color.Add(coul)
                        my_Tb_tu.Add(coord(0))
                        my_Tb_tv.Add(coord(1))
                        m_stream.Seek(Fmt - 24, SeekOrigin.Current)
                    Next
            End Select
            m_stream.Seek(IOf, SeekOrigin.Begin)
            ' End offset of the strip: IOf 1000 with Inb 6 stops at 1012.
            deuxieme = IOf + Inb * 2
            ' Position checks after each read leave the loop as soon as the end offset is reached,
            ' so a tail too short for a triangle adds nothing.
            While m_stream.Position <> deuxieme
                ' ReadInt16 is signed, so a stored index above 32767 comes back negative and fails
                ' the > -1 test.
                A1 = br.ReadInt16
                Dim griffe_ind1 As Long = m_stream.Position
                If griffe_ind1 = deuxieme Then Exit While
                B1 = br.ReadInt16
                Dim griffe_ind2 As Long = m_stream.Position
                If griffe_ind2 = deuxieme Then Exit While
                C1 = br.ReadInt16
                ' A triangle is skipped if it has a negative index, an index past the last of the Vnb
                ' vertices or a repeated index. The strip still moves past it.
                If A1 > -1 And B1 > -1 And C1 > -1 And A1 < Vnb And B1 < Vnb And C1 < Vnb Then
                    If A1 <> B1 And B1 <> C1 And A1 <> C1 Then
                        ' For indices 0, 1, 2, 3 one pass stores (2, 1, 0) here and (1, 2, 3)
                        ' below.
                        my_ind01.Add(C1)
                        my_ind02.Add(B1)
                        my_ind03.Add(A1)
                    End If
                End If
                If m_stream.Position = deuxieme Then Exit While
                D1 = br.ReadInt16
                If D1 > -1 And B1 > -1 And C1 > -1 And D1 < Vnb And B1 < Vnb And C1 < Vnb Then
                    If B1 <> C1 And D1 <> B1 And C1 <> D1 Then
                        my_ind01.Add(B1)
                        my_ind02.Add(C1)
                        my_ind03.Add(D1)
                    End If
                End If
                ' Rewinding to just after B makes the next pass start one index later, rereading
                ' the old B, C and D as A, B and C.
                m_stream.Seek(griffe_ind2, SeekOrigin.Begin)
            End While
        Finally
            br.Close()
            m_stream.Close()
        End Try
        ' Runs after the file is closed; tu and tv hold one entry per vertex read, so TextelFArray
        ' gets Vnb points.
        For i = 0 To My_tb_tu.Count - 1
            my_TextelFArray.Add(New PointF(my_Tb_tu(i), my_Tb_Tv(i)))
        Next
    End Sub

    ''' <summary>
    ''' Overwrites only the three position floats of each record and leaves the other bytes as they
    ''' are. Writing starts at VOf, where ReadPartOfile reads the positions, and each record
    ''' advances Fmt bytes: 12 written plus Fmt - 12 skipped. Vnb must not exceed the entries in
    ''' Tb_x, Tb_y and Tb_z.
    ''' </summary>
    Public Sub WritePartOfile(ByVal Adres As String, ByVal VOf As Integer, ByVal Vnb As Integer, ByVal Fmt As Integer)
        ' The stream is opened and positioned before the Try, so a missing or locked file throws
        ' to the caller instead of showing the message.
        Dim m_stream As New FileStream(Adres, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim bw As New BinaryWriter(m_stream)
        m_stream.Seek(VOf, SeekOrigin.Begin)
        Try
            For i = 0 To Vnb - 1
                bw.Write(My_tb_x(i))
                bw.Write(My_tb_y(i))
                bw.Write(my_Tb_z(i))
                m_stream.Seek(Fmt - 12, SeekOrigin.Current)
            Next
        Catch ex As Exception
            ' Positions written before the failure, such as an index past the lists, stay in the
            ' file.
            MsgBox("Can't write file" & vbCrLf & ex.Message)
            bw.Close()
            m_stream.Close()
            Exit Sub
        End Try
        bw.Close()
        m_stream.Close()
    End Sub


    ''' <summary>
    ''' Puts each u,v pair from TextelFArray back at the offset ReadPartOfile read it from and
    ''' leaves every other byte of the record untouched.
    ''' </summary>
    Public Sub WriteTextel(ByVal Adres As String, ByVal VOf As Integer, ByVal Vnb As Integer, ByVal Fmt As Integer)
        Dim m_stream As New FileStream(Adres, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim bw As New BinaryWriter(m_stream)
        m_stream.Seek(VOf, SeekOrigin.Begin)
        Try
            Select Case Fmt
                Case 48
                    For i = 0 To Vnb - 1
                        ' Skips position, color, three floats and an Int32, which is 32 bytes, to
                        ' reach the u,v pair.
                        m_stream.Seek(32, SeekOrigin.Current)
                        bw.Write(my_TextelFArray(i).X)
                        bw.Write(my_TextelFArray(i).Y)
                        ' The two Int32 values after the pair are kept, so each record advances
                        ' 32 + 8 + 8 = 48 bytes.
                        m_stream.Seek(8, SeekOrigin.Current)
                    Next
                Case 40
                    For i = 0 To Vnb - 1
                        ' In a 40-byte record the pair is the last 8 bytes, so writing it ends at
                        ' the next record.
                        m_stream.Seek(32, SeekOrigin.Current)
                        bw.Write(my_TextelFArray(i).X)
                        bw.Write(my_TextelFArray(i).Y)
                    Next
                Case Else
                    For i = 0 To Vnb - 1
                        ' Skips position and color, which is 16 bytes; after the pair, Fmt - 24
                        ' more bytes reach the next record.
                        m_stream.Seek(16, SeekOrigin.Current)
                        bw.Write(my_TextelFArray(i).X)
                        bw.Write(my_TextelFArray(i).Y)
                        m_stream.Seek(Fmt - 24, SeekOrigin.Current)
                    Next
            End Select
        Catch ex As Exception
            ' An index past the end of TextelFArray also lands here, and the pairs already written
            ' remain.
            MsgBox("Can't write Textel" & vbCrLf & ex.Message)
            bw.Close()
            m_stream.Close()
            Exit Sub
        End Try
        bw.Close()
        m_stream.Close()
    End Sub

    ''' <summary>
    ''' Keeps the low three bytes of col, taken in the machine's byte order, and RGB packs them back
    ''' as R + 256·G + 65536·B. On a little-endian machine &amp;H80112233 gives R=&amp;H33,
    ''' G=&amp;H22, B=&amp;H11 and returns &amp;H112233, so the top byte is dropped.
    ''' </summary>
    Private Function ConvertColor(ByVal col As Integer) As Integer
        Dim bufferCouleur() As Byte = BitConverter.GetBytes(col)
        Dim R As Integer = bufferCouleur(0)
        Dim G As Integer = bufferCouleur(1)
        Dim B As Integer = bufferCouleur(2)
        Dim nb As Integer = RGB(R, G, B)
        Return nb
    End Function
End Module
