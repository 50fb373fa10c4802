''' <summary>
''' Starts the program at its menu and checks each menu screen through taps at fixed points: the
''' buttons sliding in, the score list, the information text, the license keypad, the trial expiry
''' and Exit. State is read by reflection from fields such as MainScreen and MRB, and from the Score
''' and MRmlSettings files. The trial test also writes a registry value and removes it when done.
''' The Exit test alone runs the real Main and its message loop.
''' </summary>
Public Class MenuTests
    Inherits ProgramFiles

    <Fact>
    Public Sub Start_ShowsTheMenuSlidingInWithTheTrialLine()
        ' StartMenu(1) renders one frame, leaving the first button at -190 and the second at 380,
        ' on either side of the screen. Nineteen more frames, 20 in all, bring all four buttons to
        ' X 95 and make them visible.
        Dim frm As SpaceBr1 = StartMenu(1)
        Dim buttons() As MRSpaceBR1_Main.MRButton = CType(Field(frm, "MRB"), MRSpaceBR1_Main.MRButton())
        Assert.Equal(-190, buttons(0).X)
        Assert.Equal(380, buttons(1).X)
        Render(frm, 19)
        For i As Integer = 0 To 3
            Assert.Equal(95, buttons(i).X)
            Assert.True(buttons(i).visible)
        Next
        ' On a fresh trial, Check_shareware gives 1 and a line is drawn between y 100 and 130.
        Assert.Equal(1, Check_shareware())
        Assert.True(WhitePixels(frm, New Rectangle(0, 100, 480, 30)) > 0)
    End Sub

    <Fact>
    Public Sub Scores_ListsTenRowsHighestFirstAndBackReturns()
        ' The scores are (i*7) Mod 13 times 100 for i from 1 to 12, giving each of 100 to 1200
        ' once. The highest, 1200, comes from i = 11 (77 Mod 13 = 12), so the top row has level
        ' 11.
        IO.File.WriteAllLines(ScoreFile, Enumerable.Range(1, 12).Select(Function(i) $"2026-12-{i:00}|{((i * 7) Mod 13) * 100}|{i}"))
        Dim frm As SpaceBr1 = StartMenu()
        Tap(frm, 240, 295)
        Assert.Equal(2, Field(frm, "MainScreen"))
        Assert.Equal({1200, 1100, 1000, 900, 800, 700, 600, 500, 400, 300, 200, 100}, SCor.Select(Function(s) CInt(s.Punti)))
        Assert.Equal(11, SCor(0).Level)
        ' The band at y 519 for row ten has text and the band at y 549 has none, although SCor
        ' holds all 12 scores.
        Assert.True(WhitePixels(frm, New Rectangle(89, 519, 300, 20)) > 0)
        Assert.Equal(0, WhitePixels(frm, New Rectangle(89, 549, 300, 20)))
        ' The tap at (20,600) is Back on this screen.
        Tap(frm, 20, 600)
        Assert.Equal(0, Field(frm, "MainScreen"))

        ' With the Score file emptied, reopening the list leaves the device in place. Saving one
        ' score of 700 at level 2 then writes exactly one line.
        IO.File.WriteAllText(ScoreFile, "")
        Render(frm, 20)
        Tap(frm, 240, 295)
        Assert.NotNull(Field(frm, "MRDevice"))
        ADDCheckScore(700, 2)
        Save_Score()
        Assert.EndsWith("|700|2", IO.File.ReadAllLines(ScoreFile).Single())
    End Sub

    <Fact>
    Public Sub Information_ShowsTheTextAndBackReturns()
        Dim frm As SpaceBr1 = StartMenu()
        Tap(frm, 240, 405)
        Assert.Equal(3, Field(frm, "MainScreen"))
        Assert.False(String.IsNullOrEmpty(MR_SpaceBR1.My.Resources.String_Information))
        Assert.True(WhitePixels(frm, New Rectangle(0, 200, 480, 100)) > 0)
        Tap(frm, 20, 600)
        Assert.Equal(0, Field(frm, "MainScreen"))
    End Sub

    ''' <summary>
    ''' The keypad has six columns 65 px apart from x 70 and rows 60 px apart from y 290. Index 10
    ''' is column 4 of row 1, at (330,350); index 23 is column 5 of row 3, at (395,470).
    ''' </summary>
    Private Sub TapKey(ByVal frm As SpaceBr1, ByVal index As Integer)
        Tap(frm, 70 + (index Mod 6) * 65, 290 + (index \ 6) * 60)
    End Sub

    <Fact>
    Public Sub License_KeypadTypesCancelsCapsSavesAndIsReadBack()
        Dim frm As SpaceBr1 = StartMenu()
        Tap(frm, 240, 515)
        Assert.Equal(4, Field(frm, "MainScreen"))
        ' Key 0 types 0 and key 10 types A, and the tap at (70,540) removes the last character.
        TapKey(frm, 0)
        TapKey(frm, 10)
        Assert.Equal("0A", STR_License)
        Tap(frm, 70, 540)
        Assert.Equal("0", STR_License)
        ' Fifteen taps of key 23 add only 13 N, so the license stops at 14 characters.
        For i As Integer = 1 To 15
            TapKey(frm, 23)
        Next
        Dim typed As String = "0" & New String("N"c, 13)
        Assert.Equal(typed, STR_License)
        ' The tap at (370,540) saves the key as a single License line in MRmlSettings and returns
        ' to the menu.
        Tap(frm, 370, 540)
        Assert.Equal(0, Field(frm, "MainScreen"))
        Assert.Equal({"License|" & typed}, IO.File.ReadAllLines(SettingsFile))

        ' Clearing STR_License and starting again shows that the key is read back from the file;
        ' with it, button 3 is visible.
        STR_License = ""
        Dim again As SpaceBr1 = StartMenu()
        Assert.Equal(typed, STR_License)
        Assert.Equal(1, Check_shareware())
        Assert.True(CType(Field(again, "MRB"), MRSpaceBR1_Main.MRButton())(3).visible)
        Assert.True(WhitePixels(again, New Rectangle(0, 100, 480, 30)) > 0)
    End Sub

    <Fact>
    Public Sub Trial_FirstDayPlaysThenExpiresAndNewGameOpensTheKeypad()
        Dim frm As SpaceBr1 = StartMenu()
        ' The first start has written today's date into the value MRSbr1 under the LocalMachine
        ' key that the test opens.
        Dim store As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Microsoft", True)
        Assert.Equal(Date.Today, CDate(store.GetValue("MRSbr1")))
        Assert.Equal(1, Check_shareware())
        Tap(frm, 240, 185)
        Assert.Equal(5, Field(frm, "MainScreen"))
        Assert.NotNull(Game(frm))

        ' With the date two days back the trial has expired: Check_shareware gives 0, and NEW GAME
        ' opens the keypad screen (4) without a game. The value is deleted afterward, so the next
        ' start begins a fresh trial.
        store.SetValue("MRSbr1", Date.Today.AddDays(-2))
        Try
            Dim expired As SpaceBr1 = StartMenu()
            Assert.Equal(0, Check_shareware())
            Assert.True(WhitePixels(expired, New Rectangle(0, 100, 480, 30)) > 0)
            Tap(expired, 240, 185)
            Assert.Equal(4, Field(expired, "MainScreen"))
            Assert.Null(Game(expired))
        Finally
            store.DeleteValue("MRSbr1")
        End Try
    End Sub

    <Fact>
    Public Sub Exit_EndsTheProgram()
        Dim started As SpaceBr1 = Nothing
        ' Main runs the message loop. At the first idle moment with the form open, the handler
        ' taps Exit once, and the started check blocks repeat taps. After Main returns, the device
        ' is gone and the timer is stopped.
        Dim tapExit As EventHandler = Sub()
                                          If Application.OpenForms.Count = 0 OrElse started IsNot Nothing Then Return
                                          started = CType(Application.OpenForms(0), SpaceBr1)
                                          Tap(started, 20, 600)
                                      End Sub
        AddHandler Application.Idle, tapExit
        Try
            MRSpaceBR1_Main.Main()
        Finally
            RemoveHandler Application.Idle, tapExit
        End Try
        Assert.NotNull(started)
        Assert.Null(Field(started, "MRDevice"))
        Assert.False(started.Timer1.Enabled)
    End Sub

End Class
