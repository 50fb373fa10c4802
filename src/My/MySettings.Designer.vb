Option Strict On
Option Explicit On


Namespace My

    Partial Friend NotInheritable Class MySettings

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
        End Sub

    End Class
End Namespace
