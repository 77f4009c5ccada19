' Loads a part through PartOfile using the path and five integers typed into Form1, then builds an
' OnMesh from PartOfile's vertex, texture and index lists. It rotates the mesh a quarter turn
' about the Y axis through the origin, scales it by 1.8 and flips its faces. Finally it copies the
' result into the public TransO lists, which are cleared at the start of each call so that a call
' replaces their contents rather than appending.
Imports RMA.OpenNURBS
''' <summary>
''' The selected O part as the mesh it is imported as, in the TransO lists.
''' </summary>
Module TransformMesh
	Public TransO_x,TransO_y,TransO_z As New List(Of Single)
	Public TransO_Ind01,TransO_Ind02,TransO_Ind03 As New List(Of Integer)
	Public TransO_tu,TransO_tv As New List(Of Single)
	
	Public Sub Transform1Mesh()
		PartOfile.ReadPartOfile(Form1.OTSSLpath.text,CInt(Form1.OTextBox16.Text),CInt(Form1.OTextBox13.Text),CInt(Form1.OTextBox17.Text),CInt(Form1.OTextBox14.Text),CInt(Form1.OTextBox12.Text))
		
		TransO_x.Clear
		TransO_y.Clear
		TransO_z.Clear
		TransO_Ind01.Clear
		TransO_Ind02.Clear
		TransO_Ind03.Clear
		TransO_tu.Clear
		TransO_tv.Clear
		
		' SetVertex and SetTextureCoord fill slots 0 to VerticeCount-1 in file order.
		Dim VerticeCount As Integer=PartOfile.Tb_x.Count
		' The / gives a Double, and assigning it to an Integer rounds half to even, so 7 index
		' entries give 4 and 5 give 2; the value is passed only as the first capacity argument of
		' OnMesh.
		Dim TriangleCount As Integer=PartOfile.Ind01.Count/2
		
		Dim RotationAxis As New On3dVector
		RotationAxis.x=0
		RotationAxis.y=1
		RotationAxis.z=0
		
		Dim RotationCentre As New On3dPoint
		RotationCentre.x=0
		RotationCentre.y=0
		RotationCentre.z=0
		Dim mesh As New OnMesh(TriangleCount,VerticeCount,False,True)
		For i As Integer=0 To PartOfile.Tb_x.Count-1
			Dim dM_X,dM_Y,dM_Z As Double
			dM_X = PartOfile.Tb_x.Item(i)
			dM_Y = PartOfile.Tb_y.Item(i)
			dM_Z = PartOfile.Tb_z.Item(i)
			mesh.SetVertex(i,dM_X,dM_Y,dM_Z)
			
			Dim tu,tv As Double
			tu = PartOfile.Tb_tu.Item(i)
			tv = PartOfile.Tb_tv.Item(i)
			mesh.SetTextureCoord(i,tu,tv)
		Next
		
		For l As integer = 0 To PartOfile.Ind01.Count-1
			Dim d,e,f As Integer
			d = PartOfile.Ind01.Item(l)
			e = PartOfile.Ind02.Item(l)
			f = PartOfile.Ind03.Item(l)
			mesh.SetTriangle(l,d,e,f)
		Next
			
			
		mesh.Rotate(CSng(Math.PI /2),RotationAxis,RotationCentre)
		
		mesh.Scale(1.8F)
		
		
		' Reverses each face's winding, so the index triples copied below need not match the order
		' in PartOfile's Ind lists.
		mesh.FlipFaceOrientation()
			
		'Read Mesh		
		For i As Integer=0 To mesh.VertexCount-1
			Dim Pm As On3fPoint = mesh.m_V.Item(i)
			Dim X,Y,Z As Single
			X=Pm.X
			Y=Pm.Y
			Z=Pm.Z
			
			TransO_x.Add(X)
			TransO_y.Add(Y)
			TransO_z.Add(Z)
					
			Dim u,v As Single
			' The texture lists are filled only when the mesh reports texture coordinates, so they
			' can stay empty while the position lists are full.
			If mesh.HasTextureCoordinates = True Then
			Dim Pmt As On2fPoint = mesh.m_T.Item(i)
			u=Pmt.x
			v=Pmt.y
			TransO_tu.Add(u)
			TransO_tv.Add(v)
			End If
			
		Next
			
		For j As integer=0 To mesh.m_F.Count-1
			Dim Ind_01, Ind_02, Ind_03 As Integer
			Dim GdF As OnMeshFace = mesh.m_F.Item(j)
			Ind_01=GdF.vi(0)
			Ind_02=GdF.vi(1)
			Ind_03=GdF.vi(2)
			TransO_Ind01.Add(Ind_01)
			TransO_Ind02.Add(Ind_02)
			TransO_Ind03.Add(Ind_03)
		Next
		
	End sub
	
End Module
