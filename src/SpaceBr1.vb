' Drives a full-screen Direct3D menu for a mobile game and hands control to a Game_Structure
' instance while a game is running. MainScreen holds the state, and GameRender draws from it.
' Input handlers and Timer1 both call GameRender, and mouse clicks and key presses change
' MainScreen. Menu textures and sounds are loaded at start, unloaded when a game begins and
' reloaded when it ends. A license code typed on an on-screen keypad is read from and written to a
' settings file beside the application.
Imports System.IO
Imports Microsoft.WindowsMobile.DirectX
Imports Microsoft.WindowsMobile.DirectX.Direct3D

Partial Class SpaceBr1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 0 plays on load, on menu reset and on the scores button; index 1 plays on the new
    ''' game, information and license buttons. Both are left Nothing while a game runs.
    ''' </summary>
    Private Menusound(1) As Sound

    ''' <summary>
    ''' Turns the form into a borderless, maximized window with no menu or control box, so the
    ''' Direct3D surface covers the whole screen.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MinimizeBox = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ControlBox = False
        Me.Menu = Nothing


    End Sub

    ' Rendering device
    Private MRDevice As Microsoft.WindowsMobile.DirectX.Direct3D.Device = Nothing
    Private PParameters As New Microsoft.WindowsMobile.DirectX.Direct3D.PresentParameters()
    Private MRsprite As Microsoft.WindowsMobile.DirectX.Direct3D.Sprite
    Private MRSPrite_Play_Game As Microsoft.WindowsMobile.DirectX.Direct3D.Sprite

    ''' <summary>
    ''' Slots 0 to 3 are the large sliding menu buttons, slot 4 is the Exit button and slot 5 is the
    ''' back hotspot on the scores, information and license screens. Slots 4 and 5 share the same
    ''' rectangle.
    ''' </summary>
    Private MRB(5) As MRSpaceBR1_Main.MRButton

    Private MR_Background_Menu As Texture

    Private MR_Button_big As Texture
    Private MR_Button_Little As Texture

    Private MR_Button_License_Empty As Direct3D.Texture
    Private MR_Button_License_Canc As Direct3D.Texture

    Private MRG As Game_Structure

    Private d3dFont_Med As Microsoft.WindowsMobile.DirectX.Direct3D.Font
    Private d3dFont_BIG As Microsoft.WindowsMobile.DirectX.Direct3D.Font

    ''' <summary>
    ''' 0 and 1 show the main menu, 2 scores, 3 information, 4 license entry and 5 a running game.
    ''' Every render and click handler branches on this value.
    ''' </summary>
    Private MainScreen As Integer

    ''' <summary>
    ''' Returns False if any step throws, including texture and settings loading through
    ''' InitializeSoftware, so the caller can tell that the device is unusable.
    ''' </summary>
    Public Function InitializeGraphics() As Boolean

        'Falliscono... Alle volte sembrano funzionare

        Try

            PParameters.Windowed = True
            PParameters.SwapEffect = SwapEffect.Discard

            PParameters.EnableAutoDepthStencil = True
            PParameters.AutoDepthStencilFormat = 24

            ' Create a Direct3D device
            MRDevice = New Device(0, DeviceType.Default, Me, CreateFlags.None, PParameters)

            ' The source-alpha and inverse-source-alpha blend lets textures with transparency mix
            ' over the background.
            MRDevice.RenderState.SourceBlend = Blend.SourceAlpha
            MRDevice.RenderState.DestinationBlend = Blend.InvSourceAlpha
            MRDevice.RenderState.AlphaBlendEnable = True

            ' Register for the events we're interested in.
            AddHandler MRDevice.DeviceReset, New System.EventHandler(AddressOf OnResetDevice)


            MRsprite = New Microsoft.WindowsMobile.DirectX.Direct3D.Sprite(MRDevice)
            MRSPrite_Play_Game = New Direct3D.Sprite(MRDevice)

            d3dFont_Med = New Microsoft.WindowsMobile.DirectX.Direct3D.Font(MRDevice, New System.Drawing.Font("Tahoma", 8, FontStyle.Bold))
            d3dFont_BIG = New Microsoft.WindowsMobile.DirectX.Direct3D.Font(MRDevice, New System.Drawing.Font("Tahoma", 14, FontStyle.Bold))



            ' Both handlers are called directly once, so the same state that a device reset sets
            ' is also in place at start.
            OnCreateDevice(MRDevice, Nothing)
            OnResetDevice(MRDevice, Nothing)

            InitializeSoftware()

            'Always return TRUE to indicate successful initialization
            InitializeGraphics = True

        Catch ex As System.Exception

            InitializeGraphics = False

        End Try


    End Function

    ''' <summary>
    ''' Order matters here: the license string must be loaded before Button_Setup, because
    ''' ResetButtons uses Check_shareware to choose the layout.
    ''' </summary>
    Public Sub InitializeSoftware()

        LoadSettings()
        Button_Setup()

        Load_Menu_Textures_and_Sound()

    End Sub

    Public Sub Load_Menu_Textures_and_Sound()

        ' Any failure shows its message in a box and leaves the remaining textures unloaded.
        ' GameRender would then throw and close the application.
        Try
            Menusound(0) = New Sound(Me.GetType().Assembly.GetManifestResourceStream("MR_SpaceBR1.Menu_ufo_x.wav"))

            Menusound(1) = New Sound(Me.GetType().Assembly.GetManifestResourceStream("MR_SpaceBR1.Menu_blurp_x.wav"))


            ' The numbers passed after each resource are the texture sizes in pixels. They match
            ' the drawing rectangles used later, for example 300 by 90 for the big menu buttons.
            MR_Background_Menu = MRLib.Load_Texture_Stream(MRDevice, My.Resources.Menu_Back, 480, 640, Imaging.ImageFormat.Jpeg)
            MR_Button_License_Empty = MRLib.Load_Texture_Stream(MRDevice, My.Resources.Button_empty, 56, 55, Imaging.ImageFormat.Jpeg)
            MR_Button_License_Canc = MRLib.Load_Texture_Stream(MRDevice, My.Resources.Button_canc, 56, 55, Imaging.ImageFormat.Jpeg)

            MR_Button_Little = MRLib.Load_Texture_Stream(MRDevice, My.Resources.Button_OK, 116, 55, Imaging.ImageFormat.Jpeg)
            MR_Button_big = MRLib.Load_Texture_Stream(MRDevice, My.Resources.Button_menu, 300, 90, Imaging.ImageFormat.Jpeg)


            Menusound(0).Play()


        Catch ex As Exception

            MsgBox("Load_Menu_Textures_and_Sound: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs while game sprites are loaded, so the menu assets are not in memory during play.
    ''' Textures are disposed; the sounds only lose their references.
    ''' </summary>
    Public Sub Unload_all_textures_And_Sound()


        If Menusound(0) IsNot Nothing Then
            Menusound(0) = Nothing
        End If

        If Menusound(1) IsNot Nothing Then
            Menusound(1) = Nothing
        End If

        If MR_Background_Menu IsNot Nothing Then
            MR_Background_Menu.Dispose()
        End If
        MR_Background_Menu = Nothing

        If MR_Button_License_Empty IsNot Nothing Then
            MR_Button_License_Empty.Dispose()
        End If
        MR_Button_License_Empty = Nothing

        If MR_Button_License_Canc IsNot Nothing Then
            MR_Button_License_Canc.Dispose()
        End If
        MR_Button_License_Canc = Nothing

        If MR_Button_Little IsNot Nothing Then
            MR_Button_Little.Dispose()
        End If
        MR_Button_Little = Nothing


        If MR_Button_big IsNot Nothing Then
            MR_Button_big.Dispose()
        End If
        MR_Button_big = Nothing

    End Sub

    ''' <summary>
    ''' Creates the six button objects once, places them and starts the render timer.
    ''' </summary>
    Public Sub Button_Setup()

        Dim i As Integer

        For i = 0 To 5

            MRB(i) = New MRSpaceBR1_Main.MRButton()

        Next i

        ResetButtons()

        Timer1.Enabled = True
        ' A 1 ms interval asks for ticks as fast as the timer allows, so GameRender runs
        ' continuously alongside the OnPaint loop.
        Timer1.Interval = 1

    End Sub


    ''' <summary>
    ''' Puts every button back off-screen so it slides in again. Even slots start at X -205 and odd
    ''' slots at 395. Both reach 95 after exactly 20 steps of 15.
    ''' </summary>
    Public Sub ResetButtons()

        MainScreen = 0

        If Check_shareware() <> -1 Then

            ' The licensed or trial layout spaces four buttons 110 px apart vertically.
            MRB(0).SetButton(-205, 140, 300, 90, True)
            MRB(1).SetButton(395, 250, 300, 90, True)
            MRB(2).SetButton(-205, 360, 300, 90, True)
            MRB(3).SetButton(395, 470, 300, 90, True)
            MRB(4).SetButton(8, 580, 150, 50, True)
            MRB(5).SetButton(8, 580, 150, 50, True)

        Else

            ' When Check_shareware returns -1, the fourth button is hidden and the other three are
            ' spread 165 px apart.
            MRB(0).SetButton(-205, 140, 300, 90, True)
            MRB(1).SetButton(395, 305, 300, 90, True)
            MRB(2).SetButton(-205, 470, 300, 90, True)
            MRB(3).SetButton(395, 470, 300, 90, False)
            MRB(4).SetButton(8, 580, 150, 50, True)
            MRB(5).SetButton(8, 580, 150, 50, True)

        End If

        If Menusound(0) IsNot Nothing Then
            Menusound(0).Play()
        End If

    End Sub


    ''' <summary>
    ''' Stops rendering and ends the application. Every error path in GameRender ends here.
    ''' </summary>
    Public Sub Close_Directx()

        If MRDevice IsNot Nothing Then
            MRDevice.Dispose()
        End If
        MRDevice = Nothing
        Me.Timer1.Enabled = False
        Application.Exit()

    End Sub


    Private Sub OnCreateDevice(ByVal sender As Object, ByVal e As EventArgs)



    End Sub

    ''' <summary>
    ''' The device is taken from sender, so the direct call at start must pass MRDevice.
    ''' </summary>
    Private Sub OnResetDevice(ByVal sender As Object, ByVal e As EventArgs)


        Dim dev As Device = CType(sender, Device)


        ' CULL MODE FOR TRANSPARENT
        dev.RenderState.CullMode = Cull.None


    End Sub

    ''' <summary>
    ''' Invalidating at once after drawing keeps a steady repaint loop going.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        GameRender()

        Me.Invalidate()

    End Sub


    ''' <summary>
    ''' Left empty so Windows Forms does not paint the background over the Direct3D output, which
    ''' would cause flicker.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

    End Sub


    ''' <summary>
    ''' Draws one frame. The menu pass uses MRsprite and is ended before the game pass begins on
    ''' MRSPrite_Play_Game, so the two sprite batches never overlap within the scene.
    ''' </summary>
    Public Sub GameRender()


        Dim Button_Index As Integer

        Dim i2 As Integer
        Dim Cell_Text As String

        Dim Last_Row As Integer


        Try


            MRDevice.BeginScene()
            MRDevice.Clear(ClearFlags.Target, Color.Black, 1.0F, 0)
            MRsprite.Begin(SpriteFlags.AlphaBlend)


            ' On screen 5 the menu textures have been disposed, so nothing that uses them may be
            ' drawn.
            If MainScreen <> 5 Then

                MRsprite.Draw(MR_Background_Menu, Microsoft.WindowsMobile.DirectX.Vector3.Empty, _
                                  New Vector3(0, 0, 0), Color.White.ToArgb())

            End If


            ' Slides the four big buttons toward X 95 by 15 px per frame. The two checks never
            ' push a button past 95, because starting values differ from 95 by a multiple of 15.
            If MainScreen = 0 Or MainScreen = 1 Then

                For Button_Index = 0 To 3

                    If MRB(Button_Index).X < 95 Then

                        MRB(Button_Index).X += 15

                    End If

                    If MRB(Button_Index).X > 95 Then

                        MRB(Button_Index).X -= 15

                    End If

                Next Button_Index

                ' The trial notice appears only when License.ck1 is False, with a day count for
                ' positive values and an expiry message for 0.
                If License.ck1() = False Then

                    If Check_shareware() > 0 Then

                        d3dFont_Med.DrawText(MRsprite, "Shareware (" & Check_shareware() & " days left!)", New Rectangle(0, 100, 480, 60), DrawTextFormat.Center, Color.White)

                    Else
                        If Check_shareware() = 0 Then

                            d3dFont_Med.DrawText(MRsprite, "Shareware version expired!!!", New Rectangle(0, 100, 480, 60), DrawTextFormat.Center, Color.White)

                        End If
                    End If

                End If

            Else

                ' Moves the buttons off-screen when a sub-screen is open: even slots go left and
                ' odd slots go right by 45 px per frame. From 95, nine steps reach -310 or 500,
                ' which passes the -305 and 495 limits.
                If MainScreen <> 5 Then

                    For Button_Index = 0 To 3

                        If Button_Index Mod 2 = 0 Then

                            If MRB(Button_Index).X > -305 Then

                                MRB(Button_Index).X -= 45

                            End If

                        Else

                            If MRB(Button_Index).X < 495 Then

                                MRB(Button_Index).X += 45

                            End If

                        End If

                    Next Button_Index

                End If
            End If


            Select Case MainScreen


                Case 2

                    d3dFont_Med.DrawText(MRsprite, "SCORES", New Rectangle(0, 150, 480, 60), DrawTextFormat.Center, Color.White)

                    ' Reloads scores on every frame while the screen is shown, then draws at most
                    ' ten rows 30 px apart starting at y 250.
                    Load_Score()

                    Last_Row = SCor.Length - 1

                    If Last_Row > 9 Then Last_Row = 9 'Fine hard

                    For i2 = 0 To Last_Row

                        Cell_Text = SCor(i2).SDate
                        ' Each value is drawn twice: dark blue first, then white one pixel up and
                        ' left, which gives a shadow.
                        d3dFont_Med.DrawText(MRsprite, Cell_Text, 90, 250 + (i2 * 30), Color.DarkBlue)
                        d3dFont_Med.DrawText(MRsprite, Cell_Text, 89, 249 + (i2 * 30), Color.White)

                        Cell_Text = SCor(i2).Level
                        d3dFont_Med.DrawText(MRsprite, "Lev:" & Cell_Text, 180, 250 + (i2 * 30), Color.DarkBlue)
                        d3dFont_Med.DrawText(MRsprite, "Lev:" & Cell_Text, 179, 249 + (i2 * 30), Color.White)

                        Cell_Text = SCor(i2).Punti
                        d3dFont_Med.DrawText(MRsprite, Cell_Text, 280, 250 + (i2 * 30), Color.DarkBlue)
                        d3dFont_Med.DrawText(MRsprite, Cell_Text, 279, 249 + (i2 * 30), Color.White)

                    Next i2

                Case 3

                    d3dFont_Med.DrawText(MRsprite, "Information", New Rectangle(0, 150, 480, 60), DrawTextFormat.Center, Color.White)

                    d3dFont_Med.DrawText(MRsprite, My.Resources.String_Information, New Rectangle(0, 200, 480, 400), DrawTextFormat.Center, Color.White)


                Case 4

                    d3dFont_BIG.DrawText(MRsprite, "License", New Rectangle(0, 150, 480, 60), DrawTextFormat.Center, Color.White)

                    d3dFont_BIG.DrawText(MRsprite, STR_License, New Rectangle(0, 190, 480, 60), DrawTextFormat.Center, Color.White)

                    Dim iix As Integer = 0
                    Dim Key_Char As String


                    Dim i As Integer
                    Dim i4 As Integer


                    ' Lays out 24 keypad cells in 4 rows of 6, each 55 px square, at 65 px
                    ' horizontal and 60 px vertical pitch. Indices 0 to 9 are shown as digits and
                    ' 10 to 23 as the letters A to N. For example, row 1 column 4 gives index 10,
                    ' shown as A at (310, 330). License_manage must use the same grid.
                    For i = 0 To 3
                        For i4 = 0 To 5


                            If iix < 10 Then
                                Key_Char = iix
                            Else
                                Key_Char = Chr(65 + (iix - 10))
                            End If

                            MRsprite.Draw(MR_Button_License_Empty, Microsoft.WindowsMobile.DirectX.Vector3.Empty, _
                                  New Vector3(50 + (i4 * 65), 270 + (i * 60), 0), Color.White.ToArgb())

                            d3dFont_BIG.DrawText(MRsprite, Key_Char, New Rectangle(50 + (i4 * 65), 270 + (i * 60), 55, 55), DrawTextFormat.Center, Color.Black)

                            iix += 1

                        Next i4
                    Next i


                    ' The delete and OK buttons sit at (50, 520) and (320, 520). License_manage
                    ' tests clicks at those same places.
                    MRsprite.Draw(MR_Button_License_Canc, Microsoft.WindowsMobile.DirectX.Vector3.Empty, _
                                  New Vector3(50, 520, 0), Color.White.ToArgb())

                    MRsprite.Draw(MR_Button_Little, Microsoft.WindowsMobile.DirectX.Vector3.Empty, _
                                 New Vector3(320, 520, 0), Color.White.ToArgb())


                    d3dFont_BIG.DrawText(MRsprite, "OK", New Rectangle(320, 520, 116, 55), DrawTextFormat.Center, Color.Black)

            End Select

            ' Buttons are drawn even while they are sliding, so the menu animates in and out.
            ' Labels follow the current X of each button.
            If MainScreen < 5 Then

                For Button_Index = 0 To 3

                    If MRB(Button_Index).visible = True Then

                        MRsprite.Draw(MR_Button_big, Microsoft.WindowsMobile.DirectX.Vector3.Empty, _
                                   New Vector3(MRB(Button_Index).X, MRB(Button_Index).y, 0), Color.White.ToArgb())

                    End If

                Next Button_Index

                Draw_Cool_Text(MRsprite, "NEW GAME", MRB(0).X, MRB(0).y, 300, 90)
                Draw_Cool_Text(MRsprite, "SCORES", MRB(1).X, MRB(1).y, 300, 90)
                Draw_Cool_Text(MRsprite, "INFORMATION", MRB(2).X, MRB(2).y, 300, 90)


                ' The LICENSE label is drawn only for unlicensed copies. Whether button 3 itself
                ' is visible is decided by ResetButtons.
                If License.ck1() = False Then

                    Draw_Cool_Text(MRsprite, "LICENSE", MRB(3).X, MRB(3).y, 300, 90)


                End If

                MRsprite.Draw(MR_Button_Little, Microsoft.WindowsMobile.DirectX.Vector3.Empty, _
                                  New Vector3(MRB(4).X, MRB(4).y, 0), Color.White.ToArgb())

                Draw_Cool_Text(MRsprite, "Exit", MRB(4).X, MRB(4).y, 116, 55)

            End If

            MRsprite.End()

            ' The game object draws and updates itself through its own sprite batch. MRG must
            ' exist whenever MainScreen is 5.
            If MainScreen = 5 Then


                MRSPrite_Play_Game.Begin(Direct3D.SpriteFlags.AlphaBlend)

                MRG.Elabora_StatusGame(MRSPrite_Play_Game)

                MRSPrite_Play_Game.End()


            End If


            MRDevice.EndScene()
            MRDevice.Present()

        Catch ex As Exception

            ' Any drawing failure, such as a lost device or missing texture, stops the timer and
            ' shuts the application down.
            Timer1.Enabled = False

            Close_Directx()


        End Try

    End Sub


    ''' <summary>
    ''' Draws a black copy offset by 2 px, then the white text over it, both centered in the given
    ''' box.
    ''' </summary>
    Public Sub Draw_Cool_Text(ByVal spr1 As Direct3D.Sprite, ByVal Str1 As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal w1 As Integer, ByVal h1 As Integer)

        d3dFont_BIG.DrawText(spr1, Str1, New Rectangle(x1 + 2, y1 + 2, w1, h1), DrawTextFormat.Center Or DrawTextFormat.VerticalCenter, Color.Black)
        d3dFont_BIG.DrawText(spr1, Str1, New Rectangle(x1, y1, w1, h1), DrawTextFormat.Center Or DrawTextFormat.VerticalCenter, Color.White)

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        GameRender()


    End Sub

    ''' <summary>
    ''' Keys matter only while a game is running. Any exception in the handler is swallowed.
    ''' </summary>
    Private Sub SpaceBr1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try


            If MainScreen = 5 Then

                If MRG Is Nothing Then

                    Exit Sub

                End If


                ' May finish the game and leave MRG as Nothing. The moves below then throw, and
                ' the Try block ignores the error.
                Press_Buttons_During_Game_Waiting()


                ' Move codes: 1 left, 2 right, 3 up, 4 down. Pressing the opposite vertical
                ' direction while moving vertically sets 0 instead.
                If e.KeyData = Keys.Right Then

                    MRG.move = 2


                End If

                If e.KeyData = Keys.Left Then

                    MRG.move = 1

                End If

                If e.KeyData = Keys.Down Then

                    If MRG.move = 3 Then

                        MRG.move = 0


                    Else

                        MRG.move = 4

                    End If
                End If


                If e.KeyData = Keys.Up Then

                    If MRG.move = 4 Then

                        MRG.move = 0


                    Else

                        MRG.move = 3

                    End If

                End If

                If e.KeyData = Keys.F23 Then

                    MRG.Fire = True

                End If

                ' Every key press starts a timing on the game object, and KeyUp stops it.
                MRG.SP_SetStartTime()


            End If


        Catch ex As Exception


        End Try


    End Sub


    Private Sub SpaceBr1_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If MRG IsNot Nothing Then

            MRG.SP_SetstopTime()

        End If


    End Sub

    ''' <summary>
    ''' Renders first, so the hit tests below use button positions from the latest frame.
    ''' </summary>
    Private Sub PGame_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Dim XO As Integer = e.X
        Dim YO As Integer = e.Y
        Dim i As Integer

        GameRender()

        If MainScreen = 0 Or MainScreen = 1 Then

            ' Hit-tests the four menu buttons and Exit in slot order. The first hit acts and
            ' leaves the handler.
            For i = 0 To 4

                If License.MR_CheckRect(XO, YO, MRB(i).X, MRB(i).y, MRB(i).width, MRB(i).Height) Then

                    Select Case i

                        Case 0


                            Menusound(1).Play()

                            ' A Check_shareware result of 0 sends New Game to the license screen
                            ' instead of starting play.
                            If Check_shareware() = 0 Then

                                MainScreen = 4

                                GameRender()

                            Else

                                Enter_Game()
                            End If

                            Exit Sub

                        Case 1

                            Menusound(0).Play()

                            MainScreen = 2
                            GameRender()

                            Exit Sub

                        Case 2

                            Menusound(1).Play()

                            MainScreen = 3
                            GameRender()

                            Exit Sub

                        Case 3

                            Menusound(1).Play()

                            MainScreen = 4
                            GameRender()

                            Exit Sub

                        Case 4

                            Close_Directx()

                            Exit Sub

                    End Select

                End If

            Next i

        End If

        Select Case MainScreen

            Case 2

                ' Slot 5 acts as the back button on screens 2 to 4, in the same place as Exit.
                ' Information and license also save settings on the way back.
                If License.MR_CheckRect(XO, YO, MRB(5).X, MRB(5).y, MRB(5).width, MRB(5).Height) Then

                    ResetButtons()
                    GameRender()
                    Exit Sub

                End If

            Case 3

                If License.MR_CheckRect(XO, YO, MRB(5).X, MRB(5).y, MRB(5).width, MRB(5).Height) Then

                    ResetButtons()
                    SaveSettings()
                    GameRender()
                    Exit Sub

                End If

            Case 4

                If License.MR_CheckRect(XO, YO, MRB(5).X, MRB(5).y, MRB(5).width, MRB(5).Height) Then

                    ResetButtons()
                    SaveSettings()
                    GameRender()
                    Exit Sub

                End If

                ' Reached only when the click missed the back hotspot, so the keypad never
                ' receives a back-button click.
                License_manage(XO, YO)

            Case 5

                ' Status 6 is toggled through Game_Set_Pause on any click, before the pause and
                ' exit hotspots are checked.
                If MRG.Get_GameStatus() = 6 Then

                    MRG.Game_Set_Pause()

                End If

                Press_Buttons_During_Game_Waiting()

                If MRG Is Nothing Then Exit Sub

                ' Fixed hotspots near the bottom of the screen: (312, 606) toggles pause and (390,
                ' 607) leaves the game, each 75 by 25 px.
                If License.MR_CheckRect(XO, YO, 312, 606, 75, 25) Then

                    MRG.Game_Set_Pause()

                End If

                If License.MR_CheckRect(XO, YO, 390, 607, 75, 25) Then

                    Exit_Game()

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Game sprites are loaded and the game started before the menu assets are released. MainScreen
    ''' must become 5 before the next render, because the menu drawing path would touch disposed
    ''' textures.
    ''' </summary>
    Public Sub Enter_Game()

        MRG = New Game_Structure()

        MRG.Sprite_Load_ALL(MRDevice)

        MRG.Game_Start()

        Unload_all_textures_And_Sound()

        MainScreen = 5
        GameRender()


    End Sub


    ''' <summary>
    ''' Reloads menu assets before dropping the game object and calling ResetButtons, which returns
    ''' MainScreen to 0, so the next frame has its textures.
    ''' </summary>
    Public Sub Exit_Game()

        Load_Menu_Textures_and_Sound()

        MRG.Sprite_Unload_ALL()

        MRG = Nothing

        ResetButtons()

        GameRender()

        Menusound(0).Play()


    End Sub


    ''' <summary>
    ''' Game status 7 or 4 with a status counter below 10 saves the score and returns to the menu.
    ''' Status 3 advances the level.
    ''' </summary>
    Public Sub Press_Buttons_During_Game_Waiting()

        If MRG.Get_GameStatus() = 7 Then

            If MRG.Get_GameStatus_counter() < 10 Then

                Load_Score()
                ADDCheckScore(MRG.Get_punti(), MRG.Get_level())
                Save_Score()

                MainScreen = 0
                Exit_Game()
                Exit Sub

            End If
        End If


        If MRG.Get_GameStatus() = 4 Then

            If MRG.Get_GameStatus_counter() < 10 Then

                Load_Score()
                ADDCheckScore(MRG.Get_punti(), MRG.Get_level())
                Save_Score()

                MainScreen = 0
                Exit_Game()
                Exit Sub

            End If
        End If

        If MRG.Get_GameStatus() = 3 Then

            MRG.Level_New()

        End If

    End Sub


    ' Check BUTTON...

    Public Sub License_manage(ByVal XO As Integer, ByVal YO As Integer)

        ' Adds the character of any keypad cell that was hit, removes the last character on
        ' delete, and saves and leaves on OK. Otherwise the code is cut to 14 characters and the
        ' screen redrawn. The cell index is built exactly as in GameRender, so a click on the cell
        ' showing A appends "A".
        Dim i As Integer

        Dim i2 As Integer
        Dim ix As Integer = 0
        Dim Key_Char As String

        For i = 0 To 3
            For i2 = 0 To 5


                If ix < 10 Then
                    Key_Char = ix
                Else
                    Key_Char = Chr(65 + (ix - 10))
                End If

                If License.MR_CheckRect(XO, YO, 50 + (i2 * 65), 270 + (i * 60), 55, 55) = True Then

                    STR_License += Key_Char


                End If


                ix += 1

            Next i2
        Next i

        If License.MR_CheckRect(XO, YO, 50, 520, 55, 55) Then

            If STR_License <> "" Then

                STR_License = STR_License.Remove(STR_License.Length - 1, 1)

            End If
        End If

        If License.MR_CheckRect(XO, YO, 320, 520, 116, 55) Then

            SaveSettings()
            ResetButtons()
            GameRender()
            Exit Sub

        End If

        If STR_License <> "" Then

            If STR_License.Length > 14 Then

                ' Keeps the first 14 characters. For example, a 15th key press is dropped at once.
                STR_License = STR_License.Remove(14, STR_License.Length - 14)

            End If
        End If


        GameRender()

    End Sub


    ' ********** License Check

    Public Sub LoadSettings()

        ' Clears the license first, so a missing file leaves it empty. Each line is split on "|",
        ' and a later "License" line overrides an earlier one.
        Dim APPPath As String = GetAPP_Path()
        Dim Sfile As String = APPPath & "\MRmlSettings"

        STR_License = ""

        If File.Exists(Sfile) = False Then

            Exit Sub

        End If

        Dim SR_ms As New StreamReader(Sfile)


        Dim Riga As String
        Dim Div() As String


        While SR_ms.EndOfStream = False

            Riga = SR_ms.ReadLine

            Div = Riga.Split("|"c)

            If Div(0) = "License" Then STR_License = Div(1)

        End While

        SR_ms.Close()


    End Sub

    ''' <summary>
    ''' Deletes and rewrites the file with only the License line, so any other keys that
    ''' LoadSettings skipped are not kept.
    ''' </summary>
    Public Sub SaveSettings()

        Dim APPPath As String = GetAPP_Path()
        Dim Sfile As String = APPPath & "\MRmlSettings"

        If File.Exists(Sfile) = True Then File.Delete(Sfile)


        Dim SW_ms As New StreamWriter(Sfile)

        SW_ms.WriteLine("License" & "|" & STR_License)

        SW_ms.Close()

    End Sub

End Class
