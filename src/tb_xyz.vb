' Loads one mesh part from a binary file into parallel lists of vertex coordinates and triangle
' corners. The constructor does all the work. It reads VertNb vertices at stride NFormat from
' VertOff, then decodes IndNb 16-bit indices at IndOff as a triangle strip. It keeps only
' triangles whose three indices are distinct and lie in 0..VertNb-1. The six ArrayList properties
' expose the results, which are filled once at construction; a setter replaces a whole list.
Imports System.IO

Public Class tb_xyz

#Region " Declaration des proprietes "

    ''' <summary>
    ''' Entry k of sommet01, sommet02 and sommet03 together is triangle k, as Int16 vertex numbers
    ''' indexing tabx, taby and tabz.
    ''' </summary>
    Private my_sommet01 As New ArrayList
    Public Property sommet01() As ArrayList
        Get
            Return my_sommet01
        End Get
        Set(ByVal Value As ArrayList)
            my_sommet01 = Value
        End Set
    End Property

    Private my_sommet02 As New ArrayList
    Public Property sommet02() As ArrayList
        Get
            Return my_sommet02
        End Get
        Set(ByVal Value As ArrayList)
            my_sommet02 = Value
        End Set
    End Property

    Private my_sommet03 As New ArrayList
    Public Property sommet03() As ArrayList
        Get
            Return my_sommet03
        End Get
        Set(ByVal Value As ArrayList)
            my_sommet03 = Value
        End Set
    End Property

    ''' <summary>
    ''' Entry i of tabx, taby and tabz is vertex i, stored as a Single already divided by 100.
    ''' </summary>
    Private my_tabx As New ArrayList
    Public Property tabx() As ArrayList
        Get
            Return my_tabx
        End Get
        Set(ByVal Value As ArrayList)
            my_tabx = Value
        End Set
    End Property

    Private my_taby As New ArrayList
    Public Property taby() As ArrayList
        Get
            Return my_taby
        End Get
        Set(ByVal Value As ArrayList)
            my_taby = Value
        End Set
    End Property

    Private my_tabz As New ArrayList
    Public Property tabz() As ArrayList
        Get
            Return my_tabz
        End Get
        Set(ByVal Value As ArrayList)
            my_tabz = Value
        End Set
    End Property

#End Region

#Region " Methode objet "
    ' Constructeur 1
    Public Sub New(ByVal Adres As String, ByVal VertNb As Integer, ByVal IndNb As Integer _
                   , ByVal VertOff As Integer, ByVal IndOff As Integer, ByVal NFormat As Integer)
        my_tabx.Clear()
        my_taby.Clear()
        my_tabz.Clear()
        my_sommet01.Clear()
        my_sommet02.Clear()
        my_sommet03.Clear()

        Dim leStream As FileStream
        leStream = New FileStream(Adres, FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim lebr As BinaryReader = New BinaryReader(leStream)

        'obtenir les vertex de la part
        Try
            ' VertOff is an absolute byte offset into the file.
            leStream.Seek(VertOff, SeekOrigin.Begin)

            Dim x As Single
            Dim y As Single
            Dim z As Single

            ' Each vertex reads 12 bytes of little-endian floats and skips the rest of its stride:
            ' with NFormat 32, 20 bytes are skipped, so vertex i starts at VertOff + 32 * i.
            For i As Integer = 0 To (VertNb - 1)
                x = lebr.ReadSingle
                y = lebr.ReadSingle
                z = lebr.ReadSingle

                ' 100.0F keeps the division in Single: 250.0 in the file becomes 2.5.
                my_tabx.Add(x / 100.0F)
                my_taby.Add(y / 100.0F)
                my_tabz.Add(z / 100.0F)

                leStream.Seek((NFormat - 12), SeekOrigin.Current)
            Next

            leStream.Seek(IndOff, SeekOrigin.Begin)

            ' The byte just past the last index: IndOff 1000 and IndNb 6 give 1012. Each read is
            ' followed by a check against it, so the loop stops exactly there; with IndNb 0 the
            ' loop never runs.
            Dim borneMax As Integer = (IndOff + (IndNb * 2))

            Dim d As Int16
            Dim z1 As Int16
            Dim z2 As Int16
            Dim z3 As Int16
            Dim valeur As Integer
            Dim positionZ3 As Integer

            ' Strip decoding: indices i0 i1 i2 i3 give triangles (i2,i1,i0) and (i1,i2,i3). The
            ' seek at the end then returns to i2, so the next pass starts with z1 = i2. IndNb 4
            ' yields 2 triangles and IndNb 5 yields 3, that is IndNb - 2 before filtering.
            While borneMax <> CInt(leStream.Position)
                z1 = lebr.ReadInt16
                valeur = CInt(leStream.Position)
                If borneMax = valeur Then Exit While
                z2 = lebr.ReadInt16
                positionZ3 = CInt(leStream.Position)
                If borneMax = positionZ3 Then Exit While
                z3 = lebr.ReadInt16

                ' Drops triangles with an index below 0, past the last of the VertNb vertices or
                ' repeated.
                If (z1 > -1 And z2 > -1 And z3 > -1) AndAlso (z1 < VertNb And z2 < VertNb And z3 < VertNb) AndAlso (z1 <> z2 AndAlso z2 <> z3 AndAlso z3 <> z1) Then

                    ' Corners are stored in reverse read order, so this triangle and the one built
                    ' from d share one winding.
                    my_sommet01.Add(z3)
                    my_sommet02.Add(z2)
                    my_sommet03.Add(z1)

                End If

                valeur = CInt(leStream.Position)

                If borneMax = valeur Then Exit While

                d = lebr.ReadInt16
                ' Same filter as above, applied to the following triangle (z2, z3, d).
                If (d > -1 And z2 > -1 And z3 > -1) AndAlso (d < VertNb And z2 < VertNb And z3 < VertNb) AndAlso d <> z2 AndAlso z2 <> z3 AndAlso z3 <> d Then

                    my_sommet01.Add(z2)
                    my_sommet02.Add(z3)
                    my_sommet03.Add(d)

                End If
                ' Steps back to z3, so each pass advances the strip by two indices and z3 becomes
                ' the next pass's z1.
                leStream.Seek(positionZ3, SeekOrigin.Begin)

            End While
        Finally
            lebr.Close()
            leStream.Close()
        End Try

    End Sub

#End Region

End Class
