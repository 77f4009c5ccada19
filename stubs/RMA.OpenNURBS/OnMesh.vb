' Stand-in for the openNURBS .NET toolkit (RMA.OpenNURBS), built over the Rhino3dm package.
' Holds only the members that read3dmtoO, writeOto3dm and TransformMesh call.
Imports Rhino.Geometry

Namespace RMA.OpenNURBS

    Public Structure On3dPoint
        Public x, y, z As Double

        Friend Function ToRhino() As Point3d
            Return New Point3d(x, y, z)
        End Function
    End Structure

    Public Structure On3dVector
        Public x, y, z As Double

        ''' <summary>
        ''' Returns nothing here, whereas openNURBS's Unitize returns a Boolean telling whether the
        ''' vector could be unitized.
        ''' </summary>
        Public Sub Unitize()
            Dim v As Vector3d = ToRhino()
            v.Unitize()
            x = v.X
            y = v.Y
            z = v.Z
        End Sub

        Friend Function ToRhino() As Vector3d
            Return New Vector3d(x, y, z)
        End Function
    End Structure

    Public Structure On3fPoint
        Public x, y, z As Single
    End Structure

    Public Structure On2fPoint
        Public x, y As Single
    End Structure

    ''' <summary>A face of four vertex indices; a triangle repeats its third index in vi(3).</summary>
    Public Class OnMeshFace
        Public vi As Integer()

        Friend Sub New(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
            vi = {a, b, c, d}
        End Sub

        Public Function IsTriangle() As Boolean
            Return vi(2) = vi(3)
        End Function

        Public Function IsQuad() As Boolean
            Return vi(2) <> vi(3)
        End Function
    End Class

    Public Class ArrayOnMeshFace
        Inherits List(Of OnMeshFace)
    End Class

    Public Interface IOnObject
    End Interface

    Public MustInherit Class OnObject
        Implements IOnObject

        Public Shared Function ConstCast(ByVal o As IOnObject) As OnObject
            Return TryCast(o, OnObject)
        End Function
    End Class

    ''' <summary>Geometry of a model object; meshes are OnMesh, other geometry stays a plain OnGeometry.</summary>
    Public Class OnGeometry
        Inherits OnObject

        Public Shared Shadows Function ConstCast(ByVal o As IOnObject) As OnGeometry
            Return TryCast(o, OnGeometry)
        End Function
    End Class

    Public Interface IOnMesh
        ReadOnly Property m_F As ArrayOnMeshFace
        ReadOnly Property m_T As List(Of On2fPoint)
        Function VertexCount() As Integer
        Function FaceCount() As Integer
        Function TriangleCount() As Integer
        Function QuadCount() As Integer
        Function HasTextureCoordinates() As Boolean
    End Interface

    ''' <summary>
    ''' A mesh kept in lists: vertices m_V, faces m_F, texture coordinates m_T and vertex normals.
    ''' The operations that change its shape hand the mesh to Rhino.Geometry.Mesh and take it back.
    ''' </summary>
    Public Class OnMesh
        Inherits OnGeometry
        Implements IOnMesh

        Public ReadOnly Property m_V As New List(Of On3fPoint)
        Public ReadOnly Property m_F As New ArrayOnMeshFace Implements IOnMesh.m_F
        Public ReadOnly Property m_T As New List(Of On2fPoint) Implements IOnMesh.m_T
        Private ReadOnly m_N As New List(Of Vector3f)

        ''' <summary>Empty mesh with room for the given faces and vertices (and normals, texture coordinates when asked).</summary>
        Public Sub New(ByVal face_capacity As Integer, ByVal vertex_capacity As Integer, ByVal bHasVertexNormals As Boolean, ByVal bHasTextureCoordinates As Boolean)
            m_F.Capacity = face_capacity
            m_V.Capacity = vertex_capacity
            If bHasVertexNormals Then m_N.Capacity = vertex_capacity
            If bHasTextureCoordinates Then m_T.Capacity = vertex_capacity
        End Sub

        ''' <summary>Copy of src.</summary>
        Public Sub New(ByVal src As IOnMesh)
            Dim s As OnMesh = DirectCast(src, OnMesh)
            m_V.AddRange(s.m_V)
            m_T.AddRange(s.m_T)
            m_N.AddRange(s.m_N)
            For Each f As OnMeshFace In s.m_F
                m_F.Add(New OnMeshFace(f.vi(0), f.vi(1), f.vi(2), f.vi(3)))
            Next
        End Sub

        Friend Sub New(ByVal m As Mesh)
            Load(m)
        End Sub

        Public Shared Shadows Function ConstCast(ByVal o As IOnObject) As OnMesh
            Return TryCast(o, OnMesh)
        End Function

        ' SetVertex, SetTextureCoord and SetTriangle replace entry i, or append when i is the count.
        Public Sub SetVertex(ByVal i As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Dim p As New On3fPoint With {.x = CSng(x), .y = CSng(y), .z = CSng(z)}
            ' Any i above the count also appends here, and a negative i throws, while openNURBS's
            ' SetVertex returns False and leaves the mesh unchanged in both cases. SetTextureCoord
            ' and SetTriangle below behave the same way, and none of the three returns the Boolean
            ' that openNURBS returns.
            If i < m_V.Count Then m_V(i) = p Else m_V.Add(p)
        End Sub

        Public Sub SetTextureCoord(ByVal i As Integer, ByVal s As Double, ByVal t As Double)
            Dim p As New On2fPoint With {.x = CSng(s), .y = CSng(t)}
            If i < m_T.Count Then m_T(i) = p Else m_T.Add(p)
        End Sub

        Public Sub SetTriangle(ByVal i As Integer, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer)
            Dim f As New OnMeshFace(a, b, c, c)
            If i < m_F.Count Then m_F(i) = f Else m_F.Add(f)
        End Sub

        Public Function VertexCount() As Integer Implements IOnMesh.VertexCount
            Return m_V.Count
        End Function

        Public Function FaceCount() As Integer Implements IOnMesh.FaceCount
            Return m_F.Count
        End Function

        Public Function TriangleCount() As Integer Implements IOnMesh.TriangleCount
            Return m_F.Where(Function(f) f.IsTriangle()).Count()
        End Function

        Public Function QuadCount() As Integer Implements IOnMesh.QuadCount
            Return m_F.Where(Function(f) f.IsQuad()).Count()
        End Function

        Public Function HasTextureCoordinates() As Boolean Implements IOnMesh.HasTextureCoordinates
            Return m_T.Count > 0 AndAlso m_T.Count = m_V.Count
        End Function

        Public Function HasVertexNormals() As Boolean
            Return m_N.Count > 0 AndAlso m_N.Count = m_V.Count
        End Function

        Public Function IsValid() As Boolean
            Using m As Mesh = ToRhino()
                Return m.IsValid
            End Using
        End Function

        ''' <summary>Rotates by angle radians about axis through center.</summary>
        Public Sub Rotate(ByVal angle As Double, ByVal axis As On3dVector, ByVal center As On3dPoint)
            Apply(Sub(m) m.Rotate(angle, axis.ToRhino(), center.ToRhino()))
        End Sub

        ''' <summary>Scales about the origin.</summary>
        Public Sub Scale(ByVal s As Double)
            Apply(Sub(m) m.Scale(s))
        End Sub

        ''' <summary>Reverses the winding of every face.</summary>
        Public Sub FlipFaceOrientation()
            Apply(Sub(m) m.Flip(False, False, True))
        End Sub

        ''' <summary>dir 0 reverses the first texture coordinate, 1 the second.</summary>
        Public Sub ReverseTextureCoordinates(ByVal dir As Integer)
            Apply(Sub(m) m.TextureCoordinates.ReverseTextureCoordinates(dir))
        End Sub

        Public Sub ConvertTrianglesToQuads(ByVal angle_tol_radians As Double, ByVal min_diagonal_length_ratio As Double)
            Apply(Sub(m) m.Faces.ConvertTrianglesToQuads(angle_tol_radians, min_diagonal_length_ratio))
        End Sub

        Public Sub ComputeVertexNormals()
            Apply(Sub(m) m.Normals.ComputeNormals())
        End Sub

        Friend Function ToRhino() As Mesh
            Dim m As New Mesh
            For Each p As On3fPoint In m_V
                m.Vertices.Add(p.x, p.y, p.z)
            Next
            For Each f As OnMeshFace In m_F
                m.Faces.AddFace(New MeshFace(f.vi(0), f.vi(1), f.vi(2), f.vi(3)))
            Next
            For Each t As On2fPoint In m_T
                m.TextureCoordinates.Add(t.x, t.y)
            Next
            For Each n As Vector3f In m_N
                m.Normals.Add(n)
            Next
            Return m
        End Function

        Private Sub Load(ByVal m As Mesh)
            m_V.Clear()
            m_F.Clear()
            m_T.Clear()
            m_N.Clear()
            For i As Integer = 0 To m.Vertices.Count - 1
                Dim p As Point3f = m.Vertices(i)
                m_V.Add(New On3fPoint With {.x = p.X, .y = p.Y, .z = p.Z})
            Next
            For i As Integer = 0 To m.Faces.Count - 1
                Dim f As MeshFace = m.Faces(i)
                m_F.Add(New OnMeshFace(f.A, f.B, f.C, f.D))
            Next
            For i As Integer = 0 To m.TextureCoordinates.Count - 1
                Dim t As Point2f = m.TextureCoordinates(i)
                m_T.Add(New On2fPoint With {.x = t.X, .y = t.Y})
            Next
            For i As Integer = 0 To m.Normals.Count - 1
                m_N.Add(m.Normals(i))
            Next
        End Sub

        Private Sub Apply(ByVal op As Action(Of Mesh))
            Using m As Mesh = ToRhino()
                op(m)
                Load(m)
            End Using
        End Sub
    End Class

End Namespace
