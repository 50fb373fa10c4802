' Starts the program. The SpaceBr1 form is built, and its message loop runs only if
' InitializeGraphics reports success; otherwise a message box is shown and Main returns. MRButton
' keeps a rectangle and a visibility flag. Its X, y, width and Height line up with the xa, ya, w1
' and h1 parameters of MR_CheckRect.
Option Explicit On

Module MRSpaceBR1_Main
    Public Sub Main()
        Dim frm As New SpaceBr1()

        ' On failure, Application.Run is never reached, so no window loop starts without a working
        ' graphics setup.
        If (frm.InitializeGraphics() = False) Then ' Initialize Direct3D
            MessageBox.Show("Could not initialize Direct3D.")
        Else
            Application.Run(frm)
        End If
    End Sub
    ''' <summary>
    ''' Holds only bounds and visibility, with no drawing or input handling of its own.
    ''' </summary>
    Public Class MRButton
        Private vis As Boolean
        Private x1 As Integer
        Private y1 As Integer
        Private w1 As Integer
        Private h1 As Integer

        ''' <summary>
        ''' A new button starts visible at the origin with zero size. X and y are set through their
        ''' properties and the size through the fields, with the same effect.
        ''' </summary>
        Public Sub New()
            vis = True
            X = 0
            y = 0
            w1 = 0
            h1 = 0

        End Sub
        Public Property visible() As Boolean
            Get
                Return vis
            End Get
            Set(ByVal Value As Boolean)
                vis = Value
            End Set
        End Property
        Public Property X() As Integer
            Get
                Return x1
            End Get
            Set(ByVal Value As Integer)
                x1 = Value
            End Set
        End Property
        Public Property y() As Integer
            Get
                Return y1
            End Get
            Set(ByVal Value As Integer)
                y1 = Value
            End Set
        End Property
        Public Property width() As Integer
            Get
                Return w1
            End Get
            Set(ByVal Value As Integer)
                w1 = Value
            End Set
        End Property
        Public Property Height() As Integer
            Get
                Return h1
            End Get
            Set(ByVal Value As Integer)
                h1 = Value
            End Set
        End Property
        ''' <summary>
        ''' Sets position, size and visibility in one call, replacing all five values at once.
        ''' </summary>
        Public Sub SetButton(ByVal xa As Integer, ByVal ya As Integer, ByVal wa As Integer, ByVal ha As Integer, ByVal va As Boolean)
            X = xa
            y = ya
            w1 = wa
            h1 = ha
            vis = va
        End Sub

    End Class

End Module
