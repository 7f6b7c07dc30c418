Imports System.Windows.Forms
''' <summary>
''' OK and double-click only hide the form, so lstIPAddr keeps its selection for the caller. The
''' dialog result ends ShowDialog, so the Settings window gets its input back (Mono leaves the
''' owner disabled when a dialog is only hidden).
''' </summary>
Public Class frmIPAddr

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub lstIPAddr_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstIPAddr.DoubleClick
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub frmIPAddr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
