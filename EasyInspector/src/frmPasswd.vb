''' <summary>
''' Password prompt before the frame editor panel opens (Btn_SettingOpen, when the Settings
''' "password" box chkPasswd is checked). The password is the Settings text txtPasswd, which is
''' kept as KensaPar_Com.txtPasswd in init_com.xml. PassOK tells the caller whether it matched.
''' </summary>
Public Class frmPasswd

    Friend PassOK As Boolean

    ' The My.Forms instance is reused, so each showing starts from an empty entry.
    Private Sub frmPasswd_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        PassOK = False
        txtPasswd.Text = ""
        Me.ActiveControl = txtPasswd
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If txtPasswd.Text = My.Forms.FrmSettings.txtPasswd.Text Then
            PassOK = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PassOK = False
            MsgBox("The password is wrong.", MsgBoxStyle.Exclamation)
            txtPasswd.SelectAll()
            txtPasswd.Focus()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        PassOK = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
