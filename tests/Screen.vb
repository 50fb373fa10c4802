''' <summary>
''' Drives the program as a user does: taps and keys go through the form's own handlers, and the
''' private state and the back buffer that the program drew are read by reflection.
''' </summary>
Module Screen

    Private Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, AnyMember).GetValue(owner)
    End Function

    Public Sub SetField(ByVal owner As Object, ByVal name As String, ByVal value As Object)
        owner.GetType().GetField(name, AnyMember).SetValue(owner, value)
    End Sub

    ''' <summary>
    ''' A started program: the form at the playfield's size with Direct3D initialised and the
    ''' menu drawn for some frames, by default until its buttons have slid in.
    ''' </summary>
    Public Function StartMenu(Optional ByVal frames As Integer = 20) As SpaceBr1
        Dim frm As New SpaceBr1()
        frm.ClientSize = New Size(480, 640)
        Assert.True(frm.InitializeGraphics())
        ' The test draws each frame itself.
        frm.Timer1.Enabled = False
        Render(frm, frames)
        Return frm
    End Function

    Public Sub Render(ByVal frm As SpaceBr1, ByVal frames As Integer)
        For i As Integer = 1 To frames
            frm.GameRender()
        Next
    End Sub

    Public Sub Tap(ByVal frm As SpaceBr1, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseDown", AnyMember).Invoke(frm, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Public Sub Press(ByVal frm As SpaceBr1, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", AnyMember).Invoke(frm, {New KeyEventArgs(key)})
    End Sub

    Public Sub Release(ByVal frm As SpaceBr1, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyUp", AnyMember).Invoke(frm, {New KeyEventArgs(key)})
    End Sub

    Public Function Game(ByVal frm As SpaceBr1) As Game_Structure
        Return CType(Field(frm, "MRG"), Game_Structure)
    End Function

    ''' <summary>
    ''' Taps NEW GAME and plays the 50 frames of the level intro.
    ''' </summary>
    Public Function StartGame() As SpaceBr1
        Dim frm As SpaceBr1 = StartMenu()
        Tap(frm, 240, 185)
        Render(frm, 50)
        Assert.Equal(2, Game(frm).Get_GameStatus())
        Return frm
    End Function

    ''' <summary>
    ''' Counts the white text pixels that the last frame left in the area.
    ''' </summary>
    Public Function WhitePixels(ByVal frm As SpaceBr1, ByVal area As Rectangle) As Integer
        Dim frame As Bitmap = CType(Field(Field(frm, "MRDevice"), "BackBuffer"), Bitmap)
        Dim count As Integer = 0
        For x As Integer = area.Left To area.Right - 1
            For y As Integer = area.Top To area.Bottom - 1
                Dim c As Color = frame.GetPixel(x, y)
                If c.R > 240 And c.G > 240 And c.B > 240 Then count += 1
            Next
        Next
        Return count
    End Function

    Public ReadOnly Property ScoreFile As String
        Get
            Return IO.Path.Combine(GetAPP_Path(), "Score")
        End Get
    End Property

    Public ReadOnly Property SettingsFile As String
        Get
            Return IO.Path.Combine(GetAPP_Path(), "MRmlSettings")
        End Get
    End Property

End Module

''' <summary>
''' Each test starts from the shipped Score file, no MRmlSettings and an empty key, and leaves
''' them so.
''' </summary>
Public MustInherit Class ProgramFiles
    Implements IDisposable

    Private ReadOnly ShippedScore As String = IO.File.ReadAllText(ScoreFile)

    Protected Sub New()
        IO.File.Delete(SettingsFile)
        MR_SpaceBR1.License.STR_License = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllText(ScoreFile, ShippedScore)
        IO.File.Delete(SettingsFile)
        MR_SpaceBR1.License.STR_License = ""
    End Sub

End Class
