''' <summary>
''' Shows and edits the two image paths used when inspecting without a camera: a master image and an
''' image under test. On load the form sits over the main window's top panel, and each path box is
''' filled from CommonParams. When the stored path is empty, a default sample file under the
''' application root is used instead. The under-test path is picked with a file chooser that opens
''' in the main window's folder box. Changing the master is handed to the main window.
''' </summary>
Public Class FrmNoCamMode

    Private Sub FrmNoCamMode_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Location = My.Forms.FrmMain.Pnl_Top.PointToScreen(My.Forms.FrmMain.Pnl_Top.Location)
        If InspectionEngine.CommonParams.txtncmaster = "" Then
            txtNCMaster.Text = InspectionEngine.AppRootDir + "\SetupFiles\Defaults\sample.jpg"
        Else
            txtNCMaster.Text = InspectionEngine.CommonParams.txtncmaster
        End If

        If InspectionEngine.CommonParams.txtncdut = "" Then
            txtNCDUT.Text = InspectionEngine.AppRootDir + "\SetupFiles\Defaults\sample_undertest.jpg"
        Else
            txtNCDUT.Text = InspectionEngine.CommonParams.txtncdut
        End If

        chkFileNameToID.Checked = InspectionEngine.CommonParams.chknc_fnametoid

    End Sub

    Private WakuFolder As String
    Private Sub btn_DUTChange_Click(sender As Object, e As EventArgs) Handles btn_DUTChange.Click

        WakuFolder = My.Forms.FrmMain.txtWakuFolder.Text
        Dim fName As String = StdUtilities.GetFName(Lang.LoadedSentences.NC000, WakuFolder, "JPGBMP")
        ' An empty name means the chooser returned nothing, so the box keeps its previous path.
        If fName = "" Then
            Exit Sub
        End If
        txtNCDUT.Text = fName

    End Sub

    Private Sub btn_MasterChange_Click(sender As Object, e As EventArgs) Handles btn_MasterChange.Click

        My.Forms.FrmMain.MasterOpenButton(True)

    End Sub

    Private Sub txtNCMaster_TextChanged(sender As Object, e As EventArgs) Handles txtNCMaster.TextChanged
        ' Putting the caret at the end keeps the file name, the tail of a long path, in view.
        txtNCMaster.SelectionStart = txtNCMaster.TextLength
    End Sub
    Private Sub txtNCDUT_TextChanged(sender As Object, e As EventArgs) Handles txtNCDUT.TextChanged
        txtNCDUT.SelectionStart = txtNCDUT.TextLength
    End Sub
End Class
