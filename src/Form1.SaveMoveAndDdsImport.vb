' Lets the user edit the currently loaded stadium file. It asks whether to save pending edits for
' whichever view mode is checked, and loads collision, group bounding box or glare data for the
' group picked in lst_bound. It also moves or aligns the selected points and imports a DDS texture
' into the file, then reloads the file from its temporary copy. The handlers share the
' Modification flag, PointSelectedList, VectorsList and several status-label texts that hold the
' working file path and current indices. Every point edit follows the same sequence: change
' PointSelectedList, call refreshVector and then MakePointList, set Modification, and repaint
' through PaintStaduim and Obitmap.
Imports System.IO
Imports System.Drawing.Drawing2D
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the view modes in a fixed order: part, group bounding box, collisions, part bounding
    ''' box, lights, crowd, glares. For a checked mode with pending edits, Yes writes through that
    ''' mode's writer and No throws the edits away, and both answers clear Modification. Because of
    ''' this, when several modes are checked only the first one in that order shows a prompt.
    ''' </summary>
    Private Sub ModifEnCour()
        'faire verification des modification avec si un mode a de la modif

        If ViewPartToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde partie modif 
            If Modification = True Then
                ' The box offers only Yes and No, so the Select Case below covers every answer and
                ' the user cannot cancel the action that triggered the prompt.
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save part", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        ' TSSLabel1.Text holds the path of the working file, which
                        ' Rechargerlefichier sets; VectorsList holds the edited coordinates that
                        ' get written.
                        WriteData.WritePartModif(TSSLabel1.Text, VectorsList, Ps_Txb04.Text, Ps_Txb01.Text, Ps_Txb05.Text)
                        Modification = False
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If
        If MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde BB modif 
            If Modification = True Then
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save group bounding box", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        Dim indGroup As Integer
                        Dim indOffsetTable As Integer
                        ' The label text is converted to Integer without a check, so text that is
                        ' not a number throws here before anything is written.
                        indGroup = TSSLabel18.Text
                        ' GetKey turns the group position stored in the label into the key held at
                        ' that position in BRelData, and that key is what the writer receives.
                        indOffsetTable = Rw4Xb2Reader.BRelData.GetKey(indGroup)
                        WriteData.writeGroupBoundingBox(TSSLabel1.Text, VectorsList, indOffsetTable)
                        Modification = False
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If


        If ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde collision modif 
            If Modification = True Then
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save collisions", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        Dim g As Integer
                        Dim indo As Integer
                        ' TSSLabel10 holds the position of the collision group that
                        ' lst_bound_SelectedIndexChanged last loaded, so the write goes back to
                        ' that same group.
                        g = TSSLabel10.Text
                        indo = Rw4Xb2Reader.BCollisions.GetKey(g)
                        CollisionReader.WriteTabColl(TSSLabel1.Text, VectorsList, indo)
                        Modification = False
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If

        If ViewRelDataLinesToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde boundingbox part
            If Modification = True Then
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save boundingbox part", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        ' The first flag passed as True together with TSSLabel9.Text selects the
                        ' part bounding box data; the lights save below sets the second flag
                        ' instead and passes Nothing.
                        WriteData.WriteModif(TSSLabel1.Text, VectorsList, True, False, False, False, TSSLabel9.Text)
                        Modification = False
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If
        If ViewLigthSpotsToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde ligth modif 
            If Modification = True Then
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save positions", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        WriteData.WriteModif(TSSLabel1.Text, VectorsList, False, True, False, False, Nothing)
                        Modification = False
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If
        If ViewCrowdsToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde crowd modif
            If Modification = True Then
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save crowd", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        ' Crowd data is written to the file named in TSSLabel17, not to TSSLabel1,
                        ' and passes the fourth flag with 0.
                        WriteData.WriteModif(TSSLabel17.Text, VectorsList, False, False, False, True, 0)
                        Modification = False
                        'maj listes
                        CrowdFileReader.InitTabCrowd(TSSLabel17.Text)
                        PointSelectedList.Clear()

                        getVertors(3)
                        MakePointList()
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If
        If ViewGlaresToolStripMenuItem.CheckState = CheckState.Checked Then
            'sauvegarde glares modif 
            If Modification = True Then
                Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save glares", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Select Case Restor
                    Case Is = Windows.Forms.DialogResult.Yes
                        ' TSSLabel11 names the glare target and TSSLabel19 the glare index that
                        ' lst_bound_SelectedIndexChanged loaded.
                        GlaresReader.WritePartGlares(TSSLabel11.Text, TSSLabel19.Text, VectorsList)

                        Modification = False
                    Case Is = Windows.Forms.DialogResult.No
                        Modification = False
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles clicks on both the File and Tools menus, so opening either menu asks about unsaved
    ''' edits before any command in it can run.
    ''' </summary>
    Private Sub ToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click, ToolsToolStripMenuItem.Click
        'sauvegarde selon modes nouveau dossier non ecraser 
        ModifEnCour()
    End Sub

    ''' <summary>
    ''' chargement collision, boundingbox, glares une partie
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lst_bound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_bound.SelectedIndexChanged
        ' With no selection (index -1) nothing is loaded or saved, but the repaint at the end of
        ' the method still runs.
        If lst_bound.SelectedIndex <> -1 Then

            ' Both point lists are cleared before a new group loads so that points from the
            ' previously shown group are not carried over.
            PointSelectedList.Clear()
            PointsList.Clear()
            Dim ind As Integer = lst_bound.SelectedIndex
            'Pour le groupe selectionner chargement en memoire des details
            If ViewCollisioGeometryToolStripMenuItem.CheckState = CheckState.Checked Then
                'sauvegarde collision modif 
                If Modification = True Then
                    ' This prompt runs before TSSLabel10 is changed, so a Yes writes the
                    ' collisions of the group being left, not the group just picked.
                    Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save collisions", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                    Select Case Restor
                        Case Is = Windows.Forms.DialogResult.Yes
                            Dim g As Integer
                            Dim indo As Integer
                            g = TSSLabel10.Text
                            indo = Rw4Xb2Reader.BCollisions.GetKey(g)
                            CollisionReader.WriteTabColl(TSSLabel1.Text, VectorsList, indo)
                            Modification = False
                        Case Is = Windows.Forms.DialogResult.No
                            Modification = False
                    End Select
                End If
                ' Loads the collision table for the new selection; the lst_bound position is
                ' turned into the BCollisions key the same way the save path does it.
                CollisionReader.InitTabColl(TSSLabel1.Text, Rw4Xb2Reader.BCollisions.GetKey(ind))
                ' Stored so that a later save, here or in ModifEnCour, can find this group again.
                TSSLabel10.Text = ind.ToString
                getVertors(4) 'collision
                MakePointList()
            End If
            'bounding box partie associé group 1 pointage des 8 points a gerer
            If MoveBoundingBoxGroupToolStripMenuItem.CheckState = CheckState.Checked Then
                'sauvegarde BB modif 
                If Modification = True Then
                    ' The save uses the group index in TSSLabel18, which is not changed in this
                    ' method.
                    Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save group bounding box", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                    Select Case Restor
                        Case Is = Windows.Forms.DialogResult.Yes
                            Dim indGroup As Integer
                            Dim indOffsetTable As Integer
                            indGroup = TSSLabel18.Text
                            indOffsetTable = Rw4Xb2Reader.BRelData.GetKey(indGroup)
                            WriteData.writeGroupBoundingBox(TSSLabel1.Text, VectorsList, indOffsetTable)
                            Modification = False
                        Case Is = Windows.Forms.DialogResult.No
                            Modification = False
                    End Select
                End If
                ' Mode 6 builds the vectors for the bounding box, and viewgrouppart then receives
                ' the new selection index.
                getVertors(6)  'boundingbox
                MakePointList()
                viewgrouppart(ind)
            End If

            'glares
            If ViewGlaresToolStripMenuItem.CheckState = CheckState.Checked Then
                'sauvegarde glares modif 
                If Modification = True Then
                    ' TSSLabel19 still holds the previous glare index at this point, so the edits
                    ' are saved to the entry being left before the label is overwritten below.
                    Dim Restor As DialogResult = MessageBox.Show("Do you want save your modifications?", "Save glares", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                    Select Case Restor
                        Case Is = Windows.Forms.DialogResult.Yes
                            'ecriture glares    TSSLabel11.Text indice mirroir
                            GlaresReader.WritePartGlares(TSSLabel11.Text, TSSLabel19.Text, VectorsList)

                            Modification = False
                        Case Is = Windows.Forms.DialogResult.No
                            Modification = False
                    End Select
                End If
                'chargement partie glares
                TSSLabel19.Text = ind.ToString 'indice du mirroir glare a modifier
                ' Reads the glares of entry ind from the target in TSSLabel11; getVertors(7) then
                ' builds vectors from that data.
                GlaresReader.ReadPartGlares(TSSLabel11.Text, ind)

                getVertors(7) 'glares
                MakePointList()
            End If

        End If
        ' Repaints on every selection change and shows the result by setting the panel's
        ' background image.
        PaintStaduim()
        Pnl1.BackgroundImage = Obitmap
    End Sub

    'rechargement du fichier depui la temp 
    Private Sub Rechargerlefichier(ByVal ind As Integer)
        'copie du fichier temporaire
        Dim fic = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SW12\temp0.rtmp"
        'enregistrement dans som dossier
        Dim nomFile As String = Path.GetFileNameWithoutExtension(TSSLabel1.Text)
        ' The output keeps the base name of the current file but always goes into Documents\SW12
        ' with an .rx3 extension. For example, C:\maps\stad.rx3 becomes Documents\SW12\stad.rx3,
        ' which is overwritten if it exists.
        Dim ficsortie = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SW12\" + nomFile + ".rx3"
        ' Throws if temp0.rtmp does not exist; the import handlers that call this method catch the
        ' exception and show its message.
        System.IO.File.Copy(fic, ficsortie, True)

        ' From here on every reader uses the copy in SW12, not the file that was first opened.
        TSSLabel1.Text = ficsortie

        ' Called before any reader runs on the new path.
        NettoyageTotal()

        ' If this check fails, no tables are loaded and only the error box is shown, but the
        ' temporary files are still deleted and Chk1 is still selected below.
        If VerifFile2012(TSSLabel1.Text) Then
            'chargement des données du fichier charger
            LireRx32012(TSSLabel1.Text)
            'lecture des balises

            Rw4Xb2Reader.AnalyseFile(TSSLabel1.Text)


            'affichage nombre balises
            Bal_Txb01.Text = Rw4Xb2Reader.BTextures.Count
            ' Each text box shows the number of entries in one tag table, and the last three show
            ' offsets and a length taken from the analysis.
            Bal_Txb02.Text = Rw4Xb2Reader.BTypeString.Count
            Bal_Txb03.Text = Rw4Xb2Reader.BDataString.Count
            Bal_Txb04.Text = Rw4Xb2Reader.BIndices.Count
            Bal_Txb05.Text = Rw4Xb2Reader.BVertices.Count
            Bal_Txb06.Text = Rw4Xb2Reader.BIUnknown.Count
            Bal_Txb07.Text = Rw4Xb2Reader.BIProjecteurs.Count
            Bal_Txb08.Text = Rw4Xb2Reader.BCollisions.Count
            Bal_Txb09.Text = Rw4Xb2Reader.BRender.Count
            Bal_Txb10.Text = Rw4Xb2Reader.BRelData.Count
            Bal_Txb11.Text = Rw4Xb2Reader.BPartTechnique.Count
            Bal_Txb12.Text = Rw4Xb2Reader.OffsetIndices.ToString
            Bal_Txb13.Text = Rw4Xb2Reader.OffsetTextures.ToString
            Bal_Txb14.Text = Rw4Xb2Reader.LongueurFichierHorsBalises.ToString
            'chargement des glares
            LigthsLoad()

            'si bounding box
            If Rw4Xb2Reader.BRelData.Count > 0 Then


                'initialisation
                Chk1.Items.Clear()
                ' Chk1 is rebuilt only when the file has relation data. Each item is labelled with
                ' the key, not the position; for example, keys 2 and 5 give "Part 2" and "Part 5".
                BRelationData.AnalyseRelDataFile(TSSLabel1.Text)
                For i As Integer = 0 To BRelationData.BRelationDataPart.Count - 1
                    Dim f As Integer
                    f = BRelationData.BRelationDataPart.GetKey(i)
                    Chk1.Items.Add("Part " + f.ToString)
                Next
            End If

            ' The render table is built only when the file has render entries.
            If Rw4Xb2Reader.BRender.Count > 0 Then
                BRenderReader.BRendertoTable(TSSLabel1.Text)
            End If


        Else

            MessageBox.Show("error import", "Error file", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If

        'suppression des fichiers temporaires
        Dim d As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SW12")
        Dim Files() As IO.FileInfo
        Files = d.GetFiles("*.rtmp")
        Dim file As IO.FileInfo
        For Each file In Files
            file.Delete()
        Next

        ' ind must be a valid item index in Chk1 after the rebuild; otherwise SetItemCheckState
        ' raises an ArgumentOutOfRangeException.
        Chk1.SetItemCheckState(ind, CheckState.Checked)
        Chk1.SetSelected(ind, True)
        'redesin
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Aligns every selected point on the X value of the first point in the selection's key order.
    ''' </summary>
    Private Sub Bnt_cv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_cv.Click
        'veification vecteurs selectionnés
        If PointSelectedList.Count > 0 Then
            'recup x du premier
            Dim Ind As Integer
            ' The first key is used as the reference, so which point is kept depends on key order,
            ' not on the order in which points were selected.
            Ind = PointSelectedList.Keys(0)
            Dim Point As PointF
            Point = PointSelectedList(Ind)
            Dim XPP As Single
            XPP = Point.X
            Dim j As Integer
            Dim i As Integer
            Dim POINTMODIF As PointF
            Dim newpt As PointF

            ' Replacing the value of an existing key leaves the count and the key order unchanged,
            ' so indexing by j stays valid. For example, (10,5), (12,7) and (9,3) become (10,5),
            ' (10,7) and (10,3).
            For j = 0 To PointSelectedList.Count - 1
                i = PointSelectedList.Keys(j)
                POINTMODIF = PointSelectedList(i)
                newpt = New PointF(XPP, POINTMODIF.Y)
                PointSelectedList(i) = newpt
            Next
            ' refreshVector copies the edited selection back into the vectors before MakePointList
            ' rebuilds the displayed points from them; setting Modification makes the next
            ' selection change or menu click ask to save.
            refreshVector()
            MakePointList()
            Modification = True
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Same as Bnt_cv_Click, but aligns every selected point on the Y value of the first point.
    ''' </summary>
    Private Sub Bnt_ch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_ch.Click
        'veification vecteurs selectionnés
        If PointSelectedList.Count > 0 Then
            'recup y du premier
            Dim Ind As Integer
            Ind = PointSelectedList.Keys(0)
            Dim Point As PointF
            Point = PointSelectedList(Ind)
            Dim YPP As Single
            YPP = Point.Y
            Dim j As Integer
            Dim i As Integer
            Dim POINTMODIF As PointF
            Dim newpt As PointF

            ' For example, (10,5) as first point with (12,7) selected gives (12,5); the X values
            ' stay as they were.
            For j = 0 To PointSelectedList.Count - 1
                i = PointSelectedList.Keys(j)
                POINTMODIF = PointSelectedList(i)
                newpt = New PointF(POINTMODIF.X, YPP)
                PointSelectedList(i) = newpt
            Next
            refreshVector()
            MakePointList()
            Modification = True
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Moves every selected point up by the step in NumUpD1, which is added to Y.
    ''' </summary>
    Private Sub Bnt_Haut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_Haut.Click
        'veification vecteurs selectionnés
        If PointSelectedList.Count > 0 Then

            Dim j As Integer
            Dim i As Integer
            Dim POINTMODIF As PointF
            Dim newpt As PointF

            For j = 0 To PointSelectedList.Count - 1
                i = PointSelectedList.Keys(j)
                POINTMODIF = PointSelectedList(i)
                ' NumUpD1.Value is a Decimal; the sum is narrowed to Single for the PointF. For
                ' example, with a step of 0.5, (10,5) becomes (10,5.5).
                newpt = New PointF(POINTMODIF.X, POINTMODIF.Y + NumUpD1.Value)
                PointSelectedList(i) = newpt
            Next
            refreshVector()
            MakePointList()
            Modification = True
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Moves every selected point down by subtracting the NumUpD1 step from Y; for example, a step
    ''' of 2 turns (4,3) into (4,1).
    ''' </summary>
    Private Sub Bnt_Bas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_Bas.Click
        'veification vecteurs selectionnés
        If PointSelectedList.Count > 0 Then

            Dim j As Integer
            Dim i As Integer
            Dim POINTMODIF As PointF
            Dim newpt As PointF

            For j = 0 To PointSelectedList.Count - 1
                i = PointSelectedList.Keys(j)
                POINTMODIF = PointSelectedList(i)
                newpt = New PointF(POINTMODIF.X, POINTMODIF.Y - NumUpD1.Value)
                PointSelectedList(i) = newpt
            Next
            refreshVector()
            MakePointList()
            Modification = True
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Moves every selected point right by adding the NumUpD1 step to X.
    ''' </summary>
    Private Sub Bnt_droite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_droite.Click
        'veification vecteurs selectionnés
        If PointSelectedList.Count > 0 Then

            Dim j As Integer
            Dim i As Integer
            Dim POINTMODIF As PointF
            Dim newpt As PointF

            For j = 0 To PointSelectedList.Count - 1
                i = PointSelectedList.Keys(j)
                POINTMODIF = PointSelectedList(i)
                newpt = New PointF(POINTMODIF.X + NumUpD1.Value, POINTMODIF.Y)
                PointSelectedList(i) = newpt
            Next
            refreshVector()
            MakePointList()
            Modification = True
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' Moves every selected point left by subtracting the NumUpD1 step from X; for example, a step
    ''' of 1 turns (0,2) into (-1,2).
    ''' </summary>
    Private Sub Bnt_gauche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_gauche.Click
        'veification vecteurs selectionnés
        If PointSelectedList.Count > 0 Then

            Dim j As Integer
            Dim i As Integer
            Dim POINTMODIF As PointF
            Dim newpt As PointF

            For j = 0 To PointSelectedList.Count - 1
                i = PointSelectedList.Keys(j)
                POINTMODIF = PointSelectedList(i)
                newpt = New PointF(POINTMODIF.X - NumUpD1.Value, POINTMODIF.Y)
                PointSelectedList(i) = newpt
            Next
            refreshVector()
            MakePointList()
            Modification = True
            PaintStaduim()
            Pnl1.BackgroundImage = Obitmap
        End If
    End Sub

    ''' <summary>
    ''' TSSLabel16 must hold the selected part index, which is passed on to the reload; RB1_tex
    ''' picks the texture named in Ps_Txb08, and RB2_tex the one in Ps_Txb09.
    ''' </summary>
    Private Sub Bnt_ImportDxt5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_ImportDxt5.Click
        'import d'un texture dxt5 512 x 512
        Dim size As Integer
        Dim ind As Integer
        Dim picked As Boolean
        If TSSLabel16.Text <> "" Then
            Try
                If RB1_tex.Checked Then 'texture principale
                    ' CInt throws on text that is not a number, and that exception is caught below
                    ' and shown in the error box.
                    If IsNumeric(CInt(Ps_Txb08.Text)) Then
                        'indice dans la balise texture
                        ind = Rw4Xb2Reader.BTextures.GetKey(Ps_Txb08.Text)
                        size = Rw4Xb2Reader.BTextures(ind)
                        If OpenDxt5.ShowDialog = Windows.Forms.DialogResult.OK Then
                            picked = True
                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            ' The file is accepted only if its DDS header reports DXT5 at exactly
                            ' 512 by 512; otherwise nothing is written.
                            If lireDxt5.IsDXT5 And lireDxt5.Ddsheaderw = 512 And lireDxt5.Ddsheaderh = 512 Then
                                ' The four flags pick the variant: the first is DXT5 512, the
                                ' second DXT1 512 and the third DXT5 256. The same pattern is
                                ' passed to EcrireDdsSxt5 and ImportRxT.
                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, True, False, False, False)
                                'import
                                lireDxt5.ImportRxT(Ps_Txb08.Text, TSSLabel1.Text, ind, size, True, False, False, False)
                            End If
                        End If
                    End If
                End If
                If RB2_tex.Checked Then 'texture2
                    If IsNumeric(CInt(Ps_Txb09.Text)) Then

                        ind = Rw4Xb2Reader.BTextures.GetKey(Ps_Txb09.Text)
                        size = Rw4Xb2Reader.BTextures(ind)
                        If OpenDxt5.ShowDialog = Windows.Forms.DialogResult.OK Then
                            picked = True
                            'verification taille etc ...

                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            If lireDxt5.IsDXT5 And lireDxt5.Ddsheaderw = 512 And lireDxt5.Ddsheaderh = 512 Then
                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, True, False, False, False)
                                'import
                                lireDxt5.ImportRxT(Ps_Txb09.Text, TSSLabel1.Text, ind, size, True, False, False, False)
                            End If
                        End If

                    End If
                End If
                ' The reload runs even when the file was rejected above, but not when the dialog was
                ' cancelled.
                If picked Then Rechargerlefichier(TSSLabel16.Text)
            Catch ex As Exception
                ' Any failure in the lookup, the DDS check, the import or the reload ends here
                ' with its exception message.
                MsgBox("Error texture Dxt5 512x512" + vbCrLf + ex.Message)
            End Try
        Else
            MsgBox("No part selected")
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the DXT5 512 import, but the DDS header must report DXT1 and the second flag is
    ''' set; the same OpenDxt5 dialog is used to pick the file.
    ''' </summary>
    Private Sub Bnt_ImportDxt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_ImportDxt1.Click
        'import d'un texture dxt1 512 x 512
        Dim size As Integer
        Dim ind As Integer
        Dim picked As Boolean
        If TSSLabel16.Text <> "" Then
            Try

                If RB1_tex.Checked Then 'texture principale
                    If IsNumeric(CInt(Ps_Txb08.Text)) Then
                        'indice dans la balise texture
                        ind = Rw4Xb2Reader.BTextures.GetKey(Ps_Txb08.Text)
                        size = Rw4Xb2Reader.BTextures(ind)
                        If OpenDxt5.ShowDialog = Windows.Forms.DialogResult.OK Then
                            picked = True
                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            ' A DXT5 file of the right size is rejected here, because only IsDXT1
                            ' is tested.
                            If lireDxt5.IsDXT1 And lireDxt5.Ddsheaderw = 512 And lireDxt5.Ddsheaderh = 512 Then
                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, False, True, False, False)
                                'import
                                lireDxt5.ImportRxT(Ps_Txb08.Text, TSSLabel1.Text, ind, size, False, True, False, False)
                            End If
                        End If
                    End If
                End If
                If RB2_tex.Checked Then 'texture2
                    If IsNumeric(CInt(Ps_Txb09.Text)) Then
                        ind = Rw4Xb2Reader.BTextures.GetKey(Ps_Txb09.Text)
                        size = Rw4Xb2Reader.BTextures(ind)
                        If OpenDxt5.ShowDialog = Windows.Forms.DialogResult.OK Then
                            picked = True

                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            If lireDxt5.IsDXT1 And lireDxt5.Ddsheaderw = 512 And lireDxt5.Ddsheaderh = 512 Then
                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, False, True, False, False)
                                'import
                                lireDxt5.ImportRxT(Ps_Txb09.Text, TSSLabel1.Text, ind, size, False, True, False, False)
                            End If
                        End If

                    End If
                End If
                ' Not when the dialog was cancelled.
                If picked Then Rechargerlefichier(TSSLabel16.Text)
            Catch ex As Exception
                MsgBox("Error texture Dxt1 512x512" + vbCrLf + ex.Message)
            End Try
        Else
            MsgBox("No part selected")
        End If
    End Sub

    ''' <summary>
    ''' Same flow again, but for DXT5 textures of exactly 256 by 256, with the third flag set on
    ''' both calls.
    ''' </summary>
    Private Sub Bnt_ImportDxt5256_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_ImportDxt5256.Click
        'import d'un texture dxt5 256x256
        Dim size As Integer
        Dim ind As Integer
        Dim picked As Boolean
        If TSSLabel16.Text <> "" Then
            Try

                If RB1_tex.Checked Then 'texture principale
                    If IsNumeric(CInt(Ps_Txb08.Text)) Then
                        'indice dans la balise texture
                        ind = Rw4Xb2Reader.BTextures.GetKey(Ps_Txb08.Text)
                        size = Rw4Xb2Reader.BTextures(ind)
                        If OpenDxt5.ShowDialog = Windows.Forms.DialogResult.OK Then
                            picked = True
                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            ' A 512 by 512 DXT5 file fails this check; it belongs to
                            ' Bnt_ImportDxt5_Click.
                            If lireDxt5.IsDXT5 And lireDxt5.Ddsheaderw = 256 And lireDxt5.Ddsheaderh = 256 Then

                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, False, False, True, False)
                                'import
                                lireDxt5.ImportRxT(Ps_Txb08.Text, TSSLabel1.Text, ind, size, False, False, True, False)
                            End If
                        End If
                    End If
                End If
                If RB2_tex.Checked Then 'texture2
                    If IsNumeric(CInt(Ps_Txb09.Text)) Then

                        ind = Rw4Xb2Reader.BTextures.GetKey(Ps_Txb09.Text)
                        size = Rw4Xb2Reader.BTextures(ind)
                        If OpenDxt5.ShowDialog = Windows.Forms.DialogResult.OK Then
                            picked = True

                            lireDxt5.VerifDDS(OpenDxt5.FileName)
                            If lireDxt5.IsDXT5 And lireDxt5.Ddsheaderw = 256 And lireDxt5.Ddsheaderh = 256 Then

                                lireDxt5.EcrireDdsSxt5(OpenDxt5.FileName, False, False, True, False)
                                'import
                                lireDxt5.ImportRxT(Ps_Txb09.Text, TSSLabel1.Text, ind, size, False, False, True, False)
                            End If
                        End If
                    End If
                End If
                ' Not when the dialog was cancelled.
                If picked Then Rechargerlefichier(TSSLabel16.Text)
            Catch ex As Exception
                MsgBox("Error texture Dxt5 256x256" + vbCrLf + ex.Message)
            End Try
        Else
            ' Shown when TSSLabel16 is empty; in that case no dialog opens and nothing is read.
            MsgBox("No part selected")
        End If
    End Sub

End Class
