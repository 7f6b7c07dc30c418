' Switches the main window between its four picture boxes, keeps the linked RGB bars and number
' boxes in step, and handles the settings panel, the result table, inspection of an image file and
' the external start inputs. Every view change goes through ShowOnlyPicture, so one picture box is
' shown and the other three are hidden. Frame selection goes through SetCurrentWaku, which stores
' the screen into the previously selected frame before loading the new one and updating
' SelectedFrameIndex. F5, Btn_LoadDUT, the USB I/O timer and the Arduino callback all start
' inspections through RunInspection. CaptureMode, SelectedFrameIndex, the stored input bits and
' the window geometry in InspectionEngine.CommonParams are the state these handlers share.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub ShowDutView()
        ' The radio button is set first, so the DUT selection shows even when there are no results
        ' and the rest of the method is skipped.
        Rdo_ViewChange_DUT.Checked = True
        ShowOnlyPicture(Pic_DUT)
        ' Before any inspection has run, the time label, position label, OK/NG panel and reticle
        ' are left as they were.
        If IsNothing(InspectionEngine.InspectionResults) Then
            Return
        End If

        lblInspTime.Visible = True
        lblPos_RGB.Visible = True
        pnlOKNG.Visible = True
        SetReticleParent(Pic_DUT)
    End Sub

    Friend Sub ShowMasterView()
        Rdo_ViewChange_Mst.Checked = True
        ' Changing the tab raises tabMasterMask_SelectedIndexChanged, which calls this method
        ' again; that inner call finds tabSMaster selected and does not recurse further.
        If tabMasterMask.SelectedTab Is tabSMask Then
            tabMasterMask.SelectedTab = tabSMaster
        End If

        ShowOnlyPicture(Pic_Master)

        SetupPctRects()
        InspectionEngine.UpdateAlignmentVisibility(Me, My.Forms.frmExtAlignment)

        lblPos_RGB.Visible = True
        lblInspTime.Visible = False
        pnlOKNG.Visible = False
        SetReticleParent(Pic_Master)

        ' Drawing the frame rectangles needs a shown form, so it is skipped while the window is
        ' still hidden.
        If Not Me.Visible Then Exit Sub

        If chkDispAllWaku.Checked Then
            DrawWakuRectangles(True, Nothing, False, True)
        End If
    End Sub

    Private Sub ShowMaskView()
        Rdo_ViewChange_Msk.Checked = True

        ' If the tab actually changes, its SelectedIndexChanged handler calls this method once
        ' more, and that second call finds tabSMask already selected.
        tabMasterMask.SelectedTab = tabSMask

        ShowOnlyPicture(Pic_Mask)

        lblPos_RGB.Visible = True
        lblInspTime.Visible = False
        pnlOKNG.Visible = False
        SetReticleParent(Pic_Mask)
    End Sub

    ''' <summary>
    ''' Shows the given box and hides whichever of Pic_DUT, Pic_View, Pic_Master and Pic_Mask it is
    ''' not, so at most one of the four is visible afterwards.
    ''' </summary>
    Private Sub ShowOnlyPicture(ByVal pictureBox As PictureBox)

        pictureBox.Visible = True
        ' BringToFront puts the box on top of the overlapping ones before the others are hidden.
        pictureBox.BringToFront()

        If Not pictureBox Is Pic_DUT Then
            Pic_DUT.Visible = False
        End If
        If Not pictureBox Is Pic_View Then
            Pic_View.Visible = False
        End If
        If Not pictureBox Is Pic_Master Then
            Pic_Master.Visible = False
        End If
        If Not pictureBox Is Pic_Mask Then
            Pic_Mask.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' With chkRendou checked, moving one bar sets the other two, and their own ValueChanged events
    ''' update their boxes. For example, R moved to 120 sets nudTrk_r to 120, then G to 120, whose
    ''' handler sets nudTrk_g and B; B's handler sets nudTrk_b. The bars that already hold 120 raise
    ''' no further event, so the chain ends with all six controls at 120.
    ''' </summary>
    Private Sub Trk_R_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        Trk_R.ValueChanged, Trk_G.ValueChanged, Trk_B.ValueChanged

        If sender Is Trk_R Then
            nudTrk_r.Value = Trk_R.Value
            If chkRendou.Checked Then
                Trk_G.Value = Trk_R.Value
                Trk_B.Value = Trk_R.Value
            End If
        ElseIf sender Is Trk_G Then
            nudTrk_g.Value = Trk_G.Value
            If chkRendou.Checked Then
                Trk_R.Value = Trk_G.Value
                Trk_B.Value = Trk_G.Value
            End If
        ElseIf sender Is Trk_B Then
            nudTrk_b.Value = Trk_B.Value
            If chkRendou.Checked Then
                Trk_R.Value = Trk_B.Value
                Trk_G.Value = Trk_B.Value
            End If
        End If

    End Sub

    ''' <summary>
    ''' The reverse of Trk_R_ValueChanged: a value typed into a box moves its bar, and the bar's
    ''' handler moves the linked bars. A bar set to the value it already has raises no event, so
    ''' the exchange stops there. A value outside the bar's range is not passed on; that happens
    ''' while the designer code sets the boxes before the bars get their Maximum.
    ''' </summary>
    Private Sub nudTrk_r_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        nudTrk_r.ValueChanged, nudTrk_g.ValueChanged, nudTrk_b.ValueChanged

        ' The sender picks the bar; any box other than the red or green one maps to Trk_B.
        Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
        Dim trk As TrackBar
        If sender Is nudTrk_r Then
            trk = Trk_R
        ElseIf sender Is nudTrk_g Then
            trk = Trk_G
        Else
            trk = Trk_B
        End If

        If nud.Value >= trk.Minimum And nud.Value <= trk.Maximum Then trk.Value = CInt(nud.Value)

    End Sub

    Private Sub SelectTrkValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        nudTrk_r.Enter, nudTrk_r.Click, nudTrk_g.Enter, nudTrk_g.Click, nudTrk_b.Enter, nudTrk_b.Click

        ' The whole number is selected, so typing replaces it.
        Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
        ' Mono places the caret after the click handler, so the selection is made after it.
        nud.BeginInvoke(New Action(Sub() nud.Select(0, nud.Text.Length)))

    End Sub

    ''' <summary>
    ''' Each button or picture image is copied into a new Bitmap, its magenta pixels are made
    ''' transparent, and the copy replaces the original image.
    ''' </summary>
    Private Sub MakeButtonImagesTransparent()
        Dim bm1 As New System.Drawing.Bitmap(Btn_TableSave.Image)
        bm1.MakeTransparent(Color.Magenta)
        Btn_TableSave.Image = bm1

        Dim bm2 As New System.Drawing.Bitmap(Btn_TableMax.Image)
        bm2.MakeTransparent(Color.Magenta)
        Btn_TableMax.Image = bm2

        Dim bm3 As New System.Drawing.Bitmap(Btn_TableClear.Image)
        bm3.MakeTransparent(Color.Magenta)
        Btn_TableClear.Image = bm3

        Dim bm4 As New System.Drawing.Bitmap(Btn_MasterRefresh.Image)
        bm4.MakeTransparent(Color.Magenta)
        Btn_MasterRefresh.Image = bm4

        Dim bm5 As New System.Drawing.Bitmap(Btn_MasterLoad.Image)
        bm5.MakeTransparent(Color.Magenta)
        Btn_MasterLoad.Image = bm5

        Dim bm6 As New System.Drawing.Bitmap(Btn_MasterSave.Image)
        bm6.MakeTransparent(Color.Magenta)
        Btn_MasterSave.Image = bm6

        Dim bm7 As New System.Drawing.Bitmap(Btn_MaskLoad.Image)
        bm7.MakeTransparent(Color.Magenta)
        Btn_MaskLoad.Image = bm7

        Dim bm8 As New System.Drawing.Bitmap(Btn_MaskSave.Image)
        bm8.MakeTransparent(Color.Magenta)
        Btn_MaskSave.Image = bm8

        Dim bm11 As New System.Drawing.Bitmap(Btn_LoadDUT.Image)
        bm11.MakeTransparent(Color.Magenta)
        Btn_LoadDUT.Image = bm11

        Dim bm12 As New System.Drawing.Bitmap(da_Btn_MasterRefresh.Image)
        bm12.MakeTransparent(Color.Magenta)
        da_Btn_MasterRefresh.Image = bm12

        Dim bm13 As New System.Drawing.Bitmap(da_Btn_MasterLoad.Image)
        bm13.MakeTransparent(Color.Magenta)
        da_Btn_MasterLoad.Image = bm13

        Dim bm14 As New System.Drawing.Bitmap(da_Btn_MasterSave.Image)
        bm14.MakeTransparent(Color.Magenta)
        da_Btn_MasterSave.Image = bm14

        Dim bm15 As New System.Drawing.Bitmap(btnConcierge.Image)
        bm15.MakeTransparent(Color.Magenta)
        btnConcierge.Image = bm15

        Dim bm17 As New System.Drawing.Bitmap(Pic_ShowOK.Image)
        bm17.MakeTransparent(Color.Magenta)
        Pic_ShowOK.Image = bm17

        Dim bm18 As New System.Drawing.Bitmap(Pic_ShowNG.Image)
        bm18.MakeTransparent(Color.Magenta)
        Pic_ShowNG.Image = bm18

        Dim bm19 As New System.Drawing.Bitmap(pr_Btn_MasterRefresh.Image)
        bm19.MakeTransparent(Color.Magenta)
        pr_Btn_MasterRefresh.Image = bm19
    End Sub


    Private Sub da_Btn_MasterSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles da_Btn_MasterSave.Click, Btn_MasterSave.Click

        SaveMasterImage()
    End Sub

    ''' <summary>
    ''' An empty fileName asks the user for a JPG or BMP name; if the dialog still gives an empty
    ''' name, nothing is saved.
    ''' </summary>
    Private Sub SaveMasterImage(Optional ByVal fileName As String = "")
        MasterSaveFolder = txtWakuFolder.Text
        If fileName = "" Then fileName =
            StdUtilities.MakeFName(Lang.LoadedSentences.VI131, MasterSaveFolder, "JPGBMP")
        If fileName = "" Then Exit Sub

        ' The master pattern bytes are written at the inspection image size with quality 100.
        ImageProcessor.SaveBytesAsImage(InspectionEngine.PatternImageBytes, fileName, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, 100)
        MasterSaveFolder = StdUtilities.DeleteStrAfterCharX(fileName, "\")
    End Sub

    ''' <summary>
    ''' Works like SaveMasterImage but saves the mask bytes, and the dialog offers only BMP.
    ''' </summary>
    Private Sub Btn_MaskSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Btn_MaskSave.Click

        MaskSaveFolder = txtWakuFolder.Text
        Dim filename As String = StdUtilities.MakeFName(Lang.LoadedSentences.VI132, MaskSaveFolder, "BMP")
        If filename = "" Then Exit Sub

        ImageProcessor.SaveBytesAsImage(InspectionEngine.MaskImageBytes, filename, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, 100)
        MaskSaveFolder = StdUtilities.DeleteStrAfterCharX(filename, "\")
    End Sub

    ''' <summary>
    ''' The mask view is shown first so that the shift and rotation made in the dialog are seen on
    ''' the mask; the dialog is modal to this form.
    ''' </summary>
    Private Sub Btn_MaskRotShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_MaskRotShift.Click
        ShowMaskView()

        Dim f As New ShiftRot
        f.ShowDialog(Me)
    End Sub

    Public Sub PanelsEnable(ByVal penabled As Boolean)
        Pnl_BottomControls.Enabled = penabled
        Pnl_Settings.Enabled = penabled
    End Sub

    ''' <summary>
    ''' frmMask is opened modeless with Show, so this form stays live; disabling the bottom and
    ''' settings panels keeps its parameters from being changed meanwhile.
    ''' </summary>
    Private Sub pr_Btn_MaskPaint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles pr_Btn_MaskPaint.Click, kb_Btn_MaskPaint.Click, Btn_MaskPaint.Click

        Dim wakunum As Integer = Convert.ToInt32(nudKensaWakuBangou.Value) - 1

        ShowMaskView()
        My.Forms.frmMask.DispInit()
        My.Forms.frmMask.Show(Me)

        PanelsEnable(False)
    End Sub

    ''' <summary>
    ''' All five boxes share this handler, but it checks only the two limits, whichever box is being
    ''' left. Setting e.Cancel keeps the focus in the box being left.
    ''' </summary>
    Private Sub ValidateTolerance(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles Txt_ToleU.Validating, Txt_ToleL.Validating, txtOKNG.Validating, txtNGStrL.Validating, txtNGStrU.Validating

        ' A lower limit that is not a number is rejected in every detection mode.
        If Not IsNumeric(Txt_ToleL.Text) Then
            e.Cancel = True
            MsgBox(Lang.LoadedSentences.VI133)
            Txt_ToleL.Select(0, Txt_ToleL.TextLength)
            Return
        End If

        Try
            ' The 0 to 100 range applies only when the per-frame rate calculation is chosen in
            ' settings. Bounds are inclusive: 100 passes and 100.5 is rejected. Both limits are
            ' tested, so two messages can appear in a row.
            If My.Forms.FrmSettings.rdoKenshuturituKeisan_WAKU.Checked Then
                If Double.Parse(Txt_ToleL.Text) > 100 Or Double.Parse(Txt_ToleL.Text) < 0 Then
                    e.Cancel = True
                    MsgBox(Lang.LoadedSentences.VI134)
                    Txt_ToleL.Select(0, Txt_ToleL.TextLength)
                End If
                If Double.Parse(Txt_ToleU.Text) > 100 Or Double.Parse(Txt_ToleU.Text) < 0 Then
                    e.Cancel = True
                    MsgBox(Lang.LoadedSentences.VI134)
                    Txt_ToleU.Select(0, Txt_ToleU.TextLength)
                End If
            End If
        Catch
            e.Cancel = True
            MsgBox(Lang.LoadedSentences.VI135)
            Txt_ToleL.Select(0, Txt_ToleL.TextLength)
        End Try

    End Sub

    Private Sub FocusInspectOnEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles Txt_ToleU.KeyPress, Txt_ToleL.KeyPress, txtOKNG.KeyPress, txtNGStrL.KeyPress, txtNGStrU.KeyPress

        ' Moving the focus to the inspect button also raises Validating on the box being left, so
        ' Enter checks the limits.
        If e.KeyChar = Chr(13) Then btnKobetsuInspect.Focus()

    End Sub

    Private Sub SelectToleranceText(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Txt_ToleU.Click, Txt_ToleL.Click, txtNGStrL.Click, txtNGStrU.Click

        ' A click selects the whole entry, so typing replaces it.
        DirectCast(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' The detected amount in txtOKNG turns sky blue inside the limits and pink outside them, the
    ''' colours txtJudgBlobCnt gets after a run. Like ValidateTolerance it serves all five boxes and
    ''' reads the limits whichever box changed. While a box holds no number ("---" before a run, a
    ''' limit being typed) txtOKNG keeps its plain colour.
    ''' </summary>
    Private Sub UpdateOKNGColor(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Txt_ToleU.TextChanged, Txt_ToleL.TextChanged, txtOKNG.TextChanged, txtNGStrL.TextChanged, txtNGStrU.TextChanged

        If IsNumeric(txtOKNG.Text) And IsNumeric(Txt_ToleL.Text) And IsNumeric(Txt_ToleU.Text) Then
            ' Both limits count as inside. With limits 10 and 20, a value of 25 turns pink, while
            ' 15 or 20 turns sky blue.
            If CDbl(txtOKNG.Text) < CDbl(Txt_ToleL.Text) Or CDbl(txtOKNG.Text) > CDbl(Txt_ToleU.Text) Then
                txtOKNG.BackColor = Color.Pink
            Else
                txtOKNG.BackColor = Color.SkyBlue
            End If
        Else
            txtOKNG.BackColor = SystemColors.ControlLightLight
        End If

    End Sub

    ''' <summary>
    ''' F1 to F3 switch the view. F5 runs an inspection, or resets NG with Shift held. F12 runs the
    ''' robot point list only while FrmRobo is shown.
    ''' </summary>
    Private Sub FrmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                SwitchToLiveView()
            Case Keys.F2
                ShowDutView()
            Case Keys.F3
                ShowMasterView()
            Case Keys.F5
                If (e.Modifiers And Keys.Shift) = Keys.Shift Then
                    btnNGReset.PerformClick()
                Else
                    ' Btn_Snap is disabled while a file inspection or colour picking is in
                    ' progress, so F5 does nothing then.
                    If Not Btn_Snap.Enabled Then Return
                    RunInspection(0)
                End If
            Case Keys.F12
                If My.Forms.FrmRobo.Visible Then
                    My.Forms.FrmRobo.RunPointList()
                End If
        End Select

    End Sub

    Private Sub Btn_SettingOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SettingOpen.Click

        ' When the panel is already open, the form is not widened a second time.
        If Pnl_Settings.Visible Then Exit Sub

        If My.Forms.FrmSettings.chkPasswd.Checked Then
            My.Forms.frmPasswd.ShowDialog(Me)
            ' A dialog that Close ends is not disposed; the finalizer thread would do it later.
            Dim passOK As Boolean = My.Forms.frmPasswd.PassOK
            My.Forms.frmPasswd.Dispose()
            If Not passOK Then Exit Sub
        End If

        SettingsPanelOpened = True
        ' The current height is stored so that CloseSettingsPanel can restore it.
        InspectionEngine.CommonParams.frmheight = Me.Height

        ' The form grows by the panel width plus 8; CloseSettingsPanel subtracts the same amount,
        ' so opening and closing leave the width unchanged.
        Me.Width = Me.Width + (Pnl_Settings.Width + 8)
        Pnl_Settings.Visible = True
    End Sub

    Private Sub Btn_SettingClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SettingClose.Click

        CloseSettingsPanel()
    End Sub


    ''' <summary>
    ''' Does nothing when the panel is already hidden, so the width is never reduced twice.
    ''' </summary>
    Private Sub CloseSettingsPanel()

        If Not Pnl_Settings.Visible Then Exit Sub

        Pnl_Settings.Visible = False

        Me.Width = Me.Width - (Pnl_Settings.Width + 8)
        Me.Height = InspectionEngine.CommonParams.frmheight
        ' DoEvents lets the resize be applied before the size is read and stored. The SizeChanged
        ' handler stores a size only while the left button is down, so this method stores the
        ' narrowed size itself.
        Application.DoEvents()

        InspectionEngine.CommonParams.frmwidth = Me.Width
        InspectionEngine.CommonParams.frmheight = Me.Height

        If InspectionEngine.AlignmentState = 3 Then
            My.Forms.LedControlForm.Hide()
        End If

    End Sub

    ''' <summary>
    ''' The window position and size go to the common settings, from which
    ''' ApplyCommonSettingsToForms restores them at the next start. As in frmVList, only moves and
    ''' resizes made with the left mouse button are stored, not those made by code. A width stored
    ''' while the settings panel is open is put right by CloseSettingsPanel, which stores the
    ''' narrowed size again.
    ''' </summary>
    Private Sub FrmMain_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Control.MouseButtons gives the buttons held down at that moment, so moves made by code,
        ' with no button down, are not stored.
        If (System.Windows.Forms.Control.MouseButtons And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            InspectionEngine.CommonParams.frmposx = Me.Left
            InspectionEngine.CommonParams.frmposy = Me.Top
        End If
    End Sub

    Private Sub FrmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If (System.Windows.Forms.Control.MouseButtons And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            InspectionEngine.CommonParams.frmwidth = Me.Width
            InspectionEngine.CommonParams.frmheight = Me.Height
        End If
    End Sub

    Private Sub Btn_TableMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Btn_TableMax.Click

        ' The table panel toggles between 96 and 96 plus the picture panel's height. If Pnl_Pic is
        ' 480 high, one click gives 576 and the next gives 96; any height other than 96 goes back
        ' to 96.
        If Pnl_Top.Height = 96 Then
            Pnl_Top.Height = 96 + Pnl_Pic.Height
        Else
            Pnl_Top.Height = 96
        End If

    End Sub

    Private Sub Btn_TableClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Btn_TableClear.Click

        ' While the pass/fail counter is shown, only the two counters are zeroed. There is no
        ' confirmation, and the grid is left as it is.
        If pnlPassFailCnt.Visible Then
            PassCount = 0
            FailCount = 0
            lblPassCnt.Text = PassCount.ToString
            lblFailCnt.Text = FailCount.ToString

            Exit Sub
        End If

        ' The second button, Cancel, is the default, so pressing Enter does not clear the table.
        Dim ans As DialogResult = MessageBox.Show(Lang.LoadedSentences.VI188, SoftTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If ans = Windows.Forms.DialogResult.Cancel Then Exit Sub

        'Table Save
        If InspectionEngine.AlignmentState = 2 Then
            ' If the result file is missing, a default CSV in the user's Documents folder becomes
            ' the result path, and the table file name is derived from that path.
            If Not IO.File.Exists(My.Forms.FrmSettings.txtKekkaFilePath.Text) Then My.Forms.FrmSettings.txtKekkaFilePath.Text = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\EasyInspector_Default.csv"
            Dim saveFileName As String = StdUtilities.DelExt(My.Forms.FrmSettings.txtKekkaFilePath.Text) & "_table.csv"

            ' The grid rows come back as tab-separated text; the tabs are turned into commas, and
            ' the text is written as UTF-8.
            Dim s As String = My.Forms.frmStgPtsCmd.GetRowsAsText(Dgv_Result, 0, Dgv_Result.Rows.Count - 1)
            s = Replace(s, vbTab, ",")
            System.IO.File.WriteAllText(saveFileName, s, System.Text.Encoding.UTF8)

TryAgain:
            saveFileName = StdUtilities.MakeFName(Lang.LoadedSentences.SE002,
                   StdUtilities.DeleteStrAfterCharX(
                   StdUtilities.DeleteStrAfterCharX(
                   My.Forms.FrmSettings.txtKekkaFilePath.Text, "\"), "\"), "CSV")
            ' An empty name shows the message and asks again, so this branch goes on only once a
            ' name has been given.
            If saveFileName = "" Then
                MsgBox("File name must be specified.", vbExclamation)
                GoTo TryAgain
            End If

            ' A folder from the chosen name, with OK and NG subfolders, is created, and the result
            ' file path and both image paths in settings are pointed into it.
            Dim saveFolder As String = StdUtilities.DelExt(saveFileName)
            IO.Directory.CreateDirectory(saveFolder)
            Dim saveName As String = StdUtilities.DeletePathNameFromFileName(saveFileName)
            My.Forms.FrmSettings.txtKekkaFilePath.Text = saveFolder & "\" & saveName

            IO.Directory.CreateDirectory(saveFolder & "\OK")
            My.Forms.FrmSettings.txtKekkaGazouPathOk.Text = saveFolder & "\OK"
            IO.Directory.CreateDirectory(saveFolder & "\NG")
            My.Forms.FrmSettings.txtKekkaGazouPathNg.Text = saveFolder & "\NG"

        End If

        ' Both paths end with the grid emptied and refilled with one summary line.
        ResetResultGrid()

    End Sub

    Private Sub ResetResultGrid()

        Dgv_Result.Rows.Clear()
        ' The pasted tab-separated line leaves the first two cells empty and puts a zero count and
        ' 0.00% in the next two.
        My.Forms.frmStgPtsCmd.PasteRows(Dgv_Result, vbTab & vbTab & Lang.LoadedSentences.VI186 & " = 0" & vbTab & Lang.LoadedSentences.VI187 & " = 0.00%", -1, False)

    End Sub

    Private Sub RunDiagnostic(ByVal mode As Integer)
        If mode = 0 Then
            Dim IngArray(0) As Integer
            MsgBox(IngArray(1).ToString)
        Else
            Dim FuschnCls As New OcrEngine
            FuschnCls.Fuschk()
        End If
    End Sub


    Private Sub Btn_TableSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Btn_TableSave.Click

        ' With Ctrl held, RunDiagnostic(0) runs and the save below still follows. With Shift held,
        ' RunDiagnostic(1) runs and the method returns without saving.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then 'ctrl + S
            RunDiagnostic(0)
        ElseIf (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then 'shift + S
            RunDiagnostic(1)
            Exit Sub
        End If

        ' The first save starts in the application root; later saves start in the folder stored
        ' from the last chosen name.
        If TableCsvFolder = "" Then TableCsvFolder = InspectionEngine.AppRootDir
        Dim filename As String =
            StdUtilities.MakeFName(Lang.LoadedSentences.VI136,
                          TableCsvFolder, "CSV")

        If filename = "" Then Exit Sub

        TableCsvFolder = StdUtilities.DeleteStrAfterCharX(filename, "\")

        Dim y As Integer
        Dim x As Integer
        Dim val As String
        ' Encoding.Default writes the text in the system's default code page rather than UTF-8.
        Using sw As IO.StreamWriter = New IO.StreamWriter(filename, _
                                                          False, _
                                                          System.Text.Encoding.Default)
            For y = 0 To Dgv_Result.RowCount - 1
                For x = 0 To Dgv_Result.ColumnCount - 1
                    ' Empty cells are written as empty fields. Every cell, the last one included,
                    ' is followed by a comma, so a row with cells a, b and c is written as
                    ' "a,b,c," and then CRLF.
                    If Not IsNothing(Dgv_Result.Rows(y).Cells(x).Value) Then
                        val = Dgv_Result.Rows(y).Cells(x).Value.ToString
                    Else
                        val = ""
                    End If
                    sw.Write(val)
                    sw.Write(",")
                Next x
                sw.Write(vbCrLf)
            Next y
            sw.Close()
        End Using

    End Sub

    Private Sub Btn_LoadDUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_LoadDUT.Click
        InspectImageFile()
    End Sub

    ''' <summary>
    ''' Returns -1 when the file cannot be loaded, has the wrong size or is not 24-bit RGB;
    ''' otherwise it returns RunInspection's result. An empty fileName asks the user to pick a file.
    ''' </summary>
    Private Function InspectImageFile(Optional ByVal fileName As String = "",
                               Optional ByVal mode As Integer = 0) As Integer

        Dim w As Integer = InspectionEngine.ImageSize.Width
        Dim h As Integer = InspectionEngine.ImageSize.Height
        InspectFileFolder = txtWakuFolder.Text

        If fileName = "" Then fileName =
            StdUtilities.GetFName(Lang.LoadedSentences.VI137, InspectFileFolder, "JPGBMP")

        If fileName = "" Then Exit Function

        ' SetOutputs gets True in its first argument while the file is processed; after the run
        ' the second argument is set for a 0 result and the third for any other result.
        SetOutputs(True, False, False)
        Dim time As DateTime = Now
        Btn_Snap.Enabled = False

        InspectFileFolder = StdUtilities.DeleteStrAfterCharX(fileName, "\")

        ' One byte per colour per pixel at the configured size, for example 640 x 480 x 3 = 921600
        ' bytes. The size and format checks below make the bitmap fill it exactly.
        Dim img_bytes() As Byte = New Byte(w * h * 3 - 1) {}
        Dim bm As System.Drawing.Bitmap
        Try
            bm = ImageProcessor.LoadBitmapFromFile(fileName)
        Catch
            Btn_Snap.Enabled = True
            Return -1
        End Try

        If bm.Width <> w Or bm.Height <> h Then
            MsgBox(Lang.LoadedSentences.VI178 + bm.Width.ToString + " x " + bm.Height.ToString + vbCrLf _
                   + Lang.LoadedSentences.VI179 + w.ToString + " x " + h.ToString + vbCrLf _
                   + Lang.LoadedSentences.VI180, vbOKOnly + vbInformation)

            bm.Dispose()
            Btn_Snap.Enabled = True
            Return -1
        End If

        If bm.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            MsgBox(Lang.LoadedSentences.VI138, vbOKOnly + vbInformation)
            bm.Dispose()
            Btn_Snap.Enabled = True
            Return -1
        End If

        ' SetResolution changes only the stored DPI, not the pixels, so any file is treated as 96
        ' DPI.
        If bm.HorizontalResolution <> 96 Then
            bm.SetResolution(96, 96)
        End If

        ' The file name with its extension becomes the ID (for example "a01.bmp"). The no-camera
        ' window's checkbox decides this while that window is shown; otherwise the stored setting
        ' decides.
        If My.Forms.FrmNoCamMode.Visible Then
            If My.Forms.FrmNoCamMode.chkFileNameToID.Checked Then
                txtID.Text = System.IO.Path.GetFileName(fileName)
            End If
        Else
            If InspectionEngine.CommonParams.chknc_fnametoid Then
                txtID.Text = System.IO.Path.GetFileName(fileName)
            End If
        End If

        ' Defect pixels are interpolated before the bytes are copied, so the inspection sees the
        ' corrected image.
        InterpolateDefectPixels(bm)
        ImageProcessor.CopyBitmap24ToByteArray(bm, img_bytes)

        '表示用にコピーしておく
        Dim viewBmp As System.Drawing.Bitmap = ImageProcessor.CopyBMP24toBMP24(bm)
        ' The loaded bitmap is released here, and only the copy is kept for display. The old
        ' Pic_View image is disposed before it is replaced.
        bm.Dispose()
        If Not IsNothing(Pic_View.Image) Then Pic_View.Image.Dispose()
        Pic_View.Image = viewBmp

        Dim kensaResult As Integer = RunInspection(img_bytes, viewBmp, mode)

        If My.Forms.FrmSettings.chkShowResult.Checked Then
            ShowDutView()
        Else
            ' Without chkShowResult, a positive display time shows the DUT picture for that many
            ' seconds (1.5 gives 1500 ms) and then returns to the picture of the selected view.
            ' DoEvents paints the DUT picture first, because Sleep blocks the UI thread.
            If Not Rdo_ViewChange_DUT.Checked AndAlso
                My.Forms.FrmSettings.nudResultDispSec.Value > 0 Then

                ShowOnlyPicture(Pic_DUT)
                Application.DoEvents()
                System.Threading.Thread.Sleep(CInt(My.Forms.FrmSettings.nudResultDispSec.Value * 1000))
                If Rdo_ViewChange_Li.Checked Then ShowOnlyPicture(Pic_View)
                If Rdo_ViewChange_Mst.Checked Then ShowOnlyPicture(Pic_Master)
                If Rdo_ViewChange_Msk.Checked Then ShowOnlyPicture(Pic_Mask)
            End If
        End If
        Btn_Snap.Enabled = True

        'Insp. Time
        lblInspTime.Text = "Time = " + Format((Now - time).TotalMilliseconds / 1000, "0.00") + " sec"

        If kensaResult = 0 Then
            SetOutputs(False, True, False)
        Else
            SetOutputs(False, False, True)
        End If

        Return kensaResult
    End Function

    Private Sub tmr_IOChk_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_IOChk.Tick

        ' The timer is stopped for the whole tick, so an inspection that lets events run cannot
        ' start a second tick inside this one; it is restarted at the end.
        tmr_IOChk.Enabled = False

        If CameraInterface = 2 Then '外部制御

            Port2Inputs = My.Forms.frmUsbio.ReadPort2Input()

            If Not IsUsbIoFault Then

                ' Bit 0 starts an inspection only on a high-to-low change: set in the previous
                ' read (LastIdlePort2Inputs) and clear now (Port2Inputs). A line held low therefore starts
                ' one inspection, not one per tick. For example, previous 1 and now 0 runs;
                ' previous 0 and now 0 does nothing.
                If ((LastIdlePort2Inputs And 1) > 0) And ((Port2Inputs And 1) = 0) Then
                    RunInspection(0)
                End If
                ' A falling bit 1 resets NG only when keeping the NG state is set. In every case
                ' it clears bits 0 to 2 of the port 1 output and keeps bits 3 to 7; for example,
                ' &H0F becomes &H08.
                If ((LastIdlePort2Inputs And 2) > 0) And ((Port2Inputs And 2) = 0) Then
                    If InspectionEngine.CommonParams.chkkeepngstat Then
                        ExecuteCommand("TR")
                    End If
                    My.Forms.frmUsbio.SetPort1Output((My.Forms.frmUsbio.P1Byte And &HF8))
                End If

                ' The current read becomes the previous one only while idle. While busy,
                ' LastIdlePort2Inputs keeps the last idle value, so a change that happened during a busy
                ' period is still seen on the first idle tick.
                LastIdlePort2Inputs = Port2Inputs
            Else
                ' While the device is faulted, the stored input bits are not updated; the device
                ' is reconnected instead.
                ReconnectUsbDevice()
            End If

        ElseIf CameraInterface = 1 Then '一般IO

            Dim byt As Byte
            Try
                ' Any exception from the read is caught and ignored, so the tick still restarts
                ' the timer.
                Dim int As Integer = USBIO.uio_inp_retry(byt, 1, 0)
                If int = 0 Then
                    ' This is a one-shot trigger. A high input arms IsStartArmed, a low input
                    ' captures once and disarms it, and the input must go high again before the
                    ' next capture. A nonzero return from uio_inp_retry leaves the state
                    ' unchanged.
                    If (byt And 1) = 0 Then '開始信号がLo
                        If IsStartArmed Then '開始信号がON
                            RunInspection(0)
                            IsStartArmed = False '次のタイミングまで保留
                        End If
                    Else
                        IsStartArmed = True '開始可能
                    End If
                End If
            Catch
            End Try

        End If

        tmr_IOChk.Enabled = True
    End Sub

    ''' <summary>
    ''' I/O type 4 (Arduino): called with the input levels (bit n = pin n, 0 while ON) when they
    ''' change. As tmr_IOChk does for the USB-HID board, bit 0 falling starts an inspection and bit 1
    ''' falling resets NG and switches busy, OK and NG (pins 18, 19, 20) off.
    ''' </summary>
    Private Sub ArduinoIOCallback(ByVal inputs As Integer)
        ' The stored value starts at -1, which has every bit set, so on the first call an input
        ' that is already low counts as a fall.
        Static lastInputs As Integer = -1
        Dim prevInputs As Integer = lastInputs
        ' Kept before acting: an inspection lets events run, and a change seen then is a new one.
        lastInputs = inputs

        If ((prevInputs And 1) > 0) And ((inputs And 1) = 0) Then
            RunInspection(0)
        End If
        If ((prevInputs And 2) > 0) And ((inputs And 2) = 0) Then
            If InspectionEngine.CommonParams.chkkeepngstat Then
                ExecuteCommand("TR")
            End If
            ArduinoForm.Output(18, 0)
            ArduinoForm.Output(19, 0)
            ArduinoForm.Output(20, 0)
        End If
    End Sub

    ''' <summary>
    ''' Entering pick mode switches detection to the specified colour, which raises that radio
    ''' button's handler below and resets the match level and noise elimination. The current swatch
    ''' is kept in pctColorPrev so that Cancel can restore it.
    ''' </summary>
    Private Sub btnColorPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorPicker.Click

        '検出方式を指定色にし、マスター表示とする
        rdoKenshutuhoushiki_shiteishoku.Checked = True
        If Not Rdo_ViewChange_Mst.Checked Then
            ShowMasterView()
        End If

        btnColorPicker.Enabled = False
        btnColorPickerCancel.Enabled = True
        Grb_PicSw.Enabled = False
        ' The view switch and the snap button stay disabled until picking is cancelled.
        Btn_Snap.Enabled = False

        pctColorPrev.BackColor = pctColorPicker.BackColor
        pctColorPrev.Visible = True

        Me.Cursor = Cursors.Cross

        CaptureMode = 1 '0:BtnDisalbe / 1:ColorPicker / 2:LineTrack / 3:Align1 / 4:Align2

    End Sub

    Private Sub btnColorPickerCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorPickerCancel.Click

        ' The swatch gets back the colour it had before picking started.
        pctColorPicker.BackColor = pctColorPrev.BackColor
        pctColorPrev.Visible = False
        btnColorPicker.Enabled = True
        btnColorPickerCancel.Enabled = False
        Grb_PicSw.Enabled = True
        Btn_Snap.Enabled = True

        Me.Cursor = Cursors.Default

        CaptureMode = 0 '0:BtnDisalbe / 1:ColorPicker / 2:LineTrack / 3:Align1 / 4:Align2

    End Sub

    ''' <summary>
    ''' The three boxes give the specified colour (pctColorPicker) by number.
    ''' </summary>
    Private Sub nudColorSpecify_Red_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        nudColorSpecify_Red.ValueChanged, nudColorSpecify_Green.ValueChanged, nudColorSpecify_Blue.ValueChanged

        ' Each of the three boxes rebuilds the swatch from all three current values.
        pctColorPicker.BackColor = Color.FromArgb(CInt(nudColorSpecify_Red.Value), CInt(nudColorSpecify_Green.Value), CInt(nudColorSpecify_Blue.Value))

    End Sub

    ''' <summary>
    ''' Picking with the mouse and loading a frame change only the swatch, so the boxes take its
    ''' colour when one of them is entered or clicked, and its number is selected so that typing
    ''' replaces it. The colour is read once first, because setting Red already moves the swatch.
    ''' </summary>
    Private Sub nudColorSpecify_Red_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        nudColorSpecify_Red.Enter, nudColorSpecify_Red.Click, nudColorSpecify_Green.Enter, nudColorSpecify_Green.Click, _
        nudColorSpecify_Blue.Enter, nudColorSpecify_Blue.Click

        Dim swatch As Color = pctColorPicker.BackColor
        nudColorSpecify_Red.Value = swatch.R
        nudColorSpecify_Green.Value = swatch.G
        nudColorSpecify_Blue.Value = swatch.B

        Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
        ' Mono places the caret after the click handler, so the selection is made after it.
        nud.BeginInvoke(New Action(Sub() nud.Select(0, nud.Text.Length)))

    End Sub

    Private Sub tabMasterMask_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMasterMask.SelectedIndexChanged

        ' The colour tab also shows the master picture, because colours are picked from it.
        Select Case tabMasterMask.SelectedTab.Name
            Case "tabSMaster"
                ShowMasterView()

            Case "tabSColor"
                ShowMasterView()

            Case "tabSMask"
                ShowMaskView()

        End Select

        ' Leaving the colour tab turns pick mode off and sets the buttons and cursor back.
        If Not tabMasterMask.SelectedTab.Name = "tabSColor" Then
            btnColorPickerCancel.Enabled = False
            btnColorPicker.Enabled = True

            Me.Cursor = Cursors.Default

            CaptureMode = 0 '0:BtnDisalbe / 1:ColorPicker / 2:LineTrack / 3:Align1 / 4:Align2

        End If

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Pressing the mouse on the frame number clears the chkRendou link.
    ''' </summary>
    Private Sub UncheckLinkOnMouse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles nudKensaWakuBangou.MouseDown

        chkRendou.Checked = False

    End Sub

    Private Sub SelectWakuOnMouse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles nudKensaWakuBangou.MouseWheel, nudKensaWakuBangou.MouseUp

        ' The box is 1-based and frames are 0-based, so a displayed 3 selects frame index 2.
        SetCurrentWaku(Convert.ToInt32(nudKensaWakuBangou.Value) - 1)
        ShowMasterView()

    End Sub

    Private Sub SelectWakuOnKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles nudKensaWakuBangou.KeyUp

        ' Numbers outside the frame list are ignored. For example, Value 0 gives index -1, and a
        ' Value one past the list's upper bound gives an index beyond it.
        If (Convert.ToInt32(nudKensaWakuBangou.Value) - 1 < 0) Or
           (UBound(InspectionEngine.InspectionParamsList, 1) < Convert.ToInt32(nudKensaWakuBangou.Value) - 1) Then
            Exit Sub
        End If

        ' Only digits from either keypad and the Up and Down keys select a frame; other keys such
        ' as Tab or Shift are ignored.
        If e.KeyCode <> Keys.NumPad0 And
            e.KeyCode <> Keys.NumPad1 And
            e.KeyCode <> Keys.NumPad2 And
            e.KeyCode <> Keys.NumPad3 And
            e.KeyCode <> Keys.NumPad4 And
            e.KeyCode <> Keys.NumPad5 And
            e.KeyCode <> Keys.NumPad6 And
            e.KeyCode <> Keys.NumPad7 And
            e.KeyCode <> Keys.NumPad8 And
            e.KeyCode <> Keys.NumPad9 And
            e.KeyCode <> Keys.D0 And
            e.KeyCode <> Keys.D1 And
            e.KeyCode <> Keys.D2 And
            e.KeyCode <> Keys.D3 And
            e.KeyCode <> Keys.D4 And
            e.KeyCode <> Keys.D5 And
            e.KeyCode <> Keys.D6 And
            e.KeyCode <> Keys.D7 And
            e.KeyCode <> Keys.D8 And
            e.KeyCode <> Keys.D9 And
            e.KeyCode <> Keys.Up And
            e.KeyCode <> Keys.Down Then
            Exit Sub
        End If

        chkRendou.Checked = False

        If Not Rdo_ViewChange_Mst.Checked Then
            ShowMasterView()
        End If

        SetCurrentWaku(Convert.ToInt32(nudKensaWakuBangou.Value) - 1)

        If sender.Equals(Pic_Master) Then
            If chkDispAllWaku.Checked Then
                DrawWakuRectangles(True, Nothing, False, True)
            End If
        End If


    End Sub

    ''' <summary>
    ''' A frame number committed in any other way (typed and left with Tab, for example) selects
    ''' that frame as well. Callers that set Value call SetCurrentWaku themselves, so nothing
    ''' happens when the number is already the selected frame. Loading a setting file lowers the
    ''' Maximum, which can pull Value down while SelectedFrameIndex still points past the new
    ''' list; that case is skipped, so the old screen is not stored into the new frames.
    ''' </summary>
    Private Sub nudKensaWakuBangou_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles nudKensaWakuBangou.ValueChanged

        ' Nothing is done before a frame list exists. With five frames (upper bound 4) and
        ' SelectedFrameIndex still 7 after a load, the change is skipped.
        If IsNothing(InspectionEngine.InspectionParamsList) Then Exit Sub
        Dim index As Integer = Convert.ToInt32(nudKensaWakuBangou.Value) - 1
        If index = SelectedFrameIndex Or index < 0 Or index > UBound(InspectionEngine.InspectionParamsList) Or _
            SelectedFrameIndex > UBound(InspectionEngine.InspectionParamsList) Then Exit Sub

        SetCurrentWaku(index)

    End Sub

    ''' <summary>
    ''' The screen values are stored into the frame selected until now before the new frame's values
    ''' are shown. In the reverse order, the new frame's values would be written over the old frame.
    ''' </summary>
    Friend Sub SetCurrentWaku(Optional ByVal index As Integer = 0)

        'マスター表示が前もってロードされる時があり、全ての枠の各処理を全て行うとラグが生じる
        '有り得る処理の中で最も時間がかかるであろうコントロール操作を敢えて省き時間を短縮させている
        '時間が短縮されたならばコントロール操作も行うようにしても良いかもしれない

        InspectionEngine.CaptureFormToParams(Me, SelectedFrameIndex)
        InspectionEngine.ApplyParamsToForm(Me, index)
        SelectedFrameIndex = index

        ' frmParCopyAll's frame box follows this one. Its Maximum is matched first, because
        ' setting a NumericUpDown Value outside its range raises an exception.
        If nudKensaWakuBangou.Value <> My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Value Then
            If My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Maximum <> nudKensaWakuBangou.Maximum Then
                My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Maximum = nudKensaWakuBangou.Maximum
            End If
            My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Value = nudKensaWakuBangou.Value

            ' The frame bounds are inclusive, so left 10 and right 109 give a width of 100; the
            ' height is derived the same way.
            My.Forms.frmParCopyAll.nudWakuSize_W.Value = InspectionEngine.InspectionParamsList(index).waku_right - InspectionEngine.InspectionParamsList(index).waku_left + 1
            My.Forms.frmParCopyAll.nudWakuSize_H.Value = InspectionEngine.InspectionParamsList(index).waku_bottom - InspectionEngine.InspectionParamsList(index).waku_top + 1
        End If

        nudKensaWakuBangou.Focus()
    End Sub

    Private Sub rdoKenshutuhoushiki_master_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoKenshutuhoushiki_master.CheckedChanged
        ' CheckedChanged fires both when the button is checked and when it is unchecked, so only
        ' the checked case acts.
        If rdoKenshutuhoushiki_master.Checked Then
            grbTgtColor.Enabled = True
            grbTgtSmall.Enabled = True
        End If
    End Sub

    Private Sub rdoKenshutuhoushiki_shiteishoku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoKenshutuhoushiki_shiteishoku.CheckedChanged
        ' Specified-colour detection disables both target groups and resets the match level to the
        ' first entry and noise elimination to 0.
        If rdoKenshutuhoushiki_shiteishoku.Checked Then
            grbTgtColor.Enabled = False
            grbTgtSmall.Enabled = False
            Cbo_MatchLevel.SelectedIndex = 0
            nudJudgDetectNoiseElim.Value = 0
        End If
    End Sub

End Class
