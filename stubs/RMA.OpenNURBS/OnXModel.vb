' Stand-in for the openNURBS .NET toolkit (RMA.OpenNURBS), built over the Rhino3dm package.
' Holds only the members that read3dmtoO, writeOto3dm and TransformMesh call.
Imports System.IO
Imports Rhino.FileIO

Namespace RMA.OpenNURBS

    Public NotInheritable Class IOn
        Public Enum archive_mode
            read3dm
            write3dm
        End Enum

        Public Enum object_material_source
            material_from_layer = Rhino.DocObjects.ObjectMaterialSource.MaterialFromLayer
            material_from_object = Rhino.DocObjects.ObjectMaterialSource.MaterialFromObject
        End Enum
    End Class

    ''' <summary>An open file, as fopen gives it.</summary>
    Public NotInheritable Class OnFileHandle
        Friend ReadOnly Stream As FileStream

        Friend Sub New(ByVal s As FileStream)
            Stream = s
        End Sub
    End Class

    Public NotInheritable Class OnUtil
        ''' <summary>Opens path for reading ("rb") or writing ("wb"); Nothing when it cannot be opened.</summary>
        Public Shared Function OpenFile(ByVal path As String, ByVal mode As String) As OnFileHandle
            Try
                If mode.StartsWith("w") Then
                    Return New OnFileHandle(New FileStream(path, FileMode.Create, FileAccess.Write, FileShare.ReadWrite))
                End If
                Return New OnFileHandle(New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Sub CloseFile(ByVal fp As OnFileHandle)
            fp.Stream.Close()
        End Sub

        Public Shared Function ON_DotProduct(ByVal a As On3dVector, ByVal b As On3dVector) As Double
            Return Rhino.Geometry.Vector3d.Multiply(a.ToRhino(), b.ToRhino())
        End Function
    End Class

    Public MustInherit Class OnBinaryArchive
        Friend ReadOnly Handle As OnFileHandle

        Friend Sub New(ByVal fp As OnFileHandle)
            Handle = fp
        End Sub
    End Class

    ''' <summary>An archive on a file opened with OnUtil.OpenFile, in the mode the file was opened for.</summary>
    Public Class OnBinaryFile
        Inherits OnBinaryArchive

        Public Sub New(ByVal mode As IOn.archive_mode, ByVal fp As OnFileHandle)
            MyBase.New(fp)
        End Sub
    End Class

    ''' <summary>A table of the model: m_count entries, indexed from 0.</summary>
    Public Class OnXModelTable(Of T)
        Inherits List(Of T)

        Public ReadOnly Property m_count As Integer
            Get
                Return Count
            End Get
        End Property

        Public Sub Reserve(ByVal n As Integer)
            If n > Capacity Then Capacity = n
        End Sub

        Public Sub Append(ByVal item As T)
            Add(item)
        End Sub
    End Class

    Public Class OnXModel_Object
        Public m_object As OnObject
        Public m_attributes As New On3dmObjectAttributes
    End Class

    Public Class OnXModel_RenderLight
        Public m_light As OnLight
        Public m_attributes As New On3dmObjectAttributes
    End Class

    Public Class OnXModel
        Public m_3dm_file_version As Integer
        Public m_file_length_big As Long
        Public m_settings As On3dmSettings
        Public ReadOnly m_material_table As New OnXModelTable(Of OnMaterial)
        Public ReadOnly m_linetype_table As New OnXModelTable(Of Rhino.DocObjects.Linetype)
        Public ReadOnly m_layer_table As New OnXModelTable(Of OnLayer)
        Public ReadOnly m_light_table As New OnXModelTable(Of OnXModel_RenderLight)
        Public ReadOnly m_group_table As New OnXModelTable(Of Rhino.DocObjects.Group)
        Public ReadOnly m_object_table As New OnXModelTable(Of OnXModel_Object)

        ''' <summary>
        ''' Reads the whole file of the archive into the tables. Lights go to the light table, every
        ''' other object to the object table; meshes become OnMesh, other geometry a plain OnGeometry.
        ''' </summary>
        Public Function Read(ByVal archive As OnBinaryArchive) As Boolean
            Dim s As FileStream = archive.Handle.Stream
            Dim bytes As New MemoryStream
            s.CopyTo(bytes)
            m_file_length_big = s.Length
            Using f As File3dm = File3dm.FromByteArray(bytes.ToArray())
                If f Is Nothing Then Return False
                m_3dm_file_version = f.ArchiveVersion
                For Each m As Rhino.DocObjects.Material In f.AllMaterials
                    m_material_table.Add(New OnMaterial(m))
                Next
                m_linetype_table.AddRange(f.AllLinetypes)
                For Each l As Rhino.DocObjects.Layer In f.AllLayers
                    m_layer_table.Add(New OnLayer(l))
                Next
                m_group_table.AddRange(f.AllGroups)
                For Each o As File3dmObject In f.Objects
                    If TypeOf o.Geometry Is Rhino.Geometry.Light Then
                        m_light_table.Add(New OnXModel_RenderLight With {.m_light = New OnLight, .m_attributes = New On3dmObjectAttributes(o.Attributes)})
                    ElseIf TypeOf o.Geometry Is Rhino.Geometry.Mesh Then
                        m_object_table.Add(New OnXModel_Object With {.m_object = New OnMesh(DirectCast(o.Geometry, Rhino.Geometry.Mesh)), .m_attributes = New On3dmObjectAttributes(o.Attributes)})
                    Else
                        m_object_table.Add(New OnXModel_Object With {.m_object = New OnGeometry, .m_attributes = New On3dmObjectAttributes(o.Attributes)})
                    End If
                Next
            End Using
            Return True
        End Function

        ''' <summary>Nothing to do: Rhino3dm keeps the tables consistent while it writes them.</summary>
        Public Sub Polish()
        End Sub

        ''' <summary>True when every mesh in the object table is valid.</summary>
        Public Function IsValid() As Boolean
            Return m_object_table.All(Function(o) Not TypeOf o.m_object Is OnMesh OrElse DirectCast(o.m_object, OnMesh).IsValid())
        End Function

        ''' <summary>
        ''' Writes the materials, layers and meshes of the tables to the archive's file as a .3dm of the
        ''' given version (lights, which hold nothing here, are not written).
        ''' </summary>
        Public Function Write(ByVal archive As OnBinaryArchive, ByVal version As Integer) As Boolean
            Using f As New File3dm
                For Each m As OnMaterial In m_material_table
                    f.AllMaterials.Add(m.ToRhino())
                Next
                For Each l As OnLayer In m_layer_table
                    f.AllLayers.Add(l.ToRhino())
                Next
                For Each o As OnXModel_Object In m_object_table
                    If TypeOf o.m_object Is OnMesh Then
                        Using m As Rhino.Geometry.Mesh = DirectCast(o.m_object, OnMesh).ToRhino()
                            f.Objects.AddMesh(m, o.m_attributes.ToRhino())
                        End Using
                    End If
                Next
                Dim bytes As Byte() = f.ToByteArray(New File3dmWriteOptions With {.Version = version})
                If bytes Is Nothing OrElse bytes.Length = 0 Then Return False
                archive.Handle.Stream.Write(bytes, 0, bytes.Length)
                Return True
            End Using
        End Function
    End Class

End Namespace
