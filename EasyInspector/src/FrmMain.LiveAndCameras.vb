Imports System.Net.Sockets
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sentinel value for FrameIndex. It marks that a frame has been requested and has not yet
    ''' arrived. OnBaumerImageReceived sends the next camera image to CaptureImage only while
    ''' FrameIndex holds this value. tmrLive_Tick uses it to tell that a software trigger is still
    ''' outstanding.
    ''' </summary>
    Private Const AwaitingFrame As Integer = -99

    Private IsStaticInitDone As Boolean
    ''' <summary>
    ''' An image-pixel point. SetScrollCenter stores it before a zoom change and reads it back
    ''' afterwards, so the same image spot can be centred again once the picture boxes have been
    ''' resized.
    ''' </summary>
    Private LastClickPoint As Point
    ''' <summary>
    ''' Counts live-timer ticks spent waiting for a software-triggered frame. It is reset to 0 every
    ''' time a trigger is sent.
    ''' </summary>
    Private CallbackWaitTicks As Integer
    ''' <summary>
    ''' Cycles from 0 to 5 in OnBaumerImageReceived, so in live view only one Baumer frame in six is
    ''' drawn.
    ''' </summary>
    Private LiveFrameSkip As Integer
    Private InspectFileFolder As String
    ''' <summary>
    ''' Set from txtWakuFolder in btnMasterSaveAs_Click and passed to the save-file dialog helper as
    ''' its folder.
    ''' </summary>
    Private MasterSaveAsFolder As String

    ''' <summary>
    ''' Runs on the form's thread through Invoke from bgwListener_DoWork. The command text is
    ''' trimmed of CR/LF characters at both ends, then executed. The reply gets SocketNewline
    ''' appended so the client receives a terminated line. If an exception occurs, a message box is
    ''' shown and "-1" is returned without SocketNewline.
    ''' </summary>
    Private Function HandleReceivedMessage(ByVal receivedText As String) As String

        Try

            receivedText = receivedText.Trim(InspectionEngine.CrLfSplitChars)

            Dim reply As String = ExecuteCommand(receivedText)

            reply &= InspectionEngine.SocketNewline
            Return reply

        Catch ex As Exception
            MsgBox("Error [" & InspectionEngine.InstanceNumber.ToString & "]:" & vbCrLf & ex.Message & vbCrLf)
            Return "-1"
        End Try


    End Function

    ''' <summary>
    ''' e.Argument is an object array: element 0 is a string and element 1 is the port. The listener
    ''' binds to IPAddress.Any on that port. It serves one client at a time: it reads one message,
    ''' sends one reply and closes the connection. This repeats until something thrown escapes the
    ''' loop.
    ''' </summary>
    Private Sub bgwListener_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwListener.DoWork
        Dim params As Object() = e.Argument

        Dim strIP As String = params(0)
        Dim intPort As Integer = params(1)

        'Specify the IPAddress and Port Number to receive on
        Dim address As System.Net.IPAddress = System.Net.IPAddress.Any

        Dim listener As New TcpListener(address, intPort)

        ' Encoding.Default is the system ANSI code page on .NET Framework. It both decodes the
        ' request and encodes the reply, so the two directions share one code page.
        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default

        'Start Listening
        listener.Start()

        Try
        'Enter the listening loop.
        Do While True

            'Accept the connection. 
            Dim client As TcpClient = listener.AcceptTcpClient
            ' An IOException from a client that dropped is swallowed here. Finally closes that
            ' client, and the outer loop goes on to accept the next connection.
            Try
            Dim networkStream As NetworkStream = client.GetStream()

            Dim ms As New System.IO.MemoryStream
            ' VB gives the upper bound, so this declares 257 bytes.
            Dim buffer(256) As Byte

            Dim numberOfBytesRead As Integer
            ' Chunks are gathered into the memory stream until the peer closes (a read of 0) or no
            ' more bytes are buffered right now. The message is therefore whatever arrived in one
            ' burst. For example, a 600-byte request already buffered is read as 257 + 257 + 86
            ' bytes.
            Do

                numberOfBytesRead = _
                    networkStream.Read(buffer, 0, buffer.Length)

                If numberOfBytesRead = 0 Then Exit Do

                ms.Write(buffer, 0, numberOfBytesRead)

                If Not networkStream.DataAvailable Then Exit Do

            Loop
            ' A zero-byte last read means the peer closed. Anything gathered before it is dropped
            ' with no reply. Continue Do still passes through Finally, so the client is closed.
            If numberOfBytesRead = 0 Then Continue Do

            Dim strMsg As String = encoding.GetString(ms.ToArray)
            ms.Close()

            ' Control.Invoke runs HandleReceivedMessage on the form's thread and blocks this
            ' worker until the reply string is returned. The command therefore executes where the
            ' form's controls live.
            Dim strReply As String = Me.Invoke(New dlgMsgReceived(AddressOf Me.HandleReceivedMessage), strMsg)

            Dim bufferOut As Byte() = encoding.GetBytes(strReply)

            client.SendBufferSize = 32768
            networkStream.Write(bufferOut, 0, bufferOut.Length)

            Catch ex As System.IO.IOException
            Finally
                client.Close()
            End Try

        Loop
        Finally
            ' Releases the port whenever the accept loop is left by an exception, including one
            ' from AcceptTcpClient itself.
            listener.Stop()
        End Try

    End Sub 'bgwListener_DoWork

    Private Sub pr_tabProfItemSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pr_tabProfItemSelect.SelectedIndexChanged
        ' Switching the profile item tab redraws the measurement overlay for the newly shown item.
        UpdateMeasureOverlay(True)
    End Sub

    Private Sub OnStopRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ResetLiveState()

    End Sub
    ''' <summary>
    ''' Sets IsStopRequested in every case. The Stop button is hidden and Grb_PicSw and Pnl_Settings
    ''' are re-enabled only for the Baumer, Teli or Basler hardware-trigger modes. For any other
    ''' camera, only the flag changes here.
    ''' </summary>
    Friend Sub ResetLiveState()
        IsStopRequested = True
        If IsBaumerHardTrigger Or IsTeliHardTrigger Or IsBaslerHardTrigger Then
            btnStop.Visible = False
            Grb_PicSw.Enabled = True

            Pnl_Settings.Enabled = True

        End If

    End Sub
    Private Sub tmrLive_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrLive.Tick
        tmrLive.Enabled = False

        tmrLive.Enabled = False


        If IsDirectShow Then
            If CaptureLiveFrame() = False Then
                '-------------------------- 軸以上 BaumerSXG -----------------------
            End If
        ElseIf IsBaumer Then ' Baumer: polled frames feed the live view; FrameIndex is left to RunInspection
        ElseIf IsEpix Then
            '-------------------------- 軸以上 -----------------------


            Pic_View.Invalidate()

        ElseIf IsNetworkCam Then
            If LoadCameraImage() <> 0 Then Exit Sub

        Else

            ' Software-trigger cameras get a new trigger only when no frame is outstanding. Trace:
            ' tick 1 sees FrameIndex not yet set to the sentinel, sets it and triggers. When the
            ' frame callback arrives, FrameIndex becomes -9 (a live frame) or the CaptureImage
            ' result. The next tick then triggers again. If no frame comes, ticks count 1..200
            ' without triggering. At 201, the timeout status is shown, the trigger is re-sent and
            ' the count restarts at 0.
            Dim sendTrigger As Boolean = True
            If FrameIndex <> AwaitingFrame Then
                FrameIndex = AwaitingFrame
                IsLiveCapturePending = True
            Else
                CallbackWaitTicks += 1
                If CallbackWaitTicks > 200 Then
                    SetLblStatus("Callback timeout (10sec) occurred.", Color.Red)
                Else
                    sendTrigger = False
                End If
            End If
            If sendTrigger Then
                ' Checked in order: Basler, then ICube, then Teli. If none of them is active,
                ' nothing is sent, but the wait counter is still reset.
                If IsBaslerHardTrigger Or BaslerActive Then
                    BaslerCamForm.SendSWTrigger()
                ElseIf IsICubeHardTrigger Or CubeActive Then
                    CubeCamera.SendSWTrigger()
                ElseIf IsTeliHardTrigger Or IsTeli Then
                    TeliCamForm.SendSWTrigger()

                End If
                CallbackWaitTicks = 0
            End If
        End If


        If Rdo_ViewChange_Li.Checked Then tmrLive.Enabled = True
    End Sub

    ''' <summary>
    ''' Live view of the network camera: one snapshot shown in Pic_View. Returns -1 when the
    ''' download fails, which leaves the live timer off.
    ''' </summary>
    Private Function LoadCameraImage() As Integer
        If DownloadImageSync(InspectionEngine.CommonParams.txtNWCamURL, InspectionEngine.CommonParams.txtNWCamID, InspectionEngine.CommonParams.txtNWCamPasswd) <> 0 Then Return -1
        ' The displayed picture gets its own copy of CurrentFrame, so the next download can
        ' dispose and replace CurrentFrame without touching what Pic_View shows.
        If Not IsNothing(Pic_View.Image) Then Pic_View.Image.Dispose()
        Pic_View.Image = ImageProcessor.CopyBMP24toBMP24(CurrentFrame)
        Return 0
    End Function

    ''' <summary>
    ''' Fetches one snapshot from the network camera URL with the ID and password as credentials
    ''' (HTTP basic authentication) and keeps it as a 24-bit bitmap in CurrentFrame. Returns 0 on
    ''' success and -1 when the download or the decoding fails, with the reason on lblStatus.
    ''' </summary>
    Private Function DownloadImageSync(ByVal url As String, ByVal id As String, ByVal passwd As String) As Integer
        Try
            ' The WebClient is created on first use and then reused. Credentials are assigned on
            ' every call, so an edited ID or password applies to the next snapshot.
            If IsNothing(NetworkCamClient) Then NetworkCamClient = New Net.WebClient
            NetworkCamClient.Credentials = New Net.NetworkCredential(id, passwd)
            ' GDI+ needs the source stream of a Bitmap to stay open for that bitmap's lifetime. A
            ' copy is therefore made into CurrentFrame before Using disposes both the stream and
            ' the decoded bitmap.
            Using ms As New IO.MemoryStream(NetworkCamClient.DownloadData(url)), bmp As New Bitmap(ms)
                ' Only the DPI metadata changes here; the pixel data stays as downloaded.
                bmp.SetResolution(96, 96)
                If Not IsNothing(CurrentFrame) Then CurrentFrame.Dispose()
                CurrentFrame = ImageProcessor.CopyBMP24toBMP24(bmp)
            End Using
            Return 0
        Catch ex As Exception
            SetLblStatus(ex.Message, Color.Red)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Runs on the form's thread through InvokeBaumerImage. While FrameIndex is the sentinel, the
    ''' image buffer pointer goes to CaptureImage with PendingCaptureMode, and the result replaces
    ''' FrameIndex, which ends the wait. A result of 1 also sets IsExternalCapture on the default
    ''' FrmMain instance. Otherwise, in live mode, a thinned-out stream of frames is drawn.
    ''' </summary>
    Private Function OnBaumerImageReceived(ByVal cameraObject As Object, ByRef bgImage As BGAPI.Image) As Integer
        Dim img As IntPtr
        If FrameIndex = AwaitingFrame Then ' RunInspection waits for this frame
            img = Nothing
            bgImage.get(img)

            FrameIndex = CaptureImage(PendingCaptureMode, img)
            If FrameIndex = 1 Then
                My.Forms.FrmMain.IsExternalCapture = True
            End If

            '                                       ユニバーサルビューアー 以上 ￣
            '-----------------------------------------------------------------
            '                                       ユニバーサルビューアー 以下 ＿
        ElseIf Rdo_ViewChange_Li.Checked Then
            ' Trace: five frames raise the counter from 0 to 5 without drawing. The sixth sees 5,
            ' resets it to 0 and draws. So frames 6, 12, 18 and so on are shown.
            If LiveFrameSkip < 5 Then
                LiveFrameSkip += 1
            Else
                LiveFrameSkip = 0
                img = Nothing
                bgImage.get(img)
                ' The bitmap drawn previously is disposed before the new one from the camera
                ' buffer takes its place in CachedBitmap and Pic_View.
                If Not IsNothing(CachedBitmap) Then CachedBitmap.Dispose()

                CachedBitmap = ImageProcessor.CreateBitmapFromPointer(img, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
                Pic_View.Image = CachedBitmap

                ' Lets the picture box paint the new frame while this callback is holding the
                ' form's thread.
                Application.DoEvents()

            End If
        End If


        ' Runs for every received image, whichever branch handled it or if none did. Return codes
        ' 1 and -4 pass silently; any other code is shown in a message box.
        Dim num As Integer = CType(cameraObject, BGAPI.Camera).setImage(bgImage)
        If num <> 1 AndAlso num <> -4 Then
            MsgBox("BGAPI::Camera::setImage Error: " + num.ToString())
        End If
    End Function

    ''' <summary>
    ''' Called with a Baumer camera object and image. Invoke runs OnBaumerImageReceived on the
    ''' form's thread and waits for it to finish. The return value is 0 whatever the handler did.
    ''' </summary>
    Friend Function InvokeBaumerImage(ByVal cameraObject As Object, ByRef bgImage As BGAPI.Image) As Integer
        Dim processDelegate As New BaumerProcessDelegate(AddressOf OnBaumerImageReceived)
        Dim parameters() As Object = {cameraObject, bgImage}
        Invoke(processDelegate, parameters)
        Return 0
    End Function

    ''' <summary>
    ''' Input 1 of the SNIPER I/O board (frmDIO_C): the trigger. During a triggered run (btnStop
    ''' shown) the frame the camera took on it is inspected, as OnBaumerImageReceived does.
    ''' </summary>
    Friend Function callback(ByVal mode As Integer) As Integer
        If Not btnStop.Visible Then Return -1
        Dim img As IntPtr = CameraController.CaptureFrame()
        ' A zero pointer means no frame was obtained, so -1 is returned without running
        ' CaptureImage.
        If img = IntPtr.Zero Then Return -1
        Return CaptureImage(mode, img)
    End Function

    ''' <summary>
    ''' Input 2 of the SNIPER I/O board: the twin of the NG reset button.
    ''' </summary>
    Friend Sub FutagoBtn()
        ' Acts only while the NG reset button is offered on the form. At other times input 2 is
        ' ignored.
        If btnNGReset.Visible Then btnNGReset.PerformClick()
    End Sub

    ''' <summary>
    ''' Keeps the part of the title before " --- " and appends the master image name. If the
    ''' separator is absent, Split returns the whole title as element 0, so the first change adds
    ''' the name and later changes replace it. For example, "Inspector --- a.bmp" becomes "Inspector
    ''' --- b.bmp". Nothing happens while the form is hidden.
    ''' </summary>
    Private Sub UpdateTitleWithMasterName(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMasterGazou.TextChanged
        If Not Visible Then Exit Sub
        Dim dlgHeadTxt() As String = Split(Text, " --- ")
        Text = dlgHeadTxt(0) & " --- " & txtMasterGazou.Text
    End Sub
    Private Sub UpdateSaveCheckVisibility(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.VisibleChanged
        ' chkSaveImg is offered only while a run shows the Stop button.
        chkSaveImg.Visible = btnStop.Visible
    End Sub


    ''' <summary>
    ''' Acts only when the user changed the combo box, because a programmatic SelectedIndex change
    ''' leaves it unfocused. The visible centre of Pnl_Pic is mapped to screen coordinates, then to
    ''' Pic_Master pixels, then scaled to image pixels and stored. After the boxes are resized, the
    ''' view is scrolled so that the same image spot is centred again.
    ''' </summary>
    Private Sub cboZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged


        If cboZoom.Focused = False Then Exit Sub
        Dim screenCenter, clientPoint As Point
        screenCenter = Pnl_Pic.PointToScreen(New Point(Pnl_Pic.Width / 2, Pnl_Pic.Height / 2))
        clientPoint = Pic_Master.PointToClient(screenCenter)
        Dim imagePoint As New Point

        ' Example: Pic_Master 640 wide showing a 1280-wide image, with the centre at client x 320,
        ' gives image x 640.
        imagePoint.X = (clientPoint.X * InspectionEngine.ImageSize.Width) / Pic_Master.Width
        imagePoint.Y = (clientPoint.Y * InspectionEngine.ImageSize.Width) / Pic_Master.Width
        SetScrollCenter(imagePoint, True)

        ApplyZoomLevel(cboZoom.SelectedIndex)
        SetScrollCenter(Nothing, False)

    End Sub
    ''' <summary>
    ''' Works in two phases. With storeOnly True, it only records an image-pixel point. With False,
    ''' it converts the recorded point to box pixels at the current zoom, using the panel size for
    ''' the Fit scale. It then subtracts half the panel size so the point lands mid-panel. Example
    ''' at 200 %: image (640, 480) becomes box (1280, 960), and an 800 x 600 panel gives scroll
    ''' (880, 660).
    ''' </summary>
    Private Sub SetScrollCenter(ByVal center As Point, ByVal storeOnly As Boolean)
        If storeOnly Then
            LastClickPoint = center
        Else
            Dim scrollPoint As Point = ToPictureLocation(Pnl_Pic.Width, Pnl_Pic.Height, LastClickPoint.X, LastClickPoint.Y, False)
            scrollPoint.X -= CInt(Pnl_Pic.Width / 2)
            scrollPoint.Y -= CInt(Pnl_Pic.Height / 2)
            Pnl_Pic.AutoScrollPosition = scrollPoint
            Return
        End If
    End Sub
    ''' <summary>
    ''' Gives all four picture boxes the same size. Index 0 fits the whole image inside the panel,
    ''' less 2 pixels, keeping the aspect ratio. Indexes 1 to 4 give 1x, 2x, 4x and 8x the image
    ''' size. Resizing Pic_Master raises Pic_Master_SizeChanged, which places the alignment boxes
    ''' again.
    ''' </summary>
    Private Sub ApplyZoomLevel(ByVal zoomIndex As Integer)

        Dim pictureBoxes(3) As PictureBox
        pictureBoxes(0) = Pic_View
        pictureBoxes(1) = Pic_Master
        pictureBoxes(2) = Pic_Mask
        pictureBoxes(3) = Pic_DUT

        Dim fitWidth As Integer = 0
        Dim fitHeight As Integer = 0
        If zoomIndex = 0 Then
            '最大縮小率のとき
            Dim availWidth As Integer = Pnl_Pic.Width - 2
            Dim availHeight As Integer = Pnl_Pic.Height - 2
            fitWidth = availWidth
            ' Fit example: an 802 x 602 panel leaves 800 x 600. A 1280 x 1024 image gives a height
            ' of 800 * 1024 / 1280 = 640, which exceeds 600. The width then becomes 600 * 1280 /
            ' 1024 = 750 and the height 600.
            fitHeight = (availWidth * InspectionEngine.ImageSize.Height) / InspectionEngine.ImageSize.Width
            If fitHeight > availHeight Then
                fitWidth = (availHeight * InspectionEngine.ImageSize.Width) / InspectionEngine.ImageSize.Height
                fitHeight = availHeight
            End If

        End If
        For intCnt As Integer = 0 To 3
            ' A failed resize of one box is ignored, and the loop still sizes the remaining boxes.
            Try
                Select Case zoomIndex
                    Case 0
                        pictureBoxes(intCnt).Width = fitWidth
                        pictureBoxes(intCnt).Height = fitHeight
                    Case 1
                        pictureBoxes(intCnt).Width = InspectionEngine.ImageSize.Width
                        pictureBoxes(intCnt).Height = InspectionEngine.ImageSize.Height
                    Case 2
                        pictureBoxes(intCnt).Width = InspectionEngine.ImageSize.Width * 2
                        pictureBoxes(intCnt).Height = InspectionEngine.ImageSize.Height * 2
                    Case 3
                        pictureBoxes(intCnt).Width = InspectionEngine.ImageSize.Width * 4
                        pictureBoxes(intCnt).Height = InspectionEngine.ImageSize.Height * 4
                    Case 4
                        pictureBoxes(intCnt).Width = InspectionEngine.ImageSize.Width * 8
                        pictureBoxes(intCnt).Height = InspectionEngine.ImageSize.Height * 8
                End Select
            Catch
            End Try
        Next

        ' The cross lines appear only at Fit, and only when the form is visible and the
        ' FrmSettings option is checked. They are stretched to Pic_Master's size. In live mode,
        ' the later of the two SetReticleParent calls passes Pic_View. When the option is
        ' unchecked, this method leaves their visibility as it was.
        If Visible AndAlso My.Forms.FrmSettings.chkDispCrossLine.Checked Then
            If zoomIndex = 0 Then
                '最大縮小率のとき
                pctReticleH0.Visible = True
                pctReticleH1.Visible = True
                pctReticleV0.Visible = True
                pctReticleV1.Visible = True

                pctReticleH0.Width = Pic_Master.Width
                pctReticleH1.Width = Pic_Master.Width
                pctReticleV0.Height = Pic_Master.Height
                pctReticleV1.Height = Pic_Master.Height

                If Rdo_ViewChange_Li.Checked Then
                    SetReticleParent(Pic_Master)

                    SetReticleParent(Pic_View)

                End If

            Else
                pctReticleH0.Visible = False
                pctReticleH1.Visible = False
                pctReticleV0.Visible = False
                pctReticleV1.Visible = False
            End If


        End If

    End Sub

    ''' <summary>
    ''' Maps a point between a picture box of w x h and the image shown in it at the cboZoom
    ''' level: toImage True turns box pixels into image pixels, False turns image pixels into box
    ''' pixels, both rounded to the nearest pixel so that a frame converted there and back keeps its
    ''' place. At 200 %, box (100, 50) is image (50, 25) and image (50, 25) is box (100, 50).
    ''' </summary>
    Friend Function ToPictureLocation(ByVal w As Integer, ByVal h As Integer, ByVal x As Integer, ByVal y As Integer, ByVal toImage As Boolean) As Point
        ' CInt rounds halves to the even integer, so 2.5 becomes 2 and 3.5 becomes 4.
        Dim scale As Double = GetZoomScale(w, h, toImage)
        Return New Point(CInt(x * scale), CInt(y * scale))
    End Function

    ''' <summary>
    ''' Box pixels per image pixel at the cboZoom level (Fit, 100 %, 200 %, 400 %, 800 %), or image
    ''' pixels per box pixel when toImage is True. Fit takes the scale at which the image fits into
    ''' w x h, as ApplyZoomLevel sizes the boxes.
    ''' </summary>
    Friend Function GetZoomScale(ByVal w As Integer, ByVal h As Integer, ByVal toImage As Boolean) As Double
        Dim scale As Double = Math.Min(w / InspectionEngine.ImageSize.Width, h / InspectionEngine.ImageSize.Height)
        ' Index n above 0 gives 2^(n-1): 1 → 1, 2 → 2, 3 → 4, 4 → 8, matching ApplyZoomLevel's
        ' multiples. Index 0, or -1 with nothing selected, keeps the fit scale. For a 750 x 600
        ' box showing 1280 x 1024, that is min(0.586, 0.586).
        If cboZoom.SelectedIndex > 0 Then scale = 2 ^ (cboZoom.SelectedIndex - 1)
        If toImage Then Return 1 / scale
        Return scale
    End Function

    Private Sub Pnl_Pic_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pnl_Pic.ClientSizeChanged
        ' Any panel resize re-runs the sizing. Only Fit actually changes the box sizes, but the
        ' cross-line handling is repeated at every level.
        ApplyZoomLevel(cboZoom.SelectedIndex)
    End Sub

    ''' <summary>
    ''' The alignment boxes sit on Pic_Master in its own pixels, so after a zoom change they are
    ''' placed again from the selected frame's rectangles, as ApplyParamsToForm places them (rect2
    ''' from frame 1 with external alignment). Nothing is done while the form is hidden; loading
    ''' places them itself.
    ''' </summary>
    Private Sub Pic_Master_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic_Master.SizeChanged
        If Not Visible OrElse IsNothing(InspectionEngine.InspectionParamsList) Then Exit Sub
        ' A selected frame index past the end of the parameter list leaves the boxes where they
        ' are.
        If SelectedFrameIndex > UBound(InspectionEngine.InspectionParamsList) Then Exit Sub

        Dim par As KensaPar = InspectionEngine.InspectionParamsList(SelectedFrameIndex)
        Dim par2 As KensaPar = par
        If chkExtAlgnEnable.Checked Then par2 = InspectionEngine.InspectionParamsList(0)
        Dim lt, rb As Point

        lt = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, par.rect0_l, par.rect0_t, False)
        rb = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, par.rect0_r, par.rect0_b, False)
        ' The corners are rounded separately, so a box's width and height come from the rounded
        ' corners. They can differ by one pixel from a rounded scaled width.
        Pct_Rect_OUT0.SetBounds(lt.X, lt.Y, rb.X - lt.X, rb.Y - lt.Y)

        lt = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, par.rect1_l, par.rect1_t, False)
        rb = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, par.rect1_r, par.rect1_b, False)
        Pct_Rect_OUT1.SetBounds(lt.X, lt.Y, rb.X - lt.X, rb.Y - lt.Y)

        lt = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, par2.rect2_l, par2.rect2_t, False)
        rb = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, par2.rect2_r, par2.rect2_b, False)
        Pct_Rect_OUT2.SetBounds(lt.X, lt.Y, rb.X - lt.X, rb.Y - lt.Y)
    End Sub
    ''' <summary>
    ''' Releasing the mouse on either up-down control sends both exposure and gain to the active
    ''' camera. The first match wins, in the order Teli, Basler, ICube, DirectShow. If none matches,
    ''' nothing is sent.
    ''' </summary>
    Private Sub ApplyExposureGainOnMouse(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudExposure.MouseUp, nudGain.MouseUp

        If IsTeliHardTrigger Or IsTeli Then
            TeliCamForm.SetExposureTime(nudExposure.Value)
            TeliCamForm.SetGain(nudGain.Value)

        ElseIf IsBaslerHardTrigger Or BaslerActive Then
            '-------------------------- 軸以下 Baumer -----------------------
            Dim exposure As Integer
            exposure = CInt(nudExposure.Value)
            ' For Basler, the exposure is snapped down to a multiple of the Increment and written
            ' back to the control before sending. With Increment 10, 37 becomes 30. A value below
            ' one step, such as 7, would become 0, so the handler returns: the camera is unchanged
            ' and the control keeps 7.
            If exposure Mod nudExposure.Increment <> 0 Then
                exposure = (exposure \ CInt(nudExposure.Increment)) * CInt(nudExposure.Increment)

                If exposure < nudExposure.Increment Then
                    Exit Sub
                Else
                    nudExposure.Value = exposure
                End If


            End If
            BaslerCamForm.SetExposure(nudExposure.Value)
            BaslerCamForm.SetGain(nudGain.Value)
            '-------------------------- 軸以上 Baumer -----------------------
        ElseIf IsICubeHardTrigger Or CubeActive Then
            '-------------------------- 軸以下 ICube -----------------------       
            CubeCamera.SetExposure(nudExposure.Value)
            CubeCamera.SetGain(nudGain.Value)
            '-------------------------- 軸以上 ICube -----------------------
        ElseIf IsDirectShow Then
            'BaumerSXG
            DirectShowUtility.ExposureAndGainSet(CaptureDeviceDialog.Filter, CInt(nudExposure.Value), CInt(nudGain.Value))
        End If

    End Sub

    ''' <summary>
    ''' Same as the mouse handler, but triggered by Enter. Here the last branch has no IsDirectShow
    ''' test, so Enter with no Teli, Basler or ICube active sends the values through
    ''' DirectShowUtility.
    ''' </summary>
    Private Sub ApplyExposureGainOnKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudExposure.KeyDown, nudGain.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If IsTeliHardTrigger Or IsTeli Then
            TeliCamForm.SetExposureTime(nudExposure.Value)
            TeliCamForm.SetGain(nudGain.Value)

        ElseIf IsBaslerHardTrigger Or BaslerActive Then
            '-------------------------- 軸以下 Baumer -----------------------
            Dim exposure As Integer
            exposure = nudExposure.Value
            If exposure Mod nudExposure.Increment <> 0 Then
                exposure = (exposure \ CInt(nudExposure.Increment)) * CInt(nudExposure.Increment)
                If exposure < nudExposure.Increment Then
                    Exit Sub
                Else
                    nudExposure.Value = exposure
                End If


            End If
            BaslerCamForm.SetExposure(nudExposure.Value)
            BaslerCamForm.SetGain(nudGain.Value)

            '-------------------------- 軸以上 Baumer -----------------------
        ElseIf IsICubeHardTrigger Or CubeActive Then
            '-------------------------- 軸以下 ICube -----------------------       
            CubeCamera.SetExposure(nudExposure.Value)
            CubeCamera.SetGain(nudGain.Value)

            '-------------------------- 軸以上 ICube -----------------------
        Else
            DirectShowUtility.ExposureAndGainSet(CaptureDeviceDialog.Filter, CInt(nudExposure.Value), CInt(nudGain.Value))
        End If

    End Sub

    Private Sub OnWhiteBalanceKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudWhiteBalance.KeyDown
        ' White balance is sent to the DirectShow capture filter on Enter or when the mouse is
        ' released.
        If e.KeyCode = Keys.Enter Then ApplyWhiteBalance()
    End Sub

    Private Sub OnWhiteBalanceMouse(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudWhiteBalance.MouseUp
        ApplyWhiteBalance()
    End Sub

    Private Sub ApplyWhiteBalance()
        'ホワイトバランス値が取得できた場合に表示する
        DirectShowUtility.WB_Set(CaptureDeviceDialog.Filter, CInt(nudWhiteBalance.Value))

        If IsStaticInitDone Then Exit Sub
        IsStaticInitDone = True

        IsStaticInitDone = False
    End Sub

#Region " 接続状況を確認するBBS2品番・チェック用 Socket通信 "
    ''' <summary>
    ''' Bit 0 of CurrentState stays set for as long as the dialog and save take, and is cleared on
    ''' both the cancel path and the success path. An empty name from MakeFName means cancel.
    ''' Setting txtMasterGazou afterwards also updates the form title through
    ''' UpdateTitleWithMasterName.
    ''' </summary>
    Private Sub btnMasterSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasterSaveAs.Click
        Dim fileName As String
        MasterSaveAsFolder = txtWakuFolder.Text
        CurrentState = CurrentState Or 1US
        fileName = StdUtilities.MakeFName(Lang.LoadedSentences.VI150, MasterSaveAsFolder, "JPGBMP")
        If fileName = "" Then
            CurrentState = CurrentState And Not 1US
            Exit Sub
        End If
        SaveMasterImage2(fileName)
        txtMasterGazou.Text = StdUtilities.DeletePathNameFromFileName(fileName)
        txtWakuFolder.Text = StdUtilities.DeleteStrAfterCharX(fileName, "\")
        CurrentState = CurrentState And Not 1US

    End Sub


    ''' <summary>
    ''' Stops I/O polling and releases whichever board interface is in use: 2 is the HID device
    ''' form, and 1 is the USBIO library, freed and searched again. It then re-detects through
    ''' InitUsbDevice. The sleeps block the form's thread for about 400 ms in all.
    ''' </summary>
    Private Sub ReconnectUsbDevice()

        'タイマー OFF
        tmr_IOChk.Enabled = False
        Thread.Sleep(300)
        SetLblStatus("", Color.Black)
        Application.DoEvents()


        If CameraInterface = 2 Then 'BBS2パワー接続ケーブル未使用(USB)
            My.Forms.frmUsbio.DisconnectDevice()
            Application.DoEvents()
            Thread.Sleep(100)
        ElseIf CameraInterface = 1 Then 'BBS2パワー接続ケーブル使用
            USBIO.uio_free()
            Application.DoEvents()
            Thread.Sleep(100)
            USBIO.uio_find()
        End If


        InitUsbDevice()

    End Sub

    ''' <summary>
    ''' Tries the HID board first. A positive input report length counts as found: port 2 outputs
    ''' are cleared, polling starts and CameraInterface becomes 2. Otherwise, or if an exception
    ''' occurs, it falls back to the USBIO library.
    ''' </summary>
    Private Sub InitUsbDevice()
        Dim ret As Integer, v As Byte

        Try
            My.Forms.frmUsbio.ConnectDevice()
            If My.Forms.frmUsbio.Capabilities.InputReportByteLength > 0 Then 'BBS2パワー接続ケーブル未使用(USB)
                SetLblStatus("*" & Lang.LoadedSentences.VI005, Color.Blue)

                My.Forms.frmUsbio.SetPort2Output(&H0)

                tmr_IOChk.Enabled = True
                CameraInterface = 2
            Else
                tmr_IOChk.Enabled = False
                CameraInterface = 0

            End If
        Catch ex As Exception
            tmr_IOChk.Enabled = False
            CameraInterface = 0
        End Try


        If CameraInterface = 0 Then
            Try
                ' Only the return code of the last uio_out_retry decides success: 0 selects
                ' CameraInterface 1 and starts polling. An exception in this sequence is
                ' swallowed, leaving interface 0 and the timer off.
                ret = USBIO.uio_out_retry(1, &H4, 0) 'OM/IM
                ret = USBIO.uio_inp_retry(v, 1, 0)
                ret = USBIO.uio_out_retry(1, (v And Not &H8) Or &H3, 0)
                ret = USBIO.uio_inp_retry(v, 1, 0)
                ret = USBIO.uio_out_retry(1, v Or &H3 Or &H3, 0)
                If ret = 0 Then
                    SetLblStatus(Lang.LoadedSentences.VI005, Color.Blue)
                    tmr_IOChk.Enabled = True
                    CameraInterface = 1

                Else
                    tmr_IOChk.Enabled = False
                    CameraInterface = 0
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub


    Private Sub ShowSettingsDialog(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Shown modeless, with this form as its owner, so it stays above FrmMain and closes with
        ' it.
        My.Forms.frmBarcodeSettings.Show(Me)

    End Sub
#End Region


    Private Sub kb_chkMeidosa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kb_chkMeidosa.CheckedChanged
        ' The gain-adjustment controls follow the checkbox only when camctrl_avail is 1. Otherwise
        ' they keep their visibility.
        If DirectShowUtility.camctrl_avail = 1 Then
            kb_chkAutoGain.Visible = kb_chkMeidosa.Checked
            kb_nudGainAdjMin.Visible = kb_chkMeidosa.Checked
            kb_nudGainAdjRange.Visible = kb_chkMeidosa.Checked
            kb_nudGainAdjMax.Visible = kb_chkMeidosa.Checked

            kb_lblAutoGain1.Visible = kb_chkMeidosa.Checked
            kb_lblAutoGain2.Visible = kb_chkMeidosa.Checked
            kb_lblAutoGain3.Visible = kb_chkMeidosa.Checked


        End If

    End Sub


    Private Sub cr_rdoOCR_CheckedChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles cr_rdoOCR.CheckedChanged
        grbFormat.Enabled = cr_rdoOCR.Checked
    End Sub

    Private Sub ocr_chkFmtString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_chkFmtString.CheckedChanged
        cr_txtFmtString.Enabled = ocr_chkFmtString.Checked
    End Sub


    Private Sub pr_txtFocusMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pr_txtFocusMin.Validating, pr_txtFocusMax.Validating, ocr_txtBinFlexSense.Validating, _
                                                                                                                            cr_txtRotArb.Validating, ocr_TxtRotArb.Validating, _
         ocr_txtPeriodMinW.Validating, ocr_txtPeriodMinH.Validating, ocr_txtPeriodMaxW.Validating, ocr_txtPeriodMaxH.Validating, _
         ocr_txtAriNashiMinW.Validating, ocr_txtAriNashiMinH.Validating, ocr_txtAriNashiMaxW.Validating, ocr_txtAriNashiMaxH.Validating, _
         ocr_txtThBinary.Validating, ocr_txtBinFlexWidth.Validating, _
         ocr_txtMaxHeight.Validating, ocr_txtMinHeight.Validating, ocr_txtMaxWidth.Validating, ocr_txtMinWidth.Validating
        ' Only checks that the text is numeric; there is no range check. A refused entry cancels
        ' validation, so the focus stays in the box.
        If IsNumeric(DirectCast(sender, TextBox).Text) = False Then
            MsgBox("Invalid input", MsgBoxStyle.Exclamation)
            e.Cancel = True
        End If

    End Sub

#Region "Profile settings"
    ''' <summary>
    ''' The method button and a double-click on its picture open the choice of scan direction and
    ''' line brightness (frmMethod_pr); the picture and the centre guide follow the choice.
    ''' </summary>
    Private Sub pr_btnMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pr_btnMethod.Click, pr_pctMethod.DoubleClick
        ' Initform is run before each showing. selected_method is read once the dialog closes,
        ' however it was closed.
        My.Forms.frmMethod_pr.Initform()
        My.Forms.frmMethod_pr.ShowDialog()
        ' selected_method is also the image index in IL.
        pr_pctMethod.Image = My.Forms.frmMethod_pr.IL.Images(My.Forms.frmMethod_pr.selected_method)
        ' EditedFramePar can return Nothing. In that case only the picture and the overlay change.
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.pr_method = My.Forms.frmMethod_pr.selected_method
        UpdateMeasureOverlay(True)
    End Sub

    Private Sub pr_btnPlotColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pr_btnPlotColor.Click
        Dim newColor As Color
        ' ColorPicker returns False when a colour was chosen.
        If StdUtilities.ColorPicker(pr_pctPlotColor.BackColor, newColor) = False Then
            pr_pctPlotColor.BackColor = newColor
            Dim par As KensaPar = EditedFramePar()
            ' Stored as a packed ARGB integer.
            If Not IsNothing(par) Then par.pr_pctplotcolor = newColor.ToArgb
        End If
    End Sub

    Private Sub pr_cboBaratsuki_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles pr_cboBaratsuki.Validated
        Dim par As KensaPar = EditedFramePar()
        ' A SelectedIndex of -1 (nothing chosen) is not stored.
        If Not IsNothing(par) AndAlso pr_cboBaratsuki.SelectedIndex >= 0 Then par.pr_cboBaratsuki = pr_cboBaratsuki.SelectedIndex
    End Sub

    Private Sub pr_chkBaratsuki_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pr_chkBaratsuki.CheckedChanged
        pr_cboBaratsuki.Enabled = pr_chkBaratsuki.Checked
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.pr_chkBaratsuki = pr_chkBaratsuki.Checked
    End Sub

    Private Sub pr_chkCounts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pr_chkCounts.CheckedChanged
        pr_txtCountsL.Enabled = pr_chkCounts.Checked
        pr_txtCountsH.Enabled = pr_chkCounts.Checked
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.pr_chkCounts = pr_chkCounts.Checked
        ' Argument 0 is the one pr_txtLimits_Validating uses for the pr_tabpage_Keisuu tab.
        ApplyLimitColors(0)
    End Sub

    Private Sub pr_chkPitch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pr_chkPitch.CheckedChanged
        pr_txtPitchL.Enabled = pr_chkPitch.Checked
        pr_txtPitchH.Enabled = pr_chkPitch.Checked
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.pr_chkPitch = pr_chkPitch.Checked
        ApplyLimitColors(0)
    End Sub

    ''' <summary>
    ''' The auto threshold (20 % of the profile's range) replaces the chosen threshold level.
    ''' </summary>
    Private Sub pr_chkKandoAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pr_chkKandoAuto.CheckedChanged
        pr_cboKando.Enabled = Not pr_chkKandoAuto.Checked
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.pr_chkKandoAuto = pr_chkKandoAuto.Checked
    End Sub

    ''' <summary>
    ''' The profile limits must be numbers of 0 or more. Counts, peak levels and level sums are whole
    ''' numbers within their field's type, and the threshold percentage lies from 0 to 100. A refused
    ''' entry keeps the focus in its box; an accepted one recolours the limits.
    ''' </summary>
    Private Sub pr_txtLimits_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        pr_txtCountsL.Validating, pr_txtCountsH.Validating, pr_txtPitchL.Validating, pr_txtPitchH.Validating, _
        pr_txtL_widthxL.Validating, pr_txtL_widthxU.Validating, pr_txtL_widthyL.Validating, pr_txtL_widthyU.Validating, _
        pr_txtL_peakcntL.Validating, pr_txtL_peakcntU.Validating, pr_txtL_areaL.Validating, pr_txtL_areaU.Validating, _
        pr_txtL_countsumL.Validating, pr_txtL_countsumU.Validating, pr_txtT_FixedCount.Validating, pr_txtT_perc.Validating

        Dim box As TextBox = DirectCast(sender, TextBox)
        Dim message As String = ""
        If Not IsNumeric(box.Text) Then
            message = Lang.LoadedSentences.VI167
        Else
            Dim value As Double = CDbl(box.Text)
            ' The box-specific checks come before the generic one. For example, "150" in
            ' pr_txtT_perc is refused. "2.5" in a count box is refused because Floor gives 2.
            ' "2.5" in a width box passes the generic check.
            If box Is pr_txtT_perc Then
                If value < 0 Or value > 100 Then message = "Enter a value from 0 to 100."
            ElseIf box Is pr_txtCountsL Or box Is pr_txtCountsH Or box Is pr_txtL_peakcntL Or box Is pr_txtL_peakcntU Then
                If value < 0 Or value > Integer.MaxValue Or value <> Math.Floor(value) Then message = "Enter a whole number of 0 or more."
            ElseIf box Is pr_txtL_countsumL Or box Is pr_txtL_countsumU Or box Is pr_txtT_FixedCount Then
                If value < 0 Or value > Long.MaxValue Or value <> Math.Floor(value) Then message = "Enter a whole number of 0 or more."
            ElseIf value < 0 Or value > Single.MaxValue Then
                message = "Enter a value of 0 or more."
            End If
        End If

        If message <> "" Then
            MsgBox(message, MsgBoxStyle.Information)
            ' The whole text is selected, so typing replaces the refused entry.
            box.SelectionStart = 0
            box.SelectionLength = box.Text.Length
            e.Cancel = True
            Exit Sub
        End If

        ' Recolouring happens only for the Keisuu and beam profile tabs. On other tabs, an
        ' accepted value is kept without recolouring.
        If pr_tabProfItemSelect.SelectedTab Is pr_tabpage_Keisuu Then
            ApplyLimitColors(0)
        ElseIf pr_tabProfItemSelect.SelectedTab Is pr_tabpage_beamProf Then
            ApplyLimitColors(1)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Runs HandleBaslerFrame on the form's thread and waits for it. Control.Invoke rethrows an
    ''' exception from the handler, so that case, like a failed invoke, returns -1.
    ''' </summary>
    Private Function InvokeBaslerCallback() As Integer

        Try
            Dim d As New Basler.frmBasler.Basler_CallbackDelegate(AddressOf HandleBaslerFrame)
            Invoke(d)
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Private Function HandleBaslerFrame() As Integer
        ' A frame goes to CaptureImage while a run shows the Stop button or while a capture mode
        ' is pending (anything other than -999). The live timer is paused for the capture and then
        ' restored to its previous state. Otherwise the frame is shown live.
        If Me.btnStop.Visible Or (PendingCaptureMode <> -999) Then
            Dim wasEnabled As Boolean
            wasEnabled = tmrLive.Enabled
            tmrLive.Enabled = False

            Dim captureResult As Integer = CaptureImage(PendingCaptureMode, 0)
            FrameIndex = captureResult

            Me.tmrLive.Enabled = wasEnabled
        Else

            ' The bitmap on display is disposed before the previous demosaic buffer is freed, and
            ' a new buffer is then produced.
            If IsNothing(Pic_View.Image) = False Then Pic_View.Image.Dispose()

            If IsNothing(Me.DemosaicBuffer) = False Then
                Marshal.FreeHGlobal(Me.DemosaicBuffer)
            End If

            Dim imageSize As Size = Me.BaslerCamForm.imgsz

            ' Three Bayer layouts are matched by name. Any other format falls through to pattern
            ' D.
            If Me.BaslerCamForm.GetImageFormat = Me.BaslerCamForm.IMGFMT_BAYERGB8 Then
                Me.DemosaicBuffer = ImageProcessor.DemosaicPatternA(Me.BaslerCamForm.GetByteArr, Me.BaslerCamForm.GetByteArr.Length, imageSize.Width, imageSize.Height)
            ElseIf Me.BaslerCamForm.GetImageFormat = Me.BaslerCamForm.IMGFMT_BAYERBG8 Then
                Me.DemosaicBuffer = ImageProcessor.DemosaicPatternB(Me.BaslerCamForm.GetByteArr, Me.BaslerCamForm.GetByteArr.Length, imageSize.Width, imageSize.Height)
            ElseIf Me.BaslerCamForm.GetImageFormat = Me.BaslerCamForm.IMGFMT_BAYERRG8 Then
                Me.DemosaicBuffer = ImageProcessor.DemosaicPatternC(Me.BaslerCamForm.GetByteArr, Me.BaslerCamForm.GetByteArr.Length, imageSize.Width, imageSize.Height)
            Else
                Me.DemosaicBuffer = ImageProcessor.DemosaicPatternD(Me.BaslerCamForm.GetByteArr, Me.BaslerCamForm.GetByteArr.Length, imageSize.Width, imageSize.Height)
            End If

            Dim bmp As Bitmap = ImageProcessor.CreateBitmapFromPointer(Me.DemosaicBuffer, imageSize.Width, imageSize.Height)

            ' 1 rotates 270°, 2 rotates 90°, 3 rotates 180°, 4 mirrors left to right, and 5
            ' rotates 180° with an X flip, which is the same as a vertical flip. 0 or any value
            ' above 5 leaves the image as received.
            If InspectionEngine.CommonParams.cbocamrotflip > 0 Then        '2012/03/31

                If InspectionEngine.CommonParams.cbocamrotflip = 1 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 2 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 3 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 4 Then bmp.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX)
                If InspectionEngine.CommonParams.cbocamrotflip = 5 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)

            End If

            ' The overlay is drawn into the bitmap itself before it is displayed.
            If My.Forms.FrmSettings.chkOvlToLive.Checked Then ApplyOverlayToBitmap(bmp)
            If IsNothing(Pic_View.Image) = False Then Pic_View.Image.Dispose()

            Pic_View.Image = bmp

            ' -9 is not the sentinel, so the next tmrLive tick sends a new trigger.
            FrameIndex = -9
            IsLiveCapturePending = False
        End If

        Return 0
    End Function

    Private Function InvokeICubeCallback() As Integer

        Try
            Dim d As New ICube.ICube_CallbackDelegate(AddressOf HandleICubeFrame)
            Invoke(d)
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Private Function HandleICubeFrame() As Integer
        ' Same routing as HandleBaslerFrame. Here the camera bytes are already 24-bit RGB, so no
        ' demosaicing is done.
        If Me.btnStop.Visible Or (PendingCaptureMode <> -999) Then
            Dim wasEnabled As Boolean
            wasEnabled = tmrLive.Enabled
            tmrLive.Enabled = False

            Dim captureResult As Integer = CaptureImage(PendingCaptureMode, 0)
            FrameIndex = captureResult


            Me.tmrLive.Enabled = wasEnabled
        Else
            If IsNothing(Pic_View.Image) = False Then Pic_View.Image.Dispose()

            Dim imageSize As Size = Me.CubeCamera.imgsz

            Dim bmp As Bitmap = ImageProcessor.CreateBitmapFromBytes( _
                                            Me.CubeCamera.GetByteArr, _
                                            imageSize.Width, imageSize.Height, _
                                            System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            If InspectionEngine.CommonParams.cbocamrotflip > 0 Then        '2012/03/31
                If InspectionEngine.CommonParams.cbocamrotflip = 1 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 2 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 3 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 4 Then bmp.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX)
                If InspectionEngine.CommonParams.cbocamrotflip = 5 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)

            End If

            If My.Forms.FrmSettings.chkOvlToLive.Checked Then ApplyOverlayToBitmap(bmp)
            If IsNothing(Pic_View.Image) = False Then Pic_View.Image.Dispose()
            Pic_View.Image = bmp
            ' Ends tmrLive_Tick's wait, so the next tick triggers again.
            FrameIndex = -9

        End If

        Return 0
    End Function

    ''' <summary>
    ''' The frame number is passed to the handler through the Invoke argument array. The return
    ''' value is 0 whatever the handler did.
    ''' </summary>
    Private Function InvokeTeliCamCallback(ByVal frameNumber As Integer) As Integer
        Dim d As New Teli.frmTeliGeni.TeliCam_CallbackDelegate(AddressOf HandleTeliCamFrame)
        Invoke(d, New Object() {frameNumber})
        Return 0
    End Function

    Private Function HandleTeliCamFrame(ByVal frameNumber As Integer) As Integer

        If Me.btnStop.Visible Or (PendingCaptureMode <> -999) Then
            Dim wasEnabled As Boolean
            wasEnabled = tmrLive.Enabled
            tmrLive.Enabled = False

            Dim captureResult As Integer = CaptureImage(PendingCaptureMode, 0)
            FrameIndex = captureResult

            Me.tmrLive.Enabled = wasEnabled
        Else
            Dim bmp As Bitmap
            ' The live bitmap comes from the Teli form and is rotated or flipped in place, with
            ' the same codes as the Basler path.
            bmp = Me.TeliCamForm.GetBitmap

            If InspectionEngine.CommonParams.cbocamrotflip > 0 Then        '2012/03/31

                If InspectionEngine.CommonParams.cbocamrotflip = 1 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 2 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 3 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
                If InspectionEngine.CommonParams.cbocamrotflip = 4 Then bmp.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX)
                If InspectionEngine.CommonParams.cbocamrotflip = 5 Then bmp.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)

            End If

            If My.Forms.FrmSettings.chkOvlToLive.Checked Then ApplyOverlayToBitmap(bmp)
            If IsNothing(Pic_View.Image) = False Then Pic_View.Image.Dispose()
            Pic_View.Image = bmp

            FrameIndex = -9

        End If

    End Function


    Private Sub ocr_TabFunc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_TabFunc.SelectedIndexChanged

        ' On the dictionary tab, the OCR engine for the frame chosen in nudKensaWakuBangou is
        ' created on first use. The control is 1-based, so 1 selects engine 0. The font list is
        ' reloaded only while that engine is not learning; otherwise the shown list stays as it
        ' was.
        If ocr_TabFunc.SelectedTab.Equals(ocr_tabpageDictionary) Then


            Dim frameIndexNo As Integer = CInt(nudKensaWakuBangou.Value - 1)
            If OcrEngines(frameIndexNo) Is Nothing Then
                InitOcrEngine(frameIndexNo)
            End If
            If Not OcrEngines(frameIndexNo).LearningBusy() Then
                FontReloadAndDisplay(frameIndexNo)
            End If

        End If


    End Sub

    Private Sub OnPanelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Master.MouseDown, Pic_DUT.MouseDown
        ' Records that a mouse button went down over Pic_Master or Pic_DUT. This handler only sets
        ' the flag and never clears it.
        IsPictureMouseDown = True
    End Sub

End Class
