' Runs the form's inspection cycle and the chores around it. It loads camera exposure, gain and
' white-balance ranges into the numeric controls, reads a defect mask from a bitmap, and adds or
' removes entries of InspectionEngine.InspectionParamsList. RunInspection is the hub: it picks a
' path from the camera flags (no-camera file or folder, hardware trigger, or software-triggered or
' polled capture), runs retries and repeat loops through WaitSeconds, then sets the outputs and
' the NG latch. Btn_Snap.Enabled doubles as the busy flag, and IsStopRequested ends every loop.
' Waits pump Application.DoEvents so other handlers keep running, including whatever changes
' FrameIndex.
Imports System.IO
Imports System.Threading

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the four reticle picture boxes onto the given picture box, so they are drawn over it
    ''' and positioned in its client coordinates.
    ''' </summary>
    Private Sub SetReticleParent(ByVal targetPicture As System.Windows.Forms.PictureBox)
        pctReticleH0.Parent = targetPicture
        pctReticleH1.Parent = targetPicture
        pctReticleV0.Parent = targetPicture
        pctReticleV1.Parent = targetPicture
    End Sub


    ''' <summary>
    ''' When license bit LicenseFlag16 is clear, the pixel-count cap depends on WarningCount: above
    ''' 480000 is refused at 0, and above 1310720 at 1. Any other WarningCount, or a set bit, allows
    ''' every size. For example, 1000x600 = 600000 is refused at 0 and allowed at 1.
    ''' </summary>
    Private Function IsSizeAllowed(ByVal pixelCount As Integer) As Boolean
        If (licensefunc And LicenseFlag16) = 0 Then
            If WarningCount = 0 Then
                If pixelCount > 480000 Then Return False
            ElseIf WarningCount = 1 Then
                If pixelCount > 1310720 Then Return False
            End If
        End If
        Return True
    End Function


    Private Sub OnCamCtrlTick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Static, so the count survives between ticks: the timer is switched off on the third
        ' tick, but that tick still applies the settings below.
        Static CachedIndex As Integer = 0
        Dim exposure As Integer
        CachedIndex += 1
        If CachedIndex >= 3 Then tmrCamCtrl.Enabled = False

        If IsTeliHardTrigger Or IsTeli Then 'Teli CISSAMercury Or geni
            If InspectionEngine.CommonParams.chknocamctrl = False Then
                TeliCamForm.SetExposureTime(Convert.ToSingle(nudExposure.Value))
                TeliCamForm.SetGain(Convert.ToSingle(nudGain.Value))
            End If
        ElseIf IsBaslerHardTrigger Or BaslerActive Then 'Basler pylon2
            exposure = Convert.ToInt32(nudExposure.Value)
            ' Basler values are rounded down to a multiple of the control's Increment. With
            ' Increment 35, a value of 100 becomes 70. If rounding would go below one Increment,
            ' the tick returns without sending anything.
            If (exposure Mod nudExposure.Increment) <> 0 Then
                exposure = (exposure \ Convert.ToInt32(nudExposure.Increment)) * Convert.ToInt32(nudExposure.Increment)
                If exposure < nudExposure.Increment Then Return
                nudExposure.Value = exposure
            End If
            If InspectionEngine.CommonParams.chknocamctrl = False Then
                BaslerCamForm.SetExposure(Convert.ToSingle(nudExposure.Value))
                BaslerCamForm.SetGain(Convert.ToSingle(nudGain.Value))
            End If
        ElseIf IsICubeHardTrigger Or CubeActive Then 'ICube Firefly MV
            If InspectionEngine.CommonParams.chknocamctrl = False Then
                CubeCamera.SetExposure(Convert.ToSingle(nudExposure.Value))
                CubeCamera.SetGain(Convert.ToSingle(nudGain.Value))
            End If
        ElseIf IsDirectShow Then
            ' DirectShow devices get the values even when chknocamctrl is set, unlike the other
            ' camera families.
            DirectShowUtility.ExposureAndGainSet(CaptureDeviceDialog.Filter, Convert.ToInt32(nudExposure.Value), Convert.ToInt32(nudGain.Value))
        End If
    End Sub


    Friend Sub LoadExposureGainRanges()
        Dim expMin As Integer
        Dim expMax As Integer
        Dim expStep As Integer
        Dim gainMin As Integer
        Dim gainMax As Integer
        Dim gainStep As Integer
        Dim expCurrent As Integer
        Dim gainCurrent As Integer

        Try

            ' Teli ranges are fixed here rather than read from the camera. Only the current
            ' exposure and gain are queried.
            If IsTeliHardTrigger Or IsTeli Then 'Teli CISSAMercury Or geni
                expMin = 100
                expMax = 16000000
                expStep = 100
                gainMin = 0
                gainMax = 18
                gainStep = 1
                expCurrent = CInt(TeliCamForm.GetExposureTime())
                gainCurrent = CInt(TeliCamForm.GetGain())
            ElseIf IsBaslerHardTrigger Or BaslerActive Then 'Basler pylon2
                expMin = CInt(BaslerCamForm.GetExposure("min"))
                expMax = CInt(BaslerCamForm.GetExposure("max"))
                expStep = CInt(BaslerCamForm.GetExposure("step"))
                expCurrent = CInt(BaslerCamForm.GetExposure("current"))
                gainMin = CInt(BaslerCamForm.GetGain("min"))
                gainMax = CInt(BaslerCamForm.GetGain("max"))
                gainStep = CInt(BaslerCamForm.GetGain("step"))
                gainCurrent = CInt(BaslerCamForm.GetGain("current"))
            ElseIf IsICubeHardTrigger Or CubeActive Then 'ICube Firefly MV
                expMin = CInt(CubeCamera.GetExposure("min"))
                expMax = CInt(CubeCamera.GetExposure("max"))
                expStep = 1
                expCurrent = CInt(CubeCamera.GetExposure("current"))
                gainMin = CInt(CubeCamera.GetGain("min"))
                gainMax = CInt(CubeCamera.GetGain("max"))
                gainStep = 1
                gainCurrent = CInt(CubeCamera.GetGain("current"))
            ElseIf IsNetworkCam = False AndAlso IsDirectShow Then
                ' A True return from either DirectShow call is treated as failure: the
                ' camera-control tab is disabled and the controls keep their old ranges.
                If DirectShowUtility.ExposureAndGainGetRange(CaptureDeviceDialog.Filter, expMin, expMax, expStep, gainMin, gainMax, gainStep) OrElse DirectShowUtility.ExposureAndGainGet(CaptureDeviceDialog.Filter, expCurrent, gainCurrent) Then
                    tabpWakuCommon_CamCtrl.Enabled = False
                    Return
                End If
            End If

            ' Minimum, Maximum and Increment are set before Value, because NumericUpDown throws
            ' when Value is outside the range. Such a throw lands in the Catch below, which
            ' disables the tab.
            nudExposure.Minimum = expMin
            nudExposure.Maximum = expMax
            nudExposure.Increment = expStep
            nudExposure.Value = expCurrent
            nudGain.Minimum = gainMin
            nudGain.Maximum = gainMax
            nudGain.Increment = gainStep
            nudGain.Value = gainCurrent

        Catch ex As Exception
            MsgBox(ex.Message)
            tabpWakuCommon_CamCtrl.Enabled = False
        End Try
    End Sub


    Friend Sub LoadWhiteBalanceRange()
        Dim wbMin As Integer
        Dim wbMax As Integer
        Dim wbStep As Integer
        Dim wbCurrent As Integer

        ' The DirectShow WB calls follow the same convention as exposure and gain: True means
        ' failure, and the control is disabled.
        If DirectShowUtility.WB_GetRange(CaptureDeviceDialog.Filter, wbMin, wbMax, wbStep) Then
            nudWhiteBalance.Enabled = False
            Return
        End If
        nudWhiteBalance.Minimum = wbMin
        nudWhiteBalance.Maximum = wbMax

        ' A step of 1 over a span wider than 10 is widened to a tenth of the span, so
        ' 2800..6500 gives a step of 370.
        If wbStep = 1 And Math.Abs(wbMax - wbMin) > 10 Then
            ' CInt rounds half to even, so an exact .5 tenth rounds to the even neighbour.
            wbStep = CInt(Math.Abs(wbMax - wbMin) / 10)
        End If
        nudWhiteBalance.Increment = wbStep

        If DirectShowUtility.WB_Get(CaptureDeviceDialog.Filter, wbCurrent) Then
            nudWhiteBalance.Enabled = False
            Return
        End If
        nudWhiteBalance.Value = wbCurrent

    End Sub

    Friend Sub LoadDefectFile(ByVal filePath As String)
        ' Read through a file stream, which takes the program's backslash paths everywhere.
        Dim bmp As Bitmap = ImageProcessor.LoadBitmapFromFile(filePath)
        Dim pixels() As Byte
        Dim count As Integer
        Dim x As Integer
        Dim y As Integer
        Dim offset As Integer

        ' Only 24-bit RGB images of exactly the inspection image size are accepted. Anything else
        ' shows a message and leaves DefectPixels unchanged.
        If bmp.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            MsgBox("This file is not 24bit RGB.", MsgBoxStyle.Information)
            bmp.Dispose()
            Return
        End If
        If bmp.Width <> InspectionEngine.ImageSize.Width Or bmp.Height <> InspectionEngine.ImageSize.Height Then
            MsgBox("Defect File W x H is not " & InspectionEngine.ImageSize.Width.ToString & " x " & InspectionEngine.ImageSize.Height.ToString, MsgBoxStyle.Information)
            bmp.Dispose()
            Return
        End If

        ' Three bytes per pixel with no row padding, so offset (y*Width + x)*3 addresses a pixel
        ' directly.
        ReDim pixels(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1)
        ImageProcessor.CopyBitmap24ToByteArray(bmp, pixels)
        count = 0
        ' Cleared first, so an image with no matching pixels leaves DefectPixels as Nothing rather
        ' than an empty array.
        InspectionEngine.DefectPixels = Nothing
        For y = 0 To InspectionEngine.ImageSize.Height - 1
            ' The two leftmost and two rightmost columns are never scanned.
            For x = 2 To InspectionEngine.ImageSize.Width - 2 - 1
                offset = (y * InspectionEngine.ImageSize.Width + x) * 3
                ' A pixel is recorded when its third byte is 255 and the other two are 0.
                If pixels(offset + 2) = 255 And pixels(offset + 1) = 0 And pixels(offset) = 0 Then
                    ' ReDim Preserve can only grow the last dimension, which is why the array is
                    ' laid out as (0=x / 1=y, index). It grows by one column for each hit.
                    ReDim Preserve InspectionEngine.DefectPixels(1, count)
                    InspectionEngine.DefectPixels(0, count) = x
                    InspectionEngine.DefectPixels(1, count) = y
                    count += 1
                End If
            Next
        Next
        bmp.Dispose()
    End Sub

    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Stops the capture graph when the form closes.
        StopGraph()
    End Sub

    Public Sub SetLblStatus(ByVal lblStr As String, ByVal bkCol As Color)
        lblStatus.Text = lblStr
        If lblStr <> "" Then
            lblStatus.BackColor = bkCol
            lblStatus.Visible = True
            ' Lets the label repaint before a long-running caller carries on. An empty string
            ' hides the label instead.
            Application.DoEvents()
        Else
            lblStatus.Visible = False
        End If
    End Sub

    Private Sub Pic_DShow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic_DShow.Resize
        If IsEpix Then Return
        Try
            ' The video renderer is reattached so it follows the new size of Pic_DShow. Any
            ' failure is ignored, and EPIX capture skips this step.
            AttachVideoRenderer()
        Catch
        End Try
    End Sub

    Private Sub Btn_Snap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Snap.Click
        ' Mode 0 is a plain manual inspection.
        RunInspection(0)
    End Sub

    ''' <summary>
    ''' Releases the NG latch that RunInspection sets with keep-NG-state (chkkeepngstat): the
    ''' button hides, Snap works again and the "NG is held" message goes. Shift+F5, the remote TR
    ''' command and input bit 1 press this button too.
    ''' </summary>
    Private Sub btnNGReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNGReset.Click
        btnNGReset.Visible = False
        Btn_Snap.Enabled = True
        SetLblStatus("", Color.Black)
    End Sub


    Friend Function RunInspection(ByVal mode As Integer) As Integer
        Dim retryCount As Integer
        Dim waitCount As Integer
        Dim liveEnabled As Boolean
        Dim result As Integer

        ' Btn_Snap being disabled means a cycle is still running or the NG latch is held. Both
        ' cases return -1 without starting a new cycle.
        If Btn_Snap.Enabled = False Then
            SetLblStatus("Previous inspection is not completed.", Color.Red)
            Return -1
        End If
        If InspectionEngine.CommonParams.chkkeepngstat And btnNGReset.Visible Then
            SetLblStatus(Lang.LoadedSentences.VI271, Color.Red)
            Return -1
        End If

        ' Disabled for the whole cycle so re-entry through DoEvents is refused by the check above.
        Btn_Snap.Enabled = False
        If IsNoCameraMode Then
            If InspectionEngine.CommonParams.chkfolderinsp Then
                Dim folderPath As String = My.Forms.FrmSettings.txtFolderInspection.Text
                If Not Directory.Exists(folderPath) Then
                    MessageBox.Show("Watch path does not exist.", "Folder selection error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Btn_Snap.Enabled = True
                    Return -1
                End If
                ' Refuses a watch folder that equals either result-image folder.
                If folderPath = My.Forms.FrmSettings.txtKekkaGazouPathNg.Text Or folderPath = My.Forms.FrmSettings.txtKekkaGazouPathOk.Text Then
                    MessageBox.Show("The folder you selected for inspection is the same as the folder to save the inspection result image files." & vbCrLf & "Please select other folder.", "Folder selection error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Btn_Snap.Enabled = True
                    Return -1
                End If
                IsStopRequested = False
                btnStop.Visible = True
                ShowDutView()

                Grb_PicSw.Enabled = False
                ' Scans the folder, then polls every 100 ms until the stop button sets
                ' IsStopRequested. Result is never assigned on this path, so it stays 0.
                Do
                    ProcessFolderImages(folderPath)
                    If IsStopRequested Then Exit Do
                    Application.DoEvents()
                    Thread.Sleep(100)
                Loop
                btnStop.Visible = False
                Grb_PicSw.Enabled = True
            Else
                ' A master image path is required unless InstanceNumber is 101. A DUT path that
                ' exists is always required.
                If (My.Forms.FrmNoCamMode.txtNCMaster.Text = "") And (InspectionEngine.InstanceNumber <> 101) Then
                    MessageBox.Show(Lang.LoadedSentences.VI099, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Btn_Snap.Enabled = True
                    Return -1
                End If
                If My.Forms.FrmNoCamMode.txtNCDUT.Text = "" Then
                    MessageBox.Show(Lang.LoadedSentences.VI100, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Btn_Snap.Enabled = True
                    Return -1
                End If
                If File.Exists(My.Forms.FrmNoCamMode.txtNCDUT.Text) = False Then
                    MessageBox.Show(Lang.LoadedSentences.VI217, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Btn_Snap.Enabled = True
                    Return -1
                End If
                result = InspectImageFile(My.Forms.FrmNoCamMode.txtNCDUT.Text, mode)
            End If
        ElseIf IsBaumerHardTrigger Or IsTeliHardTrigger Or IsBaslerHardTrigger Or IsICubeHardTrigger Then 'Teli CISSAMercury Or Basler pylon2 Or ICube Firefly MV
            ' In hardware-trigger mode, live view is stopped, the camera is switched to its
            ' trigger mode, and the method returns without capturing. Result stays 0 here too.
            liveEnabled = False
            tmrLive.Enabled = False
            Me.Grb_PicSw.Enabled = False
            Pnl_Settings.Enabled = False
            Rdo_ViewChange_DUT.Checked = True
            If IsBaumerHardTrigger Then
                CameraController.SetTriggerMode(True)
            ElseIf IsTeliHardTrigger Then 'Teli CISSAMercury
                TeliCamForm.SetHardTriggerMode()
            ElseIf IsBaslerHardTrigger Then 'Basler pylon2
                BaslerCamForm.SetHardTriggerMode()
            End If
            ' Gives the camera 200 ms to settle after the trigger-mode switch before the UI is
            ' pumped.
            Thread.Sleep(200)

            Application.DoEvents()
            btnStop.Visible = True
            ShowDutView()
            Me.Grb_PicSw.Enabled = False

        ElseIf IsTeli Or BaslerActive Or CubeActive Or IsNetworkCam Or IsDirectShow Or IsEpix Or IsBaumer Then 'Teli geni3 Or Basler Dart(Pylon) Or ICube Firefly MV Or Networkcam Or USBWebCam Or EPIX Or Baumer

            ' With chkKurikaeshi checked, the Do loop below repeats until stopped. Otherwise it
            ' runs once.
            If My.Forms.FrmSettings.chkKurikaeshi.Checked Then
                IsStopRequested = False
                btnStop.Visible = True
                ShowDutView()
                Grb_PicSw.Enabled = False
            End If

            Do
                ' The first output flag is raised before capture. After the retries, exactly one
                ' of the other two is raised: the second for result 0 and the third for anything
                ' else.
                SetOutputs(True, False, False)
                ' nudRetry is the number of retries, so there are nudRetry+1 attempts. A value of
                ' 2 gives three tries.
                For retryCount = 0 To Convert.ToInt32(My.Forms.FrmSettings.nudRetry.Value)

                    If IsTeli Or BaslerActive Or CubeActive Or IsBaumer Then 'Teli geni3 Or Basler Dart(Pylon)  Or ICube Firefly MV Or Baumer
                        liveEnabled = False
                        tmrLive.Enabled = False
                        If IsLiveCapturePending Then
                            waitCount = 0
                            ' Waits for a capture still in flight to deliver before the sentinel
                            ' is reset, giving up after 500 polls of 10 ms each.
                            Do
                                Application.DoEvents()
                                If FrameIndex <> AwaitingFrame Then Exit Do
                                Thread.Sleep(10)
                                waitCount += 1
                                If waitCount > 500 Then Exit Do
                            Loop
                        End If
                        PendingCaptureMode = mode
                        ' FrameIndex is reset to the AwaitingFrame sentinel before the trigger, and
                        ' the loop below treats any other value as the frame's result. Resetting
                        ' after the trigger could overwrite a frame that arrives quickly.
                        FrameIndex = AwaitingFrame

                        If IsTeli Then 'Teli geni3
                            TeliCamForm.SendSWTrigger()
                        ElseIf BaslerActive Then 'Basler Dart(Pylon)
                            BaslerCamForm.SendSWTrigger()
                        ElseIf CubeActive Then 'ICube Firefly MV
                            CubeCamera.SendSWTrigger()
                        End If ' Baumer: no trigger, OnBaumerImageReceived inspects the next polled frame
                        waitCount = 0
                        Do
                            Application.DoEvents()
                            ' Exits as soon as something run by DoEvents changes FrameIndex. It
                            ' gives up after 500 polls of 10 ms, roughly 5 s plus the time spent
                            ' in DoEvents.
                            If FrameIndex <> AwaitingFrame Then Exit Do
                            Thread.Sleep(10)
                            waitCount += 1
                            If waitCount > 500 Then Exit Do
                        Loop

                        ' A timeout becomes -1. Otherwise the delivered FrameIndex is the result,
                        ' and 0 counts as a pass.
                        If waitCount > 500 Then
                            result = -1
                        Else
                            result = FrameIndex
                        End If

                    ElseIf IsDirectShow Or IsNetworkCam Or IsEpix Then 'USBWebCam or Networkcam or EPIX
                        ' Remembers whether live view was running so it can be restored after a
                        ' single-shot cycle.
                        liveEnabled = tmrLive.Enabled
                        tmrLive.Enabled = False
                        result = 0

                        If IsNetworkCam Then 'Networkcam
                            ' The network image is downloaded first, and CaptureImage only runs if
                            ' that returned 0.
                            result = DownloadImageSync(InspectionEngine.CommonParams.txtNWCamURL, InspectionEngine.CommonParams.txtNWCamID, InspectionEngine.CommonParams.txtNWCamPasswd)
                            Me.Pic_View.Image = Nothing
                        End If

                        If result = 0 Then
                            result = CaptureImage(mode, 0)
                        Else
                            result = -1
                        End If

                    End If

                    If result = 0 Then Exit For

                    If IsEasyMonitoring Then
                        ' With EasyMonitoring, failed attempts are spaced by em_nudFailInterval.
                        ' No wait follows the last attempt.
                        If retryCount < Convert.ToInt32(My.Forms.FrmSettings.nudRetry.Value) Then WaitSeconds(My.Forms.FrmSettings.em_nudFailInterval.Value)
                    End If
                Next

                If result = 0 Then
                    SetOutputs(False, True, False)
                Else
                    SetOutputs(False, False, True)
                End If

                ' A USB I/O fault seen during the cycle is handled by reconnecting before the next
                ' cycle or the return.
                If IsUsbIoFault Then ReconnectUsbDevice()

                If My.Forms.FrmSettings.chkKurikaeshi.Checked Then
                    ' After the alert check, a pass waits nudKurikaeshiPass before the common
                    ' nudKurikaeshiInterval. Both waits end early on stop.
                    If IsEasyMonitoring Then SendAlertMail(result, InspectionEngine.InspectionResults(0).values(0).ToString)
                    If result = 0 Then WaitSeconds(My.Forms.FrmSettings.nudKurikaeshiPass.Value)
                    WaitSeconds(My.Forms.FrmSettings.nudKurikaeshiInterval.Value)
                Else
                    ' Only the single-shot path restores live view, and the software-trigger
                    ' branch above leaves liveEnabled False.
                    tmrLive.Enabled = liveEnabled
                    Exit Do
                End If

                If IsStopRequested Then
                    btnStop.Visible = False
                    Grb_PicSw.Enabled = True
                    Exit Do
                End If
            Loop
        End If

        ' With keep-NG-state, any non-zero result latches: the reset button appears and Snap stays
        ' disabled until btnNGReset_Click.
        If InspectionEngine.CommonParams.chkkeepngstat Then
            If result <> 0 Then
                btnNGReset.Visible = True
                Btn_Snap.Enabled = False
            Else
                Btn_Snap.Enabled = True
            End If
        Else
            Btn_Snap.Enabled = True
        End If

        ' Focus returns to txtID with its text selected, ready for the next entry.
        txtID.Focus()
        txtID.SelectAll()
        Return result
    End Function


    Private Sub SendAlertMail(ByVal result As Integer, ByVal resultValue As String)
        ' Static, it holds the previous cycle's result. Mail is sent only when a failure follows a
        ' pass, starting from 0. The sequence 0,1,1,0,2 mails at the first 1 and at 2. It is
        ' updated even when mail is disabled.
        Static PendingAction As Integer = 0

        If PendingAction = 0 And result <> 0 And My.Forms.FrmSettings.em_chkDisableAlertMail.Checked = False Then
            ' Captures the whole form as the mail's screenshot. It is written to the
            ' AlertScreenshotPath path and attached with AlertImagePath.
            Dim bmp As New Bitmap(Width, Height)             'Bitmap
            DrawToBitmap(bmp, New Rectangle(0, 0, Width, Height))    'フォーム全体を描画する
            bmp.Save(InspectionEngine.AlertScreenshotPath)
            bmp.Dispose()

            Dim FilePath As String() = {InspectionEngine.AlertScreenshotPath, InspectionEngine.AlertImagePath}
            Dim mailTitle As String = "Alert from EasyMonitoring"
            Dim mailMsg As String = "EasyMonitoring has detected an alert condition." & vbNewLine & "Please check the attached image(s)."

            With My.Forms.FrmSettings

                ' The CC list is built from the first column of each row of em_dgvSend_cc.
                Dim mailCC As String() = New String(.em_dgvSend_cc.Rows.Count - 1) {}
                For i As Integer = 0 To .em_dgvSend_cc.Rows.Count - 1
                    mailCC(i) = .em_dgvSend_cc(0, i).Value.ToString 'CC
                Next

                ' The SMTP port text is parsed with CInt, so non-numeric text throws here.
                MailSender.FunctionSendMailFromGmail(
                    .em_txt_SMTP_Host.Text, CInt(.em_txt_SMTP_Port.Text),
                    .em_txt_SMTP_Account.Text, .em_txt_SMTP_Password.Text,
                    .em_txt_SMTP_Mailfrom.Text, .em_txt_SMTP_Mail_To.Text, mailCC,
                    mailTitle, mailMsg, FilePath)
            End With
        End If

        PendingAction = result
    End Sub

    Private Sub WaitSeconds(ByVal seconds As Decimal)
        Dim startTime As DateTime

        ' A zero wait returns at once, without pumping events or polling the USB board.
        If seconds = 0 Then Return

        startTime = Now
        Do
            ' The deadline is CInt(seconds*1000) ms, so 1.5 gives 1500 ms. The loop also ends
            ' early once IsStopRequested is set.
            If (Now - startTime).TotalMilliseconds > CInt(seconds * 1000) Then Exit Do
            If IsStopRequested Then Exit Do
            Application.DoEvents()
            Thread.Sleep(10)
            ' With CameraInterface 2, each poll reads the USB-HID board's inputs. A clear bit value
            ' 2 resets the live state; after a failed exchange (IsUsbIoFault) the board is reconnected.
            If CameraInterface = 2 Then
                If Not IsUsbIoFault Then
                    If (My.Forms.frmUsbio.ReadPort2Input() And 2) = 0 Then ResetLiveState()
                Else
                    ReconnectUsbDevice()
                End If
            End If
        Loop
    End Sub

    Private Sub ProcessFolderImages(ByVal folderPath As String)
        ' Inspected files are moved into this subfolder, so each scan of the watch folder only
        ' sees new files.
        Dim processedDir As String = folderPath & "\Processed\"
        Dim files() As String
        Dim inspectResult As Integer
        Dim i As Integer
        Dim fileList As List(Of String)
        Dim pattern As String
        Dim destPath As String

        If Directory.Exists(processedDir) = False Then Directory.CreateDirectory(processedDir)

        fileList = New List(Of String)
        Dim patterns() As String = {"*.jpg", "*.jpeg", "*.bmp"}
        For Each pattern In patterns
            ' Files are inspected grouped by pattern, jpg first, then jpeg, then bmp, in the order
            ' GetFiles returns within each group.
            fileList.AddRange(Directory.GetFiles(folderPath, pattern))
        Next

        files = fileList.ToArray

        For i = 0 To files.Length - 1
            ' InspectImageFile splits the name at "\", the separator of the program's paths.
            inspectResult = InspectImageFile(files(i).Replace(Path.DirectorySeparatorChar, "\"c), 0)
            ' A negative result stops the scan and leaves that file in the watch folder to be
            ' tried again on the next scan.
            If inspectResult < 0 Then Exit For

            destPath = processedDir & Path.GetFileName(files(i))
            ' A file of the same name already in Processed is replaced.
            If File.Exists(destPath) Then File.Delete(destPath)
            File.Move(files(i), destPath)

            If inspectResult > 0 Then
                ' A positive result calls ResetLiveState, but only when chkFolderStopOnFail is
                ' checked.
                If My.Forms.FrmSettings.chkFolderStopOnFail.Checked Then ResetLiveState()
            End If
            Application.DoEvents()
            If IsStopRequested Then Exit For
        Next
    End Sub

    Private Sub btnWakuTsuika_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWakuTsuika.Click
        Dim i As Integer
        Dim insertAfter As Integer
        Dim newPar As KensaPar
        Dim parCopyForm As frmParCopy

        ' The current form values are written back into the selected entry first. A non-zero
        ' return aborts before the dialog opens.
        If InspectionEngine.CaptureFormToParams(Me, CInt(nudKensaWakuBangou.Value) - 1) <> 0 Then Exit Sub
        CurrentState = CurrentState Or 1US

        parCopyForm = My.Forms.frmParCopy
        parCopyForm.nudKensaWakuBangou.Maximum = nudKensaWakuBangou.Maximum
        parCopyForm.nudInsertAfter.Maximum = nudKensaWakuBangou.Maximum
        parCopyForm.nudKensaWakuBangou.Value = nudKensaWakuBangou.Value
        parCopyForm.ShowDialog()

        If parCopyForm.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

        If parCopyForm.rdoAppend.Checked Then
            ' Appending inserts after the last index. Otherwise the dialog's 1-based position is
            ' turned into a 0-based index.
            insertAfter = UBound(InspectionEngine.InspectionParamsList)
        Else
            insertAfter = CInt(parCopyForm.nudInsertAfter.Value) - 1
        End If
        parCopyForm = Nothing

        ShowMasterView()

        newPar = New KensaPar
        ' The source is copied out before the shift, because shifting can move it to another slot.
        ' The dialog is read again through its default instance, which ShowDialog leaves open
        ' after closing.
        CopyKensaParByRef(InspectionEngine.InspectionParamsList(CInt(My.Forms.frmParCopy.nudKensaWakuBangou.Value) - 1), newPar)

        ReDim Preserve InspectionEngine.InspectionParamsList(UBound(InspectionEngine.InspectionParamsList) + 1)
        InspectionEngine.IsEditing = True
        ' Shifts from the top down, so each slot is copied before it is overwritten. With 4
        ' entries and insertAfter 0, the array grows to UBound 4 and slots 0..3 become 0,1,1,2,3,
        ' with slot 1 then replaced by the copy.
        For i = UBound(InspectionEngine.InspectionParamsList) To insertAfter + 1 Step -1
            CopyKensaParByIndex(i - 1, i)

            InspectionEngine.InspectionParamsList(i).AlignmentEnabled = True
            If InspectionEngine.InspectionParamsList(i).inspmode = 1 Then
                ' For inspmode 1 entries, da_nud_crossline and da_nud_minus are compared as
                ' 1-based entry numbers. Numbers above insertAfter+1 point at shifted entries and
                ' are bumped by one.
                If InspectionEngine.InspectionParamsList(i).da_nud_crossline > insertAfter + 1 Then InspectionEngine.InspectionParamsList(i).da_nud_crossline += 1
                If InspectionEngine.InspectionParamsList(i).da_nud_minus > insertAfter + 1 Then InspectionEngine.InspectionParamsList(i).da_nud_minus += 1
            End If
        Next

        CopyKensaParByRef(newPar, InspectionEngine.InspectionParamsList(insertAfter + 1))

        If My.Forms.frmParCopy.chkDoNotShift.Checked = False Then
            ' The copy is offset by 10 on both axes only if its right and bottom edges stay
            ' inside the image. This keeps it from sitting exactly on its source.
            If InspectionEngine.InspectionParamsList(insertAfter + 1).waku_right + 10 < InspectionEngine.ImageSize.Width And InspectionEngine.InspectionParamsList(insertAfter + 1).waku_bottom + 10 < InspectionEngine.ImageSize.Height Then
                InspectionEngine.InspectionParamsList(insertAfter + 1).waku_left += 10
                InspectionEngine.InspectionParamsList(insertAfter + 1).waku_top += 10
                InspectionEngine.InspectionParamsList(insertAfter + 1).waku_right += 10
                InspectionEngine.InspectionParamsList(insertAfter + 1).waku_bottom += 10
            End If
        End If

        ' The numeric control is 1-based, so the new entry at index insertAfter+1 is shown as
        ' insertAfter+2.
        nudKensaWakuBangou.Maximum = UBound(InspectionEngine.InspectionParamsList) + 1
        nudKensaWakuBangou.Value = insertAfter + 2
        lblWakuMax.Text = "/ " & nudKensaWakuBangou.Maximum.ToString

        SetCurrentWaku(insertAfter + 1)
        If chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, True)
    End Sub


    Private Sub btnWakuSakujo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWakuSakujo.Click
        Dim message As String
        Dim answer As DialogResult

        ' The last remaining entry cannot be deleted.
        If UBound(InspectionEngine.InspectionParamsList) = 0 Then
            MessageBox.Show(Lang.LoadedSentences.VI104, SoftTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        message = Lang.LoadedSentences.VI105 & nudKensaWakuBangou.Value & Lang.LoadedSentences.VI106 & vbCrLf & Lang.LoadedSentences.VI107
        answer = MessageBox.Show(message, SoftTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If answer = DialogResult.No Then Exit Sub

        DeleteWaku(CInt(nudKensaWakuBangou.Value) - 1)
    End Sub


    Friend Function DeleteWaku(ByVal index As Integer) As Integer
        Dim i As Integer

        ' Each entry above the deleted one moves down a slot. For inspmode 1 entries, references
        ' above index+1 drop by one: deleting index 1 of 4 turns references 3 and 4 into 2 and 3.
        For i = index To UBound(InspectionEngine.InspectionParamsList) - 1
            InspectionEngine.CopyParamSlot(i + 1, i)
            If InspectionEngine.InspectionParamsList(i).inspmode = 1 Then
                If InspectionEngine.InspectionParamsList(i).da_nud_crossline > index + 1 Then InspectionEngine.InspectionParamsList(i).da_nud_crossline -= 1
                If InspectionEngine.InspectionParamsList(i).da_nud_minus > index + 1 Then InspectionEngine.InspectionParamsList(i).da_nud_minus -= 1
            End If
            InspectionEngine.InspectionParamsList(i).AlignmentEnabled = True
        Next
        InspectionEngine.IsEditing = True

        ' If the last entry was deleted, selection moves to the new last one. Both updates happen
        ' before the array shrinks, while UBound still counts the old size.
        If index = UBound(InspectionEngine.InspectionParamsList) Then nudKensaWakuBangou.Value = UBound(InspectionEngine.InspectionParamsList)
        nudKensaWakuBangou.Maximum = UBound(InspectionEngine.InspectionParamsList)
        lblWakuMax.Text = "/ " & nudKensaWakuBangou.Maximum.ToString

        ' Dropping the now-duplicated top slot completes the removal. After that, the remaining
        ' selected entry is loaded into the form.
        ReDim Preserve InspectionEngine.InspectionParamsList(UBound(InspectionEngine.InspectionParamsList) - 1)
        InspectionEngine.ApplyParamsToForm(Me, CInt(nudKensaWakuBangou.Value) - 1)
        SelectedFrameIndex = CInt(nudKensaWakuBangou.Value) - 1
        If chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, True)
        If My.Forms.FrmWakuList.Visible Then My.Forms.FrmWakuList.RefreshList()
    End Function


    Public Function ListCamra() As String()
        ' Returns the device names as the capture dialog's combo box lists them, or an empty array
        ' when there are none.
        Dim list(CaptureDeviceDialog.Cmb_Device.Items.Count - 1) As String
        For i As Integer = 0 To CaptureDeviceDialog.Cmb_Device.Items.Count - 1
            list(i) = CaptureDeviceDialog.Cmb_Device.Items(i).ToString
        Next
        Return list
    End Function
End Class
