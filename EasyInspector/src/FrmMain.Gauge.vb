Imports System.Math

Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' The caption numbers frames from 1 and pads to three digits, so index 4 gives "[005] " and
    ''' the name.
    ''' </summary>
    Private Sub DrawItemLabel(ByVal itemIndex As Integer)
        ' 枠とフォント設定
        InspectionEngine.MouseRectangle.SetRectPen(My.Forms.FrmSettings.pctWakuColor_Now.BackColor, Convert.ToInt32(My.Forms.FrmSettings.nudWakuWidth_Now.Value))
        ' 枠ラベルセット
        InspectionEngine.MouseRectangle.SetLabelText("[" + Format(itemIndex + 1, "000") + "] " + InspectionEngine.InspectionParamsList(itemIndex).kensamei)
        ' フォント設定
        Dim solidBrush As New SolidBrush(My.Forms.FrmSettings.pctWakuColor_Now.BackColor)
        InspectionEngine.MouseRectangle.SetLabelStyle(solidBrush, Convert.ToInt32(My.Forms.FrmSettings.nudFontSize.Value))
        solidBrush.Dispose()

    End Sub

    Friend Sub UpdateMeasureOverlay(ByVal resetRect As Boolean)

        Dim check_edCP As Boolean
        Dim check_bgCP As Boolean
        Dim check_ellipse As Boolean
        ' The flags start False and the percentage starts 0, so an unchecked ellipse box passes 0.
        Dim ellipse_perc As Single

#Region "検査設定"
        ' This stays Nothing except on the gauges tab with its first sub-tab selected, and
        ' DrawMeterOverlay then gets Nothing.
        Dim gau_ana_disp As AnaMeter_Disp = Nothing
#End Region

        If (tabMeasMode.SelectedTab.Equals(tabpageProfile)) Then
            '▼▼▼▼▼プロファイルパラメータセット▼▼▼▼▼
            If (pr_tabProfItemSelect.SelectedIndex = 0) Then '位置ずれ
                ' 外周
                Select Case My.Forms.frmMethod_pr.selected_method
                    ' Methods 0 and 2 mark edges and 1 and 3 mark background. Any other value
                    ' leaves both marks off.
                    Case 2, 0
                        check_edCP = True
                    Case 1, 3
                        check_bgCP = True
                End Select

            ElseIf (pr_tabProfItemSelect.SelectedIndex = 1) Then '欠陥検出
                ' Defect detection marks both edges and background, but only when the frame option
                ' is checked.
                If (pr_rdoP_frame.Checked) Then ' 外周
                    check_edCP = True
                    check_bgCP = True
                End If
            ElseIf (pr_tabProfItemSelect.SelectedIndex = 2) Then 'リング検査

            End If

        ElseIf tabMeasMode.SelectedTab.Equals(tabpageGauges) And gau_tabGauges.SelectedIndex = 0 Then
            'ゲージ測定
            gau_ana_disp = New AnaMeter_Disp
            ' The frame number box counts from 1 and the list from 0, so frame 3 reads entry 2. A
            ' number past the list end throws here.
            Dim idx As Integer = Convert.ToInt32(nudKensaWakuBangou.Value) - 1
            gau_ana_disp.pt_pointer_rotcenter = InspectionEngine.InspectionParamsList(idx).gau_pos_ptrrotcenter
            gau_ana_disp.pt_pointer_tip = InspectionEngine.InspectionParamsList(idx).gau_pos_ptrtip
            gau_ana_disp.pt_scalemin = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemin
            gau_ana_disp.pt_scalemax = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemax
            gau_ana_disp.pt_scalemid1 = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemid1
            gau_ana_disp.pt_scalemid2 = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemid2

            gau_ana_disp.scalemin = gau_nudScaleMin.Value
            gau_ana_disp.scalemax = gau_nudScaleMax.Value
            gau_ana_disp.scalemid1 = gau_nudScaleMiddle1.Value
            gau_ana_disp.scalemid2 = gau_nudScaleMiddle2.Value
            gau_ana_disp.chk_scalemid1 = gau_chkMiddlePoint1.Checked
            gau_ana_disp.chk_scalemid2 = gau_chkMiddlePoint2.Checked
            gau_ana_disp.chk_judge = gau_chkJudge.Checked
            gau_ana_disp.judgmin = gau_nudJudgMin.Value
            gau_ana_disp.judgmax = gau_nudJudgMax.Value

        End If

        ' 楕円補正
        If (chkEllipse.Checked) Then
            check_ellipse = True
            ellipse_perc = nudEllipsePerc.Value
        End If

        ' The saved frame is copied back first, which erases every earlier overlay; mrect is kept.
        If resetRect Then InspectionEngine.MouseRectangle.RestoreOriginal()
        InspectionEngine.MouseRectangle.DrawMeterOverlay(InspectionEngine.MouseRectangle.mrect, check_edCP, check_bgCP, check_ellipse, ellipse_perc, gau_ana_disp)

    End Sub

    ''' <summary>
    ''' Gauge frame (inspmode 6). On the analog meter tab (gau_tabidx 0) the pointer is looked for on
    ''' the arcs BuildInspectionMask leaves in BoundaryPoints (from the scale minimum to the maximum,
    ''' 20 % to 100 % of the pointer length); its angle is read as a value between the scale points
    ''' with MeterInterpolation, and with gau_chkjudge it must lie within gau_nudjudgmin..max. On the
    ''' lamp tab (1) the share of frame pixels in the lamp colour is measured; at gau_nudtole_lamp %
    ''' or more the lamp counts as lit, which passes or fails as gau_rdo_detect_is_pass/fail say.
    ''' values(0) holds the reading or the lit percentage. Unset gauge points or a pointer colour that
    ''' is nowhere on the scale give a status message and NG. Always returns 0.
    ''' </summary>
    Private Function InspectGaugeFrame(ByVal frameIndex As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer, ByVal reserved3 As Integer, ByRef ngCount As Integer, ByRef outputImage() As Byte, ByRef sourceBytes() As Byte, ByRef alignedBytes() As Byte, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal sourceBitmap As Bitmap, ByRef alignedBitmap As Bitmap, ByVal copyToOutput As Boolean) As Integer

        Dim par As KensaPar = InspectionEngine.InspectionParamsList(frameIndex)
        Dim workImage() As Byte = SelectAlignedImage(frameIndex, sourceBytes, alignedBytes, imageWidth, imageHeight, sourceBitmap, alignedBitmap)
        If copyToOutput Then Array.Copy(workImage, outputImage, outputImage.Length)

        If IsNothing(InspectionEngine.InspectionResults(frameIndex)) Then InspectionEngine.InspectionResults(frameIndex) = New KensaResult
        Dim result As KensaResult = InspectionEngine.InspectionResults(frameIndex)
        Dim frameName As String = "Frame " & Format(frameIndex + 1, "000") & ": "
        Dim isNg As Boolean = False
        result.values(0) = 0

        If par.gau_tabidx = 1 Then
            '---- Lamp ----
            Dim lampColor As Color = Color.FromArgb(par.gau_pctlampcolor)
            Dim tolerance As Integer = CInt(par.gau_nudcoltole_lamp)
            Dim litCount As Integer = 0
            Dim total As Integer = 0
            Dim pos, x, y As Integer
            If IsNothing(par.AlignmentIndices) Then
                For y = Max(par.waku_top, 0) To Min(par.waku_bottom, imageHeight - 1)
                    For x = Max(par.waku_left, 0) To Min(par.waku_right, imageWidth - 1)
                        pos = (y * imageWidth + x) * 3
                        total += 1
                        If ColorDistance(workImage, pos, lampColor) <= tolerance Then litCount += 1
                    Next
                Next
            Else
                For Each pos In par.AlignmentIndices
                    total += 1
                    If ColorDistance(workImage, pos, lampColor) <= tolerance Then litCount += 1
                Next
            End If
            If total > 0 Then result.values(0) = CSng(litCount / total * 100)
            Dim lit As Boolean = (result.values(0) >= par.gau_nudtole_lamp)
            ' Lit fails with "lit = fail" and passes with "lit = pass"; unlit the other way round.
            isNg = (lit = par.gau_rdo_detect_is_fail)
        Else
            '---- Analog meter ----
            Dim center As Point = par.gau_pos_ptrrotcenter
            Dim pointerLength As Double = Sqrt((par.gau_pos_ptrtip.X - center.X) ^ 2 + (par.gau_pos_ptrtip.Y - center.Y) ^ 2)
            ' BuildInspectionMask keeps one arc per radius from 20 % to 100 % of the pointer length
            ' (rounded as it rounds them); arcs missing or left from other points are rebuilt.
            Dim arcLength As Integer = CInt(pointerLength)
            If pointerLength >= 5 AndAlso (IsNothing(par.BoundaryPoints) OrElse par.BoundaryPoints.Length <> arcLength - CInt(arcLength * 0.2) + 1) Then
                InspectionEngine.BuildInspectionMask(frameIndex, InspectionEngine.MaskImageBytes)
            End If
            Dim pointerAngle As Double
            If pointerLength < 5 Or par.gau_pos_scalemin = par.gau_pos_scalemax Or IsNothing(par.BoundaryPoints) Then
                SetLblStatus(frameName & "set the pointer centre and tip and the scale min and max on the master image first.", Color.Red)
                isNg = True
            ElseIf Not FindPointerAngle(workImage, imageWidth, imageHeight, par, pointerAngle) Then
                SetLblStatus(frameName & "no pointer of the pointer colour within the colour tolerance on the scale.", Color.Red)
                isNg = True
            Else
                result.values(0) = CSng(ReadGaugeValue(par, pointerAngle))
                If par.gau_chkjudge AndAlso (result.values(0) < par.gau_nudjudgmin Or result.values(0) > par.gau_nudjudgmax) Then isNg = True

                ' The pointer found is drawn from the centre at its length, in the NG colour when the
                ' reading fails.
                Dim gaugeBitmap As Bitmap = ImageProcessor.CreateBitmapFromBytes(outputImage, imageWidth, imageHeight, Imaging.PixelFormat.Format24bppRgb)
                Dim g As Graphics = Graphics.FromImage(gaugeBitmap)
                Dim lineColor As Color = FrmSettings.pctWakuColor_Others.BackColor
                If isNg Then lineColor = FrmSettings.Pic_NGColor.BackColor
                Dim pointerPen As New Pen(lineColor, 2)
                ' Screen Y grows downward, so the sine is subtracted (see Atan0to2PI).
                g.DrawLine(pointerPen, center.X, center.Y, CInt(center.X + Cos(pointerAngle) * pointerLength), CInt(center.Y - Sin(pointerAngle) * pointerLength))
                pointerPen.Dispose()
                g.Dispose()
                ImageProcessor.CopyBitmap24ToByteArray(gaugeBitmap, outputImage)
                gaugeBitmap.Dispose()
            End If
        End If

        If isNg Then
            result.passfail = 1
            ngCount += 1
        Else
            result.passfail = 0
        End If

        If frameIndex = SelectedFrameIndex Then
            If par.gau_tabidx = 1 Then
                gau_txtPercenage.Text = Format(result.values(0), "0.00")
            Else
                gau_txtReadValue.Text = Format(result.values(0), "0.00")
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' The largest difference of B, G or R between the pixel at byte offset pos and target, 0 to
    ''' 255. A colour tolerance of 255 accepts every pixel.
    ''' </summary>
    Private Shared Function ColorDistance(ByVal image() As Byte, ByVal pos As Integer, ByVal target As Color) As Integer
        Return Max(Abs(image(pos) - CInt(target.B)), Max(Abs(image(pos + 1) - CInt(target.G)), Abs(image(pos + 2) - CInt(target.R))))
    End Function

    ''' <summary>
    ''' Finds the pointer angle (radians, as Atan0to2PI) on the meter arcs of par.BoundaryPoints.
    ''' Every arc point adds its colour distance to the pointer colour into a 1° bin of its angle;
    ''' the bin with the lowest mean distance holds the pointer, since the pointer crosses every arc
    ''' while scale marks and figures cross only the outer ones. The angle is refined to the centroid
    ''' of the bins within 3° whose mean lies below the overall mean. With gau_chkbrightnesscorr each
    ''' point is first scaled by its arc's mean brightness over the mean of the 18° window around it
    ''' (SelectedIndices), which evens out shading across the dial. False when no bin comes within
    ''' the pointer colour tolerance.
    ''' </summary>
    Private Function FindPointerAngle(ByVal image() As Byte, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal par As KensaPar, ByRef pointerAngle As Double) As Boolean
        Dim pointerColor As Color = Color.FromArgb(par.gau_pctptrcolor)
        Dim center As Point = par.gau_pos_ptrrotcenter
        Dim binDistance(359) As Double
        Dim binCount(359) As Integer
        Dim arcIndex, k As Integer

        For arcIndex = 0 To par.BoundaryPoints.Length - 1
            Dim arc() As Point = par.BoundaryPoints(arcIndex)
            If IsNothing(arc) OrElse arc.Length = 0 Then Continue For
            ' B, G, R of each arc point; points outside the image are left out.
            Dim inside(arc.Length - 1) As Boolean
            Dim bgr(arc.Length - 1, 2) As Double
            For k = 0 To arc.Length - 1
                If arc(k).X >= 0 And arc(k).X < imageWidth And arc(k).Y >= 0 And arc(k).Y < imageHeight Then
                    Dim pos As Integer = (arc(k).Y * imageWidth + arc(k).X) * 3
                    inside(k) = True
                    bgr(k, 0) = image(pos)
                    bgr(k, 1) = image(pos + 1)
                    bgr(k, 2) = image(pos + 2)
                End If
            Next

            If par.gau_chkbrightnesscorr AndAlso Not IsNothing(par.SelectedIndices) AndAlso arcIndex <= UBound(par.SelectedIndices) Then
                Dim halfWindow As Integer = Max(par.SelectedIndices(arcIndex) \ 2, 1)
                Dim brightness(arc.Length - 1) As Double
                Dim arcSum As Double = 0
                Dim arcCount As Integer = 0
                For k = 0 To arc.Length - 1
                    brightness(k) = (bgr(k, 0) + bgr(k, 1) + bgr(k, 2)) / 3
                    If inside(k) Then arcSum += brightness(k) : arcCount += 1
                Next
                If arcCount > 0 Then
                    Dim arcMean As Double = arcSum / arcCount
                    Dim corrected(arc.Length - 1, 2) As Double
                    For k = 0 To arc.Length - 1
                        Dim windowSum As Double = 0
                        Dim windowCount As Integer = 0
                        For w As Integer = Max(k - halfWindow, 0) To Min(k + halfWindow, arc.Length - 1)
                            If inside(w) Then windowSum += brightness(w) : windowCount += 1
                        Next
                        Dim factor As Double = 1
                        If windowSum > 0 Then factor = arcMean / (windowSum / windowCount)
                        For c As Integer = 0 To 2
                            corrected(k, c) = Min(bgr(k, c) * factor, 255)
                        Next
                    Next
                    bgr = corrected
                End If
            End If

            For k = 0 To arc.Length - 1
                If Not inside(k) Then Continue For
                Dim distance As Double = Max(Abs(bgr(k, 0) - pointerColor.B), Max(Abs(bgr(k, 1) - pointerColor.G), Abs(bgr(k, 2) - pointerColor.R)))
                Dim bin As Integer = CInt(Floor(InspectionEngine.Atan0to2PI(arc(k), center) * 180 / PI)) Mod 360
                binDistance(bin) += distance
                binCount(bin) += 1
            Next
        Next

        Dim bestBin As Integer = -1
        Dim bestMean As Double = Double.MaxValue
        Dim allSum As Double = 0
        Dim usedBins As Integer = 0
        For k = 0 To 359
            If binCount(k) = 0 Then Continue For
            binDistance(k) /= binCount(k)
            allSum += binDistance(k)
            usedBins += 1
            If binDistance(k) < bestMean Then
                bestMean = binDistance(k)
                bestBin = k
            End If
        Next
        If bestBin < 0 OrElse bestMean > par.gau_nudcoltole_anamtr Then Return False

        Dim allMean As Double = allSum / usedBins
        Dim weightSum As Double = 0
        Dim offsetSum As Double = 0
        For offset As Integer = -3 To 3
            k = (bestBin + offset + 360) Mod 360
            If binCount(k) > 0 AndAlso binDistance(k) < allMean Then
                weightSum += allMean - binDistance(k)
                offsetSum += (allMean - binDistance(k)) * offset
            End If
        Next
        Dim degrees As Double = bestBin + 0.5
        If weightSum > 0 Then degrees += offsetSum / weightSum
        If degrees < 0 Then degrees += 360
        If degrees >= 360 Then degrees -= 360
        pointerAngle = degrees * PI / 180
        Return True
    End Function

    ''' <summary>
    ''' The scale value at pointerAngle: the scale points min, the middle points that are on and max,
    ''' with their angles seen from the pointer centre, are interpolated by MeterInterpolation (the
    ''' scale runs clockwise from min to max, as on the overlay).
    ''' </summary>
    Private Function ReadGaugeValue(ByVal par As KensaPar, ByVal pointerAngle As Double) As Double
        Dim center As Point = par.gau_pos_ptrrotcenter
        Dim scaleAngles As New List(Of Double)
        Dim scaleValues As New List(Of Double)
        scaleAngles.Add(InspectionEngine.Atan0to2PI(par.gau_pos_scalemin, center))
        scaleValues.Add(par.gau_nudscalemin)
        If par.gau_chkscalemid1 Then
            scaleAngles.Add(InspectionEngine.Atan0to2PI(par.gau_pos_scalemid1, center))
            scaleValues.Add(par.gau_nudscalemid1)
        End If
        If par.gau_chkscalemid2 Then
            scaleAngles.Add(InspectionEngine.Atan0to2PI(par.gau_pos_scalemid2, center))
            scaleValues.Add(par.gau_nudscalemid2)
        End If
        scaleAngles.Add(InspectionEngine.Atan0to2PI(par.gau_pos_scalemax, center))
        scaleValues.Add(par.gau_nudscalemax)
        Return InspectionEngine.MeterInterpolation(scaleAngles.ToArray, scaleValues.ToArray, pointerAngle, True, False)
    End Function

#Region "Gauge settings"
    ''' <summary>
    ''' The frame the editor shows, or Nothing while no frame list exists yet (the designer sets
    ''' control values before the settings are loaded).
    ''' </summary>
    Private Function EditedFramePar() As KensaPar
        If IsNothing(InspectionEngine.InspectionParamsList) Then Return Nothing
        Dim index As Integer = CInt(nudKensaWakuBangou.Value) - 1
        If index < 0 Or index > UBound(InspectionEngine.InspectionParamsList) Then Return Nothing
        Return InspectionEngine.InspectionParamsList(index)
    End Function

    ''' <summary>
    ''' Redraws the meter overlay while the gauges tab is shown.
    ''' </summary>
    Private Sub RefreshGaugeOverlay()
        If tabMeasMode.SelectedTab Is tabpageGauges AndAlso Not IsNothing(InspectionEngine.MouseRectangle) AndAlso Not IsNothing(EditedFramePar()) Then
            UpdateMeasureOverlay(True)
        End If
    End Sub

    ''' <summary>
    ''' Each set-position button arms the next click on the master picture, which stores that
    ''' point in OnPictureMouseDown2 (CaptureMode -2 to -7). The colour buttons let the swatch follow
    ''' the mouse in OnPictureMouseMove until the click (-1 pointer, -8 lamp).
    ''' </summary>
    Private Sub gau_btnSetpos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        gau_btnSetpos_PtrRotCenter.Click, gau_btnSetpos_PtrTip.Click, gau_btnSetpos_ScaleMin.Click, gau_btnSetpos_ScaleMax.Click, _
        gau_btnSetpos_ScaleMiddle1.Click, gau_btnSetpos_ScaleMiddle2.Click, gau_btnSetColor_Pointer.Click, gau_btnSetColor_Lamp.Click

        If Not Rdo_ViewChange_Mst.Checked Then
            ShowMasterView()
        End If

        If sender Is gau_btnSetColor_Pointer Then
            CaptureMode = -1
        ElseIf sender Is gau_btnSetpos_PtrRotCenter Then
            CaptureMode = -2
        ElseIf sender Is gau_btnSetpos_PtrTip Then
            CaptureMode = -3
        ElseIf sender Is gau_btnSetpos_ScaleMin Then
            CaptureMode = -4
        ElseIf sender Is gau_btnSetpos_ScaleMax Then
            CaptureMode = -5
        ElseIf sender Is gau_btnSetpos_ScaleMiddle1 Then
            CaptureMode = -6
        ElseIf sender Is gau_btnSetpos_ScaleMiddle2 Then
            CaptureMode = -7
        Else
            CaptureMode = -8
        End If

        Me.Cursor = Cursors.Cross
    End Sub

    Private Sub gau_chkJudge_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gau_chkJudge.CheckedChanged
        gau_nudJudgMin.Enabled = gau_chkJudge.Checked
        gau_nudJudgMax.Enabled = gau_chkJudge.Checked
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.gau_chkjudge = gau_chkJudge.Checked
        RefreshGaugeOverlay()
        ShowGaugeReadingJudge()
    End Sub

    Private Sub gau_chkMiddlePoint1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gau_chkMiddlePoint1.CheckedChanged, gau_chkMiddlePoint2.CheckedChanged
        gau_nudScaleMiddle1.Enabled = gau_chkMiddlePoint1.Checked
        gau_btnSetpos_ScaleMiddle1.Enabled = gau_chkMiddlePoint1.Checked
        gau_nudScaleMiddle2.Enabled = gau_chkMiddlePoint2.Checked
        gau_btnSetpos_ScaleMiddle2.Enabled = gau_chkMiddlePoint2.Checked
        Dim par As KensaPar = EditedFramePar()
        ' Only the box that changed is stored: while a frame is put on the form, the other box
        ' still shows the previous frame.
        If Not IsNothing(par) Then
            If sender Is gau_chkMiddlePoint1 Then par.gau_chkscalemid1 = gau_chkMiddlePoint1.Checked
            If sender Is gau_chkMiddlePoint2 Then par.gau_chkscalemid2 = gau_chkMiddlePoint2.Checked
        End If
        RefreshGaugeOverlay()
    End Sub

    Private Sub gau_nudScale_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        gau_nudScaleMax.ValueChanged, gau_nudScaleMiddle1.ValueChanged, gau_nudScaleMiddle2.ValueChanged, gau_nudJudgMin.ValueChanged, gau_nudJudgMax.ValueChanged
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then
            If sender Is gau_nudScaleMax Then par.gau_nudscalemax = gau_nudScaleMax.Value
            If sender Is gau_nudScaleMiddle1 Then par.gau_nudscalemid1 = gau_nudScaleMiddle1.Value
            If sender Is gau_nudScaleMiddle2 Then par.gau_nudscalemid2 = gau_nudScaleMiddle2.Value
            If sender Is gau_nudJudgMin Then par.gau_nudjudgmin = gau_nudJudgMin.Value
            If sender Is gau_nudJudgMax Then par.gau_nudjudgmax = gau_nudJudgMax.Value
        End If
        RefreshGaugeOverlay()
        ShowGaugeReadingJudge()
    End Sub

    Private Sub gau_tabGauges_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gau_tabGauges.SelectedIndexChanged
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then par.gau_tabidx = gau_tabGauges.SelectedIndex
        ' The meter overlay is drawn only for the analog meter tab.
        RefreshGaugeOverlay()
    End Sub

    Private Sub gau_rdoDetectionMeansFail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gau_rdoDetectionMeansFail.CheckedChanged, gau_rdoDetectionMeansPass.CheckedChanged, gau_nudTolerance_Lamp.ValueChanged
        Dim par As KensaPar = EditedFramePar()
        If Not IsNothing(par) Then
            If sender Is gau_rdoDetectionMeansFail Then par.gau_rdo_detect_is_fail = gau_rdoDetectionMeansFail.Checked
            If sender Is gau_rdoDetectionMeansPass Then par.gau_rdo_detect_is_pass = gau_rdoDetectionMeansPass.Checked
            If sender Is gau_nudTolerance_Lamp Then par.gau_nudtole_lamp = gau_nudTolerance_Lamp.Value
        End If
        ShowLampJudge()
    End Sub

    Private Sub gau_txtPercenage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gau_txtPercenage.TextChanged
        ShowLampJudge()
    End Sub

    Private Sub gau_txtReadValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gau_txtReadValue.TextChanged
        ShowGaugeReadingJudge()
    End Sub

    ''' <summary>
    ''' The reading turns pink when judging is on and it lies outside the pass range.
    ''' </summary>
    Private Sub ShowGaugeReadingJudge()
        Dim back As Color = SystemColors.ControlLightLight
        If gau_chkJudge.Checked AndAlso IsNumeric(gau_txtReadValue.Text) Then
            If CDec(gau_txtReadValue.Text) < gau_nudJudgMin.Value Or CDec(gau_txtReadValue.Text) > gau_nudJudgMax.Value Then back = Color.Pink
        End If
        gau_txtReadValue.BackColor = back
    End Sub

    ''' <summary>
    ''' The lamp indicator takes the lamp colour when the lit share reaches the lit-area limit, and
    ''' the share turns pink when that state fails.
    ''' </summary>
    Private Sub ShowLampJudge()
        If Not IsNumeric(gau_txtPercenage.Text) Then
            gau_lblDetected.BackColor = Color.DimGray
            gau_txtPercenage.BackColor = SystemColors.ControlLightLight
            Exit Sub
        End If
        Dim lit As Boolean = CDec(gau_txtPercenage.Text) >= gau_nudTolerance_Lamp.Value
        If lit Then
            gau_lblDetected.BackColor = gau_pctLampColor.BackColor
        Else
            gau_lblDetected.BackColor = Color.DimGray
        End If
        If lit = gau_rdoDetectionMeansFail.Checked Then
            gau_txtPercenage.BackColor = Color.Pink
        Else
            gau_txtPercenage.BackColor = SystemColors.ControlLightLight
        End If
    End Sub
#End Region


End Class
