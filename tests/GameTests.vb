''' <summary>
''' One short test per job of shared/JOBS.md, each through frmMain as the game joins it: the real
''' window on the Xvfb display (1024x768, so the window starts at the screen origin), its own timers
''' and handlers, and real pointer moves and clicks (xdotool) at the job's positions. The winmm
''' stand-in writes a line per sound to stderr, which this process sends to a log that the tests read.
''' </summary>
Public Class GameTests

    ''' <summary>
    ''' Temporary file that receives this process's standard error for the whole test run, so every
    ''' test reads the sound lines from the same growing log.
    ''' </summary>
    Private Shared ReadOnly SoundLog As String = Path.GetTempFileName()
    ''' <summary>
    ''' Number of log characters already returned by Sounds; it only grows, so each call hands back
    ''' just the lines written since the previous call.
    ''' </summary>
    Private Shared SoundsRead As Integer

    ''' <summary>
    ''' The C library's open is called directly because dup2 needs a raw file descriptor, not a .NET
    ''' stream.
    ''' </summary>
    <DllImport("libc", EntryPoint:="open")>
    Private Shared Function OpenFile(ByVal name As String, ByVal flags As Integer, ByVal mode As Integer) As Integer
    End Function

    <DllImport("libc")>
    Private Shared Function dup2(ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    End Function

    ''' <summary>
    ''' Runs once before any test uses the class, so the working directory and the stderr
    ''' redirection are in place before the first window is created.
    ''' </summary>
    Shared Sub New()
        ' The game opens its pictures, cursors and sounds from the working directory.
        Directory.SetCurrentDirectory(Path.GetDirectoryName(GetType(GameTests).Assembly.Location))
        ' dup2 points descriptor 2 at the log, so every stderr line from this process, the game's
        ' sound lines included, lands in SoundLog.
        dup2(OpenFile(SoundLog, 1025, 0), 2) ' O_WRONLY Or O_APPEND
    End Sub

#Region "Helpers"

    Private Shared Function Start() As frmMain
        ' The result is thrown away on purpose: it moves the read offset past earlier tests'
        ' lines, so this game's first Sounds call holds only its own sounds.
        Sounds()
        Dim game As New frmMain
        game.Show()
        ' Half a second of message pumping lets the form load, paint and run its first timer ticks
        ' before any assertion looks at it.
        Pump(500)
        Return game
    End Function

    ''' <summary>
    ''' Runs the message loop on the test thread for at least ms milliseconds, so the game's timers
    ''' and input handlers actually fire; the 5 ms sleep keeps it from spinning flat out.
    ''' </summary>
    Private Shared Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < until
    End Sub

    ''' <summary>Moves the pointer, clicks unless told not to, and lets the game answer.</summary>
    Private Shared Sub Pointer(ByVal x As Integer, ByVal y As Integer, Optional ByVal click As Boolean = True)
        ' WaitForExit makes sure xdotool has sent the pointer event before pumping starts; with a
        ' click the arguments read, for example, "mousemove 10 20 click 1".
        Process.Start("xdotool", "mousemove " & x & " " & y & If(click, " click 1", "")).WaitForExit()
        Pump(300)
    End Sub

    ''' <summary>The stand-in's lines since the last call.</summary>
    Private Shared Function Sounds() As String
        ' FileShare.ReadWrite is needed because descriptor 2 keeps the file open for writing the
        ' whole time.
        Using log As New StreamReader(New FileStream(SoundLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Dim all As String = log.ReadToEnd()
            ' If the log held 40 characters at the last call and holds 65 now, only the last 25
            ' are returned.
            Sounds = all.Substring(SoundsRead)
            SoundsRead = all.Length
        End Using
    End Function

    ''' <summary>The colour a cursor shows, which tells the two face cursors apart.</summary>
    Private Shared Function Face(ByVal cursor As Cursor) As Color
        ' One pixel of the drawn cursor is sampled, so two cursors count as equal whenever that
        ' single pixel matches.
        Using b As New Bitmap(32, 32), g As Graphics = Graphics.FromImage(b)
            cursor.Draw(g, New Rectangle(0, 0, 32, 32))
            Return b.GetPixel(8, 8)
        End Using
    End Function

    Private Shared Function Face(ByVal n As Integer) As Color
        ' Loads the reference face cursor from the working directory set in the shared
        ' constructor.
        Return Face(New Cursor("cursors/shapes_and_colors_face" & n & ".cur"))
    End Function

    Private Shared Function Screen(ByVal x As Integer, ByVal y As Integer) As Color
        Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
            g.CopyFromScreen(x, y, 0, 0, New Size(1, 1))
            Return b.GetPixel(0, 0)
        End Using
    End Function

    ''' <summary>Whether the screen shows the picture's own middle colour where it is placed.</summary>
    Private Shared Function Drawn(ByVal source As String, ByVal x As Integer, ByVal y As Integer) As Boolean
        Using b As New Bitmap(source)
            ' Compares one centre pixel: a 100x80 picture placed at 200,100 is checked against the
            ' screen pixel at 250,140.
            Return b.GetPixel(b.Width \ 2, b.Height \ 2) = Screen(x + b.Width \ 2, y + b.Height \ 2)
        End Using
    End Function

    Private Shared Function Tiles() As IEnumerable(Of PicCoords)
        ' Only the first twelve entries are taken; every board count in these tests is twelve.
        Return PB.Take(12)
    End Function

    ''' <summary>The board tile that shows the strip's picture.</summary>
    Private Shared Function TargetTile() As Integer
        ' FindIndex returns -1 when no visible entry matches the strip's first source, which the
        ' tests use to check that a target is still offered.
        Return Array.FindIndex(PB, Function(p) p.Visible AndAlso p.Source = PBsub(0).Source)
    End Function

    Private Shared Sub ClickTile(ByVal i As Integer)
        ' Clicks at a fixed offset from entry i's stored position, through Pointer, so the game
        ' handles a real click.
        Pointer(PB(i).X + 52, PB(i).Y + 56)
    End Sub

#End Region

    <Fact>
    Public Sub Start_ShowsTwelveTilesTheStripAndTheButtons()
        ' Using disposes the form at the end, so the next test starts with a fresh window.
        Using game = Start()
            Assert.Contains("play sounds/click.wav (loop)", Sounds())
            Assert.NotNull(game.BackgroundImage)
            ' Twelve visible tiles with twelve distinct sources means no picture appears twice on
            ' the board.
            Assert.Equal(12, Tiles().Where(Function(p) p.Visible).Select(Function(p) p.Source).Distinct().Count())
            Assert.Contains(PBsub(0).Source, Tiles().Select(Function(p) p.Source))
            ' The board as drawn, with the creatures kept off it.
            Spider.Visible = False : Butterfly.Visible = False : Plane.Visible = False
            ' Refresh repaints picAnim at once without the creatures, and the pump lets that paint
            ' reach the screen before pixels are sampled.
            game.picAnim.Refresh()
            Pump(200)
            ' The first four strip entries are checked along with the tiles.
            For Each p In Tiles().Concat(PBsub.Take(4))
                Assert.True(Drawn(p.Source, p.X, p.Y), p.Source & " is not drawn at " & p.X & "," & p.Y)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FindTheTarget_RightTileLeavesAndAsksAnotherWrongOnesChangeNothing()
        Using game = Start()
            Dim target As String = PBsub(0).Source
            Dim right As Integer = TargetTile()
            ' Mod 12 wraps around, so right = 11 gives wrong = 0; the wrong tile is never the
            ' right one.
            Dim wrong As Integer = (right + 1) Mod 12
            ClickTile(wrong)
            Assert.Contains("play sounds/wrong.wav", Sounds())
            ' A click on the strip picture itself must also count as wrong.
            Pointer(PBsub(0).X + 52, PBsub(0).Y + 56)
            Assert.Contains("play sounds/wrong.wav", Sounds())
            Assert.Equal(target, PBsub(0).Source)
            Assert.Equal(12, Tiles().Count(Function(p) p.Visible))

            ClickTile(right)
            Assert.Contains("play sounds/right.wav", Sounds())
            Assert.False(PB(right).Visible)
            Assert.NotEqual(target, PBsub(0).Source)
            ' After a right answer, another visible tile must match the new strip picture.
            Assert.NotEqual(-1, TargetTile())

            ' A found tile takes no click: it falls through to the face click. (Another spot, so that
            ' the two clicks do not make a double click.)
            Pointer(PB(right).X + 20, PB(right).Y + 20)
            Assert.Contains("play sounds/click.wav (loop)", Sounds())
        End Using
    End Sub

    <Fact>
    Public Sub RoundEnd_NoTargetTwiceThenTheRewardDimsBrightensAndANewRoundStarts()
        Using game = Start()
            ' Kept so the end of the test can check that the next round chose a different reward.
            Dim reward As String = winpath & filename
            Dim asked As New List(Of String)
            ' Twelve right answers clear the board; asked shows that no target was asked twice.
            For n = 1 To 12
                Assert.DoesNotContain(PBsub(0).Source, asked)
                asked.Add(PBsub(0).Source)
                ClickTile(TargetTile())
            Next
            Assert.Contains("play sounds/applause.wav", Sounds())
            Assert.False(game.timAnim.Enabled)

            ' At 1.7 s the reward is visible but disabled and not yet in its own colour; about 2.7
            ' s later its centre pixel matches.
            Pump(1700)
            Assert.True(game.PBWin.Visible)
            Assert.False(game.PBWin.Enabled)
            Assert.False(Drawn(reward, game.PBWin.Left, game.PBWin.Top))
            Pump(2700)
            Assert.Contains("play sounds/looney.wav", Sounds())
            Assert.True(Drawn(reward, game.PBWin.Left, game.PBWin.Top))

            ' A click at a fixed offset inside the reward picture hides it and starts the next
            ' round.
            Pointer(game.PBWin.Left + 296, game.PBWin.Top + 236)
            Assert.False(game.PBWin.Visible)
            Pump(1200)
            Assert.True(game.timAnim.Enabled)
            Assert.Equal(12, Tiles().Count(Function(p) p.Visible))
            Assert.NotEqual(-1, TargetTile())
            Assert.NotEqual(reward, winpath & filename)
        End Using
    End Sub

    <Fact>
    Public Sub Rewards_AllTwentyShowBeforeAnyRepeats()
        Using game = Start()
            ' With a 1 ms interval each re-initialisation fires almost at once; the inner loop
            ' ends only when the tick stops the timer.
            game.timInitField.Interval = 1
            ' Seeded with the reward chosen at start, so the loop brings the total to forty: two
            ' runs of twenty.
            Dim shown As New List(Of String) From {filename}
            For n = 2 To 40
                game.timInitField.Start()
                Do
                    Pump(20)
                Loop While game.timInitField.Enabled
                shown.Add(filename)
            Next
            ' Twenty distinct rewards in each half means each reward shows once before any
            ' repeats.
            Assert.Equal(20, shown.Take(20).Distinct().Count())
            Assert.Equal(20, shown.Skip(20).Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub About_DocButtonSoundsOncePerClickAndOpensTheAboutScreen()
        Using game = Start()
            ' Hovering alone plays the doc sound, and a second move that stays within the button
            ' must not play it again.
            Pointer(60, 680, False)
            Assert.Contains("play sounds/doc.wav", Sounds())
            Pointer(66, 686, False)
            Assert.DoesNotContain("doc.wav", Sounds())

            ' ShowDialog holds the click until the About screen closes, so a timer on this thread
            ' looks at the screen and clicks its close button.
            Dim about As frmAbout = Nothing
            Dim aboutSounds As String = Nothing
            ' One second gives the About screen time to open and start its sound before it is
            ' inspected.
            Dim closer As New Timer With {.Interval = 1000}
            AddHandler closer.Tick,
                Sub()
                    closer.Stop()
                    ' Single throws unless exactly one About form is open.
                    about = Application.OpenForms.OfType(Of frmAbout)().Single()
                    ' The log is read while the About screen is still open, so its looping sound
                    ' is captured.
                    aboutSounds = Sounds()
                    Dim p As Point = about.picClose.PointToScreen(New Point(about.picClose.Width \ 2, about.picClose.Height \ 2))
                    ' Pointer pumps messages inside the tick, so the close click is handled while
                    ' ShowDialog is still running.
                    Pointer(p.X, p.Y)
                End Sub
            closer.Start()
            ' This click returns only after the dialog closes, so the asserts below see the closed
            ' About screen.
            Pointer(60, 680)
            Assert.Contains("play sounds/dorrorix.wav (loop)", aboutSounds)
            ' The labels must no longer hold "Test".
            Assert.NotEqual("Test", about.lblTitle.Text)
            Assert.NotEqual("Test", about.lblAbout.Text)
            Assert.NotNull(about.picAbout.Image)
            Assert.False(about.Visible)
            Assert.Contains("play sounds/click.wav (loop)", Sounds())
        End Using
    End Sub

    <Fact>
    Public Sub Screensaver_QuestionButtonHidesTheBoardAndBringsItBack()
        Using game = Start()
            ' Hides the board: no background, LightSkyBlue as the transparency key, and a slower
            ' animation.
            Pointer(100, 100)
            Assert.Null(game.BackgroundImage)
            Assert.Equal(Color.LightSkyBlue, game.TransparencyKey)
            Assert.Equal("images/question2.gif", PBsub(3).Source)
            Assert.False(PBsub(0).Visible OrElse PBsub(1).Visible OrElse PBsub(2).Visible)
            Assert.False(Drawn(PB(0).Source, PB(0).X, PB(0).Y))
            Assert.Equal(150, game.timAnim.Interval)

            ' A second click nearby restores the background, the strip and the 56 ms interval.
            Pointer(130, 130)
            Assert.NotNull(game.BackgroundImage)
            Assert.Equal("images/question1.gif", PBsub(3).Source)
            Assert.True(PBsub(0).Visible AndAlso PBsub(1).Visible AndAlso PBsub(2).Visible)
            Assert.Equal(56, game.timAnim.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_SaysByeAndEndsTheProgramTwoSecondsLater()
        ' The game runs as its own process because exiting ends the program, which would otherwise
        ' end the test run.
        Dim log As New Text.StringBuilder
        Dim info As New ProcessStartInfo("mono", "ShapesandColors.exe") With {
            .UseShellExecute = False, .RedirectStandardError = True}
        Using game As Process = Process.Start(info)
            ' Error lines arrive on another thread, so the shared builder is locked.
            AddHandler game.ErrorDataReceived, Sub(s, e)
                                                   SyncLock log
                                                       log.AppendLine(e.Data)
                                                   End SyncLock
                                               End Sub
            game.BeginErrorReadLine()
            ' Waits up to 20 s (200 x 100 ms) for the first click sound, which shows the window is
            ' up, then half a second more.
            For n = 1 To 200
                Threading.Thread.Sleep(100)
                SyncLock log
                    If log.ToString().Contains("click.wav") Then Exit For
                End SyncLock
            Next
            Threading.Thread.Sleep(500)
            Try
                Process.Start("xdotool", "mousemove 940 680 click 1").WaitForExit()
                ' The program must still be running after one second and be gone within the next
                ' five.
                Assert.False(game.WaitForExit(1000))
                Assert.True(game.WaitForExit(5000))
            Finally
                ' Kill runs only if the program is still running, so a failed assertion does not
                ' leave the game open.
                If Not game.HasExited Then game.Kill()
            End Try
            ' Waiting without a timeout also lets the remaining asynchronous error lines arrive
            ' before the log is read.
            game.WaitForExit()
            Assert.Contains("play sounds/bye.wav", log.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Creatures_MoveTheFishShowsAndThePlaneSoundsOnceWhenMet()
        Using game = Start()
            ' After two seconds the spider must have moved down, the butterfly right and the plane
            ' left.
            Dim spiderY As Integer = Spider.Y, butterflyX As Integer = Butterfly.X, planeX As Integer = Plane.X
            Dim fishFrames As New HashSet(Of Integer)
            ' The fish frame is sampled every 20 ms for 100 steps; at least six distinct values
            ' show that it animates.
            For n = 1 To 100
                Pump(20)
                fishFrames.Add(wFish)
            Next
            Assert.True(Spider.Y > spiderY AndAlso Butterfly.X > butterflyX AndAlso Plane.X < planeX)
            Assert.True(fishFrames.Count >= 6)

            ' Bring the plane on the screen rather than wait for it to fly in.
            Plane.X = 300
            ' Clears the log so that only the plane's sound is checked.
            Sounds()
            Pointer(Plane.X + 150, Plane.Y + 40, False)
            Assert.Contains("play sounds/plane.wav (loop)", Sounds())
            Assert.Equal(Face(2), Face(game.picAnim.Cursor))
            ' The plane sound must play only once while the pointer stays on the plane.
            Pump(300)
            Assert.DoesNotContain("plane.wav", Sounds())
        End Using
    End Sub

    <Fact>
    Public Sub FaceClick_LoopsClickAndShowsFace2UntilThePointerMovesAway()
        Using game = Start()
            game.timAnim.Stop() ' the creatures hold still, so none meets the pointer
            ' A click shows face 2; a 6 px nudge keeps it, and moving 25 px right brings back face
            ' 1.
            Pointer(950, 560)
            Assert.Contains("play sounds/click.wav (loop)", Sounds())
            Assert.Equal(Face(2), Face(game.picAnim.Cursor))
            Pointer(956, 566, False)
            Assert.Equal(Face(2), Face(game.picAnim.Cursor))
            Pointer(975, 560, False)
            Assert.Equal(Face(1), Face(game.picAnim.Cursor))
        End Using
    End Sub

End Class
