' Stand-in for the managed Direct3D Mobile API of Windows Mobile (Microsoft.WindowsMobile.DirectX.Direct3D):
' a sprite draws textures straight into its device's back buffer, and the font draws text there.

Namespace Microsoft.WindowsMobile.DirectX.Direct3D

    <Flags()> Public Enum SpriteFlags
        AlphaBlend = 16
    End Enum

    <Flags()> Public Enum DrawTextFormat
        Left = 0
        Center = 1
        VerticalCenter = 4
    End Enum

    Public Class Sprite
        Private ReadOnly Owner As Device

        Public Sub New(ByVal device As Device)
            Owner = device
        End Sub

        ''' <summary>
        ''' Begin and End do nothing here, and their flags are ignored. Direct3D batches the sprites
        ''' drawn between the two calls and renders them at End, but in this stub each Draw paints
        ''' into the back buffer at once.
        ''' </summary>
        Public Sub Begin(ByVal flags As SpriteFlags)
        End Sub

        Public Sub [End]()
        End Sub

        ''' <summary>
        ''' Draws the whole texture with its point center at position. The colour tints nothing.
        ''' </summary>
        Public Sub Draw(ByVal srcTexture As Texture, ByVal center As Vector3, ByVal position As Vector3, ByVal color As Integer)
            Draw(srcTexture, New Rectangle(0, 0, srcTexture.Image.Width, srcTexture.Image.Height), center, position, color)
        End Sub

        Public Sub Draw(ByVal srcTexture As Texture, ByVal srcRectangle As Rectangle, ByVal center As Vector3, ByVal position As Vector3, ByVal color As Integer)
            Dim place As New Rectangle(CInt(position.X - center.X), CInt(position.Y - center.Y), srcRectangle.Width, srcRectangle.Height)
            Owner.Surface.DrawImage(srcTexture.Image, place, srcRectangle, GraphicsUnit.Pixel)
        End Sub
    End Class

    Public Class Font
        Implements IDisposable

        Private ReadOnly Owner As Device
        Private ReadOnly Face As System.Drawing.Font

        Public Sub New(ByVal device As Device, ByVal font As System.Drawing.Font)
            Owner = device
            Face = font
        End Sub

        Public Sub DrawText(ByVal sprite As Sprite, ByVal text As String, ByVal rect As Rectangle, ByVal format As DrawTextFormat, ByVal color As Color)
            Using layout As New StringFormat(), brush As New SolidBrush(color)
                If (format And DrawTextFormat.Center) <> 0 Then layout.Alignment = StringAlignment.Center
                If (format And DrawTextFormat.VerticalCenter) <> 0 Then layout.LineAlignment = StringAlignment.Center
                Owner.Surface.DrawString(text, Face, brush, rect, layout)
            End Using
        End Sub

        Public Sub DrawText(ByVal sprite As Sprite, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal color As Color)
            Using brush As New SolidBrush(color)
                Owner.Surface.DrawString(text, Face, brush, x, y)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Face.Dispose()
        End Sub
    End Class

End Namespace
