' Records the chosen camera driver in cam.ini under the application root, writing one fixed
' keyword per radio button or deleting the file. On load it preselects the button matching the
' main form's camera type code and lets the network fields follow the network option.
Imports System.IO

Public Class frmCamChoice

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim file_path As String = InspectionEngine.AppRootDir + "\cam.ini"

        If rdoBasler.Checked = True Then
            File.WriteAllText(file_path, "BASLER_SW")
        ElseIf rdoICube.Checked = True Then
            File.WriteAllText(file_path, "ICUBE_SW")
        ElseIf rdoToshiba_GigE.Checked Then
            File.WriteAllText(file_path, "TELI_SW")
        ElseIf rdoNetworkCam.Checked Then
            File.WriteAllText(file_path, "NETWORK_CAM")
        ElseIf rdoDirectShowCam.Checked Then
            ' The DirectShow choice is stored as the absence of cam.ini; if no button is checked,
            ' the file is left as it was.
            File.Delete(file_path)
        End If

        ' The dialog result ends ShowDialog, so the Settings window gets its input back (Mono
        ' leaves the owner disabled when a dialog is only hidden).
        Me.DialogResult = DialogResult.OK
        Me.Hide()

    End Sub

    Private Sub frmCamChoice_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Codes "BM", "EP" and any unlisted code check nothing, so the buttons keep their designer
        ' state.
        Select Case My.Forms.FrmMain.GetCameraTypeCode()

            Case "BM"
            Case "EP"

            Case "BL"
                rdoBasler.Checked = True

            Case "IC"
                rdoICube.Checked = True

            Case "TL"
                rdoToshiba_GigE.Checked = True

            Case "NW"
                rdoNetworkCam.Checked = True

            Case "DS"
                rdoDirectShowCam.Checked = True

            Case Else
        End Select
    End Sub

    Private Sub rdoNetworkCam_CheckedChanged(sender As Object, e As EventArgs) Handles rdoNetworkCam.CheckedChanged
        ' Checking the button in the Load handler also raises this event, so the fields follow the
        ' preselection.
        txtURL.Enabled = rdoNetworkCam.Checked
        txtID.Enabled = rdoNetworkCam.Checked
        txtPasswd.Enabled = rdoNetworkCam.Checked
    End Sub
End Class
