' Positions, moves and paints the playfield sprites kept in the shared state of modDeclarations.
' sbInitAnimations must run first: it sets the picture box coordinates and the start position,
' size and direction of the spider, butterfly, fish and plane, clears the sound flags and starts
' the looping click sound. Each move routine advances one sprite by a fixed step per call. Each
' draw routine, given the mouse coordinates and a PaintEventArgs, loads the sprite bitmap, keys
' out its background colour, paints it and plays a sound when the pointer first enters the
' sprite's box. Any drawing error is shown in a message box and ends the program.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Module modMediaAnim

    ''' <summary>
    ''' Holds the report text built by whichever Catch block runs.
    ''' </summary>
    Private errMsg As String

    ''' <summary>
    ''' Calling this again restarts every sprite, re-rolls the random spider X and butterfly Y and
    ''' restarts click.wav.
    ''' </summary>
    Public Sub sbInitAnimations()

        Dim i As Integer

        '********* Initialization
        'Sub-PictureBoxes
        PB(0).X = 256 : PB(0).Y = 128
        PB(1).X = 400 : PB(1).Y = 184
        PB(2).X = 536 : PB(2).Y = 128
        PB(3).X = 672 : PB(3).Y = 184
        PB(4).X = 168 : PB(4).Y = 272
        PB(5).X = 392 : PB(5).Y = 344
        PB(6).X = 600 : PB(6).Y = 328
        PB(7).X = 792 : PB(7).Y = 328
        PB(8).X = 208 : PB(8).Y = 464
        PB(9).X = 360 : PB(9).Y = 512
        PB(10).X = 520 : PB(10).Y = 488
        PB(11).X = 696 : PB(11).Y = 488
        'Adjust
        For i = 0 To UBound(PB) - 1
            PB(i).Visible = True
        Next
        'Shapes
        PBsub(0).X = 117 : PBsub(0).Y = 633
        ' sbDrawShapes draws only PBsub(0) of these four entries.
        PBsub(0).Source = shapespath & "shapes1.gif" : PBsub(0).Visible = True
        PBsub(1).X = 897 : PBsub(1).Y = 632
        PBsub(1).Source = "images/exit.gif" : PBsub(1).Visible = True
        PBsub(2).X = 16 : PBsub(2).Y = 632
        PBsub(2).Source = "images/dorrorix.gif" : PBsub(2).Visible = True
        PBsub(3).X = 77 : PBsub(3).Y = 72
        PBsub(3).Source = "images/question1.gif" : PBsub(3).Visible = True
        'Spider
        Spider.XStart = CInt(Rnd() * 1000) + 12
        ' Rnd returns a value from 0 up to but not including 1, so XStart lands between 12 and
        ' 1012; YStart -100 puts the spider above the top edge and is also its upper turning point
        ' in sbSpiderMove.
        Spider.YStart = -100
        Spider.X = Spider.XStart : Spider.Y = Spider.YStart
        Spider.W = 20 : Spider.H = 70
        Spider.YPlus = True
        Spider.Switch = False : Spider.Visible = True
        'Butterfly
        Butterfly.XStart = -200
        ' The butterfly starts 200 px left of the edge at a random height from 0 to 700, and
        ' XStart -200 is its left turning point.
        Butterfly.YStart = CInt(Rnd() * 700)
        Butterfly.X = Butterfly.XStart : Butterfly.Y = Butterfly.YStart
        Butterfly.W = 47 : Butterfly.H = 48
        Butterfly.XPlus = True
        Butterfly.Switch = False : Butterfly.Visible = True
        'Fish
        Fish.XStart = 470
        Fish.YStart = 665
        Fish.X = Fish.XStart : Fish.Y = Fish.YStart
        Fish.W = 120 : Fish.H = 100
        Fish.Switch = False : Fish.Visible = True
        ' Fish.X and Fish.Y are never changed in this module; only sbDrawFish reads them.
        wFish = 1 : showFish = 0 : fishcycle = 18
        'Plane
        Plane.XStart = 1224
        ' The plane starts at the same X of 1224 where the butterfly turns, and only ever flies
        ' left.
        Plane.YStart = 45
        Plane.X = Plane.XStart : Plane.Y = Plane.YStart
        Plane.W = 564 : Plane.H = 77
        Plane.Switch = False : Plane.Visible = True
        '************
        '*** Sounds
        spiderSound = False : butterflySound = False
        ' Cleared flags let each sprite's sound play on the next mouse entry.
        fishSound = False : planeSound = False
        'Flicker
        If plysnd Then
            ' Stopping first matters because a looping async sound plays until replaced; click.wav
            ' then loops until a sprite or another form switches the sound.
            SoundMain.PlaySound(Nothing,0,0)
            SoundMain.PlaySoundFile(soundpath & "click.wav", True)
        End If

    End Sub

    '*** Animations
    'Spider
    Public Sub sbSpiderMove()
        ' Steps 2 px per call; once Y leaves the range YStart to 868 it is set to the bound it
        ' crossed, the direction flips and X is re-rolled. Example: moving down from 866 gives
        ' 868, then 870, which becomes 868 with YPlus False.
        If Spider.YPlus Then
            Spider.Y += 2
        Else
            Spider.Y -= 2
        End If
        If Spider.Y < Spider.YStart Or Spider.Y > 868 Then
            Spider.X = CInt(Rnd() * 1000) + 12
            If Spider.YPlus Then
                Spider.Y = 868
                Spider.YPlus = False
            Else
                Spider.Y = Spider.YStart
                Spider.YPlus = True
            End If
        End If
    End Sub

    'Butterfly
    Public Sub sbButterflyMove()
        ' Same bounce as the spider but horizontal, 4 px per call between -200 and 1224, with a
        ' new Y from 0 to 700 at each turn.
        If Butterfly.XPlus Then
            Butterfly.X += 4
        Else
            Butterfly.X -= 4
        End If
        If Butterfly.X < Butterfly.XStart Or Butterfly.X > 1224 Then
            Butterfly.Y = CInt(Rnd() * 700)
            If Butterfly.XPlus Then
                Butterfly.X = 1224
                Butterfly.XPlus = False
            Else
                Butterfly.X = Butterfly.XStart
                Butterfly.XPlus = True
            End If
        End If
    End Sub

    'Plane
    Public Sub sbPlaneMove()
        ' With W 564 the wrap limit is -764; starting at 1224, X passes it after 663 calls (1224 -
        ' 1989 = -765) and jumps back to 1224.
        Plane.X -= 3
        If Plane.X < (0 - Plane.W) - 200 Then
            Plane.X = Plane.XStart
        End If
    End Sub

    '*** Drawing stuff.
    'Spider
    Public Sub sbDrawSpider(ByVal moveX As Integer, ByVal moveY As Integer, ByVal e As _
            System.Windows.Forms.PaintEventArgs)

        Dim bm As Bitmap
        Dim ColorKey As System.Drawing.Color
        'Declaration and Assignment
        bm = New Bitmap("images/spider.bmp")
        ' The pixel at (1, 1) is taken as the background colour and every pixel of that colour
        ' becomes transparent, so the sprite's background must share it.
        ColorKey = bm.GetPixel(1, 1)
        Try
            If Spider.Visible = True Then
                bm.MakeTransparent(ColorKey)
                ' Switch toggles on every paint, so the spider is mirrored on alternate frames.
                If Spider.Switch = False Then
                    Spider.Switch = True
                Else
                    bm.RotateFlip(RotateFlipType.RotateNoneFlipX)
                    Spider.Switch = False
                End If
                ' W and H are used only for the mouse hit box below, not for drawing.
                e.Graphics.DrawImage(bm, Spider.X, Spider.Y, bm.Width, bm.Height)
                'Sound
                If moveX > Spider.X And moveX < Spider.X + Spider.W And _
                        moveY > Spider.Y And moveY < Spider.Y + Spider.H Then
                    ' The flag makes the scream play once per entry: it stays True while the
                    ' pointer is inside and resets when the pointer leaves or the spider moves
                    ' away from it.
                    If spiderSound = False Then
                        If plysnd Then
                            SoundMain.PlaySound(Nothing,0,0)
                            SoundMain.PlaySoundFile(soundpath & "scream.wav", False)
                        End If
                        spiderSound = True
                    End If
                Else
                    spiderSound = False
                End If
            End If
            ' Reached only without an exception; the Catch path ends the program instead.
            bm.Dispose()
        Catch eX As Exception
            ' The report joins the full exception text, any inner exception and the message, and
            ' End then stops the application at once.
            errMsg = eX.ToString & ControlChars.CrLf & ControlChars.CrLf
            If eX.InnerException IsNot Nothing Then
                errMsg &= eX.InnerException.ToString & ControlChars.CrLf & _
                        ControlChars.CrLf
            End If
            errMsg &= eX.Message
            MsgBox(errMsg)
            End
        End Try

    End Sub

    'Butterfly
    Public Sub sbDrawButterfly(ByVal moveX As Integer, ByVal moveY As Integer, ByVal e As _
            System.Windows.Forms.PaintEventArgs)

        Dim bm As Bitmap
        Dim ColorKey As System.Drawing.Color
        Dim bmfile As String
        Try
            ' Alternating between two bitmaps on each paint animates the butterfly.
            If Butterfly.Switch Then
                bmfile = "images/butterfly1.bmp"
                Butterfly.Switch = False
            Else
                bmfile = "images/butterfly2.bmp"
                Butterfly.Switch = True
            End If
            'Declaration and Assignment
            bm = New Bitmap(bmfile)
            ColorKey = bm.GetPixel(1, 1)
            If Butterfly.Visible Then
                bm.MakeTransparent(ColorKey)
                ' Mirrored while XPlus is False, that is on the leftward pass.
                If Not Butterfly.XPlus Then bm.RotateFlip(RotateFlipType.RotateNoneFlipX)
                e.Graphics.DrawImage(bm, Butterfly.X, Butterfly.Y, bm.Width, bm.Height)
                'Sound
                If moveX > Butterfly.X And moveX < Butterfly.X + Butterfly.W And _
                        moveY > Butterfly.Y And moveY < Butterfly.Y + Butterfly.H Then
                    If butterflySound = False Then
                        If plysnd Then
                            SoundMain.PlaySound(Nothing,0,0)
                            SoundMain.PlaySoundFile(soundpath & "laugh.wav", False)
                        End If
                        butterflySound = True
                    End If
                Else
                    butterflySound = False
                End If
            End If
            bm.Dispose()
        Catch eX As Exception
            errMsg = eX.ToString & ControlChars.CrLf & ControlChars.CrLf
            If eX.InnerException IsNot Nothing Then
                errMsg &= eX.InnerException.ToString & ControlChars.CrLf & _
                        ControlChars.CrLf
            End If
            errMsg &= eX.Message
            MsgBox(errMsg)
            End
        End Try

    End Sub

    'Fish
    Public Sub sbDrawFish(ByVal source As String, ByVal moveX As Integer, ByVal moveY As _
            Integer, ByVal e As System.Windows.Forms.PaintEventArgs)

        ' The image path comes from the caller and Switch is only read here, so the caller picks
        ' the fish frame and facing.
        Dim bm As Bitmap
        Dim ColorKey As System.Drawing.Color
        Try
            'Declaration and Assignment
            bm = New Bitmap(source)
            ColorKey = bm.GetPixel(1, 1)
            If Fish.Visible Then
                bm.MakeTransparent(ColorKey)
                ' Switch is set False at initialisation and nothing in this module changes it
                ' afterwards.
                If Fish.Switch Then bm.RotateFlip(RotateFlipType.RotateNoneFlipX)
                e.Graphics.DrawImage(bm, Fish.X, Fish.Y, bm.Width, bm.Height)
                'Sound
                If moveX > Fish.X And moveX < Fish.X + Fish.W And _
                        moveY > Fish.Y And moveY < Fish.Y + Fish.H Then
                    ' Uses the same laugh.wav as the butterfly, tracked by its own fishSound flag.
                    If fishSound = False Then
                        If plysnd Then
                            SoundMain.PlaySound(Nothing,0,0)
                            SoundMain.PlaySoundFile(soundpath & "laugh.wav", False)
                        End If
                        fishSound = True
                    End If
                Else
                    fishSound = False
                End If
            End If
            bm.Dispose()
        Catch eX As Exception
            errMsg = eX.ToString & ControlChars.CrLf & ControlChars.CrLf
            If eX.InnerException IsNot Nothing Then
                errMsg &= eX.InnerException.ToString & ControlChars.CrLf & _
                        ControlChars.CrLf
            End If
            errMsg &= eX.Message
            MsgBox(errMsg)
            End
        End Try

    End Sub

    'Plane
    Public Sub sbDrawPlane(ByVal moveX As Integer, ByVal moveY As Integer, ByVal e As _
            System.Windows.Forms.PaintEventArgs)

        Dim bm As Bitmap
        Dim ColorKey As System.Drawing.Color
        Dim bmfile As String
        Try
            ' Two bitmaps alternate on each paint, as with the butterfly.
            If Plane.Switch Then
                bmfile = "images/plane1.bmp"
                Plane.Switch = False
            Else
                bmfile = "images/plane2.bmp"
                Plane.Switch = True
            End If
            'Declaration and Assignment
            bm = New Bitmap(bmfile)
            ColorKey = bm.GetPixel(1, 1)
            If Plane.Visible Then
                bm.MakeTransparent(ColorKey)
                e.Graphics.DrawImage(bm, Plane.X, Plane.Y, bm.Width, bm.Height)
                'Sound
                If moveX > Plane.X And moveX < Plane.X + Plane.W And _
                        moveY > Plane.Y And moveY < Plane.Y + Plane.H Then
                    If planeSound = False Then
                        If plysnd Then
                            SoundMain.PlaySound(Nothing,0,0)
                            ' Unlike the other sprite sounds this one loops, so plane.wav keeps
                            ' playing after the pointer leaves until a later PlaySound call
                            ' replaces it.
                            SoundMain.PlaySoundFile(soundpath & "plane.wav", True)
                        End If
                        planeSound = True
                    End If
                Else
                    planeSound = False
                End If
            End If
            bm.Dispose()
        Catch eX As Exception
            errMsg = eX.ToString & ControlChars.CrLf & ControlChars.CrLf
            If eX.InnerException IsNot Nothing Then
                errMsg &= eX.InnerException.ToString & ControlChars.CrLf & _
                        ControlChars.CrLf
            End If
            errMsg &= eX.Message
            MsgBox(errMsg)
            End
        End Try

    End Sub

    'Win-Bitmaps
    Public Sub sbDrawWinBitmap(ByVal Source As String, ByVal X As Integer, ByVal Y As _
            Integer, ByVal winBright As Boolean, ByVal e As _
            System.Windows.Forms.PaintEventArgs)

        Try
            Dim b As New Bitmap(Source)
            ' The rectangle is the destination used only by the dimmed branch.
            Dim r As New Rectangle(0, 0, 591, 471)
            Dim c As New ImageAttributes
            Dim gu As GraphicsUnit = GraphicsUnit.Pixel
            If Not winBright Then
                ' In this branch X and Y are the source offset within the bitmap, and that region
                ' is drawn through gamma 25 into the fixed 591 by 471 rectangle at the top left of
                ' the target.
                c.SetGamma(25.0!)
                e.Graphics.DrawImage(b, r, X, Y, b.Width, b.Height, gu, c)
            Else
                ' The bright branch draws the whole bitmap at X, Y at its natural size with no
                ' colour adjustment.
                e.Graphics.DrawImage(b, X, Y, b.Width, b.Height)
            End If
            b.Dispose()
            c.Dispose()
        Catch eX As Exception
            errMsg = eX.ToString & ControlChars.CrLf & ControlChars.CrLf
            If eX.InnerException IsNot Nothing Then
                errMsg &= eX.InnerException.ToString & ControlChars.CrLf & _
                        ControlChars.CrLf
            End If
            errMsg &= eX.Message
            MsgBox(errMsg)
            End
        End Try

    End Sub

    ''' <summary>
    ''' General transparent draw used by sbDrawShapes, keyed on pixel (1, 1) like the sprites.
    ''' </summary>
    Public Sub sbDrawBitmap(ByVal Source As String, ByVal X As Integer, ByVal Y As _
            Integer, ByVal e As System.Windows.Forms.PaintEventArgs)

        Try
            Dim b As New Bitmap(Source)
            Dim ColorKey As System.Drawing.Color = b.GetPixel(1, 1)
            b.MakeTransparent(ColorKey)
            e.Graphics.DrawImage(b, X, Y, b.Width, b.Height)
            b.Dispose()
        Catch eX As Exception
            errMsg = eX.ToString & ControlChars.CrLf & ControlChars.CrLf
            If eX.InnerException IsNot Nothing Then
                errMsg &= eX.InnerException.ToString & ControlChars.CrLf & _
                        ControlChars.CrLf
            End If
            errMsg &= eX.Message
            MsgBox(errMsg)
            End
        End Try

    End Sub

    '**** Main draw routine
    Public Sub sbDrawShapes(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim i As Integer
        ' As in sbInitAnimations this covers PB(0) to PB(11); each Source must name a loadable
        ' bitmap, or sbDrawBitmap reports the error and ends the program.
        For i = 0 To UBound(PB) - 1
            If PB(i).Visible Then
                sbDrawBitmap(PB(i).Source, PB(i).X, PB(i).Y, e)
            End If
        Next
        'Shapes
        If PBsub(0).Visible Then sbDrawBitmap(PBsub(0).Source, PBsub(0).X, PBsub(0).Y, e)

    End Sub

End Module
