Option Explicit On
Imports System


Public Class Form1

    ''' <summary>
    ''' Held here so that the tuner, and with it the callback that winmm calls, lives as long as
    ''' the form.
    ''' </summary>
    Private objClsGuitarTuner As clsGuitarTuner

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hidden once the show that raised Load is done, since that show would undo a Hide here.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
        ' Creating the tuner opens the microphone and starts capture; this form stays hidden.
        objClsGuitarTuner = New clsGuitarTuner()

    End Sub

    <System.STAThread()> _
    Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.Form1)

    End Sub

End Class
