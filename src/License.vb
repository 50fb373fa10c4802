' Works out trial status. When ck1 finds no matching license string, the first run's day is stored
' in the machine-wide registry and each call returns the whole trial days left, never below zero.
' A matching license returns -1 instead. MR_CheckRect is a separate test of whether a point lies
' inside a rectangle, edges included.
Option Explicit On
Module License
    Public Function Check_shareware() As Integer
        Dim mycheck As Boolean

        ' ck1 compares the module's STR_License field with a fixed key, and only a mismatch takes
        ' the trial path.
        mycheck = ck1()

        If (mycheck = False) Then
            Dim mrkey As Microsoft.Win32.RegistryKey = Nothing

            Dim mrRootRegistry As String = "Software\\Microsoft"
            mrkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(mrRootRegistry, True)

            Dim cur_date As DateTime
            Dim reg_date As DateTime
            ' Only the first trial run writes the date, so later runs measure from that day.
            If mrkey.GetValue("MRSbr1") Is Nothing Then
                cur_date = Date.Today
                mrkey.SetValue("MRSbr1", Date.Today)
            End If
            reg_date = CDate(mrkey.GetValue("MRSbr1"))
            cur_date = Today
            Dim mydelta As Integer
            Dim mydate As Integer
            ' Counts whole days from the stored date to today; the line after gives days left as 1
            ' minus that, so the first day gives 1 and the next day gives 0.
            mydelta = CInt(DateDiff(DateInterval.Day, reg_date, cur_date))

            mydate = CType((1 - CInt(mydelta)), Integer)

            ' Later days give negative values, which are held at 0.
            If (mydate < 0) Then
                mydate = 0
            End If
            Check_shareware = mydate
            Exit Function
        End If

        ' -1 marks a licensed copy, apart from the trial results of 0 or more.
        Check_shareware = (-1)
    End Function
    Public Function ck1() As Boolean

        If (MR_SpaceBR1.License.STR_License = "B9763512CDE") Then
            ck1 = True
        Else
            ck1 = False
        End If
        Exit Function
    End Function
    Public Function MR_CheckRect(ByVal x1 As Integer, ByVal y1 As Integer, ByVal xa As Integer, ByVal ya As Integer, ByVal w1 As Integer, ByVal h1 As Integer) As Boolean
        Dim MRx2 As Integer
        Dim MRy2 As Integer

        MRx2 = (xa + w1)
        MRy2 = (ya + h1)
        ' Both edges count: with xa=10 and w1=5, any x1 from 10 to 15 passes.
        If x1 >= xa And x1 <= MRx2 Then
            If (y1 >= ya And y1 <= MRy2) Then
                Return True
            End If

        End If

        Return False

    End Function
    ''' <summary>
    ''' Holds the license string that ck1 compares.
    ''' </summary>
    Public STR_License As String

End Module
