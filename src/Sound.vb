''' <summary>
''' One WAV sound. The data is read once from the stream, and each Play starts it at once without
''' waiting for it to end, so the same sound can be heard many times a second.
''' </summary>
Class Sound

    Private Wave() As Byte

    Public Sub New(ByVal wav_stream As System.IO.Stream)
        Dim ms As New System.IO.MemoryStream()
        wav_stream.CopyTo(ms)
        Wave = ms.ToArray()
    End Sub

    Public Sub Play()
        ' A new player for every Play: many plays on one shared SoundPlayer crash under Mono.
        Dim player As New System.Media.SoundPlayer(New System.IO.MemoryStream(Wave))
        player.Play()
    End Sub

End Class
