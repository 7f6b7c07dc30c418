' Manages the master image and its mask for the inspection form. CaptureMasterImage grabs a frame
' from whichever camera path is active and brings it to the configured orientation and ImageSize.
' It shows the frame in Pic_Master and stores it as the packed 24-bit byte array
' InspectionEngine.PatternImageBytes, then rebuilds the grayscale ThumbnailBytes, MaskBitmap and
' mask display from that array. LoadMaster and LoadMask fill the same shared arrays from files,
' and BuildMaskedImage combines PatternImageBytes with MaskImageBytes into the preview in
' Pic_Mask. Both buffers hold three bytes per pixel in blue, green, red order with ImageSize.Width
' pixels per row, so mask layers 0 to 2 are the three byte positions inside a pixel.
' FindBestMatchOffset and MatchTemplate locate a master window in a captured image by sums of
' absolute differences, and the remaining routines draw frames and OK/NG results or switch the
' view.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '********************************************************************************
    'New-ROUTINE
    'Purpose	:矩形描画
    '********************************************************************************
    Friend Sub DrawWakuFrame(ByVal wakuNo As Integer, ByVal frameColor As Color)

        ' Drawing goes straight into the bitmap held by Pic_DUT, so nothing happens when no image
        ' is loaded; the Invalidate at the end makes the box repaint with the new pixels.
        If Not IsNothing(Pic_DUT.Image) Then
            Dim myFont As System.Drawing.Font
            ' Label font size comes from FrmSettings.nudFontSize, so changing that setting changes
            ' every frame label drawn afterwards.
            myFont = New System.Drawing.Font("MS UI Gothic", Convert.ToInt32(My.Forms.FrmSettings.nudFontSize.Value), System.Drawing.FontStyle.Bold)
            Dim grap As Graphics = Graphics.FromImage(Pic_DUT.Image)
            ' Pen width comes from nudWakuWidth_Now and is also used to push the label outward, so
            ' wider frames keep their label clear of the line.
            Dim penw As Integer = Convert.ToInt32(My.Forms.FrmSettings.nudWakuWidth_Now.Value)
            Dim framePen As New Pen(frameColor, penw)
            Dim myBrush As New SolidBrush(frameColor)
            Dim r As Rectangle
            ' The frame comes from the waku_left/top/right/bottom of the chosen entry; width and
            ' height are plain differences, and DrawRectangle draws one pixel past them, so left
            ' 10 and right 19 cover pixels 10 to 19.
            r.X = InspectionEngine.InspectionParamsList(wakuNo).waku_left
            r.Y = InspectionEngine.InspectionParamsList(wakuNo).waku_top
            r.Width = InspectionEngine.InspectionParamsList(wakuNo).waku_right - InspectionEngine.InspectionParamsList(wakuNo).waku_left
            r.Height = InspectionEngine.InspectionParamsList(wakuNo).waku_bottom - InspectionEngine.InspectionParamsList(wakuNo).waku_top
            grap.DrawRectangle(framePen, r)
            ' The label is the 1-based frame number padded to three digits plus kensamei, e.g.
            ' wakuNo 4 gives "[005] " before the name; it sits one font height above the frame,
            ' shifted out by the pen width and down 3 pixels.
            grap.DrawString("[" & Format(wakuNo + 1, "000") & "] " & InspectionEngine.InspectionParamsList(wakuNo).kensamei, myFont, myBrush, r.X - penw, r.Y - penw - (myFont.Height) + 3)
            framePen.Dispose()
            grap.Dispose()
            Pic_DUT.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Draws a vertical line in the frame pen width from the top edge of Pic_DUT's image down to 5
    ''' pixels above pickupPos, with an arrow head at the lower end pointing at that position.
    ''' </summary>
    Friend Sub DrawArrowLine(ByVal pickupPos As Point, ByVal lineColor As Color)


        Dim graphIC As Graphics = Graphics.FromImage(Pic_DUT.Image)
        Dim penw As Integer = Convert.ToInt32(My.Forms.FrmSettings.nudWakuWidth_Now.Value)
        Dim arrowCap As New Drawing2D.AdjustableArrowCap(4.0F, 6.0F)
        Dim arrowPen As New Pen(lineColor)
        arrowPen.Width = penw
        arrowPen.CustomEndCap = arrowCap
        graphIC.DrawLine(arrowPen, pickupPos.X, 0, pickupPos.X, pickupPos.Y - 5)

    End Sub


    ''' <summary>
    ''' Exactly one of the OK/NG pictures is made visible; the matching ok.wav or ng.wav in
    ''' AppRootDir plays only when its check box in FrmSettings is ticked, and Background mode
    ''' returns without waiting for the sound.
    ''' </summary>
    Private Sub ShowJudgeResult(ByVal aRetOK As Boolean)
        If aRetOK Then
            Pic_ShowOK.Visible = True
            Pic_ShowNG.Visible = False
            If My.Forms.FrmSettings.Chk_SoundOk.Checked Then
                My.Computer.Audio.Play(InspectionEngine.AppRootDir + "\ok.wav", AudioPlayMode.Background)
            End If
        Else
            Pic_ShowNG.Visible = True
            Pic_ShowOK.Visible = False
            If My.Forms.FrmSettings.Chk_SoundNg.Checked Then
                My.Computer.Audio.Play(InspectionEngine.AppRootDir + "\ng.wav", AudioPlayMode.Background)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds a one-dimensional shift of the master window (Sx, Sy, Wx by Wy): dir 0 searches along
    ''' x, dir 2 along y. Each column or row of the window is reduced to one number, the sum of all
    ''' three bytes of its pixels. The same is done for a search strip twice the window length
    ''' starting half a window earlier, and the master profile is slid along the strip.
    ''' </summary>
    Private Function FindBestMatchOffset(ByRef MstPat() As Byte, ByRef BufImgPat() As Byte, _
                                    ByVal imagex As Integer, ByVal imagey As Integer, _
                                    ByVal Sx As Integer, ByVal Sy As Integer, _
                                    ByVal Wx As Integer, ByVal Wy As Integer, _
                                    ByVal dir As Integer) As Integer

        Dim img_x1, img_y1, img_dx, img_dy, top_P, top_Px, Matchx As Integer
        Dim tmp_MR() As Integer = New Integer() {0}
        Dim tmp_MP() As Integer = New Integer() {0}
        Dim TempDif() As Long = New Long() {0}
        Dim Dift_min As Long
        Dim kx, ky, h As Integer

        If dir = 0 Then  ''x方向探査  
            ' Example: Sx 100 and Wx 20 give a strip from x 90 that is 40 columns long; near the
            ' right border its length is cut so it ends before the last column. CInt rounds halves
            ' to even, so Wx 5 starts the strip only 2 columns back.
            img_x1 = Sx - CInt(Wx / 2)
            If img_x1 < 0 Then img_x1 = 0
            img_dx = Wx * 2
            If img_x1 + img_dx > imagex - 1 Then img_dx = imagex - img_x1 - 1
            img_y1 = Sy
            img_dy = Wy
            ReDim tmp_MR(Wx - 1)
            For kx = 0 To Wx - 1
                For ky = 0 To Wy - 1
                    For h = 0 To 2
                        ' The byte index is (row * imagex + column) * 3 + channel, so each tmp_MR
                        ' entry sums Wy pixels times 3 channels of one column.
                        tmp_MR(kx) += MstPat(((Sy + ky) * imagex + (Sx + kx)) * 3 + h)
                    Next
                Next
            Next
            ReDim tmp_MP(img_dx - 1)
            For kx = 0 To img_dx - 1
                For ky = 0 To img_dy - 1
                    For h = 0 To 2
                        tmp_MP(kx) += BufImgPat(((img_y1 + ky) * imagex + (img_x1 + kx)) * 3 + h)
                    Next
                Next
            Next

        ElseIf dir = 2 Then       ''y方向探査
            ' Same as the x search with the roles swapped: the strip starts half a window above
            ' Sy, is clipped at 0 and at one row short of imagey, and each profile entry is the
            ' byte sum of one row.
            img_y1 = Sy - CInt(Wy / 2)
            If img_y1 < 0 Then img_y1 = 0
            img_dx = Wx
            img_dy = Wy * 2
            img_x1 = Sx
            If img_y1 + img_dy > imagey - 1 Then img_dy = imagey - img_y1 - 1
            ReDim tmp_MR(Wy - 1)
            For ky = 0 To Wy - 1
                For kx = 0 To Wx - 1
                    For h = 0 To 2
                        tmp_MR(ky) += MstPat(((Sy + ky) * imagex + (Sx + kx)) * 3 + h)
                    Next
                Next
            Next
            ReDim tmp_MP(img_dy - 1)
            For ky = 0 To img_dy - 1
                For kx = 0 To img_dx - 1
                    For h = 0 To 2
                        tmp_MP(ky) += BufImgPat(((img_y1 + ky) * imagex + (img_x1 + kx)) * 3 + h)
                    Next
                Next
            Next
        End If

        ' TempDif holds one score per candidate start; there are UBound(tmp_MP) - UBound(tmp_MR)
        ' of them, so a 40-entry strip and a 20-entry window try starts 0 to 19.
        ReDim TempDif(UBound(tmp_MP) - UBound(tmp_MR) - 1)  ''計算規模縮小
        For kx = 0 To UBound(tmp_MR)
            TempDif(0) += System.Math.Abs(tmp_MP(kx) - tmp_MR(kx))     '差分の和
        Next

        ' The start-0 score seeds Dift_min so the search loop has a bar to prune against from its
        ' first candidate.
        Dift_min = TempDif(0)
        Matchx = 0
        For top_P = 0 To UBound(tmp_MP) - UBound(tmp_MR) - 1
            For top_Px = 0 To UBound(tmp_MR)
                TempDif(top_P) += System.Math.Abs(tmp_MP(top_P + top_Px) - tmp_MR(top_Px))
                ' Once a running score exceeds the best so far it cannot win, so the remaining
                ' entries are skipped; a start whose score equals the best replaces it, so ties go
                ' to the later start.
                If TempDif(top_P) > Dift_min Then GoTo SkipFlag1
            Next
            Dift_min = TempDif(top_P)
            Matchx = top_P
SkipFlag1:
        Next top_P

        If dir = 0 Then
            ' Matchx counts from the strip start, so the result is img_x1 - Sx + Matchx: strip at
            ' 90, Sx 100 and Matchx 12 give +2, the pattern lying two pixels right of its place in
            ' the master.
            FindBestMatchOffset = img_x1 - Sx + Matchx
        ElseIf dir = 2 Then
            FindBestMatchOffset = img_y1 - Sy + Matchx
        End If

    End Function

    ''' <summary>
    ''' Finds where the template MstPat(x1..x2-1, y1..y2-1) lies in BufImgPat. Every shift up to
    ''' range pixels each way, in steps of stp and always including 0, is scored by the sum of
    ''' absolute differences of all three bytes of each pixel; shifts that would leave the image are
    ''' skipped. dx and dy get the lowest score, the smaller shift on a tie, so (0, 0) stays when
    ''' nothing matches better. Both buffers are packed 24-bit pixels with imagex pixels per row.
    ''' </summary>
    Private Sub MatchTemplate(ByRef MstPat() As Byte, ByRef BufImgPat() As Byte, ByVal imagex As Integer, _
                              ByVal range As Integer, ByVal stp As Integer, _
                              ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, _
                              ByRef dx As Integer, ByRef dy As Integer)
        ' The row count comes from the buffer length: a 640-pixel-wide image of 921600 bytes has
        ' 921600 \ 1920 = 480 rows, which bounds the vertical shifts.
        Dim imagey As Integer = BufImgPat.Length \ (imagex * 3)
        Dim Dift_min As Long = Long.MaxValue
        Dim dif As Long
        Dim sx, sy, ky, kx, m, b As Integer
        dx = 0 : dy = 0
        ' Starting at -(range \ stp) * stp keeps 0 on the step grid: range 10 and stp 3 try -9,
        ' -6, -3, 0, 3, 6, 9.
        For sy = -(range \ stp) * stp To range Step stp
            If y1 + sy < 0 Or y2 + sy > imagey Then Continue For
            For sx = -(range \ stp) * stp To range Step stp
                If x1 + sx < 0 Or x2 + sx > imagex Then Continue For
                dif = 0
                For ky = y1 To y2 - 1
                    ' m and b are the first byte of the row in the master and in the shifted
                    ' window; since a row's pixels are contiguous, the inner loop compares (x2 -
                    ' x1) * 3 bytes in one run.
                    m = (ky * imagex + x1) * 3
                    b = ((ky + sy) * imagex + x1 + sx) * 3
                    For kx = 0 To (x2 - x1) * 3 - 1
                        dif += System.Math.Abs(CInt(MstPat(m + kx)) - BufImgPat(b + kx))
                    Next
                    ' A partial sum already above the best cannot win, so the rest is skipped.
                    If dif > Dift_min Then Exit For
                Next
                ' The tie test measures closeness to (0, 0) by Manhattan distance, so at equal
                ' scores (1, 1) loses to (2, 0) only if it is not closer; both count 2, so the
                ' earlier one found is kept.
                If dif < Dift_min Or (dif = Dift_min And System.Math.Abs(sx) + System.Math.Abs(sy) < System.Math.Abs(dx) + System.Math.Abs(dy)) Then
                    Dift_min = dif
                    dx = sx
                    dy = sy
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' One handler serves the master-refresh buttons of every measurement tab, so each of them
    ''' recaptures the master through the same routine.
    ''' </summary>
    Private Sub gau_Btn_MasterRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_MasterRefresh.Click, da_Btn_MasterRefresh.Click, pr_Btn_MasterRefresh.Click, kb_Btn_MasterRefresh.Click, cr_Btn_MasterRefresh.Click, Btn_MasterRefresh2.Click, cust1_Btn_MasterRefresh.Click, ocr_Btn_MasterRefresh.Click, gau_Btn_MasterRefresh.Click
        CaptureMasterImage()
    End Sub



    Private Sub btnApplyToAllWaku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyToAllWaku.Click

        ' The button stays disabled while the copy dialog is open; nothing in this routine enables
        ' it again.
        btnApplyToAllWaku.Enabled = False

        '全枠コピーダイアログを呼び出し
        Dim frmParCopyAll As frmParCopyAll = My.Forms.frmParCopyAll
        ' Every parameter group of the shared dialog is hidden first so that only the group for
        ' the selected tab shows; on the gauges tab all of them stay hidden.
        frmParCopyAll.grbColor.Visible = False
        frmParCopyAll.grbMeas.Visible = False
        frmParCopyAll.grbProfile.Visible = False
        frmParCopyAll.grbButsu.Visible = False
        frmParCopyAll.grbBarQrOcr.Visible = False
        frmParCopyAll.grbOCRPro.Visible = False

        '現在表示されているタブに応じて、表示するパネルを決める
        If tabMeasMode.SelectedTab Is tabpageColorCompare Then
            frmParCopyAll.grbColor.Visible = True
        ElseIf tabMeasMode.SelectedTab Is tabpageDimAngle Then
            frmParCopyAll.grbMeas.Visible = True
        ElseIf tabMeasMode.SelectedTab Is tabpageProfile Then
            frmParCopyAll.grbProfile.Visible = True
            ' On the profile tab the dialog further shows only the sub-group matching the selected
            ' profile item page.
            If pr_tabProfItemSelect.SelectedTab Is pr_tabpage_Keisuu Then
                frmParCopyAll.pr_grbKeisuu.Visible = True
                frmParCopyAll.pr_grbProfiler.Visible = False
            ElseIf pr_tabProfItemSelect.SelectedTab Is pr_tabpage_beamProf Then
                frmParCopyAll.pr_grbKeisuu.Visible = False
                frmParCopyAll.pr_grbProfiler.Visible = True
            End If
        ElseIf tabMeasMode.SelectedTab Is tabpageKizuButsu Then
            frmParCopyAll.grbButsu.Visible = True
        ElseIf tabMeasMode.SelectedTab Is tabpageBCR Then
            frmParCopyAll.grbBarQrOcr.Visible = True
        ElseIf tabMeasMode.SelectedTab Is tabpageOCRPro Then
            frmParCopyAll.grbOCRPro.Visible = True
        ElseIf tabMeasMode.SelectedTab Is tabpageGauges Then
        End If

        'コントロール値をローカル変数にセット
        frmParCopyAll.StoreEditorToParams()

        '枠番号をパラメータから取得
        Dim no As Integer = Convert.ToInt32(nudKensaWakuBangou.Value) - 1
        '枠数をコントロールにセット
        If My.Forms.frmParCopy.nudKensaWakuBangou.Maximum < no + 1 Then
            ' A NumericUpDown throws when Value is set above Maximum, so each maximum is raised to
            ' the current 1-based frame number before the values are assigned.
            My.Forms.frmParCopy.nudKensaWakuBangou.Maximum = no + 1
        End If
        If My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Maximum < no + 1 Then
            My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Maximum = no + 1
        End If
        My.Forms.frmParCopy.nudKensaWakuBangou.Value = no + 1
        My.Forms.frmParCopyAll.NudWaku_BunkatsuTaishou.Value = no + 1
        '枠サイズは左上座標と大きさが異なるので変換してコントロールにセット
        My.Forms.frmParCopyAll.nudWakuSize_W.Value = InspectionEngine.InspectionParamsList(no).waku_right - InspectionEngine.InspectionParamsList(no).waku_left + 1
        My.Forms.frmParCopyAll.nudWakuSize_H.Value = InspectionEngine.InspectionParamsList(no).waku_bottom - InspectionEngine.InspectionParamsList(no).waku_top + 1

        ' The target list is built only after the frame number and size controls have been filled.
        frmParCopyAll.ListTargets()

        SelectWaku(no, False)

        ' The dialog is aimed at the main form's right edge just below Pnl_Top, passed with its
        ' size through ClampPointToScreens, and opened modeless with this form as owner.
        frmParCopyAll.Location = InspectionEngine.ClampPointToScreens(New Point(Me.Right - frmParCopyAll.Width, Me.Top + Me.Pnl_Top.Height), frmParCopyAll.Size)
        frmParCopyAll.Show(Me)


    End Sub


    ''' <summary>
    ''' Replaces the master with a fresh frame: each camera branch yields capturedBitmap, which is
    ''' then turned by cbocamrotflip, scaled to ImageSize, shown and copied into PatternImageBytes.
    ''' ThumbnailBytes, MaskBitmap, the mask display, the current frame and alignment controls are
    ''' rebuilt afterwards in that order, each step reading what the one before wrote. Any exception
    ''' is shown in a message box and ends the routine.
    ''' </summary>
    Private Sub CaptureMasterImage()

        Try
            Dim capturedBitmap As Bitmap = Nothing
            Dim buffer As IntPtr
            ' In alignment state 3 no frame is grabbed, capturedBitmap stays Nothing and the master
            ' is kept.
            If InspectionEngine.AlignmentState <> 3 Then
                'IMAGE READ
                If IsEpix Then
                    Dim w As Integer = InspectionEngine.ImageSize.Width
                    Dim h As Integer = InspectionEngine.ImageSize.Height

                    ' The array bound is _bufferSize, so it holds _bufferSize + 1 bytes;
                    ' ReadBuffer fills it and the bitmap is built at ImageSize.
                    Dim frameBytes As Byte() = New Byte(FrameGrabber._bufferSize) {}
                    FrameGrabber.ReadBuffer(frameBytes)

                    capturedBitmap = ImageProcessor.CreateBitmapFromBytes(frameBytes, w, h, PixelFormat.Format24bppRgb)

                ElseIf IsBaumer Then
                    ' This branch copies the picture already shown in Pic_View instead of reading
                    ' a camera.
                    capturedBitmap = Pic_View.Image.Clone
                ElseIf IsBaslerHardTrigger Or BaslerActive Then  'basler
                    Dim wh As Size = BaslerCamForm.imgsz
                    ' The raw frame is a Bayer mosaic; the format reported by BaslerCamForm picks
                    ' one of four demosaic routines, each returning a pointer to a 24-bit buffer
                    ' that backs the bitmap and is released near the end of this routine.
                    If (BaslerCamForm.GetImageFormat() = BaslerCamForm.IMGFMT_BAYERGB8) Then
                        buffer = ImageProcessor.DemosaicPatternA(BaslerCamForm.GetByteArr(), BaslerCamForm.GetByteArr.Length, wh.Width, wh.Height)
                    ElseIf (BaslerCamForm.GetImageFormat() = BaslerCamForm.IMGFMT_BAYERBG8) Then
                        buffer = ImageProcessor.DemosaicPatternB(BaslerCamForm.GetByteArr(), BaslerCamForm.GetByteArr.Length, wh.Width, wh.Height)
                    ElseIf (BaslerCamForm.GetImageFormat() = BaslerCamForm.IMGFMT_BAYERRG8) Then
                        buffer = ImageProcessor.DemosaicPatternC(BaslerCamForm.GetByteArr(), BaslerCamForm.GetByteArr.Length, wh.Width, wh.Height)
                    Else
                        buffer = ImageProcessor.DemosaicPatternD(BaslerCamForm.GetByteArr(), BaslerCamForm.GetByteArr.Length, wh.Width, wh.Height)
                    End If
                    capturedBitmap = ImageProcessor.CreateBitmapFromPointer(buffer, wh.Width, wh.Height)

                ElseIf IsICubeHardTrigger Or CubeActive Then  'icubeset
                    ' The camera's byte array is wrapped as a 24-bit bitmap at the camera's own
                    ' imgsz, which may differ from ImageSize until the resize step below.
                    capturedBitmap = ImageProcessor.CreateBitmapFromBytes(CubeCamera.GetByteArr(), CubeCamera.imgsz.Width, CubeCamera.imgsz.Height, PixelFormat.Format24bppRgb)
                ElseIf IsTeliHardTrigger Or IsTeli Then   'teli
                    capturedBitmap = TeliCamForm.GetBitmap()

                ElseIf IsNetworkCam Then 'IPCAM
                    ' The download result picks the branch: on 0 the new CurrentFrame is copied,
                    ' on any other value the routine returns with the master unchanged; Pic_View
                    ' is cleared in both cases.
                    Dim ret As Integer = DownloadImageSync(InspectionEngine.CommonParams.txtNWCamURL, InspectionEngine.CommonParams.txtNWCamID, InspectionEngine.CommonParams.txtNWCamPasswd)
                    Pic_View.Image = Nothing
                    If ret = 0 Then
                        capturedBitmap = ImageProcessor.CopyBMP24toBMP24(CurrentFrame)
                    Else
                        Exit Sub
                    End If
                Else
                    ' When InstanceNumber is &H65 the master is copied from Pic_View instead of a
                    ' camera.
                    If InspectionEngine.InstanceNumber = &H65 Then
                        capturedBitmap = Pic_View.Image.Clone
                    ElseIf IsDirectShow Then
                        ' Without a filter graph or sample grabber there is no frame to read, so
                        ' the master stays as it is.
                        If GraphBuilder Is Nothing Then Exit Sub
                        If SampleGrabber Is Nothing Then Exit Sub

                        '画像サイズを取得
                        ' キャプチャサイズを取得
                        Dim sz As Size = DirectShowUtility.GetVideoSize(GraphBuilder)
                        Dim w As Integer = sz.Width
                        Dim h As Integer = sz.Height
                        Dim hr As Integer

                        ' バッファサイズを取得
                        Dim bufferSize As Integer = 0
                        ' The first call with IntPtr.Zero only reports the needed byte count in
                        ' bufferSize; the second call copies the frame into unmanaged memory of
                        ' that size.
                        hr = SampleGrabber.GetCurrentBuffer(bufferSize, IntPtr.Zero)
                        If hr <> 0 Then
                            Throw New DirectShowUtility.DirectShowException(hr, Lang.LoadedSentences.VI125)
                        End If

                        ' 画像バッファを確保
                        Dim ptr As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(bufferSize)

                        ' 画像データを取得
                        hr = SampleGrabber.GetCurrentBuffer(bufferSize, ptr)
                        If hr <> 0 Then
                            Throw New DirectShowUtility.DirectShowException(hr, Lang.LoadedSentences.VI126)
                        End If

                        ' ビットマップに変換
                        Dim mt As New DirectShowDefine.AMMediaType
                        SampleGrabber.GetConnectedMediaType(mt)

                        ' The connected subtype decides the conversion: RGB24 is used as is, so
                        ' ptr itself backs the bitmap, while YUY2, RGB32, UYVY and GB8 Bayer data
                        ' are converted into a new 24-bit buffer and ptr is freed at once.
                        If DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB24) Then
                            '変換なし
                            buffer = ptr

                        ElseIf DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_YUY2) Then
                            'YUY2 => RGB24
                            buffer = ImageProcessor.ConvertYuyvToRgb(ptr, bufferSize, w, h)

                            ' バッファを解放
                            System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr)

                        ElseIf DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB32) Then
                            'RGB32 => RGB24
                            buffer = ImageProcessor.RepackFourToThreeBytes(ptr, bufferSize, w, h)

                            ' バッファを解放
                            System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr)

                        ElseIf DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_UYVY) Then
                            'UYVY => RGB24
                            buffer = ImageProcessor.ConvertUyvyToRgb(ptr, bufferSize, w, h)

                            ' バッファを解放
                            System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr)

                        ElseIf DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_BAYER_GB8) Then
                            'MEDIASUBTYPE_BAYER_GB8(RG,GB) => RGB24
                            buffer = ImageProcessor.DemosaicPatternAFromPointer(ptr, bufferSize, w, h)

                            ' バッファを解放
                            System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr)

                        Else
                            ' For any other subtype only a message naming the type is shown and no
                            ' conversion is made.
                            MsgBox(Lang.LoadedSentences.VI127 + DirectShowUtility.GetMediaTypeName(mt.subType.ToString()), MsgBoxStyle.Information)
                        End If

                        ' This constructor does not copy the pixels, so buffer must stay allocated
                        ' until the bitmap is disposed; the stride w * 3 must be a multiple of 4.
                        capturedBitmap = New Bitmap(w, h, w * 3, PixelFormat.Format24bppRgb, buffer)

                        ' 自動回転
                        If Not (DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_YUY2) Or DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_UYVY)) Then
                            ' DirectShow RGB24 and RGB32 frames are stored bottom-up, and
                            ' Rotate180FlipX equals a vertical flip that puts the first row on
                            ' top; only these two subtypes are flipped here.
                            If DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB24) Or DirectShowUtility.CompGUIDString(mt.subType.ToString(), DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB32) Then
                                capturedBitmap.RotateFlip(RotateFlipType.Rotate180FlipX)
                            End If
                        End If
                    End If

                End If

                '2016.2.24追加:db key SECTION=KENSAPARA_COM,KEY= cbocamrotflip
                If InspectionEngine.CommonParams.cbocamrotflip > 0 Then
                    ' cbocamrotflip turns frames from every camera path: 1 rotates 270 degrees
                    ' clockwise, 2 rotates 90, 3 turns 180 by flipping both axes, 4 mirrors
                    ' left-right, 5 mirrors top-bottom; 0 and values above 5 keep the frame as
                    ' captured.
                    If InspectionEngine.CommonParams.cbocamrotflip = 1 Then
                        capturedBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    ElseIf InspectionEngine.CommonParams.cbocamrotflip = 2 Then
                        capturedBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    ElseIf InspectionEngine.CommonParams.cbocamrotflip = 3 Then
                        capturedBitmap.RotateFlip(RotateFlipType.RotateNoneFlipXY)
                    ElseIf InspectionEngine.CommonParams.cbocamrotflip = 4 Then
                        capturedBitmap.RotateFlip(RotateFlipType.RotateNoneFlipX)
                    ElseIf InspectionEngine.CommonParams.cbocamrotflip = 5 Then
                        capturedBitmap.RotateFlip(RotateFlipType.RotateNoneFlipY)
                    End If
                End If

                '画像サイズがパラメータ指定サイズと一致していないときにリサイズする---------------------------
                If capturedBitmap.Width <> InspectionEngine.ImageSize.Width Then

                    ' Only the width is compared with ImageSize; on a mismatch the frame is
                    ' redrawn with bilinear interpolation into a new 24-bit bitmap of exactly
                    ' ImageSize, which replaces the disposed original.
                    Dim bitmap2 As New Bitmap(InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)
                    Dim g As Graphics = Graphics.FromImage(bitmap2)
                    g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                    g.DrawImage(capturedBitmap, 0, 0, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)

                    capturedBitmap.Dispose()
                    capturedBitmap = bitmap2
                    g.Dispose()
                End If
            End If
            ' In alignment state 3, and whenever a branch produced no bitmap, the routine ends
            ' here and the previous master and all data derived from it stay untouched.
            If capturedBitmap Is Nothing Then Exit Sub

            ' The previous master bitmap is disposed before the new one is shown, so its memory is
            ' not held on replacement.
            If (Not IsNothing(Pic_Master.Image)) Then
                Pic_Master.Image.Dispose()
            End If
            Pic_Master.Image = capturedBitmap

            ' PatternImageBytes is reallocated to Width * Height * 3 bytes, which is why the frame
            ' had to match ImageSize first: 640 by 480 gives 921600 bytes.
            ReDim InspectionEngine.PatternImageBytes(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1)
            ImageProcessor.CopyBitmap24ToByteArray(capturedBitmap, InspectionEngine.PatternImageBytes)
            If (Not IsNothing(InspectionEngine.PatternBitmap)) Then
                InspectionEngine.PatternBitmap.Dispose()
            End If
            ' PatternBitmap is rebuilt from the new bytes after the old one is disposed, and
            ' MouseRectangle is then pointed at it.
            InspectionEngine.PatternBitmap = ImageProcessor.CreateBitmapFromBytes(InspectionEngine.PatternImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)


            InspectionEngine.MouseRectangle.SetImage(InspectionEngine.PatternBitmap)
            capturedBitmap.Dispose()


            ' Except in the IsEpix and IsBaumer cases buffer is released here; paths that never
            ' assigned it leave IntPtr.Zero, which FreeHGlobal ignores.
            If IsEpix = False Then
                If IsBaumer = False Then
                    Marshal.FreeHGlobal(buffer)
                End If
            End If

            ' The grayscale copy in ThumbnailBytes is made from the new master bytes and wrapped
            ' as MaskBitmap at full ImageSize, replacing and disposing the previous one.
            ImageProcessor.ConvertToGrayscale(InspectionEngine.PatternImageBytes, InspectionEngine.ThumbnailBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
            If (Not IsNothing(InspectionEngine.MaskBitmap)) Then
                InspectionEngine.MaskBitmap.Dispose()
            End If
            InspectionEngine.MaskBitmap = ImageProcessor.CreateBitmapFromBytes(InspectionEngine.ThumbnailBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)

            ' The mask view is redrawn for the layer of the frame selected in nudKensaWakuBangou,
            ' whose value is 1-based and so reduced by one.
            My.Forms.frmMask.DispMaskLayer(InspectionEngine.InspectionParamsList(nudKensaWakuBangou.Value - 1).masklayer, InspectionEngine.MaskImageBytes)

            SetCurrentWaku(CInt(nudKensaWakuBangou.Value) - 1)

            '拡張アライメント設定表示
            Dim forms As My.MyProject.MyForms = My.Forms
            Dim extAlignment As frmExtAlignment = forms.frmExtAlignment
            ' UpdateAlignmentVisibility adjusts this form together with the extended-alignment
            ' form, whose instance is then stored back in My.Forms.
            InspectionEngine.UpdateAlignmentVisibility(Me, extAlignment)
            forms.frmExtAlignment = extAlignment


            ' With chkDispAllWaku ticked all frame rectangles are drawn again over the new image.
            If chkDispAllWaku.Checked = True Then
                DrawWakuRectangles(True, Nothing, False, False)
            End If

            '2d360用元画像として2d用取り込みならSKIPのフラグをセットする。
            If InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select = 0 Or InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select = 1 Then
                InspectionEngine.InspectionParamsList(0).AlignmentPending = True
            End If


        Catch ex As Exception
            ' A failure only shows the exception message; steps already done, such as a replaced
            ' Pic_Master image, are not rolled back.
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub kb_Btn_MasterLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_MasterLoad.Click, da_Btn_MasterLoad.Click, kb_Btn_MasterLoad.Click
        LoadMaster()
    End Sub
    ''' <summary>
    ''' Returns -1 when the file cannot be loaded and 0 otherwise, also when the dialog is
    ''' cancelled; passing fname skips the dialog. The file fills PatternImageBytes at ImageSize,
    ''' then PatternBitmap, ThumbnailBytes, MaskBitmap and the mask display are rebuilt in the same
    ''' order as after a capture.
    ''' </summary>
    Public Function LoadMaster(Optional ByVal fname As String = "") As Integer
        Dim img_h, img_w As Integer

        ' The dialog opens in txtWakuFolder; after a successful load MasterLoadFolder is set from
        ' the chosen file's path instead.
        MasterLoadFolder = txtWakuFolder.Text

        If fname = "" Then
            fname = StdUtilities.GetFName(Lang.LoadedSentences.VI128, MasterLoadFolder, "JPGBMP")
            If fname = "" Then Exit Function
        End If

        ' A nonzero result from LoadBitmapIntoPictureBox means failure, and the routine returns
        ' before any derived image is touched.
        If ImageProcessor.LoadBitmapIntoPictureBox(fname, Pic_Master, InspectionEngine.PatternImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, img_w, img_h) <> 0 Then
            Return -1
        End If

        InspectionEngine.PatternBitmap = ImageProcessor.CreateBitmapFromBytes(InspectionEngine.PatternImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)
        InspectionEngine.MouseRectangle.SetImage(InspectionEngine.PatternBitmap)

        MasterLoadFolder = StdUtilities.DeleteStrAfterCharX(fname, "\")

        ImageProcessor.ConvertToGrayscale(InspectionEngine.PatternImageBytes, InspectionEngine.ThumbnailBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
        If (Not IsNothing(InspectionEngine.MaskBitmap)) Then
            InspectionEngine.MaskBitmap.Dispose()
        End If
        InspectionEngine.MaskBitmap = ImageProcessor.CreateBitmapFromBytes(InspectionEngine.ThumbnailBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)

        My.Forms.frmMask.DispMaskLayer(InspectionEngine.InspectionParamsList(nudKensaWakuBangou.Value - 1).masklayer, InspectionEngine.MaskImageBytes)

    End Function

    Private Sub Btn_MaskLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_MaskLoad.Click
        LoadMask()
    End Sub

    ''' <summary>
    ''' Same pattern as LoadMaster for the mask: -1 on load failure, 0 otherwise including a
    ''' cancelled dialog, and only BMP files are offered.
    ''' </summary>
    Public Function LoadMask(Optional ByVal fname As String = "") As Integer

        Dim img_h, img_w As Integer

        MaskLoadFolder = txtWakuFolder.Text

        If fname = "" Then
            fname = StdUtilities.GetFName(Lang.LoadedSentences.VI129, MaskLoadFolder, "BMP")
            If fname = "" Then Exit Function
        End If


        ' The file is loaded into MaskImageBytes at ImageSize and shown in Pic_Mask.
        If ImageProcessor.LoadBitmapIntoPictureBox(fname, Pic_Mask, InspectionEngine.MaskImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, img_w, img_h) <> 0 Then
            Return -1
        End If

        MaskLoadFolder = StdUtilities.DeleteStrAfterCharX(fname, "\")

        Dim maskedImage() As Byte

        ' The plain mask in Pic_Mask is replaced by the combined preview of the master and the
        ' current frame's mask layer, and the image loaded just before is disposed.
        maskedImage = BuildMaskedImage(InspectionEngine.PatternImageBytes, InspectionEngine.MaskImageBytes, InspectionEngine.InspectionParamsList(nudKensaWakuBangou.Value - 1).masklayer)
        Dim b As Bitmap = ImageProcessor.CreateBitmapFromBytes(maskedImage, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)
        Pic_Mask.Image.Dispose()
        Pic_Mask.Image = b

    End Function

    ''' <summary>
    ''' Adds every pixel flagged in ImageBuffer to the mask layer chosen in cboMaskNo, refreshes the
    ''' preview, and marks all frames for alignment and the settings as edited.
    ''' </summary>
    Private Sub kb_btnAddDetectedPixels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AddDetectedPixels.Click, kb_btnAddDetectedPixels.Click
        Try
            Dim i, j, ptr As Integer

            ' Without detection results there is nothing to add, so only a message is shown.
            If IsNothing(ImageBuffer) Then
                MessageBox.Show("No detected pixel data.")
                Exit Sub
            End If

            'マスクレイヤーに応じてマスクる色を決定する
            Dim msn As Integer = cboMaskNo.SelectedIndex
            ' Layers 0 to 2 are the three byte positions of a pixel in MaskImageBytes, so a higher
            ' index has no channel to write.
            If msn > 2 Then
                MessageBox.Show(Lang.LoadedSentences.VI213, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            For j = 0 To InspectionEngine.ImageSize.Height - 1
                For i = 0 To InspectionEngine.ImageSize.Width - 1

                    ' A pixel counts as detected when its first byte in ImageBuffer is nonzero;
                    ' only byte msn of that mask pixel becomes 255, other layers stay. Example:
                    ' msn 1 at pixel (2, 1) of a 640-wide image writes byte 1926 + 1.
                    ptr = (j * InspectionEngine.ImageSize.Width + i) * 3

                    If ImageBuffer(ptr) <> 0 Then
                        InspectionEngine.MaskImageBytes(ptr + msn) = 255
                    End If

                Next i
            Next j

            Dim maskedImage() As Byte
            maskedImage = BuildMaskedImage(InspectionEngine.PatternImageBytes, InspectionEngine.MaskImageBytes, InspectionEngine.InspectionParamsList(nudKensaWakuBangou.Value - 1).masklayer)
            Dim b As Bitmap = ImageProcessor.CreateBitmapFromBytes(maskedImage, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, PixelFormat.Format24bppRgb)
            Pic_Mask.Image.Dispose()
            Pic_Mask.Image = b

            ' After the mask changes, AlignmentEnabled is set on every frame entry and IsEditing
            ' marks the settings as changed.
            For i = 0 To InspectionEngine.InspectionParamsList.Length - 1
                InspectionEngine.InspectionParamsList(i).AlignmentEnabled = True
            Next
            InspectionEngine.IsEditing = True

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ' マスク色で色処理された画像をマスク処理をかけた画像にコピー
    Friend Function BuildMaskedImage(ByRef sourceImage() As Byte, ByRef maskImage() As Byte, ByVal maskLayer As Integer) As Byte()
        Dim gray As Byte

        ' マスクレイヤーに対するマスク色を取得
        Dim colorB As Byte
        Dim colorG As Byte
        Dim colorR As Byte
        ' Layer2MaskColor returns the display color of the layer; masked pixels are painted in it
        ' and all others become gray, so the mask stands out in the preview.
        My.Forms.frmMask.Layer2MaskColor(maskLayer, colorB, colorG, colorR)

        Dim nt_width As Integer = InspectionEngine.ImageSize.Width
        Dim nt_height As Integer = InspectionEngine.ImageSize.Height


        ' The result has the same length as sourceImage, one byte triple per pixel.
        Dim result(UBound(sourceImage)) As Byte

        Dim ptr As Integer

        For j As Integer = 0 To nt_height - 1
            For i As Integer = 0 To nt_width - 1

                ptr = (j * nt_width + i) * 3

                ' 領域が対象なら色置換処理をする
                If maskImage(ptr + maskLayer) = 255 Then
                    ' A pixel counts as masked only when its byte for this layer is exactly 255;
                    ' any other value, 254 included, keeps the gray image.
                    result(ptr) = colorB
                    result(ptr + 1) = colorG
                    result(ptr + 2) = colorR
                Else
                    ' RGB_To_Y takes red, green, blue, so the bytes are passed from ptr + 2 down
                    ' to ptr; the luminance goes into all three bytes.
                    gray = CByte(ImageProcessor.RGB_To_Y(sourceImage(ptr + 2), sourceImage(ptr + 1), sourceImage(ptr)))

                    result(ptr) = gray
                    result(ptr + 1) = gray
                    result(ptr + 2) = gray
                End If
            Next
        Next j

        Return result
    End Function


    '********************************************************************************
    'New-ROUTINE
    'Purpose	:ライブ画像化・写真化
    '********************************************************************************
    Private Sub Rdo_ViewChange_Mst_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Rdo_ViewChange_DUT.MouseClick, Rdo_ViewChange_Msk.MouseClick, Rdo_ViewChange_Mst.MouseClick, Rdo_ViewChange_Li.MouseClick
        ' One handler serves all four view buttons and routes to the view whose button is checked.
        If Rdo_ViewChange_Li.Checked Then      'Live
            SwitchToLiveView()
        ElseIf Rdo_ViewChange_DUT.Checked Then 'Dut
            ShowDutView()
        ElseIf Rdo_ViewChange_Mst.Checked Then 'Master
            ShowMasterView()
        ElseIf Rdo_ViewChange_Msk.Checked Then 'Mask
            ShowMaskView()
        End If
    End Sub
    ''' <summary>
    ''' Leaving the live button turns tmrLive off, so the live timer runs only while live view is
    ''' selected.
    ''' </summary>
    Private Sub StopLiveTimerIfNotLive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_ViewChange_Li.CheckedChanged
        If Rdo_ViewChange_Li.Checked = False Then
            tmrLive.Enabled = False
        End If
    End Sub
    '********************************************************************************
    'New-ROUTINE
    'Purpose	:ライブ画像化
    '********************************************************************************
    Private Sub SwitchToLiveView()

        ' Checking the button here keeps it in step with the picture when this routine is called
        ' from code rather than a click.
        Rdo_ViewChange_Li.Checked = True
        ShowOnlyPicture(Pic_View)

        ' In alignment state 3 only Pic_View is shown and no camera is started.
        If InspectionEngine.AlignmentState = 3 Then Exit Sub

        If Me.Visible Then
            If Not IsNoCameraMode Then

                'Live
                If IsEpix Or BaslerActive Or IsTeli Or CubeActive Then
                    PendingCaptureMode = -999
                    tmrLive.Enabled = True
                ElseIf IsBaumer Then
                ElseIf IsBaumerHardTrigger Then
                    CameraController.SetTriggerMode(False)
                ElseIf IsBaslerHardTrigger Then            'basler
                    BaslerCamForm.SetSoftTriggerMode()
                    PendingCaptureMode = -999
                    tmrLive.Enabled = True
                ElseIf IsICubeHardTrigger Then            'icubeset
                ElseIf IsTeliHardTrigger Then            'teli
                    TeliCamForm.SetSoftTriggerMode()
                    PendingCaptureMode = -999
                    tmrLive.Enabled = True
                ElseIf IsNetworkCam Then            'ipcam
                    tmrLive.Enabled = True
                ElseIf IsDirectShow Then            'camera direct show
                    ' The filter graph is stopped and run again to restart the stream; tmrCamCtrl
                    ' also starts unless chknocamctrl is set.
                    Dim objMediaControl As DirectShowDefine.IMediaControl = GraphBuilder
                    objMediaControl.Stop()
                    objMediaControl.Run()
                    objMediaControl = Nothing
                    If Not InspectionEngine.CommonParams.chknocamctrl Then
                        tmrCamCtrl.Enabled = True
                    End If
                    tmrLive.Enabled = True
                End If
            End If

            ' In live view the inspection time label is hidden, the position and RGB label is
            ' shown and the reticle is attached to Pic_View.
            lblInspTime.Visible = False
            lblPos_RGB.Visible = True
            SetReticleParent(Pic_View)
        End If
    End Sub


End Class
