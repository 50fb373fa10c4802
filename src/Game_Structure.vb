' Runs a complete vertical space shooter on a 480 by 640 Direct3D sprite surface. It covers the
' player ship, alien waves, ground bases, a multi-part boss, falling upgrades, a smart bomb
' triggered by a held press, and the info bars. Sprite_Load_ALL must run first: it stores the
' device, loads sounds, textures and fonts, and allocates most of the object pools. Game_Start
' then sets up level 1, and Level_Start resets the per-level pools, including the alien slots that
' nothing else creates. Elabora_StatusGame is the per-frame step: GameStatus picks what is drawn
' and updated, and during play Game_Playing moves everything, spawns waves through the MRfases
' countdown and runs the collisions that change score, shield, lives and status. Aliens, bases,
' bombs, stars and upgrades live in fixed arrays whose slots are reused through Visible, State and
' dead flags.
Imports Microsoft.WindowsMobile.DirectX.Direct3D
Imports Microsoft.WindowsMobile.DirectX

Class Game_Structure

    ''' <summary>
    ''' Kept from Sprite_Load_ALL so Sprite_Load_Level can load each level's textures later without
    ''' being passed the device again.
    ''' </summary>
    Dim Game_Device As Direct3D.Device
    ''' <summary>
    ''' Eleven slots are declared but Sound_Load fills only 0 to 5, so Sound_Play must be given one
    ''' of those: 0 player shot, 1 and 2 enemy shots, 3 alien or ship explosion, 4 base explosion, 5
    ''' upgrade pickup.
    ''' </summary>
    Dim MRsound(10) As Sound
    ''' <summary>
    ''' Smart-bomb trigger state shared by SP_SetStartTime, SP_SetstopTime and SP_Check_Time. 5
    ''' means a press is being timed, 6 to 19 is the launch animation drawn by Game_Draw_Main, and 0
    ''' or 4 is idle. Any value below 6 lets a new press start.
    ''' </summary>
    Public superBomb As Integer
    ''' <summary>
    ''' Time of day when the current press started; SP_Check_Time compares it with tim2 in seconds.
    ''' </summary>
    Dim tim1 As Date
    Dim tim2 As Date

    ''' <summary>
    ''' 0 before the first wave, 1 to 14 for alien waves, 15 for the boss, and 16 once it
    ''' is dead.
    ''' </summary>
    Dim MRfases As Integer 'indicates the fases of the game
    ''' <summary>
    ''' Frames left before Fases_Move brings in the next phase. 0 means no countdown is running,
    ''' which is the condition Fases_IS_new_Fases_Time tests before arming a new one.
    ''' </summary>
    Dim MRfasesCounter As Integer 'indicates the countdown that must be done before a new fases
    ''' <summary>
    ''' Base speed shared by new bases, enemy bomb fall speed and upgrade drop speed, so changing it
    ''' speeds all of them up together.
    ''' </summary>
    Dim increment_background As Integer = 2 'increment of the background

    Dim spr_BackGame As Texture 'game background

    Dim Spr_info_up As Texture 'top info line
    Dim Spr_info_down As Texture 'bottom info line

    Dim Movement_Back As Integer = 0
    Dim BackStatus As Integer = 0
    'stars variables
    Public Const NUMSTARS As Integer = 15
    ''' <summary>
    ''' Dim with NUMSTARS gives indices 0 to 15, so there are 16 stars and every star loop runs to
    ''' NUMSTARS inclusive.
    ''' </summary>
    Dim StarSSS(NUMSTARS) As Stars

    Dim NumMy_Destructive_Bombs As Integer 'indicates the number of bombs that destroys all the alien in the screen
    Dim Lives As Integer 'indicates the number of remaining lives
    Dim Invulnerable_Status As Integer 'invulnerable status of the ships
    ''' <summary>
    ''' Each hit in Ship_Check_Lives takes 3, so the value goes 12, 9, 6, 3, 0, and the fifth hit
    ''' makes it negative and costs a life. The HUD draws Shield_Value + 1 pips.
    ''' </summary>
    Dim Shield_Value As Integer 'shield value of the ships (ranging from 0 to 12)

    Dim spr_Nave As Texture 'ships sprites
    ''' <summary>
    ''' Ship reference point. Sprites and the ship's hit box are placed at Xnav - 25, yNav - 37, so
    ''' this point lies inside the 50 by 60 cell rather than at its corner.
    ''' </summary>
    Dim Xnav As Integer
    Dim yNav As Integer
    ''' <summary>
    ''' Direction code read by Ship_Playing: 1 left, 2 right, 3 up, 4 down; any other value leaves
    ''' the ship still. Ship_Reset sets it to 0.
    ''' </summary>
    Public move As Integer
    Public speed As Integer = 5
    ''' <summary>
    ''' Cell size of the ship and alien sheets, and also the size of the 50 by 60 hit boxes used for
    ''' the ship and aliens.
    ''' </summary>
    Dim SprW As Integer = 50
    Dim SprH As Integer = 60
    ''' <summary>
    ''' Cells per row in the ship sheet; Get_Sprite uses it to turn a cell number into a row and a
    ''' column.
    ''' </summary>
    Dim Spr_X_Line As Integer = 5

    Dim spr_Bombs As Texture 'my bombs sprites
    ''' <summary>
    ''' MyBombs_Shot clears it after handling one request, so each request produces at most one
    ''' volley.
    ''' </summary>
    Public Fire As Boolean = False 'boolean that says, if you want to fire or not and to see it there is already a different time between bomb shot 
    ''' <summary>
    ''' Ranges 0 to 5. It picks the volley pattern in MyBombs_Shot, the ship drawing and the
    ''' movement bounds.
    ''' </summary>
    Public Ship_Type As Integer ' identifies the ship types
    ''' <summary>
    ''' Ranges 0 to 2 through upgrades. It picks the bullet frames in MyBombs_Draw and the pod cells
    ''' for ship type 4.
    ''' </summary>
    Public Fire_Type As Integer 'level of fire actually active

    ''' <summary>
    ''' Highest slot index of the player's bomb pool, giving 201 slots. The largest volley layout in
    ''' MyBombs_Shot reaches slot 197.
    ''' </summary>
    Dim Num_MY_BOMBSMAX As Integer = 200 ' maximum number of bombs in that moment active in the screen
    ''' <summary>
    ''' Highest slot index that the movement, drawing and collision loops scan. MyBombs_Shot resets
    ''' it for each ship type, from 10 up to 200, so slots above it are ignored until a bigger ship
    ''' widens the range.
    ''' </summary>
    Public Num_MY_BOMBS As Integer = 30 ' maximum number of bombs in that moment active in the screen
    Dim Bombs(Num_MY_BOMBSMAX) As Bombs_Class ' vector of bombs 

    ''' <summary>
    ''' Highest alien index, giving 21 slots in Ben. A wave that finds too few hidden slots adds
    ''' fewer aliens.
    ''' </summary>
    Dim maxEnemy As Integer = 20 'maximum number of enemy that could be active 
    ''' <summary>
    ''' These slots are created by Enemy_Reset, not by Sprite_Load_ALL, so no alien loop may run
    ''' before Level_Start.
    ''' </summary>
    Dim Ben(maxEnemy) As Enemy_Info ' vector with descriptors for the enemy

    Dim spr_Cattivo As Texture 'enemy spirtes

    ''' <summary>
    ''' Highest enemy bomb index, giving 26 slots shared by aliens, bases and the boss.
    ''' </summary>
    Public Const maxBadBombs As Integer = 25
    Dim BadBombs(maxBadBombs) As Bombs_Class


    'base on the earth variables
    Dim MaxBases As Integer = 15
    ''' <summary>
    ''' Ground bases use the same descriptor type as aliens. There are 16 slots, refilled one at a
    ''' time by Bases_New.
    ''' </summary>
    Dim Bases(MaxBases) As Enemy_Info

    Dim spr_Bases As Texture

    ''' <summary>
    ''' Frame counter for base spawning. Fases_IS_new_Fases_Time adds one per frame and calls
    ''' Bases_New on reaching Bases_MaxCounter, which Level_Start recomputes for each level.
    ''' </summary>
    Dim Bases_Counter As Integer = 0
    Dim Bases_MaxCounter As Integer = 50

    ''' <summary>
    ''' Score, raised by alien, base and boss-part kills, by smart bombs on bases, and by life
    ''' pickups beyond the limit.
    ''' </summary>
    Dim Punti As Integer
    ''' <summary>
    ''' 1 to 10 while playing; Level_Start treats 11 or more as the game being won.
    ''' </summary>
    Dim levelX As Integer

    'variabile that indicates the status of the game
    ' 1 is waiting for the click of the screen in the playing mode
    ' 2 is playing 
    ' 3 is win level 
    '  4 is game over
    ' 5 is pause
    ' 6 is lost life
    '  7 win game
    Dim GameStatus As Integer
    ''' <summary>
    ''' Per-status frame counter. It counts down the intro, the lost-life animation, game over and
    ''' the final victory screen, and is set by whichever code changes GameStatus.
    ''' </summary>
    Dim GameStatus_counter As Integer


    'update variables
    Dim MaxUpdates As Integer = 4
    ''' <summary>
    ''' Five slots are declared, but only indices 0 to MaxUpdates - 1 (0 to 3) are created and
    ''' scanned, so at most four upgrades fall at once.
    ''' </summary>
    Dim BTU(MaxUpdates) As Space_Upgrades '4 different types of upgrades

    ''' <summary>
    ''' The single boss instance; SuperEnemy_Reset rebuilds it at each level start and again at
    ''' phase 15.
    ''' </summary>
    Dim SupEnem As New Super_Enemy

    Dim spr_SupEnemy As Texture

    Dim SPR_Pause As Texture
    Dim SPR_Exit As Texture

    ''' <summary>
    ''' Three font sizes created from the device in Sprite_Load_ALL and disposed in
    ''' Sprite_Unload_ALL.
    ''' </summary>
    Dim Game_Font_Lit As Direct3D.Font
    Dim Game_Font_Med As Direct3D.Font
    Dim Game_Font_BIG As Direct3D.Font

    ''' <summary>
    ''' Starts timing a smart-bomb press. Any state below 6 (idle, or already timing) records the
    ''' current time and moves to 5, so a repeated press restarts the two seconds. Once the launch
    ''' animation runs (6 or more), presses are ignored.
    ''' </summary>
    Sub SP_SetStartTime()

        If superBomb < 6 Then
            ' FormatDateTime reduces Now to its long time string, which is converted back to a
            ' Date holding only the time of day.
            tim1 = FormatDateTime(Now, DateFormat.LongTime)
            superBomb = 5
        End If
    End Sub

    ''' <summary>
    ''' Releasing before launch drops state 5 back to idle 4, which cancels the bomb. Later states
    ''' are left alone, so an animation that has started always runs to the end.
    ''' </summary>
    Sub SP_SetstopTime()
        If superBomb = 5 Then
            superBomb = 4
        End If
    End Sub

    ''' <summary>
    ''' Runs once per playing frame and does nothing unless at least one smart bomb is in stock.
    ''' Example: a press held for 2 seconds moves to 6, then the state rises by one per frame; after
    ''' 14 frames it reaches 20, Enemy_Explode uses the bomb and the state returns to idle 4.
    ''' </summary>
    Sub SP_Check_Time()
        If NumMy_Destructive_Bombs > 0 Then
            If superBomb = 5 Then
                tim2 = FormatDateTime(Now, DateFormat.LongTime)
                ' The press must still be in state 5 at this check; a release through
                ' SP_SetstopTime before then prevents the launch.
                If DateDiff(DateInterval.Second, tim1, tim2) >= 2 Then
                    superBomb = 6
                End If
            ElseIf superBomb > 5 Then
                superBomb += 1
                ' Game_Draw_Main uses superBomb - 6 to lift the effect 40 px per frame, so the
                ' band climbs from yNav - 40 at 7 to yNav - 520 at 19.
                If superBomb >= 20 Then
                    Enemy_Explode()
                    superBomb = 4
                End If
            End If
        End If

    End Sub

    'general function that call the different status of the game
    Sub Elabora_StatusGame(ByVal spr1 As Sprite)
        Try
            ' Every status except 7 first draws the whole scene with Game_Draw_Main. Only status 2
            ' runs game logic and collisions; 4 and 6 just keep objects moving, and 5 freezes
            ' everything except animations that advance in drawing. Any other value draws nothing.
            Select Case GameStatus

                ' Intro. The ship rises 10 px per frame from yNav 640, set by Level_Start, to 450,
                ' which takes 19 frames, while Game_Draw_Start counts down to status 2.
                Case 1
                    Game_Draw_Main(spr1)
                    Game_Draw_Start(spr1)
                    If yNav > (640 - 190) Then
                        yNav -= 10
                    End If
                Case 2
                    Game_Draw_Main(spr1)
                    Game_Playing()

                ' Level won. The ship keeps rising 10 px per frame until it is above the top edge
                ' at -50; nothing in this case leaves status 3.
                Case 3
                    Game_Draw_Main(spr1)
                    Game_Win(spr1)
                    If yNav > -50 Then
                        yNav -= 10
                    End If
                ' Game over. Enemies and bombs keep moving behind the message while the counter
                ' runs down.
                Case 4
                    Game_Draw_Main(spr1)
                    Game_Over_playing()
                    Game_GameOver(spr1)
                Case 5
                    Game_Draw_Main(spr1)
                    Game_Draw_Game_Pause(spr1)
                Case 6 ' lost life
                    ' During the lost-life animation objects keep moving but no collisions run.
                    ' Game_Draw_Lost_Life then chooses between respawn (status 2) and game over
                    ' (status 4).
                    Game_Draw_Main(spr1)
                    Game_Over_playing()
                    Game_Draw_Lost_Life(spr1)
                ' Final victory after level 10. Only stars and text are drawn, and the counter
                ' from Level_Start stops at 0.
                Case 7
                    Game_Font_Med.DrawText(spr1, "The alien are dead!!!", New Rectangle(0, 200, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
                    Game_Font_Med.DrawText(spr1, "You save", New Rectangle(0, 300, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
                    Game_Font_Med.DrawText(spr1, "The Universe!!!!", New Rectangle(0, 400, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
                    If GameStatus_counter > 0 Then GameStatus_counter -= 1
                    Stars_Draw(spr1)
                    Stars_Move()
            End Select
        Catch ex As Exception
            ' As in most routines of this class, an exception is reported in a message box and the
            ' rest of the frame's step is abandoned.
            MsgBox("Elabora_StatusGame:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Read-only view of the per-status counter. It reaches 0 or below once the intro, lost-life or
    ''' game-over countdowns have run out, and stops at -100 on game over.
    ''' </summary>
    Function Get_GameStatus_counter() As Integer
        Get_GameStatus_counter = GameStatus_counter
    End Function

    Function Get_level() As Integer
        Get_level = levelX
    End Function

    Function Get_punti() As Integer
        Get_punti = Punti
    End Function

    ''' <summary>
    ''' Values 1 to 7 as listed above GameStatus; it is 0 until Level_Start first sets it.
    ''' </summary>
    Function Get_GameStatus() As Integer
        Get_GameStatus = GameStatus
    End Function

    ''' <summary>
    ''' Loads the six effects from resources embedded in the assembly. Each name must match its
    ''' manifest resource name exactly, including the namespace prefix.
    ''' </summary>
    Sub Sound_Load()
        MRsound(0) = Sound_Load_Assembly("MR_SpaceBR1.Guns_phaser1.wav")
        MRsound(1) = Sound_Load_Assembly("MR_SpaceBR1.Guns_phaser2.wav")
        MRsound(2) = Sound_Load_Assembly("MR_SpaceBR1.Guns_phaser3.wav")
        MRsound(3) = Sound_Load_Assembly("MR_SpaceBR1.explosion01.wav")
        MRsound(4) = Sound_Load_Assembly("MR_SpaceBR1.explosion02.wav")
        MRsound(5) = Sound_Load_Assembly("MR_SpaceBR1.Upgrade.wav")
    End Sub

    'sound from internal file
    Public Function Sound_Load_Assembly(ByVal str1 As String) As Sound
        ' GetManifestResourceStream returns Nothing when no resource has the given name.
        Return New Sound(Me.GetType.Assembly.GetManifestResourceStream(str1))

    End Function

    ''' <summary>
    ''' Only drops the references to the six loaded effects; no Dispose is called on the Sound
    ''' objects.
    ''' </summary>
    Sub sound_uload()
        If MRsound(0) IsNot Nothing Then MRsound(0) = Nothing
        If MRsound(1) IsNot Nothing Then MRsound(1) = Nothing
        If MRsound(2) IsNot Nothing Then MRsound(2) = Nothing
        If MRsound(3) IsNot Nothing Then MRsound(3) = Nothing
        If MRsound(4) IsNot Nothing Then MRsound(4) = Nothing
        If MRsound(5) IsNot Nothing Then MRsound(5) = Nothing

    End Sub

    ''' <summary>
    ''' There is no bounds or null check, so num1 must name a slot that Sound_Load filled (0 to 5),
    ''' and Sound_Load must already have run.
    ''' </summary>
    Sub Sound_Play(ByVal num1 As Integer)
        MRsound(num1).Play()
    End Sub

    'loading the different sprite
    Sub Sprite_Load_ALL(ByVal MRDevice As Microsoft.WindowsMobile.DirectX.Direct3D.Device)
        ' Must run once before Game_Start, because Level_Start, the resets and the per-frame loops
        ' index these pools without checking for Nothing.
        Try
            Game_Device = MRDevice
            Sound_Load()
            Dim i As Integer
            ' Pool loops run to the upper bound inclusive, because a VB array declaration gives
            ' one slot more than the number stated.
            For i = 0 To Num_MY_BOMBSMAX
                Bombs(i) = New Bombs_Class
            Next i
            For i = 0 To NUMSTARS
                StarSSS(i) = New Stars
            Next i

            For i = 0 To maxBadBombs
                BadBombs(i) = New Bombs_Class
            Next i

            ' Only four upgrade slots are created, and BTU(MaxUpdates) stays Nothing, which is why
            ' every upgrade loop stops at MaxUpdates - 1.
            For i = 0 To MaxUpdates - 1
                BTU(i) = New Space_Upgrades
                BTU(i).State = 0
            Next i

            ' Bases_Reset replaces these objects again at every level start.
            For i = 0 To MaxBases
                Bases(i) = New Enemy_Info
            Next i

            ' These textures last for the whole game. Sheet sizes must agree with the cell
            ' arithmetic in the Get_Sprite helpers: the bomb sheet is 120 px wide for six 20 px
            ' cells, and the ship sheet is 250 px wide for five 50 px cells.
            Spr_info_up = Load_Texture_Stream(Game_Device, My.Resources.TopInfo, 480, 43, System.Drawing.Imaging.ImageFormat.Bmp)
            Spr_info_down = Load_Texture_Stream(Game_Device, My.Resources.BackInfo, 480, 43, System.Drawing.Imaging.ImageFormat.Bmp)
            spr_Bombs = Load_Texture_Stream(Game_Device, My.Resources.Bombs, 120, 160, System.Drawing.Imaging.ImageFormat.Bmp)


            spr_Nave = Load_Texture_Stream(Game_Device, My.Resources.MySprites, 250, 375, System.Drawing.Imaging.ImageFormat.Bmp)

            ' Three bold Tahoma sizes: 7 for the ship name, 16 for the victory text and 22 for the
            ' centred status messages.
            Game_Font_Lit = New Direct3D.Font(Game_Device, New System.Drawing.Font("Tahoma", 7, FontStyle.Bold))
            Game_Font_Med = New Direct3D.Font(Game_Device, New System.Drawing.Font("Tahoma", 16, FontStyle.Bold))
            Game_Font_BIG = New Direct3D.Font(Game_Device, New System.Drawing.Font("Tahoma", 22, FontStyle.Bold))


        Catch ex As Exception
            MsgBox("Sprite_Load_ALL:" & ex.Message)
        End Try

    End Sub
    'loading the different sprite for the level
    Sub Sprite_Load_Level()
        Try
            ' The previous level's textures are disposed first, so each call replaces them rather
            ' than adding to them.
            Sprite_unload_level()
            ' Levels come in pairs, (1,2), (3,4) and so on up to (9,10), and each pair shares one
            ' set of base, boss and alien art; for example, level 6 uses the _03 set. Level 11
            ' only clears them, and any other level leaves them Nothing.
            Select Case levelX

                Case 1, 2
                    spr_Bases = Load_Texture_Stream(Game_Device, My.Resources.Bases_01, 240, 320, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_SupEnemy = Load_Texture_Stream(Game_Device, My.Resources.SupEn_01, 240, 240, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_Cattivo = Load_Texture_Stream(Game_Device, My.Resources.EnemySprites_01, 250, 300, System.Drawing.Imaging.ImageFormat.Bmp)


                Case 3, 4
                    spr_Bases = Load_Texture_Stream(Game_Device, My.Resources.Bases_02, 240, 320, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_SupEnemy = Load_Texture_Stream(Game_Device, My.Resources.SupEn_02, 240, 240, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_Cattivo = Load_Texture_Stream(Game_Device, My.Resources.EnemySprites_02, 250, 300, System.Drawing.Imaging.ImageFormat.Bmp)


                Case 5, 6
                    spr_Bases = Load_Texture_Stream(Game_Device, My.Resources.Bases_03, 240, 320, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_SupEnemy = Load_Texture_Stream(Game_Device, My.Resources.SupEn_03, 240, 240, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_Cattivo = Load_Texture_Stream(Game_Device, My.Resources.EnemySprites_03, 250, 300, System.Drawing.Imaging.ImageFormat.Bmp)


                Case 7, 8
                    spr_Bases = Load_Texture_Stream(Game_Device, My.Resources.Bases_04, 240, 320, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_SupEnemy = Load_Texture_Stream(Game_Device, My.Resources.SupEn_04, 240, 240, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_Cattivo = Load_Texture_Stream(Game_Device, My.Resources.EnemySprites_04, 250, 300, System.Drawing.Imaging.ImageFormat.Bmp)

                Case 9, 10
                    spr_Bases = Load_Texture_Stream(Game_Device, My.Resources.Bases_05, 240, 320, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_SupEnemy = Load_Texture_Stream(Game_Device, My.Resources.SupEn_05, 240, 240, System.Drawing.Imaging.ImageFormat.Bmp)
                    spr_Cattivo = Load_Texture_Stream(Game_Device, My.Resources.EnemySprites_05, 250, 300, System.Drawing.Imaging.ImageFormat.Bmp)

                Case 11
                    spr_Bases = Nothing
                    spr_SupEnemy = Nothing
                    spr_Cattivo = Nothing


            End Select
        Catch ex As Exception
            MsgBox("Sprite_Load_Level:" & ex.Message)
        End Try
    End Sub
    ' unload the different sprites of the level
    Sub Sprite_unload_level()
        ' Each texture is disposed and then set to Nothing, so a second call finds Nothing and
        ' skips Dispose.
        Try
            If spr_Bases IsNot Nothing Then spr_Bases.Dispose()
            spr_Bases = Nothing
            If spr_SupEnemy IsNot Nothing Then spr_SupEnemy.Dispose()
            spr_SupEnemy = Nothing
            If spr_Cattivo IsNot Nothing Then spr_Cattivo.Dispose()
            spr_Cattivo = Nothing

        Catch ex As Exception
            MsgBox("Sprite_unload_level:" & ex.Message)
        End Try
    End Sub
    ' unload the different sprites of the game
    Sub Sprite_Unload_ALL()
        ' Releases every texture and font; Sprite_Load_ALL must run again before anything is
        ' drawn.
        Try
            Sprite_unload_level()
            If spr_Bombs IsNot Nothing Then spr_Bombs.Dispose()
            spr_Bombs = Nothing
            If spr_Nave IsNot Nothing Then spr_Nave.Dispose()
            spr_Nave = Nothing
            If SPR_Pause IsNot Nothing Then SPR_Pause.Dispose()
            SPR_Pause = Nothing
            If SPR_Exit IsNot Nothing Then SPR_Exit.Dispose()
            SPR_Exit = Nothing
            If Spr_info_up IsNot Nothing Then Spr_info_up.Dispose()
            Spr_info_up = Nothing
            If Spr_info_down IsNot Nothing Then Spr_info_down.Dispose()
            Spr_info_down = Nothing
            If Game_Font_Lit IsNot Nothing Then Game_Font_Lit.Dispose()
            Game_Font_Lit = Nothing
            If Game_Font_Med IsNot Nothing Then Game_Font_Med.Dispose()
            Game_Font_Med = Nothing
            If Game_Font_BIG IsNot Nothing Then Game_Font_BIG.Dispose()
            Game_Font_BIG = Nothing
        Catch ex As Exception
            MsgBox("Sprite_Unload_ALL:" & ex.Message)
        End Try
    End Sub
    ' get the rectangle to select the right portion of a sprite with the corresponding number 
    Public Function Get_Sprite(ByVal num1 As Integer) As Rectangle
        Try
            Dim Column As Integer
            Dim Row As Integer
            ' '/' is floating division and Int floors it, giving row = num1 \ 5 and column = num1
            ' Mod 5. Example: cell 12 gives row 2, column 2, so the rectangle is (100, 120, 50,
            ' 60).
            Row = Int(num1 / Spr_X_Line)
            Column = num1 Mod Spr_X_Line
            Return New Rectangle(Column * SprW, Row * SprH, SprW, SprH)
        Catch ex As Exception
            ' When an exception is caught, the function ends without Return and yields an empty
            ' Rectangle.
            MsgBox("Get_Sprite:" & ex.Message)
        End Try
    End Function

    ' get the rectangle to select the right portion of a sprite with the corresponding number and a different sizex and size y and the number of lines in y
    Public Function Get_Sprite_SX(ByVal num1 As Integer, ByVal sW As Integer, ByVal sh As Integer, ByVal lines As Integer) As Rectangle
        Try
            Dim Column As Integer
            Dim Row As Integer
            ' Despite its name, lines is the number of cells per row. Example from Bases_Draw:
            ' cell 5 with 80 px cells and 3 per row gives row 1, column 2, so (160, 80, 80, 80).
            Row = Int(num1 / lines)
            Column = num1 Mod lines
            Return New Rectangle(Column * sW, Row * sh, sW, sh)
        Catch ex As Exception
            MsgBox("Get_Sprite_SX:" & ex.Message)
        End Try
    End Function

    ' get the rectangle to select the right portion of a sprite with the corresponding number and a different sizex and size y and the number of lines in y
    Public Function Get_Sprite_SX_add(ByVal num1 As Integer, ByVal sW As Integer, ByVal sh As Integer, ByVal lines As Integer, ByVal Add1 As Integer) As Rectangle
        Try
            Dim Column As Integer
            Dim Row As Integer
            ' Same grid as Get_Sprite_SX, shifted down by Add1 pixels for a block that starts
            ' partway down a sheet. Example from Upgrades_Draw: type 4 with 40 px cells, 3 per row
            ' and offset 100 gives (40, 140, 40, 40).
            Row = Int(num1 / lines)
            Column = num1 Mod lines
            Return New Rectangle(Column * sW, Add1 + Row * sh, sW, sh)
        Catch ex As Exception
            MsgBox("Get_Sprite_SX_add:" & ex.Message)
        End Try
    End Function

    ' get the rectangle to select the right portion of a sprite with the corresponding number 
    Public Function Get_Sprite_bomb(ByVal num1 As Integer) As Rectangle
        Try
            Dim Column As Integer
            Dim Row As Integer
            ' Bomb sheet with six 20 px cells per row. Example: explosion cell 14 gives row 2,
            ' column 2, so (40, 40, 20, 20); star cell 21 gives (60, 60, 20, 20).
            Row = Int(num1 / 6)
            Column = num1 Mod 6
            Return New Rectangle(Column * 20, Row * 20, 20, 20)
        Catch ex As Exception
            MsgBox("Get_Sprite_bomb:" & ex.Message)
        End Try
    End Function

    ' starting of the game at level 1
    Sub Game_Start()
        ' Full game reset: ship and fire levels back to 0, two smart bombs, no score and three
        ' lives, then level 1 starts.
        Try
            Ship_Type = 0
            Fire_Type = 0
            levelX = 1
            NumMy_Destructive_Bombs = 2
            Punti = 0
            Lives = 3
            Level_Start(True)
        Catch ex As Exception
            MsgBox("Game_Start:" & ex.Message)
        End Try

    End Sub

    'start of a new level
    Sub Level_New()
        Try
            ' Going past level 10 reaches 11, which Level_Start turns into the final victory
            ' status 7.
            levelX = levelX + 1
            Level_Start(True)
        Catch ex As Exception
            MsgBox("Level_New:" & ex.Message)
        End Try
    End Sub

    'setting the game for a new level
    Sub Level_Start(ByVal newx As Boolean)
        Try
            ' Level textures load first even for level 11, where Sprite_Load_Level only clears
            ' them.
            Sprite_Load_Level()
            ' Levels 1 to 10 are playable; 11 or more jumps to the victory screen.
            If levelX < 11 Then
                MRfases = 0

                ' Phase 0 with a 100-frame countdown: Fases_IS_new_Fases_Time counts it down, and
                ' Fases_Move then brings in wave 1.
                Fases_Go_To_New_Fases(100)

                ' The ship starts centred at x 240 on the bottom edge at y 640, and status 1 then
                ' raises it to 450.
                Xnav = 480 / 2
                yNav = 320 * 2
                ' Ship_Reset refills only the shield. Ship_Type, Fire_Type, lives, score and smart
                ' bombs carry over from the previous level.
                Ship_Reset()
                Invulnerable_Status = 0

                Movement_Back = 0
                ' These resets index the pools made by Sprite_Load_ALL; Enemy_Reset and
                ' Bases_Reset also replace their slots with new objects.
                Enemy_Reset()
                MyBombs_Reset()
                Bases_Reset()
                BAD_Bombs_Reset()
                ' The boss is rebuilt at this level's strength but left not visible until
                ' SuperEnemy_Start runs at phase 15.
                SuperEnemy_Reset(False)
                Bases_Counter = 0
                ' The base interval shrinks with the level: 92 frames at level 1, 60 at level 5
                ' and 20 at level 10. The floor of 20 stops it going lower.
                Bases_MaxCounter = 100 - levelX * 8
                If Bases_MaxCounter < 20 Then Bases_MaxCounter = 20
                BackStatus = 18
                ' Status 1 with a 50-frame counter drives the "Level n" intro in Game_Draw_Start.
                GameStatus = 1
                GameStatus_counter = 50
            Else
                GameStatus = 7
                GameStatus_counter = 20
            End If


        Catch ex As Exception
            MsgBox("Level_Start:" & ex.Message)
        End Try
    End Sub

    'new ship for a new level , with new lives
    Sub Ship_Reset()
        ' Stops movement and refills the shield to 12; position, ship type and invulnerability are
        ' left to the caller.
        Try
            move = 0
            Shield_Value = 12

        Catch ex As Exception
            MsgBox("Ship_Reset:" & ex.Message)
        End Try
    End Sub

    'write the game win message
    Sub Game_Draw_Game_Win(ByVal spr1 As Sprite)
        ' Draws one centred line in the large font, across the full 480 px width at y 320.
        Try
            Game_Font_BIG.DrawText(spr1, "You save the universe!!!!", New Rectangle(0, 320, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
        Catch ex As Exception
            MsgBox("Game_Draw_Game_Pause:" & ex.Message)
        End Try
    End Sub

    'write the game Pause message
    Sub Game_Draw_Game_Pause(ByVal spr1 As Sprite)
        Try
            Game_Font_BIG.DrawText(spr1, "PAUSE", New Rectangle(0, 320, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
        Catch ex As Exception
            MsgBox("Game_Draw_Game_Pause:" & ex.Message)
        End Try
    End Sub

    'set the pause of the game on or off
    Sub Game_Set_Pause()
        Try
            ' Toggles only between playing (2) and paused (5). In any other status the call does
            ' nothing, so the intro, the death animation and the end screens cannot be paused.
            If GameStatus = 5 Or GameStatus = 2 Then
                If GameStatus = 5 Then
                    GameStatus = 2
                Else
                    GameStatus = 5
                End If

            End If

        Catch ex As Exception
            MsgBox("Game_Set_Pause:" & ex.Message)
        End Try

    End Sub
    'write the lost life message
    Sub Game_Draw_Lost_Life(ByVal spr1 As Sprite)
        Try
            ' Runs once per frame in status 6, starting from the 50 set by Ship_Check_Lives. The
            ' counter is decremented before use, so the first frame sees 49.
            GameStatus_counter = GameStatus_counter - 1
            ' The explosion sound plays once, on the frame the counter reaches 44.
            If GameStatus_counter = 44 Then Sound_Play(3)
            ' Frames 49 to 46 show ship cell 4, then explosion cells 10 to 14 follow (cell 10 from
            ' 45 to 36, then five frames each). From 15 down, the lost-life message appears only
            ' if lives remain.
            If GameStatus_counter > 45 Then
                spr1.Draw(spr_Nave, Get_Sprite(4), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
            ElseIf GameStatus_counter > 35 Then
                spr1.Draw(spr_Nave, Get_Sprite(10), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
            ElseIf GameStatus_counter > 30 Then
                spr1.Draw(spr_Nave, Get_Sprite(11), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
            ElseIf GameStatus_counter > 25 Then
                spr1.Draw(spr_Nave, Get_Sprite(12), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
            ElseIf GameStatus_counter > 20 Then
                spr1.Draw(spr_Nave, Get_Sprite(13), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
            ElseIf GameStatus_counter > 15 Then
                spr1.Draw(spr_Nave, Get_Sprite(14), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
            ElseIf Lives > 0 Then
                Game_Font_BIG.DrawText(spr1, "You lost a life", New Rectangle(0, 320, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
            End If
            ' At 0 the player either respawns in place or, with no lives left, moves to game over
            ' with a 50-frame counter.
            If GameStatus_counter <= 0 Then
                If Lives > 0 Then
                    ' A random upgrade drops from the top of the screen.
                    Upgrades_New_random()
                    Ship_Reset()
                    ' Ship and fire levels are set from the level rather than kept: level 7 gives
                    ' ship 2 and fire 1, and level 10 gives ship 3 and fire 2.
                    Ship_Type = Int(levelX / 3)
                    Fire_Type = Int(levelX / 5)
                    GameStatus = 2
                    ' 100 frames of invulnerability, during which the ship blinks and neither ship
                    ' collision check applies damage.
                    Invulnerable_Status = 100
                Else
                    GameStatus = 4
                    GameStatus_counter = 50
                End If

            End If

        Catch ex As Exception
            MsgBox("Game_Draw_Lost_Life:" & ex.Message)
        End Try
    End Sub

    'write the game Win
    Sub Game_Win(ByVal spr1 As Sprite)
        Try
            ' Shows the finished level number; status 3 is entered through Game_Set_Win when the
            ' boss dies.
            Game_Font_BIG.DrawText(spr1, "Level " & levelX & " finished ", New Rectangle(0, 320, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
        Catch ex As Exception
            MsgBox("Game_Win:" & ex.Message)
        End Try
    End Sub

    'write the game Over
    Sub Game_GameOver(ByVal spr1 As Sprite)
        Try
            Game_Font_BIG.DrawText(spr1, "Game Over", New Rectangle(0, 320, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)
            ' The counter keeps falling by one per frame in status 4 and is held at -100.
            GameStatus_counter = GameStatus_counter - 1
            If GameStatus_counter < -100 Then GameStatus_counter = -100

        Catch ex As Exception
            MsgBox("Game_GameOver:" & ex.Message)
        End Try
    End Sub

    'reset of the vector of object "Base" for the enemy
    Sub Bases_Reset()
        Try
            Dim i As Integer
            For i = 0 To MaxBases
                ' Fresh descriptors each level, so nothing from the previous level's bases
                ' survives.
                Bases(i) = New Enemy_Info
                Bases(i).Visible = False
                Bases(i).dead = 0
            Next i
        Catch ex As Exception
            MsgBox("Bases_Reset:" & ex.Message)
        End Try

    End Sub

    'add if it is possible a new base in the field
    Sub Bases_New()
        Try
            Dim i As Integer
            ' Only the first hidden slot is used; when all 16 are in use, the spawn is skipped.
            For i = 0 To MaxBases
                If Bases(i).Visible = False Then
                    ' A random x from 0 to 400 keeps the 80 px sprite within the 480 px screen,
                    ' and y -60 starts it above the top edge.
                    Bases(i).X = Rnd() * 400
                    Bases(i).Y = -60
                    Bases(i).XDes = 0
                    Bases(i).yDes = 0
                    Bases(i).angMove = 0
                    ' Int floors Rnd() * 3, so types 0, 1 and 2 are equally likely; the type picks
                    ' the row in the base sheet.
                    Bases(i).Set_Alien_type(Int(Rnd() * 3))
                    Bases(i).Visible = True
                    Bases(i).speed = increment_background
                    ' The shield grows with the level, 7 at level 1 and 25 at level 10. A base
                    ' dies only when its shield goes below 0.
                    Bases(i).Shield = 5 + levelX * 2
                    Exit For
                End If
            Next i
        Catch ex As Exception
            MsgBox("Bases_New:" & ex.Message)
        End Try

    End Sub

    'move the base for the enemy types
    Sub Bases_Move()
        Try
            Dim i As Integer
            For i = 0 To MaxBases
                If Bases(i).Visible Then
                    Bases(i).MoveBase()
                    If Bases(i).Visible And Bases(i).dead = 0 Then
                        ' A base fires only on frames where its Y is a multiple of 10, which
                        ' spaces out the shots, and only while it is above the ship and within 80
                        ' px of it horizontally.
                        If (Bases(i).Y Mod 10) = 0 Then
                            If Bases(i).Y < yNav Then
                                If Math.Abs(Bases(i).X - Xnav) < 80 Then
                                    ' Owner id 200 + i keeps base bombs apart from alien ids 0 to
                                    ' 20 and from boss bombs (-1). With a cap of 1, the cap test
                                    ' refuses a shot only when more than one bomb is already
                                    ' counted for this base.
                                    BAD_Bombs_Shot(Bases(i).X + 28, Bases(i).Y + 45, 200 + i, 2, 1)
                                End If
                            End If
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception
            MsgBox("Bases_Move:" & ex.Message)
        End Try

    End Sub

    'draw  the base 
    Sub Bases_Draw(ByVal spr1 As Sprite)
        Try
            Dim i As Integer
            Dim j As Integer
            For i = 0 To MaxBases
                If Bases(i).Visible Then
                    ' Row = base type, with three 80 px cells per row. Column 0 or 1, picked at
                    ' random on each draw, gives a flicker, and column 2 shows a destroyed base;
                    ' for example, a destroyed type 1 uses cell 5.
                    j = Bases(i).Get_Alien_type * 3
                    If Bases(i).dead > 0 Then
                        j = j + 2
                    Else
                        j = j + Int(Rnd() * 2)
                    End If
                    spr1.Draw(spr_Bases, Get_Sprite_SX(j, 80, 80, 3), Vector3.Empty, New Vector3(Bases(i).X, Bases(i).Y, 0), System.Drawing.Color.White.ToArgb)

                End If
            Next i
        Catch ex As Exception
            MsgBox("Bases_Draw:" & ex.Message)
        End Try

    End Sub
    ' reset the enemy status of a new level 
    Sub Enemy_Reset()
        Try
            Dim i As Integer
            For i = 0 To maxEnemy
                ' Every alien descriptor is replaced with a new hidden one; the alien loops rely
                ' on this having run.
                Ben(i) = New Enemy_Info
                Ben(i).Visible = False
                Ben(i).dead = 0
            Next i
        Catch ex As Exception
            MsgBox("Enemy_Reset:" & ex.Message)
        End Try

    End Sub

    'check if there is at least one enemy active in the screen
    Function Enemy_Are_Presents() As Boolean
        Try
            Dim i As Integer
            ' Dying aliens are counted too, as long as they are still Visible. On an exception the
            ' function falls through and returns False.
            For i = 0 To maxEnemy
                If Ben(i).Visible Then
                    Return True
                End If
            Next i
            Return False
        Catch ex As Exception
            MsgBox("Enemy_Are_Presents:" & ex.Message)
        End Try
    End Function
    ' add a new enemy to the list of existing one
    Sub Enemy_Add_new_one(ByVal typex As Integer, ByVal numx As Integer, ByVal speedx As Integer)
        Try
            Dim i As Integer
            Dim numx1 As Integer = 0
            ' Fills up to numx hidden slots in index order; if fewer are free, fewer aliens are
            ' added. With numx 0 or less, the count never matches after its first increment, so
            ' every free slot is filled.
            For i = 0 To maxEnemy
                If Ben(i).Visible = False Then
                    ' Aliens enter above the screen, at y between -60 and -160 and any x, and are
                    ' given a target point in the band x 40 to 440, y 50 to 80.
                    Ben(i).X = Rnd() * 480
                    Ben(i).Y = -SprH - Rnd() * 100
                    Ben(i).XDes = 40 + Rnd() * 400
                    Ben(i).yDes = 50 + Rnd() * 30
                    Ben(i).angMove = 1 + Rnd() * 15
                    Ben(i).Set_Alien_type(typex)
                    Ben(i).Visible = True
                    Ben(i).speed = speedx
                    numx1 += 1
                    If numx1 = numx Then Exit Sub
                End If
            Next i
        Catch ex As Exception
            MsgBox("Enemy_Add_new_one:" & ex.Message)
        End Try

    End Sub
    'draw all the enemy existing that are visibile 
    Sub Enemy_Draw(ByVal spr1 As Sprite)
        Try
            Dim i As Integer
            Dim j As Integer
            For i = 0 To maxEnemy
                If Ben(i).Visible Then
                    ' The animation frame cycles through 0 to 3 and advances during drawing, so
                    ' aliens keep animating while paused and in the other non-playing statuses.
                    Ben(i).Get_Alien_type_move += 1
                    If Ben(i).Get_Alien_type_move = 4 Then Ben(i).Get_Alien_type_move = 0
                    ' The alien sheet has four 50 by 60 cells per row, with row = type. Example:
                    ' type 2 at frame 3 is cell 11, at row 2, column 3, giving (150, 120).
                    j = Ben(i).Get_Alien_type * 4 + Ben(i).Get_Alien_type_move
                    If Ben(i).dead = 0 Then

                        spr1.Draw(spr_Cattivo, Get_Sprite_SX(j, SprW, SprH, 4), Vector3.Empty, New Vector3(Ben(i).X - 25, Ben(i).Y - 37, 0), System.Drawing.Color.White.ToArgb)

                    Else
                        ' Dying aliens borrow the explosion cells of the ship sheet. 14 - dead / 5
                        ' is a Double that is rounded when passed as an Integer, so dead 20 gives
                        ' cell 10 and dead 12 gives 11.6, which rounds to cell 12.
                        spr1.Draw(spr_Nave, Get_Sprite(14 - Ben(i).dead / 5), Vector3.Empty, New Vector3(Ben(i).X - 25, Ben(i).Y - 37, 0), System.Drawing.Color.White.ToArgb)
                    End If
                End If
            Next i
        Catch ex As Exception
            MsgBox("Enemy_Draw:" & ex.Message)
        End Try
    End Sub

    'reset of the descriptor of my bombs
    Sub MyBombs_Reset()
        Try
            Dim i As Integer
            ' Marks all 201 player slots free, not only those within Num_MY_BOMBS.
            For i = 0 To Num_MY_BOMBSMAX
                Bombs(i).State = 0
            Next i
        Catch ex As Exception
            MsgBox("MyBombs_Reset:" & ex.Message)
        End Try

    End Sub


    'shot of my bombs
    Sub MyBombs_Shot()
        Try
            Dim i As Integer
            ' Each ship type uses a fixed group size (1, 2, 3, 5, 7 or 11 bombs) and scans the
            ' group starts within its range. Only the first slot of each group is tested, and all
            ' slots of the first free group are then overwritten.
            If Fire Then
                ' The sound plays even when every group is busy and no bomb is placed.
                Sound_Play(0)
                Fire = False
                If Ship_Type = 0 Then
                    ' Num_MY_BOMBS also widens or narrows the range that the move, draw and
                    ' collision loops scan, so it has to cover the highest slot this pattern uses.
                    ' Ship 0 has 11 single-shot slots, 0 to 10.
                    Num_MY_BOMBS = 10
                    For i = 0 To Num_MY_BOMBS
                        If Bombs(i).State = 0 Then
                            ' The fourth argument grows with ship type (3, 5, 7, 10, then 15 for
                            ' types 4 and 5), and the last argument is 0 in every player volley.
                            Bombs(i + 0).SetBomb(Xnav, yNav, 0, 3, 0)
                            Exit For
                        End If
                    Next i
                ElseIf Ship_Type = 1 Then
                    Num_MY_BOMBS = 20
                    ' Ten pairs, with group starts 0, 2, ... 18 and highest slot 19.
                    For i = 0 To Num_MY_BOMBS - 2 Step 2
                        If Bombs(i).State = 0 Then
                            Bombs(i + 0).SetBomb(Xnav + 20, yNav + 10, 0, 5, 0)
                            Bombs(i + 1).SetBomb(Xnav - 20, yNav + 10, 0, 5, 0)
                            Exit For
                        End If
                    Next i
                ElseIf Ship_Type = 2 Then
                    Num_MY_BOMBS = 40
                    ' Thirteen triples, with starts 0 to 36 and highest slot 38.
                    For i = 0 To Num_MY_BOMBS - 3 Step 3
                        If Bombs(i).State = 0 Then
                            Bombs(i + 0).SetBomb(Xnav, yNav, 0, 7, 0)
                            Bombs(i + 1).SetBomb(Xnav + 20, yNav + 10, 0, 7, 0)
                            Bombs(i + 2).SetBomb(Xnav - 20, yNav + 10, 0, 7, 0)
                            Exit For
                        End If
                    Next i
                ElseIf Ship_Type = 3 Then
                    Num_MY_BOMBS = 80
                    ' Sixteen groups of five, with starts 0 to 75 and highest slot 79. The side
                    ' bombs are given horizontal values of plus or minus 1 and 2.
                    For i = 0 To Num_MY_BOMBS - 5 Step 5
                        If Bombs(i).State = 0 Then
                            Bombs(i + 0).SetBomb(Xnav, yNav, 0, 10, 0)
                            Bombs(i + 1).SetBomb(Xnav + 20, yNav + 10, -1, 10, 0)
                            Bombs(i + 2).SetBomb(Xnav - 20, yNav + 10, 1, 10, 0)
                            Bombs(i + 3).SetBomb(Xnav + 30, yNav + 15, -2, 10, 0)
                            Bombs(i + 4).SetBomb(Xnav - 30, yNav + 15, 2, 10, 0)
                            Exit For
                        End If
                    Next i
                ElseIf Ship_Type = 4 Then
                    Num_MY_BOMBS = 120
                    ' Seventeen groups of seven, with starts 0 to 112 and highest slot 118, below
                    ' the range of 120.
                    For i = 0 To Num_MY_BOMBS - 7 Step 7
                        If Bombs(i).State = 0 Then
                            Bombs(i + 0).SetBomb(Xnav, yNav, 0, 15, 0)
                            Bombs(i + 1).SetBomb(Xnav + 20, yNav + 10, -1, 15, 0)
                            Bombs(i + 2).SetBomb(Xnav - 20, yNav + 10, 1, 15, 0)
                            Bombs(i + 3).SetBomb(Xnav + 30, yNav + 15, -2, 15, 0)
                            Bombs(i + 4).SetBomb(Xnav - 30, yNav + 15, 2, 15, 0)
                            Bombs(i + 5).SetBomb(Xnav + 45, yNav + 17, -4, 15, 0)
                            Bombs(i + 6).SetBomb(Xnav - 45, yNav + 17, 4, 15, 0)
                            Exit For
                        End If
                    Next i
                ElseIf Ship_Type = 5 Then
                    Num_MY_BOMBS = 200
                    ' Eighteen groups of eleven, with starts 0 to 187 and highest slot 197, inside
                    ' both the range of 200 and the 201-slot pool.
                    For i = 0 To Num_MY_BOMBS - 11 Step 11
                        If Bombs(i).State = 0 Then
                            Bombs(i + 0).SetBomb(Xnav, yNav, 0, 15, 0)
                            Bombs(i + 1).SetBomb(Xnav + 20, yNav + 10, -1, 15, 0)
                            Bombs(i + 2).SetBomb(Xnav - 20, yNav + 10, 1, 15, 0)
                            Bombs(i + 3).SetBomb(Xnav + 30, yNav + 15, -2, 15, 0)
                            Bombs(i + 4).SetBomb(Xnav - 30, yNav + 15, 2, 15, 0)
                            Bombs(i + 5).SetBomb(Xnav + 45, yNav + 17, -4, 15, 0)
                            Bombs(i + 6).SetBomb(Xnav - 45, yNav + 17, 4, 15, 0)
                            Bombs(i + 7).SetBomb(Xnav + 55, yNav + 24, -5, 15, 0)
                            Bombs(i + 8).SetBomb(Xnav - 55, yNav + 24, 5, 15, 0)
                            Bombs(i + 9).SetBomb(Xnav + 65, yNav + 27, -6, 15, 0)
                            Bombs(i + 10).SetBomb(Xnav - 65, yNav + 27, 6, 15, 0)
                            Exit For
                        End If
                    Next i


                End If

            End If
        Catch ex As Exception
            MsgBox("MyBombs_Shot:" & ex.Message)
        End Try
    End Sub
    ' draw all my bombs
    Sub MyBombs_Draw(ByVal spr1 As Sprite)
        Try
            Dim i As Integer
            ' Only slots up to Num_MY_BOMBS are drawn. In flight, Fire_Type picks frame pair 0/1,
            ' 2/3 or 4/5; Rnd() * 1 is rounded when passed as an Integer, so each pair alternates
            ' at random.
            For i = 0 To Num_MY_BOMBS
                If Bombs(i).State = 1 Then
                    If Fire_Type = 0 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(0 + Rnd() * 1), Vector3.Empty, New Vector3(Bombs(i).x - 10, Bombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    ElseIf Fire_Type = 1 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(2 + Rnd() * 1), Vector3.Empty, New Vector3(Bombs(i).x - 10, Bombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    ElseIf Fire_Type = 2 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(4 + Rnd() * 1), Vector3.Empty, New Vector3(Bombs(i).x - 10, Bombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    ElseIf Fire_Type > 2 Then ' extreme test programming
                        ' A value above 2 is brought back to 2, and that bomb is not drawn on this
                        ' frame.
                        Fire_Type = 2
                    End If
                ElseIf Bombs(i).State > 1 Then
                    ' A state above 1 is an explosion advanced one step per draw: cell 14 for
                    ' states 3 to 9, cell 15 from 10, and the slot is freed once the state
                    ' passes 20. Because this runs in drawing, explosions also finish while
                    ' paused.
                    Bombs(i).State += 1

                    If Bombs(i).State < 10 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(14), Vector3.Empty, New Vector3(Bombs(i).x - 10, Bombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    Else
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(15), Vector3.Empty, New Vector3(Bombs(i).x - 10, Bombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    End If
                    If Bombs(i).State > 20 Then Bombs(i).State = 0
                End If
            Next i
        Catch ex As Exception
            MsgBox("MyBombs_Draw:" & ex.Message)
        End Try
    End Sub

    ' reset of a bad bombs vector descriptor
    Sub BAD_Bombs_Reset()
        Try
            Dim i As Integer
            For i = 0 To maxBadBombs
                BadBombs(i).State = 0
            Next i

        Catch ex As Exception
            MsgBox("BAD_Bombs_Reset:" & ex.Message)
        End Try
    End Sub


    ' a new bomb for the enemy is shot
    ' x1 coordinate x, y1 coordinate y, pos-> possessor of the bullet  (number of enemy), tp->type of bomb,
    ' coordinate x,y,einX the direction x of move of the bomb,
    'tp the tipe of bomb to use to displey it, EBmaxmbombs maximum number of EnemyBomb by 1 enemy
    Sub BAD_Bombs_Shot(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal pos As Integer, ByVal tp As Integer, ByVal EBmaxmbombs As Integer)
        Try
            Dim i As Integer
            ' pos -1, used by the boss, skips the per-owner cap. Otherwise every slot whose
            ' possessor equals pos is counted, whatever its state, and the shot is refused only
            ' when that count exceeds EBmaxmbombs. Bombs that are shot down, hit the ship or are
            ' caught by the smart bomb have possessor -1 and no longer count.
            If pos <> -1 Then
                Dim cont As Integer = 0
                For i = 0 To maxBadBombs
                    If BadBombs(i).possessor = pos Then cont += 1
                Next
                If cont > EBmaxmbombs Then Exit Sub
            End If
            ' The first free slot is used; with all 26 busy, the shot is dropped.
            For i = 0 To maxBadBombs
                If BadBombs(i).State = 0 Then
                    ' Horizontal drift spreads with the level. At level 3 it is Rnd() * 6 - 3,
                    ' rounded into -3 to 3.
                    Dim probX As Integer = Rnd() * (levelX * 2) - levelX
                    ' Fall speed at level 3 is 2 + 2 + 3 = 7 plus up to 5, rounded to between 7
                    ' and 12. It is passed negated to SetBomb, the opposite sign from player
                    ' shots.
                    Dim probY As Integer = (increment_background + 2 + levelX) + Rnd() * 5
                    BadBombs(i).SetBomb(X1, Y1, probX, -probY, tp)
                    BadBombs(i).possessor = pos
                    ' Shots fired at or above the top edge, or at y 600 and below, stay silent. A
                    ' type 1 bomb plays sound 1 and any other type plays sound 2.
                    If Y1 > 0 And Y1 < 600 Then
                        If BadBombs(i).Type = 1 Then
                            Sound_Play(1)
                        Else
                            Sound_Play(2)
                        End If
                    End If
                    Exit For
                End If
            Next i

        Catch ex As Exception
            MsgBox("BAD_Bombs_Shot:" & ex.Message)
        End Try
    End Sub


    ' draw the bad bombs
    Sub BAD_Bombs_Draw(ByVal spr1 As Sprite)
        Try
            Dim i As Integer
            For i = 0 To maxBadBombs
                ' Types 1, 2 and 3 use frame pairs 6/7, 8/9 and 10/11; any other type is not drawn
                ' while in flight.
                If BadBombs(i).State = 1 Then
                    If BadBombs(i).Type = 1 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(6 + Rnd() * 1), Vector3.Empty, New Vector3(BadBombs(i).x - 10, BadBombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    ElseIf BadBombs(i).Type = 2 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(8 + Rnd() * 1), Vector3.Empty, New Vector3(BadBombs(i).x - 10, BadBombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    ElseIf BadBombs(i).Type = 3 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(10 + Rnd() * 1), Vector3.Empty, New Vector3(BadBombs(i).x - 10, BadBombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    End If

                ElseIf BadBombs(i).State > 1 Then
                    ' The explosion runs on the same timing as the player's bombs: cell 14 below
                    ' state 10, then cell 15, and the slot is freed above 20.
                    BadBombs(i).State += 1
                    If BadBombs(i).State < 10 Then
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(14), Vector3.Empty, New Vector3(BadBombs(i).x - 10, BadBombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    Else
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(15), Vector3.Empty, New Vector3(BadBombs(i).x - 10, BadBombs(i).Y - 10, 0), System.Drawing.Color.White.ToArgb)
                    End If

                    If BadBombs(i).State > 20 Then BadBombs(i).State = 0
                End If
            Next i
        Catch ex As Exception
            MsgBox("BAD_Bombs_Draw:" & ex.Message)
        End Try
    End Sub
    ' check all my bombs if there is a contact with the enemy and give damage to them. 
    ' if the shield of the enemy is less than 0 the enemy is explosing 
    Sub MyBombs_check_To_Enemy()
        Try
            Dim i As Integer
            Dim i1 As Integer
            Dim bol1 As Boolean
            For i1 = 0 To maxEnemy
                ' Only live aliens (Visible and not dying) are tested, against every flying player
                ' bomb up to Num_MY_BOMBS.
                If Ben(i1).Visible And Ben(i1).dead = 0 Then
                    For i = 0 To Num_MY_BOMBS ' for every bomb
                        If Bombs(i).State = 1 Then
                            ' The bomb's point is tested against the alien's 50 by 60 box, offset
                            ' by -25 and -37 like its sprite.
                            bol1 = MR_CheckRect(Bombs(i).x, Bombs(i).Y, Ben(i1).X - 25, Ben(i1).Y - 37, SprW, SprH)
                            If bol1 Then
                                ' Damage is (bomb type + 1) squared: a type 0 bomb takes 1 shield,
                                ' and a type 2 bomb would take 9.
                                Ben(i1).Shield = Ben(i1).Shield - ((Bombs(i).Type + 1) * (Bombs(i).Type + 1))
                                ' State 2 starts the bomb's explosion and takes it out of every
                                ' later collision test.
                                Bombs(i).State = 2
                                ' An alien dies only once its shield is below 0, so a shield of s
                                ' needs s + 1 hits of damage 1.
                                If Ben(i1).Shield < 0 Then
                                    ' dead = 20 starts the death animation in Enemy_Draw and
                                    ' removes the alien from the ship collision and firing checks,
                                    ' which test dead = 0.
                                    Ben(i1).dead = 20
                                    ' The score rises by 10 per type step: type 0 gives 10 and
                                    ' type 4 gives 50.
                                    Punti = Punti + ((Ben(i1).Get_Alien_type + 1) * 10)
                                    Sound_Play(3)
                                    ' Int floors Rnd() * 3, so an upgrade drops one time in three.
                                    If Int(Rnd() * 3) = 0 Then Upgrades_New(Ben(i1).X, Ben(i1).Y)
                                End If
                            End If
                        End If
                    Next i
                End If
            Next i1
        Catch ex As Exception
            MsgBox("MyBombs_check_To_Enemy:" & ex.Message)
        End Try

    End Sub

    ' check all my bombs if there is a contact with the base and give damage to them. 
    ' if the shield of the base is less than 0 the enemy is explosing 
    Sub MyBombs_check_To_Bases()
        Try
            Dim i As Integer
            Dim i1 As Integer
            Dim bol1 As Boolean
            For i1 = 0 To MaxBases
                If Bases(i1).Visible And Bases(i1).dead = 0 Then
                    For i = 0 To Num_MY_BOMBS ' for every bomb
                        If Bombs(i).State = 1 Then
                            ' Bases use an 80 by 80 box from their top-left corner, matching
                            ' Bases_Draw, which draws them without an offset.
                            bol1 = MR_CheckRect(Bombs(i).x, Bombs(i).Y, Bases(i1).X, Bases(i1).Y, 80, 80)
                            If bol1 Then
                                Bases(i1).Shield = Bases(i1).Shield - ((Bombs(i).Type + 1) * (Bombs(i).Type + 1))
                                Bombs(i).State = 2
                                If Bases(i1).Shield < 0 Then
                                    Sound_Play(4)
                                    Bases(i1).dead = 20
                                    ' Each base kill gives 30 points and always drops an upgrade.
                                    Punti = Punti + 30
                                    Upgrades_New(Bases(i1).X, Bases(i1).Y)
                                End If
                            End If
                        End If
                    Next i
                End If
            Next i1
        Catch ex As Exception
            MsgBox("MyBombs_check_To_Bases:" & ex.Message)
        End Try

    End Sub


    ' check all my bombs if there is a contact with the BAD_bombs and give damage to them. 
    Sub MyBombs_To_BAD_bombs()
        Try
            Dim i As Integer
            Dim i1 As Integer
            Dim bol1 As Boolean
            For i1 = 0 To maxBadBombs
                If BadBombs(i1).State = 1 Then
                    For i = 0 To Num_MY_BOMBS ' for every bomb
                        If Bombs(i).State = 1 Then
                            ' The enemy bomb's box is 20 by 20, centred on its position; a hit
                            ' starts the explosion of both bombs.
                            bol1 = MR_CheckRect(Bombs(i).x, Bombs(i).Y, BadBombs(i1).x - 10, BadBombs(i1).Y - 10, 20, 20)
                            If bol1 Then
                                Bombs(i).State = 2
                                BadBombs(i1).State = 2
                                ' Clearing the owner frees a place in that shooter's cap in
                                ' BAD_Bombs_Shot.
                                BadBombs(i1).possessor = -1
                            End If
                        End If
                    Next i
                End If
            Next i1

        Catch ex As Exception
            MsgBox("MyBombs_To_BAD_bombs:" & ex.Message)
        End Try
    End Sub


    ' check if the ship has lives
    Function Ship_Check_Lives() As Boolean
        Try
            ' Hits are ignored during the lost-life animation, so one death is not counted twice.
            If GameStatus <> 6 Then
                ' Each hit costs 3 shield; from a full 12, the fifth hit reaches -3 and costs a
                ' life.
                Shield_Value -= 3
                If Shield_Value < 0 Then
                    Lives -= 1
                    GameStatus = 6
                    ' Hands over to Game_Draw_Lost_Life with a 50-frame counter, and True tells
                    ' the caller to stop checking.
                    GameStatus_counter = 50
                    Return True
                Else
                    ' A hit the ship survives gives 30 frames of invulnerability.
                    Invulnerable_Status = 30
                End If
            End If
            Return False
        Catch ex As Exception
            MsgBox("Ship_Check_Lives:" & ex.Message)
        End Try

    End Function
    ' check if the enemy hit my ship 
    Sub Enemy_Check_Againt_ship()
        Try
            Dim i As Integer
            Dim bol1 As Boolean
            ' Skipped while invulnerable. Here the ship's reference point is tested against each
            ' live alien's box; a rammed alien is destroyed with no score, and the ship loses
            ' shield.
            If Invulnerable_Status <= 0 Then
                For i = 0 To maxEnemy
                    If Ben(i).Visible And Ben(i).dead = 0 Then
                        bol1 = MR_CheckRect(Xnav, yNav, Ben(i).X - 25, Ben(i).Y - 37, SprW, SprH)
                        If bol1 Then
                            Sound_Play(3)
                            Ben(i).dead = 20
                            If Ship_Check_Lives() Then Exit Sub
                        End If
                    End If
                Next i
            End If
        Catch ex As Exception
            MsgBox("Enemy_Check_Againt_ship:" & ex.Message)
        End Try
    End Sub

    ' check if the bomb from the enemy hit my ship
    Sub BAD_Bombs_Check_To_Ship()
        Try
            ' No hits count during the lost-life animation or while invulnerable. Each flying
            ' bomb's point is tested against the ship's 50 by 60 box.
            If GameStatus = 6 Then Exit Sub
            Dim i As Integer
            Dim bol1 As Boolean
            If Invulnerable_Status = 0 Then
                For i = 0 To maxBadBombs
                    If BadBombs(i).State = 1 Then
                        bol1 = MR_CheckRect(BadBombs(i).x, BadBombs(i).Y, Xnav - 25, yNav - 37, SprW, SprH)
                        If bol1 Then
                            BadBombs(i).State = 2
                            ' The owner is cleared so that the shooter may fire again.
                            BadBombs(i).possessor = -1
                            If Ship_Check_Lives() Then Exit Sub
                        End If
                    End If
                Next i
            End If

        Catch ex As Exception
            MsgBox("BAD_Bombs_Check_To_Ship:" & ex.Message)
        End Try

    End Sub

    'draw the stars in the background
    Sub Stars_Draw(ByVal spr1 As Sprite)
        Try
            Dim j As Integer
            For j = 0 To NUMSTARS
                ' Each star is the 20 px cell 21 of the bomb sheet, drawn at the star's own
                ' position.
                spr1.Draw(spr_Bombs, Get_Sprite_bomb(21), Vector3.Empty, New Vector3(StarSSS(j).x, StarSSS(j).y, 0), System.Drawing.Color.White.ToArgb)
            Next j
        Catch ex As Exception
            MsgBox("Stars_Draw:" & ex.Message)
        End Try
    End Sub

    'move the stars
    Sub Stars_Move()
        Try
            Dim j As Integer
            For j = 0 To NUMSTARS
                ' Stars fall at their own speed, and Stars.reset is called once one passes y 640,
                ' the bottom of the screen.
                StarSSS(j).y += StarSSS(j).speed
                If StarSSS(j).y > 640 Then StarSSS(j).reset()
            Next j
        Catch ex As Exception
            MsgBox("Stars_Move:" & ex.Message)
        End Try

    End Sub
    ' timer getting of the enemy of new fases
    Sub Fases_IS_new_Fases_Time()
        Try
            ' Waves advance only in phases 1 to 14. When no countdown is running and no alien is
            ' Visible (dying ones included), a 50-frame countdown to the next wave starts.
            If MRfases > 0 And MRfases < 15 Then
                If MRfasesCounter = 0 Then
                    Dim Visible_Aliens As Integer = 0
                    Dim i As Integer
                    For i = 0 To maxEnemy
                        If Ben(i).Visible Then Visible_Aliens += 1
                    Next
                    If Visible_Aliens = 0 Then
                        Fases_Go_To_New_Fases(50)
                    End If
                End If
            End If
            ' Base spawning is independent of waves and happens every Bases_MaxCounter frames, for
            ' example every 92 frames at level 1. It stops in phase 15, because Game_Playing no
            ' longer calls this routine then.
            Bases_Counter += 1
            If Bases_Counter >= Bases_MaxCounter Then
                Bases_New()
                Bases_Counter = 0
            End If
            ' The same countdown serves phase 0, with the 100 frames from Level_Start. Because it
            ' runs after the arming step, a countdown armed this frame already drops to 49 before
            ' the frame ends.
            If MRfasesCounter > 0 Then
                MRfasesCounter -= 1
                ' Reaching 0 here is the only place this class calls Fases_Move.
                If MRfasesCounter = 0 Then Fases_Move()
            End If
        Catch ex As Exception
            MsgBox("Fases_IS_new_Fases_Time:" & ex.Message)
        End Try
    End Sub

    ' starting change of new fases
    Sub Fases_Go_To_New_Fases(ByVal num1 As Integer)
        Try
            ' Only sets the counter, so calling it while a countdown is running restarts that
            ' countdown.
            MRfasesCounter = num1
        Catch ex As Exception
            MsgBox("Fases_Go_To_New_Fases:" & ex.Message)
        End Try
    End Sub

    'Moving to the next level fases 
    Sub Fases_Move()
        Try

            ' The phase advances first, so the case matches the new phase. Each call passes the
            ' alien type, the count and the speed to Enemy_Add_new_one.
            MRfases = MRfases + 1
            Select Case MRfases
                Case 1
                    ' type of the alien 0 , number 5 and speed 3
                    Enemy_Add_new_one(0, 5, 3)
                ' For each alien type 0 to 4, a wave of five is followed by a faster wave of
                ' seven, and mixed waves come at phases 5, 8, 11 and 14.
                Case 2
                    Enemy_Add_new_one(0, 7, 5)
                Case 3
                    Enemy_Add_new_one(1, 5, 3)
                Case 4
                    Enemy_Add_new_one(1, 7, 5)
                Case 5
                    Enemy_Add_new_one(0, 3, 5)
                    Enemy_Add_new_one(1, 3, 5)
                Case 6
                    Enemy_Add_new_one(2, 5, 3)
                Case 7
                    Enemy_Add_new_one(2, 7, 5)
                Case 8
                    Enemy_Add_new_one(0, 2, 5)
                    Enemy_Add_new_one(1, 2, 5)
                    Enemy_Add_new_one(2, 2, 5)
                Case 9
                    Enemy_Add_new_one(3, 5, 5)
                Case 10
                    Enemy_Add_new_one(3, 7, 9)
                Case 11
                    Enemy_Add_new_one(0, 1, 5)
                    Enemy_Add_new_one(1, 1, 5)
                    Enemy_Add_new_one(2, 2, 5)
                    Enemy_Add_new_one(3, 3, 9)
                Case 12
                    Enemy_Add_new_one(4, 5, 5)
                Case 13
                    Enemy_Add_new_one(4, 7, 9)
                ' Phase 14 is the largest mix at eight aliens, well within the 21 slots.
                Case 14
                    Enemy_Add_new_one(0, 1, 5)
                    Enemy_Add_new_one(1, 1, 5)
                    Enemy_Add_new_one(2, 1, 5)
                    Enemy_Add_new_one(3, 2, 9)
                    Enemy_Add_new_one(4, 3, 9)
                Case 15
                    ' Four escort aliens arrive together with the boss.
                    Enemy_Add_new_one(2, 1, 5)
                    Enemy_Add_new_one(3, 1, 9)
                    Enemy_Add_new_one(4, 2, 9)
                    ' Phase 15 is the boss phase. From here Game_Playing calls
                    ' SuperEnemy_Move instead of Fases_IS_new_Fases_Time, so no more waves or
                    ' timed bases are spawned.
                    SuperEnemy_Start()
            End Select


        Catch ex As Exception
            MsgBox("Fases_Move:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Level intro step for status 1: counts GameStatus_counter down from 50 and switches to
    ''' playing when it reaches 0.
    ''' </summary>
    Sub Game_Draw_Start(ByVal spr1 As Sprite)
        Try
            Dim bol1 As Boolean
            GameStatus_counter -= 1
            If GameStatus_counter <= 0 Then
                GameStatus = 2
                Exit Sub
            End If
            bol1 = False
            ' "Level n" shows steadily for counters 21 to 39 and on even counters below 20, which
            ' makes it blink. It is hidden from 49 to 40 and at 20.
            If GameStatus_counter > 20 And GameStatus_counter < 40 Then
                bol1 = True
            End If
            If GameStatus_counter < 20 And GameStatus_counter Mod 2 = 0 Then
                bol1 = True
            End If
            If bol1 Then
                Game_Font_BIG.DrawText(spr1, "Level " & levelX, New Rectangle(0, 320, 480, 60), DrawTextFormat.Center, System.Drawing.Color.White)

            End If
        Catch ex As Exception
            MsgBox("Game_Draw_Start:" & ex.Message)
        End Try
    End Sub

    'draw the main game screen
    Sub Game_Draw_Main(ByVal spr1 As Sprite)
        Try

            Dim j As Integer
            Dim Ship_Name As String
            Dim bol1 As Boolean
            Dim ycoord As Integer
            ' Drawing order sets the layering: stars, bases, boss, upgrades, aliens, bombs, then
            ' the ship and smart-bomb effect, and the info bars last. Stars move here, during
            ' drawing, so they keep scrolling in every status.
            Stars_Draw(spr1)
            Stars_Move()
            Bases_Draw(spr1)
            ' The boss is drawn only in phase 15, so phase 16 hides it.
            If MRfases = 15 Then SuperEnemy_Draw(spr1)
            Upgrades_Draw(spr1)
            Enemy_Draw(spr1)
            MyBombs_Draw(spr1)
            BAD_Bombs_Draw(spr1)
            ' The ship is hidden during the lost-life animation, which draws its own explosion,
            ' and on game over.
            If GameStatus <> 6 And GameStatus <> 4 Then
                bol1 = False
                ' While invulnerable, the ship is drawn only when the counter is a multiple of 3,
                ' so it blinks.
                If Invulnerable_Status <= 0 Then
                    bol1 = True
                ElseIf Invulnerable_Status Mod 3 = 0 Then
                    bol1 = True
                End If
                If bol1 Then
                    ' Ship type 4 adds two side pods, using cells 16/17, or 22/23 once Fire_Type
                    ' is above 0, and then also gets the normal hull below.
                    If Ship_Type = 4 Then
                        If Fire_Type > 0 Then
                            spr1.Draw(spr_Bombs, Get_Sprite_bomb(22), Vector3.Empty, New Vector3(Xnav - 40, yNav, 0), System.Drawing.Color.White.ToArgb)
                            spr1.Draw(spr_Bombs, Get_Sprite_bomb(23), Vector3.Empty, New Vector3(Xnav + 20, yNav, 0), System.Drawing.Color.White.ToArgb)
                        Else
                            spr1.Draw(spr_Bombs, Get_Sprite_bomb(16), Vector3.Empty, New Vector3(Xnav - 40, yNav, 0), System.Drawing.Color.White.ToArgb)
                            spr1.Draw(spr_Bombs, Get_Sprite_bomb(17), Vector3.Empty, New Vector3(Xnav + 20, yNav, 0), System.Drawing.Color.White.ToArgb)
                        End If
                    ElseIf Ship_Type = 5 Then

                        ' Ship type 5 is a composite of cells 5 to 8 around hull cell 4, with two
                        ' exhaust flames. It is wider, hence the tighter bounds in Ship_Playing.
                        spr1.Draw(spr_Nave, Get_Sprite(5), Vector3.Empty, New Vector3(Xnav - 75, yNav + 20, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Nave, Get_Sprite(6), Vector3.Empty, New Vector3(Xnav + 20, yNav + 20, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Nave, Get_Sprite(7), Vector3.Empty, New Vector3(Xnav - 50, yNav - 5, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Nave, Get_Sprite(8), Vector3.Empty, New Vector3(Xnav, yNav - 5, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Nave, Get_Sprite(4), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(12 + Rnd() * 1), Vector3.Empty, New Vector3(Xnav - 20, yNav + 50, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(12 + Rnd() * 1), Vector3.Empty, New Vector3(Xnav, yNav + 50, 0), System.Drawing.Color.White.ToArgb)

                    End If
                    ' Types 0 to 4 use the hull cell equal to their type, plus one flame below it.
                    If Ship_Type < 5 Then
                        spr1.Draw(spr_Nave, Get_Sprite(Ship_Type), Vector3.Empty, New Vector3(Xnav - 25, yNav - 37, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Bombs, Get_Sprite_bomb(12 + Rnd() * 1), Vector3.Empty, New Vector3(Xnav - 10, yNav + 22, 0), System.Drawing.Color.White.ToArgb)
                    End If
                End If
                ' Smart-bomb launch for states 7 to 19: 48 copies of cell 9 at random x, in a 40
                ' px band that climbs 40 px per frame. Example: at superBomb 10 the band starts at
                ' yNav - 160.
                If superBomb > 6 Then

                    For j = 0 To 15
                        ycoord = yNav - 40 * (superBomb - 6)

                        spr1.Draw(spr_Nave, Get_Sprite(9), Vector3.Empty, New Vector3(Rnd() * 440, ycoord + Rnd() * 40, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Nave, Get_Sprite(9), Vector3.Empty, New Vector3(Rnd() * 440, ycoord + Rnd() * 40, 0), System.Drawing.Color.White.ToArgb)
                        spr1.Draw(spr_Nave, Get_Sprite(9), Vector3.Empty, New Vector3(Rnd() * 440, ycoord + Rnd() * 40, 0), System.Drawing.Color.White.ToArgb)

                    Next j
                End If


            End If
            'draw the info bars
            spr1.Draw(Spr_info_up, New Rectangle(0, 0, 480, 43), Vector3.Empty, New Vector3(0, 0, 0), System.Drawing.Color.White.ToArgb)
            ' The bottom bar is placed at 640 - 43 = 597, so it ends at the bottom of the screen.
            spr1.Draw(Spr_info_down, New Rectangle(0, 0, 480, 43), Vector3.Empty, New Vector3(0, 640 - 43, 0), System.Drawing.Color.White.ToArgb)


            ' Numbers are zero-padded: the level to 7 digits, the score to 10 and the smart bombs
            ' to 3.
            Game_Write_Numbers(spr1, levelX, 132, 22, 7)
            Game_Write_Numbers(spr1, Punti, 8, 22, 10)

            Game_Write_Numbers(spr1, NumMy_Destructive_Bombs, 60, 640 - 30, 3)
            Ship_Name = ""

            Select Case Ship_Type
                Case 0
                    Ship_Name = "Ltl-N1"
                Case 1
                    Ship_Name = "Dbl-P2"
                Case 2
                    Ship_Name = "Tri-X3"
                Case 3
                    Ship_Name = "FVM-Z5"
                Case 4
                    Ship_Name = "SVN-7W"
                Case 5
                    Ship_Name = "BR1-1R"
            End Select
            String_Draw_Little(spr1, Ship_Name, 205, 640 - 30)

            ' Only spare lives are shown, as Lives - 1 icons: 3 lives draw two icons at x 370 and
            ' 390, and one life draws none.
            For j = 0 To Lives - 2
                spr1.Draw(spr_Bombs, Get_Sprite_bomb(20), Vector3.Empty, New Vector3(370 + (j * 20), 12, 0), System.Drawing.Color.White.ToArgb)
            Next j

            ' Draws Shield_Value + 1 pips, 10 px apart from x 220. All pips use cell 18 while the
            ' shield is below 8 and cell 19 otherwise. A full shield of 12 draws 13 pips, and a
            ' negative shield draws none.
            For j = 0 To Shield_Value
                If Shield_Value < 8 Then
                    spr1.Draw(spr_Bombs, Get_Sprite_bomb(18), Vector3.Empty, New Vector3(220 + j * 10, 20, 0), System.Drawing.Color.White.ToArgb)
                Else
                    spr1.Draw(spr_Bombs, Get_Sprite_bomb(19), Vector3.Empty, New Vector3(220 + j * 10, 20, 0), System.Drawing.Color.White.ToArgb)

                End If
            Next j

        Catch ex As Exception
            MsgBox("Game_Draw_Main:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the ship by speed pixels in the direction held in move, keeps it inside the play area
    ''' and fires if requested; it runs only in status 2.
    ''' </summary>
    Sub Ship_Playing()
        Try
            If move = 1 Then Xnav -= speed
            If move = 2 Then Xnav += speed
            If move = 3 Then yNav -= speed
            If move = 4 Then yNav += speed
            ' The top limit of 120 applies to every ship type.
            If yNav < 120 Then yNav = 120

            If Ship_Type < 5 Then
                ' At the bottom the ship is stepped back by speed instead of being clamped. With
                ' speed 5, a down move from 570 to 575 is undone back to 570.
                If yNav > 640 - 70 Then yNav -= speed
                If Xnav < 30 Then Xnav = 30
                If Xnav > 480 - 35 Then Xnav = 480 - 35
            Else
                ' Ship type 5 is larger, so its bottom limit is 500 and its x stays between 50 and
                ' 425.
                If yNav > 500 Then yNav -= speed
                If Xnav < 50 Then Xnav = 50
                If Xnav > 480 - 55 Then Xnav = 480 - 55
            End If

            ' Firing comes after movement, so the volley leaves from the new position.
            If Fire Then MyBombs_Shot()

        Catch ex As Exception
            MsgBox("Ship_Playing:" & ex.Message)
        End Try

    End Sub


    'create the playing
    Sub Game_Playing()
        Try

            Ship_Playing() 'moving the ship in a different way
            If MRfases = 15 Then ' is the final stage with super enemy
                SuperEnemy_Move()
            Else
                Fases_IS_new_Fases_Time()
            End If
            ' Smart-bomb timing is checked only here, so a press held in any other status launches
            ' only once play resumes.
            SP_Check_Time()
            ' All movement runs before any collision test, so every hit is judged on this frame's
            ' positions.
            Bases_Move()
            Move_My_Bombs()
            Bad_Bombs_Move()
            Move_enemy()
            Upgrades_Move()

            ' Interceptions come first. A shot-down enemy bomb (state 2) can no longer hit the
            ' ship, and a player bomb that has hit something drops out of every later test.
            MyBombs_To_BAD_bombs()
            SuperEnemy_Check_MyBombs()
            MyBombs_check_To_Enemy() ' check if the bomb shot
            MyBombs_check_To_Bases()

            ' Damage to the ship is checked after the player's hits, so an alien killed this frame
            ' cannot also ram the ship.
            BAD_Bombs_Check_To_Ship()
            Enemy_Check_Againt_ship()

            Upgrades_Check_to_ship()

            ' Invulnerability counts down only while playing, so it is held during pause.
            If Invulnerable_Status > 0 Then Invulnerable_Status -= 1

        Catch ex As Exception
            MsgBox("Game_Playing:" & ex.Message)
        End Try
    End Sub

    'all the active object are moved when the player is dead is just move objects in posistion
    Sub Game_Over_playing()
        ' Used in statuses 4 and 6. Only movement runs, so aliens keep flying and still fire
        ' through Move_enemy, but nothing collides and no waves or bases spawn.
        Try

            Move_My_Bombs()
            Bad_Bombs_Move()
            Move_enemy()
        Catch ex As Exception
            MsgBox("Game_Over_playing:" & ex.Message)
        End Try
    End Sub

    Sub Move_My_Bombs()
        Try
            Dim i As Integer
            ' Move is called on every slot up to Num_MY_BOMBS, whatever its state.
            For i = 0 To Num_MY_BOMBS
                Bombs(i).Move()
            Next i
        Catch ex As Exception
            MsgBox("Move_My_Bombs:" & ex.Message)
        End Try

    End Sub

    Sub Bad_Bombs_Move()
        Try
            Dim i As Integer
            ' All 26 enemy bomb slots are moved each frame, whatever their state.
            For i = 0 To maxBadBombs
                BadBombs(i).Move()
            Next i

        Catch ex As Exception
            MsgBox("Bad_Bombs_Move:" & ex.Message)
        End Try
    End Sub


    Sub Move_enemy()
        Try
            Dim i As Integer
            For i = 0 To maxEnemy
                ' MoveEnemy receives the ship position for every slot, hidden ones included. Live
                ' aliens above the ship and within 60 px of it horizontally then fire a type 1
                ' bomb.
                Ben(i).MoveEnemy(Xnav, yNav)
                If Ben(i).Visible And Ben(i).dead = 0 Then
                    If Ben(i).Y < yNav Then
                        If Math.Abs(Ben(i).X - Xnav) < 60 Then
                            ' The owner id is the slot index and the cap is type + 1, so the cap
                            ' test refuses a type 0 alien a new shot only once more than one of
                            ' its bombs is counted, and a type 4 alien once more than five are.
                            BAD_Bombs_Shot(Ben(i).X, Ben(i).Y, i, 1, Ben(i).Get_Alien_type + 1)
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception
            MsgBox("Move_enemy:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Uses one smart bomb. Every live alien is killed without score, and every enemy bomb in
    ''' flight or exploding restarts its explosion and loses its owner. Every live base is
    ''' destroyed for 30 points.
    ''' </summary>
    Sub Enemy_Explode()
        Try
            Dim i As Integer
            ' With no smart bomb in stock nothing happens, not even the sound.
            If NumMy_Destructive_Bombs > 0 Then
                NumMy_Destructive_Bombs = NumMy_Destructive_Bombs - 1
                For i = 0 To maxEnemy
                    If Ben(i).Visible And Ben(i).dead = 0 Then
                        ' The shield and dead flag are set directly, so aliens killed this way
                        ' drop no upgrades, unlike aliens that are shot.
                        Ben(i).Shield = 0
                        Ben(i).dead = 20
                    End If
                Next
                For i = 0 To maxBadBombs
                    If BadBombs(i).State <> 0 Then
                        BadBombs(i).State = 2
                        BadBombs(i).possessor = -1
                    End If
                Next i
                For i = 0 To MaxBases

                    If Bases(i).Visible And Bases(i).dead = 0 Then
                        Bases(i).dead = 20
                        Punti = Punti + 30
                    End If
                Next
                Sound_Play(3)
            End If
        Catch ex As Exception
            MsgBox("Enemy_Explode:" & ex.Message)
        End Try
    End Sub

    ' set the game winned
    Sub Game_Set_Win()
        ' Status 3: Game_Win shows the finished level while the ship flies off. It is reached from
        ' SuperEnemy_Check_MyBombs when the boss dies.
        GameStatus = 3
    End Sub

    Sub SuperEnemy_Start()
        Try
            ' Rebuilds the boss for this level and makes it visible; Fases_Move calls it on
            ' entering phase 15.
            SuperEnemy_Reset(True)
        Catch ex As Exception
            MsgBox("SuperEnemy_Start:" & ex.Message)
        End Try
    End Sub

    Sub SuperEnemy_Reset(ByVal v1 As Boolean)
        Try
            ' Super_Enemy.Reset receives three times the level, for example 15 at level 5. The
            ' boss starts above the screen at x 200, y -200, heading for x 400.
            SupEnem.Reset(levelX * 3)
            SupEnem.visible = v1
            SupEnem.X = 200
            SupEnem.Y = -200
            SupEnem.Xdes = 400
        Catch ex As Exception
            MsgBox("SuperEnemy_Reset:" & ex.Message)
        End Try
    End Sub

    Sub SuperEnemy_Move()
        Try
            If SupEnem.Is_alive Then
                ' The boss descends 5 px per frame until y reaches 50, which takes 50 frames from
                ' -200; only then does it patrol and fire.
                If SupEnem.Y < 50 Then
                    SupEnem.Y += 5
                Else
                    ' Patrol moves 5 px per frame towards Xdes and switches target within 20 px of
                    ' it. With only this code moving X, from x 200 it turns at 385 and at 15,
                    ' sweeping between the two.
                    If SupEnem.X < SupEnem.Xdes Then
                        SupEnem.X += 5
                    Else
                        SupEnem.X -= 5
                    End If
                    If Math.Abs(SupEnem.X - SupEnem.Xdes) < 20 Then
                        If SupEnem.Xdes = 400 Then
                            SupEnem.Xdes = 0
                        Else
                            SupEnem.Xdes = 400
                        End If
                    End If
                    ' Every surviving hand and foot fires on every frame. Owner -1 skips the
                    ' per-owner cap, so these shots are limited only by free slots in the 26-slot
                    ' enemy pool. Hands fire type 1 bombs and feet type 2.
                    If SupEnem.Hand_left.State = 1 Then
                        BAD_Bombs_Shot(SupEnem.X - 45, SupEnem.Y + 145, -1, 1, 2)
                    End If
                    If SupEnem.Hand_right.State = 1 Then
                        BAD_Bombs_Shot(SupEnem.X + 125, SupEnem.Y + 140, -1, 1, 2)
                    End If
                    If SupEnem.Foot_Left.State = 1 Then
                        BAD_Bombs_Shot(SupEnem.X - 45, SupEnem.Y + 230, -1, 2, 2)
                    End If
                    If SupEnem.Foot_Right.State = 1 Then
                        BAD_Bombs_Shot(SupEnem.X + 12, SupEnem.Y + 230, -1, 2, 2)
                    End If
                End If
                ' Monster_Move runs on every frame while the boss is alive, including during the
                ' descent.
                SupEnem.Monster_Move(5)
            End If
        Catch ex As Exception
            MsgBox("SuperEnemy_Move:" & ex.Message)
        End Try
    End Sub

    Sub SuperEnemy_Draw(ByVal spr1 As Sprite)
        Try
            ' Limbs are drawn first, and the masks after the head and body, so the masks cover
            ' them. Each part has its own cell in the boss sheet, and cell 6 is shared by the six
            ' defense parts.
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Hand_left, 2)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Hand_right, 3)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Foot_Left, 4)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Foot_Right, 5)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Pancia, 0)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Head, 1)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Head_mask, 7)
            SuperEnemy_Draw_BodyPart(spr1, SupEnem.Pancia_mask, 8)
            Dim j As Integer
            For j = 0 To 5
                SuperEnemy_Draw_BodyPart(spr1, SupEnem.Defense(j), 6)
            Next
        Catch ex As Exception
            MsgBox("SuperEnemy_Draw:" & ex.Message)
        End Try
    End Sub

    Sub SuperEnemy_Draw_BodyPart(ByVal spr1 As Sprite, ByVal BDD As BodyPart, ByVal num1 As Integer)
        Try

            ' Only parts with State 1 are drawn, so destroyed parts (State 0) disappear. Cells are
            ' 80 by 80, three per row.
            If BDD.State = 1 Then
                spr1.Draw(spr_SupEnemy, Get_Sprite_SX(num1, 80, 80, 3), Vector3.Empty, New Vector3(BDD.X, BDD.Y, 0), System.Drawing.Color.White.ToArgb)
            End If
        Catch ex As Exception
            MsgBox("SuperEnemy_Draw_BodyPart:" & ex.Message)
        End Try
    End Sub

    Sub SuperEnemy_Check_MyBombs()
        Try
            ' Runs only in phase 15. Each player bomb in range is tested against every part; once
            ' a bomb hits it is in state 2, and every later test skips it.
            If MRfases = 15 Then
                Dim i As Integer
                Dim i1 As Integer
                For i = 0 To Num_MY_BOMBS
                    SuperEnemy_CheckContact(Bombs(i), SupEnem.Head_mask)
                    ' The head can be hit only after its mask is destroyed; the body is guarded
                    ' the same way by its own mask.
                    If SupEnem.Head_mask.State = 0 Then SuperEnemy_CheckContact(Bombs(i), SupEnem.Head)

                    SuperEnemy_CheckContact(Bombs(i), SupEnem.Pancia_mask)
                    If SupEnem.Pancia_mask.State = 0 Then SuperEnemy_CheckContact(Bombs(i), SupEnem.Pancia)

                    SuperEnemy_CheckContact(Bombs(i), SupEnem.Hand_left)
                    SuperEnemy_CheckContact(Bombs(i), SupEnem.Hand_right)
                    SuperEnemy_CheckContact(Bombs(i), SupEnem.Foot_Left)
                    SuperEnemy_CheckContact(Bombs(i), SupEnem.Foot_Right)
                    For i1 = 0 To 5
                        SuperEnemy_CheckContact(Bombs(i), SupEnem.Defense(i1))
                    Next
                Next i
                ' Victory is decided by Super_Enemy.Is_alive, checked after all bombs of this
                ' frame have been tested.
                If Not SupEnem.Is_alive Then
                    ' Phase 16 stops the boss drawing and these checks, which test MRfases =
                    ' 15, and the level is then marked won.
                    MRfases = 16
                    Game_Set_Win()
                End If
            End If
        Catch ex As Exception
            MsgBox("SuperEnemy_Check_MyBombs:" & ex.Message)
        End Try

    End Sub

    Sub SuperEnemy_CheckContact(ByRef bomb1 As Bombs_Class, ByRef BBPP As BodyPart)
        Try
            Dim bol1 As Boolean
            ' Both must be active: a flying bomb (State 1) and a standing part (State 1).
            If bomb1.State = 1 And BBPP.State = 1 Then
                ' The part's box is 80 by 80 from its top-left corner, the size it is drawn at.
                bol1 = MR_CheckRect(bomb1.x, bomb1.Y, BBPP.X, BBPP.Y, 80, 80)
                If bol1 Then
                    ' Boss parts lose 1 shield per hit whatever the bomb type, and fall once the
                    ' shield goes below 0.
                    BBPP.shield -= 1
                    bomb1.State = 2
                    If BBPP.shield < 0 Then
                        BBPP.State = 0
                        Punti = Punti + 10
                        ' Each part gives 10 points and drops an upgrade one time in four, since
                        ' Int floors Rnd() * 4 to 0 to 3.
                        If Int(Rnd() * 4) = 0 Then Upgrades_New(BBPP.X, BBPP.Y)
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("SuperEnemy_CheckContact:" & ex.Message)
        End Try
    End Sub

    Sub Upgrades_New(ByVal x1 As Integer, ByVal y1 As Integer)
        Try
            Dim i As Integer
            Dim tp As Integer
            ' Takes the first free slot among the four; with all four in use, the drop is lost.
            For i = 0 To MaxUpdates - 1
                If BTU(i) IsNot Nothing Then
                    If BTU(i).State = 0 Then
                        ' tp is an Integer, so Rnd() * 4 is rounded rather than floored. Types 1
                        ' to 3 each come about a quarter of the time, and types 0 and 4 about an
                        ' eighth each.
                        tp = Rnd() * 4
                        ' The horizontal value passed lies between -1 and 1, and the fall value
                        ' between 3 and 5 with the background increment of 2.
                        BTU(i).SetNew(x1, y1, Rnd() * 2 - 1, increment_background + 1 + Rnd() * 2, tp)
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Upgrades_New:" & ex.Message)
        End Try
    End Sub

    Sub Upgrades_New_random()
        Try
            ' Drops from just above the top edge, at y -20 and a random x from 0 to 460.
            Upgrades_New(Rnd() * 460, -20)
        Catch ex As Exception
            MsgBox("Upgrades_New_random:" & ex.Message)
        End Try

    End Sub

    Sub Upgrades_Draw(ByVal spr1 As Sprite)
        Try
            Dim i As Integer

            For i = 0 To MaxUpdates - 1
                If BTU(i).State = 1 Then
                    ' Upgrade icons are 40 by 40, three per row, starting 100 px down the bomb
                    ' sheet, and each icon is centred on its upgrade's position.
                    spr1.Draw(spr_Bombs, Get_Sprite_SX_add(BTU(i).Type, 40, 40, 3, 100), Vector3.Empty, New Vector3(BTU(i).X - 20, BTU(i).Y - 20, 0), System.Drawing.Color.White.ToArgb)
                End If
            Next i

        Catch ex As Exception
            MsgBox("Upgrades_Draw:" & ex.Message)
        End Try
    End Sub

    Sub Upgrades_Move()
        Try
            Dim i As Integer
            For i = 0 To MaxUpdates - 1
                ' The loop bound already stops short of the slot Sprite_Load_ALL leaves empty; the
                ' Nothing check covers calls made before Sprite_Load_ALL has run.
                If BTU(i) IsNot Nothing Then
                    BTU(i).Move()
                End If
            Next
        Catch ex As Exception
            MsgBox("Upgrades_Move:" & ex.Message)
        End Try
    End Sub

    Sub Upgrades_Check_to_ship()
        Try
            Dim i As Integer
            Dim bol1 As Boolean

            For i = 0 To MaxUpdates - 1
                If BTU(i).State = 1 Then
                    ' The upgrade's point is tested against the ship's 50 by 60 box; pickups also
                    ' work while the ship is invulnerable.
                    bol1 = MR_CheckRect(BTU(i).X, BTU(i).Y, Xnav - 25, yNav - 37, SprW, SprH)
                    If bol1 Then
                        BTU(i).State = 0
                        Sound_Play(5)
                        ' Type 0 refills the shield and gives 500 frames of invulnerability. Types
                        ' 1 and 2 raise the ship level up to 5 and the fire level up to 2. Type 3
                        ' adds a smart bomb with no upper limit. Type 4 adds a life up to 5, and
                        ' gives 200 points instead once at 5.
                        Select Case BTU(i).Type
                            Case 0
                                Shield_Value = 12
                                Invulnerable_Status = 500
                            Case 1
                                If Ship_Type < 5 Then Ship_Type += 1
                            Case 2
                                If Fire_Type < 2 Then Fire_Type += 1
                            Case 3
                                NumMy_Destructive_Bombs += 1
                            Case 4
                                If Lives < 5 Then
                                    Lives += 1
                                Else
                                    Punti = Punti + 200
                                End If
                        End Select

                    End If
                End If
            Next i

        Catch ex As Exception
            MsgBox("Upgrades_Check_to_ship:" & ex.Message)
        End Try
    End Sub

    Sub String_Draw_Med(ByVal spr1 As Sprite, ByVal str1 As String, ByVal x1 As Integer, ByVal y1 As Integer)
        Try
            ' A dark-blue copy offset by 2 px is drawn first and the white text on top, which
            ' gives a drop shadow. Text is left-aligned in a 200 by 40 box.
            Game_Font_Med.DrawText(spr1, str1, New Rectangle(x1 + 2, y1 + 2, 200, 40), DrawTextFormat.Left, System.Drawing.Color.DarkBlue)
            Game_Font_Med.DrawText(spr1, str1, New Rectangle(x1, y1, 200, 40), DrawTextFormat.Left, System.Drawing.Color.White)
        Catch ex As Exception
            MsgBox("String_Draw_Med:" & ex.Message)
        End Try
    End Sub

    Sub String_Draw_Little(ByVal spr1 As Sprite, ByVal str1 As String, ByVal x1 As Integer, ByVal y1 As Integer)
        Try
            ' Same shadow scheme with the small font; Game_Draw_Main uses it for the ship name in
            ' the bottom bar.
            Game_Font_Lit.DrawText(spr1, str1, New Rectangle(x1 + 2, y1 + 2, 200, 40), DrawTextFormat.Left, System.Drawing.Color.DarkBlue)
            Game_Font_Lit.DrawText(spr1, str1, New Rectangle(x1, y1, 200, 40), DrawTextFormat.Left, System.Drawing.Color.White)
        Catch ex As Exception
            MsgBox("String_Draw_Little:" & ex.Message)
        End Try
    End Sub

    Sub Game_Write_Numbers(ByVal spr1 As Sprite, ByVal STR1 As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal l1 As Integer)
        Try
            Dim i1 As Integer
            Dim i As Integer
            ' Integer arguments arrive here as strings. They are left-padded with zeros to l1
            ' characters, and longer values are drawn in full. Example: score 1234 with l1 10
            ' becomes "0000001234", drawn as ten glyphs starting at x 8, 18, ... 98.
            While STR1.Length < l1
                STR1 = "0" & STR1
            End While

            For i = 0 To STR1.Length - 1
                ' ASCII code minus 48 maps the characters '0' to '9' onto 0 to 9, which select 10
                ' by 20 glyphs along y 80 of the bomb sheet, so only digit characters land on the
                ' glyph strip.
                i1 = Asc(STR1.Chars(i)) - 48
                spr1.Draw(spr_Bombs, New Rectangle(i1 * 10, 80, 10, 20), Vector3.Empty, New Vector3(x1 + i * 10, y1, 0), System.Drawing.Color.White.ToArgb)
            Next

        Catch ex As Exception
            MsgBox("Game_Write_Numbers:" & ex.Message)
        End Try


    End Sub

End Class
