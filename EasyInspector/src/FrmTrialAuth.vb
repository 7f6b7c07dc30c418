''' <summary>
''' Password dialog: a match with the fixed string sets authOK to True and closes the form, a wrong
''' entry shows a localized message and keeps it open, Cancel closes with authOK False, and the link
''' opens a localized target through Process.Start.
''' </summary>
Public Class FrmTrialAuth

    Public authOK As Boolean '認証されたときにTrueになる

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If PasswordTextBox.Text = "tybysky" Then
            authOK = True
            Me.Close()
        Else
            MsgBox(Lang.LoadedSentences.TA000, MsgBoxStyle.Information)
            authOK = False
        End If
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        authOK = False
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(Lang.LoadedSentences.TA001)
    End Sub

End Class
