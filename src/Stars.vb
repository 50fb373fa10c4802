''' <summary>
''' Holds one background star. The constructor scatters it at a random height, while reset respawns
''' it just above the top at x 0..460. Both draw a speed of 1 to 11, rounded.
''' </summary>
Class Stars

    Public x As Integer
    Public y As Integer
    Public speed As Integer
    Public Sub New()
        reset()
        y = Rnd() * 640
    End Sub
    Public Sub reset()
        x = Rnd() * 460
        y = -20
        speed = 1 + Rnd() * 10
    End Sub

End Class
