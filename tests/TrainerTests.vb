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

    Private Sub Paint()
        Dim pb As Control = form.Controls("pb")

        Using bmp As New Bitmap(pb.Width, pb.Height)
            pb.DrawToBitmap(bmp, New Rectangle(0, 0, pb.Width, pb.Height))
        End Using
    End Sub

    Private Function Field(ByVal name As String) As Object
        Return GetType(frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form)
    End Function

End Class
