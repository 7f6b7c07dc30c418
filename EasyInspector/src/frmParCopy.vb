''' <summary>
''' Dialog whose buttons set DialogResult and hide the form instead of closing it, so the caller can
''' still read its controls. Checking rdoInsert enables nudInsertAfter; changing nudKensaWakuBangou
''' while the dialog is shown copies the value to the main form, makes that Waku current, and
''' redraws when chkDispAllWaku is checked.
''' </summary>
Public Class frmParCopy


	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Hide()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Hide()
	End Sub

    Private Sub frmParCopy_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub rdoInsert_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdoInsert.CheckedChanged
        If rdoInsert.Checked Then
            nudInsertAfter.Enabled = True
        Else
            nudInsertAfter.Enabled = False
        End If
    End Sub

    Private Sub nudKensaWakuBangou_ValueChanged(sender As Object, e As System.EventArgs) Handles nudKensaWakuBangou.ValueChanged
        ' Skips changes made while hidden and values that already equal the main form's box.
        If Me.Visible AndAlso CInt(My.Forms.FrmMain.nudKensaWakuBangou.Value) <> CInt(nudKensaWakuBangou.Value) Then
            My.Forms.FrmMain.nudKensaWakuBangou.Value = nudKensaWakuBangou.Value
            ' SetCurrentWaku takes a zero-based index, so a box value of 1 becomes 0.
            My.Forms.FrmMain.SetCurrentWaku(CInt(nudKensaWakuBangou.Value - 1))

            If My.Forms.FrmMain.chkDispAllWaku.Checked Then
                My.Forms.FrmMain.DrawWakuRectangles(True, Nothing, False, True)
            End If
        End If

    End Sub
End Class
