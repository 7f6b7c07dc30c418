''' <summary>
''' Wizard state lives in lblStep.Text; each step string set here must match a Case label in
''' btnOK_Click exactly, or a click does nothing.
''' </summary>
Public Class frmHotPixel
    Dim flg_ShowResult As Boolean
    Dim FoundColor As Color
    Dim Waku As String
    Dim Master As String
    Dim DefectFileName As String

    ''' <summary>
    ''' Must run before the form is shown, since it captures the values that Step 0 overwrites and
    ''' RestoreSavedSettings puts back.
    ''' </summary>
    Friend Sub BeginHotPixelCheck()
        lblStep.Text = "Step 0"
        pctHotpixel.Visible = True
        pctDetected.Visible = False

        lblDirection.Text = Lang.LoadedSentences.HP000

        ' The name that FrmMain_Load loads at the next start: a negative instance number gives
        ' defect.bmp, instance 3 gives defect3.bmp. GDI+ writes the file, so the path is joined
        ' with the system's own separator.
        If InspectionEngine.InstanceNumber < 0 Then
            DefectFileName = IO.Path.Combine(InspectionEngine.AppRootDir, "SetupFiles", "defect.bmp")
        Else
            DefectFileName = IO.Path.Combine(InspectionEngine.AppRootDir, "SetupFiles", "defect" & InspectionEngine.InstanceNumber.ToString & ".bmp")
        End If

        flg_ShowResult = My.Forms.FrmSettings.chkShowResult.Checked
        FoundColor = My.Forms.FrmSettings.Pic_FoundColor.BackColor
        Waku = My.Forms.FrmMain.txtWakuFolder.Text
        Master = My.Forms.FrmMain.txtMasterGazou.Text

    End Sub

    Friend Sub RestoreSavedSettings()
        My.Forms.FrmSettings.chkShowResult.Checked = flg_ShowResult
        My.Forms.FrmSettings.Pic_FoundColor.BackColor = FoundColor

        My.Forms.FrmMain.OpenMasterAndSettings(Waku & "\" & Master)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Select Case lblStep.Text
            Case "Step 0"
                My.Forms.FrmSettings.chkShowResult.Checked = True
                ' The specified-colour inspection below paints what it finds in the found colour;
                ' LoadDefectFile takes pure red as a defect.
                My.Forms.FrmSettings.Pic_FoundColor.BackColor = Color.Red

                ' Clicked before the folder and file boxes are redirected below, while they still
                ' hold the values captured for restore: the master and its frames are written over
                ' the file that RestoreSavedSettings opens again.
                My.Forms.FrmMain.btnMasterSave.PerformClick()
                My.Forms.FrmMain.txtWakuFolder.Text = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                My.Forms.FrmMain.txtMasterGazou.Text = "tmp.jpg"

                ' One area covering the whole image less a one-pixel border; for 640x480 it spans
                ' 1,1 to 638,478.
                InspectionEngine.InspectionParamsList = New KensaPar(0) {}
                InspectionEngine.InspectionParamsList(0) = New KensaPar
                InspectionEngine.InspectionParamsList(0).waku_left = 1
                InspectionEngine.InspectionParamsList(0).waku_top = 1
                InspectionEngine.InspectionParamsList(0).waku_right = InspectionEngine.ImageSize.Width - 2
                InspectionEngine.InspectionParamsList(0).waku_bottom = InspectionEngine.ImageSize.Height - 2
                My.Forms.FrmMain.SelectedFrameIndex = 0
                InspectionEngine.ApplyParamsToForm(My.Forms.FrmMain, 0)
                ' No alignment is a choice of the automatic tab; the tab decides which one runs.
                My.Forms.FrmMain.al_TabAlgnMode.SelectedTab = My.Forms.FrmMain.al_tabpageJidou
                My.Forms.FrmMain.al_rdoNoAlgn.Checked = True

                My.Forms.FrmMain.rdoKenshutuhoushiki_shiteishoku.Checked = True
                ' The tolerances below are RGB tolerances; a new frame has no compare mode set.
                My.Forms.FrmMain.rdoRGB.Checked = True
                My.Forms.FrmMain.Trk_B.Value = 60
                My.Forms.FrmMain.Trk_G.Value = 60
                My.Forms.FrmMain.Trk_R.Value = 60
                My.Forms.FrmMain.pctColorPicker.BackColor = Color.Black
                My.Forms.FrmMain.rdoSC_OtherColor.Checked = True

                My.Forms.FrmMain.tabMasterMask.SelectedTab = My.Forms.FrmMain.tabSColor

                If (System.IO.File.Exists(DefectFileName) = True) Then
                    ' Cancelling here restores the settings and leaves the existing defect file
                    ' untouched.
                    If MessageBox.Show(Lang.LoadedSentences.HP001, "", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                        RestoreSavedSettings()
                        Me.Hide()
                        Return
                    End If

                    InspectionEngine.DefectPixels = Nothing
                End If

                lblDirection.Text = Lang.LoadedSentences.HP002
                My.Forms.FrmMain.Rdo_ViewChange_Li.PerformClick()
                lblStep.Text = "Step 1"

            Case "Step 1"

                lblDirection.Text = Lang.LoadedSentences.HP003
                lblStep.Text = "Step 2"

            Case "Step 2"
                lblDirection.Text = Lang.LoadedSentences.HP004

                pctHotpixel.Visible = False
                pctDetected.Visible = True
                lblStep.Text = "Step 3"

            Case "Step 3"

                ' Without an image the wizard stays at Step 3, so the operator can capture and
                ' press OK again.
                If (My.Forms.FrmMain.Pic_DUT.Image Is Nothing) Then
                    MessageBox.Show(Lang.LoadedSentences.HP005, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If

                ' Overwrites any existing file at DefectFileName.
                My.Forms.FrmMain.Pic_DUT.Image.Save(DefectFileName, System.Drawing.Imaging.ImageFormat.Bmp)
                My.Forms.FrmMain.LoadDefectFile(DefectFileName)
                lblDirection.Text = Lang.LoadedSentences.HP006
                lblStep.Text = "-"

            Case "-"
                RestoreSavedSettings()
                Me.Hide()
        End Select

    End Sub


    ''' <summary>
    ''' Restores from any step, including after Step 0 has changed the main screen.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RestoreSavedSettings()

        Me.Hide()
    End Sub


End Class
