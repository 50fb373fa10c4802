' Stand-in for the managed Direct3D Mobile API of Windows Mobile (Microsoft.WindowsMobile.DirectX.Direct3D):
' a texture is a bitmap, decoded by TextureLoader with System.Drawing.

Namespace Microsoft.WindowsMobile.DirectX.Direct3D

    Public Enum Usage
        None = 0
    End Enum

    Public Enum Format
        Unknown = 0
    End Enum

    Public Enum Pool
        Managed = 1
    End Enum

    Public Enum Filter
        None = 1
    End Enum

    Public Class Texture
        Implements IDisposable

        Friend ReadOnly Image As Bitmap

        Friend Sub New(ByVal image As Bitmap)
            Me.Image = image
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Image.Dispose()
        End Sub
    End Class

    Public NotInheritable Class TextureLoader

        Private Sub New()
        End Sub

        Public Shared Function FromFile(ByVal device As Device, ByVal srcFile As String) As Texture
            Using data As IO.Stream = IO.File.OpenRead(srcFile)
                Return Load(data, 0, 0, 0)
            End Using
        End Function

        Public Shared Function FromFile(ByVal device As Device, ByVal srcFile As String, ByVal width As Integer, ByVal height As Integer, ByVal mipLevels As Integer, ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool, ByVal filter As Filter, ByVal mipFilter As Filter, ByVal colorKey As Integer) As Texture
            Using data As IO.Stream = IO.File.OpenRead(srcFile)
                Return Load(data, width, height, colorKey)
            End Using
        End Function

        ''' <summary>
        ''' This stub ignores readBytes, mipLevels, usage, format, pool and both filters. The Bitmap
        ''' decodes from the stream's current position onward, whereas Direct3D reads only readBytes
        ''' bytes.
        ''' </summary>
        Public Shared Function FromStream(ByVal device As Device, ByVal stream As IO.Stream, ByVal readBytes As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mipLevels As Integer, ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool, ByVal filter As Filter, ByVal mipFilter As Filter, ByVal colorKey As Integer) As Texture
            Return Load(stream, width, height, colorKey)
        End Function

        ''' <summary>
        ''' Decodes the image at width x height (its own size where either is 0) with no filtering,
        ''' then makes the pixels of the colour key transparent; a key of 0 keys nothing.
        ''' </summary>
        Private Shared Function Load(ByVal data As IO.Stream, ByVal width As Integer, ByVal height As Integer, ByVal colorKey As Integer) As Texture
            Using source As New Bitmap(data)
                If width <= 0 Or height <= 0 Then
                    width = source.Width
                    height = source.Height
                End If
                Dim image As New Bitmap(width, height, Imaging.PixelFormat.Format32bppArgb)
                Using surface As Graphics = Graphics.FromImage(image)
                    surface.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                    surface.DrawImage(source, 0, 0, width, height)
                End Using
                If colorKey <> 0 Then image.MakeTransparent(Color.FromArgb(colorKey))
                Return New Texture(image)
            End Using
        End Function
    End Class

End Namespace
