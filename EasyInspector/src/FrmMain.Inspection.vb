' Runs one inspection pass over a captured image and turns its outcome into on-screen, saved and
' logged results. Each frame in the chosen range goes to the inspector for its inspmode, and the
' frames' failures are counted in ngCount. With extended alignment the whole pass, from the
' nextExtAligment label down to Done_kensa, repeats once for each position the aligner found. With
' visual check on, failed frames are then shown one by one in frmCompare, and a frame judged OK
' there is turned back into a pass. The verdict then drives the pass/fail counters, image files,
' the results table, the fail log, CSV export and the value list. Bit &H1 of CurrentState is set
' while the pass runs, and bit &H4 only while frmCompare reviews frames.
Imports System.IO

Partial Public Class FrmMain
    Inherits Form

#Region "Inspection"
    ''' <summary>
    ''' Returns 1 for NG and 0 for OK; 0 is also returned at once when a frame's mode is not
    ''' licensed, and -1 when the settings panel values cannot be captured. runMode 1 inspects only
    ''' the frame chosen in nudKensaWakuBangou, and only in that mode are the counters and saving
    ''' skipped unless chkSaveImg is checked. runMode 2 first runs Algn_Search, and any other value
    ''' inspects every frame.
    ''' </summary>
    Private Function RunInspection(ByVal srcBytes() As Byte, ByVal srcBitmap As Bitmap, ByVal runMode As Integer) As Integer
        ' Bit &H1 marks an inspection in progress; it is cleared before the -1 return and again
        ' just before the normal return at the end.
        CurrentState = CurrentState Or &H1US

        ' Edits still open in the settings panel are written into the selected frame's parameters
        ' first, so the pass uses what is on screen. A non-zero result from CaptureFormToParams
        ' aborts before any image work.
        If Pnl_Settings.Visible AndAlso InspectionEngine.CaptureFormToParams(Me, SelectedFrameIndex) <> 0 Then

            CurrentState = CurrentState And Not &H1US
            Return -1

        End If

        If InspectionEngine.CommonParams.chkfaillog Then

            ' The timestamp is taken only when fail logging is on, and every FailLogs entry
            ' written by this pass reuses it.
            LastInspectTime = Now

        End If

        ShowHaspWarning()

        ' runMode 2 only aligns: the search sets the offsets, and unless it reports that the
        ' alignment runs inside the inspection, all frames and all bookkeeping are skipped.
        If runMode = 2 AndAlso Not Algn_Search(srcBytes) Then

            ' At Done_kensa extalalgn_cls is still Nothing and no flag is set, so the alignment
            ' wrap-up is skipped, the result code is 0 and the background turns SkyBlue.
            GoTo Done_kensa

        End If

        If Not FrmSettings.chkDisableBGColor.Checked Then

            ' Yellow marks a running inspection; the end of the method replaces it with HotPink or
            ' SkyBlue.
            Me.BackColor = Color.Yellow

        End If

        Dim imgWidth As Integer = srcBitmap.Width
        Dim imgHeight As Integer = srcBitmap.Height
        ' The target image and bytes start as the source; the extended-alignment branch below can
        ' point them at work copies instead.
        Dim targetBitmap As Bitmap = srcBitmap
        Dim targetBytes() As Byte = srcBytes

        ' The buffer holds 3 bytes per pixel with no row padding, so a 640 x 480 image needs
        ' 921,600 bytes. The frame inspectors fill it, and it later becomes the displayed and
        ' saved result image.
        Dim resultBytes(imgWidth * imgHeight * 3 - 1) As Byte
        ' ImageBuffer is reallocated, zero-filled, to the current image size only when it already
        ' exists; a Nothing buffer stays Nothing.
        If Not IsNothing(ImageBuffer) Then

            ReDim ImageBuffer(imgWidth * imgHeight * 3 - 1)

        End If
        Dim ngCount As Integer = 0
        Dim i As Integer
        Dim startIdx, endIdx As Integer
        If runMode = 1 Then

            ' The spinner is 1-based and the frame arrays are 0-based, so a spinner value of 3
            ' inspects index 2 only.
            startIdx = Convert.ToInt32(nudKensaWakuBangou.Value) - 1
            endIdx = Convert.ToInt32(nudKensaWakuBangou.Value) - 1

        Else

            startIdx = 0
            endIdx = UBound(InspectionEngine.InspectionParamsList)

        End If

        ' After editing, each frame in the range that has AlignmentEnabled gets its inspection
        ' mask rebuilt, and the flag is then cleared so the rebuild happens once. IsEditing is
        ' cleared only when the run was not single-frame, so a later full run still rebuilds masks
        ' for frames outside the single frame.
        If InspectionEngine.IsEditing Then

            For i = startIdx To endIdx

                If InspectionEngine.InspectionParamsList(i).AlignmentEnabled Then

                    InspectionEngine.BuildInspectionMask(i, InspectionEngine.MaskImageBytes)
                    InspectionEngine.InspectionParamsList(i).AlignmentEnabled = False

                End If

            Next

            If runMode <> 1 Then

                InspectionEngine.IsEditing = False

            End If

        End If

        SetLblStatus("", Color.Blue)
        ' algntoohidoku records an alignment failure or a position count out of range. jikkouzumi
        ' records that some extended-alignment pass was NG, which keeps the final verdict NG.
        ' for_judg holds the latest frmCompare verdict, with -1 meaning none yet, and extal_cnt
        ' indexes the current alignment position.
        Dim algntoohidoku As Boolean = False
        Dim jikkouzumi As Boolean = False
        Dim for_judg As Integer = -1
        Dim extal_cnt As Integer = 0
        Dim extalalgn_cls As clsExtAlgn = Nothing
        Dim alignedBytes() As Byte
        Dim dutBitmap As Bitmap
        ' Left at their default values, noRect and noPoint are what RunComparison receives for
        ' frames that have no blob regions.
        Dim noRect As Rectangle
        Dim noPoint As Point
        ' Or is not short-circuit, but both operands are plain reads. The blob region lists from
        ' an earlier run are dropped, and frmCompare's master image is replaced by a fresh copy of
        ' PatternBitmap, disposing the old one first.
        If FrmSettings.chkVisualCheck.Checked Or InspectionEngine.InspectionParamsList(0).extal_chkenable Then

            '全点検：Flip & KensaWaku幅表示用に個画像準備
            If Not IsNothing(RegionBoxes) Then

                RegionBoxes = Nothing

            End If

            If Not IsNothing(PointGroups) Then
                PointGroups = Nothing

            End If

            If Not IsNothing(frmCompare._masterImage) Then frmCompare._masterImage.Dispose()
            frmCompare._masterImage = ImageProcessor.CopyBMP24toBMP24(InspectionEngine.PatternBitmap)

            '実行時のExtended Alignment処理
            If InspectionEngine.InspectionParamsList(0).extal_chkenable Then

                Dim WorkAlignmentImage As Bitmap
                Dim WorkAlignmentByte() As Byte
                ' For select values 0 and 1, targetBytes becomes a new zero-filled array the size
                ' of the source and targetBitmap becomes the work image. Only select 1 fills that
                ' work image with a copy of the source, and values above 1 keep the source itself
                ' as the target.
                If InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select <= 1 Then

                    If InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select = 1 Then
                        'Tool360動作時にExtendedAlignmentを行う場合
                        'Extended AlignmentはNo.1の1D画像を用いておこなう為、TargetのNo.1に1D画像をコピーする
                        WorkAlignmentImage = ImageProcessor.CopyBMP24toBMP24(srcBitmap)

                    End If
                    targetBitmap = WorkAlignmentImage
                    ReDim WorkAlignmentByte(srcBytes.Length - 1)
                    targetBytes = WorkAlignmentByte

                End If

                extalalgn_cls = New clsExtAlgn
                ' On failure the status is set and algntoohidoku forces an NG result. The jump
                ' lands at Done_kensa with extalalgn_cls already created, so the
                ' extended-alignment wrap-up runs there.
                If Not extalalgn_cls.Align(targetBitmap, srcBitmap, srcBytes, targetBytes) Then
                    'アライメント失敗 撮像文字
                    SetLblStatus("Extended alignment failed.  Please check the alignment settings.", Color.Red)
                    algntoohidoku = True
                    GoTo Done_kensa
                End If
            End If

        End If

' Re-entry point for each extended-alignment position. ngCount restarts at 0 on each pass, and
' AlignNext prepares the target for position extal_cnt over frames startIdx to endIdx.
nextExtAligment:
        ngCount = 0
        If InspectionEngine.InspectionParamsList(0).extal_chkenable Then
            extalalgn_cls.AlignNext(targetBitmap, srcBitmap, targetBytes, extal_cnt, startIdx, endIdx)
        End If

        ' InspectionResults must have one entry per frame so that index i is valid below. ReDim
        ' Preserve keeps existing entries when it grows or trims the array to match
        ' InspectionParamsList.
        If IsNothing(InspectionEngine.InspectionResults) Then
            ReDim Preserve InspectionEngine.InspectionResults(UBound(InspectionEngine.InspectionParamsList))
        ElseIf InspectionEngine.InspectionResults.Length <> InspectionEngine.InspectionParamsList.Length Then
            ReDim Preserve InspectionEngine.InspectionResults(UBound(InspectionEngine.InspectionParamsList))
        End If

        Dim lastNo As Integer
        ' The previous serial number is read only when a feature that uses it is on; otherwise
        ' lastNo stays 0.
        If FrmSettings.chkPassFailTable.Checked Or FrmSettings.Chk_HozonOK.Checked Or FrmSettings.Chk_SoundNg.Checked _
            Or chkSaveImg.Checked Or FrmSettings.chkLogSave.Checked Then

            ' The table's last row is a totals row, so the newest data row is Rows.Count - 2. With
            ' five data rows plus totals, Count is 6, row 4 holds serial 5, and this run becomes
            ' number 6.
            If Dgv_Result.Rows.Count > 1 Then

                lastNo = CInt(Dgv_Result(0, Dgv_Result.Rows.Count - 2).Value)

            Else

                lastNo = 0

            End If

        End If

        Dim showprgbar As Boolean = False
        ' The bar appears only when the range has 11 or more frames, because endIdx - startIdx
        ' must exceed 9.
        If endIdx - startIdx > 9 Then
            showprgbar = True
            prgMain.Value = 0
            prgMain.Visible = True
        End If

        Dim wakujouzai_chk As Boolean = False
        For i = startIdx To endIdx
            ' wakujouzai_chk is true only for the first frame of the first alignment pass; it is
            ' passed to every frame inspector.
            If i = startIdx And extal_cnt = 0 Then
                wakujouzai_chk = True
            Else
                wakujouzai_chk = False
            End If

            ' A frame other than the first that takes the previous frame's alignment needs
            ' alignedBytes. Without it, single-frame mode only sets the status, while other modes
            ' also show a message box. The status-text check stops that box from repeating when it
            ' is already showing VI185. The frame is still inspected afterwards.
            If i > 0 AndAlso (InspectionEngine.InspectionParamsList(i).algn_maewakutekiyou = True AndAlso IsNothing(alignedBytes)) Then
                If runMode = 1 Then
                    'メモリー上に画像がアップされていません。
                    SetLblStatus(Lang.LoadedSentences.VI218, Color.Red)
                Else
                    If Not lblStatus.Text = Lang.LoadedSentences.VI185 Then
                        'すべての検査を行うには先に画像をアップロードしてください。
                        MsgBox(Lang.LoadedSentences.VI185, MsgBoxStyle.Information)
                        SetLblStatus(Lang.LoadedSentences.VI185, Color.Red)
                    End If
                End If

            End If

            ' Modes 0 to 3 first test their bit in licensefunc and return 0 at once if it is
            ' missing, skipping all later steps including the clearing of bit &H1. Mode 2 also
            ' runs when AlignmentState is 6. A mode value not listed here inspects nothing for
            ' that frame, and a non-zero return from an inspector ends the frame loop.
            If InspectionEngine.InspectionParamsList(i).inspmode = 0 Then
                If (licensefunc And LicenseFlag1) = 0 Then
                    'ライセンスが有効ではありません 撮像文字
                    MsgBox(Lang.LoadedSentences.VI121, MsgBoxStyle.Information)
                    Return 0
                End If
                If InspectColorFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If

            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 1 Then

                If (licensefunc And LicenseFlag2) = 0 Then
                    'ライセンスが有効ではありません 撮像文字
                    MsgBox(Lang.LoadedSentences.VI122, MsgBoxStyle.Information)
                    Return 0
                End If

                If MeasureFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If

            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 2 Then

                If (licensefunc And LicenseFlag16) = 0 And InspectionEngine.AlignmentState <> 6 Then
                    'ライセンスが有効ではありません
                    MsgBox(Lang.LoadedSentences.VI122, MsgBoxStyle.Information)
                    Return 0
                End If

                If InspectProfileFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If
            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 3 Then

                If (licensefunc And LicenseFlag16) = 0 Then
                    'ライセンスが有効ではありません
                    MsgBox(Lang.LoadedSentences.VI122, MsgBoxStyle.Information)
                    Return 0
                End If

                If InspectFlawFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If

            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 4 Then

                If InspectCodeFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If

            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 5 Then

                If InspectOcrFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If

            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 6 Then

                If InspectGaugeFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If

            ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 10 Then

                If InspectContourFrame(i, startIdx, endIdx, runMode, ngCount, resultBytes, targetBytes, alignedBytes, imgWidth, imgHeight, targetBitmap, dutBitmap, wakujouzai_chk) <> 0 Then

                    Exit For

                End If
            End If

            If showprgbar Then

                ' The integer percentage comes from a Double. For frames 0 to 20, i = 5 gives 5 /
                ' 20 * 100 = 25, and the last frame reaches 100.
                prgMain.Value = (i - startIdx) / (endIdx - startIdx) * 100
                prgMain.Refresh()

            End If
        Next

        If showprgbar Then

            prgMain.Visible = False

        End If

        ' Only for the variant selected by WarningCount 3 and this MasterImagePath value, an NG
        ' sets the camera output off and restarts the eject timer. Disabling and then re-enabling
        ' the timer restarts its interval count.
        If WarningCount = 3 AndAlso MasterImagePath = "EI SNIPER2" Then

            If ngCount > 0 Then

                BaslerCamForm.SetOutput(False)
                tmrEject.Interval = Convert.ToInt32(FrmSettings.nudS_EjectTime.Value)
                tmrEject.Enabled = False
                tmrEject.Enabled = True

            End If

        End If

        ' The result image is built from resultBytes, and the previous Pic_DUT image is disposed
        ' before being replaced.
        Dim resultBitmap As Bitmap = ImageProcessor.CreateBitmapFromBytes(resultBytes, imgWidth, imgHeight, Imaging.PixelFormat.Format24bppRgb)
        If Not IsNothing(Pic_DUT.Image) Then

            Pic_DUT.Image.Dispose()

        End If

        Pic_DUT.Image = resultBitmap

        If FrmSettings.chkOvlToResult.Checked Then

            ApplyOverlayToBitmap(Pic_DUT.Image)

        End If
        '全点検：画像に枠とNGマーク、番号描画　ここから

        If FrmSettings.chkOKWaku.Checked Or FrmSettings.chkNGWaku.Checked Then
            If Not IsNothing(Pic_DUT.Image) Then

                '枠情報の描画
                Dim labelFont As New Font("MS UI Gothic", CSng(Convert.ToInt32(FrmSettings.nudFontSize.Value)), FontStyle.Bold)
                Dim gr As Graphics = Graphics.FromImage(Pic_DUT.Image)
                Dim frameWidth As Integer = Convert.ToInt32(FrmSettings.nudWakuWidth_Now.Value)
                Dim waku_left, waku_top As Integer
                ' With extended alignment and a select value other than 0, frame 0's rect2 box is
                ' drawn in sky blue at the current position. Select 1 positions are anchor points,
                ' so the box is shifted back by the anchor's offset from rect2. With position
                ' (300, 200), anchor (50, 40), rect2_l 30 and rect2_t 25, the box starts at (280,
                ' 185).
                If InspectionEngine.InspectionParamsList(0).extal_chkenable And Not InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select = 0 Then
                    If InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select = 1 Then
                        waku_left = extalalgn_cls.Positions(extal_cnt).X - (InspectionEngine.InspectionParamsList(0).AnchorPoint.X - InspectionEngine.InspectionParamsList(0).rect2_l)
                        waku_top = extalalgn_cls.Positions(extal_cnt).Y - (InspectionEngine.InspectionParamsList(0).AnchorPoint.Y - InspectionEngine.InspectionParamsList(0).rect2_t)
                    Else
                        waku_left = extalalgn_cls.Positions(extal_cnt).X
                        waku_top = extalalgn_cls.Positions(extal_cnt).Y
                    End If

                    Pic_DUT.Image = ImageProcessor.DrawRectangleWithLabel(CType(Pic_DUT.Image, Bitmap), _
                                        New Rectangle(waku_left, waku_top, InspectionEngine.InspectionParamsList(0).rect2_r - InspectionEngine.InspectionParamsList(0).rect2_l, InspectionEngine.InspectionParamsList(0).rect2_b - InspectionEngine.InspectionParamsList(0).rect2_t), _
                                        Color.SkyBlue, 4, "", 16)
                    Application.DoEvents()
                End If
                ' passfail 0 draws in blue only if OK frames are enabled, and non-zero draws in
                ' orange-red only if NG frames are enabled; any other frame is skipped.
                Dim okdraw As Boolean = FrmSettings.chkOKWaku.Checked
                Dim ngdraw As Boolean = FrmSettings.chkNGWaku.Checked
                Dim okBrush As SolidBrush = New SolidBrush(Color.Blue)
                Dim ngBrush As SolidBrush = New SolidBrush(Color.OrangeRed)

                Dim okPen As Pen = New Pen(Color.Blue, frameWidth)
                Dim ngPen As Pen = New Pen(Color.OrangeRed, frameWidth)
                Dim usebrush As SolidBrush
                Dim usepen As Pen
                For i = startIdx To endIdx
                    If InspectionEngine.InspectionResults(i).passfail = 0 And okdraw Then
                        usebrush = okBrush
                        usepen = okPen
                    ElseIf InspectionEngine.InspectionResults(i).passfail <> 0 AndAlso ngdraw Then
                        usebrush = ngBrush
                        usepen = ngPen
                    Else
                        Continue For
                    End If

                    With InspectionEngine.InspectionParamsList(i)

                        Dim waku_rect As New Rectangle()
                        waku_rect.X = .waku_left
                        waku_rect.Y = .waku_top
                        waku_rect.Width = .waku_right - .waku_left
                        waku_rect.Height = .waku_bottom - .waku_top

                        gr.DrawRectangle(usepen, waku_rect)
                        ' The label reads as in "[007] name" for index 6. It sits above the box's
                        ' top-left corner, raised by the pen width and the font height less 3
                        ' pixels.
                        gr.DrawString("[" & Format(i + 1, "000") & "] " & InspectionEngine.InspectionParamsList(i).kensamei, labelFont, usebrush, waku_rect.X - frameWidth, waku_rect.Y - frameWidth - labelFont.Height + 3)
                    End With
                Next

                okBrush.Dispose()
                ngBrush.Dispose()
                okPen.Dispose()
                ngPen.Dispose()
                gr.Dispose()
                labelFont.Dispose()

                Pic_DUT.Invalidate()

                '検査対象枠付きのView画像をPicがわでなく、resultBytesにコピー
                Dim viewBitmap32 As Bitmap = New Bitmap(CType(Pic_DUT.Image, Bitmap), imgWidth, imgHeight)
                Dim viewBitmap24 As Bitmap = ImageProcessor.CopyBMP32toBMP24(viewBitmap32)
                ImageProcessor.CopyBitmap24ToByteArray(viewBitmap24, resultBytes)
                viewBitmap32.Dispose()
                viewBitmap24.Dispose()

            End If
            '全点検：画像に枠とNGマーク、番号描画　ここまで
        End If
        '全点検後のOK/NG表示
        If ngCount > 0 And FrmSettings.chkVisualCheck.Checked Then

            Pic_ShowOK.Visible = False
            Pic_ShowNG.Visible = False
            lblInspTime.Text = ""

            '全点検用にDUTを使用する項目があるか確認
            Dim needsDut As Boolean = False
            For i = startIdx To endIdx
                If Not InspectionEngine.InspectionParamsList(i).algn_tab_idx = 0 Then
                    needsDut = True
                    Exit For
                ElseIf Not InspectionEngine.InspectionParamsList(i).algn_none Then
                    needsDut = True
                    Exit For
                End If
            Next

            If Not needsDut Then

                If Not IsNothing(dutBitmap) Then

                    dutBitmap.Dispose()

                End If

                dutBitmap = ImageProcessor.CreateBitmapFromBytes(targetBytes, imgWidth, imgHeight, Imaging.PixelFormat.Format24bppRgb)

            End If

            ' The compare form's flip timer runs only during the review, and bit &H4 marks that
            ' phase. The ID text is saved here and written back after the loop.
            frmCompare.Show(Me)
            frmCompare.tmrFlip.Enabled = True

            CurrentState = CurrentState Or &H4US

            Dim savedId As String = txtID.Text
            Dim blobIdx As Integer = 0
            Dim anyFail As Boolean = False
            Dim i_Lotate As Integer
            ' RegionBoxes and PointGroups hold one entry per blob frame (mode 3, or mode 0 with
            ' blob judging) in frame order, so passing blob frames still advance blobIdx. If frame
            ' 0 is a passing blob frame, frame 1 a failed non-blob frame and frame 2 a failed blob
            ' frame, frame 2 reads entry 1.
            For i = startIdx To endIdx
                If InspectionEngine.InspectionResults(i).passfail = 0 Then
                    If InspectionEngine.InspectionParamsList(i).inspmode = 3 Or (InspectionEngine.InspectionParamsList(i).inspmode = 0 And InspectionEngine.InspectionParamsList(i).chkjudgblob_enable) Then
                        blobIdx += 1
                    End If
                    Continue For
                End If

                nudKensaWakuBangou.Value = i + 1
                SetCurrentWaku(i)
                frmCompare.Activate()

                If InspectionEngine.InspectionParamsList(i).inspmode = 3 Or (InspectionEngine.InspectionParamsList(i).inspmode = 0 And InspectionEngine.InspectionParamsList(i).chkjudgblob_enable) Then
                    'BLOB検査の場合
                    Dim blobFail As Boolean = False
                    Dim judglotate_all As Boolean
                    ' Each region of the blob frame is compared on its own. A copy of
                    ' Pic_DUT.Image is taken before each comparison, and Pic_DUT.Image is replaced
                    ' with a copy of it afterwards.
                    For i_Lotate = 0 To RegionBoxes(blobIdx).Length - 1
                        If Not IsNothing(frmCompare._spareImage) Then
                            frmCompare._spareImage.Dispose()
                        End If
                        frmCompare._spareImage = ImageProcessor.CopyBMP24toBMP24(Pic_DUT.Image)

                        ' judglotate_all is false only for the last region of the last frame in
                        ' the range.
                        If i = endIdx And i_Lotate = RegionBoxes(blobIdx).Length - 1 Then
                            judglotate_all = False
                        Else
                            judglotate_all = True
                        End If

                        ' With previous-frame alignment but no aligned bytes, the comparison uses
                        ' targetBitmap and the status shows VI218; otherwise it uses dutBitmap.
                        If InspectionEngine.InspectionParamsList(i).algn_maewakutekiyou And IsNothing(alignedBytes) Then
                            SetLblStatus(Lang.LoadedSentences.VI218, Color.Red)
                            for_judg = frmCompare.RunComparison(i, targetBitmap, RegionBoxes(blobIdx)(i_Lotate), PointGroups(blobIdx)(i_Lotate), judglotate_all, anyFail)
                        Else
                            for_judg = frmCompare.RunComparison(i, dutBitmap, RegionBoxes(blobIdx)(i_Lotate), PointGroups(blobIdx)(i_Lotate), judglotate_all, anyFail)
                        End If

                        If Not IsNothing(Pic_DUT.Image) Then
                            Pic_DUT.Image.Dispose()
                        End If

                        Pic_DUT.Image = ImageProcessor.CopyBMP24toBMP24(frmCompare._spareImage)

                        ' A verdict of 0 moves to the next region, 1 marks a failure and stops
                        ' early if chkStopOnFail is on, and 2 leaves the region loop at once.
                        If for_judg = 0 Then

                        ElseIf for_judg = 1 Then
                            blobFail = True
                            anyFail = True
                            If frmCompare.chkStopOnFail.Checked Then
                                Exit For
                            End If

                        ElseIf for_judg = 2 Then
                            Exit For

                        End If

                    Next

                    blobIdx += 1
                    ' for_judg holds only the last region's verdict, so a failure in an earlier
                    ' region still makes the frame 1. Regions judged 1 then 0 end with for_judg 1.
                    If for_judg = 0 Then
                        If blobFail Then
                            for_judg = 1
                        End If
                    End If

                Else
                    'BLOB以外
                    If Not IsNothing(frmCompare._spareImage) Then
                        frmCompare._spareImage.Dispose()
                    End If

                    frmCompare._spareImage = ImageProcessor.CopyBMP24toBMP24(Pic_DUT.Image)
                    Dim judgelotateing As Boolean
                    If i = endIdx Then
                        judgelotateing = False
                    Else
                        judgelotateing = True
                    End If
                    If InspectionEngine.InspectionParamsList(i).algn_maewakutekiyou And IsNothing(alignedBytes) Then
                        SetLblStatus(Lang.LoadedSentences.VI218, Color.Red)
                        for_judg = frmCompare.RunComparison(i, targetBitmap, noRect, noPoint, judgelotateing, anyFail)
                    Else
                        for_judg = frmCompare.RunComparison(i, dutBitmap, noRect, noPoint, judgelotateing, anyFail)
                    End If

                    If Not IsNothing(Pic_DUT.Image) Then

                        Pic_DUT.Image.Dispose()

                    End If

                    Pic_DUT.Image = ImageProcessor.CopyBMP24toBMP24(frmCompare._spareImage)

                End If

                ' A frame judged OK in review has its passfail cleared and ngCount reduced by one,
                ' so clearing every NG frame turns the whole pass OK. A verdict of 1 keeps the NG,
                ' and 2 keeps it and ends the review.
                If for_judg = 0 Then
                    InspectionEngine.InspectionResults(i).passfail = 0
                    ngCount -= 1
                    DrawWakuFrame(i, Color.Blue)

                ElseIf for_judg = 1 Then
                    anyFail = True
                    DrawWakuFrame(i, Color.OrangeRed)
                    If frmCompare.chkStopOnFail.Checked Then
                        Exit For
                    End If

                ElseIf for_judg = 2 Then
                    DrawWakuFrame(i, Color.OrangeRed)
                    Exit For

                End If

            Next

            ' Review state is undone in reverse order: the form is hidden, the flip timer is
            ' stopped, bit &H4 is cleared and the saved ID is restored.
            frmCompare.Hide()
            frmCompare.tmrFlip.Enabled = False
            CurrentState = CurrentState And Not &H4US
            txtID.Text = savedId

            '全点検：フリップ後に画像を再構成
            Dim flipBitmap32 As Bitmap = New Bitmap(CType(Pic_DUT.Image, Bitmap), imgWidth, imgHeight)
            Dim flipBitmap24 As Bitmap = ImageProcessor.CopyBMP32toBMP24(flipBitmap32)
            ImageProcessor.CopyBitmap24ToByteArray(flipBitmap24, resultBytes)
            flipBitmap32.Dispose()
            flipBitmap24.Dispose()
        End If

        If FrmHold.Visible Then
            ' While FrmHold is visible the pass counts as NG whatever the frames reported.
            ngCount = 1
        End If

        If ngCount > 0 Then

            ShowJudgeResult(False)

            ' jikkouzumi is declared outside the alignment loop, so one NG pass keeps the final
            ' verdict NG.
            jikkouzumi = True

        Else

            ShowJudgeResult(True)

        End If

        ' Single-frame runs skip counting, saving and logging unless chkSaveImg requests a save.
        If runMode <> 1 Or chkSaveImg.Checked Then
            If FrmSettings.ShowPassFailCount Then
                If ngCount > 0 Then
                    FailCount += 1
                Else
                    PassCount += 1
                End If
            End If

            Dim savePath As String = ""
            ' Images are saved for an NG with save-NG on, an OK with save-OK on, or a manual save
            ' request. With extended alignment they are saved only on the last position, where
            ' extal_cnt equals Positions.Length - 1.
            If ((ngCount > 0 And FrmSettings.Chk_HozonNG.Checked) Or (ngCount = 0 And FrmSettings.Chk_HozonOK.Checked) Or chkSaveImg.Checked) _
            And (InspectionEngine.InspectionParamsList(0).extal_chkenable = False Or (InspectionEngine.InspectionParamsList(0).extal_chkenable AndAlso Not IsNothing(extalalgn_cls) AndAlso extal_cnt = extalalgn_cls.Positions.Length - 1)) Then

                Dim pathBox As TextBox
                If ngCount = 0 Then

                    pathBox = FrmSettings.txtKekkaGazouPathOk

                Else

                    pathBox = FrmSettings.txtKekkaGazouPathNg

                End If

                ' The folder dialog repeats until an existing folder is chosen, and the choice is
                ' stored back into the settings text box.
                If pathBox.Text = "" Then

                    Do

                        pathBox.Text = StdUtilities.GetDir(Lang.LoadedSentences.VI123, "", Me)

                    Loop While Not Directory.Exists(pathBox.Text)

                ElseIf Not Directory.Exists(pathBox.Text) Then

                    Do

                        pathBox.Text = StdUtilities.GetDir(Lang.LoadedSentences.VI124, "", Me)

                    Loop While Not Directory.Exists(pathBox.Text)

                End If

                Dim saveDir As String = pathBox.Text
                If FrmSettings.chkCreateDateFolder.Checked Then

                    ' Dated subfolders use the yy-MM-dd pattern and are created on first use.
                    saveDir = saveDir & "\" & Format(Now, "yy-MM-dd")

                    If Not Directory.Exists(saveDir) Then

                        Directory.CreateDirectory(saveDir)

                    End If

                End If

                ' The name begins with a yyMMddHHmmss timestamp and the next serial padded to five
                ' digits, so lastNo 41 gives _00042. The ID and axis addresses, if used, are
                ' appended after it.
                savePath = saveDir & "\" & Format(Now, "yyMMddHHmmss") & "_" & Format(lastNo + 1, "00000")

                If txtID.Text <> "" Then

                    ' An ID containing any InvalidIdChars character is reported and left out of the
                    ' file name.
                    If txtID.Text.IndexOfAny(InspectionEngine.InvalidIdChars) >= 0 Then

                        MessageBox.Show(Lang.LoadedSentences.VI222 & vbNewLine & txtID.Text)

                    Else

                        savePath = savePath & "_" & txtID.Text

                    End If

                End If

                If WarningCount = 3 AndAlso (MasterImagePath = "EI ROBO - O" Or MasterImagePath = "EI ROBO - F") Then

                    If FrmSettings.chkIncludeAxisAddressToFilename.Checked Then

                        If frmStgPtsCmd.txtAddrX.Text <> "" Then

                            ' Axis addresses are appended as _X-Y-Z, and an empty field is left
                            ' out.
                            savePath = savePath & "_" & frmStgPtsCmd.txtAddrX.Text

                        End If

                        If frmStgPtsCmd.txtAddrY.Text <> "" Then

                            savePath = savePath & "-" & frmStgPtsCmd.txtAddrY.Text

                        End If

                        If frmStgPtsCmd.txtAddrZ.Text <> "" Then

                            savePath = savePath & "-" & frmStgPtsCmd.txtAddrZ.Text

                        End If

                    End If

                End If

                Dim imgExt As String
                If ngCount = 0 Then

                    ' The format box text is lowercased and appended as is, so the dot before the
                    ' extension has to be part of that text.
                    imgExt = LCase(FrmSettings.cboKekkaGazouFmt_OK.Text)

                Else

                    imgExt = LCase(FrmSettings.cboKekkaGazouFmt_NG.Text)

                End If

                ' The first three characters of the quality box are parsed with CInt, so every
                ' entry must start with a number that fits in them.
                Dim jpegQuality As Integer = CInt(FrmSettings.cboKekkagazouJpegQuality.Text.Substring(0, 3))
                ' The selected index plus 1 works as a bit mask: bit 1 saves the result image with
                ' _res and bit 2 saves the source image. Index 0 saves the result only, index 1
                ' the source only and index 2 both.
                If (FrmSettings.cboSaveImgItem.SelectedIndex + 1 And 1) > 0 Then

                    ImageProcessor.SaveBytesAsImage(resultBytes, savePath & "_res" & imgExt, imgWidth, imgHeight, jpegQuality)

                End If

                If (FrmSettings.cboSaveImgItem.SelectedIndex + 1 And 2) > 0 Then

                    ImageProcessor.SaveBytesAsImage(srcBytes, savePath & imgExt, imgWidth, imgHeight, jpegQuality)

                End If

                If chkSaveImg.Checked Then

                    MsgBox("Image(s) saved.", MsgBoxStyle.Information)
                    ' Unchecking the box makes a manual save a one-shot request.
                    chkSaveImg.Checked = False

                End If

            End If

            If FrmSettings.chkPassFailTable.Checked Then
                ' The totals cell reads like "NG = 12". InStr gives the 1-based position of "=",
                ' which is 4, so Right keeps the last 3 characters, " 12", and Trim and CInt give
                ' 12.
                Dim summary As String = Dgv_Result(2, Dgv_Result.Rows.Count - 1).Value.ToString

                summary = Strings.Right(summary, summary.Length - InStr(summary, "="))

                Dim ngTotal As Integer = CInt(summary.Trim)
                Dim rowValues(3) As String
                ' The new row holds the serial, OK or NG, the 1-based failed frame numbers
                ' separated by spaces, and the file name; the name is empty when nothing was
                ' saved.
                rowValues(0) = (lastNo + 1).ToString

                If ngCount > 0 Then

                    rowValues(1) = "NG"
                    rowValues(2) = ""
                    ' Failed frames are listed from the whole results array, not only the
                    ' inspected range, and any non-zero passfail counts as failed.
                    For i = 0 To InspectionEngine.InspectionResults.Length - 1
                        If InspectionEngine.InspectionResults(i).passfail Then
                            rowValues(2) &= (i + 1).ToString & " "
                        End If
                    Next
                    rowValues(3) = Path.GetFileName(savePath)

                    ' The row goes in just above the totals row, which stays last; RowCount - 2 is
                    ' therefore the row just added.
                    Dgv_Result.Rows.Insert(Dgv_Result.Rows.Count - 1, rowValues)
                    Dgv_Result.Rows(Dgv_Result.RowCount - 2).Cells(1).Style.BackColor = Color.LightPink
                    ngTotal += 1

                Else

                    rowValues(1) = "OK"
                    rowValues(3) = Path.GetFileName(savePath)
                    Dgv_Result.Rows.Insert(Dgv_Result.Rows.Count - 1, rowValues)

                End If

                ' Once the data rows exceed nudTableMax, the oldest row is removed, so the table
                ' keeps a rolling window.
                If Dgv_Result.Rows.Count - 1 > Convert.ToInt32(FrmSettings.nudTableMax.Value) Then

                    Dgv_Result.Rows.RemoveAt(0)

                End If

                Dgv_Result(2, Dgv_Result.Rows.Count - 1).Value = Lang.LoadedSentences.VI186 & " = " & ngTotal.ToString
                ' The NG rate divides the NG total by this run's serial, so 3 NGs at serial 40
                ' show 7.50%.
                Dgv_Result(3, Dgv_Result.Rows.Count - 1).Value = Lang.LoadedSentences.VI187 & " = " & Format(ngTotal / (lastNo + 1) * 100, "0.00") & "%"
                Dgv_Result.CurrentCell = Dgv_Result(0, Dgv_Result.Rows.Count - 2)
                ' The view scrolls to the totals row while the newest data row is selected.
                Dgv_Result.FirstDisplayedScrollingRowIndex = Dgv_Result.Rows.Count - 1

            End If

            If FrmSettings.chkPassFailCnt.Checked Then

                lblPassCnt.Text = PassCount.ToString
                lblFailCnt.Text = FailCount.ToString

            End If

            If InspectionEngine.CommonParams.chkfaillog AndAlso ngCount > 0 Then

                For i = startIdx To endIdx
                    ' FailLogs has a fixed length and FailLogCount is the next slot. Once it is
                    ' full, further failures are not logged. wakuno is 0-based.
                    If InspectionEngine.InspectionResults(i).passfail AndAlso FailLogCount < FailLogs.Length Then

                        FailLogs(FailLogCount).datetime = LastInspectTime
                        FailLogs(FailLogCount).wakuno = i
                        FailLogs(FailLogCount).Position.X = InspectionEngine.InspectionParamsList(i).waku_left
                        FailLogs(FailLogCount).Position.Y = InspectionEngine.InspectionParamsList(i).waku_top
                        FailLogs(FailLogCount).Dimensions.Width = InspectionEngine.InspectionParamsList(i).waku_right - InspectionEngine.InspectionParamsList(i).waku_left
                        FailLogs(FailLogCount).Dimensions.Height = InspectionEngine.InspectionParamsList(i).waku_bottom - InspectionEngine.InspectionParamsList(i).waku_top
                        FailLogCount += 1

                    End If
                Next

            End If

            If FrmSettings.chkLogSave.Checked Then

                ExportResultsCsv(FrmSettings.rdoCsvFormatH.Checked, FrmSettings.chkCSVDaily.Checked, lastNo, Path.GetFileName(savePath), startIdx, endIdx, ngCount)

            End If

        End If

        If runMode <> 1 AndAlso FrmSettings.chkVList.Checked Then

            Dim listValues(3) As String
            FrmVList.dgvList.Rows.Clear()

            For i = 0 To InspectionEngine.InspectionResults.Length - 1

                ' Only frames marked with chk_showinvlist get a row. Column 2 is formatted per
                ' mode, and column 3 takes the pass or fail label text.
                If InspectionEngine.InspectionParamsList(i).chk_showinvlist Then

                    listValues(0) = Format(i + 1, "000")
                    listValues(1) = InspectionEngine.InspectionParamsList(i).kensamei
                    If InspectionEngine.InspectionResults(i).passfail Then
                        listValues(3) = Me.lblFail.Text
                    Else
                        listValues(3) = Me.lblPass.Text
                    End If

                    If InspectionEngine.InspectionParamsList(i).inspmode = 1 Then

                        ' For mode 1, an item name starting with "a" puts Values(2) first,
                        ' followed by "(Values(0), Values(1))". A value of -99999 is a sentinel
                        ' shown as blank, so 5.5, 1.234 and -99999 give "5.50 (1.23, )".
                        Dim itemHead As String = InspectionEngine.InspectionParamsList(i).da_itemname.Substring(0, 1)
                        Dim valueText As String
                        If itemHead = "a" Then

                            valueText = Format(InspectionEngine.InspectionResults(i).Values(2), "0.00") & " "

                        Else

                            valueText = ""

                        End If

                        valueText = valueText & "("
                        If InspectionEngine.InspectionResults(i).Values(0) <> -99999.0F Then

                            valueText = valueText & Format(InspectionEngine.InspectionResults(i).Values(0), "0.00")

                        Else

                            valueText = valueText & ""

                        End If

                        valueText = valueText & ", "
                        If InspectionEngine.InspectionResults(i).Values(1) <> -99999.0F Then

                            valueText = valueText & Format(InspectionEngine.InspectionResults(i).Values(1), "0.00")

                        Else

                            valueText = valueText & ""

                        End If

                        valueText = valueText & ")"
                        listValues(2) = valueText

                    ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 0 Then

                        ' Precision grows as the value shrinks: above 10 it gets 2 decimals, above
                        ' 1 it gets 3, and otherwise 5. For example, 0.01234 shows as "0.01234".
                        ' With blob judging on, Values(1) is appended as a whole number.
                        If InspectionEngine.InspectionResults(i).Values(0) > 10.0F Then
                            listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(0), "0.00")
                        ElseIf InspectionEngine.InspectionResults(i).Values(0) > 1.0F Then
                            listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(0), "0.000")
                        Else
                            listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(0), "0.00000")
                        End If
                        If InspectionEngine.InspectionParamsList(i).chkjudgblob_enable Then

                            listValues(2) &= ", " & Format(InspectionEngine.InspectionResults(i).Values(1), "0")

                        End If
                    ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 2 Then
                        'PR検査
                        If InspectionEngine.InspectionParamsList(i).pr_tab_idx = 0 Then
                            '角度
                            listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(0), "0")
                        ElseIf InspectionEngine.InspectionParamsList(i).pr_tab_idx = 1 Then
                            'X/Y
                            listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(2), "0")
                        ElseIf InspectionEngine.InspectionParamsList(i).pr_tab_idx = 2 Then
                            '範囲
                            listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(0), "0.00")
                        End If

                    ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 3 Then
                        'BLOB検査
                        listValues(2) = Format(InspectionEngine.InspectionResults(i).Values(0), "0")

                    ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 4 Or InspectionEngine.InspectionParamsList(i).inspmode = 5 Then
                        '2Dバーコード・QRコード
                        listValues(2) = InspectionEngine.InspectionResults(i).strvalue

                    ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 6 Then
                        'ゲージ測定

                        If InspectionEngine.InspectionParamsList(i).gau_tabidx = 0 Then
                            listValues(2) = InspectionEngine.InspectionResults(i).Values(0).ToString("0.00")

                        ElseIf InspectionEngine.InspectionParamsList(i).gau_tabidx = 1 Then
                            listValues(2) = InspectionEngine.InspectionResults(i).Values(0).ToString("0.00")
                        End If
                    End If
                    With FrmVList.dgvList

                        .Rows.Add(listValues)
                        ' Failed frames are shaded pink in the value list, as NG rows are in the
                        ' results table.
                        If InspectionEngine.InspectionResults(i).passfail <> 0 Then
                            .Rows(.RowCount - 1).DefaultCellStyle.BackColor = Color.LightPink
                        End If

                    End With
                End If
            Next
        End If

' Both the normal path and the early GoTo jumps arrive here. With extended alignment, the position
' index advances and the next pass starts, unless the review asked to stop (stop-on-fail, or
' verdict 2). Between passes, memory is collected twice with pending finalizers in between, so
' bitmaps dropped by the finished pass are freed before the next one.
Done_kensa:
        If InspectionEngine.InspectionParamsList(0).extal_chkenable AndAlso Not IsNothing(extalalgn_cls) Then
            extal_cnt += 1
            If extal_cnt < extalalgn_cls.Positions.Length Then
                'ゴミ収集後にアライメント画像を更新
                GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced)
                GC.WaitForPendingFinalizers()
                GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced)
                If Not (ngCount > 0 And FrmSettings.chkVisualCheck.Checked And (frmCompare.chkStopOnFail.Checked Or for_judg = 2)) Then

                    GoTo nextExtAligment

                End If
            End If

            ' After the last pass, or a stop, Restore gets the frame selected in the spinner and
            ' the inspected range, and PatternImageBytes is refreshed from PatternBitmap.
            extalalgn_cls.Restore(Convert.ToInt32(nudKensaWakuBangou.Value) - 1, startIdx, endIdx)

            ImageProcessor.CopyBitmap24ToByteArray(InspectionEngine.PatternBitmap, InspectionEngine.PatternImageBytes)

            If ngCount > 0 And FrmSettings.chkVisualCheck.Checked Then

                ' After a visual review the current frame is selected again, and all frames are
                ' redrawn when chkDispAllWaku is checked.
                SelectWaku(CInt(nudKensaWakuBangou.Value - 1), True)

                If chkDispAllWaku.Checked Then

                    DrawWakuRectangles(True, Nothing, False, True)

                End If
            End If

            If InspectionEngine.InspectionParamsList(0).extal_chkextalnumber Then
                txtExtAlNumber.Text = extalalgn_cls.Positions.Length.ToString
                ' A count of found positions outside extal_nudextalnumber_min to
                ' extal_nudextalnumber_max turns the box pink and sets algntoohidoku, which forces
                ' NG.
                If extalalgn_cls.Positions.Length < InspectionEngine.InspectionParamsList(0).extal_nudextalnumber_min Or _
                    extalalgn_cls.Positions.Length > InspectionEngine.InspectionParamsList(0).extal_nudextalnumber_max Then
                    txtExtAlNumber.BackColor = Color.Pink
                    algntoohidoku = True
                Else
                    txtExtAlNumber.BackColor = Color.SkyBlue
                End If
            End If

            If jikkouzumi Or algntoohidoku Then

                ' An NG in any pass or an alignment problem shows NG at the end, even if the last
                ' pass alone was OK.
                ShowJudgeResult(False)

            End If
        End If

        Dim resultCode As Integer
        ' ngCount covers only the last pass, so jikkouzumi and algntoohidoku are checked too.
        ' LastResultScore mirrors the returned code.
        If ngCount > 0 Or jikkouzumi Or algntoohidoku Then

            resultCode = 1
            If Not FrmSettings.chkDisableBGColor.Checked Then

                Me.BackColor = Color.HotPink

            End If

            LastResultScore = 1

        Else

            resultCode = 0
            If Not FrmSettings.chkDisableBGColor.Checked Then

                Me.BackColor = Color.SkyBlue

            End If

            LastResultScore = 0

        End If

        ' ErrorStreak rises on every run that reaches this point, OK or NG, and stops at 100.
        ErrorStreak += 1
        If ErrorStreak > 100 Then

            ErrorStreak = 100

        End If

        ' Bit &H1 is cleared before the final forced collection, which frees the bitmaps and
        ' buffers of this pass.
        CurrentState = CurrentState And Not &H1US
        GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced)
        GC.WaitForPendingFinalizers()
        GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced)
        Return resultCode

    End Function
#End Region

End Class
