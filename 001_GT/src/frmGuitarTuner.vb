Public Class frmGuitarTuner

    Private Sub frmGuitarTuner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hidden once the show that raised Load is done; the meter is drawn on the tuner's own form.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))

    End Sub

End Class
