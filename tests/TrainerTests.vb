<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmMain as the program does: shown, so that Load builds the bars and starts gt.exe from
''' the working directory, bin/.
''' </summary>
Public Class TrainerTests
    Implements IDisposable

    Private ReadOnly form As New frmMain()

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    <Fact>
    Public Sub StartFillsTwoBarsAndPaintsThem()
        Dim notes(,) As String = Field("Nts")

        Assert.Equal(15S, Field("iCurrent"))
        For i As Integer = 0 To 15
            Assert.Equal(i Mod 2 = 0, notes(i, 0) <> "")
        Next
        Paint()
    End Sub

    <Fact>
    Public Sub OnlyTheHighlightedLetterMovesTheHighlightOn()
        Dim detector As Process = Field("oDetector")
        Dim note As String = Field("Nts")(0, 0)

        ' The detector's own readings would overwrite the setting.
        detector.Kill()
        detector.WaitForExit()
        Paint()
        SaveSetting("GT", "Note", "Note", If(note = "E", "F", "E"))
        Run("timerGT_Tick")
        Assert.Equal(0S, Field("iProgress"))

        SaveSetting("GT", "Note", "Note", note)
        Run("timerGT_Tick")
        Assert.Equal(1S, Field("iProgress"))
    End Sub

    <Fact>
    Public Sub SkipMovesOnAndNewBarsComePastTheLastRow()
        Dim notes(,) As String = Field("Nts")

        Click("Button1")
        Assert.Equal(1S, Field("iProgress"))

        notes(0, 0) = ""
        GetType(frmMain).GetField("iProgress", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, 15S)
        Click("Button1")
        Assert.Equal(0S, Field("iProgress"))
        Assert.NotEqual("", notes(0, 0))
    End Sub

    <Fact>
    Public Sub StringBoxesChooseTheNotesAndNoLetterRepeats()
        For Each box As String In {"cb6", "cb5", "cb4", "cb3", "cb2"}
            CType(form.Controls(box), CheckBox).Checked = False
        Next
        For Each note As String In NextBars()
            Assert.EndsWith("2", note)
        Next

        CType(form.Controls("cbOpen"), CheckBox).Checked = True
        For Each note As String In NextBars()
            Assert.Contains(note, {"E0", "A0", "D0", "G1", "B1", "E2"})
        Next

        ' With no box ticked at all, open strings are played; no pick could be kept otherwise.
        CType(form.Controls("cb1"), CheckBox).Checked = False
        CType(form.Controls("cbOpen"), CheckBox).Checked = False
        Assert.True(Threading.Tasks.Task.Run(Sub() Run("nextBar")).Wait(10000))
        Assert.True(CType(form.Controls("cbOpen"), CheckBox).Checked)
    End Sub

    <Fact>
    Public Sub ClosingEndsTheDetector()
        Dim detector As Process = Field("oDetector")

        form.Close()
        Assert.True(detector.WaitForExit(5000))
    End Sub

    ''' <summary>
    ''' Builds new bars five times and gives every note as letter and band, checking on the way that
    ''' no letter follows itself.
    ''' </summary>
    Private Function NextBars() As List(Of String)
        Dim notes As New List(Of String)
        Dim nts(,) As String = Field("Nts")

        For bar As Integer = 1 To 5
            Run("nextBar")
            For i As Integer = 0 To 15 Step 2
                If notes.Count > 0 Then Assert.NotEqual(notes(notes.Count - 1)(0), nts(i, 0)(0))
                notes.Add(nts(i, 0) & nts(i, 1))
            Next
        Next
        Return notes
    End Function

    Private Sub Paint()
        Dim pb As Control = form.Controls("pb")

        Using bmp As New Bitmap(pb.Width, pb.Height)
            pb.DrawToBitmap(bmp, New Rectangle(0, 0, pb.Width, pb.Height))
        End Using
    End Sub

    Private Sub Click(ByVal button As String)
        CType(form.Controls(button), Button).PerformClick()
    End Sub

    Private Sub Run(ByVal handler As String)
        Dim method As MethodInfo = GetType(frmMain).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic)
        method.Invoke(form, If(method.GetParameters().Length = 0, Nothing, {form, EventArgs.Empty}))
    End Sub

    Private Function Field(ByVal name As String) As Object
        Return GetType(frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form)
    End Function

End Class

''' <summary>
''' Runs the trainer as a user does and clicks ">" once a note is shown; a failure on the sound
''' player's thread ends only a process of its own.
''' </summary>
Public Class ReplayTests

    <Fact>
    Public Sub ReplayLeavesTheTrainerRunning()
        Using trainer As Process = Process.Start("MusikallNots.exe")
            Try
                Process.Start("xdotool", "search --sync --onlyvisible --name ^>$ sleep 1 mousemove --window %1 5 5 click 1").WaitForExit()
                Assert.False(trainer.WaitForExit(2000))
            Finally
                Process.Start("pkill", "-P " & trainer.Id).WaitForExit()
                trainer.Kill()
            End Try
        End Using
    End Sub

End Class
