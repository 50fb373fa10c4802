' Stand-in for the managed Direct3D Mobile API of Windows Mobile (Microsoft.WindowsMobile.DirectX.Direct3D):
' only the members that SpaceBR1 calls. The device keeps one back-buffer bitmap the size of its
' window's client area; Clear, Sprite and Font draw into it with System.Drawing and Present paints
' it onto the window at the phone's pace of one frame per refresh of a 60 Hz screen. Render states
' are kept but change nothing.

Namespace Microsoft.WindowsMobile.DirectX.Direct3D

    Public Enum DeviceType
        [Default] = 0
    End Enum

    <Flags()> Public Enum CreateFlags
        None = 0
    End Enum

    Public Enum SwapEffect
        Discard = 1
    End Enum

    Public Enum DepthFormat
        Unknown = 0
    End Enum

    <Flags()> Public Enum ClearFlags
        Target = 1
    End Enum

    Public Enum Blend
        SourceAlpha = 5
        InvSourceAlpha = 6
    End Enum

    Public Enum Cull
        None = 1
    End Enum

    Public Class PresentParameters
        Public Windowed As Boolean
        Public SwapEffect As SwapEffect
        Public EnableAutoDepthStencil As Boolean
        Public AutoDepthStencilFormat As DepthFormat
    End Class

    Public Class RenderStateManager
        Public SourceBlend As Blend
        Public DestinationBlend As Blend
        Public AlphaBlendEnable As Boolean
        Public CullMode As Cull
    End Class

    Public Class Device
        Implements IDisposable

        Public ReadOnly RenderState As New RenderStateManager()

        ''' <summary>
        ''' Raised when the window's size changes and the back buffer is made anew.
        ''' </summary>
        Public Event DeviceReset As EventHandler

        Private ReadOnly RenderWindow As Control
        Private BackBuffer As Bitmap
        Private Shared ReadOnly RefreshPeriod As TimeSpan = TimeSpan.FromTicks(TimeSpan.TicksPerSecond \ 60)
        Private ReadOnly SinceLastPresent As Stopwatch = Stopwatch.StartNew()
        Friend Surface As Graphics

        Public Sub New(ByVal adapter As Integer, ByVal renderType As DeviceType, ByVal renderWindow As Control, ByVal behaviorFlags As CreateFlags, ByVal presentationParameters As PresentParameters)
            Me.RenderWindow = renderWindow
            NewBackBuffer()
            AddHandler renderWindow.Resize, AddressOf RenderWindow_Resize
            ActionKey.Attach(renderWindow)
        End Sub

        Private Sub NewBackBuffer()
            If Surface IsNot Nothing Then
                Surface.Dispose()
                BackBuffer.Dispose()
            End If
            BackBuffer = New Bitmap(Math.Max(1, RenderWindow.ClientSize.Width), Math.Max(1, RenderWindow.ClientSize.Height))
            Surface = Graphics.FromImage(BackBuffer)
        End Sub

        Private Sub RenderWindow_Resize(ByVal sender As Object, ByVal e As EventArgs)
            NewBackBuffer()
            RaiseEvent DeviceReset(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginScene()
        End Sub

        Public Sub EndScene()
        End Sub

        Public Sub Clear(ByVal flags As ClearFlags, ByVal color As Color, ByVal zdepth As Single, ByVal stencil As Integer)
            Surface.Clear(color)
        End Sub

        ''' <summary>
        ''' Like the default presentation interval, waits for the screen's next refresh: at most 60
        ''' Presents a second, and no wait when the frame took longer than one refresh.
        ''' </summary>
        Public Sub Present()
            Dim wait As TimeSpan = RefreshPeriod - SinceLastPresent.Elapsed
            If wait > TimeSpan.Zero Then Threading.Thread.Sleep(wait)
            SinceLastPresent.Restart()
            Using windowGraphics As Graphics = RenderWindow.CreateGraphics()
                windowGraphics.DrawImage(BackBuffer, 0, 0, BackBuffer.Width, BackBuffer.Height)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveHandler RenderWindow.Resize, AddressOf RenderWindow_Resize
            ActionKey.Detach(RenderWindow)
            Surface.Dispose()
            BackBuffer.Dispose()
        End Sub
    End Class

End Namespace
