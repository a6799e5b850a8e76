' A matching game that deals twelve distinct pictures from eighteen image names onto tiles, shows
' one of them as the target in PBsub(0), and waits for the player to click the tile with the same
' picture. sbDrawAll, sbDrawMain and sbCheck share Content, DynContent, CurContent and iContent,
' and sbDrawAll must run before sbDrawMain. After every tile has been a target, timInitWin,
' timShowWin and a click on PBwin start timInitField, which chooses a new win picture and deals
' again. Meanwhile timAnim moves the creatures, Paint draws every layer, and mouse handlers drive
' cursors, sounds, buttons and a screensaver mode.
Partial Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Declarations"

    ''' <summary>
    ''' Image file names: slots 0 to 5 are shapes, 6 to 11 numbers and 12 to 17 letters; slot 18 is
    ''' never set and never drawn, because picks use Floor(18 * Rnd()), which is at most 17.
    ''' </summary>
    Private Content(18) As String
    ''' <summary>
    ''' For each tile, the Content index of the picture dealt to it; slots 0 to 11 are filled with
    ''' distinct values each round.
    ''' </summary>
    Private DynContent(12) As Integer
    ''' <summary>
    ''' Tiles already used as targets this round, in pick order, with -1 marking free slots; a value
    ''' in slot 11 means all twelve have been asked.
    ''' </summary>
    Private CurContent(12) As Integer
    ''' <summary>
    ''' Tile index of the current target shown in PBsub(0).
    ''' </summary>
    Private iContent As Integer
    Private maxShowContent As Integer = 12
    ''' <summary>
    ''' Tile width and height (pich below) form the click and hover hit box from each tile's X and
    ''' Y.
    ''' </summary>
    Private picW As Integer = 104
    Private pich As Integer = 112
    Private moveX As Integer
    Private moveY As Integer
    ''' <summary>
    ''' Number of win pictures; iWin ranges from 1 to 20.
    ''' </summary>
    Private Const iWinMax As Integer = 20
    Private iWin As Integer
    ''' <summary>
    ''' Win pictures shown since the last reset, filled from slot 0 with 0 marking unused slots, so
    ''' no picture repeats until twenty have been shown.
    ''' </summary>
    Private prevWin() As Integer
    ' Face
    Dim faceX As Integer
    Dim faceY As Integer
    Dim faceRange As Integer
    ''' <summary>
    ''' True while screensaver mode hides the tiles and buttons and makes the form transparent.
    ''' </summary>
    Dim scrSaver As Boolean = False
#End Region


#Region "Form Event Handling"



    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Seeds Rnd from the system timer so each run deals differently.
        Randomize()

        sbInitAnimations()

        Dim i As Integer
        For i = 0 To 5
            Content(i) = "shape" & i + 1 & ".gif"
        Next i
        For i = 6 To 11
            Content(i) = "number" & i - 5 & ".gif"
        Next i
        For i = 12 To 17
            Content(i) = "letter" & i - 11 & ".gif"
        Next i

        ' Floor(20 * Rnd()) gives 0 to 19, so iWin is 1 to 20; it also becomes the first history
        ' entry.
        iWin = Math.Floor(iWinMax * Rnd()) + 1
        ReDim prevWin(iWinMax)
        For i = 0 To iWinMax - 1
            prevWin(i) = 0
        Next i

        prevWin(0) = iWin
        ' Sets filename before PBWin paints; sbDrawAll must come before sbDrawMain because it
        ' resets CurContent.
        sbDrawWin()
        sbDrawAll()
        sbDrawMain()

        picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face1.cur")
        PBWin.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
    End Sub

    ''' <summary>
    ''' Deals the tiles by rejection sampling: each tile draws an index from 0 to 17 and redraws
    ''' while it equals an earlier tile's, so the twelve pictures are distinct.
    ''' </summary>
    Private Sub sbDrawAll()
        Dim i As Integer
        For i = 0 To maxShowContent - 1
            Dim pick As Boolean
            Do
                DynContent(i) = Math.Floor(UBound(Content) * Rnd())
                pick = True
                Dim j As Integer
                For j = 0 To i - 1
                    If DynContent(i) = DynContent(j) Then
                        pick = False
                        Exit For
                    End If
                Next j
            Loop While pick = False
        Next i

        ' Each PB tile gets its dealt picture from shapespath.
        For i = 0 To UBound(PB) - 1
            PB(i).Source = shapespath & Content(DynContent(i))
        Next i
        ' Clearing to -1 lets sbDrawMain begin a fresh set of targets.
        For i = 0 To UBound(CurContent) - 1
            CurContent(i) = -1
        Next i
    End Sub

    ''' <summary>
    ''' Picks the next target tile not yet asked this round; once all twelve have been asked, it
    ''' hides the target and creatures, stops the animation and starts the win sequence.
    ''' </summary>
    Private Sub sbDrawMain()
        Dim j As Integer
        Dim pick As Boolean
        ' check if all shapes have been picked
        If CurContent(UBound(CurContent) - 1) <> -1 Then
            PBsub(0).Visible = False
            PBsub(3).Visible = False 'Startscreensaver
            Spider.Visible = False
            Butterfly.Visible = False
            Verkade.Visible = False
            Fish.Visible = False
            Plane.Visible = False
            timAnim.Stop()
            timInitWin.Start()
            picAnim.Refresh()
            If plysnd Then
                clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
                SoundMain.PlaySoundFile(soundpath & "applause.wav", False)
            End If
            Exit Sub
        Else
            ' Draws a tile from 0 to 11 and scans the history in order: a match forces a redraw,
            ' and the first -1 slot reached without a match stores the new target and leaves the
            ' loop. For example, with history 4, 9, -1 a draw of 9 is redrawn and a draw of 2 goes
            ' into slot 2.
            Do
                iContent = Math.Floor(UBound(CurContent) * Rnd())
                pick = True
                For j = 0 To UBound(CurContent) - 1
                    If iContent = CurContent(j) Then
                        pick = False
                        Exit For
                    ElseIf CurContent(j) = -1 Then
                        CurContent(j) = iContent
                        Exit Do
                    End If
                Next j
            Loop While pick = False
            PBsub(0).Source = shapespath & Content(DynContent(iContent))
            picAnim.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-digit win image name, e.g. iWin 7 gives win07.jpg and iWin 12 gives win12.jpg.
    ''' </summary>
    Private Sub sbDrawWin()
        If iWin < 10 Then
            filename = "win0" & iWin & ".jpg"
        Else
            filename = "win" & iWin & ".jpg"
        End If
    End Sub

#End Region

#Region "Control Event Handling"

    Private Sub PBWin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PBWin.Paint
        ' If drawing the chosen win picture throws, the handler falls back to picture 1 and
        ' retries; an error on the retry is not caught here.
        Try
            sbDrawWinBitmap(winpath & filename, 0, 0, WAwinBright, e)
        Catch exc As Exception
            iWin = 1
            sbDrawWin()
            sbDrawWinBitmap(winpath & filename, 0, 0, WAwinBright, e)
        End Try
    End Sub

    ''' <summary>
    ''' Content names and DynContent entries are all distinct, so the names match only when Index is
    ''' the current target tile. A right answer hides that tile and moves to the next target, which
    ''' may end the round; a wrong answer only plays a sound.
    ''' </summary>
    Private Sub sbCheck(ByVal Index As Integer)
        If Content(DynContent(iContent)) = Content(DynContent(Index)) Then
            If plysnd Then
                clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
                SoundMain.PlaySoundFile(soundpath & "right.wav", False)
            End If
            PB(Index).Visible = False
            sbDrawMain()
        ElseIf plysnd Then
            clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
            SoundMain.PlaySoundFile(soundpath & "wrong.wav", False)
        End If
    End Sub
   
    ''' <summary>
    ''' Disables and hides the win picture, blocking further clicks, and starts timInitField to deal
    ''' the next round.
    ''' </summary>
    Private Sub PBWin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBWin.Click
        PBWin.Enabled = False
        PBWin.Visible = False
        timInitField.Start()
    End Sub

    ''' <summary>
    ''' First step after a finished round: shows the win picture dimmed (WAwinBright False) and
    ''' starts timShowWin.
    ''' </summary>
    Private Sub timInitWin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timInitWin.Tick
        timInitWin.Stop()
        PBWin.Cursor = New Cursor("cursors/shapes_and_colors_face1.cur")
        WAwinBright = False
        PBWin.Visible = True
        timShowWin.Start()
    End Sub

    ''' <summary>
    ''' Second step: makes the win picture bright, plays the sound and only now lets it be clicked.
    ''' </summary>
    Private Sub timShowWin_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timShowWin.Tick
        timShowWin.Stop()
        PBWin.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
        sbDrawWin()
        If plysnd Then
            clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
            SoundMain.PlaySoundFile(soundpath & "looney.wav", False)
        End If
        WAwinBright = True
        PBWin.Enabled = True
    End Sub


    ''' <summary>
    ''' While history slot 19 is still 0, the loop draws a win picture not yet shown; the scan stops
    ''' at the first empty slot, which leaves i pointing there, so the new value is stored in that
    ''' slot. With nineteen stored only one number remains, and once slot 19 is filled the next call
    ''' clears the history and starts over with a fresh pick.
    ''' </summary>
    Private Sub timInitField_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timInitField.Tick
        timInitField.Stop()

        Dim i As Integer
        If prevWin(iWinMax - 1) = 0 Then
            Dim pick As Boolean
            Do
                pick = True
                iWin = Math.Floor(iWinMax * Rnd()) + 1
                For i = 0 To iWinMax - 1
                    If prevWin(i) = 0 Then
                        Exit For
                    ElseIf iWin = prevWin(i) Then
                        pick = False
                        Exit For
                    End If
                Next i
            Loop While pick = False
            prevWin(i) = iWin
        Else
            iWin = Math.Floor(iWinMax * Rnd()) + 1
            For i = 0 To iWinMax - 1
                prevWin(i) = 0
            Next i
            prevWin(0) = iWin
        End If
        ' Uses the same setup order as frmMain_Load, then restarts the animation that was stopped
        ' at the end of the round.
        sbInitAnimations()
        sbDrawWin()
        sbDrawAll()
        sbDrawMain()
        timAnim.Start()
    End Sub

    ''' <summary>
    ''' Moves the creatures and forces picAnim to repaint.
    ''' </summary>
    Private Sub timAnim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timAnim.Tick
        sbSpiderMove()
        sbButterflyMove()
        sbPlaneMove()
        picAnim.Refresh()
    End Sub

    ''' <summary>
    ''' Draw order sets the layering: PBsub(3), plane, spider, tiles (skipped in screensaver mode),
    ''' butterfly, then PBsub 1 to UBound-2, so later items cover earlier ones.
    ''' </summary>
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim i As Integer
        ' Once showFish passes fishcycle, every paint advances wFish, and the frame is Floor(wFish
        ' / 2), so each fish image lasts two paints (wFish 2 and 3 both give fish1).
        showFish += 1
        If showFish > fishcycle Then

            wFish = wFish + 1
            sbDrawFish("images/fish" & Math.Floor(wFish / 2) & ".gif", moveX, moveY, e)
            ' After the last frame the fish toggles visibility, flips Switch when it reappears,
            ' resets the counters and jumps to a random spot up to 300 pixels right of XStart and
            ' 15 below YStart.
            If wFish > 12 Then
                If Fish.Visible = True Then
                    Fish.Visible = False
                Else
                    Fish.Visible = True
                    If Fish.Switch = False Then
                        Fish.Switch = True
                    Else
                        Fish.Switch = False
                    End If

                End If
                showFish = 1
                wFish = 1

                Fish.X = CInt(Rnd() * 300) + Fish.XStart
                Fish.Y = CInt(Rnd() * 15) + Fish.YStart
            End If

        End If

        If PBsub(3).Visible = True Then
            sbDrawBitmap(PBsub(3).Source, PBsub(3).X, PBsub(3).Y, e)
        End If
        sbDrawPlane(moveX, moveY, e)
        sbDrawSpider(moveX, moveY, e)

        If scrSaver = False Then
            sbDrawShapes(e)
        End If

        sbDrawButterfly(moveX, moveY, e)

        For i = 1 To UBound(PBsub) - 2
            If PBsub(i).Visible = True Then
                sbDrawBitmap(PBsub(i).Source, PBsub(i).X, PBsub(i).Y, e)
            End If
        Next

        ' Hovering over a visible creature switches to the face2 cursor; a hit on the spider
        ' returns early and skips the other checks.
        If Spider.Visible = True Then
            If (moveX > Spider.X And moveX < Spider.X + Spider.W) And (moveY > Spider.Y And moveY < Spider.Y + Spider.H) Then
                picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
                Exit Sub
            End If
        End If
        If Butterfly.Visible = True Then
            If (moveX > Butterfly.X And moveX < Butterfly.X + Butterfly.W) And (moveY > Butterfly.Y And moveY < Butterfly.Y + Butterfly.H) Then
                picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
            End If
        End If
        If Fish.Visible = True Then
            If (moveX > Fish.X And moveX < Fish.X + Fish.W) And (moveY > Fish.Y And moveY < Fish.Y + Fish.H) Then
                picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
            End If
        End If
        If Plane.Visible = True Then
            If (moveX > Plane.X And moveX < Plane.X + Plane.W) And (moveY > Plane.Y And moveY < Plane.Y + Plane.H) Then
                picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hit tests run in priority order: tiles, then buttons, then the screensaver region, and any
    ''' other click counts as a click on the face.
    ''' </summary>
    Private Sub picAnim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picAnim.Click
        Dim mouseX As Integer = Windows.Forms.Control.MousePosition.X
        Dim mouseY As Integer = Windows.Forms.Control.MousePosition.Y
        ' Re-arms the one-time hover sound of the doc button.
        playAbout = True ' for sounds
        ' haal het doosje uit het windows
        ' haal de applicatie uit windows als je een leuke screensaver wil hebben 
        If scrSaver = False Then
            Dim i As Integer
            For i = 0 To UBound(PB) - 1
                ' A hit on a hidden tile stops the tile scan but still lets the buttons and face
                ' be checked.
                If (mouseX > PB(i).X And mouseX < PB(i).X + picW) And (mouseY > PB(i).Y And mouseY < PB(i).Y + pich) Then
                    If PB(i).Visible = True Then
                        sbCheck(i)
                        Exit Sub
                    Else
                        Exit For
                    End If
                End If
            Next i
            For i = 0 To UBound(PBsub) - 1
                If (mouseX > PBsub(i).X And mouseX < PBsub(i).X + picW) And (mouseY > PBsub(i).Y And mouseY < PBsub(i).Y + pich) Then
                    Select Case i
                        Case 0
                            ' Clicking the target picture itself is treated as a wrong answer.
                            If PBsub(0).Visible = True Then
                                If plysnd = True Then
                                    clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
                                    SoundMain.PlaySoundFile(soundpath & "wrong.wav", False)
                                End If
                                Exit Sub
                            End If
                        Case 1 ' End Button
                            If plysnd Then
                                clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
                                SoundMain.PlaySoundFile(soundpath & "bye.wav", False)
                            End If

                            ' timEnd ends the program on its first tick, which leaves time for the
                            ' goodbye sound; clearing plysnd silences every later sound.
                            timAnim.Stop()
                            timEnd.Start()
                            plysnd = False
                            Exit Sub
                        Case 2 ' Doc Button
                            Dim frm As New frmAbout
                            frm.ShowDialog()
                            If plysnd Then
                                clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
                                SoundMain.PlaySoundFile(soundpath & "click.wav", True)
                            End If
                            Exit Sub
                    End Select
                End If
            Next i
        End If
        If PBsub(3).Visible = True Then
            ' While PBsub(3) is visible, the fixed rectangle 24 to 176 by 32 to 160 toggles
            ' screensaver mode.
            If (mouseX > 24 And mouseX < 176) And (mouseY > 32 And mouseY < 160) Then
                If scrSaver = False Then
                    ' Entering the mode makes LightSkyBlue pixels transparent, drops the
                    ' background image, hides PBsub 0 to UBound-2 and slows the animation to 150
                    ' ms; leaving the mode restores them and returns to 56 ms.
                    scrSaver = True
                    Me.TransparencyKey = System.Drawing.Color.LightSkyBlue
                    Me.BackgroundImage.Dispose()
                    Me.BackgroundImage = Nothing
                    PBsub(3).Source = "images/question2.gif"
                    Dim a As Integer
                    For a = 0 To UBound(PBsub) - 2
                        PBsub(a).Visible = False
                    Next
                    timAnim.Interval = 150
                Else
                    scrSaver = False
                    Me.BackgroundImage = Image.FromFile("images/graphics.jpg")
                    PBsub(3).Source = "images/question1.gif"
                    Dim a As Integer
                    For a = 0 To UBound(PBsub) - 2
                        PBsub(a).Visible = True
                    Next
                    timAnim.Interval = 56
                End If
                Exit Sub
            End If
        End If
        ' *** Player clicked on face ***
        picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")

        If plysnd Then
            clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
            SoundMain.PlaySoundFile(soundpath & "click.wav", True)
        End If

        ' Stores the click point on the face so that MouseMove can restore face1 once the mouse
        ' moves away.
        faceX = mouseX
        faceY = mouseY
    End Sub

    ''' <summary>
    ''' Shows the face2 cursor over visible tiles, buttons and the screensaver region; the doc
    ''' button also plays its sound once per click.
    ''' </summary>
    Private Sub picAnim_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAnim.MouseMove
        moveX = Windows.Forms.Control.MousePosition.X
        moveY = Windows.Forms.Control.MousePosition.Y
        If scrSaver = False Then
            Dim i As Integer
            For i = 0 To UBound(PB) - 1
                If (moveX > PB(i).X And moveX < PB(i).X + picW) And (moveY > PB(i).Y And moveY < PB(i).Y + pich) Then
                    If PB(i).Visible = True Then
                        picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
                        Exit Sub
                    End If
                End If
            Next i
        
            For i = 0 To UBound(PBsub) - 1
                If (moveX > PBsub(i).X And moveX < PBsub(i).X + picW) And (moveY > PBsub(i).Y And moveY < PBsub(i).Y + pich) Then
                    Select Case i
                        Case 0, 1
                            If PBsub(i).Visible = True Then
                                picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
                                Exit Sub
                            End If
                        Case 2 ' doc button
                            If PBsub(i).Visible = True Then
                                picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
                            End If
                            ' playAbout is cleared after the sound plays, so hovering does not
                            ' repeat it until the next click.
                            If playAbout = True Then
                                ' movemouse play sound
                                If plysnd Then
                                    clsCommon.SoundClass.PlaySound(Nothing, 0, 0)
                                    SoundMain.PlaySoundFile(soundpath & "doc.wav", False)
                                End If
                                playAbout = False
                                Exit Sub
                            Else
                                Exit Sub
                            End If
                    End Select
                End If
            Next i
        End If
        If (moveX > 24 And moveX < 176) And (moveY > 32 And moveY < 160) Then
            picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")
            Exit Sub
        End If
        faceRange = 10
        ' *** Cursor moves from face ***
        If (moveX < (faceX - faceRange)) Or (moveX > (faceX + faceRange)) Or (moveY < (faceY - faceRange)) Or (moveY > (faceY + faceRange)) Then
            picAnim.Cursor = New Cursor("cursors/shapes_and_colors_face1.cur")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' End terminates the application at once.
    ''' </summary>
    Private Sub timEnd_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timEnd.Tick
        timEnd.Stop()
        End
    End Sub
#End Region

End Class
