' Stand-in for the managed Direct3D Mobile API of Windows Mobile (Microsoft.WindowsMobile.DirectX):
' only the members that SpaceBR1 calls. It draws with System.Drawing; see Device.vb.

Namespace Microsoft.WindowsMobile.DirectX

    ''' <summary>
    ''' A point; sprites use X and Y as pixels on the back buffer.
    ''' </summary>
    Public Structure Vector3
        Public X As Single
        Public Y As Single
        Public Z As Single

        Public Shared ReadOnly Empty As Vector3

        Public Sub New(ByVal valueX As Single, ByVal valueY As Single, ByVal valueZ As Single)
            X = valueX
            Y = valueY
            Z = valueZ
        End Sub
    End Structure

End Namespace
