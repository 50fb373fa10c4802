''' <summary>
''' Holds one bomb's position, per-tick speed, state flag, owner and type. SetBomb arms it by
''' setting position, speeds and type and switching State to 1. Move then steps it once per call,
''' but only while State is 1. Once it leaves the band x -20..500 and y -20..680, Move switches it
''' off and clears possessor to -1, so the caller can reuse the instance.
''' </summary>
Class Bombs_Class
    Private Xb As Integer
    Private Yb As Integer
    Private SpeedX As Integer
    Private SpeedY As Integer
    Private State1 As Integer
    Private Possess1 As Integer
    Private type1 As Integer
    Public Property x() As Integer
        Get
            Return Xb
        End Get
        Set(ByVal Value As Integer)
            Xb = Value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return Yb
        End Get
        Set(ByVal Value As Integer)
            Yb = Value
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
            ' The speeds are subtracted, so a positive spy moves the bomb toward smaller Y. For
            ' example, Yb 300 with SpeedY 5 becomes 295.
            Xb = Xb - SpeedX
            Yb = Yb - SpeedY
            If Y < -20 Then State1 = 0
            If x < -20 Then State1 = 0
            If x > 500 Then State1 = 0
            If Y > 680 Then State1 = 0
            ' SetBomb never writes possessor, so the owner has to be assigned separately after
            ' arming.
            If State1 = 0 Then possessor = -1
        End If
    End Sub
    Public Sub SetBomb(ByVal x1 As Integer, ByVal y1 As Integer, ByVal spx As Integer, ByVal spy As Integer, ByVal tp As Integer)
        Xb = x1
        Yb = y1
        State1 = 1
        SpeedX = spx
        SpeedY = spy
        Type = tp
    End Sub
    Public Property possessor() As Integer
        Get
            Return Possess1
        End Get
        Set(ByVal Value As Integer)
            Possess1 = Value
        End Set
    End Property
    Public Property Type() As Integer
        Get
            Return type1
        End Get
        Set(ByVal Value As Integer)
            type1 = Value
        End Set
    End Property
End Class
