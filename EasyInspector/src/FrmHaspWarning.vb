''' <summary>
''' Nag dialog shown when the USB licence key is not recognised (FrmMain_Load and
''' ShowHaspWarning). The caller sets ProgressBar1.Maximum to the number of seconds the dialog
''' stays up; the bar fills one step per second and the dialog closes itself when it is full.
''' It has no button and cannot be closed earlier.
''' </summary>
Public Class FrmHaspWarning

    Private Sub FrmHaspWarning_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ProgressBar1.Step = 1
        tmrProgress.Enabled = True
    End Sub

    Private Sub tmrProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrProgress.Tick
        ProgressBar1.PerformStep()
        If ProgressBar1.Value >= ProgressBar1.Maximum Then
            tmrProgress.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub FrmHaspWarning_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Alt+F4 and the like are refused while the bar is still running.
        If e.CloseReason = CloseReason.UserClosing AndAlso tmrProgress.Enabled Then
            e.Cancel = True
        End If
    End Sub

End Class
