' Stand-in for the Action key of a Windows Mobile phone (the centre of its navigation pad), whose
' driver sends VK_F23 together with VK_RETURN on press and on release. Under Mono no X key reaches
' a window as F23, so Enter stands in for the Action key: when Enter goes down or up in the window,
' the window also gets a KeyDown or KeyUp with Keys.F23. The Direct3D device attaches it to the
' window it is handed.

Namespace Microsoft.WindowsMobile.DirectX.Direct3D

    Friend NotInheritable Class ActionKey

        Private Sub New()
        End Sub

        Friend Shared Sub Attach(ByVal window As Control)
            AddHandler window.KeyDown, AddressOf Window_KeyDown
            AddHandler window.KeyUp, AddressOf Window_KeyUp
        End Sub

        Friend Shared Sub Detach(ByVal window As Control)
            RemoveHandler window.KeyDown, AddressOf Window_KeyDown
            RemoveHandler window.KeyUp, AddressOf Window_KeyUp
        End Sub

        Private Shared Sub Window_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyData = Keys.Enter Then SendF23(sender, "OnKeyDown")
        End Sub

        Private Shared Sub Window_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyData = Keys.Enter Then SendF23(sender, "OnKeyUp")
        End Sub

        ''' <summary>
        ''' Raises the window's own key event, as a key message from the phone's driver would.
        ''' </summary>
        Private Shared Sub SendF23(ByVal window As Object, ByVal keyEvent As String)
            GetType(Control).GetMethod(keyEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(window, {New KeyEventArgs(Keys.F23)})
        End Sub

    End Class

End Namespace
