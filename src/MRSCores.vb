''' <summary>
''' Keeps a high-score table in the shared array SCor of MXScores records (date, points, level) and
''' persists it in a file named Score beside the executable, one date|points|level line per record.
''' Load_Score rebuilds SCor from that file and sorts it. If the file is absent, Load_Score returns
''' False and leaves SCor unchanged. ADDCheckScore appends a record dated today. Save_Score sorts
''' and then rewrites the whole file, skipping Nothing slots. OrdinaScore exchange-sorts by
''' descending points, and only when there are at least two entries. ADDCheckScore and Save_Score
''' read SCor.Length, so SCor must be assigned first, or they throw.
''' </summary>
Module MRSCores

    Public Class MXScores
        Private Datex As Date
        Private Puntix As Long
        Private levelx As Integer

        Property SDate() As Date
            Get
                Return Datex
            End Get
            Set(ByVal value As Date)
                Datex = value
            End Set
        End Property

        Property Punti() As Long
            Get
                Return Puntix
            End Get
            Set(ByVal value As Long)
                Puntix = value
            End Set
        End Property

        Property Level() As Integer
            Get
                Return levelx
            End Get
            Set(ByVal value As Integer)
                levelx = value
            End Set
        End Property

        Public Sub New(ByVal d1 As Date, ByVal p1 As Long, ByVal l1 As Integer)
            SDate = d1
            Punti = p1
            Level = l1

        End Sub
    End Class

    Public SCor() As MXScores

    Public Sub OrdinaScore()
        Dim cs1 As MXScores

        If SCor.Length - 1 > 0 Then
            For i = 0 To SCor.Length - 1

                For j = i + 1 To SCor.Length - 1
                    If (SCor(i).Punti < SCor(j).Punti) Then
                        cs1 = SCor(i)
                        SCor(i) = SCor(j)
                        SCor(j) = cs1
                    End If
                Next
            Next
        End If


    End Sub

    Public Function Load_Score() As Boolean

        Dim percorso As String = MRLib.GetAPP_Path() + "\Score"


        If Not (IO.File.Exists(percorso)) Then Return False

        Using fx As IO.StreamReader = New IO.StreamReader(percorso)

        ' This starts with no slot, so an empty file leaves SCor empty.
        ReDim SCor(-1)

        Dim ss As String
        Dim w1 As Integer = 0

        Do Until fx.EndOfStream
            ss = fx.ReadLine()

            Dim parts() As String = ss.Split("|"c)


            ReDim Preserve SCor(w1)
            SCor(w1) = New MXScores(CDate(parts(0)), CLng(parts(1)), CInt(parts(2)))
            w1 += 1
        Loop

        OrdinaScore()
        End Using

        Return True

    End Function

    Public Sub Save_Score()
        OrdinaScore()

        Dim ss1 As String
        Dim percorso As String = MRLib.GetAPP_Path() + "\Score"

        If IO.File.Exists(percorso) Then
            IO.File.Delete(percorso)
        End If

        Dim sx As New IO.StreamWriter(percorso)

        For i = 0 To SCor.Length - 1

            If Not (SCor(i) Is Nothing) Then
                ss1 = SCor(i).SDate & "|" & SCor(i).Punti & "|" & SCor(i).Level
                sx.WriteLine(ss1)
            End If

        Next

        sx.Close()
    End Sub

    Public Sub ADDCheckScore(ByVal score1 As Integer, ByVal level1 As Integer)

        Dim l1 As Integer = SCor.Length
        ReDim Preserve SCor(l1)
        SCor(l1) = New MXScores(CDate(Date.Now.ToShortDateString), score1, level1)

    End Sub

End Module
