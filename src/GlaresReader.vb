' Reads and rewrites the brace-enclosed coordinate triples found in tags containing vCenter,
' inside the children of particleEffect elements of an XML file. InitTabGlare tells whether any
' such children exist, and GlaresPartView lists their names. ReadPartGlares loads the triples of
' the child at one ChildNodes position into the module's three coordinate lists. WritePartGlares
' writes replacement triples into the same places and saves the file. Each call loads the file
' afresh, and each shared list is cleared at the start of the call that fills it.
Imports System.IO, System.Text, System.Xml, System.Collections, System.Text.RegularExpressions
Module GlaresReader
    ''' <summary>
    ''' Parallel lists filled by ReadPartGlares: index k in all three belongs to the k-th brace
    ''' group met, in document order.
    ''' </summary>
    Public my_Glarex As New List(Of Single)
    Public my_Glarey As New List(Of Single)
    Public my_Glarez As New List(Of Single)
    Public my_GlareTrue As Boolean = False
    ''' <summary>
    ''' Local names of the children, in ChildNodes order; the names of a later particleEffect follow
    ''' those of earlier ones.
    ''' </summary>
    Public my_GlarePart As New List(Of String)
    ''' <summary>
    ''' Sets my_GlareTrue when any particleEffect element has child nodes.
    ''' </summary>
    Public Sub InitTabGlare(ByVal Adress As String)
        ' Reset first so that a file with no such children reports False instead of keeping the
        ' previous result.
        my_GlareTrue = False

        Dim mylist As XmlNodeList
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.Load(Adress)
        mylist = xmlDoc.DocumentElement.GetElementsByTagName("particleEffect")

        For i As Integer = 0 To mylist.Count - 1
            Dim Bloc As XmlNode = mylist.Item(i)
            If Bloc.HasChildNodes Then
                my_GlareTrue = True

            End If
        Next


    End Sub
    Public Sub GlaresPartView(ByVal adr As String)
        ' Cleared only here, so the children of every particleEffect accumulate in one list.
        my_GlarePart.Clear()
        Dim mylist As XmlNodeList
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.Load(adr)
        mylist = xmlDoc.DocumentElement.GetElementsByTagName("particleEffect")
        For i As Integer = 0 To mylist.Count - 1
            Dim Bloc As XmlNode = mylist.Item(i)
            If Bloc.HasChildNodes Then
                For Each Node As XmlNode In Bloc
                    my_GlarePart.Add(Node.LocalName)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' ind is a ChildNodes position applied to every particleEffect that has children, matching the
    ''' order GlaresPartView lists; triples from all such blocks are appended to the same lists.
    ''' </summary>
    Public Sub ReadPartGlares(ByVal adress As String, ByVal ind As Integer)
        my_Glarex.Clear()
        my_Glarey.Clear()
        my_Glarez.Clear()

        Dim mylist As XmlNodeList
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.Load(adress)
        mylist = xmlDoc.DocumentElement.GetElementsByTagName("particleEffect")

        For i As Integer = 0 To mylist.Count - 1
            Dim Bloc As XmlNode = mylist.Item(i)
            If Bloc.HasChildNodes Then
                Dim Node As XmlNode = Bloc.ChildNodes(ind)
                Dim entryXml As String = Node.OuterXml
                ' Each match is one tag taken as text; only tags mentioning vCenter are searched,
                ' so braces in text content between tags are never read.
                Dim exp As New Regex("<[^>]*>")

                For Each m As Match In exp.Matches(entryXml)
                    If (m.ToString.Contains("vCenter")) Then
                        ' The lazy match takes each {...} pair on its own, so a tag with two
                        ' groups yields two triples.
                        Dim braces As New Regex("{.*?}")

                        For Each group As Match In braces.Matches(m.ToString())
                            Dim groupText As String = Getstr(group.ToString())
                            Dim components As New List(Of String)


                            ' Splitting on a comma with any surrounding whitespace turns '1.5, -2,
                            ' 0.25' into x 1.5, y -2, z 0.25; components past the third are
                            ' ignored, and fewer than three make the indexing throw.
                            Dim expX As New Regex("\s*[,]\s*")
                            For Each s As String In expX.Split(groupText)
                                components.Add(s)
                            Next

                            ' Invariant culture keeps the dot as the decimal separator whatever
                            ' the current culture is.
                            my_Glarex.Add(Single.Parse(components(0), System.Globalization.NumberFormatInfo.InvariantInfo))
                            my_Glarey.Add(Single.Parse(components(1), System.Globalization.NumberFormatInfo.InvariantInfo))
                            my_Glarez.Add(Single.Parse(components(2), System.Globalization.NumberFormatInfo.InvariantInfo))


                        Next
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' list is read through the SortedList key indexer, so it must hold Integer keys 0, 1, 2...,
    ''' each mapped to a space-separated 'x y z' that replaces the group with the same number.
    ''' pointIndex restarts at 0 for every particleEffect, so each block takes its groups from key 0
    ''' on.
    ''' </summary>
    Public Sub WritePartGlares(ByVal adress As String, ByVal ind As Integer, ByRef list As SortedList)

        Dim mylist As XmlNodeList
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.Load(adress)
        mylist = xmlDoc.DocumentElement.GetElementsByTagName("particleEffect")

        For i As Integer = 0 To mylist.Count - 1
            Dim Bloc As XmlNode = mylist.Item(i)

            If Bloc.HasChildNodes Then
                Dim Node As XmlNode = Bloc.ChildNodes(ind)
                ' The entry's own start tag is part of the text, as ReadPartGlares reads it.
                Dim entryXml As String = Node.OuterXml
                Dim pointIndex As Integer = 0
                Dim dec As Integer = 0
                Dim exp As New Regex("<[^>]*>")

                For Each m As Match In exp.Matches(entryXml)
                    If (m.ToString.Contains("vCenter")) Then
                        Dim braces As New Regex("{.*?}")

                        For Each group As Match In braces.Matches(m.ToString())
                            Dim b As Integer = group.Index
                            Dim c As Integer = group.Length
                            Dim newGroup As String = ReForm(list(pointIndex))
                            Dim p As Integer = m.Index
                            ' b is relative to the tag text and p to entryXml. Match positions refer
                            ' to the unedited string, and dec holds the total length change from
                            ' earlier replacements, in this tag or before it. Example: if a group
                            ' of 10 characters is rewritten as 16, dec becomes 6, so a group at
                            ' original index 100 is edited at 106.
                            entryXml = entryXml.Remove(p + b + dec, c)
                            entryXml = entryXml.Insert(p + b + dec, newGroup)

                            dec = dec + newGroup.Length - c
                            pointIndex += 1
                        Next
                    End If
                Next
                Dim fic As New IO.FileInfo(adress)
                Dim path As String = fic.DirectoryName
                ' The edited text is parsed into a fragment that replaces the old child; text that
                ' is not well-formed XML makes the InnerXml assignment throw.
                Dim edited As XmlDocumentFragment = xmlDoc.CreateDocumentFragment()
                edited.InnerXml = entryXml
                Bloc.ReplaceChild(edited, Node)
                ' Saved to glares_temp.inx next to the source and copied over it once per edited
                ' particleEffect; each save holds all edits made so far in xmlDoc.
                xmlDoc.Save(path & "\" & "glares_temp.inx")
                Try
                    File.Copy(path & "\" & "glares_temp.inx", adress, True)
                Catch ex As Exception

                    ' A failed copy is only reported, and the loop goes on to the next block.
                    MsgBox("Error copy!" & ex.ToString)
                End Try
            End If
        Next
    End Sub


    ''' <summary>
    ''' Removes every { and }, so '{1.5, -2, 0.25}' becomes '1.5, -2, 0.25'.
    ''' </summary>
    Private Function Getstr(ByVal PartName As String) As String

        Dim openBrace As New Regex("[\{]")
        Dim withoutOpen = openBrace.Replace(PartName, "")
        Dim closeBrace As New Regex("[\}]")
        Dim result = closeBrace.Replace(withoutOpen, "")
        Return (result)

    End Function
    ''' <summary>
    ''' Turns every comma into a dot, so '1,5' becomes '1.5'.
    ''' </summary>
    Private Function getxlm(ByVal name As String) As String

        Dim commaRegex As New Regex("[\,]")
        Dim result = commaRegex.Replace(name, ".")
        Return (result)

    End Function
    ''' <summary>
    ''' Builds a brace group from a space-separated 'x y z'; the strings become Single through
    ''' implicit conversion, which follows the current culture.
    ''' </summary>
    Private Function ReForm(ByVal str As String) As String
        Dim tablist As New List(Of String)
        Dim expX As New Regex("\s*[ ]\s*")
        For Each s As String In expX.Split(str)
            tablist.Add(s)
        Next
        Dim val1 As Single = tablist(0)
        Dim val2 As Single = tablist(1)
        Dim val3 As Single = tablist(2)
        ' At least two integer digits, with eight decimals for x and z and five for y: 1.5 gives
        ' 01.50000000 and -2 gives -02.00000.
        Dim ch1 As String = String.Format("{0:00.00000000}", val1)
        Dim ch2 As String = String.Format("{0:00.00000}", val2)
        Dim ch3 As String = String.Format("{0:00.00000000}", val3)
        Dim str1 As StringBuilder = New StringBuilder()
        str1.Append("{")
        str1.Append(ch1)
        str1.Append(":")
        str1.Append(ch2)
        str1.Append(":")
        str1.Append(ch3)
        str1.Append("}")
        Dim Str2 As String = str1.ToString()
        ' Colons hold the separators while decimal commas from the current culture are turned into
        ' dots; only then do the colons become commas, so {01,50000000:-02,00000:00,25000000} ends
        ' as {01.50000000,-02.00000,00.25000000}.
        Dim commaRegex As New Regex("[\,]")
        Dim dotted = commaRegex.Replace(Str2, ".")
        Dim colonRegex As New Regex("[\:]")
        Dim result = colonRegex.Replace(dotted, ",")
        Return result
    End Function

End Module
