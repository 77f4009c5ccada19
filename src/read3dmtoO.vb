' Reads a Rhino .3dm file with the OpenNURBS wrapper and shows its contents on Form1. Read3DMfile
' reads the whole model, shows its table counts, file version and length, and lists the layer
' names. read3DMLayer rereads the file and, for each mesh on one layer, lists its faces and its
' vertices after a half-turn about the z axis. read3DMLayer takes its object count from TextBox40,
' which Read3DMfile fills, so Read3DMfile must run first on the same file. Either method shows a
' message and returns when the file cannot be opened or read.
Imports RMA.OpenNURBS

Module read3dmtoO
    Dim model As New OnXModel

    ''' <summary>
    ''' Reads into a local model, so only the text placed on Form1 remains after the method returns.
    ''' </summary>
    Public Sub Read3DMfile(ByVal p As String)
        Dim archive As OnBinaryFile
        Dim handle As OnFileHandle
        Dim fileModel As New OnXModel
        handle = OnUtil.OpenFile(p, "rb")
        If handle Is Nothing Then
            MsgBox("  Unable to open file." & vbCrLf)
            Exit Sub
        End If

        ' Create a binary archive object and attach it to the file.
        archive = New OnBinaryFile(IOn.archive_mode.read3dm, handle)

        '   Read everything and store it in the model object

        Dim readOk As Boolean = fileModel.Read(archive)
        OnUtil.CloseFile(handle)
        If Not readOk Then
            MsgBox("  Unable to read file." & vbCrLf)
            Exit Sub
        End If

        Dim mgver As Integer = fileModel.m_3dm_file_version
        Dim filelength As Integer = fileModel.m_file_length_big

        Dim Compt1 As Integer = fileModel.m_material_table.m_count
        Dim Compt2 As Integer = fileModel.m_linetype_table.m_count
        Dim Compt3 As Integer = fileModel.m_layer_table.m_count
        Dim Compt4 As Integer = fileModel.m_light_table.m_count
        Dim Compt5 As Integer = fileModel.m_group_table.m_count
        Dim Compt6 As Integer = fileModel.m_object_table.m_count
        Form1.TextBox29.Text = Compt1.ToString
        Form1.TextBox30.Text = Compt2.ToString
        Form1.TextBox32.Text = Compt3.ToString
        Form1.TextBox38.Text = Compt4.ToString
        Form1.TextBox39.Text = Compt5.ToString
        Form1.TextBox40.Text = Compt6.ToString
        Form1.TextBox41.Text = mgver.ToString
        Form1.TextBox42.Text = filelength.ToString
        Dim Nomlayer As String
        ' Names are added in table order without clearing the list, so item k matches layer index
        ' k, the value read3DMLayer compares with ind, only when the list started empty.
        For k = 0 To Compt3 - 1
            Nomlayer = fileModel.m_layer_table(k).m_name
            Form1.Lsb_3dmlayer.Items.Add(Nomlayer)
        Next
    End Sub

#Region "Read 3Dm"
    ''' <summary>
    ''' Sums object, vertex, face, triangle and quad counts over the meshes on layer ind; the list
    ''' boxes are appended to and never cleared, and each mesh's face indices count from its own
    ''' vertex 0.
    ''' </summary>
    Public Sub read3DMLayer(ByVal path As String, ByVal ind As Integer)
        Dim archive As OnBinaryFile
        Dim handle As OnFileHandle
        Dim fileModel As New OnXModel
        handle = OnUtil.OpenFile(path, "rb")
        If handle Is Nothing Then
            MsgBox("  Unable to open file." & vbCrLf)
            Exit Sub
        End If
        archive = New OnBinaryFile(IOn.archive_mode.read3dm, handle)
        '   Read everything and store it in the model object
        Dim readOk As Boolean = fileModel.Read(archive)
        OnUtil.CloseFile(handle)
        If Not readOk Then
            MsgBox("  Unable to read file." & vbCrLf)
            Exit Sub
        End If
        Dim lecpt1 As Integer = 0
        Dim lecpt2 As Integer = 0
        Dim lecpt3 As Integer = 0
        Dim lecpt4 As Integer = 0
        Dim lecpt5 As Integer = 0
        Dim lecpt7 As Integer = 0
        ' Maximum is set from text, so TextBox40 must hold a number; the bar steps once per
        ' object, whatever its layer.
        Form1.PgB1.Maximum = Form1.TextBox40.Text
        Form1.PgB1.Value = 0
        Form1.PgB1.Step = 1
        For k = 0 To CInt(Form1.TextBox40.Text) - 1
            Dim l As OnXModel_Object = fileModel.m_object_table(k)
            Dim t2 As Integer = l.m_attributes.m_layer_index
            If t2 = ind Then
                lecpt1 += 1
                ' OnMesh.ConstCast gives Nothing for a non-mesh object, so such an object counts
                ' in lecpt1 but adds nothing else.
                Dim o As IOnObject = l.m_object
                Dim obj As OnObject = OnObject.ConstCast(o)
                Dim geo As OnGeometry = OnGeometry.ConstCast(obj)
                Dim msh As IOnMesh = OnMesh.ConstCast(geo)

                Dim Rot_Angle As Double
                Dim Rot_Axis As New On3dVector
                Dim Rot_Base_Point As New On3dPoint

                ' Half a turn about z through the origin sends (x, y, z) to (-x, -y, z).
                Rot_Angle = Math.PI
                Rot_Axis.x = 0
                Rot_Axis.y = 0
                Rot_Axis.z = 1

                Rot_Base_Point.x = 0
                Rot_Base_Point.y = 0
                Rot_Base_Point.z = 0

                If Not msh Is Nothing Then
                    ' Faces and vertices are listed from showlay after its texture direction 1 is
                    ' reversed and it is rotated; the counts are read from msh.
                    Dim showlay As New OnMesh(msh)
                    showlay.ReverseTextureCoordinates(1)
                    showlay.Rotate(Rot_Angle, Rot_Axis, Rot_Base_Point)
                    Dim vc As Integer = msh.VertexCount
                    Dim v As Integer = msh.TriangleCount
                    Dim f As Integer = msh.FaceCount
                    Dim t As Integer = msh.m_T.Count
                    Dim q As Integer = msh.QuadCount
                    lecpt2 += vc
                    lecpt3 += v
                    lecpt4 += f
                    lecpt5 += t
                    lecpt7 += q
                    ' Triangles are listed with three indices and quads with four, separated by "
                    ' ; ".
                    For f_face = 0 To f - 1
                        Dim face1 As OnMeshFace = showlay.m_F(f_face)

                        If face1.IsTriangle Then
                            Dim TriangleA, TriangleB, TriangleC As Integer
                            TriangleA = face1.vi(0)
                            TriangleB = face1.vi(1)
                            TriangleC = face1.vi(2)

                            Form1.Lsb_3dmind.Items.Add(TriangleA.ToString & " ; " & TriangleB.ToString & " ; " & TriangleC.ToString)

                        End If
                        If face1.IsQuad Then
                            Dim QuadA, QuadB, QuadC, QuadD As Integer
                            QuadA = face1.vi(0)
                            QuadB = face1.vi(1)
                            QuadC = face1.vi(2)
                            QuadD = face1.vi(3)

                            Form1.Lsb_3dmind.Items.Add(QuadA.ToString & " ; " & QuadB.ToString & " ; " & QuadC.ToString & " ; " & QuadD.ToString)

                        End If
                    Next
                    For i_vertex = 0 To vc - 1
                        Dim vx, vy, vz, tu, tv As Single
                        Dim v3t As On3fPoint = showlay.m_V(i_vertex)
                        ' Coordinates are scaled by 100 and formatted with six decimals in the
                        ' current culture, so a vertex (0.5, 1, 0.25) is listed after the rotation
                        ' as -50.000000 ; -100.000000 ; 25.000000 where the decimal mark is a dot.
                        vx = v3t.x * 100
                        vy = v3t.y * 100
                        vz = v3t.z * 100
                        ' The texture coordinate is taken at the same index as the vertex
                        ' position.
                        If msh.HasTextureCoordinates Then
                            Dim vt1 As On2fPoint = showlay.m_T(i_vertex)
                            tu = vt1.x
                            tv = vt1.y
                            Form1.Lsb_3dm.Items.Add(String.Format("{0:F6}", vx) & " ; " & String.Format("{0:F6}", vy) & " ; " & String.Format("{0:F6}", vz) & " ; " & String.Format("{0:F6}", tu) & " ; " & String.Format("{0:F6}", tv))
                        Else
                            Form1.Lsb_3dm.Items.Add(String.Format("{0:F6}", vx) & " ; " & String.Format("{0:F6}", vy) & " ; " & String.Format("{0:F6}", vz))

                        End If
                    Next
                End If
            End If
            Form1.PgB1.PerformStep()
        Next
        ' Vertex, face, triangle and quad totals and the number of objects on the layer go to
        ' TextBox43 through TextBox47.
        Form1.TextBox43.Text = lecpt2.ToString
        Form1.TextBox44.Text = lecpt4.ToString
        Form1.TextBox45.Text = lecpt3.ToString
        Form1.TextBox46.Text = lecpt7.ToString
        Form1.TextBox47.Text = lecpt1.ToString
    End Sub
#End Region

End Module
