' Loads Direct3D Mobile textures from image files in a Data folder next to the running assembly,
' or from in-memory bitmaps re-encoded into a stream. GetAPP_Path supplies the base directory for
' every file loader. The four loaders that take a size pass pure opaque green as the color key, so
' pixels of exactly that color become transparent black in the texture.
Imports Microsoft.WindowsMobile.DirectX.Direct3D

Module MRLib

    Public Function GetAPP_Path() As String
        ' CodeBase is a URI; LocalPath turns it into a file path, and GetDirectoryName drops the
        ' assembly's file name.
        Return IO.Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)
    End Function

    Public Function Load_Textures(ByVal XDevice As Device, ByVal str1 As String) As Texture
        Dim percorso As String = GetAPP_Path() + "\Data\"
        Return TextureLoader.FromFile(XDevice, percorso + str1)
    End Function

    Public Function Load_Texture_X(ByVal XDEvice As Device, ByVal str1 As String, ByVal w1 As Integer, ByVal h1 As Integer) As Texture
        Dim colKey As Color = Color.FromArgb(0, 255, 0)
        ' This is the same call as Load_Trans_Texture, except that it passes a raw usage value of
        ' 128 instead of Usage.None.
        Return TextureLoader.FromFile(XDEvice, GetAPP_Path() + "\data\" + str1, w1, h1, -1, CType(128, Usage), Format.Unknown, Pool.Managed, Filter.None, Filter.None, colKey.ToArgb())
    End Function

    Public Function Load_Trans_Texture(ByVal XDEvice As Device, ByVal str1 As String, ByVal w1 As Integer, ByVal h1 As Integer) As Texture
        Dim colKey As Color = Color.FromArgb(0, 255, 0)
        Return TextureLoader.FromFile(XDEvice, GetAPP_Path() + "\data\" + str1, w1, h1, -1, Usage.None, Format.Unknown, Pool.Managed, Filter.None, Filter.None, colKey.ToArgb())
    End Function

    ''' <summary>
    ''' The bitmap is re-encoded in im1 before loading.
    ''' </summary>
    Public Function Load_Texture_Stream(ByVal Xdevice As Device, ByVal img As Bitmap, ByVal w1 As Integer, ByVal h1 As Integer, ByVal im1 As Imaging.ImageFormat) As Texture
        Dim colKey As Color = Color.FromArgb(0, 255, 0)
        Dim ms As New IO.MemoryStream()
        img.Save(ms, im1)
        ' Save leaves the stream positioned at its end, so rewinding it lets FromStream read the
        ' encoded image from the start.
        ms.Position = 0
        Return TextureLoader.FromStream(Xdevice, ms, CInt(ms.Length), w1, h1, 0, Usage.None, Format.Unknown, Pool.Managed, Filter.None, Filter.None, colKey.ToArgb())
    End Function

    ''' <summary>
    ''' This passes exactly the same arguments as Load_Texture_Stream, so the green color key is its
    ''' only source of transparency too.
    ''' </summary>
    Public Function Load_Texture_Stream_Transparent(ByVal Xdevice As Device, ByVal img As Bitmap, ByVal w1 As Integer, ByVal h1 As Integer, ByVal im1 As Imaging.ImageFormat) As Texture
        Dim colKey As Color = Color.FromArgb(0, 255, 0)
        Dim ms As New IO.MemoryStream()
        img.Save(ms, im1)
        ms.Position = 0
        Return TextureLoader.FromStream(Xdevice, ms, CInt(ms.Length), w1, h1, 0, Usage.None, Format.Unknown, Pool.Managed, Filter.None, Filter.None, colKey.ToArgb())
    End Function

End Module
