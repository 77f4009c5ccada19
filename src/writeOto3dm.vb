Imports System.IO

Imports RMA.OpenNURBS


Module writeOto3dm


    Private my_texture As String
    Private my_tpName As String
    Private partnumber As Integer


    ''' <summary>
    ''' text names both the texture file (text + ".bmp") and the object. These are kept in module
    ''' fields that WriteMesh and writeMeshFile read, so calls must not overlap.
    ''' </summary>
    Sub write3dm(ByVal filename As String, ByVal text As String, ByVal part As Integer)

        Dim version As Integer = 4
        Dim rc As Boolean
        partnumber = part
        my_tpName = text
        my_texture = text + ".bmp"
        Dim fp As OnFileHandle = OnUtil.OpenFile(filename, "wb")
        Try
            ' Write the mesh
            rc = WriteMesh(fp, version)
        Finally
            ' Close the file
            OnUtil.CloseFile(fp)
        End Try

        ' The file is closed whether or not writing succeeded. The outcome is reported only
        ' through the message box.
        If rc Then
            MsgBox("Successfully wrote " + filename)
        Else
            MsgBox("Errors while writing " + filename)
        End If


    End Sub


    ' Writes the triangle mesh read from the model file to an openNURBS 3dm file.


    Function WriteMesh(ByVal fp As OnFileHandle, ByVal version As Integer) As Boolean

        Dim bReturnValue As Boolean

        Dim m_v As Integer
        Dim m_f As Integer
        Dim vi As Integer
        Dim vj As Integer
        Dim vk As Integer
        Dim mat As OnMaterial
        Dim texture As OnTexture
        Dim OnVector3D As On3dVector
        ' The label text is converted to Integer, and non-numeric text throws.
        Dim tp_w As Integer = Form1.TSSLabelTexture.Text
        Dim vertex As On3dPoint



        Dim textureCount As Boolean
        Dim Normals As Boolean
        Dim tabVert As New VerticeReader
        tabVert.InitTabV(Form1.TSSLabel1.Text, Form1.Ps_Txb01.Text, 2012)
        Dim tabIndice As New IndiceReader
        tabIndice.InitTab(Form1.TSSLabel1.Text, Form1.Ps_Txb02.Text)

        Normals = True
        textureCount = True

        Dim ntcount As Integer = tabVert.tabx.Count
        ' / yields a Double that is rounded to Integer. For example, 7 indices give 3.5, which
        ' rounds to 4.
        Dim FacesCount As Integer = tabIndice.ind01.Count / 2

        OnVector3D = New On3dVector
        OnVector3D.x = 0
        OnVector3D.y = 0
        OnVector3D.z = 1
        vertex = New On3dPoint

        vertex.x = 0
        vertex.y = 0
        vertex.z = 0

        Dim mesh As New OnMesh(FacesCount, ntcount, Normals, textureCount)

        m_v = 0
        For k As Integer = 0 To tabVert.tabx.Count - 1

            Dim u, v, x, y, z As Double


            ' The file's z goes to y and its y goes to z. Changing this reorients the exported
            ' mesh.
            x = tabVert.tabx(k)
            y = tabVert.tabz(k)
            z = tabVert.taby(k)

            mesh.SetVertex(m_v, x, y, z)
            u = tabVert.tu(k)
            v = tabVert.tv(k)

            mesh.SetTextureCoord(m_v, u, v)

            m_v += 1
        Next

        m_f = 0

        For k As Integer = 0 To tabIndice.ind01.Count - 1

            vi = tabIndice.ind01(k)
            vj = tabIndice.ind02(k)
            vk = tabIndice.ind03(k)

            mesh.SetTriangle(m_f, vi, vj, vk)

            m_f += 1

        Next

        ' 0.0174533 radians is one degree, the angle tolerance for merging triangle pairs into
        ' quads.
        mesh.ConvertTrianglesToQuads(0.0174533, 0)
        ' Direction 1 reverses the v texture coordinate.
        mesh.ReverseTextureCoordinates(1)

        ' Rotates by pi about the z axis through the origin, which negates x and y.
        mesh.Rotate(Math.PI, OnVector3D, vertex)

        ' Define a material with a single bitmap texture.
        ' To attach the material, set index of material in the mesh attributes
        ' or in the object attributes.
        mat = New OnMaterial()
        ' Index 0 matches obj_attrs.m_material_index, since this is the only material passed to
        ' the table.
        mat.m_material_index = 0
        mat.m_ambient = New OnColor(40, 40, 40)
        mat.m_diffuse = New OnColor(220, 220, 220)
        mat.m_emission = New OnColor(0, 0, 0)
        mat.m_specular = New OnColor(180, 180, 180)
        ' Shine is set to 35% of the maximum.
        mat.SetShine(0.35 * OnMaterial.MaxShine)
        mat.SetTransparency(0)

        texture = New OnTexture()
        texture.m_filename = my_texture
        mat.AddTexture(texture)

        mat.m_material_name = "material " + my_tpName

        bReturnValue = False

        ' Check the mesh and add to the model if it's OK.
        If (mesh.IsValid()) Then

            ' Normals are computed only when the mesh has none yet.
            If Not mesh.HasVertexNormals() Then
                mesh.ComputeVertexNormals()
            End If
            ' The mesh is fine, add it to the model and write the file.

            ' Construct an attributes class to control the high level attributes of
            ' the object. This includes modes such as: visible, locked, wire frame color,
            ' object material, object name, decoration, ...
            ' The object type is filled in automatically.
            Dim obj_attrs As On3dmObjectAttributes = New On3dmObjectAttributes()
            obj_attrs.m_name = my_tpName
            ' Material source is set to the object, so the object uses material 0 rather than its
            ' layer's material.
            obj_attrs.m_material_index = 0
            obj_attrs.SetMaterialSource(IOn.object_material_source.material_from_object)


            ' Create the model
            bReturnValue = writeMeshFile(fp, version, "OpenNURBS write_mesh_with_material_example()",
                                      Nothing, {mat}, Nothing, Nothing, Nothing, {obj_attrs}, {mesh})

        End If

        Return bReturnValue
    End Function


    ' Write a Rhino .3dm file containing the given objects.
    ' OnMaterials are written to the material table, OnObjects are written to the
    ' object table, and OnLayers are written to the layer table.
    ' Returns:
    '  True if successful.
    '  False if unable to write the file.
    ' Parameters:
    '  fp - an open binary file.
    '  version - [in] Rhino file version to write.
    '  settings - [in] File settings.
    '  layer - [in] array of layers in the layer table of the model.
    '  material - [in] array of materials in the material table of the model.
    '  light - [in] array of lights in the light table.
    '  object_attributes - [in] array of attributes for objects in the objects parameter.
    '  objects - [in] array of objects to write.
    Function writeMeshFile(ByVal fp As OnFileHandle, ByVal version As Integer, ByVal sNotes As String, ByVal settings As IOn3dmSettings, ByVal material() As IOnMaterial, ByVal layer() As IOnLayer, ByVal light_attributes() As IOn3dmObjectAttributes, ByVal light() As OnLight, ByVal object_attributes() As IOn3dmObjectAttributes, ByVal objects() As OnObject) As Boolean
        Dim archive As OnBinaryArchive
        Dim layer0 As OnLayer
        Dim i, material_count, layer_count As Integer
        Dim xmodel As New OnXModel
        If (settings IsNot Nothing) Then
            xmodel.m_settings = New On3dmSettings(settings)
        End If


        material_count = 0
        If (material IsNot Nothing AndAlso material.Length > 0) Then
            material_count = material.Length
            xmodel.m_material_table.Reserve(material_count)

            For i = 0 To material_count - 1
                xmodel.m_material_table.Append(material(i))
            Next
        End If

        Dim rc As Boolean

        ' create a layer with index 0 and attach it to the object
        layer0 = New OnLayer()
        layer0.SetLayerIndex(0)
        layer0.SetLayerName("part " + CStr(partnumber) + " " + my_tpName)


        ' The default layer 0 replaces the layer list when none is given or the first entry is not
        ' index 0.
        If (layer Is Nothing OrElse 0 >= layer.Length OrElse 0 <> layer(0).LayerIndex()) Then
            Dim layers(0) As OnLayer
            layers(0) = layer0
            layer = layers
        End If

        ' Make sure the model has a layer 0 - necessary for older file versions.
        xmodel.m_layer_table.Reserve(layer.Length)
        layer_count = layer.Length
        For i = 0 To layer.Length - 1
            ' Layers must be indexed 0..n-1 in array order. At the first mismatch the loop stops,
            ' and that layer and all later ones are left out.
            If (layer(i).LayerIndex() <> i) Then
                MsgBox(String.Format("error: layer({0}).LayerIndex() == {1}\n", i, layer(i).LayerIndex()))
                layer_count = i
                Exit For
            End If

            ' -1 means no render material. Any other index must be below material_count.
            If (-1 > layer(i).RenderMaterialIndex() Or layer(i).RenderMaterialIndex() >= material_count) Then
                MsgBox(String.Format("error: layer({0}).RenderMaterialIndex() == {1}\n", i, layer(i).RenderMaterialIndex()))
                layer_count = i
                Exit For
            End If

            xmodel.m_layer_table.Append(layer(i))
        Next

        Dim render As OnXModel_RenderLight
        If (light IsNot Nothing) Then
            For i = 0 To light.Length - 1
                render = New OnXModel_RenderLight()
                render.m_light = light(i)
                If (light_attributes IsNot Nothing) Then
                    ' When given, light_attributes must have an entry for every light. The same
                    ' holds for object_attributes with objects.
                    render.m_attributes = New On3dmObjectAttributes(light_attributes(i))
                End If

                xmodel.m_light_table.Append(render)

            Next
        End If

        Dim [of] As OnXModel_Object
        If (objects IsNot Nothing) Then
            For i = 0 To objects.Length - 1
                [of] = New OnXModel_Object()
                [of].m_object = objects(i)
                If (object_attributes IsNot Nothing) Then
                    [of].m_attributes = New On3dmObjectAttributes(object_attributes(i))
                End If
                xmodel.m_object_table.Append([of])
            Next
        End If

        archive = New OnBinaryFile(IOn.archive_mode.write3dm, fp)

        ' Polish runs before validation and writing so the model's tables are made consistent
        ' first.
        xmodel.Polish()
        If (xmodel.IsValid()) Then
            rc = True
        End If

        rc = xmodel.Write(archive, version)

        writeMeshFile = rc


    End Function


    ''' <summary>
    ''' Returns the angle between two vectors in radians. For example, orthogonal vectors give pi/2.
    ''' </summary>
    Function ON_3dVectorAngle(ByVal v0 As On3dVector, ByVal v1 As On3dVector) As Double

        v0.Unitize()
        v1.Unitize()
        Dim cos_angle As Double = OnUtil.ON_DotProduct(v0, v1)
        ' Rounding can push the dot product slightly outside [-1, 1], where Acos returns NaN.
        If (cos_angle < -1) Then
            cos_angle = -1
        Else
            If (cos_angle > 1) Then
                cos_angle = 1
            End If
        End If
        ON_3dVectorAngle = Math.Acos(cos_angle)

    End Function


    ''' <summary>
    ''' True for even numbers, including 0 and negative even numbers. For example, -3 Mod 2 is -1,
    ''' which gives False.
    ''' </summary>
    Function ISPAIR(ByVal Nb As Integer) As Boolean

        ISPAIR = (Nb Mod 2 = 0)

    End Function

End Module
