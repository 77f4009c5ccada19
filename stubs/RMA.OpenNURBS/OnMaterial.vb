' Stand-in for the openNURBS .NET toolkit (RMA.OpenNURBS), built over the Rhino3dm package.
' Holds only the members that read3dmtoO, writeOto3dm and TransformMesh call.
Imports System.Drawing
Imports Rhino.DocObjects

Namespace RMA.OpenNURBS

    Public Class OnColor
        Friend ReadOnly Value As Color

        Public Sub New(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
            Value = Color.FromArgb(r, g, b)
        End Sub
    End Class

    Public Interface IOnTexture
    End Interface

    Public Class OnTexture
        Implements IOnTexture

        Public m_filename As String = ""
    End Class

    Public Interface IOnMaterial
    End Interface

    ''' <summary>A material; colors left unset keep the Rhino3dm defaults when written.</summary>
    Public Class OnMaterial
        Implements IOnMaterial

        Public Shared ReadOnly MaxShine As Double = Material.MaxShine

        Public m_material_index As Integer
        Public m_material_name As String = ""
        Public m_ambient, m_diffuse, m_emission, m_specular As OnColor
        Private shine, transparency As Double
        Private ReadOnly textures As New List(Of OnTexture)

        Public Sub New()
        End Sub

        Friend Sub New(ByVal m As Material)
            ' Only the index and name are taken from a material that was read, so its colors,
            ' shine, transparency and textures stay at their defaults, whereas a material read by
            ' openNURBS keeps all of them.
            m_material_index = m.Index
            m_material_name = m.Name
        End Sub

        ''' <summary>0 to MaxShine.</summary>
        Public Sub SetShine(ByVal s As Double)
            ' The value is stored as given, while openNURBS's SetShine clamps it to the range 0 to
            ' MaxShine.
            shine = s
        End Sub

        ''' <summary>0 opaque to 1 transparent.</summary>
        Public Sub SetTransparency(ByVal t As Double)
            ' The value is stored as given, while openNURBS's SetTransparency clamps it to the
            ' range 0 to 1.
            transparency = t
        End Sub

        Public Sub AddTexture(ByVal t As IOnTexture)
            textures.Add(DirectCast(t, OnTexture))
        End Sub

        Friend Function ToRhino() As Material
            Dim m As New Material
            m.Name = m_material_name
            m.AmbientColor = If(m_ambient?.Value, m.AmbientColor)
            m.DiffuseColor = If(m_diffuse?.Value, m.DiffuseColor)
            m.EmissionColor = If(m_emission?.Value, m.EmissionColor)
            m.SpecularColor = If(m_specular?.Value, m.SpecularColor)
            m.Shine = shine
            m.Transparency = transparency
            For Each t As OnTexture In textures
                m.SetBitmapTexture(t.m_filename)
            Next
            Return m
        End Function
    End Class

    Public Interface IOnLayer
        Function LayerIndex() As Integer
        Function RenderMaterialIndex() As Integer
    End Interface

    Public Class OnLayer
        Implements IOnLayer

        Public m_name As String = ""
        Private index As Integer
        Private render_material_index As Integer = -1

        Public Sub New()
        End Sub

        Friend Sub New(ByVal l As Layer)
            m_name = l.Name
            index = l.Index
            render_material_index = l.RenderMaterialIndex
        End Sub

        Public Sub SetLayerIndex(ByVal i As Integer)
            index = i
        End Sub

        Public Sub SetLayerName(ByVal name As String)
            m_name = name
        End Sub

        Public Function LayerIndex() As Integer Implements IOnLayer.LayerIndex
            Return index
        End Function

        ''' <summary>-1 when the layer has no render material.</summary>
        Public Function RenderMaterialIndex() As Integer Implements IOnLayer.RenderMaterialIndex
            Return render_material_index
        End Function

        Friend Function ToRhino() As Layer
            Return New Layer With {.Name = m_name, .RenderMaterialIndex = render_material_index}
        End Function
    End Class

    Public Interface IOn3dmObjectAttributes
    End Interface

    Public Class On3dmObjectAttributes
        Implements IOn3dmObjectAttributes

        Public m_name As String = ""
        Public m_layer_index As Integer
        Public m_material_index As Integer = -1
        Private material_source As IOn.object_material_source = IOn.object_material_source.material_from_layer

        Public Sub New()
        End Sub

        ''' <summary>Copy of a.</summary>
        Public Sub New(ByVal a As IOn3dmObjectAttributes)
            Dim s As On3dmObjectAttributes = DirectCast(a, On3dmObjectAttributes)
            m_name = s.m_name
            m_layer_index = s.m_layer_index
            m_material_index = s.m_material_index
            material_source = s.material_source
        End Sub

        Friend Sub New(ByVal a As ObjectAttributes)
            m_name = a.Name
            m_layer_index = a.LayerIndex
            m_material_index = a.MaterialIndex
            material_source = a.MaterialSource
        End Sub

        Public Sub SetMaterialSource(ByVal s As IOn.object_material_source)
            material_source = s
        End Sub

        Friend Function ToRhino() As ObjectAttributes
            Return New ObjectAttributes With {.Name = m_name, .LayerIndex = m_layer_index, .MaterialIndex = m_material_index, .MaterialSource = material_source}
        End Function
    End Class

    Public Interface IOn3dmSettings
    End Interface

    ''' <summary>File settings; none of them is set by the callers, so there is nothing to copy.</summary>
    Public Class On3dmSettings
        Implements IOn3dmSettings

        Public Sub New(ByVal s As IOn3dmSettings)
        End Sub
    End Class

    ''' <summary>A light of the light table; the callers set none of its values.</summary>
    Public Class OnLight
    End Class

End Namespace
