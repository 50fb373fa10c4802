''' <summary>
''' Builds a boss out of BodyPart pieces, each holding a shield, a position and a State where 1
''' means alive. New and Reset set State to 1. Super_Enemy owns eight named parts plus six Defense
''' parts. Reset gives them shields scaled by a level number. Monster_Move lays them out around X/Y
''' with random jitter. Is_alive reports whether any part still has State 1.
''' </summary>
Class BodyPart
    Private shi1 As Integer
    Private Xen As Integer
    Private Yen As Integer
    Private Statex As Integer
    Public Property shield() As Integer
        Get
            Return shi1
        End Get
        Set(ByVal Value As Integer)
            shi1 = Value
        End Set
    End Property
    Public Property X() As Integer
        Get
            Return Xen
        End Get
        Set(ByVal Value As Integer)
            Xen = Value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return Yen
        End Get
        Set(ByVal Value As Integer)
            Yen = Value
        End Set
    End Property
    Public Property State() As Integer
        Get
            Return Statex
        End Get
        Set(ByVal Value As Integer)
            Statex = Value
        End Set
    End Property
    Public Sub New()
        Statex = 1
    End Sub
    Public Sub Move(ByVal x1 As Integer, ByVal y1 As Integer)
        X = x1
        Y = y1
    End Sub
    Public Sub Reset(ByVal num1 As Integer)
        shield = num1
        Statex = 1
    End Sub
End Class
Class Super_Enemy
    Private Xdesx As Integer
    Private Ydesx As Integer
    Private Xnem As Integer
    Private Ynem As Integer
    Public Head As New BodyPart
    Public Head_mask As New BodyPart
    Public Pancia As New BodyPart
    Public Pancia_mask As New BodyPart
    Public Hand_left As New BodyPart
    Public Hand_right As New BodyPart
    Public Foot_Left As New BodyPart
    Public Foot_Right As New BodyPart
    ''' <summary>
    ''' Declares six elements, indexed 0 to 5. They stay Nothing until New fills them, so Reset,
    ''' Monster_Move and Is_alive depend on the constructor having run.
    ''' </summary>
    Public Defense(5) As BodyPart

    Public Property Xdes() As Integer
        Get
            Return Xdesx
        End Get
        Set(ByVal Value As Integer)
            Xdesx = Value
        End Set
    End Property
    Public Property Ydes() As Integer
        Get
            Return Ydesx
        End Get
        Set(ByVal Value As Integer)
            Ydesx = Value
        End Set
    End Property
    Public Property X() As Integer
        Get
            Return Xnem
        End Get
        Set(ByVal Value As Integer)
            Xnem = Value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return Ynem
        End Get
        Set(ByVal Value As Integer)
            Ynem = Value
        End Set
    End Property
    Public Sub New()

        For i As Integer = 0 To 5
            Defense(i) = New BodyPart
        Next

    End Sub
    ''' <summary>
    ''' Shield scales with num1: Head and Pancia get 3x, Defense 1x and the rest 2x. With num1 = 4:
    ''' Head 12, masks 8, Defense 4.
    ''' </summary>
    Public Sub Reset(ByVal num1 As Integer)

        Head.Reset(num1 * 3)
        Head_mask.Reset(num1 * 2)
        Pancia.Reset(num1 * 3)
        Pancia_mask.Reset(num1 * 2)
        Hand_left.Reset(num1 * 2)
        Hand_right.Reset(num1 * 2)
        Foot_Left.Reset(num1 * 2)
        Foot_Right.Reset(num1 * 2)

        For j As Integer = 0 To 5
            Defense(j).Reset(num1)
        Next
    End Sub
    Public Sub Monster_Move(ByVal Par1 As Integer)
        Dim i As Integer
        ' Each offset lies in -Par1..Par1, so Par1 5 gives -5..5 and Par1 0 gives no jitter. m1 is
        ' shared by the belly and its mask so they stay aligned. m2 is shared by both hands, m3 by
        ' both feet, and m4 by the whole defense row on both axes.
        Dim m1 As Integer = Rnd() * (Par1 * 2) - Par1
        Dim m2 As Integer = Rnd() * (Par1 * 2) - Par1
        Dim m3 As Integer = Rnd() * (Par1 * 2) - Par1
        Dim m4 As Integer = Rnd() * (Par1 * 2) - Par1
        ' The head and its mask sit exactly at X/Y. The other parts are placed below it: belly 75
        ' down, hands 50 to each side and 80 down, feet 40 to each side and 140 down.
        Head.Move(Xnem, Ynem)
        Head_mask.Move(Xnem, Ynem)
        Pancia.Move(Xnem + m1, Ynem + 75)
        Pancia_mask.Move(Xnem + m1, Ynem + 75)
        Hand_left.Move(Xnem - 50 + m2, Ynem + 80)
        Hand_right.Move(Xnem + 50 + m2, Ynem + 80)
        Foot_Left.Move(Xnem - 40 + m3, Ynem + 140)
        Foot_Right.Move(Xnem + 40 + m3, Ynem + 140)
        For i = 0 To 5
            ' Lays the six parts 60 px apart, starting 150 left of X. With X 200 and m4 0, they
            ' sit at x 50, 110, ... 350 and y Y+200.
            Defense(i).X = Xnem - 150 + i * 60 + m4
            Defense(i).Y = Ynem + 200 + m4
        Next

    End Sub
    Private visix As Boolean
    Public Property visible() As Boolean
        Get
            Return visix
        End Get
        Set(ByVal Value As Boolean)
            visix = Value
        End Set
    End Property
    Public Function Is_alive() As Boolean
        Dim i As Integer
        Dim alive_flag As Boolean = False
        ' The boss counts as alive while any of its fourteen parts has State 1. Only when every
        ' part differs from 1 does it return False.
        If Head.State = 1 Then alive_flag = True
        If Head_mask.State = 1 Then alive_flag = True
        If Pancia.State = 1 Then alive_flag = True
        If Pancia_mask.State = 1 Then alive_flag = True
        If Hand_left.State = 1 Then alive_flag = True
        If Hand_right.State = 1 Then alive_flag = True
        If Foot_Left.State = 1 Then alive_flag = True
        If Foot_Right.State = 1 Then alive_flag = True
        For i = 0 To 5
            If Defense(i).State = 1 Then alive_flag = True
        Next
        Is_alive = alive_flag
    End Function
End Class
