' Builds the main inspection window at start-up and leaves it ready for use. FrmMain_Load works
' through a fixed sequence: splash, trial file and licence key, an optional dated monitoring
' feature, the edition's functions and resolutions, the link to a remote PC, camera selection and
' image size, a spiral offset table, the master image, the window title, tooltips, I/O, log
' folders and reticle bars. The three Friend subs each apply the licence result held in
' WarningCount and licensefunc: LoadEditionFunctions sets the functions and may write cam.ini,
' LimitResolutions trims the resolution list, and RemoveUnlicensedTabs removes inspection tabs.
' The order matters because cam.ini and licensefunc have to be final before the camera block reads
' them, and InspectionEngine.ImageSize has to be final before the spiral table, PatternBitmap and
' the search-range list are built from it.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Globalization

Partial Public Class FrmMain
    Inherits Form

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Bits 1 and 2 of CurrentState stay set for the whole load; the last statement of this sub
        ' clears them again.
        CurrentState = CurrentState Or 1US Or 2US

        ' All four picture boxes are stacked at the same origin, so switching views only changes
        ' which box is shown and never changes the image position.
        Pic_View.Location = New Point(0, 0)
        Pic_Master.Location = New Point(0, 0)
        Pic_DUT.Location = New Point(0, 0)
        Pic_Mask.Location = New Point(0, 0)

        ' The splash form is created in every case, even when it is never shown, because later
        ' steps write progress text to its label and it is disposed near the end.
        Dim frm As New frmSplash
        ' Only the single-instance run (InstanceNumber below zero) gets a splash. States 1, 1000
        ' and 6 show none, and the listed states swap in their own background image first.
        If InspectionEngine.InstanceNumber < 0 Then
            Select Case InspectionEngine.AlignmentState
                Case 1, 1000
                Case 6
                Case 3
                    frm.BackgroundImage = SplashImages.GetMs11Image()
                    frm.Show()
                    ' DoEvents lets the splash paint before the long synchronous work below blocks
                    ' the UI thread.
                    Application.DoEvents()
                Case 7
                    frm.BackgroundImage = SplashImages.GetTalvatoImage()
                    frm.Show()
                    Application.DoEvents()
                Case 8
                    frm.BackgroundImage = SplashImages.GetObvolixImage()
                    frm.Show()
                    Application.DoEvents()
                Case 10
                    frm.BackgroundImage = SplashImages.GetPridevelImage()
                    frm.Show()
                    Application.DoEvents()
                Case Else
                    frm.Show()
                    Application.DoEvents()
            End Select
        End If

        ' The window stays hidden while controls are removed and resized; it is shown again, still
        ' disabled, after the master image is loaded.
        Me.Visible = False
        If InspectionEngine.InstanceNumber >= 0 Then
            ' A numbered instance tags its title; for example, instance 2 adds " ID=2 " before the
            ' edition text is appended later.
            Me.Text = Me.Text & " ID=" & InspectionEngine.InstanceNumber.ToString & " "
        End If

        'trial auth part
        Dim trialauth_expired = False
        ' trialauth.ini holds one line. Either it is the literal marker, which is replaced by an
        ' encoded start date, or it is an encoded start date that is measured against the current
        ' time. When the file is missing, a new one is written holding the current date.
        If File.Exists(InspectionEngine.AppRootDir & "\trialauth.ini") Then
            Try
                Dim rtxt As New StreamReader(InspectionEngine.AppRootDir & "\trialauth.ini", System.Text.Encoding.UTF8)
                Dim trialfirstrundate As String
                ' Only the first line counts; the reader is closed before the same path is
                ' reopened for writing below.
                trialfirstrundate = rtxt.ReadLine
                rtxt.Close()
                rtxt.Dispose()

                ' Trim allows surrounding spaces around the marker. The file is then overwritten
                ' with the encoded current time, and Exit Try skips the age check for this run.
                If Trim(trialfirstrundate) = "trial auth ok" Then
                    'just for stealth
                    Dim strmorig As New StreamWriter(InspectionEngine.AppRootDir & "\trialauth.ini", False, System.Text.Encoding.Default)
                    strmorig.WriteLine(StdUtilities.DateEncoder(Now))
                    strmorig.Close()
                    Exit Try
                End If

                Dim timedelta As TimeSpan
                ' StdUtilities.DateDecoder turns the stored line back into a DateTime, and the
                ' difference to Now gives the elapsed trial time.
                timedelta = Now - StdUtilities.DateDecoder(trialfirstrundate)

                ' TimeSpan.Days counts whole days only, so 60 days and 23 hours still passes;
                ' expiry starts at 61 full days. The file is then overwritten with "---".
                If (timedelta.Days > 60) Then
                    Dim strmorig As New StreamWriter(InspectionEngine.AppRootDir & "\trialauth.ini", False, System.Text.Encoding.Default)
                    strmorig.WriteLine("---")
                    strmorig.Close()
                    ' This flag has an effect only further down, and only when the licence key
                    ' check fails.
                    trialauth_expired = True
                End If
            Catch exc As Exception

            End Try
        Else
            FreeFile()
            Dim path As String = InspectionEngine.AppRootDir & "\trialauth.ini"
            ' Reading uses UTF-8 but writing uses Encoding.Default; the encoded date is the only
            ' content, so both readers get the same first line.
            Dim strmorig As New StreamWriter(path, False, System.Text.Encoding.Default)
            strmorig.WriteLine(StdUtilities.DateEncoder(Now))
            strmorig.Close()
        End If

        Try
            ' LicenseChecker.smethod_0 gives the edition level used throughout this file: below
            ' zero means no key, and 0 to 3 select the branches in LoadEditionFunctions. The
            ' values -1 and 3 also enable all option flags further down.
            WarningCount = LicenseChecker.smethod_0
            If WarningCount < 0 Then
                HaspCheckEnabled = True
                ' The title marker distinguishes the two failure kinds: "*" when smethod_0 gives a
                ' negative count, "-" when smethod_1 reports a problem with an existing count.
                Me.Text = Me.Text & "*"
                ' Without a key the full function mask is granted for now; LoadEditionFunctions
                ' replaces licensefunc only for WarningCount values 0 to 3, so a negative count
                ' keeps this mask.
                licensefunc = LicenseFlag1 Or LicenseFlag2 Or LicenseFlag4 Or LicenseFlag16
            Else
                If LicenseChecker.smethod_1 Then
                    HaspCheckEnabled = True
                    Me.Text = Me.Text & "-"
                End If
                licensefunc = LicenseFlag1 Or LicenseFlag2 Or LicenseFlag4 Or LicenseFlag16
            End If
        Catch ex As Exception
            ' An exception from the key check is shown and then treated exactly like a missing
            ' key.
            MsgBox(ex.Message)
            HaspCheckEnabled = True
            licensefunc = LicenseFlag1 Or LicenseFlag2 Or LicenseFlag4 Or LicenseFlag16
        End Try
        ' States 1, 4 and 5 cannot run without the key and quit at once. Every other state shows
        ' the warning dialog and continues, unless the trial file has expired.
        If HaspCheckEnabled Then
            Select Case InspectionEngine.AlignmentState
                Case 1, 4, 5
                    MsgBox("USBライセンスキーが認識できませんでした。プログラムを終了します。", MsgBoxStyle.Critical)
                    End
                Case Else
                    Dim warningFrm As New FrmHaspWarning
                    ' The progress bar maximum is set to 1 before the dialog opens.
                    warningFrm.ProgressBar1.Maximum = 1
                    warningFrm.ShowDialog(Me)
                    warningFrm.Dispose()
            End Select
            If trialauth_expired Then
                MsgBox(Lang.LoadedSentences.VI001, MsgBoxStyle.Information)
                End
            End If
        End If


        ' The settings controls must exist before EnableAllFlags and UpdateOptionButtons act on
        ' them; for the same reason, DisableDeActivateButtons comes after UpdateOptionButtons.
        My.Forms.FrmSettings.InitializeSettingControls()
        ' Counts -1 (no key) and 3 both get every option flag and lose the deactivate buttons.
        If WarningCount = -1 Or WarningCount = 3 Then
            My.Forms.LicenseForm.EnableAllFlags()
        End If
        My.Forms.FrmSettings.UpdateOptionButtons()
        If WarningCount = -1 Or WarningCount = 3 Then
            My.Forms.FrmSettings.DisableDeActivateButtons()
        End If

        ' Each GetFlags bit gates one UI feature. Bit 1 keeps the external-alignment tab, bit 2
        ' keeps the mask-number selectors, and bit 4 keeps the ellipse option and the fourth
        ' background-stripe entry (index 3).
        If ((My.Forms.LicenseForm.GetFlags() And 1UL) = 0) Then
            Me.tabWakuCommon.TabPages.Remove(Me.tabpWakuCommon_ExtAlgn)
        End If
        If ((My.Forms.LicenseForm.GetFlags() And 2UL) = 0) Then
            Me.cboMaskNo.Enabled = False
            Me.pr_cboMaskNo.Enabled = False
            Me.kb_cboMaskNo.Enabled = False
        End If
        If ((My.Forms.LicenseForm.GetFlags() And 4UL) = 0) Then
            Me.chkEllipse.Enabled = False
            Me.kb_cboBGStripe.Items.RemoveAt(3)
        End If


        Dim sTime0 As String
        Dim sTime1 As String
        Dim sTime2 As String
        ' "---" in sykg0 marks the monitoring feature as off. When the dates fail their check, the
        ' else branch writes "---" into all the date fields, so later runs skip straight to
        ' removing the tab.
        If Not (InspectionEngine.CommonParams.sykg0 = "---") Then
            ' LicenseForm.DeStr turns each stored field back into a date string; an empty result
            ' counts as a missing field.
            sTime0 = My.Forms.LicenseForm.DeStr(InspectionEngine.CommonParams.skyk0)
            sTime1 = My.Forms.LicenseForm.DeStr(InspectionEngine.CommonParams.zkkd)
            sTime2 = My.Forms.LicenseForm.DeStr(InspectionEngine.CommonParams.sykg0)
            Dim kt As DateTime
            Dim info_code As Integer = 0
            ' info_code is a bit mask of every check that failed, and the value shown in the error
            ' box is their sum. Bits 1, 2 and 4 mark empty fields; the parse and order checks only
            ' run when all three are present.
            If sTime0 = "" Then
                info_code = info_code + 1
            End If

            If sTime1 = "" Then
                info_code = info_code + 2
            End If

            If sTime2 = "" Then
                info_code = info_code + 4
            End If


            If info_code = 0 Then
                Dim st As DateTime
                ' All three fields must match "MM/dd/yyyy HH:mm:ss" exactly; bits 8, 16 and 32
                ' mark parse failures of sTime0, sTime1 and sTime2.
                If Not DateTime.TryParseExact(sTime0, "MM/dd/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.AllowWhiteSpaces, st) Then
                    info_code = info_code + 8
                End If

                Dim zt As DateTime
                If Not DateTime.TryParseExact(sTime1, "MM/dd/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.AllowWhiteSpaces, zt) Then
                    info_code = info_code + 16
                End If

                If Not DateTime.TryParseExact(sTime2, "MM/dd/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.AllowWhiteSpaces, kt) Then
                    info_code = info_code + 32
                End If

                ' st is the start date, kt the end date and zt the last recorded run. Bit 64 means
                ' today is before the start, 128 that the end has passed, and 256 that the clock
                ' is earlier than the last run.
                If DateTime.Now < st Then
                    info_code = info_code + 64
                End If

                If DateTime.Now > kt Then
                    info_code = info_code + 128
                End If

                If DateTime.Now < zt Then
                    info_code = info_code + 256
                End If

                ' Bits 512 and 1024 check the stored order start ≤ last run ≤ end. For example, a
                ' past end date together with a last run after that end gives 128 + 1024 = 1152.
                If zt < st Then
                    info_code = info_code + 512
                End If

                If zt > kt Then
                    info_code = info_code + 1024
                End If

            End If

            ' Only a fully clean result (info_code 0) enables monitoring; any set bit removes the
            ' tab below.
            If info_code = 0 Then
                IsEasyMonitoring = True
                MailSender = New EMailFunctions
                ' The alert mail's attachments: the window screenshot (SendAlertMail) and the
                ' last captured frame (CaptureImage), written there on every run. GDI+ writes them,
                ' so the path is joined with the system's own separator.
                InspectionEngine.AlertScreenshotPath = Path.Combine(InspectionEngine.AppRootDir, "EMScreenshot.png")
                InspectionEngine.AlertImagePath = Path.Combine(InspectionEngine.AppRootDir, "EMImage.jpg")

                Dim pro As String = Process.GetCurrentProcess.ProcessName
                ' Monitoring allows one process of this name: if a second copy is found, it shows
                ' the message and ends.
                If Process.GetProcessesByName(pro).Length > 1 Then
                    MsgBox(Lang.LoadedSentences.VI274 & vbCrLf & Lang.LoadedSentences.VI002, MsgBoxStyle.Information)
                    End
                End If
                ' The current time becomes the new last-run field, using the same format with
                ' InvariantCulture. The 256 and 1024 checks on the next run compare against it.
                InspectionEngine.CommonParams.zkkd = My.Forms.LicenseForm.EnStr(DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture))
                ' The expiry label shows only the date part of the parsed end date kt.
                My.Forms.FrmSettings.em_lblExpirationDate.Text = kt.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)

                My.Forms.FrmSettings.chkKurikaeshi.Checked = True
            Else
                ' Clearing the fields to "---" makes every later start take the disabled path
                ' without decoding.
                InspectionEngine.CommonParams.zkkd = "---"

                InspectionEngine.CommonParams.skyk0 = "---"
                InspectionEngine.CommonParams.sykg0 = "---"
                InspectionEngine.CommonParams.otpk0 = "---"

                MessageBox.Show("EM 1cam: Date error code = " & info_code.ToString)
                My.Forms.FrmSettings.tabSettings.TabPages.Remove(My.Forms.FrmSettings.tpEasyMonitoring)

            End If
        Else
            My.Forms.FrmSettings.tabSettings.TabPages.Remove(My.Forms.FrmSettings.tpEasyMonitoring)
        End If


        ' LoadEditionFunctions must run first: it sets licensefunc, PrimaryText and
        ' MasterImagePath, and may write cam.ini. LimitResolutions and the camera block below read
        ' all of these.
        LoadEditionFunctions()

        LimitResolutions()

        MakeButtonImagesTransparent()
        Pnl_Settings.Visible = False 'On start

        'Init Rendou
        Cbo_MatchLevel.Items.Add("01" & Lang.LoadedSentences.VI003)
        ' Thirteen match levels from 01 to 99; only the first and last entries carry explanatory
        ' text, and index 0 is selected initially.
        Cbo_MatchLevel.Items.Add("03")
        Cbo_MatchLevel.Items.Add("05")
        Cbo_MatchLevel.Items.Add("07")
        Cbo_MatchLevel.Items.Add("09")
        Cbo_MatchLevel.Items.Add("11")
        Cbo_MatchLevel.Items.Add("15")
        Cbo_MatchLevel.Items.Add("19")
        Cbo_MatchLevel.Items.Add("29")
        Cbo_MatchLevel.Items.Add("39")
        Cbo_MatchLevel.Items.Add("59")
        Cbo_MatchLevel.Items.Add("79")
        Cbo_MatchLevel.Items.Add("99" & Lang.LoadedSentences.VI004)
        Cbo_MatchLevel.SelectedIndex = 0

        'Save Format
        My.Forms.FrmSettings.cboKekkaGazouFmt_OK.Items.Add(".JPG")
        My.Forms.FrmSettings.cboKekkaGazouFmt_OK.Items.Add(".PNG")
        My.Forms.FrmSettings.cboKekkaGazouFmt_OK.Items.Add(".BMP")
        My.Forms.FrmSettings.cboKekkaGazouFmt_NG.Items.Add(".JPG")
        My.Forms.FrmSettings.cboKekkaGazouFmt_NG.Items.Add(".PNG")
        My.Forms.FrmSettings.cboKekkaGazouFmt_NG.Items.Add(".BMP")

        ' The common settings are pushed into this form and the settings form after the combo
        ' boxes have their items, so saved indexes have entries to select.
        InspectionEngine.ApplyCommonSettingsToForms(Me, My.Forms.FrmSettings)


        '############### start--communication to remote pc ##############
        'Init remoting
        If InspectionEngine.CommonParams.comm_rdo_remoting Then
            ' The remoting server window is opened minimised and its server started. Remoting and
            ' text-file exchange both rely on tmrRemotingCheck; only one of the four link types is
            ' started, in the order checked here.
            My.Forms.RemotingServerForm.WindowState = FormWindowState.Minimized
            My.Forms.RemotingServerForm.Show()
            My.Forms.RemotingServerForm.StartServer()
            tmrRemotingCheck.Enabled = True
        ElseIf InspectionEngine.CommonParams.comm_rdo_txt Then
            tmrRemotingCheck.Enabled = True
        ElseIf InspectionEngine.CommonParams.comm_rdo_socket Then
            Try
                ' The listener worker gets a two-item array: the IP text and the port as an
                ' Integer. A non-numeric port makes CInt throw, which is shown in the catch and
                ' leaves no listener running.
                Dim args(1) As Object
                args(0) = InspectionEngine.CommonParams.comm_socket_txt_ip
                args(1) = CInt(InspectionEngine.CommonParams.comm_socket_txt_port)
                bgwListener.RunWorkerAsync(args)
            Catch ex As Exception
                MsgBox("ERROR:" & vbCrLf & ex.Message.Replace(vbCrLf, " "))

            End Try

        ElseIf InspectionEngine.CommonParams.comm_rdo_232c Then
            ' Serial messages end with CR LF; the port name is taken from the settings combo box.
            SP.NewLine = vbCrLf
            OpenSerialPort(My.Forms.FrmSettings.cboComPort.Text)
        End If


        If InspectionEngine.InstanceNumber < 0 Then 'non-multiline system
            ' Only the single-instance run opens the USB device, while the change watch below
            ' starts in every mode.
            InitUsbDevice()
        End If
        ' The USB device-change watch: marks the title when the licence key is gone (frmUSBChange).
        My.Forms.frmUSBChange.StartWatch()

        '############### end--communication to remote pc ##############

        If InspectionEngine.AlignmentState = 3 Then
            My.Forms.LedControlForm.SPLED.NewLine = vbCrLf
            ' State 3 also drives an LED controller through its own serial port; the settings box
            ' holds only the number, so "COM" is prefixed.
            My.Forms.LedControlForm.OpenPort("COM" & My.Forms.FrmSettings.txtLED_ComPort.Text)
        End If

        Dim bkColor As String
        InspectionEngine.MouseRectangle.SetPictureBox(Pic_Master)

        ' bkColor is a one-character title code, "1" when licensefunc has LicenseFlag16 and "0"
        ' otherwise; it is appended to the edition digits in the title.
        If (licensefunc And LicenseFlag16) = 0 Then
            bkColor = "0"
        Else
            bkColor = "1"
        End If

        ' The state trims the UI for its product variant. State 6 removes many tabs and groups,
        ' and forces an arbitrary 744 x 480 resolution before the camera block reads the size
        ' settings.
        Select Case InspectionEngine.AlignmentState
            Case 1, 4, 5, 1000
                btnConcierge.Visible = False
            Case 6
                btnConcierge.Visible = False
                Rdo_ViewChange_Msk.Visible = False
                grbZure.Visible = False
                btnParCopy.Visible = False
                btnApplyToAllWaku.Visible = False

                ' With the intervening controls hidden, the measurement tabs move up to 10 pixels
                ' below the inspection-name box.
                tabMeasMode.Top = txtKensamei.Bottom + 10

                tabMeasMode.TabPages.Remove(tabpageBCR)
                tabMeasMode.TabPages.Remove(tabpageColorCompare)
                tabMeasMode.TabPages.Remove(tabpageDimAngle)
                tabMeasMode.TabPages.Remove(tabpageKizuButsu)
                pr_tabProfItemSelect.TabPages.Remove(pr_tabpage_Keisuu)
                With My.Forms.FrmSettings
                    .chkPassFailTable.Checked = False
                    .grpWakuColors.Visible = False
                    ' Each hidden settings group gives its vertical slot to the group below it.
                    .grpPassWord.Top = My.Forms.FrmSettings.grpWakuColors.Top
                    .grpComm.Visible = False
                    .grpOthers.Top = .grpComm.Top
                    InspectionEngine.CommonParams.chkresolarb = True
                    .chkResolArb.Checked = True
                    .txtResolW.Text = "744"
                    .txtResolH.Text = "480"
                End With
            Case 3
                ' State 3 shows the LED controls and hides the camera-selection controls, because
                ' it opens no camera here.
                nudLED1.Visible = True
                nudLED2.Visible = True
                chkLED1.Visible = True
                chkLED2.Visible = True
                My.Forms.frmConci.link_slinfo.Visible = False

                With My.Forms.FrmSettings
                    .cboCamResol.Visible = False
                    .lblCamResol.Visible = False
                    .lblCamResolComment.Visible = False
                    .chkNoCamAlways.Visible = False
                    .chkNoCamWindowHideAlways.Visible = False
                    .btnCamSelect.Visible = False
                    .lblLED_ComPort.Visible = True
                    .txtLED_ComPort.Visible = True
                End With

            Case 8

                Btn_MasterRefresh2.Visible = True

            Case Else
        End Select

        Try
            ' Refresh repaints the label at once; the UI thread stays busy until the camera work
            ' finishes.
            frm.lblMessage.Text = "Checking cameras .."
            frm.lblMessage.Refresh()

            Dim camType As String
            Dim raderType As String
            Dim fn As String = InspectionEngine.AppRootDir & "\cam.ini"
            ' The camera type is the first line of cam.ini; when always_nocam is set or the file
            ' is missing, the empty type leads to the default branch.
            If File.Exists(fn) And InspectionEngine.CommonParams.always_nocam = False Then
                Dim rtxt As New StreamReader(fn, System.Text.Encoding.UTF8)
                camType = rtxt.ReadLine
                rtxt.Close()
                rtxt.Dispose()
            Else
                camType = ""
            End If

            ''############################# EI RADER #############################################
            If WarningCount = 3 Then
                ' WarningCount 3 can pick its camera from cam.ini without the GetFlags bit-8
                ' check. "TXG" always does this, while the two trigger types do so only for the
                ' edition string in MasterImagePath that wrote them.
                raderType = camType
                Select Case raderType
                    Case "TXG"
                        IsBaumer = True
                        GoTo goIOTypeCheck

                    Case "TXG_TRIG"
                        ' Outside that edition, "TXG_TRIG" falls back to the normal flag-checked
                        ' selection, where it matches no case and ends up as IsDirectShow.
                        If MasterImagePath <> "EI SNIPER" Then GoTo bfCheckDShowCam
                        IsBaumer = True
                        IsBaumerHardTrigger = True
                        GoTo goIOTypeCheck

                    Case "BASLER_HW"
                        ' "BASLER_HW" jumps straight to the I/O check; only the matching edition
                        ' also sets IsBaslerHardTrigger.
                        If MasterImagePath <> "EI SNIPER2" Then GoTo goIOTypeCheck
                        IsBaslerHardTrigger = True
                        GoTo goIOTypeCheck

                End Select

            End If
            ''############################# EI RADER #############################################


bfCheckDShowCam:
            ' GetFlags bit 8 allows the listed camera types; without it, every type is treated as
            ' DirectShow.
            If (My.Forms.LicenseForm.GetFlags() And 8UL) <> 0 Then

                Select Case camType

                    Case "EPIX"
                        IsEpix = True

                    Case "TXG"
                        IsBaumer = True

                    Case "BASLER_SW"
                        BaslerActive = True

                    Case "BASLER_PYLON"
                        BaslerActive = True

                    Case "ICUBE_SW"
                        CubeActive = True

                    Case "TELI_SW"
                        IsTeli = True

                    Case "NETWORK_CAM"
                        IsNetworkCam = True
                    Case Else
                        ' Any unrecognised or empty type, including an empty cam.ini line, falls
                        ' to DirectShow.
                        IsDirectShow = True
                End Select

            Else
                IsDirectShow = True
            End If

goIOTypeCheck:
            ' camera_avail holds SelectDevice's result in the DirectShow branch; bw and bh are
            ' only used for the rotation swap at the end of this block.
            Dim camera_avail As Boolean
            Dim actcaminit As Boolean 'device successfully initialized
            Dim bw, bh As Integer

            ' AlignmentState 3 opens no camera here: it runs in no-camera mode, its picture the size
            ' of the resolution setting, and the 956 swap still applies.
            If InspectionEngine.AlignmentState <> 3 Then
                ' The first camera flag that is set chooses the branch, in this order; later
                ' branches are not tried when an earlier one fails.
                LiveDisplay.target = Pic_DShow
                If IsEpix Then
                    'EPIX SDK
                    FrameGrabber.OpenCamera()
                    FrameGrabber.AttachPaintTarget(Pic_View)
                    FrameGrabber.StartLive()

                    ' In this branch, the image size comes straight from the grabber's reported
                    ' dimensions.
                    InspectionEngine.ImageSize.Width = FrameGrabber._imageWidth
                    InspectionEngine.ImageSize.Height = FrameGrabber._imageHeight

                    tmrLive.Enabled = True
                    My.Forms.FrmSettings.btnCamSelect.Enabled = False

                ElseIf IsBaumer Then
                    'Baumer camera
                    Dim ret As Integer = 0
                    ' The instance numbering differs by branch: CameraController takes a 1-based
                    ' device number (instance + 1), while the other branches pass index 0 or the
                    ' instance number itself. Instances at or above 100, like the single-instance
                    ' run, use the first device.
                    If InspectionEngine.InstanceNumber < 0 Or InspectionEngine.InstanceNumber >= 100 Then
                        ret = CameraController.InitializeCamera(1)
                    Else
                        ret = CameraController.InitializeCamera(InspectionEngine.InstanceNumber + 1)
                    End If
                    ' A return other than 1 only shows the message: IsBaumer stays set and the run
                    ' does not switch to no-camera mode.
                    If ret <> 1 Then
                        MessageBox.Show("Baumer camera not found.")
                    End If

                    ' The size rule used in every branch that gets no size from a camera: with
                    ' chkresolarb off, ResolutionWidths/Heights are looked up at
                    ' camresolution_idx; otherwise the typed width and height are parsed, falling
                    ' back to 640 x 480 when parsing fails.
                    If InspectionEngine.CommonParams.chkresolarb = False Then
                        InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                        InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                    Else
                        Try
                            InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                            InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)
                        Catch ex As Exception
                            InspectionEngine.ImageSize.Width = 640
                            InspectionEngine.ImageSize.Height = 480
                        End Try
                    End If


                    My.Forms.FrmSettings.btnCamSelect.Enabled = False

                ElseIf IsBaslerHardTrigger Or BaslerActive Then
                    '#######################################################################
                    '        Basler camera
                    '#######################################################################

                    BaslerCamForm = New Basler.frmBasler

                    If InspectionEngine.InstanceNumber < 0 Or InspectionEngine.InstanceNumber >= 100 Then
                        actcaminit = BaslerCamForm.FormInit(0)
                    Else
                        actcaminit = BaslerCamForm.FormInit(InspectionEngine.InstanceNumber)
                    End If

                    ' When no device is found, the flags are cleared and no-camera mode is set, so
                    ' later code takes the no-camera path, using the configured size.
                    If actcaminit = False Then
                        MessageBox.Show("Basler camera not found.")
                        IsNoCameraMode = True
                        If InspectionEngine.CommonParams.chkresolarb = False Then
                            InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                            InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                        Else
                            Try
                                InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                                InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)
                            Catch ex As Exception
                                InspectionEngine.ImageSize.Width = 640
                                InspectionEngine.ImageSize.Height = 480
                            End Try
                        End If


                        IsBaslerHardTrigger = False
                        BaslerActive = False
                    Else
                        ' camctrl_avail records which camera-control path is active: 3 here, 4 and
                        ' 2 in the next two branches, and a probed value for DirectShow. Only the
                        ' value 1 shows the auto-gain controls further down.
                        DirectShowUtility.camctrl_avail = 3
                        BaslerCamForm.SetOutput(True)
                        BaslerCamForm.SetCallbackFunction(New Basler.frmBasler.Basler_CallbackDelegate(AddressOf InvokeBaslerCallback))
                        BaslerCamForm.StartAcquisition()

                        ' Without LicenseFlag16, the camera's pixel count must pass IsSizeAllowed
                        ' or the program stops after terminating the camera. With the flag, the
                        ' arbitrary-resolution setting is forced on, so the camera's own size is
                        ' used.
                        If ((licensefunc And LicenseFlag16) = 0) Then
                            If Not IsSizeAllowed(BaslerCamForm.imgsz.Width * BaslerCamForm.imgsz.Height) Then
                                MessageBox.Show("Higher license level (EI310 or heigher) is required to run with this camera resulution.", SoftTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                BaslerCamForm.Terminate()
                                End
                            End If
                        Else
                            'EI310/70 does not check this
                            InspectionEngine.CommonParams.chkresolarb = True
                            My.Forms.FrmSettings.chkResolArb.Checked = True
                        End If
                        ' The camera's actual size overwrites the stored and displayed resolution,
                        ' so saved settings match the hardware.
                        InspectionEngine.CommonParams.txtresolw = BaslerCamForm.imgsz.Width.ToString
                        InspectionEngine.CommonParams.txtresolh = BaslerCamForm.imgsz.Height.ToString
                        My.Forms.FrmSettings.txtResolW.Text = BaslerCamForm.imgsz.Width.ToString
                        My.Forms.FrmSettings.txtResolH.Text = BaslerCamForm.imgsz.Height.ToString

                        InspectionEngine.ImageSize.Width = BaslerCamForm.imgsz.Width
                        InspectionEngine.ImageSize.Height = BaslerCamForm.imgsz.Height
                        ' Exposure, gain and white-balance ranges are read from the device only
                        ' when camera control is not disabled in settings.
                        If Not InspectionEngine.CommonParams.chknocamctrl Then
                            LoadExposureGainRanges()
                            LoadWhiteBalanceRange()
                        End If
                        tabpWakuCommon_CamCtrl.Enabled = True
                        My.Forms.FrmSettings.btnCamSelect.Enabled = False
                    End If

                ElseIf CubeActive Then
                    ' This branch follows the same pattern as the one above: initialise, fall back
                    ' to no-camera mode on failure, otherwise register the frame callback, start
                    ' acquisition, check the size and copy it into the settings.
                    CubeCamera = New ICube
                    If InspectionEngine.InstanceNumber < 0 Or InspectionEngine.InstanceNumber >= 100 Then
                        actcaminit = CubeCamera.clsInit(0)
                    Else
                        actcaminit = CubeCamera.clsInit(InspectionEngine.InstanceNumber)
                    End If
                    If Not actcaminit Then
                        MessageBox.Show("iCube camera not found.")
                        IsNoCameraMode = True

                        If InspectionEngine.CommonParams.chkresolarb = False Then
                            InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                            InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                        Else
                            Try
                                InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                                InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)
                            Catch ex As Exception
                                InspectionEngine.ImageSize.Width = 640
                                InspectionEngine.ImageSize.Height = 480
                            End Try
                        End If


                        CubeActive = False
                    Else
                        DirectShowUtility.camctrl_avail = 4
                        CubeCamera.SetCallbackFunction(New ICube.ICube_CallbackDelegate(AddressOf InvokeICubeCallback))
                        CubeCamera.StartAcquisition()

                        If ((licensefunc And LicenseFlag16) = 0) Then
                            If Not IsSizeAllowed(CubeCamera.imgsz.Width * CubeCamera.imgsz.Height) Then
                                MessageBox.Show("Higher license level (EI310 or heigher) is required to run with this camera resulution.", SoftTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                CubeCamera.Terminate()
                                End
                            End If
                        Else
                            'EI310/70 does not check this
                            InspectionEngine.CommonParams.chkresolarb = True
                            My.Forms.FrmSettings.chkResolArb.Checked = True
                        End If
                        InspectionEngine.CommonParams.txtresolw = CubeCamera.imgsz.Width.ToString
                        InspectionEngine.CommonParams.txtresolh = CubeCamera.imgsz.Height.ToString
                        My.Forms.FrmSettings.txtResolW.Text = CubeCamera.imgsz.Width.ToString
                        My.Forms.FrmSettings.txtResolH.Text = CubeCamera.imgsz.Height.ToString

                        InspectionEngine.ImageSize.Width = CubeCamera.imgsz.Width
                        InspectionEngine.ImageSize.Height = CubeCamera.imgsz.Height
                        If Not InspectionEngine.CommonParams.chknocamctrl Then
                            LoadExposureGainRanges()
                            LoadWhiteBalanceRange()
                        End If

                        tabpWakuCommon_CamCtrl.Enabled = True
                        My.Forms.FrmSettings.btnCamSelect.Enabled = False


                    End If

                ElseIf IsTeliHardTrigger Or IsTeli Then
                    ' This branch has no size until the first frame arrives, so after a software
                    ' trigger it polls imgsz below.
                    TeliCamForm = New Teli.frmTeliGeni
                    If InspectionEngine.InstanceNumber < 0 Or InspectionEngine.InstanceNumber >= 100 Then
                        actcaminit = TeliCamForm.FormInit(0)
                    Else
                        actcaminit = TeliCamForm.FormInit(InspectionEngine.InstanceNumber)
                    End If
                    If Not actcaminit Then
                        MessageBox.Show("Teli camera not found.")
                        IsNoCameraMode = True
                        If InspectionEngine.CommonParams.chkresolarb = False Then
                            InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                            InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                        Else
                            Try
                                InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                                InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)
                            Catch ex As Exception
                                InspectionEngine.ImageSize.Width = 640
                                InspectionEngine.ImageSize.Height = 480
                            End Try
                        End If


                        IsTeliHardTrigger = False
                        IsTeli = False
                    Else
                        DirectShowUtility.camctrl_avail = 2
                        TeliCamForm.SetCallbackFunction(New Teli.frmTeliGeni.TeliCam_CallbackDelegate(AddressOf InvokeTeliCamCallback))
                        TeliCamForm.Start()
                        TeliCamForm.SendSWTrigger()
                        Dim i As Integer = 0
                        ' The loop polls every 5 ms for up to 1001 tries, about 5 seconds plus
                        ' DoEvents time. If no frame size arrives, ImageSize keeps whatever imgsz
                        ' held, possibly zero.
                        While True
                            InspectionEngine.ImageSize = TeliCamForm.imgsz
                            If InspectionEngine.ImageSize.Width > 0 And InspectionEngine.ImageSize.Height > 0 Then
                                Exit While
                            End If
                            Application.DoEvents()
                            Thread.Sleep(5)
                            i = i + 1
                            If i > 1000 Then
                                Exit While
                            End If
                        End While
                        ' The size check and settings update use ImageSize from the polling loop
                        ' instead of a separate camera size field.
                        If ((licensefunc And LicenseFlag16) = 0) Then
                            If Not IsSizeAllowed(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height) Then
                                MessageBox.Show("Higher license level (EI310 or heigher) is required to run with this camera resulution.", SoftTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TeliCamForm.End()
                                End
                            End If
                        Else
                            'EI310/70 does not check this
                            InspectionEngine.CommonParams.chkresolarb = True
                            My.Forms.FrmSettings.chkResolArb.Checked = True
                        End If
                        InspectionEngine.CommonParams.txtresolw = InspectionEngine.ImageSize.Width.ToString
                        InspectionEngine.CommonParams.txtresolh = InspectionEngine.ImageSize.Height.ToString
                        My.Forms.FrmSettings.txtResolW.Text = InspectionEngine.ImageSize.Width.ToString
                        My.Forms.FrmSettings.txtResolH.Text = InspectionEngine.ImageSize.Height.ToString
                        If Not InspectionEngine.CommonParams.chknocamctrl Then
                            LoadExposureGainRanges()
                            LoadWhiteBalanceRange()
                        End If
                        tabpWakuCommon_CamCtrl.Enabled = True
                        My.Forms.FrmSettings.btnCamSelect.Enabled = False
                    End If

                ElseIf IsNetworkCam Then
                    ' A network camera takes its size from settings only. A parse failure leaves
                    ' ImageSize at its previous value, because this catch sets no 640 x 480
                    ' default.
                    If InspectionEngine.CommonParams.chkresolarb = False Then
                        InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                        InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                    Else
                        Try
                            InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                            InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)
                        Catch ex As Exception

                        End Try
                    End If

                ElseIf IsDirectShow Then
                    'Normal DirectShow Camera
                    If Not My.Forms.FrmSettings.chkNoCamAlways.Checked Then

                        ' The branches below follow SelectDevice's result as written: False leads
                        ' to the camera-control set-up when GraphBuilder exists, and True leads to
                        ' no-camera mode with the configured size.
                        camera_avail = SelectDevice(InspectionEngine.CommonParams.lastcamera)
                        If Not camera_avail Then
                            If Not IsNothing(GraphBuilder) Then
                                If Not InspectionEngine.CommonParams.chknocamctrl Then

                                    ' CameraControlAvailableCheck probes the capture filter; -1
                                    ' means no control interface, which keeps the camera-control
                                    ' tab disabled.
                                    DirectShowUtility.camctrl_avail = DirectShowUtility.CameraControlAvailableCheck(CaptureDeviceDialog.Filter)
                                    If DirectShowUtility.camctrl_avail <> -1 Then
                                        tabpWakuCommon_CamCtrl.Enabled = True
                                        LoadExposureGainRanges()
                                        LoadWhiteBalanceRange()
                                    Else
                                        tabpWakuCommon_CamCtrl.Enabled = False
                                    End If
                                Else
                                    tabpWakuCommon_CamCtrl.Enabled = False
                                End If

                            Else
                                tabpWakuCommon_CamCtrl.Enabled = False
                            End If

                        Else
                            tabpWakuCommon_CamCtrl.Enabled = False

                            If InspectionEngine.CommonParams.chkresolarb = False Then
                                InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                                InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                            Else
                                Try

                                    InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                                    InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)

                                Catch ex As Exception

                                End Try
                            End If

                            IsNoCameraMode = True
                        End If
                    Else
                        ' A checked "no camera always" setting skips device selection entirely and
                        ' uses the configured size.
                        tabpWakuCommon_CamCtrl.Enabled = False
                        If InspectionEngine.CommonParams.chkresolarb = False Then
                            InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                            InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                        Else
                            Try
                                InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                                InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)

                            Catch ex As Exception

                            End Try
                        End If

                        IsNoCameraMode = True
                    End If
                End If
                ' Only DirectShow allows image averaging and an optional result display; every
                ' other camera type forces a count of 1 and always shows results.
                If IsDirectShow Then
                    My.Forms.FrmSettings.nudImageAvgCount.Enabled = True
                    My.Forms.FrmSettings.chkShowResult.Enabled = True
                Else
                    My.Forms.FrmSettings.nudImageAvgCount.Enabled = False
                    My.Forms.FrmSettings.nudImageAvgCount.Value = 1
                    My.Forms.FrmSettings.chkShowResult.Enabled = False
                    My.Forms.FrmSettings.chkShowResult.Checked = True
                End If

            Else
                ' In state 3, the size comes straight from settings; the arbitrary-size path here
                ' has no try block around CInt.
                If InspectionEngine.CommonParams.chkresolarb = False Then
                    InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                    InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                Else
                    InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                    InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)
                End If
                IsNoCameraMode = True
            End If

            ' Rotation settings 1 and 2 swap the two dimensions; for example, 640 x 480 becomes
            ' 480 x 640. The swap runs after every branch, so all later size users see the rotated
            ' shape.
            If InspectionEngine.CommonParams.cbocamrotflip = 1 Or InspectionEngine.CommonParams.cbocamrotflip = 2 Then
                bw = InspectionEngine.ImageSize.Width
                bh = InspectionEngine.ImageSize.Height
                InspectionEngine.ImageSize.Width = bh
                InspectionEngine.ImageSize.Height = bw
            End If

        Catch ex As Exception
            ' Any exception in camera start-up clears every camera flag and falls back to
            ' no-camera mode with the configured size. The other camera flags are already cleared
            ' here; IsDirectShow is not.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            IsEpix = False
            IsBaumer = False
            IsBaumerHardTrigger = False
            BaslerActive = False
            IsBaslerHardTrigger = False
            CubeActive = False
            IsICubeHardTrigger = False
            IsTeli = False
            IsTeliHardTrigger = False
            IsNetworkCam = False

            If InspectionEngine.CommonParams.chkresolarb = False Then
                InspectionEngine.ImageSize.Width = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx)
                InspectionEngine.ImageSize.Height = ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
            Else
                Try
                    InspectionEngine.ImageSize.Width = CInt(InspectionEngine.CommonParams.txtresolw)
                    InspectionEngine.ImageSize.Height = CInt(InspectionEngine.CommonParams.txtresolh)

                Catch
                End Try
            End If

            IsNoCameraMode = True
        End Try
        frm.lblMessage.Text = "Processing other settings .."
        frm.lblMessage.Refresh()

        ' The spiral table lists pixel offsets ring by ring around a centre, out to 300 pixels.
        ' Ring 0 is the centre alone, and ring c adds the 8·c points on its square border. The
        ' total is 1 + 8·(1+…+300) = 361201 entries, so the three Spiral arrays must hold at least
        ' that many.
        Dim mesh As Integer = 0
        Dim cir As Integer = 0

        Dim X, Y As Integer

        For cir = 0 To 300
            For X = -cir To cir
                For Y = -cir To cir
                    ' A point belongs to ring cir when either coordinate is on its border. Within
                    ' a ring, points are ordered by X and then by Y.
                    If Math.Abs(X) = cir Or Math.Abs(Y) = cir Then
                        ' The byte offset assumes 3 bytes per pixel and a row length of
                        ' ImageSize.Width. For example, with width 640 the point X=1, Y=-1 gives
                        ' (1 − 640)·3 = −1917. The table therefore depends on the final, rotated
                        ' width.
                        SpiralByteOffsets(mesh) = ((X + InspectionEngine.ImageSize.Width * Y) * 3)
                        SpiralDx(mesh) = X
                        SpiralDy(mesh) = Y
                        mesh = mesh + 1
                    End If
                Next
            Next
        Next


        ' IsNoCameraMode means no-camera mode. Master refresh is disabled and the master image is
        ' shown instead of live view.
        If IsNoCameraMode Then
            ' Master refresh and new master are disabled because there is no live frame to
            ' capture.
            btnNewMaster.Enabled = False
            Btn_MasterRefresh.Enabled = False
            da_Btn_MasterRefresh.Enabled = False
            pr_Btn_MasterRefresh.Enabled = False
            ShowMasterView()
            ' The no-camera notice window opens unless the settings ask to keep it hidden.
            If Not My.Forms.FrmSettings.chkNoCamWindowHideAlways.Checked Then
                My.Forms.FrmNoCamMode.Show(Me)
            End If

        End If

        ' PatternBitmap is sized from the final ImageSize, after the camera set-up and the
        ' rotation swap.
        InspectionEngine.PatternBitmap = New Bitmap(InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, Imaging.PixelFormat.Format24bppRgb)

        If My.Forms.FrmSettings.chkDispLastMasterOnBoot.Checked Then

            ' The last master is reopened when its file still exists; otherwise the user must pick
            ' one from the Defaults folder.
            If File.Exists(txtWakuFolder.Text & "\" & txtMasterGazou.Text) Then
                OpenMasterAndSettings(txtWakuFolder.Text & "\" & txtMasterGazou.Text)
            Else
                Dim defbmp As String
                ' The prompt repeats until the returned path names an existing file; the loop has
                ' no other way out.
                Do
                    defbmp = StdUtilities.GetFName(Lang.LoadedSentences.VI006, InspectionEngine.AppRootDir & "\SetupFiles\Defaults", "JPGBMP")
                Loop Until File.Exists(defbmp)
                OpenMasterAndSettings(defbmp)
            End If
        Else
            ' When the last master is not to be shown, the blank default image is loaded instead.
            OpenMasterAndSettings(InspectionEngine.AppRootDir & "\SetupFiles\Defaults\blank.JPG")
        End If

        ' The window becomes visible but stays disabled until the rest of the set-up finishes, so
        ' clicks made during loading are ignored.
        Me.Enabled = False
        Me.Visible = True

        ' The V-list window opens only when its setting is checked, and the matching checkbox is
        ' enabled then too.
        If My.Forms.FrmSettings.chkVList.Checked Then
            My.Forms.FrmVList.Show(Me)
            chkShowInVList.Enabled = True
        End If

        ' Tabs already removed by the state-6 block are removed again here; removing a page that
        ' is no longer in the collection has no effect.
        RemoveUnlicensedTabs()

        ' Only state 9 keeps the custom measurement tab.
        Select Case InspectionEngine.AlignmentState
            Case 9
            Case Else
                tabMeasMode.TabPages.Remove(tabpageCustom)
        End Select

        ' The title is built in pieces: edition name and code, version, state suffix, resolution,
        ' camera code, bitness digits and the master file name.
        Select Case InspectionEngine.AlignmentState
            Case 1
                SoftTitle = "T-1000"
                Me.Text = Me.Text & SoftTitle

            Case 2
                SoftTitle = "Inspector"

                ' The edition code is the low four bits of licensefunc as a decimal number, then
                ' bkColor, then a literal "0".
                Me.Text = Me.Text & SoftTitle & (licensefunc And 15).ToString & bkColor & "0"
            Case 3
                SoftTitle = "MS-11 "
                Me.Text = Me.Text & SoftTitle
            Case 1000
                SoftTitle = ""
                Me.Text = Me.Text & (licensefunc And 15).ToString & bkColor & "0"
            Case 6
                SoftTitle = "Beam profiler"
                Me.Text = Me.Text & SoftTitle
            Case 8
                SoftTitle = "BOTHΣSENSOR"
                Me.Text = Me.Text & SoftTitle
            Case 10
                SoftTitle = "簡易検査システム "
                ' The "OCR/BCR" function string replaces the computed code with a fixed "4",
                ' followed by bkColor and "0".
                If PrimaryText = "OCR/BCR" Then
                    Me.Text = Me.Text & SoftTitle & "4" & bkColor & "0"
                Else
                    Me.Text = Me.Text & SoftTitle & (licensefunc And 15).ToString & bkColor & "0"
                End If
            Case Else
                SoftTitle = "EasyInspector"
                If PrimaryText = "OCR/BCR" Then
                    Me.Text = Me.Text & SoftTitle & "4" & bkColor & "0"
                Else
                    Me.Text = Me.Text & SoftTitle & (licensefunc And 15).ToString & bkColor & "0"
                End If
        End Select

        ' The version comes from the assembly information.
        Me.Text = Me.Text & " Ver." & My.Application.Info.Version.ToString
        ' Each state adds a fixed suffix; states 1 and 1000 add only a space, and unlisted states
        ' share the default text.
        Select Case InspectionEngine.AlignmentState
            Case 1, 1000
                Me.Text = Me.Text & " "
            Case 2
                Me.Text = Me.Text & " Northwind Industries"
            Case 3
                Me.Text = Me.Text & " Contoso Trading"
            Case 4
                Me.Text = Me.Text & " Fabrikam Systems"
            Case 5
                Me.Text = Me.Text & " Tailspin"
            Case 6
                Me.Text = Me.Text & " Woodgrove"
            Case 7
                Me.Text = Me.Text & " Litware"
            Case 8
                Me.Text = Me.Text & " Proseware"
            Case 10
                Me.Text = Me.Text & "　Adventure Works"
            Case Else
                Me.Text = Me.Text & " Lucerne Labs"

        End Select

        ' With the list resolution, the combo text is shown; with the arbitrary size, the final
        ' ImageSize is shown, so a rotated camera reads, for example, "(480x640)".
        If My.Forms.FrmSettings.chkResolArb.Checked = False Then
            Me.Text = Me.Text & " " & My.Forms.FrmSettings.cboCamResol.Text
        Else
            Me.Text = Me.Text & " (" & InspectionEngine.ImageSize.Width.ToString & "x" & InspectionEngine.ImageSize.Height.ToString & ")"

        End If
        ' GetCameraTypeCode adds the camera code after the resolution.
        Me.Text = Me.Text & " " & GetCameraTypeCode()

        ' Two digits follow, for the OS and then the process, where 6 means 64-bit and 3 means
        ' 32-bit; a 32-bit process on a 64-bit OS appends "63".
        If Environment.Is64BitOperatingSystem Then
            Me.Text = Me.Text & "6"
        Else
            Me.Text = Me.Text & "3"
        End If
        If Environment.Is64BitProcess Then
            Me.Text = Me.Text & "6"
        Else
            Me.Text = Me.Text & "3"
        End If

        ' The current master image name ends the title, after " --- ".
        Me.Text = Me.Text & " --- " & txtMasterGazou.Text

        Dim defectFn As String
        ' A numbered instance reads its own defect file; for example, instance 2 reads defect2.bmp
        ' and the single-instance run reads defect.bmp.
        defectFn = InspectionEngine.AppRootDir & "\SetupFiles\defect"
        If InspectionEngine.InstanceNumber >= 0 Then defectFn = defectFn & InspectionEngine.InstanceNumber.ToString
        defectFn = defectFn & ".bmp"
        If File.Exists(defectFn) Then
            LoadDefectFile(defectFn)
        End If

        'original alignment search range limitation
        While (CInt(Strings.Left(al_cboSchRange.Items(al_cboSchRange.Items.Count - 1).ToString, 3)) > CInt(InspectionEngine.ImageSize.Height / 4))
            ' The first three characters of the last list entry are read as a number of pixels,
            ' and the last entry is dropped while that number exceeds a quarter of the image
            ' height. For a height of 480, the limit is CInt(480/4) = 120, so entries beginning
            ' with 200 are removed.
            al_cboSchRange.Items.RemoveAt(al_cboSchRange.Items.Count - 1)
        End While


        With ToolTip1
            ' 32767 ms is the longest auto-pop delay the setting allows, so tips stay up about 33
            ' seconds.
            ToolTip1.AutoPopDelay = 32767
            ToolTip1.InitialDelay = 100
            ToolTip1.ReshowDelay = 50
            ToolTip1.ShowAlways = True
            ' Every tip text comes from the loaded language table, so a language change needs this
            ' block to run again.
            .SetToolTip(Dgv_Result, Lang.LoadedSentences.VI007)
            .SetToolTip(Btn_TableSave, Lang.LoadedSentences.VI008)
            .SetToolTip(Btn_TableMax, Lang.LoadedSentences.VI009)
            .SetToolTip(Btn_TableClear, Lang.LoadedSentences.VI010)
            .SetToolTip(Rdo_ViewChange_Li, Lang.LoadedSentences.VI011)
            .SetToolTip(Rdo_ViewChange_Mst, Lang.LoadedSentences.VI012)
            .SetToolTip(Rdo_ViewChange_DUT, Lang.LoadedSentences.VI013)
            .SetToolTip(Rdo_ViewChange_Msk, Lang.LoadedSentences.VI014)

            .SetToolTip(Btn_Snap, Lang.LoadedSentences.VI018)

            .SetToolTip(Btn_SettingOpen, Lang.LoadedSentences.VI021)
            .SetToolTip(Btn_SettingClose, Lang.LoadedSentences.VI022)

            .SetToolTip(btnMasterOpen, Lang.LoadedSentences.VI023)
            .SetToolTip(btnMasterSave, Lang.LoadedSentences.VI024)
            .SetToolTip(btnNewMaster, Lang.LoadedSentences.VI025)

            .SetToolTip(nudKensaWakuBangou, Lang.LoadedSentences.VI026)
            .SetToolTip(btnWakuTsuika, Lang.LoadedSentences.VI027)
            .SetToolTip(btnWakuSakujo, Lang.LoadedSentences.VI028)

            .SetToolTip(chkDispAllWaku, Lang.LoadedSentences.VI029)

            .SetToolTip(btnWakuByouga, Lang.LoadedSentences.VI030)

            .SetToolTip(txtKensamei, Lang.LoadedSentences.VI031)

            .SetToolTip(rdoKenshutuhoushiki_master, Lang.LoadedSentences.VI032)
            .SetToolTip(rdoKenshutuhoushiki_shiteishoku, Lang.LoadedSentences.VI033)

            .SetToolTip(btnKobetsuInspect, Lang.LoadedSentences.VI034)

            .SetToolTip(btnParCopy, Lang.LoadedSentences.VI035)
            .SetToolTip(btnApplyToAllWaku, Lang.LoadedSentences.VI036)

            .SetToolTip(Cbo_MatchLevel, Lang.LoadedSentences.VI037)
            .SetToolTip(nudJudgDetectNoiseElim, Lang.LoadedSentences.VI038)

            .SetToolTip(Chk_AlnTL, Lang.LoadedSentences.VI039)
            .SetToolTip(Chk_AlnRot, Lang.LoadedSentences.VI040)
            .SetToolTip(Trk_R, Lang.LoadedSentences.VI041)
            .SetToolTip(Trk_G, Lang.LoadedSentences.VI042)
            .SetToolTip(Trk_B, Lang.LoadedSentences.VI043)
            .SetToolTip(chkRendou, Lang.LoadedSentences.VI044)
            .SetToolTip(Txt_ToleL, Lang.LoadedSentences.VI045)
            .SetToolTip(Txt_ToleU, Lang.LoadedSentences.VI046)
            ' This second call replaces the tip set a few lines earlier for the same control, so
            ' nudJudgDetectNoiseElim shows VI223.
            .SetToolTip(nudJudgDetectNoiseElim, Lang.LoadedSentences.VI223) 'Tole noise elimination
            .SetToolTip(txtNGStrL, Lang.LoadedSentences.VI047)
            .SetToolTip(txtNGStrU, Lang.LoadedSentences.VI048)
            .SetToolTip(Btn_MasterRefresh, Lang.LoadedSentences.VI049)
            .SetToolTip(Btn_MasterLoad, Lang.LoadedSentences.VI050)
            .SetToolTip(Btn_MasterSave, Lang.LoadedSentences.VI051)

            .SetToolTip(Rdo_Small_Both, Lang.LoadedSentences.VI052)
            .SetToolTip(Rdo_Small_Appear, Lang.LoadedSentences.VI053)
            .SetToolTip(Rdo_Small_Disappear, Lang.LoadedSentences.VI054)
            .SetToolTip(Rdo_TgtAll, Lang.LoadedSentences.VI055)
            .SetToolTip(Rdo_TgtR, Lang.LoadedSentences.VI056)
            .SetToolTip(Rdo_TgtG, Lang.LoadedSentences.VI057)
            .SetToolTip(Rdo_TgtB, Lang.LoadedSentences.VI058)
            .SetToolTip(rdoSC_ThisClolor, Lang.LoadedSentences.VI059)
            .SetToolTip(rdoSC_OtherColor, Lang.LoadedSentences.VI060)
            .SetToolTip(btnColorPicker, Lang.LoadedSentences.VI061)
            .SetToolTip(btnColorPickerCancel, Lang.LoadedSentences.VI062)
            .SetToolTip(Btn_AddDetectedPixels, Lang.LoadedSentences.VI063)
            .SetToolTip(Btn_MaskPaint, Lang.LoadedSentences.VI064)
            .SetToolTip(Btn_MaskLoad, Lang.LoadedSentences.VI065)
            .SetToolTip(Btn_MaskSave, Lang.LoadedSentences.VI066)
            .SetToolTip(Btn_MaskRotShift, Lang.LoadedSentences.VI067)



            .SetToolTip(btnSettings, Lang.LoadedSentences.VI068)
            .SetToolTip(Btn_LoadDUT, Lang.LoadedSentences.VI069)
            .SetToolTip(btnEnd, Lang.LoadedSentences.VI070)

            'Dimension and Angle measument tab control
            .SetToolTip(da_btnKobetsu, Lang.LoadedSentences.VI071)
            .SetToolTip(da_btnSunpouHenkan, Lang.LoadedSentences.VI072)
            .SetToolTip(da_chk_SeifuHanten, Lang.LoadedSentences.VI073)
            .SetToolTip(da_cmdMethodChange, Lang.LoadedSentences.VI074)
            .SetToolTip(da_cboEdgeKando, Lang.LoadedSentences.VI075)
            .SetToolTip(da_cboEdgeSurudosa, Lang.LoadedSentences.VI076)

            .SetToolTip(da_rdoCalcWidth, Lang.LoadedSentences.VI077)
            ' Paired controls share one text, such as width and centre, the three judgement boxes,
            ' and the low and high range boxes.
            .SetToolTip(da_rdoCalcCenterPos, Lang.LoadedSentences.VI077)
            .SetToolTip(da_NudMinus, Lang.LoadedSentences.VI078)
            .SetToolTip(da_NudCrossLine, Lang.LoadedSentences.VI079)

            .SetToolTip(da_chkJudgX, Lang.LoadedSentences.VI080)
            .SetToolTip(da_chkJudgY, Lang.LoadedSentences.VI080)
            .SetToolTip(da_chkJudgA, Lang.LoadedSentences.VI080)

            .SetToolTip(da_chkCalcCross, Lang.LoadedSentences.VI081)
            .SetToolTip(da_chkCalcDiff, Lang.LoadedSentences.VI081)

            .SetToolTip(da_chkOutRangeX, Lang.LoadedSentences.VI082)
            .SetToolTip(da_chkOutRangeY, Lang.LoadedSentences.VI082)
            .SetToolTip(da_chkOutRangeA, Lang.LoadedSentences.VI082)

            .SetToolTip(da_txtRangeXL, Lang.LoadedSentences.VI083)
            .SetToolTip(da_txtRangeXH, Lang.LoadedSentences.VI084)
            .SetToolTip(da_txtRangeYL, Lang.LoadedSentences.VI083)
            .SetToolTip(da_txtRangeYH, Lang.LoadedSentences.VI084)
            .SetToolTip(da_txtRangeAL, Lang.LoadedSentences.VI083)
            .SetToolTip(da_txtRangeAH, Lang.LoadedSentences.VI084)

            .SetToolTip(da_Btn_MasterRefresh, Lang.LoadedSentences.VI085)
            .SetToolTip(da_Btn_MasterLoad, Lang.LoadedSentences.VI086)
            .SetToolTip(da_Btn_MasterSave, Lang.LoadedSentences.VI087)

            .SetToolTip(rdoRGB, Lang.LoadedSentences.VI088)
            .SetToolTip(rdoHSV, Lang.LoadedSentences.VI089)

            'Alignment setting

            .SetToolTip(al_TabAlgnMode, Lang.LoadedSentences.VI090)
            .SetToolTip(al_rdoOmakase, Lang.LoadedSentences.VI091)
            .SetToolTip(al_rdoNoAlgn, Lang.LoadedSentences.VI092)
            .SetToolTip(al_rdoMaewakuTekiyou, Lang.LoadedSentences.VI093)
            .SetToolTip(al_rdoPattern, Lang.LoadedSentences.VI094)
            .SetToolTip(al_rdoEdge, Lang.LoadedSentences.VI095)

            .SetToolTip(al_cboSchRange, Lang.LoadedSentences.VI096)

            .SetToolTip(txtID, Lang.LoadedSentences.VI097)
            .SetToolTip(btnConcierge, Lang.LoadedSentences.VI098)


            '判定 basic 
            .SetToolTip(kb_nudDetectSizeMin, Lang.LoadedSentences.VI192)
            ' The min and max pairs in the basic judgement tab share one explanation each.
            .SetToolTip(kb_nudDetectSizeMax, Lang.LoadedSentences.VI192)
            .SetToolTip(kb_nudOKCountMax, Lang.LoadedSentences.VI193)
            .SetToolTip(kb_nudOKCountMin, Lang.LoadedSentences.VI193)
            .SetToolTip(kb_nudKidosa, Lang.LoadedSentences.VI194)
            .SetToolTip(kb_nudNoiseJokyo, Lang.LoadedSentences.VI195)
            .SetToolTip(kb_nudHaba, Lang.LoadedSentences.VI196)
            .SetToolTip(kb_cboBGStripe, Lang.LoadedSentences.VI197)
            .SetToolTip(kb_chkMeidosa, Lang.LoadedSentences.VI198)
            .SetToolTip(kb_chkAutoGain, Lang.LoadedSentences.VI199)
            .SetToolTip(kb_nudGainAdjMin, Lang.LoadedSentences.VI200)
            .SetToolTip(kb_nudGainAdjRange, Lang.LoadedSentences.VI201)
            .SetToolTip(kb_nudGainAdjMax, Lang.LoadedSentences.VI202)
            .SetToolTip(kb_chkInvertOKNG, Lang.LoadedSentences.VI203)
            .SetToolTip(kb_cboBW, Lang.LoadedSentences.VI204)
            .SetToolTip(kb_chkLimitWidth, Lang.LoadedSentences.VI205)
            .SetToolTip(kb_chkCountMode, Lang.LoadedSentences.VI231)
            .SetToolTip(kb_chkMisshu, Lang.LoadedSentences.VI232)
            .SetToolTip(kb_chkCountSzMin, Lang.LoadedSentences.VI233)
            .SetToolTip(kb_chkCountSzMax, Lang.LoadedSentences.VI233)
            .SetToolTip(kb_nudCountSzMin_Perc, Lang.LoadedSentences.VI233)
            .SetToolTip(kb_nudCountSzMax_Perc, Lang.LoadedSentences.VI233)


            .SetToolTip(nudExposure, Lang.LoadedSentences.VI224)
            .SetToolTip(nudGain, Lang.LoadedSentences.VI224)
            .SetToolTip(nudWhiteBalance, Lang.LoadedSentences.VI224)

            .SetToolTip(chkExtAlgnEnable, Lang.LoadedSentences.VI225)
            .SetToolTip(btnExtAlgn, Lang.LoadedSentences.VI226)
            .SetToolTip(chkExtAlNumber, Lang.LoadedSentences.VI227)
            .SetToolTip(nudExtAlNumberMin, Lang.LoadedSentences.VI227)
            .SetToolTip(nudExtAlNumberMax, Lang.LoadedSentences.VI227)
            .SetToolTip(txtExtAlNumber, Lang.LoadedSentences.VI228)

            .SetToolTip(chkJudgBlobEnable, Lang.LoadedSentences.VI229)
            .SetToolTip(txtJudgBlobCnt, Lang.LoadedSentences.VI230)
            ' The blob judgement controls reuse the same texts as the matching basic-judgement
            ' controls.
            .SetToolTip(nudOkCountMin, Lang.LoadedSentences.VI193)
            .SetToolTip(nudOkCountMax, Lang.LoadedSentences.VI193)
            .SetToolTip(nudJudgBlobSzMin, Lang.LoadedSentences.VI192)
            .SetToolTip(nudJudgBlobSzMax, Lang.LoadedSentences.VI192)
            .SetToolTip(chkCountMode, Lang.LoadedSentences.VI231)
            .SetToolTip(chkCountSzMin, Lang.LoadedSentences.VI233)
            .SetToolTip(chkCountSzMax, Lang.LoadedSentences.VI233)
            .SetToolTip(nudCountSzMin_Perc, Lang.LoadedSentences.VI233)
            .SetToolTip(nudCountSzMax_Perc, Lang.LoadedSentences.VI233)

            .SetToolTip(grbFormat, Lang.LoadedSentences.VI234)
            .SetToolTip(cr_txtFmtSymbol, Lang.LoadedSentences.VI235)
            .SetToolTip(cr_txtResult, Lang.LoadedSentences.VI236)
            .SetToolTip(cr_chkIncludeString, Lang.LoadedSentences.VI237)
            .SetToolTip(cr_txtIncludeString, Lang.LoadedSentences.VI238)
            .SetToolTip(cr_chkCompWithOtherFrame, Lang.LoadedSentences.VI239)
            .SetToolTip(cr_NudCompFrame, Lang.LoadedSentences.VI240)
            .SetToolTip(cr_chkSubstring, Lang.LoadedSentences.VI241)
            .SetToolTip(cr_nudSubStringStart, Lang.LoadedSentences.VI242)
            .SetToolTip(cr_nudSubStringEnd, Lang.LoadedSentences.VI242)
            .SetToolTip(cr_chkInvertBW, Lang.LoadedSentences.VI245)

            ' The OCR tab reuses several texts from the code-reader tab, such as the
            ' include-string and frame-compare texts.
            .SetToolTip(ocr_rdoBin_Fixed, Lang.LoadedSentences.VI243)
            .SetToolTip(ocr_rdoBin_Local, Lang.LoadedSentences.VI244)
            .SetToolTip(ocr_chkInvertBW, Lang.LoadedSentences.VI245)
            .SetToolTip(ocr_txtThBinary, Lang.LoadedSentences.VI246)
            .SetToolTip(ocr_txtBinFlexSense, Lang.LoadedSentences.VI247)
            .SetToolTip(ocr_txtBinFlexWidth, Lang.LoadedSentences.VI248)

            .SetToolTip(ocr_cboPreProc0, Lang.LoadedSentences.VI249)
            .SetToolTip(ocr_cboPreProc1, Lang.LoadedSentences.VI249)
            .SetToolTip(ocr_cboPreProc2, Lang.LoadedSentences.VI249)
            .SetToolTip(ocr_cboPreProc3, Lang.LoadedSentences.VI249)
            .SetToolTip(ocr_cboPreProc4, Lang.LoadedSentences.VI249)
            .SetToolTip(ocr_cboPreProc5, Lang.LoadedSentences.VI249)
            .SetToolTip(ocr_chkMultiPPP, Lang.LoadedSentences.VI250)
            .SetToolTip(ocr_cboPreProc6, Lang.LoadedSentences.VI251)
            .SetToolTip(ocr_cboPreProc7, Lang.LoadedSentences.VI251)
            .SetToolTip(grbRetry, Lang.LoadedSentences.VI252)
            .SetToolTip(ocr_txtThRetry0, Lang.LoadedSentences.VI253)
            .SetToolTip(ocr_txtThRetry1, Lang.LoadedSentences.VI253)
            .SetToolTip(ocr_txtThRetry2, Lang.LoadedSentences.VI253)
            .SetToolTip(ocr_txtThRetry3, Lang.LoadedSentences.VI253)
            .SetToolTip(ocr_txtThRetry4, Lang.LoadedSentences.VI253)
            .SetToolTip(ocr_txtThRetry5, Lang.LoadedSentences.VI253)
            .SetToolTip(ocr_cboPreProc8, Lang.LoadedSentences.VI251)
            .SetToolTip(ocr_cboPreProc9, Lang.LoadedSentences.VI251)
            .SetToolTip(ocr_txtMinWidth, Lang.LoadedSentences.VI254)
            .SetToolTip(ocr_txtMaxWidth, Lang.LoadedSentences.VI254)
            .SetToolTip(ocr_txtMinHeight, Lang.LoadedSentences.VI254)
            .SetToolTip(ocr_txtMaxHeight, Lang.LoadedSentences.VI254)
            .SetToolTip(ocr_txtPeriodMinW, Lang.LoadedSentences.VI255)
            .SetToolTip(ocr_txtPeriodMaxW, Lang.LoadedSentences.VI255)
            .SetToolTip(ocr_txtPeriodMinH, Lang.LoadedSentences.VI255)
            .SetToolTip(ocr_txtPeriodMaxH, Lang.LoadedSentences.VI255)
            .SetToolTip(ocr_txtIncludeString, Lang.LoadedSentences.VI256)
            .SetToolTip(ocr_txtAriNashiMinW, Lang.LoadedSentences.VI257)
            .SetToolTip(ocr_txtAriNashiMaxW, Lang.LoadedSentences.VI257)
            .SetToolTip(ocr_txtAriNashiMinH, Lang.LoadedSentences.VI257)
            .SetToolTip(ocr_txtAriNashiMaxH, Lang.LoadedSentences.VI257)
            .SetToolTip(ocr_chkSearchChar, Lang.LoadedSentences.VI258)
            .SetToolTip(ocr_chkPeriodHyphen, Lang.LoadedSentences.VI259)

            .SetToolTip(ocr_cboFonts, Lang.LoadedSentences.VI260)
            .SetToolTip(ocr_btnNewFont, Lang.LoadedSentences.VI261)
            .SetToolTip(ocr_nudGoukakuTen, Lang.LoadedSentences.VI262)
            .SetToolTip(txtRecognitionName0, Lang.LoadedSentences.VI263)
            .SetToolTip(txtRecognitionName1, Lang.LoadedSentences.VI264)
            .SetToolTip(txtRecognitionName2, Lang.LoadedSentences.VI264)
            .SetToolTip(txtCategory, Lang.LoadedSentences.VI265)
            .SetToolTip(ocr_btnEntry, Lang.LoadedSentences.VI266)
            .SetToolTip(ocr_btnForceLearning, Lang.LoadedSentences.VI267)
            .SetToolTip(ocr_chkResetWeight, Lang.LoadedSentences.VI268)
            .SetToolTip(lblRecogPts0, Lang.LoadedSentences.VI269)
            .SetToolTip(lblRecogPts1, Lang.LoadedSentences.VI270)
            .SetToolTip(lblRecogPts2, Lang.LoadedSentences.VI270)
            .SetToolTip(ocr_txtResult, Lang.LoadedSentences.VI236)
            .SetToolTip(ocr_chkIncludeString, Lang.LoadedSentences.VI237)
            .SetToolTip(ocr_txtIncludeString, Lang.LoadedSentences.VI238)
            .SetToolTip(ocr_chkCompWithOtherFrame, Lang.LoadedSentences.VI239)
            .SetToolTip(ocr_NudCompFrame, Lang.LoadedSentences.VI240)
            .SetToolTip(ocr_chkSubstring, Lang.LoadedSentences.VI241)
            .SetToolTip(ocr_nudSubStringStart, Lang.LoadedSentences.VI242)
            .SetToolTip(ocr_nudSubStringEnd, Lang.LoadedSentences.VI242)

        End With

        If InspectionEngine.CommonParams.chk_use_iotype4 Then

            ' Type-4 I/O opens its serial port only when enabled; a failure just shows the
            ' message, and the run continues without it.
            frm.lblMessage.Text = "Opening I/O type 4 .."
            frm.lblMessage.Refresh()

            ArduinoForm = New LattePanda.Firmata.frmArduino
            If Not ArduinoForm.OpenArduino(InspectionEngine.CommonParams.cbo_commport_type4, False) Then
                MessageBox.Show("Failed to open I/O type 4.  Please check the serial port number.")
            Else
                SetLblStatus("Type4 " & Lang.LoadedSentences.VI005, Color.Blue)
                ' Input changes reach ArduinoIOCallback through the delegate registered here.
                ArduinoForm.SetArduinoIOCallbackDelegate(New LattePanda.Firmata.frmArduino.ArduinoIO_Callback_Delegate(AddressOf ArduinoIOCallback))
                ' Reading Handle creates the form's window handle when it does not exist yet; the
                ' ToInt32 result is not used.
                Dim th As IntPtr = ArduinoForm.Handle
                th.ToInt32()
            End If

        End If

        ' The splash closes here, after its last status message.
        frm.Dispose()

        Dim pict_save_dir As String
        ' Folders with more than 10000 top-level files produce a warning and a folder browser for
        ' a new location; subfolders are not counted.
        If My.Forms.FrmSettings.Chk_HozonOK.Checked Then
            pict_save_dir = My.Forms.FrmSettings.txtKekkaGazouPathOk.Text
            If Directory.Exists(pict_save_dir) Then
                Dim imageFolderCount As Integer
                For Each stries As String In Directory.GetFiles(pict_save_dir, "*", System.IO.SearchOption.TopDirectoryOnly)
                    imageFolderCount += 1
                Next

                If imageFolderCount > 10000 Then
                    MsgBox(Lang.LoadedSentences.VI189, MsgBoxStyle.Exclamation)
                    My.Forms.FrmSettings.BrowseOkImageDir()
                End If
            End If
        End If

        ' The NG folder gets the same 10000-file check with its own message.
        If My.Forms.FrmSettings.Chk_HozonNG.Checked Then
            pict_save_dir = My.Forms.FrmSettings.txtKekkaGazouPathNg.Text
            If Directory.Exists(pict_save_dir) Then
                Dim imageFolderCountNg As Integer
                For Each stries As String In Directory.GetFiles(pict_save_dir, "*", System.IO.SearchOption.TopDirectoryOnly)
                    imageFolderCountNg += 1
                Next

                If imageFolderCountNg > 10000 Then
                    MsgBox(Lang.LoadedSentences.VI190, MsgBoxStyle.Exclamation)
                    My.Forms.FrmSettings.BrowseNgImageDir()
                End If
            End If
        End If

        If InspectionEngine.CommonParams.chkfaillog Then
            If InspectionEngine.InstanceNumber < 0 Then
                ' Numbered instances get their own two-digit log folder; for example, instance 3
                ' uses LOG03.
                LogFolderName = "LOG"
            Else
                LogFolderName = "LOG" & Format(InspectionEngine.InstanceNumber, "00")
            End If

            ' One FailLog slot is made for each configured maximum item; a maximum of 0 gives an
            ' empty array.
            ReDim FailLogs(InspectionEngine.CommonParams.nudfaillog_maxitems - 1)

            For m As Integer = 0 To InspectionEngine.CommonParams.nudfaillog_maxitems - 1
                FailLogs(m) = New FailLog
            Next

            If Not Directory.Exists(InspectionEngine.AppRootDir & "\" & LogFolderName) Then

                Directory.CreateDirectory(InspectionEngine.AppRootDir & "\" & LogFolderName)

            End If
            ' Only files matching the EILOG_ CSV pattern directly in the log folder are aged.
            For Each stries As String In Directory.GetFiles(InspectionEngine.AppRootDir & "\" & LogFolderName, "EILOG_????.csv", System.IO.SearchOption.TopDirectoryOnly)

                Dim ts As TimeSpan
                ' Age is measured from each file's last write time, in fractional days.
                ts = Now - System.IO.File.GetLastWriteTime(stries)

                ' Files older than the expiration setting go to the recycle bin rather than being
                ' deleted outright; errors show a dialog.
                If (ts.TotalDays > InspectionEngine.CommonParams.nudfaillog_expiration) Then
                    ' FileIO.FileSystem itself: Mono's My.Computer.FileSystem.DeleteFile deletes a directory.
                    FileIO.FileSystem.DeleteFile(stries, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                End If

            Next
        End If

        'joystick
        My.Forms.FrmJoystick.OpenJoystick()

        'to check a device condition
        AddHandler tmrCamCtrl.Tick, AddressOf OnCamCtrlTick
        ' The device-state check runs every 3 seconds; the handler is attached here, so this code
        ' must run only once per form.
        tmrCamCtrl.Interval = 3000
        tmrCamCtrl.Enabled = True

        Dim bVis As Boolean
        ' The auto-gain controls show only when camctrl_avail is 1 and the first inspection frame
        ' uses the brightness-difference option.
        If Not (DirectShowUtility.camctrl_avail = 1 And InspectionEngine.InspectionParamsList(0).kb_chkmeidosa) Then
            bVis = False
        Else
            bVis = True
        End If
        kb_chkAutoGain.Visible = bVis
        kb_nudGainAdjMin.Visible = bVis
        kb_nudGainAdjRange.Visible = bVis
        kb_nudGainAdjMax.Visible = bVis
        kb_lblAutoGain1.Visible = bVis
        kb_lblAutoGain2.Visible = bVis
        kb_lblAutoGain3.Visible = bVis

        ' All four reticle bars take their colour and thickness from the settings. Their lengths
        ' are set after the final layout below.
        pctReticleH0.BackColor = My.Forms.FrmSettings.pctCrossLineColor.BackColor
        pctReticleH1.BackColor = My.Forms.FrmSettings.pctCrossLineColor.BackColor
        pctReticleV0.BackColor = My.Forms.FrmSettings.pctCrossLineColor.BackColor
        pctReticleV1.BackColor = My.Forms.FrmSettings.pctCrossLineColor.BackColor

        pctReticleH0.Height = System.Convert.ToInt32(My.Forms.FrmSettings.nudCrossLineWidth.Value)
        pctReticleH1.Height = System.Convert.ToInt32(My.Forms.FrmSettings.nudCrossLineWidth.Value)
        pctReticleV0.Width = System.Convert.ToInt32(My.Forms.FrmSettings.nudCrossLineWidth.Value)
        pctReticleV1.Width = System.Convert.ToInt32(My.Forms.FrmSettings.nudCrossLineWidth.Value)
        ' The bars are disabled, so clicks fall through to the picture underneath.
        pctReticleH0.Enabled = False
        pctReticleH1.Enabled = False
        pctReticleV0.Enabled = False
        pctReticleV1.Enabled = False
        pctReticleH0.Left = 0
        pctReticleH1.Left = 0
        pctReticleV0.Top = 0
        pctReticleV1.Top = 0
        ' The bars are parented to the live view so their positions are relative to it.
        SetReticleParent(Pic_View)

        ' CleanOldBackups runs on every start, from the settings form.
        My.Forms.FrmSettings.CleanOldBackups()


        ' tmrAfterBoot continues start-up work after this handler returns.
        tmrAfterBoot.Enabled = True
        ' With a live camera, Snap is disabled; no-camera mode leaves it as it was.
        If Not IsNoCameraMode Then
            Btn_Snap.Enabled = False
        End If
        Me.Enabled = True


        ' The zoom starts at level 0, and ApplyZoomLevel runs directly, so it does not depend on
        ' the combo's change event.
        cboZoom.SelectedIndex = 0
        ApplyZoomLevel(0)

        Dim picW, PicH As Integer
        picW = Pic_View.Width
        PicH = Pic_View.Height
        ' The placeholder bitmap is at least 4 x 4, so a collapsed view still gets a valid image.
        If picW < 4 Then
            picW = 4
        End If
        If PicH < 4 Then
            PicH = 4
        End If
        ' The placeholder text tells the user whether live frames are expected or the run is in
        ' no-camera mode.
        Dim bmp As New Bitmap(picW, PicH)
        Dim gr As Graphics = Graphics.FromImage(bmp)
        Dim fnt As New Font("MS UI Gothic", 12)
        If IsNoCameraMode Then
            gr.DrawString("[Live view]  No camera mode.", fnt, Brushes.White, 20, 20)
        Else
            gr.DrawString("[Live view]  Please wait...", fnt, Brushes.White, 20, 20)
        End If
        fnt.Dispose()
        gr.Dispose()
        Pic_View.Image = bmp

        ' The inspection-frame rectangles are drawn once over the initial image.
        DrawWakuRectangles(True, Nothing, False, False)

        ' When chkrefreshliveloc is set, a minimise and restore cycle runs at the end of start-up.
        If InspectionEngine.CommonParams.chkrefreshliveloc Then
            Me.WindowState = FormWindowState.Minimized
            Me.WindowState = FormWindowState.Normal
        End If

        'locate reticle bars after all initialization 
        pctReticleH0.Width = Pic_View.Width
        ' The bar lengths are taken from the live view's final size, after zoom and the optional
        ' minimise-restore cycle.
        pctReticleH1.Width = Pic_View.Width
        pctReticleV0.Height = Pic_View.Height
        pctReticleV1.Height = Pic_View.Height

        Dim dgc As DataGridViewColumn
        ' Sorting is switched off on every result column.
        For Each dgc In Dgv_Result.Columns
            dgc.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' Input focus starts in the ID box with its text selected, so a scanned or typed ID
        ' replaces it.
        Me.txtID.Focus()
        Me.txtID.SelectAll()

        ' Clears the two start-up bits set on the first line.
        CurrentState = CurrentState And Not 1US And Not 2US
    End Sub

    ''' <summary>
    ''' The functions of the edition that the licence key gave in WarningCount (FrmMain_Load, after
    ''' the key check): the basic key's function mask from fnc.ini, asked through dlgEIFunc on the
    ''' first run; EI310's function string from fnc310.ini; EI710's edition string from fnc710.ini
    ''' and the robot or SNIPER set-up it starts.
    ''' </summary>
    Friend Sub LoadEditionFunctions()
        ' WarningCount 0 is the basic key: one running copy only, and a function mask stored as an
        ' integer in fnc.ini. The mask is chosen once through dlgEIFunc and then written, so later
        ' runs read it without asking.
        If WarningCount = 0 Then
            Dim pro As String = Process.GetCurrentProcess.ProcessName
            If Process.GetProcessesByName(pro).Length > 1 Then
                MsgBox(Lang.LoadedSentences.VI002, MsgBoxStyle.Information)
                End
            End If

            Dim fn As String
            fn = InspectionEngine.AppRootDir & "\fnc.ini"
            If File.Exists(fn) Then
                Dim rtxt As New StreamReader(fn, System.Text.Encoding.UTF8)
                Dim ln As String
                ln = rtxt.ReadLine
                rtxt.Close()
                rtxt.Dispose()
                ' CInt on the first line throws when fnc.ini holds no number; no handler is
                ' present in this sub.
                licensefunc = CInt(ln)
            Else
                My.Forms.dlgEIFunc.ShowDialog()
                licensefunc = dlgEIFunc.int_0
                File.WriteAllText(fn, licensefunc.ToString())
            End If
        ElseIf WarningCount = 1 Then
            ' Count 1 gets LicenseFlag1 and LicenseFlag2 only, so RemoveUnlicensedTabs takes its
            ' LicenseFlag16 branch.
            licensefunc = LicenseFlag1 Or LicenseFlag2
        ElseIf WarningCount = 2 Then
            ' Count 2 adds LicenseFlag16 but not LicenseFlag4, so RemoveUnlicensedTabs uses
            ' PrimaryText to choose its tabs.
            licensefunc = LicenseFlag1 Or LicenseFlag2 Or LicenseFlag16
            Dim fn As String
            fn = InspectionEngine.AppRootDir & "\fnc310.ini"
            If File.Exists(fn) Then
                Dim rtxt As New StreamReader(fn, System.Text.Encoding.UTF8)
                PrimaryText = rtxt.ReadLine
                rtxt.Close()
                rtxt.Dispose()
                ' The dialog appears only when fnc310.ini exists with an empty first line; a
                ' missing file leaves PrimaryText as it was.
                If PrimaryText = "" Then
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Clear()
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Add("OCR/BCR")
                    My.Forms.Ei310FunctionDialog.ShowDialog()
                    PrimaryText = Ei310FunctionDialog.string_0
                    File.WriteAllText(fn, PrimaryText)
                End If
            End If
        ElseIf WarningCount = 3 Then
            ' Count 3 gets all four flags; its sub-edition is the first line of fnc710.ini, kept
            ' in MasterImagePath.
            licensefunc = LicenseFlag1 Or LicenseFlag2 Or LicenseFlag16 Or LicenseFlag4
            'EI710
            Dim fn As String
            fn = InspectionEngine.AppRootDir & "\fnc710.ini"
            If File.Exists(fn) Then
                Dim rtxt As New StreamReader(fn, System.Text.Encoding.UTF8)
                MasterImagePath = rtxt.ReadLine
                rtxt.Close()
                rtxt.Dispose()
                ' An existing but empty fnc710.ini triggers a one-time choice among the four
                ' sub-editions, and the choice is saved back to the file.
                If MasterImagePath = "" Then
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Clear()
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Add("EI ROBO - F")
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Add("EI ROBO - O")
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Add("EI SNIPER")
                    My.Forms.Ei310FunctionDialog.cboFunction.Items.Add("EI SNIPER2")
                    My.Forms.Ei310FunctionDialog.ShowDialog()
                    MasterImagePath = Ei310FunctionDialog.string_0
                    File.WriteAllText(fn, MasterImagePath)
                End If
            End If

            Select Case MasterImagePath
                Case "EI ROBO - F", "EI ROBO - O"
                    ' The two ROBO editions show the axis-address filename option and set up the
                    ' axes and grid. They differ in the hardware they initialise and in the
                    ' tgt_robo value, 0 or 1.
                    My.Forms.FrmSettings.chkIncludeAxisAddressToFilename.Visible = True
                    My.Forms.FrmRoboAxis.SetUpAxes()
                    My.Forms.FrmRobo.SetUpGrid()
                    If MasterImagePath = "EI ROBO - F" Then
                        ' Only a 0 result from SetUpGrid continues setup on this path. Any other
                        ' result only shows the failure text.
                        If My.Forms.frmDIO_H.InitializeBoards() = 0 Then
                            My.Forms.StageControlForm.InitializeAxes()
                            My.Forms.frmStgPtsCmd.InitializeBitLabels()
                            My.Forms.FrmRobo.tgt_robo = 0
                        Else
                            MessageBox.Show("Failed to Initialize DIO_H.")
                        End If
                    ElseIf MasterImagePath = "EI ROBO - O" Then
                        My.Forms.StageManagerForm.InitializeForm()
                        My.Forms.frmStgPtsCmd.InitializeBitLabels()
                        My.Forms.FrmRobo.tgt_robo = 1
                    End If
                    My.Forms.FrmRobo.Show(Me)

                Case "EI SNIPER"
                    'EI710
                    My.Forms.frmDIO_C.InitializeBoard()

                    ' Writing cam.ini here comes before FrmMain_Load reads it, so the trigger
                    ' camera type applies on this same run.
                    File.WriteAllText(InspectionEngine.AppRootDir & "\cam.ini", "TXG_TRIG")
                Case "EI SNIPER2"

                    File.WriteAllText(InspectionEngine.AppRootDir & "\cam.ini", "BASLER_HW")
                Case ""

            End Select
        End If
        ' The SNIPER settings tab stays only for count 3 with one of the two SNIPER editions;
        ' counts below 3 include -1.
        If WarningCount < 3 Or (MasterImagePath <> "EI SNIPER" And MasterImagePath <> "EI SNIPER2") Then
            My.Forms.FrmSettings.tabSettings.TabPages.Remove(My.Forms.FrmSettings.tpSNiPER)
        End If
    End Sub

    ''' <summary>
    ''' The camera resolutions that licensefunc allows: the Settings list and the arbitrary size.
    ''' </summary>
    Friend Sub LimitResolutions()
        ' li and lx hold the parsed width and height of the arbitrary size.
        Dim li, lx As Integer
        ' Without LicenseFlag16, the list is cut to the small sizes: four entries for count 0, and
        ' ten when the count is 1. With the flag, the full list of 26 is offered.
        If (licensefunc And LicenseFlag16) = 0 Then
            With My.Forms.FrmSettings.cboCamResol.Items
                .Clear()
                .Add("0.1M   (320x 240)")
                .Add("0.3M   (640x 480)")
                .Add("0.36M  (752x 480)")
                .Add("0.5M   (800x 600)")
                If WarningCount = 1 Then
                    .Add("0.8M  (1024x 768)")
                    .Add("720p  (1280x 720)")
                    .Add("1.2M  (1280x 960)")
                    .Add("1.2M  (1292x 960)")
                    .Add("1.25M (1296x 966)")
                    .Add("1.3M  (1280x1024)")
                End If
                ' The saved index is clamped to the last entry offered: 3 for count 0, and 9 for
                ' any other count.
                If WarningCount = 0 Then
                    If InspectionEngine.CommonParams.camresolution_idx > 3 Then
                        InspectionEngine.CommonParams.camresolution_idx = 3
                    End If
                Else
                    If InspectionEngine.CommonParams.camresolution_idx > 9 Then
                        InspectionEngine.CommonParams.camresolution_idx = 9
                    End If
                End If

            End With
            Try
                li = CInt(InspectionEngine.CommonParams.txtresolw)
                lx = CInt(InspectionEngine.CommonParams.txtresolh)
                ' An arbitrary size is checked by pixel count. Above the limit, counts 0 and 1
                ' reset it to 640 x 480 and 1280 x 1024, while other counts write the same values
                ' back.
                If Not IsSizeAllowed(li * lx) Then
                    MessageBox.Show(InspectionEngine.CommonParams.txtresolw.ToString & " x " & InspectionEngine.CommonParams.txtresolh.ToString & " exceeds the image size limitation.")
                    If WarningCount = 0 Then
                        li = 640
                        lx = 480
                    ElseIf WarningCount = 1 Then
                        li = 1280
                        lx = 1024
                    End If
                    InspectionEngine.CommonParams.txtresolw = li.ToString
                    InspectionEngine.CommonParams.txtresolh = lx.ToString
                    My.Forms.FrmSettings.txtResolW.Text = li.ToString
                    My.Forms.FrmSettings.txtResolH.Text = lx.ToString
                End If

            Catch exc As Exception
                ' A non-numeric width or height resets the size to 640 x 480 and turns the
                ' arbitrary size off.
                SetLblStatus("resolw x resolh: " & exc.Message, Color.Red)
                InspectionEngine.CommonParams.txtresolw = "640"
                InspectionEngine.CommonParams.txtresolh = "480"
                My.Forms.FrmSettings.txtResolW.Text = "640"
                My.Forms.FrmSettings.txtResolH.Text = "480"
                InspectionEngine.CommonParams.chkresolarb = False
                My.Forms.FrmSettings.chkResolArb.Checked = False

            End Try
        Else
            With My.Forms.FrmSettings.cboCamResol.Items
                .Clear()
                .Add("0.1M   (320x 240)")
                .Add("0.3M   (640x 480)")
                .Add("0.36M  (752x 480)")
                .Add("0.5M   (800x 600)")
                .Add("0.8M  (1024x 768)")
                .Add("720p  (1280x 720)")
                .Add("1.2M  (1280x 960)")
                .Add("1.2M  (1292x 960)")
                .Add("1.25M (1296x 966)")
                .Add("1.3M  (1280x1024)")
                .Add("1.45M (1392x1040)")
                .Add("2M    (1600x1200)")
                .Add("2M    (1628x1236)")
                .Add("1080p (1920x1080)")

                .Add("3M    (2048x1536)")
                .Add("4M    (2304x1728)")
                .Add("5M    (2560x1920)")
                .Add("5M    (2592x1942)")
                .Add("5M    (2592x1944)")

                .Add("6M    (3000x2208)")
                .Add("8M    (3200x2400)")
                .Add("9M    (3488x2616)")
                .Add("10M   (3840x2768)")
                .Add("10M   (3856x2764)")
                .Add("14M   (4384x3288)")
                .Add("14M   (4608x3288)")
            End With

        End If
    End Sub

    ''' <summary>
    ''' Removes the inspection tabs that licensefunc and the EI310 function string leave out, and
    ''' enables blob judgement by edition.
    ''' </summary>
    Friend Sub RemoveUnlicensedTabs()
        ' Only the first flag found missing, in the order 1, 2, 16, 4, decides which tabs go; the
        ' checks are in an ElseIf chain, so only one branch applies.
        If ((licensefunc And LicenseFlag1) = 0) Then
            tabMeasMode.TabPages.Remove(tabpageColorCompare)
            tabMeasMode.TabPages.Remove(tabpageProfile)
            tabMeasMode.TabPages.Remove(tabpageKizuButsu)
            tabMeasMode.TabPages.Remove(tabpageBCR)
            tabMeasMode.TabPages.Remove(tabpageOCRPro)
            tabMeasMode.TabPages.Remove(tabpageGauges)
            My.Forms.FrmSettings.grpKenshuturitsuKeisan.Visible = False
        ElseIf ((licensefunc And LicenseFlag2) = 0) Then
            tabMeasMode.TabPages.Remove(tabpageDimAngle)
            tabMeasMode.TabPages.Remove(tabpageProfile)
            tabMeasMode.TabPages.Remove(tabpageKizuButsu)
            tabMeasMode.TabPages.Remove(tabpageBCR)
            tabMeasMode.TabPages.Remove(tabpageOCRPro)
            tabMeasMode.TabPages.Remove(tabpageGauges)
            My.Forms.FrmSettings.da_chkDispLine.Visible = False
        ElseIf ((licensefunc And LicenseFlag16) = 0) Then
            'EI310
            If InspectionEngine.AlignmentState <> 6 Then
                tabMeasMode.TabPages.Remove(tabpageProfile)
            End If

            tabMeasMode.TabPages.Remove(tabpageKizuButsu)
            tabMeasMode.TabPages.Remove(tabpageBCR)
            tabMeasMode.TabPages.Remove(tabpageOCRPro)

            tabMeasMode.TabPages.Remove(tabpageGauges)


        ElseIf ((licensefunc And LicenseFlag4) = 0) Then
            'Limit EI310 inspection functions
            If PrimaryText = "" Then
                tabMeasMode.TabPages.Remove(tabpageBCR)
                tabMeasMode.TabPages.Remove(tabpageOCRPro)
                tabMeasMode.TabPages.Remove(tabpageGauges)
            ElseIf PrimaryText = "OCR/BCR" Then
                tabMeasMode.TabPages.Remove(tabpageColorCompare)
                tabMeasMode.TabPages.Remove(tabpageDimAngle)
                tabMeasMode.TabPages.Remove(tabpageProfile)
                tabMeasMode.TabPages.Remove(tabpageKizuButsu)

            Else
                ' Any other function string stops the program after showing it.
                MsgBox("Wrong fnc310 function string: " & PrimaryText)
                End
            End If
        End If

        ' Blob judgement is enabled for count -1 and for counts 2 and above; counts 0 and 1
        ' disable it. The notice label is shown in the first two cases.
        If WarningCount = -1 Then
            tabpJudgBlob.Enabled = True
            lblValid310orUpper.Visible = True
        ElseIf WarningCount < 2 Then
            tabpJudgBlob.Enabled = False
            lblValid310orUpper.Visible = True
        Else
            tabpJudgBlob.Enabled = True
            lblValid310orUpper.Visible = False
        End If
    End Sub

End Class
