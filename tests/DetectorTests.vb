''' <summary>
''' Starts gt.exe as the trainer does, with the microphone stand-in playing one of the trainer's
''' own sounds.
''' </summary>
Public Class DetectorTests

    <Theory>
    <InlineData("18.wav", "A")>
    <InlineData("6.wav", "")>
    Public Sub SavesTheLetterFromOctaveThreeUp(ByVal wave As String, ByVal letter As String)
        SaveSetting("GT", "Note", "Note", "?")
        Environment.SetEnvironmentVariable("GT_WAVE_IN", IO.Path.GetFullPath("../002_GT/src/" & wave))

        Using detector As Process = Process.Start("gt.exe")
            Dim deadline As Date = Now.AddSeconds(15)
            Do Until GetSetting("GT", "Note", "Note") = letter OrElse Now > deadline
                Threading.Thread.Sleep(200)
            Loop
            Assert.False(detector.HasExited)
            detector.Kill()
        End Using
        Assert.Equal(letter, GetSetting("GT", "Note", "Note"))
    End Sub

End Class
