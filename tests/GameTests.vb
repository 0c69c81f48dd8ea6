''' <summary>
''' One real Game1 for all tests, started as Program.Main starts it (Run), on a thread of its own,
''' under Xvfb in CI. The tests click its window with xdotool. MonoGame on Linux cannot run a second
''' game in the same process, so the game stays up and each test starts from the title screen.
''' </summary>
Public Class GameFixture
    Implements IDisposable
    ''' <summary>
    ''' A fresh name under the temp directory for each fixture, so the game's saves during these
    ''' tests go to a file no other run uses; the constructor points ResursGame.FilR at it before
    ''' the game starts.
    ''' </summary>
    Public ReadOnly IniPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "hgb-test-" & Guid.NewGuid().ToString("N") & ".ini")
    ''' <summary>
    ''' Set on the runner thread once Game1 is built. Click and Dispose read it from the test
    ''' thread.
    ''' </summary>
    Public Game As Game1
    Public StartScene As Integer
    ''' <summary>
    ''' Keeps the exception that ended the runner thread, so WaitFor can rethrow it on the test
    ''' thread instead of waiting out its whole time limit.
    ''' </summary>
    Private Failure As Exception
    Private ReadOnly Runner As Threading.Thread

    Public Sub New()
        ' FilR is assigned before Game1 exists, so anything the game loads or saves from its first
        ' frame on uses IniPath.
        ResursGame.FilR = New IniFile(IniPath)
        ' Zeroing fps makes the WaitFor below pass only after the game's own loop has set it
        ' again.
        LogicGame.fps = 0
        ' Run blocks until the game exits. Using disposes the game afterwards, and Catch stores
        ' any exception in Failure instead of letting it end the thread unseen.
        Runner = New Threading.Thread(Sub()
                                          Try
                                              Using g As New Game1()
                                                  Game = g
                                                  g.Run()
                                              End Using
                                          Catch ex As Exception
                                              Failure = ex
                                          End Try
                                      End Sub)
        Runner.Start()
        WaitFor(Function() LogicGame.fps > 0)
        ' Read on the first measured frame, before any click, so it is the scene the game opens
        ' with.
        StartScene = LogicGame.Scene
        ' Gives the window time to settle before the first Click reads its ClientBounds.
        Threading.Thread.Sleep(500)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exit ends Run on the runner thread, and the null check covers a Game1 constructor that
        ' threw before Game was set. Join waits for the Using block to dispose the game, and only
        ' then is the save file deleted.
        Game?.Exit()
        Runner.Join()
        IO.File.Delete(IniPath)
    End Sub

    ''' <summary>
    ''' Polls every 20 ms. Failure is checked before the time limit, so a dead game throws at once
    ''' with its own exception inside rather than as a timeout.
    ''' </summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If Failure IsNot Nothing Then Throw New Exception("the game stopped", Failure)
            If DateTime.Now > limit Then Throw New TimeoutException("the game never reached the awaited state")
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Presses and releases a mouse button at (x, y) of the 800 x 480 window.</summary>
    Public Sub Click(ByVal x As Integer, ByVal y As Integer, Optional ByVal button As Integer = 1)
        ' ClientBounds holds the client area's screen position, which turns window coordinates
        ' into screen ones: with the window at (100, 50), Click(760, 440) moves the pointer to
        ' (860, 490).
        Dim b As Rectangle = Game.Window.ClientBounds
        ' One xdotool call moves, presses, holds 0.25 s, releases and waits 0.25 s, so the game
        ' can read the button down and then up through Mouse.GetState in separate frames. Button 1
        ' is left and 3 is right.
        Using p As Process = Process.Start("xdotool", {"mousemove", (b.X + x).ToString(), (b.Y + y).ToString(), "sleep", "0.1",
                                                       "mousedown", button.ToString(), "sleep", "0.25", "mouseup", button.ToString(), "sleep", "0.25"})
            ' Waiting for xdotool to exit means the whole click has been sent before the caller
            ' checks any state.
            p.WaitForExit()
        End Using
    End Sub
End Class

Public Class GameTests
    Implements IClassFixture(Of GameFixture)
    Private ReadOnly F As GameFixture

    Public Sub New(ByVal fixture As GameFixture)
        ' xUnit builds one GameFixture for the class but a new GameTests for each test, so this
        ' reset runs before every test.
        F = fixture
        ' Back to the title screen with nothing finished, as a fresh start leaves it.
        LogicGame.StopGame = True
        LogicGame.StartGame = False
        ' Scene 3 is the title screen, the scene StartShowsTitleWithContentLoaded expects at
        ' start.
        LogicGame.Scene = 3
        LogicGame.bN = 0
        ResursGame.MotorT.Stop()
        ResursGame.Mag = False
        ' Clearing L wipes progress in memory, and deleting the file wipes it on disk, so tests
        ' that need progress set L themselves.
        Array.Clear(LevelsGame.L)
        IO.File.Delete(F.IniPath)
        Threading.Thread.Sleep(100)
    End Sub

    Private Shared Function Cell(ByVal x As Integer) As Integer
        ' Centre of cell x in pixels, for 60 pixel cells: cell 5 gives 5 * 60 + 30 = 330.
        Return x * 60 + 30
    End Function

    ''' <summary>Title, castle, then the level's cell in the select grid.</summary>
    Private Sub OpenLevel(ByVal level As Integer)
        F.Click(700, 300)
        F.WaitFor(Function() LogicGame.Scene = 5)
        ' Six levels per row, 134 px apart across and 118 px down: level 8 gives column 1, row 1,
        ' so a click at (204, 188).
        F.Click(70 + ((level - 1) Mod 6) * 134, 70 + ((level - 1) \ 6) * 118)
        F.WaitFor(Function() LogicGame.Scene = 9)
    End Sub

    Private Sub Play()
        ' This point lies inside the play button's area, x above 729 and y between 408 and 474,
        ' which DrawPole checks.
        F.Click(760, 440)
        F.WaitFor(Function() LogicGame.StartGame)
    End Sub

    ''' <summary>Level 1 with a right marker on (5, 2), the turn onto the finish's row.</summary>
    Private Sub PlayLevelOneWithRightMarker()
        OpenLevel(1)
        ' Two clicks on one cell step its marker from 0 to 2.
        F.Click(Cell(5), Cell(2))
        F.Click(Cell(5), Cell(2))
        Play()
    End Sub

    <Fact>
    Public Sub StartShowsTitleWithContentLoaded()
        Assert.Equal(New Point(800, 480), F.Game.Window.ClientBounds.Size)
        Assert.Equal("Combat a lot", F.Game.Window.Title)
        Assert.Equal(3, F.StartScene)
        Assert.Equal(190, ResursGame.DlT.Width)
        Assert.True(ResursGame.MotorT.IsLooped)
        Assert.NotNull(ResursGame.sFs)
        Assert.All(LogicGame.Bah, Sub(b) Assert.Equal(0, b.EffectPause))
    End Sub

    <Fact>
    Public Sub SaveGameThenLoadGameBringsBackProgress()
        ' With the save file deleted, LoadGame must leave every entry of L at 0.
        LogicGame.LoadGame()
        Assert.All(LevelsGame.L.Cast(Of Integer)(), Sub(v) Assert.Equal(0, v))

        ' Values at scattered indices show that each comes back to its own place and that unset
        ' entries stay 0.
        LevelsGame.L(0, 0) = 2
        LevelsGame.L(1, 0) = 1
        LevelsGame.L(2, 1) = 1
        LogicGame.SaveGame()
        Array.Clear(LevelsGame.L)
        LogicGame.LoadGame()
        Assert.Equal(2, LevelsGame.L(0, 0))
        Assert.Equal(1, LevelsGame.L(1, 0))
        Assert.Equal(0, LevelsGame.L(1, 1))
        Assert.Equal(0, LevelsGame.L(2, 0))
        Assert.Equal(1, LevelsGame.L(2, 1))
    End Sub

    <Fact>
    Public Sub HelpShowsLevelZeroBoardWithoutPlayAndRightClickReturns()
        F.Click(560, 390)
        F.WaitFor(Function() LogicGame.Scene = 21)
        Assert.Equal(0, LevelsGame.LT)
        Assert.Equal(9999, PoleGame.P(1, 0, 3))
        ' The help board is scene 21, and DrawPole handles the play button only in scene 9, so no
        ' run starts.
        F.Click(760, 440)
        Assert.False(LogicGame.StartGame)
        F.Click(400, 200, 3)
        F.WaitFor(Function() LogicGame.Scene = 3)
    End Sub

    <Fact>
    Public Sub LevelSelectOpensFinishedAndNextLevelsOnly()
        LevelsGame.L(0, 0) = 1
        F.Click(700, 300)
        F.WaitFor(Function() LogicGame.Scene = 5)
        ' With only level 1 finished, level 3 stays locked and the scene stays 5; level 2 opens.
        F.Click(70 + 2 * 134, 70)
        Assert.Equal(5, LogicGame.Scene)
        F.Click(70 + 134, 70)
        F.WaitFor(Function() LogicGame.Scene = 9)
        Assert.Equal(2, LevelsGame.LT)
        Assert.Equal(New Point(0, 6), New Point(LogicGame.Tank.tX, LogicGame.Tank.tY))
        Assert.Equal(18, LogicGame.Tank.Fuel)
        Assert.Equal(9999, PoleGame.P(11, 2, 3))
        F.Click(400, 200, 3)
        F.WaitFor(Function() LogicGame.Scene = 5)
        F.Click(400, 200, 3)
        F.WaitFor(Function() LogicGame.Scene = 3)
    End Sub

    <Fact>
    Public Sub MarkersStepOneToFiveThenClearOnFreeCellsOnly()
        OpenLevel(1)
        For n = 1 To 5
            ' Each click on a free cell steps its marker up by one, from 1 to 5; a sixth click
            ' clears it.
            F.Click(Cell(5), Cell(2))
            Assert.Equal(n, PoleGame.P(5, 2, 4))
        Next
        F.Click(Cell(5), Cell(2))
        Assert.Equal(0, PoleGame.P(5, 2, 4))
        ' (6, 3) holds the enemy army in layer 3, (5, 7) is the tank's own cell.
        F.Click(Cell(6), Cell(3))
        Assert.Equal(0, PoleGame.P(6, 3, 4))
        F.Click(Cell(5), Cell(7))
        Assert.Equal(0, PoleGame.P(5, 7, 4))
    End Sub

    <Fact>
    Public Sub RightMarkerDrivesTankToFinishAndSavesLevel()
        PlayLevelOneWithRightMarker()
        ' Zap keeps the markers as they stood when Play was pressed, which New game later puts
        ' back.
        Assert.Equal(2, PoleGame.Zap(5, 2))
        F.WaitFor(Function() LogicGame.Scene = 18)
        Assert.Equal(New Point(11, 2), New Point(LogicGame.Tank.tX, LogicGame.Tank.tY))
        Assert.Equal(3, LogicGame.Tank.Armor)
        Threading.Thread.Sleep(500)         ' SaveGame runs right after the scene turns to 18
        ' A separate IniFile on the same path reads what reached the disk, not what is held in
        ' memory.
        Dim saved As New IniFile(F.IniPath)
        Assert.Equal(1, saved.GetInteger("Combat", "0", 0))
        Assert.Equal(1, saved.GetInteger("Combat", "1", 0))
        Assert.Equal(1, saved.GetInteger("Combats", "1", 0))
    End Sub

    <Fact>
    Public Sub NextLevelAfterTheLastLevelGoesToLevelSelect()
        LevelsGame.L(0, 0) = 23
        OpenLevel(24)
        ' Written after the board loads and before Play, so the run begins with a finish one cell
        ' ahead.
        PoleGame.P(4, 6, 3) = 9999          ' a finish one cell ahead of the tank
        Play()
        F.WaitFor(Function() LogicGame.Scene = 18)
        F.Click(600, 300)
        F.WaitFor(Function() LogicGame.Scene = 5)
        Assert.Equal(24, LevelsGame.LT)
    End Sub

    <Fact>
    Public Sub TankOutOfFuelLoses()
        LevelsGame.L(0, 0) = 1
        OpenLevel(2)
        Play()
        F.WaitFor(Function() LogicGame.Scene = 15)
        Assert.Equal(0, LogicGame.Tank.Fuel)
        ' A lost run leaves the level unmarked and writes no save file.
        Assert.Equal(0, LevelsGame.L(2, 0))
        Assert.False(IO.File.Exists(F.IniPath))
    End Sub

    <Fact>
    Public Sub PauseHoldsTheRunAndNewGameRestoresMarkers()
        PlayLevelOneWithRightMarker()
        F.Click(400, 200, 3)
        F.WaitFor(Function() LogicGame.Scene = 12)
        ' In the pause scene the fuel must stay the same for 300 ms, which shows the run is
        ' halted.
        Dim fuel As Single = LogicGame.Tank.Fuel
        Threading.Thread.Sleep(300)
        Assert.Equal(fuel, LogicGame.Tank.Fuel)
        F.Click(400, 200, 3)
        F.WaitFor(Function() LogicGame.Scene = 9 And Not LogicGame.StopGame)
        F.Click(400, 200, 3)
        F.WaitFor(Function() LogicGame.Scene = 12)
        ' This point in the pause menu starts a new game, putting back the markers from Zap, the
        ' tank at (5, 7) and its 78 fuel.
        F.Click(564, 157)
        F.WaitFor(Function() LogicGame.Scene = 9)
        Assert.False(LogicGame.StartGame)
        Assert.Equal(2, PoleGame.P(5, 2, 4))
        Assert.Equal(New Point(5, 7), New Point(LogicGame.Tank.tX, LogicGame.Tank.tY))
        Assert.Equal(78, LogicGame.Tank.Fuel)
    End Sub

    <Fact>
    Public Sub GunHitsTankInItsLineAndTankShellWrecksGun()
        OpenLevel(1)
        ' A gun at the top of the tank's column faces down (3) and does 1 damage; a fire marker
        ' two cells up makes the tank shoot back.
        PoleGame.P(5, 0, 5) = 113
        PoleGame.P(5, 5, 4) = 5
        ' Waiting for Vrag makes sure a frame has drawn the gun before the run starts.
        F.WaitFor(Function() PoleGame.Vrag)
        Play()
        F.WaitFor(Function() LogicGame.Tank.Armor = 2)
        F.WaitFor(Function() Not PoleGame.Vrag)
        ' 213 is above 200, so DrawPole draws it as a wrecked gun and no longer sets Vrag for it.
        Assert.Equal(213, PoleGame.P(5, 0, 5))
        Assert.Equal(2, LogicGame.Tank.Ammo)
    End Sub

    <Fact>
    Public Sub ShellMetInTheTanksCellCostsItsDamageOnce()
        OpenLevel(1)
        Play()
        ' An enemy shell the tank has just driven into: the check before the shell's move hits.
        Dim shell As AmmoC = LogicGame.Am(0)
        ' These fields are written from the test thread while the game runs. The wait ends when
        ' the game sets vN to 0, and the pause after it gives later frames time to show any second
        ' hit in Armor.
        shell.M = LogicGame.Tank.M
        shell.nX = 0
        shell.nY = 0
        shell.vT = 1
        shell.vN = 1
        F.WaitFor(Function() shell.vN = 0)
        Threading.Thread.Sleep(200)
        Assert.Equal(2, LogicGame.Tank.Armor)
    End Sub

    <Fact>
    Public Sub ShellTakingTheLastArmourLoses()
        OpenLevel(1)
        ' Damage 3 equals the tank's starting armour of 3, so one hit ends the run.
        PoleGame.P(5, 0, 5) = 133
        Play()
        F.WaitFor(Function() LogicGame.Scene = 15)
        Assert.Equal(0, LogicGame.Tank.Armor)
        Assert.True(LogicGame.StopGame)
    End Sub

    <Fact>
    Public Sub CornerAndBadgeOpenTheirAddressesThroughXdgOpen()
        Dim log As String = F.IniPath & ".urls"
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' The xdg-open found first on PATH is then the one in stubs, which writes each address it
        ' receives to the file named in XDG_OPEN_LOG.
        Environment.SetEnvironmentVariable("PATH", IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "../../../../stubs")) & ":" & path)
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log)
        LevelsGame.L(0, 0) = 12
        Try
            F.Click(50, 420)
            F.WaitFor(Function() IO.File.Exists(log))
            F.Click(520, 210)
            F.Click(520, 210)
            Threading.Thread.Sleep(1000)
        Finally
            ' Restored in Finally even after a timeout, because PATH is shared by the whole
            ' process and by later tests.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        ' Exactly two lines, in click order, with the second clicks producing one address between
        ' them.
        Assert.Equal({"http://games.example", "http://games.example/break-in"}, IO.File.ReadAllLines(log))
        IO.File.Delete(log)
    End Sub
End Class
