''' <summary>
''' Plays whole games through the form's own tap, key and render entry points, then reads the game's
''' private fields by name to check movement, firing, waves, the boss, levels, losing, scoring,
''' enemy fire, upgrades and the hit test. Most tests begin with StartGame, which leaves a game past
''' its intro. Others call Game_Structure methods directly to test one rule alone. Because fields
''' are read by reflection, renaming one in the game breaks these tests at run time rather than at
''' compile time. Each test inherits ProgramFiles, so the Score and settings files and the license
''' key are reset around it.
''' </summary>
Public Class GameTests
    Inherits ProgramFiles

    ''' <summary>
    ''' Ben is read by name, and an element counts only while its Visible flag is set.
    ''' </summary>
    Private Shared Function VisibleAliens(ByVal g As Game_Structure) As Enemy_Info()
        Return CType(Field(g, "Ben"), Enemy_Info()).Where(Function(a) a.Visible).ToArray()
    End Function

    <Fact>
    Public Sub NewGame_ShowsLevelOneClimbsInMovesFiresAndSendsAWave()
        Dim frm As SpaceBr1 = StartMenu()
        ' The tap at (240,185) is NEW GAME: it creates the game and moves MainScreen to 5.
        Tap(frm, 240, 185)
        Dim g As Game_Structure = Game(frm)
        Assert.Equal(5, Field(frm, "MainScreen"))
        Assert.Equal(1, g.Get_GameStatus())
        ' After 20 frames the intro still shows white text in the band from y 320 to 380. After 29
        ' more frames, 49 in all, the game is at status 2 with the ship at y 450.
        Render(frm, 20)
        Assert.True(WhitePixels(frm, New Rectangle(0, 320, 480, 60)) > 0)
        Render(frm, 29)
        Assert.Equal(2, g.Get_GameStatus())
        Assert.Equal(450, Field(g, "yNav"))
        Assert.True(WhitePixels(frm, New Rectangle(205, 610, 60, 15)) > 0)

        ' Press calls OnKeyDown, so the form's KeyDown handlers run as they would for a real key.
        ' The key sets move at once, but Xnav only changes when a frame is rendered.
        Press(frm, Keys.Left)
        Assert.Equal(1, g.move)
        frm.GameRender()
        Assert.Equal(235, Field(g, "Xnav"))
        Press(frm, Keys.Up)
        Press(frm, Keys.Down)
        Assert.Equal(0, g.move)

        ' Enter also reaches the stub device's key handler, which raises a second KeyDown and
        ' KeyUp with F23, the phone's Action key. The next frame spends Fire on a shot, so Fire is
        ' false and the first Bombs slot is live.
        Press(frm, Keys.Enter)
        Release(frm, Keys.Enter)
        frm.GameRender()
        Assert.False(g.Fire)
        Assert.Equal(1, CType(Field(g, "Bombs"), Bombs_Class())(0).State)

        ' 99 more frames bring phase 1 and its wave of five visible aliens.
        Render(frm, 99)
        Assert.Equal(1, Field(g, "MRfases"))
        Assert.Equal(5, VisibleAliens(g).Length)

        ' The alien is placed 10 pixels short of its target in its own lane. One frame later it
        ' has a new target at X 0, one lane lower; a lane of 100, for example, becomes 120.
        Dim alien As Enemy_Info = VisibleAliens(g)(0)
        Dim lane As Integer = alien.yDes
        alien.X = alien.XDes - 10
        alien.Y = lane
        frm.GameRender()
        Assert.Equal(0, alien.XDes)
        Assert.Equal(lane + 20, alien.yDes)
    End Sub

    <Fact>
    Public Sub SmartBomb_AKeyHeldTwoSecondsBlastsEverythingAndUsesABomb()
        ' Space is pressed and never released, and the hold is timed by the clock. The test
        ' therefore really sleeps 2.1 s, just past two seconds, before rendering.
        Dim frm As SpaceBr1 = StartGame()
        Dim g As Game_Structure = Game(frm)
        g.Enemy_Add_new_one(0, 3, 3)
        g.Bases_New()
        g.Bases_New()
        Press(frm, Keys.Space)
        Threading.Thread.Sleep(2100)
        Render(frm, 15)
        Assert.Equal(1, Field(g, "NumMy_Destructive_Bombs"))
        Assert.All(VisibleAliens(g), Sub(a) Assert.True(a.dead > 0))
        ' A dead value of 20 is what a base gets when shot down, as in the Bases test.
        Assert.Equal(2, CType(Field(g, "Bases"), Enemy_Info()).Count(Function(b) b.dead = 20))
        Assert.Equal(60, g.Get_punti())
    End Sub

    <Fact>
    Public Sub SmartBomb_DoesNothingWithNoBombsLeft()
        Dim frm As SpaceBr1 = StartGame()
        Dim g As Game_Structure = Game(frm)
        g.Enemy_Add_new_one(0, 3, 3)
        ' Moving tim1 5 s back makes the hold look long enough without sleeping. With no bombs
        ' left, the 20 frames change neither superBomb nor any alien.
        SetField(g, "NumMy_Destructive_Bombs", 0)
        g.superBomb = 5
        SetField(g, "tim1", Date.Now.AddSeconds(-5))
        Render(frm, 20)
        Assert.Equal(5, g.superBomb)
        Assert.All(VisibleAliens(g), Sub(a) Assert.Equal(0, a.dead))
    End Sub

    <Fact>
    Public Sub PauseAndQuit_TapsTogglePauseAndReturnToTheMenu()
        Dim frm As SpaceBr1 = StartGame()
        Dim g As Game_Structure = Game(frm)
        ' The tap at (340,615) toggles the status from 2 to 5 and back. While the status is 5, a
        ' frame still draws text in the band from y 320 to 380.
        Tap(frm, 340, 615)
        Assert.Equal(5, g.Get_GameStatus())
        frm.GameRender()
        Assert.True(WhitePixels(frm, New Rectangle(0, 320, 480, 60)) > 0)
        Tap(frm, 340, 615)
        Assert.Equal(2, g.Get_GameStatus())
        ' The tap at (420,620) drops the game (MRG is Nothing) and returns to MainScreen 0 with
        ' the menu's background and big-button textures loaded.
        Tap(frm, 420, 620)
        Assert.Equal(0, Field(frm, "MainScreen"))
        Assert.Null(Game(frm))
        Assert.NotNull(Field(frm, "MR_Background_Menu"))
        Assert.NotNull(Field(frm, "MR_Button_big"))
    End Sub

    <Fact>
    Public Sub Levels_BossDownFinishesTheLevelAndLevelTenSavesTheUniverse()
        Dim frm As SpaceBr1 = StartGame()
        Dim g As Game_Structure = Game(frm)
        ' Setting the phase to 14 and calling Fases_Move once makes the boss visible; its
        ' appearance alone leaves the status at 2.
        SetField(g, "MRfases", 14)
        g.Fases_Move()
        Dim boss As Super_Enemy = CType(Field(g, "SupEnem"), Super_Enemy)
        Assert.True(boss.visible)
        frm.GameRender()
        Assert.Equal(2, g.Get_GameStatus())
        ' Setting State 0 on every body part and on each Defense part kills the boss. The next
        ' frame ends the level with status 3, and Space then starts level 2 at status 1.
        For Each part As BodyPart In {boss.Head, boss.Head_mask, boss.Pancia, boss.Pancia_mask, boss.Hand_left, boss.Hand_right, boss.Foot_Left, boss.Foot_Right}.Concat(boss.Defense)
            part.State = 0
        Next
        frm.GameRender()
        Assert.Equal(3, g.Get_GameStatus())
        frm.GameRender()
        Assert.True(WhitePixels(frm, New Rectangle(0, 320, 480, 60)) > 0)
        Press(frm, Keys.Space)
        Assert.Equal(2, g.Get_level())
        Assert.Equal(1, g.Get_GameStatus())

        ' This sets level 10 with 5000 points and forces a win. The first tap moves to status 7
        ' and the second leaves the game screen. After 9 frames a third tap returns to the menu
        ' with the score saved; the first Score line ends with 5000 and level 11.
        SetField(g, "levelX", 10)
        SetField(g, "Punti", 5000)
        g.Game_Set_Win()
        Tap(frm, 240, 300)
        Assert.Equal(7, g.Get_GameStatus())
        Tap(frm, 240, 300)
        Assert.Equal(5, Field(frm, "MainScreen"))
        Render(frm, 9)
        Tap(frm, 240, 300)
        Assert.Equal(0, Field(frm, "MainScreen"))
        Assert.EndsWith("|5000|11", IO.File.ReadAllLines(ScoreFile)(0))
    End Sub

    <Fact>
    Public Sub Losing_LastLifeEndsInGameOverAndTheScoreIsListed()
        Dim frm As SpaceBr1 = StartGame()
        Dim g As Game_Structure = Game(frm)
        ' With one life and no shield, a bomb owned by -1 fired 30 px above the ship hits it in
        ' the next frame, giving status 6 and no lives. Fifty frames later the status is 4.
        SetField(g, "Lives", 1)
        SetField(g, "Shield_Value", 0)
        SetField(g, "Punti", 4321)
        g.BAD_Bombs_Shot(CInt(Field(g, "Xnav")), CInt(Field(g, "yNav")) - 30, -1, 1, 1)
        frm.GameRender()
        Assert.Equal(6, g.Get_GameStatus())
        Assert.Equal(0, Field(g, "Lives"))
        Render(frm, 50)
        Assert.Equal(4, g.Get_GameStatus())
        frm.GameRender()
        Assert.True(WhitePixels(frm, New Rectangle(0, 320, 480, 60)) > 0)
        ' Two taps at (240,300), 38 frames apart, leave the game and reach the menu; after 20 more
        ' frames, (240,295) opens the score list.
        Tap(frm, 240, 300)
        Assert.Equal(5, Field(frm, "MainScreen"))
        Render(frm, 38)
        Tap(frm, 240, 300)
        Assert.Equal(0, Field(frm, "MainScreen"))

        Render(frm, 20)
        Tap(frm, 240, 295)
        Assert.Equal(2, Field(frm, "MainScreen"))
        ' SCor holds exactly 4321 and 1000, so the shipped Score file restored by ProgramFiles has
        ' a single entry of 1000. The new score is dated today.
        Assert.Equal({4321L, 1000L}, SCor.Select(Function(s) s.Punti))
        Assert.Equal(Date.Today, SCor(0).SDate)
    End Sub

    <Fact>
    Public Sub Losing_EachHitCostsAQuarterOfTheShieldAndTheFifthALife()
        Dim g As Game_Structure = Game(StartGame())
        ' Each of the first four calls returns False without costing a life. Afterwards the shield
        ' is 0 and Invulnerable_Status is 30.
        For hit As Integer = 1 To 4
            Assert.False(g.Ship_Check_Lives())
        Next
        Assert.Equal(0, Field(g, "Shield_Value"))
        Assert.Equal(30, Field(g, "Invulnerable_Status"))
        ' The fifth hit is a real bomb on the ship's exact position. With the shield gone it costs
        ' a life, leaving 2 lives and status 6.
        g.BAD_Bombs_Shot(CInt(Field(g, "Xnav")), CInt(Field(g, "yNav")), -1, 1, 1)
        g.BAD_Bombs_Check_To_Ship()
        Assert.Equal(0, Field(g, "Shield_Value"))
        Assert.True(g.Ship_Check_Lives())
        Assert.Equal(2, Field(g, "Lives"))
        Assert.Equal(6, g.Get_GameStatus())
    End Sub

    <Fact>
    Public Sub Aliens_DieOnTheHitPastTheirShieldAndScoreByType()
        Dim g As Game_Structure = Game(StartGame())
        g.Enemy_Add_new_one(1, 1, 3)
        Dim alien As Enemy_Info = VisibleAliens(g)(0)
        Dim shot As Bombs_Class = CType(Field(g, "Bombs"), Bombs_Class())(0)
        ' One shot is reused: SetBomb puts it on the alien, and each check marks it State 2. The
        ' first two hits leave dead at 0; the third sets it to 20 and adds 20 points.
        For hit As Integer = 1 To 3
            Assert.Equal(0, alien.dead)
            shot.SetBomb(alien.X, alien.Y, 0, 0, 0)
            g.MyBombs_check_To_Enemy()
            Assert.Equal(2, shot.State)
        Next
        Assert.Equal(20, alien.dead)
        Assert.Equal(20, g.Get_punti())
    End Sub

    <Fact>
    Public Sub Bases_ShootFromAboveTheShipAndDieForThirtyPoints()
        Dim g As Game_Structure = Game(StartGame())
        g.Bases_New()
        Dim base As Enemy_Info = CType(Field(g, "Bases"), Enemy_Info())(0)
        ' Placed at the ship's X and at y 98, the base fires one bomb tagged with possessor 200 on
        ' a single Bases_Move. With Shield 0, a shot 40 px right of and below its corner kills it
        ' for 30 points.
        base.X = CInt(Field(g, "Xnav"))
        base.Y = 98
        g.Bases_Move()
        Assert.Equal(1, CType(Field(g, "BadBombs"), Bombs_Class()).Count(Function(b) b.possessor = 200 And b.State = 1))
        base.Shield = 0
        CType(Field(g, "Bombs"), Bombs_Class())(0).SetBomb(base.X + 40, base.Y + 40, 0, 0, 0)
        g.MyBombs_check_To_Bases()
        Assert.Equal(20, base.dead)
        Assert.Equal(30, g.Get_punti())
    End Sub

    <Fact>
    Public Sub EnemyBombs_EachOwnerIsCappedButTheBossIsNot()
        Dim g As Game_Structure = Game(StartGame())
        Dim bombs() As Bombs_Class = CType(Field(g, "BadBombs"), Bombs_Class())
        ' Owner 7 gets only two live bombs from four shots, while all three shots from owner -1 go
        ' live: 2 + 3 = 5 live bombs.
        For shot As Integer = 1 To 4
            g.BAD_Bombs_Shot(100, 100, 7, 1, 1)
        Next
        Assert.Equal(2, bombs.Count(Function(b) b.possessor = 7))
        For shot As Integer = 1 To 3
            g.BAD_Bombs_Shot(100, 100, -1, 1, 1)
        Next
        Assert.Equal(5, bombs.Count(Function(b) b.State = 1))
    End Sub

    <Fact>
    Public Sub Volleys_TheWidestShipFillsItsPoolThenFiresNothing()
        Dim g As Game_Structure = Game(StartGame())
        Dim shots() As Bombs_Class = CType(Field(g, "Bombs"), Bombs_Class())
        ' Fire is cleared after every volley. After 19 volleys, 198 slots are live while slot 198
        ' stays free, so the pool stops short of its last slot.
        g.Ship_Type = 5
        For volley As Integer = 1 To 19
            g.Fire = True
            g.MyBombs_Shot()
            Assert.False(g.Fire)
        Next
        Assert.Equal(198, shots.Count(Function(b) b.State = 1))
        Assert.Equal(0, shots(198).State)
    End Sub

    <Fact>
    Public Sub Upgrades_ApplyUpToTheirBounds()
        Dim g As Game_Structure = Game(StartGame())
        Dim upgrade As Space_Upgrades = CType(Field(g, "BTU"), Space_Upgrades())(0)
        g.Ship_Type = 4
        g.Fire_Type = 1
        SetField(g, "Lives", 4)
        SetField(g, "Shield_Value", 3)
        ' Kinds 1, 2 and 4 each come twice, yet the asserts expect Ship_Type, Fire_Type and Lives
        ' to end only one above their starts of 4, 1 and 4, at 5, 2 and 5. Each upgrade caught
        ' returns to State 0.
        For Each kind As Integer In {1, 1, 2, 2, 4, 4, 3, 0}
            upgrade.SetNew(CInt(Field(g, "Xnav")), CInt(Field(g, "yNav")), 0, 0, kind)
            g.Upgrades_Check_to_ship()
            Assert.Equal(0, upgrade.State)
        Next
        Assert.Equal(5, g.Ship_Type)
        Assert.Equal(2, g.Fire_Type)
        Assert.Equal(5, Field(g, "Lives"))
        Assert.Equal(200, g.Get_punti())
        Assert.Equal(3, Field(g, "NumMy_Destructive_Bombs"))
        Assert.Equal(12, Field(g, "Shield_Value"))
        Assert.Equal(500, Field(g, "Invulnerable_Status"))
    End Sub

    <Fact>
    Public Sub HitTest_IncludesTheEdgesOnly()
        ' Take a box at (10,5) that is 20 wide and 10 high. The corner points (10,5) and (30,15)
        ' count as hits, since 10 + 20 = 30 and 5 + 10 = 15. One pixel past any edge, such as 31,
        ' 16, 9 or 4, misses.
        Assert.True(MR_CheckRect(10, 5, 10, 5, 20, 10))
        Assert.True(MR_CheckRect(30, 15, 10, 5, 20, 10))
        Assert.False(MR_CheckRect(31, 15, 10, 5, 20, 10))
        Assert.False(MR_CheckRect(30, 16, 10, 5, 20, 10))
        Assert.False(MR_CheckRect(9, 5, 10, 5, 20, 10))
        Assert.False(MR_CheckRect(10, 4, 10, 5, 20, 10))
    End Sub

End Class
