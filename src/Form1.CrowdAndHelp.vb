' Event handlers behind the main form's editing controls write new values into per-point crowd
' arrays, then save them. Nearly every handler follows one path. It runs only when TSSLabel17 has
' text and Lsb_Crowd is not empty. It uses each key of PointSelectedList as an index into arrays
' such as crowd_orientation, crowd_lum01 to crowd_lum03, crowd_SeatHA or crowd_07, sets a value
' there, and then hands TSSLabel17.Text to the matching write routine. ByteChange lets several
' handlers share one Integer slot by replacing single bytes: Btn_radian fills the top byte of
' crowd_SeatHA and Button21 fills the three lower bytes. Menu handlers at the end open the about
' box and a text file beside the executable.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Crowd.tv"
#Region "Seat Elevation"
    ''' <summary>
    ''' Writes the constant -110 into crowd_orientation for each selected key, then saves with
    ''' writeOrientation. Button11 to Button18 follow the same shape and differ only in the
    ''' constant.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        'First select  Change Method
        'Second Button : -24.7 mm = -110°
        If TSSLabel17.Text <> "" Then
            ' Both guards must hold or the click does nothing and nothing is written. TSSLabel17
            ' must carry text, because that text is what the write routine receives, and Lsb_Crowd
            ' must list at least one item.
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = -110
                Dim idx As Integer
                Dim orientationIdVal As Single
                ' Only the keys of PointSelectedList are used, and each key indexes
                ' crowd_orientation directly, so every key has to be within that array's bounds or
                ' the assignment throws. With an empty selection the loop is skipped but
                ' writeOrientation still runs on the unchanged array.
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    ' The slot is overwritten, not adjusted, so pressing two of these buttons one
                    ' after the other leaves only the second constant.
                    crowd_orientation(idx) = ChVal
                Next
                ' Saving happens once after the loop, so the whole selection is written in a
                ' single call instead of once per point.
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant -90.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        'First select  Change Method
        'Second Button : -16.6 mm = -90°
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = -90
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                ' Cursors are switched back only after the write returns, so the wait cursor
                ' covers the whole save.
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant -65.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        'First select  Change Method
        'Second Button : -11.8 mm = -65°
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = -65
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant -45.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        'First select  Change Method
        'Second Button : -8.2 mm = -45°
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = -45
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant -23.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        'First select  Change Method
        'Second Button : -3.89 mm = -23°
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = -23
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant 0.87 stored into each selected slot.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        'First select  Change Method
        'Second Button : 2.24 mm = 49°
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = 0.87
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant 24.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        'First select  Change Method
        'First Button : 6.2 mm = 24° 
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = 24
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant 46.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        'First select  Change Method
        'First Button : 11.7 mm = 46°
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = 46
                Dim idx As Integer
                Dim orientationIdVal As Single
                For Each idx In PointSelectedList.Keys
                    orientationIdVal = crowd_orientation(idx)
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10, with the constant 65 and no read of the old value.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        'change a point
        'First select
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = 65
                Dim idx As Integer
                For Each idx In PointSelectedList.Keys
                    crowd_orientation(idx) = ChVal
                Next
                writeOrientation(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

#End Region

#Region "Crowd.tv"

    ''' <summary>
    ''' Copies the TkBar1 position, scaled down by 100, into crowd_lum03 for each selected key, then
    ''' saves with writeLuminance.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        '3 methods Seats 1rst read
        'close band
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim idx As Integer
                ' In VB the / operator on two Integers gives a Double, so a bar value of 75
                ' becomes 0.75 and not 0. The result is then narrowed to Single. It is the same
                ' figure TkBar1_Scroll shows in TBx_lum, so what the user reads is what gets
                ' stored.
                Dim ChVal As Single = TkBar1.Value / 100
                For Each idx In PointSelectedList.Keys
                    crowd_lum03(idx) = ChVal
                Next
                ' writeLuminance is called only after every selected slot has its new value, so
                ' the file gets the complete update.
                writeLuminance(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same scaling as Button19 but driven by TkBar2. It stores into crowd_lum01 and saves through
    ''' writeCrowdtv, so each bar feeds its own array and its own writer.
    ''' </summary>
    Private Sub Btn_savecolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_savecolor.Click
        'color band
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = TkBar2.Value / 100
                Dim idx As Integer
                For Each idx In PointSelectedList.Keys
                    crowd_lum01(idx) = ChVal
                Next
                ' The writer called here differs from the one in Button19 and Button20. Changing
                ' which array a bar edits means changing this call as well.
                writeCrowdtv(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same scaling driven by TkBar3. It stores into crowd_lum02 and saves through writeCrowdtu.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        'change a point
        'First select
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim ChVal As Single = TkBar3.Value / 100
                Dim idx As Integer
                For Each idx In PointSelectedList.Keys
                    crowd_lum02(idx) = ChVal
                Next
                writeCrowdtu(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub



#End Region

    ''' <summary>
    ''' Returns the direction of the vector from p1 to p2 in radians, not degrees. Atan2(dy, dx) of
    ''' p1 - p2 lies in -π..π, and adding π turns the reversed vector around and shifts the range to
    ''' 0..2π.
    ''' </summary>
    Private Function CalDegree(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Single

        ' Calculation of angle - 05/07/2012

        ' interesting link on Math.Atan2 but have not understood "+Math.PI" 05/07/2012
        '''http: //en.wikipedia.org/wiki/Atan2
        Dim degree1 As Single = Math.Atan2(p1.Y - p2.Y, p1.X - p2.X) + Math.PI

        ' With p1 = (0,0) and p2 = (0,1), Atan2(-1, 0) = -π/2, and adding π gives π/2 ≈ 1.5708.
        ' With p2 = (1,0), Atan2(0, -1) = π, so the result is 2π instead of 0. The Double from
        ' Math is narrowed to Single when it is stored in degree1.
        Return degree1
    End Function

    ''' <summary>
    ''' Chooses a value range from the CrowdBox index (0 to 17). For each selected key it draws a
    ''' random number in that range, writes it into the top byte of crowd_SeatHA, and then saves
    ''' with writeCrowd05. The lower three bytes, which Button21 uses for colour, are left as they
    ''' were.
    ''' </summary>
    Private Sub Btn_radian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_radian.Click
        '3 methods
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                'crowd_SeatHA
                'Horizontal rotation theta
                If CrowdBox.SelectedIndex = 0 Then
                    'Tribune 1 groupe 001 0 degree to 359
                    'up or down ?
                    Dim myRandom As New Random
                    ' A new Random is created for each click. All keys in this branch draw from
                    ' that one generator, so neighbouring points get different values within the
                    ' same range.
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        ' Random.Next excludes its upper bound, so this range yields 13 to 23.
                        ' Each later branch shifts the window, for example 26 to 36 and then 39 to
                        ' 48.
                        orientationInt = myRandom.Next(13, 24)
                        idthetaHeight = crowd_SeatHA(idx)
                        ' Only By03 is True, so just the highest byte of the stored Integer
                        ' changes. If the slot holds 257 and the draw is 20, the result is
                        ' 0x14000101 = 335544577, and the low byte 1 and second byte 1 survive.
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                    'yes -> orientation ?
                ElseIf CrowdBox.SelectedIndex = 1 Then
                    'Tribune 2 groupe 002
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(26, 37)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 2 Then
                    'Tribune 3 groupe 003
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(39, 49)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 3 Then
                    'Tribune 4 groupe 004
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(51, 62)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 4 Then
                    'Tribune 5 groupe 005
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(64, 75)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 5 Then
                    'Tribune 6 groupe 006
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(77, 88)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 6 Then
                    'Tribune 7 groupe 007
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        ' The upper bound here is 100, so this branch yields 90 to 99, which is
                        ' one value fewer than most other branches.
                        orientationInt = myRandom.Next(90, 100)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 7 Then
                    'Tribune 8 groupe 008
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(102, 113)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 8 Then
                    'Tribune 9 groupe 009
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(115, 126)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 9 Then
                    'Tribune 10 groupe 010
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(128, 139)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 10 Then
                    'Tribune 11 groupe 011
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(141, 151)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 11 Then
                    'Tribune 12 groupe 012
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(153, 164)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 12 Then
                    'Tribune 13 groupe 013
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(166, 177)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 13 Then
                    'Tribune 14 groupe 014
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(179, 190)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next

                ElseIf CrowdBox.SelectedIndex = 14 Then
                    'Tribune 15 groupe 015
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(192, 202)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 15 Then
                    'Tribune 16 groupe 016
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(204, 215)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 16 Then
                    'Tribune 17 groupe 017
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        orientationInt = myRandom.Next(217, 228)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                ElseIf CrowdBox.SelectedIndex = 17 Then
                    'Tribune 18 groupe 018
                    Dim myRandom As New Random
                    Dim HeightPt As Integer
                    Dim orientationInt As Integer
                    Dim idx As Integer
                    'change orientation and height of the point
                    Dim idthetaHeight As Integer
                    For Each idx In PointSelectedList.Keys
                        ' Any top byte of 128 or more makes the Integer negative. A draw of 230
                        ' over a zero slot gives 0xE6000000 = -436207616, so readers of
                        ' crowd_SeatHA must treat it as raw bits.
                        orientationInt = myRandom.Next(230, 241)
                        idthetaHeight = crowd_SeatHA(idx)
                        HeightPt = ByteChange(idthetaHeight, False, False, False, True, CByte(orientationInt))
                        crowd_SeatHA(idx) = HeightPt
                    Next
                End If
                ' Saving runs after the whole If chain. If CrowdBox has no selection (index -1) or
                ' an index above 17, no branch runs and the unchanged array is still written.
                writeCrowd05(TSSLabel17.Text)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

#Region "Note"
    'crowd_SeatHA
    'Choisir groupe dans el tableau
    'changer ordre ds liste

    '1 crowd_SeatHA index theta
    'Solution : reuse bnt Radianvetrical réenabled
    'By apply constant theta min max define by myRandom.Next(min, max) function by Crowd group
    '3 methods

    'ha vertical radian : 5.5 to -65 radians 
    '5.5 radians offset   -65 radians min
    'with tkbar return ??? TkBar2.Value / 100  and set Val(myRandom.Next(min, max)) and randomnumber size set by user tkbar return ??? TkBar2.Value / 100
    'map ??? and TkBar2.Value / 100
#End Region

#End Region

#Region "Note"
    'btn draw tri or cirle, after add radian or delete pnl with all points
    'delete cirle or tri if exist

    'select and band
#End Region

    Private Sub TkBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TkBar1.Scroll
        ' Shows the live bar value divided by 100, so a position of 42 displays 0.42. Button19
        ' applies exactly this figure.
        Dim myValue As Single = TkBar1.Value / 100
        TBx_lum.Text = CStr(myValue)
    End Sub

    Private Sub TkBar2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TkBar2.Scroll
        ' Live preview for TkBar2, using the same /100 scaling that Btn_savecolor stores.
        Dim myValue As Single = TkBar2.Value / 100
        TBx_lum2.Text = CStr(myValue)
    End Sub

    Private Sub TkBar3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TkBar3.Scroll
        ' Live preview for TkBar3, using the same /100 scaling that Button20 stores.
        Dim myValue As Single = TkBar3.Value / 100
        TBx_lum3.Text = CStr(myValue)
    End Sub

    ''' <summary>
    ''' Returns intOrig with the chosen byte positions replaced by ByValeur. Each flag names one of
    ''' the four bytes, and the rest of the value is kept. With every flag False the input comes
    ''' back unchanged.
    ''' </summary>
    Private Function ByteChange(ByVal intOrig As Integer, ByVal By00 As Boolean, ByVal By01 As Boolean, ByVal By02 As Boolean, ByVal By03 As Boolean, ByVal ByValeur As Integer) As Integer

        'specific byte in a integer
        'affect the byte
        Dim Tabelwork As Byte() = System.BitConverter.GetBytes(intOrig)
        ' BitConverter follows the machine's byte order, which is little-endian on Windows. So
        ' index 0 is the lowest eight bits and index 3 the highest. CByte throws OverflowException
        ' for a ByValeur outside 0 to 255.
        If By00 = True Then Tabelwork(0) = CByte(ByValeur)
        If By01 = True Then Tabelwork(1) = CByte(ByValeur)
        If By02 = True Then Tabelwork(2) = CByte(ByValeur)
        If By03 = True Then Tabelwork(3) = CByte(ByValeur)
        ' Several flags may be True at once, and each of those bytes gets the same value. Setting
        ' By00 and By01 to 5 on 0 gives 0x00000505 = 1285.
        ByteChange = System.BitConverter.ToInt32(Tabelwork, 0)

    End Function

    ''' <summary>
    ''' Builds a fresh generator on every call and returns a value from min up to but not including
    ''' max. RandomNumber(1, 1) returns 1, and a max below min throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Function RandomNumber(ByVal min As Integer, ByVal max As Integer) As Integer
        Dim generator As New Random
        Return generator.Next(min, max)
    End Function

#Region "Seats Color Control"
    '-> float randon = myRandom.Next(22, 33)
    Private Sub Bnt_seatColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_seatColor.Click
        'first open file
        'second changecolorallsaetrty
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                ' The picked colour is only kept as Pnl_seat's BackColor, where Button21 later
                ' reads it. Cancelling leaves the previous panel colour, so Button21 would apply
                ' that one instead.
                If ColorDialog1.ShowDialog() = DialogResult.OK Then
                    Dim fcolor As Color = ColorDialog1.Color
                    Pnl_seat.BackColor = fcolor
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Packs Pnl_seat's colour into the three lower bytes of crowd_SeatHA for each selected key,
    ''' keeping the top byte set by Btn_radian. It then saves with writeCrowd05 and drives PgB1 as a
    ''' progress bar.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                Dim myBlueColor As Integer = Pnl_seat.BackColor.B
                Dim myGreenColor As Integer = Pnl_seat.BackColor.G
                Dim myRedColor As Integer = Pnl_seat.BackColor.R
                ' The maximum matches the number of selected keys, so each PerformStep advances
                ' one point. With an empty selection the loop never runs and the bar stays at 0.
                PgB1.Maximum = PointSelectedList.Count
                PgB1.Value = 0
                PgB1.Step = 1
                'change 44 Pnt seats colors
                Dim idthetaHeight As Integer  'idth+heigh Address
                Dim colorValueR As Integer
                Dim colorValueAB As Integer
                Dim colorValueAG As Integer
                Dim idx As Integer
                For Each idx In PointSelectedList.Keys
                    idthetaHeight = crowd_SeatHA(idx) 'orientation and Height
                    ' Red goes into byte 0, green into byte 1 and blue into byte 2, and each call
                    ' builds on the previous result. For slot 0x14000000 and colour R=255, G=128,
                    ' B=0 the value becomes 0x140080FF.
                    colorValueR = ByteChange(idthetaHeight, True, False, False, False, myRedColor)
                    colorValueAG = ByteChange(colorValueR, False, True, False, False, myGreenColor)
                    colorValueAB = ByteChange(colorValueAG, False, False, True, False, myBlueColor)
                    ' The combined colour and top byte replace the slot in one assignment, so a
                    ' failure inside ByteChange leaves that point's old value untouched.
                    crowd_SeatHA(idx) = colorValueAB 'orientation and Height
                    PgB1.PerformStep()
                Next
                ' Button-> write Crowd05.01 reuse 
                writeCrowd05(TSSLabel17.Text)
                ' The bar is cleared only after the write, so it shows full progress while
                ' writeCrowd05 runs.
                PgB1.Value = 0
            End If
        End If

    End Sub
#End Region
    'crowd.tv
    '064 states

    Private Sub Bnt_CrowdState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bnt_CrowdState.Click
        ' Asks for a target file through SFDial3 and passes that path together with the whole
        ' PointSelectedList to writeCrowdAll. Unlike the other handlers, the destination comes
        ' from the dialog and not from TSSLabel17.
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                If SFDial3.ShowDialog() = DialogResult.OK Then
                    Dim FileName As String = SFDial3.FileName
                    Me.Cursor = Cursors.WaitCursor
                    ' The dictionary itself is passed, so writeCrowdAll sees the current selection
                    ' rather than a snapshot of keys.
                    writeCrowdAll(FileName, PointSelectedList)
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub
#Region "crowd_07"
    ''' <summary>
    ''' Writes a fixed value into the top byte of crowd_07 for each selected key, chosen by CbBox1,
    ''' then saves with writeCrowd07.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        If TSSLabel17.Text <> "" Then
            If Lsb_Crowd.Items.Count > 0 Then
                ' Only indices 0 and 1 are handled. Any other index, including -1 when nothing is
                ' chosen, leaves crowd_07 unchanged and writes nothing.
                If CbBox1.SelectedIndex = 0 Then 'Fluo 
                    Me.Cursor = Cursors.WaitCursor
                    ' The multiplier leaves 63, which ByteChange puts into byte 3. A slot holding
                    ' 0x00000010 becomes 0x3F000010 = 1056964624.
                    Dim myGValue As Integer = 63 * 1 'Min Value=65 Max=0 fluo?
                    Dim crowd07Value As Integer
                    Dim MyEndValue As Integer
                    Dim idx As Integer
                    ' current HP to current->crowd_00[idx]
                    For Each idx In PointSelectedList.Keys
                        crowd07Value = crowd_07(idx)
                        MyEndValue = ByteChange(crowd07Value, False, False, False, True, myGValue)
                        crowd_07(idx) = MyEndValue
                    Next
                    writeCrowd07(TSSLabel17.Text)
                    Me.Cursor = Cursors.Default
                ElseIf CbBox1.SelectedIndex = 1 Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Index 1 stores 62 in the same top byte, so switching between the two choices
                    ' only ever changes that byte.
                    Dim myGValue As Integer = 62 * 1 'Min Value=65 Max=0 fluo?
                    Dim crowd07Value As Integer
                    Dim MyEndValue As Integer
                    Dim idx As Integer
                    ' current HP to current->crowd_00[idx]
                    For Each idx In PointSelectedList.Keys
                        crowd07Value = crowd_07(idx)
                        MyEndValue = ByteChange(crowd07Value, False, False, False, True, myGValue)
                        crowd_07(idx) = MyEndValue
                    Next
                    writeCrowd07(TSSLabel17.Text)
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub
#End Region
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' Show opens the about box without blocking, so the main form stays usable while it is
        ' open.
        AboutBox1.Show()
    End Sub

    'read me
    Private Sub ReadMeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadMeToolStripMenuItem.Click
        ' These are the standard Win32 error codes for a missing file (2) and a denied access (5).
        ' They are compared with NativeErrorCode below.
        Const ERROR_FILE_NOT_FOUND As Integer = 2
        Const ERROR_ACCESS_DENIED As Integer = 5 'Access denied 
        Try
            Dim tmp As String = Application.StartupPath & "\Alire.txt"
            ' Process.Start on a document path opens it with whatever program the shell associates
            ' with .txt files. The path is Alire.txt in the executable's folder.
            Process.Start(tmp)
        Catch Win32ex As System.ComponentModel.Win32Exception
            ' Only these two native codes get a message. Any other Win32Exception is caught and
            ' ignored, and exceptions of other types are not caught here.
            If Win32ex.NativeErrorCode = ERROR_FILE_NOT_FOUND Then
                MsgBox(Win32ex.Message & ". Check the path.")
            ElseIf Win32ex.NativeErrorCode = ERROR_ACCESS_DENIED Then
                MsgBox(Win32ex.Message & ". You do not have permission to open this file.")
            End If
        End Try
    End Sub
End Class
