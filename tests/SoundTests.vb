''' <summary>
''' Passes only if no call throws while playing two named embedded WAV resources and then, after
''' Sound_Load, indexed sounds zero through five.
''' </summary>
Public Class SoundTests

    <Fact>
    Public Sub EveryEmbeddedWavTheCodeNamesMakesASoundThatPlays()
        Dim g As New Game_Structure()
        For Each name As String In {"MR_SpaceBR1.Menu_ufo_x.wav", "MR_SpaceBR1.Menu_blurp_x.wav"}
            g.Sound_Load_Assembly(name).Play()
        Next
        g.Sound_Load()
        For i As Integer = 0 To 5
            g.Sound_Play(i)
        Next
    End Sub

End Class
