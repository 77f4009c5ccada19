' Reads a block of vertices from a binary file into parallel lists, which the read-only properties
' hand out directly. InitTabV seeks to a given offset and reads a header of two counts and a
' per-vertex byte stride, then picks the field layout from the version number and that stride.
' Header words are always byte-reversed as big-endian. Version 2011 vertex fields are
' byte-reversed too, while version 2012 vertex fields are read with BinaryReader's native
' little-endian calls. Nothing clears the lists, so calling InitTabV again on the same instance
' appends to what is already there.
Option Explicit On
Imports System
Imports System.Convert
Imports System.IO
Imports System.Text
Imports System.Collections.Generic

''' <summary>
''' Description of VerticeReader.
''' </summary>
Public Class VerticeReader
	Private my_tabx As New List(Of Single)
	Private my_taby As New List(Of Single)
	Private my_tabz As New List(Of Single)
	''' <summary>
	''' Holds the fourth value of each vertex, filled only by the 16-byte layout.
	''' </summary>
	Private my_quad As New List(Of Single)
	Private my_tu,my_tv,my_tu2,my_tv2 As New List(Of Single)
	Private my_color As New List(Of Integer)
	Private my_misc1,my_misc2 As New List(Of Integer)
	''' <summary>
	''' Byte stride of one vertex from the last header read; it selects the case in InitTabV and is
	''' returned by DataFormat.
	''' </summary>
	Private Lenght_data As Integer
	Private my_A As New List(Of Integer)
	Private my_B As New List(Of Integer)
	Private my_C As New List(Of Integer)
	Private my_D As New List(Of Integer)
	Private my_E As New List(Of Single)
	Private my_F As New List(Of Single)
	Private my_G As New List(Of Single)
	Private my_H As New List(Of Single)
	Private my_I As New List(Of Single)
	
	''' <summary>
	''' Each property returns the live list rather than a copy, so callers see later appends, and
	''' any change they make reaches the reader.
	''' </summary>
	Public ReadOnly Property tabx() as List(of Single)
		Get
			Return my_tabx
		End Get
	End Property
	Public ReadOnly Property taby() as List(of Single)
		Get
				Return my_taby
		End Get
	End Property
	Public ReadOnly Property tabz as List(of Single)
		Get
				Return my_tabz
		End Get
	End Property
	Public ReadOnly Property tu() as List(of Single)
		Get
				Return my_tu
		End Get
	End Property
	Public ReadOnly Property tv() as List(of Single)
		Get
				Return my_tv
		End Get
	End Property
	
	Public ReadOnly Property tu2() as List(of Single)
		Get
				Return my_tu2
		End Get
	End Property
	Public ReadOnly Property tv2() as List(of Single)
		Get
				Return my_tv2
		End Get
	End Property
	Public ReadOnly Property quad() as List(of Single)
		Get
				Return my_quad
		End Get
	End Property
	Public ReadOnly Property colors() as List(of Integer)
		Get
				Return my_color
		End Get
	End Property
	Public ReadOnly Property misc1() as List(of Integer)
		Get
				Return my_misc1
		End Get
	End Property
	Public ReadOnly Property misc2() as List(of Integer)
		Get
				Return my_misc2
		End Get
	End Property
	Public ReadOnly Property DataFormat() as Integer
		Get
				Return LenGht_data
		End Get
	End Property
	
	Public ReadOnly Property A() as List(of Integer)
		Get
				Return my_A
		End Get
	End Property
	Public ReadOnly Property B() as List(of Integer)
		Get
				Return my_B
		End Get
	End Property
	Public ReadOnly Property C() as List(of Integer)
		Get
				Return my_C
		End Get
	End Property
	Public ReadOnly Property D() as List(of Integer)
		Get
				Return my_D
		End Get
	End Property
	Public ReadOnly Property E() as List(of Single)
		Get
				Return my_E
		End Get
	End Property
	Public ReadOnly Property G() as List(of Single)
		Get
				Return my_G
		End Get
	End Property
	Public ReadOnly Property H() as List(of Single)
		Get
				Return my_H
		End Get
	End Property
	Public ReadOnly Property F() as List(of Single)
		Get
				Return my_F
		End Get
	End Property
	Public ReadOnly Property I() as List(of Single)
		Get
				Return my_I
		End Get
	End Property
	
	
	
	''' <summary>
	''' Adres is the file path, Vfset the absolute byte offset of the vertex header, and version
	''' selects the encoding. Any version other than 2011 or 2012 reads nothing and leaves
	''' DataFormat unchanged. FileShare.ReadWrite lets the file open while another process has it
	''' open for writing.
	''' </summary>
	Public Sub InitTabV(Adres As String,Vfset As Integer,version as Integer)
		Dim VFile As New FileStream(Adres,FileMode.Open,FileAccess.Read,FileShare.ReadWrite)
		Dim VReader As New BinaryReader(VFile)		
		Try
			VFile.Seek(Vfset,SeekOrigin.Begin)
		
			Dim ColorFormat,j,Vcount,VGlobalCount As Integer
			Dim X,Y,Z,g As Single
			Dim tu1,tv1,tu2,tv2 As Single
		
			Select Case version
				Case  2011
					Dim X_Tab,Y_Tab,Z_Tab As Single
					Dim u5,u6 As Integer
		
					' The header is four 4-byte words: two counts, then the stride, then one word
					' skipped by the Seek. Only Vcount bounds the loops, and a Vcount of zero or
					' less reads no vertices.
					VGlobalCount = ToBigEndian32(VReader.ReadInt32)
					Vcount = ToBigEndian32(VReader.ReadInt32)
					Lenght_data = ToBigEndian32(VReader.ReadInt32)
					VFile.Seek(4,SeekOrigin.Current)
		
					' Each case reads stride/4 four-byte fields per vertex; for example, 40 bytes
					' is ten fields: three position floats, three integers, then two uv pairs. A
					' stride with no case adds nothing. Which lists get filled depends on the
					' case, so colors or tu2 can be shorter than tabx.
					Select Case Lenght_data
						Case 40
							For i As Integer=0 To Vcount-1
								X_Tab = convBISingle(VReader.ReadInt32)
								Y_Tab = convBISingle(VReader.ReadInt32)
								Z_Tab = convBISingle(VReader.ReadInt32)
								ColorFormat = ToBigEndian32(VReader.ReadInt32)
								u5 = ToBigEndian32(VReader.ReadInt32)
								u6 = ToBigEndian32(VReader.ReadInt32)
								tu1 = convBISingle(VReader.ReadInt32)
								tv1 = convBISingle(VReader.ReadInt32)
								tu2 = convBISingle(VReader.ReadInt32)
								tv2 = convBISingle(VReader.ReadInt32)
						
								' Only this 2011 layout divides positions by 100; the other 2011
								' layouts store them as read.
								my_tabx.Add(X_Tab/100)
								my_taby.Add(Y_Tab/100)
								my_tabz.Add(Z_Tab/100)
								my_color.Add(ColorFormat)
								my_misc1.Add(u5)
								my_misc2.Add(u6)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
								my_tu2.Add(tu2)
								my_tv2.Add(tv2)
							next
						Case 32
							For i As Integer=0 To Vcount-1
								X_Tab = convBISingle(VReader.ReadInt32)
								Y_Tab = convBISingle(VReader.ReadInt32)
								Z_Tab = convBISingle(VReader.ReadInt32)
								tu1 = convBISingle(VReader.ReadInt32)
								tv1 = convBISingle(VReader.ReadInt32)
								ColorFormat = ToBigEndian32(VReader.ReadInt32)
								tu2 = convBISingle(VReader.ReadInt32)
								tv2 = convBISingle(VReader.ReadInt32)
						
								my_tabx.Add(X_Tab)
								my_taby.Add(Y_Tab)
								my_tabz.Add(Z_Tab)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
								my_color.Add(ColorFormat)
								my_tu2.Add(tu2)
								my_tv2.Add(tv2)
							next
						Case 28
							For i As Integer=0 To Vcount-1
								X_Tab = convBISingle(VReader.ReadInt32)
								Y_Tab = convBISingle(VReader.ReadInt32)
								Z_Tab = convBISingle(VReader.ReadInt32)
								tu1 = convBISingle(VReader.ReadInt32)
								tv1 = convBISingle(VReader.ReadInt32)
								tu2 = convBISingle(VReader.ReadInt32)
								tv2 = convBISingle(VReader.ReadInt32)
						
								my_tabx.Add(X_Tab)
								my_taby.Add(Y_Tab)
								my_tabz.Add(Z_Tab)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
								my_tu2.Add(tu2)
								my_tv2.Add(tv2)
							next
						Case 20
							For i As Integer=0 To Vcount-1
								X_Tab = convBISingle(VReader.ReadInt32)
								Y_Tab = convBISingle(VReader.ReadInt32)
								Z_Tab = convBISingle(VReader.ReadInt32)
								tu1 = convBISingle(VReader.ReadInt32)
								tv1 =  convBISingle(VReader.ReadInt32)
						
								my_tabx.Add(X_Tab)
								my_taby.Add(Y_Tab)
								my_tabz.Add(Z_Tab)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
							next
						Case 24
							For i As Integer=0 To Vcount-1
								X_Tab = convBISingle(VReader.ReadInt32)
								Y_Tab = convBISingle(VReader.ReadInt32)
								Z_Tab = convBISingle(VReader.ReadInt32)
								ColorFormat = ToBigEndian32(VReader.ReadInt32)
								tu1 = convBISingle(VReader.ReadInt32)
								tv1 = convBISingle(VReader.ReadInt32)
						
								my_tabx.Add(X_Tab)
								my_taby.Add(Y_Tab)
								my_tabz.Add(Z_Tab)
								my_color.Add(ColorFormat)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
							next
						Case 16
							For i As Integer=0 To Vcount-1
								X_Tab = convBISingle(VReader.ReadInt32)
								Y_Tab = convBISingle(VReader.ReadInt32)
								Z_Tab = convBISingle(VReader.ReadInt32)
								' The fourth word is reinterpreted bitwise as a big-endian float.
								g = convBISingle(VReader.ReadInt32)

								my_tabx.Add(X_Tab)
								my_taby.Add(Y_Tab)
								my_tabz.Add(Z_Tab)
								my_quad.Add(g)
							next
					End Select
			' Every 2012 layout divides positions by 100.
			Case 2012
				VGlobalCount = ToBigEndian32(VReader.ReadInt32)
				Vcount = ToBigEndian32(VReader.ReadInt32)
				Lenght_data = ToBigEndian32(VReader.ReadInt32)
				VFile.Seek(4,SeekOrigin.Current)
			
				Select Case Lenght_data
						Case 40
							For i As Integer=0 To Vcount-1
								X = VReader.ReadSingle()
								Y = VReader.ReadSingle()
								Z = VReader.ReadSingle()
								ColorFormat = VReader.ReadInt32()
								j = VReader.ReadInt32()
								Dim misc As Integer = VReader.ReadInt32()
								tu1 = VReader.ReadSingle()
								tv1 = VReader.ReadSingle()
								tu2 = VReader.ReadSingle()
								tv2 = VReader.ReadSingle()
							
							
								my_tabx.Add(X/100)
								my_taby.Add(Y/100)
								my_tabz.Add(Z/100)
								my_color.Add(ColorFormat)
								my_misc1.Add(j)
								my_misc2.Add(misc)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
								my_tu2.Add(tu2)
								my_tv2.Add(tv2)
							Next
						Case 32
							For i As Integer=0 To Vcount-1
								X = VReader.ReadSingle()
								Y = VReader.ReadSingle()
								Z = VReader.ReadSingle()
								ColorFormat = VReader.ReadInt32()
								tu1 = VReader.ReadSingle()
								tv1 = VReader.ReadSingle()
								tu2 = VReader.ReadSingle()
								tv2 = VReader.ReadSingle()

								my_tabx.Add(X/100)
								my_taby.Add(Y/100)
								my_tabz.Add(Z/100)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
								my_color.Add(ColorFormat)
								my_tu2.Add(tu2)
								my_tv2.Add(tv2)
							next
						Case 28
							For i As Integer=0 To Vcount-1
								X = VReader.ReadSingle()
								Y = VReader.ReadSingle()
								Z = VReader.ReadSingle()
								tu1 = VReader.ReadSingle()
								tv1 = VReader.ReadSingle()
								tu2 = VReader.ReadSingle()
								tv2 = VReader.ReadSingle()

								my_tabx.Add(X/100)
								my_taby.Add(Y/100)
								my_tabz.Add(Z/100)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
								my_tu2.Add(tu2)
								my_tv2.Add(tv2)
							next
						Case 20
							For i As Integer=0 To Vcount-1
								X = VReader.ReadSingle()
								Y = VReader.ReadSingle()
								Z = VReader.ReadSingle()
								tu1 = VReader.ReadSingle()
								tv1 = VReader.ReadSingle()

								my_tabx.Add(X/100)
								my_taby.Add(Y/100)
								my_tabz.Add(Z/100)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
							next
						Case 24
							For i As Integer=0 To Vcount-1
								X = VReader.ReadSingle()
								Y = VReader.ReadSingle()
								Z = VReader.ReadSingle()
								tu1 = VReader.ReadSingle()
								tv1 = VReader.ReadSingle()
								' Unlike the 2011 24-byte layout, the color word comes after the
								' uv pair here.
								ColorFormat = VReader.ReadInt32()

								my_tabx.Add(X/100)
								my_taby.Add(Y/100)
								my_tabz.Add(Z/100)
								my_color.Add(ColorFormat)
								my_tu.Add(tu1)
								my_tv.Add(tv1)
							next
						Case 16
							For i As Integer=0 To Vcount-1
								X = VReader.ReadSingle()
								Y = VReader.ReadSingle()
								Z = VReader.ReadSingle()
								' ReadInt32 returns an integer that is converted to its numeric
								' value as a Single, not reinterpreted bitwise as in the 2011
								' 16-byte case.
								g = VReader.ReadInt32()

								my_tabx.Add(X/100)
								my_taby.Add(Y/100)
								my_tabz.Add(Z/100)
								my_quad.Add(g)
							next
				End Select
			End Select
		Finally
			' The Finally closes both objects even when a read throws, such as an
			' EndOfStreamException when Vcount runs past the end of the file.
			VReader.Close()
			VFile.Close()
		End Try
	End Sub
	

	''' <summary>
	''' Reverses the array in place and returns that same array. The For bound is evaluated once, so
	''' decrementing highCtr only moves the right index: for four bytes, ctr 0 swaps bytes 0 and 3,
	''' and ctr 1 swaps bytes 1 and 2.
	''' </summary>
	Private Function ReverseBytes(inArray As Byte()) As Byte()
    	Dim temp As Byte
		Dim highCtr As Integer = inArray.Length - 1

    	For ctr As Integer = 0 To highCtr \ 2
      		temp = inArray(ctr)
      		inArray(ctr) = inArray(highCtr)
     		 inArray(highCtr) = temp
    	    highCtr = highCtr - 1
    	Next
    	Return inArray
	End Function
 		
	''' <summary>
	''' Reinterprets an Int32 that was read little-endian as big-endian; for example, file bytes 00
	''' 00 00 01 read as 16777216 come back as 1. The result keeps Int32's signed range even though
	''' it is returned as a Long.
	''' </summary>
	Private Function ToBigEndian32(p0 As Integer) As Long
    	Dim result As Byte() = BitConverter.GetBytes(p0)
 		result = ReverseBytes(result)
		Dim BEResult As Long = BitConverter.ToInt32(result, 0)
		return BEResult
	End Function
	''' <summary>
	''' Swaps the two bytes of a Short and returns them as an unsigned value, so the result runs
	''' from 0 to 65535.
	''' </summary>
	Private Function ToBigEndian16(p0 As Short) As Long
    	Dim result As Byte() = BitConverter.GetBytes(p0)
    	result = ReverseBytes(result)
		Dim BEResult As Long = BitConverter.ToUInt16(result,0)
    	Return BEResult
  	End Function
  	''' <summary>
  	''' Reverses the four bytes of an integer and reinterprets them as a Single, for big-endian
  	''' floats fetched through ReadInt32.
  	''' </summary>
  	Private Function convBISingle(p0 as Integer) As Single
  		Dim result As Byte()=BitConverter.GetBytes(p0)
  		result = ReverseBytes(result)
  		Dim GResult As Single = BitConverter.ToSingle(result,0)
  		Return GResult
  	End Function
  	''' <summary>
  	''' Works like convBISingle, but takes an 8-byte Long and gives a Double.
  	''' </summary>
  	Private Function convBISingle64(p0 As long) As Double
  		Dim result as Byte() = BitConverter.GetBytes(p0)
  		result = ReverseBytes(result)
  		Dim GResult As Double = BitConverter.ToDouble(result,0)
    	Return GResult
  	End Function
  	''' <summary>
  	''' Wraps a value into a unit range. Above 1.001 it keeps the fraction, so 2.25 gives 0.25.
  	''' Below 0.001 it returns 1 minus the absolute fraction, so -0.25 gives 0.75 and 0 gives 1.
  	''' Values from 0.001 to 1.001 pass through unchanged.
  	''' </summary>
  	Private Function Reste(t As Single) As Single
  			Dim Q As Single
  			If t > 1.001 Then
  				Q = t Mod 1
Return Q
  			   ElseIf t < 0.001 Then
  			   		Q = System.Math.Abs(t Mod 1)
Return 1.0F - Q
  			   Else
  			   		Return t
  			   End If
  			  
  			  
    End Function
	
End Class
