''' <summary>
''' Holds one enemy that flies along a heading (ang) and steers toward a destination (XDes/yDes).
''' MoveEnemy picks a target by alien type and calls MoveEnemy_Follow. That method first advances
''' the enemy through MoveNow, then works out the bearing to the destination and turns ang by 5 to 8
''' degrees toward it along the shorter arc. Within 50 px it chooses a new destination. A nonzero
''' dead freezes movement and counts down to hiding the enemy. Set_Alien_type sets both the type and
''' the starting Shield.
''' </summary>
Class Enemy_Info

    Public X As Integer ' X
    Public Y As Integer ' Y
    ''' <summary>
    ''' The bearing in degrees from the enemy to XDes/yDes, recomputed on each MoveEnemy_Follow call
    ''' and compared against the actual heading ang.
    ''' </summary>
    Private angM As Integer ' Angle of Enemy
    ''' <summary>
    ''' Base turn step in degrees per call, to which MoveEnemy_Follow adds up to 3 more at random.
    ''' </summary>
    Public angMove As Integer
    Public speed As Integer
    Public XDes As Integer
    Public yDes As Integer
    Private Type_Alien As Integer
    Public Shield As Integer
    ''' <summary>
    ''' When nonzero, MoveNow decrements it once per call instead of moving, and hides the enemy
    ''' when it drops below 1.
    ''' </summary>
    Public dead As Integer
    Private angZ As Integer
    Public Property ang() As Integer
        Get
            Return angZ
        End Get
        Set(ByVal Value As Integer)
            angZ = Value
            ' The wrap is applied once, so -10 becomes 350 and 365 becomes 5.
            If angZ < 0 Then
                angZ = 360 + angZ
            End If
            If angZ >= 360 Then
                angZ = angZ - 360
            End If
        End Set
    End Property
    Public Sub New()
        angMove = 5
        X = 0
        Y = 0
        Type_Alien = 0
        speed = 1
        ' Rnd() is in [0,1), so the first destination lies within 0..480 by 0..640 after rounding
        ' to Integer.
        XDes = Rnd() * 480
        yDes = Rnd() * 640
        dead = 0
    End Sub
    Private Visib1 As Boolean
    Public Property Visible As Boolean
        Get
            Return Visib1
        End Get
        Set(ByVal Value As Boolean)
            Visib1 = Value
        End Set
    End Property
    ''' <summary>
    ''' The player position passed here steers nothing directly. MoveEnemy_Follow heads for
    ''' XDes/yDes, and only type 2 copies xnav/ynav into them on arrival. Type 0 sweeps lane by
    ''' lane: on arrival it heads for the other side (0 or 420) on a lane 20 px lower.
    ''' </summary>
    Public Sub MoveEnemy(ByVal xnav As Integer, ByVal ynav As Integer)
        Select Case Type_Alien
            Case 0
                If XDes < 30 Then
                    MoveEnemy_Follow(420, yDes)
                Else
                    MoveEnemy_Follow(0, yDes)

                End If
            Case 1
                MoveEnemy_Follow(xnav, ynav)
            Case 2
                MoveEnemy_Follow(xnav, ynav)
            Case 3
                If yDes < 30 Then
                    MoveEnemy_Follow(xnav, ynav)
                Else
                    MoveEnemy_Follow(0, ynav)
                End If
            Case 4
                If yDes < 30 Then
                    MoveEnemy_Follow(xnav, ynav)
                Else
                    MoveEnemy_Follow(0, ynav)
                End If

        End Select
    End Sub
    Public Sub MoveBase()
        ' Scrolls straight down by speed without touching X. Past 640 it hides the enemy and
        ' restores Shield to 2, leaving Y for the caller to reposition.
        Y += speed
        If Y > 640 Then
            ResetBase()
        End If
    End Sub
    Public Sub ResetBase()
        Visible = False
        Shield = 2
        dead = 0
    End Sub
    Private Sub MoveNow()
        Dim ang1, dx, dy As Double
        If dead = 0 Then
            If speed > 0 Then
                ' Converts degrees to radians, where 0 points along +X and 90 along +Y. With ang
                ' 90 and speed 3, dx is 0 and dy is 3. Fractional steps are rounded when added to
                ' the Integer X and Y.
                ang1 = ang * (Math.PI / 180)
                dx = Math.Cos(ang1) * speed
                dy = Math.Sin(ang1) * speed
                X += dx
                Y += dy
            End If
        Else
            dead -= 1
            If dead < 1 Then Visible = False
        End If
    End Sub
    Public Sub MoveEnemy_Follow(ByVal xnav As Integer, ByVal ynav As Integer)   ' Xnav, Ynav = X,y player
        Dim xd As Double
        Dim yd As Double
        Dim dist As Double
        Dim angRad As Double
        Dim b1, b2 As Integer
        Try
            ' The enemy moves along its old heading before the turn below is computed, so each
            ' turn takes effect on the next call.
            MoveNow()
            xd = XDes - X                               ' get to go X
            yd = yDes - Y                             ' get to Go Y
            dist = Math.Sqrt(xd * xd + yd * yd)
            ' Asin alone only yields -90..90 degrees, so the quadrant tests below extend it to a
            ' full circle. If dist is 0, the result is NaN and converting it to the Integer angM
            ' throws. The Catch swallows that, leaving heading and destination unchanged for the
            ' call.
            angRad = Math.Asin(yd / dist)               ' get angle alien / player
            angM = (angRad / (Math.PI / 2)) * 90
            ' Example with the destination below and to the left: X 100, Y 100, dest 50,130. Then
            ' xd is -50, yd is 30, asin gives about 31, and angM becomes 90 + 59 = 149. The cosine
            ' and sine of 149 point toward (-50,30) as required.
            If Y < yDes Then
                If X <= XDes Then
                    angM = angM
                Else
                    angM = 90 + (90 - angM)
                End If
            Else
                ' Here yd is zero or negative, so angM is zero or negative. For the destination up
                ' and to the left (xd -40, yd -30), asin gives -37 and angM becomes 217. Up and to
                ' the right gives 360 + angM, so -37 becomes 323.
                If X >= XDes Then
                    angM = 180 + Math.Abs(angM)
                Else
                    angM = 270 + (90 + angM)
                End If
            End If


            ' now look where shut to go 
            If ang > angM Then
                ' b1 and b2 are the two arcs between heading and bearing, and the turn goes along
                ' the shorter one. With ang 350 and angM 10, b1 is 340 and b2 is 20, so ang
                ' increases and the setter wraps it past 360.
                b1 = ang - angM
                b2 = angM + 360 - ang
                If b1 < b2 Then
                    ang -= angMove + Rnd() * 3
                Else
                    ang += angMove + Rnd() * 3
                End If
            Else
                b1 = angM - ang
                b2 = ang + 360 - angM
                If b2 < b1 Then
                    ang -= angMove + Rnd() * 3
                Else
                    ang += angMove + Rnd() * 3
                End If
            End If

            ' Check if Enemy in position
            If dist < 50 Then
                ' move unil at  end screen 
                If Type_Alien = 0 Then
                    ' For type 0, xnav is the 0 or 420 edge chosen in MoveEnemy. The lane then
                    ' drops 20 px, and past 580 it returns to 40.
                    XDes = xnav
                    yDes = yDes + 20
                    If yDes > 580 Then yDes = 40
                ElseIf Type_Alien = 2 Then
                    XDes = xnav
                    yDes = ynav
                Else
                    ' All other types pick a fresh random point, the same as the constructor does.
                    XDes = Rnd() * 480
                    yDes = Rnd() * 640
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Get_Alien_type_movex As Integer
    Public Property Get_Alien_type_move() As Integer
        Get
            Return Get_Alien_type_movex
        End Get
        Set(ByVal Value As Integer)
            Get_Alien_type_movex = Value
        End Set
    End Property

    Public Function Get_Alien_type() As Integer
        Return Type_Alien
    End Function
    Public Sub Set_Alien_type(ByVal num_alien As Integer)
        Type_Alien = num_alien
        ' The shield grows with the type, so type 3 gets 6 and type 0 gets 0.
        Shield = num_alien * 2
    End Sub

End Class
