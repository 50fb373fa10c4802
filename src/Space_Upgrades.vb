''' <summary>
''' Holds one upgrade that drifts across the screen. SetNew places it, sets its type and speeds, and
''' switches State to 1. Move only acts while State is 1: it subtracts SpeedX from X and adds SpeedY
''' to Y, so a positive spy falls downward. This differs from bombs.
''' </summary>
Class Space_Upgrades

    Private X1 As Integer
    Private Y1 As Integer

    Private TYPEx As Integer
    Private State1 As Integer
    Private SpeedX As Integer
    Private SpeedY As Integer
    Public Property X() As Integer
        Get
            Return X1
        End Get
        Set(ByVal Value As Integer)
            X1 = Value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return Y1
        End Get
        Set(ByVal Value As Integer)
            Y1 = Value
        End Set
    End Property
    Public Property Type() As Integer
        Get
            Return TYPEx
        End Get
        Set(ByVal Value As Integer)
            TYPEx = Value
        End Set
    End Property
    Public Property State() As Integer
        Get
            Return State1
        End Get
        Set(ByVal Value As Integer)
            State1 = Value
        End Set
    End Property
    Public Sub Move()
        If State1 = 1 Then
            X1 = X1 - SpeedX
            Y1 = Y1 + SpeedY
            ' Leaving the band x -20..500 by y -20..680 switches the upgrade off, and SetNew can
            ' then reuse it.
            If Y < -20 Then State1 = 0
            If X < -20 Then State1 = 0
            If X > 500 Then State1 = 0
            If Y > 680 Then State1 = 0
        End If
    End Sub
    Public Sub SetNew(ByVal xa As Integer, ByVal ya As Integer, ByVal spx As Integer, ByVal spy As Integer, ByVal type1 As Integer)
        Y1 = ya
        X1 = xa
        TYPEx = type1
        SpeedX = spx
        SpeedY = spy
        State1 = 1
    End Sub
End Class
