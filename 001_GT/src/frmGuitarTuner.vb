Public Class frmGuitarTuner

    Private Sub frmGuitarTuner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hidden on load; the meter is drawn on the tuner's own form.
        Me.Hide()

    End Sub

End Class
