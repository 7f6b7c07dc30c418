' Aligns a captured 24-bit image to the master for one inspection frame, and holds the main form's
' handlers for the alignment and dimensional-measurement settings. SelectAlignedImage picks the
' method from the frame's parameters: a template match through MatchTemplate followed by a
' translation, a two-pass match of two boxes that also rotates the image, or edge strips through
' AlignBitmapByFrames. The corrected pixels go into the caller's dstBytes and dstBitmap. The
' shift, the angle, the second box's offset and a bit code for the method used are left in
' AlignShiftX, AlignShiftY, RotationAngle, Frame1OffsetX/Y and AlignFlags for later code to read.
' MatchPatternPoints and FindDominantAngle vote over point sets, and RgbToHsv and IsAngleInRange
' serve hue-based colour checks. The remaining handlers enable and fill controls as check boxes,
' tabs and radio buttons change, and pass the display of the alignment boxes to
' InspectionEngine.UpdateAlignmentVisibility.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Returns the pixels that frame wakuIdx should be inspected on: srcBytes when no correction
    ''' applies, otherwise dstBytes after the corrected dstBitmap has been copied into it. dstBytes
    ''' and dstBitmap are ByRef and may arrive holding an earlier frame's result. They are allocated
    ''' here when Nothing, and a bitmap that gets replaced is disposed here. srcBytes must be
    ''' imgWidth*imgHeight*3 bytes matching srcBitmap. If algn_tab_idx is neither 0 nor 1, or tab 0
    ''' has none of its three modes set, no branch returns and the function yields Nothing.
    ''' </summary>
    Private Function SelectAlignedImage(ByVal wakuIdx As Integer, ByRef srcBytes() As Byte, ByRef dstBytes() As Byte, _
                ByVal imgWidth As Integer, ByVal imgHeight As Integer, ByVal srcBitmap As Bitmap, _
                ByRef dstBitmap As Bitmap) As Byte()

        '検査枠番号で指定された検査枠パラメータに基づいてイメージを座標補正する

        If InspectionEngine.InspectionParamsList(wakuIdx).algn_tab_idx = 0 Then

            ' Automatic mode uses the frame's own rectangle (waku_*) as the template box, and the
            ' image is only translated, never rotated.
            If InspectionEngine.InspectionParamsList(wakuIdx).algn_omakase Then

                Dim workBitmap As Bitmap
                Dim workBytes() As Byte

                ' If an earlier frame already produced dstBytes and dstBitmap, the match runs on
                ' that corrected image so that corrections chain; otherwise it runs on the raw
                ' source.
                If IsNothing(dstBytes) Then
                    workBytes = srcBytes
                    workBitmap = srcBitmap
                Else
                    workBytes = dstBytes
                    workBitmap = dstBitmap
                End If

                '検査枠で補正する
                MatchTemplate(InspectionEngine.PatternImageBytes, workBytes, imgWidth, _
                   CInt(Microsoft.VisualBasic.Left(al_cboSchRange.Items(InspectionEngine.InspectionParamsList(wakuIdx).algn_schrange).ToString, 3)), _
                                         1, _
                   InspectionEngine.InspectionParamsList(wakuIdx).waku_left, InspectionEngine.InspectionParamsList(wakuIdx).waku_top, InspectionEngine.InspectionParamsList(wakuIdx).waku_right, _
                   InspectionEngine.InspectionParamsList(wakuIdx).waku_bottom, AlignShiftX, AlignShiftY)
                ' The match result is read back from AlignShiftX and AlignShiftY, the last two
                ' arguments. The search range is the first three characters of the selected
                ' al_cboSchRange item parsed with CInt, which throws if they are not numeric, and
                ' the search step is 1.
                RotationAngle = 0.0
                ' The new bitmap is assigned before the old one is disposed below, because
                ' workBitmap may be that old dstBitmap.
                dstBitmap = ImageProcessor.TranslateBitmap(workBitmap, AlignShiftX, AlignShiftY, Color.Blue)

                ' Only a previous dstBitmap is disposed; srcBitmap is left for the caller.
                If Not workBitmap.Equals(srcBitmap) Then
                    workBitmap.Dispose()
                End If

                If dstBytes Is Nothing Then
                    ' Three bytes per pixel for a 24-bit image, so 640 x 480 gives 921,600 bytes,
                    ' indexed 0 to 921,599.
                    ReDim dstBytes(imgWidth * imgHeight * 3 - 1)
                End If

                ImageProcessor.CopyBitmap24ToByteArray(dstBitmap, dstBytes)

                ' AlignFlags records which correction ran: 16 for automatic here, 4 and 8 added
                ' for pattern shift and rotation, and 1 and 2 for edge shift and rotation.
                AlignFlags = 16

                Return dstBytes

            ElseIf InspectionEngine.InspectionParamsList(wakuIdx).algn_none Then
                'none
                Return srcBytes

            ElseIf InspectionEngine.InspectionParamsList(wakuIdx).algn_maewakutekiyou Then

                ' Previous-frame mode does no new matching and reuses whatever corrected pixels
                ' dstBytes already holds from an earlier frame; if there are none yet, the raw
                ' source is used.
                If Not dstBytes Is Nothing Then
                    Return dstBytes
                Else
                    Return srcBytes
                End If

            End If

        ElseIf InspectionEngine.InspectionParamsList(wakuIdx).algn_tab_idx = 1 Then '位置合わせ
            ' Manual pattern mode: the red box rect0 gives the shift, and with rotation the aqua
            ' box rect1 gives a second point from which the angle is taken.
            If InspectionEngine.InspectionParamsList(wakuIdx).algn_waku_pattern Then

                'パターンマッチングよる座標補正

                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_shift = False And InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_rot = False Then

                    '補正なし
                    Return srcBytes
                End If

                '検査枠を移動し最大マッチングとなる位置を元にして座標を補正する

                AlignFlags = 0

                ' AlignFlags was reset just above, so bits from a previous call do not add up. A
                ' box with left >= right or top >= bottom is empty and aborts the correction.
                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_shift = True Then

                    If InspectionEngine.InspectionParamsList(wakuIdx).rect0_l >= InspectionEngine.InspectionParamsList(wakuIdx).rect0_r _
                        Or InspectionEngine.InspectionParamsList(wakuIdx).rect0_t >= InspectionEngine.InspectionParamsList(wakuIdx).rect0_b Then

                        ' The frame number is shown 1-based and zero-padded, so wakuIdx 4 is shown
                        ' as 005.
                        MsgBox("Alignment Frame (red) is not properly set." & vbNewLine & _
                               "Frame No. = " & Format(wakuIdx + 1, "000"), MsgBoxStyle.Information)

                        ' Returning the source here leaves dstBitmap and the shared shift and
                        ' angle fields as they were.
                        Return srcBytes
                    End If

                    AlignFlags = AlignFlags + 4

                End If

                ' The aqua box gets the same check, because the angle is computed from rect1's
                ' position.
                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_rot = True Then
                    '2009 11 09追加
                    If InspectionEngine.InspectionParamsList(wakuIdx).rect1_l >= InspectionEngine.InspectionParamsList(wakuIdx).rect1_r _
                        Or InspectionEngine.InspectionParamsList(wakuIdx).rect1_t >= InspectionEngine.InspectionParamsList(wakuIdx).rect1_b Then

                        MsgBox("Alignment Frame (aqua) is not properly set." & vbNewLine & _
                               "Frame No. = " & Format(wakuIdx + 1, "000"), MsgBoxStyle.Information)

                        Return srcBytes
                    End If

                    AlignFlags = AlignFlags + 8
                    '2009 11 09追加ここまで
                End If


                ' Shift-only path: a single match of the red box on the raw source, with step 1,
                ' followed by a translation.
                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_rot = False Then
                    '回転補正無

                    '青い検査枠で補正する
                    MatchTemplate(InspectionEngine.PatternImageBytes, _
                        srcBytes, _
                        imgWidth, _
                        CInt(Microsoft.VisualBasic.Left(al_cboSchRange.Items(InspectionEngine.InspectionParamsList(wakuIdx).algn_schrange).ToString, 3)), _
                        1, _
                        InspectionEngine.InspectionParamsList(wakuIdx).rect0_l, InspectionEngine.InspectionParamsList(wakuIdx).rect0_t, InspectionEngine.InspectionParamsList(wakuIdx).rect0_r, _
                        InspectionEngine.InspectionParamsList(wakuIdx).rect0_b, AlignShiftX, AlignShiftY)
                    RotationAngle = 0.0
                    ' The case with both options off has already returned, so when rotation is
                    ' off, shift is always on here and this block always runs, disposing the old
                    ' dstBitmap before replacing it.
                    If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_shift = True Then
                        '補正あり
                        '2007  0629 バグフィクス
                        'avoid memory leak
                        If Not IsNothing(dstBitmap) Then dstBitmap.Dispose()

                        dstBitmap = ImageProcessor.TranslateBitmap(srcBitmap, AlignShiftX, AlignShiftY, Color.Blue)
                    End If

                    If dstBytes Is Nothing Then
                        ReDim dstBytes(imgWidth * imgHeight * 3 - 1)
                    End If

                    ImageProcessor.CopyBitmap24ToByteArray(dstBitmap, dstBytes)

                    Return dstBytes

                End If

                '回転補正あり

                If InspectionEngine.InspectionParamsList(0).extal_chkenable = False Then

                    '20100730　for each frame
                    AlignShiftX = 0
                    ' The shared shift and angle are cleared only when frame 0's extal_chkenable
                    ' is off. When it is on, they keep their values from earlier calls and the
                    ' passes below add to them.
                    AlignShiftY = 0
                    RotationAngle = 0

                End If

                '20100722 中心回転
                Frame1OffsetX = 0
                ' Frame1OffsetX/Y sum the aqua box's offset over the two passes and start at zero
                ' on every call.
                Frame1OffsetY = 0

                Dim searchStep As Integer

                ' Pass 0 searches the raw source over the full selected range with step 8. Pass 1
                ' searches the pass-0 corrected image only 4 around, with step 1. Each pass's
                ' offsets and angle are added to the totals. Pass 1 reads dstBytes, so pass 0 must
                ' have copied its result there first.
                For alignPass As Integer = 0 To 1

                    Dim shiftX0 As Integer = 0
                    Dim shiftY0 As Integer = 0
                    Dim shiftX1 As Integer = 0
                    Dim shiftY1 As Integer = 0
                    Dim angleDiff As Double = 0

                    Dim searchBytes() As Byte
                    Dim searchRange As Integer

                    If alignPass <> 0 Then
                        '2回目は補正済み画像を狭い範囲で検索する
                        searchBytes = dstBytes
                        searchRange = 4
                        searchStep = 1
                    Else
                        searchBytes = srcBytes
                        searchRange = CInt(Microsoft.VisualBasic.Left(al_cboSchRange.Items(InspectionEngine.InspectionParamsList(wakuIdx).algn_schrange).ToString, 3))
                        searchStep = 8
                    End If

                    ' Both boxes are matched in the same image with the same range and step.
                    ' shiftX0/Y0 is the red box's offset and shiftX1/Y1 the aqua box's.
                    MatchTemplate(InspectionEngine.PatternImageBytes, searchBytes, imgWidth, searchRange, searchStep, _
                      InspectionEngine.InspectionParamsList(wakuIdx).rect0_l, InspectionEngine.InspectionParamsList(wakuIdx).rect0_t, InspectionEngine.InspectionParamsList(wakuIdx).rect0_r, _
                      InspectionEngine.InspectionParamsList(wakuIdx).rect0_b, shiftX0, shiftY0)

                    MatchTemplate(InspectionEngine.PatternImageBytes, searchBytes, imgWidth, searchRange, searchStep, _
                        InspectionEngine.InspectionParamsList(wakuIdx).rect1_l, InspectionEngine.InspectionParamsList(wakuIdx).rect1_t, InspectionEngine.InspectionParamsList(wakuIdx).rect1_r, _
                        InspectionEngine.InspectionParamsList(wakuIdx).rect1_b, shiftX1, shiftY1)

                    ' The totals accumulate across passes. For example, pass 0 finding +8 and pass
                    ' 1 finding -1 leaves AlignShiftX 7 higher than when the loop started.
                    AlignShiftX = AlignShiftX + shiftX0
                    AlignShiftY = AlignShiftY + shiftY0

                    Frame1OffsetX = Frame1OffsetX + shiftX1
                    Frame1OffsetY = Frame1OffsetY + shiftY1

                    Dim baseAngle As Double

                    ' baseAngle is the taught slope from rect0's top-left corner to rect1's. Equal
                    ' left edges mean a vertical line, which is set to pi/2 so that no division by
                    ' zero occurs. The / operator on Integers yields a Double.
                    If InspectionEngine.InspectionParamsList(wakuIdx).rect1_l - InspectionEngine.InspectionParamsList(wakuIdx).rect0_l = 0 Then
                        baseAngle = Math.PI / 2
                    Else
                        baseAngle = Math.Atan((InspectionEngine.InspectionParamsList(wakuIdx).rect1_t - InspectionEngine.InspectionParamsList(wakuIdx).rect0_t) / (InspectionEngine.InspectionParamsList(wakuIdx).rect1_l - InspectionEngine.InspectionParamsList(wakuIdx).rect0_l))
                    End If

                    Dim shiftedAngle As Double

                    ' shiftedAngle is the same slope after each box's found offset has been added
                    ' to its corner.
                    If InspectionEngine.InspectionParamsList(wakuIdx).rect1_l + shiftX1 - (InspectionEngine.InspectionParamsList(wakuIdx).rect0_l + shiftX0) = 0 Then
                        shiftedAngle = Math.PI / 2
                    Else
                        shiftedAngle = Math.Atan((InspectionEngine.InspectionParamsList(wakuIdx).rect1_t + shiftY1 - (InspectionEngine.InspectionParamsList(wakuIdx).rect0_t + shiftY0)) / (InspectionEngine.InspectionParamsList(wakuIdx).rect1_l + shiftX1 - (InspectionEngine.InspectionParamsList(wakuIdx).rect0_l + shiftX0)))
                    End If

                    ' The difference in degrees, negated. Example: rect0 at (100,100), rect1 at
                    ' (500,100), shiftY1 = 4 and the other shifts 0 give a base of 0, a shifted
                    ' slope of Atan(4/400) ≈ 0.573 degrees, and angleDiff ≈ -0.573.
                    angleDiff = -(shiftedAngle - baseAngle) * 180 / Math.PI

                    ' Atan lies in -90..90 degrees, so a near-vertical line can flip sign between
                    ' the two slopes; folding by 180 keeps the small real turn. Example: base 89
                    ' and shifted -89 give 178, which is folded to -2.
                    If angleDiff < -90 Then
                        angleDiff = 180 + angleDiff
                        'バグフィクス　　20110419
                    ElseIf angleDiff > 90 Then
                        angleDiff = angleDiff - 180
                    End If
                    RotationAngle = RotationAngle + angleDiff


                    ' Pass 0 builds dstBitmap from the untouched source, disposing any earlier
                    ' one. Pass 1 rotates that result again by the residual and disposes the
                    ' pass-0 bitmap only after the new one exists. Each call gets this pass's
                    ' red-box shift, this pass's angle, and rect0's taught top-left corner.
                    If alignPass = 0 Then

                        If Not IsNothing(dstBitmap) Then dstBitmap.Dispose()
                        dstBitmap = ImageProcessor.RotateBitmapAroundCenter(srcBitmap, shiftX0, shiftY0, angleDiff, _
                                    InspectionEngine.InspectionParamsList(wakuIdx).rect0_l, InspectionEngine.InspectionParamsList(wakuIdx).rect0_t, Color.Blue)

                    Else

                        Dim rotatedBitmap As Bitmap

                        rotatedBitmap = ImageProcessor.RotateBitmapAroundCenter(dstBitmap, shiftX0, shiftY0, angleDiff, _
                                        InspectionEngine.InspectionParamsList(wakuIdx).rect0_l, InspectionEngine.InspectionParamsList(wakuIdx).rect0_t, Color.Blue)
                        dstBitmap.Dispose()
                        dstBitmap = rotatedBitmap

                    End If

                    ' Allocated only on the first pass. Pass 1 overwrites the same array it has
                    ' just searched.
                    If dstBytes Is Nothing Then
                        ReDim dstBytes(imgWidth * imgHeight * 3 - 1)
                    End If

                    ImageProcessor.CopyBitmap24ToByteArray(dstBitmap, dstBytes)

                Next

                ' Returned after both passes, with RotationAngle holding the summed angle and
                ' AlignFlags holding 8 or 12.
                Return dstBytes


            ElseIf InspectionEngine.InspectionParamsList(wakuIdx).algn_waku_edge Then

                'エッジ検出による座標補正

                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_shift = False And InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_rot = False Then

                    '補正なし
                    Return srcBytes
                End If

                ' Edge mode: the old dstBitmap is released, and AlignBitmapByFrames builds a new
                ' one from the raw source. Corrections from earlier frames are therefore not
                ' chained here.
                If Not IsNothing(dstBitmap) Then dstBitmap.Dispose()

                dstBitmap = AlignBitmapByFrames(srcBitmap, srcBytes, wakuIdx, _
                             imgWidth, imgHeight)

                AlignFlags = 0

                '2016(3.0.1.26)
                If dstBytes Is Nothing Then
                    ReDim dstBytes(imgWidth * imgHeight * 3 - 1)
                End If
                ImageProcessor.CopyBitmap24ToByteArray(dstBitmap, dstBytes)

                ' Edge mode adds 1 for shift and 2 for rotation, so both options give 3.
                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_shift Then AlignFlags = AlignFlags + 1
                If InspectionEngine.InspectionParamsList(wakuIdx).ichiawase_rot Then AlignFlags = AlignFlags + 2

                Return dstBytes

            End If

        End If

    End Function

    ''' <summary>
    ''' Edge alignment of frame wakuIdx. The red strip (rect0, 20 px high) gives the x shift and
    ''' the aqua strip (rect1, 20 px wide) the y shift of the image against the master, each found
    ''' by FindBestMatchOffset. With rotation, the blue strip (rect2) gives a second y shift, and
    ''' the slope between the two strips gives the angle. The shifts and angle are left in
    ''' AlignShiftX, AlignShiftY and RotationAngle, and the corrected copy of srcBitmap is
    ''' returned with the uncovered area in blue.
    ''' </summary>
    Private Function AlignBitmapByFrames(ByVal srcBitmap As Bitmap, ByRef srcBytes() As Byte, ByVal wakuIdx As Integer, _
                ByVal imgWidth As Integer, ByVal imgHeight As Integer) As Bitmap
        Dim shiftY1, shiftY2 As Integer
        AlignShiftX = 0
        AlignShiftY = 0
        RotationAngle = 0
        With InspectionEngine.InspectionParamsList(wakuIdx)
            ' Computed even when shift is off, because the rotation branch needs the aqua strip's
            ' y offset as its first point.
            shiftY1 = FindBestMatchOffset(InspectionEngine.PatternImageBytes, srcBytes, imgWidth, imgHeight, .rect1_l, .rect1_t, .rect1_r - .rect1_l, .rect1_b - .rect1_t, 2)
            If .ichiawase_shift Then
                AlignShiftX = FindBestMatchOffset(InspectionEngine.PatternImageBytes, srcBytes, imgWidth, imgHeight, .rect0_l, .rect0_t, .rect0_r - .rect0_l, .rect0_b - .rect0_t, 0)
                AlignShiftY = shiftY1
            End If
            ' Strips one above the other give no slope, and the angle then stays 0.
            If .ichiawase_rot And .rect2_l <> .rect1_l Then
                shiftY2 = FindBestMatchOffset(InspectionEngine.PatternImageBytes, srcBytes, imgWidth, imgHeight, .rect2_l, .rect2_t, .rect2_r - .rect2_l, .rect2_b - .rect2_t, 2)
                ' Taught slope minus found slope, as in the pattern alignment.
                RotationAngle = -(Math.Atan((.rect2_t + shiftY2 - .rect1_t - shiftY1) / (.rect2_l - .rect1_l)) - Math.Atan((.rect2_t - .rect1_t) / (.rect2_l - .rect1_l))) * 180 / Math.PI
            End If
            ' The rotation is about rect1's top-left corner, the point the angle was measured
            ' from. With rotation off, the angle stays 0 and only the shift is applied.
            Return ImageProcessor.RotateBitmapAroundCenter(srcBitmap, AlignShiftX, AlignShiftY, RotationAngle, .rect1_l, .rect1_t, Color.Blue)
        End With
    End Function

    ''' <summary>
    ''' Builds a smaller image with one byte per pixel by taking every 2^shift-th pixel of every
    ''' 2^shift-th row, with no averaging. Example: 640 x 480 with shift 1 gives 320 x 240 and a
    ''' pitch of 2, so dst(x, y) = src(2x, 2y).
    ''' </summary>
    Private Sub DownsampleImage(ByRef srcBytes() As Byte, ByVal srcWidth As Integer, ByVal srcHeight As Integer, _
                                        ByRef dstBytes() As Byte, ByVal shift As Integer)

        Dim dstHeight As Integer
        Dim dstWidth As Integer
        Dim y As Integer
        Dim x As Integer
        Dim srcIdx As Integer
        Dim dstIdx As Integer
        Dim pitch As Integer


        ' With Option Strict Off, the Double quotient is rounded on assignment to Integer, half to
        ' even, so 641 / 2 = 320.5 becomes 320.
        dstWidth = srcWidth / (2 ^ shift)
        dstHeight = srcHeight / (2 ^ shift)

        ReDim dstBytes(dstWidth * dstHeight - 1)
        pitch = 2 ^ shift
        For y = 0 To dstHeight - 1
            For x = 0 To dstWidth - 1
                ' (x + srcWidth*y)*pitch expands to row y*pitch and column x*pitch of the source.
                srcIdx = (x + srcWidth * y) * pitch
                dstIdx = x + dstWidth * y
                dstBytes(dstIdx) = srcBytes(srcIdx)
            Next
        Next


    End Sub

    ''' <summary>
    ''' Votes on the angle difference between every pair of peak cells from the two point sets.
    ''' Returns AngleDiff of the first bin after sorting.
    ''' </summary>
    Private Function FindDominantAngle(ByVal pointsA() As Integer, ByVal widthA As Integer, ByVal heightA As Integer, ByVal pointsB() As Integer, ByVal widthB As Integer, ByVal heightB As Integer) As Integer
        ' ExtractPeakCells fills each one-element cell array and returns how many entries the
        ' loops below should read.
        Dim cellsA(0) As AlignmentData.AccumulatorCell
        Dim cellsB(0) As AlignmentData.AccumulatorCell
        Dim angleBins(360) As AlignmentData.AngleBin
        Dim countA As Integer
        Dim countB As Integer
        Dim idxA As Integer
        Dim idxB As Integer

        countA = ExtractPeakCells(0, pointsA, widthA, heightA, cellsA)
        countB = ExtractPeakCells(0, pointsB, widthB, heightB, cellsB)
        For idxA = 0 To countA - 1
            For idxB = 0 To countB - 1

                Dim angleDiff As Integer

                angleDiff = cellsB(idxB).AngleIndex - cellsA(idxA).AngleIndex
                ' The index is the difference plus 180, so differences of AngleIndex must lie in
                ' -180..180 to stay inside the 361 bins.
                angleBins(angleDiff + 180).AngleDiff = angleDiff
                angleBins(angleDiff + 180).Count += 1
            Next
        Next
        ' The order comes from AngleBin's own comparison, and reversing it puts the last bin in
        ' that order at index 0.
        Array.Sort(angleBins)
        Array.Reverse(angleBins)
        Return angleBins(0).AngleDiff
    End Function


    ''' <summary>
    ''' Votes on rotation and offset. The point arrays are flat x,y pairs. For each trial angle,
    ''' every model point is rotated about the origin and subtracted from every target point, and
    ''' the difference counts as a vote if it falls inside areaWidth x areaHeight. Cells with more
    ''' than half the top count are returned in matches, sorted by MatchedPoint's comparison and
    ''' reversed, and their number is the result. The result is -1, with a red status message, when
    ''' either array holds fewer than two values, that is, no point.
    ''' </summary>
    Private Function MatchPatternPoints(ByRef targetPoints() As Integer, ByRef modelPoints() As Integer, ByVal baseAngle As Integer, ByVal angleRange As Integer, ByVal angleStep As Integer, ByVal areaWidth As Integer, ByVal areaHeight As Integer, ByRef matches() As AlignmentData.MatchedPoint) As Integer

        'pattern_matching_routine

        If targetPoints.Length < 2 Then

            SetLblStatus("No image found in the inspection frame.", Color.Red)

            Return -1
        End If

        If modelPoints.Length < 2 Then

            SetLblStatus( _
                "Alignment rectangle (blue) is not properly set.  No model image found in the blue rectangle.", _
                Color.Red)

            Return -1

        End If

        Dim angleCount As Integer = 0
        Dim angles() As Integer
        Dim stepNo As Integer

        ' The trial angles are baseAngle, then rising by angleStep up to +angleRange, then falling
        ' the same way. Example: base 0, range 10, step 5 gives 0, 5, 10, -5, -10. angleStep must
        ' be above zero, or with a non-negative range the first loop does not end.
        ReDim Preserve angles(0)
        angles(0) = baseAngle

        '検索角度
        stepNo = 1
        Do While stepNo * angleStep <= angleRange

            angleCount += 1
            ReDim Preserve angles(angleCount)
            angles(angleCount) = baseAngle + stepNo * angleStep

            stepNo += 1
        Loop

        stepNo = -1
        Do While stepNo * angleStep >= -angleRange

            angleCount += 1
            ReDim Preserve angles(angleCount)
            angles(angleCount) = baseAngle + stepNo * angleStep

            stepNo -= 1
        Loop

        ' One cell per offset and angle, so a 100 x 50 area with 5 angles gives 25,000 cells.
        Dim votes(areaWidth * areaHeight * angles.Length - 1) As AlignmentData.MatchedPoint

        Dim angleIdx As Integer  '角度の検索
        Dim targetIdx As Integer
        Dim sinA As Double
        Dim cosA As Double
        Dim modelIdx As Integer
        Dim dx As Integer
        Dim dy As Integer
        Dim cellIdx As Integer

        For angleIdx = 0 To angles.Length - 1

            sinA = Math.Sin(angles(angleIdx) * Math.PI / 180)
            cosA = Math.Cos(angles(angleIdx) * Math.PI / 180)

            For targetIdx = 0 To targetPoints.Length / 2 - 1
                For modelIdx = 0 To modelPoints.Length / 2 - 1

                    ' The model point is rotated by the trial angle with the standard rotation
                    ' matrix and rounded by CInt, then subtracted from the target point.
                    dx = targetPoints(2 * targetIdx) - CInt(cosA * modelPoints(2 * modelIdx) - sinA * modelPoints(2 * modelIdx + 1))
                    dy = targetPoints(2 * targetIdx + 1) - CInt(sinA * modelPoints(2 * modelIdx) + cosA * modelPoints(2 * modelIdx + 1))

                    If (dx >= 0) And (dx < areaWidth) Then
                        If (dy >= 0) And (dy < areaHeight) Then

                            ' The cells are laid out as dx + dy*areaWidth, stacked one area-sized
                            ' block per angle index.
                            cellIdx = dx + dy * areaWidth + angleIdx * areaHeight * areaWidth
                            ' Every vote into a cell carries the same dx, dy and angle, so
                            ' rewriting them only labels the cell.
                            votes(cellIdx).OffsetX = dx

                            votes(cellIdx).OffsetY = dy
                            votes(cellIdx).Angle = angles(angleIdx)

                            votes(cellIdx).Votes += 1

                        End If
                    End If
                Next

            Next

        Next

        'votes.Votes '点数

        Dim maxVotes As Integer = 0
        Dim i As Integer

        For i = 0 To UBound(votes)
            If maxVotes < votes(i).Votes Then
                maxVotes = votes(i).Votes
            End If
        Next

        Dim threshold As Integer

        ' Assigning to an Integer rounds half to even. A maxVotes of 7 gives 3.5 -> 4, so cells
        ' need 5 or more votes; 5 gives 2.5 -> 2, so cells need 3. With no votes at all the
        ' threshold is 0, nothing is kept and the result is 0.
        threshold = maxVotes / 2


        Dim hitCount As Integer

        hitCount = 0

        For i = 0 To UBound(votes)
            If votes(i).Votes > threshold Then
                hitCount += 1
            End If
        Next

        Dim hits() As AlignmentData.MatchedPoint

        ReDim hits(0 To hitCount - 1)

        Dim hitIdx As Integer = 0

        For i = 0 To UBound(votes)
            If votes(i).Votes > threshold Then
                hits(hitIdx) = votes(i)
                hitIdx += 1
            End If

        Next

        ' votes is reused to hold only the hits before they are sorted.
        ReDim votes(0 To hitCount - 1)
        Array.Copy(hits, votes, hitCount)

        Array.Sort(votes)
        Array.Reverse(votes)

        ReDim matches(0 To votes.Length - 1)

        For i = 0 To votes.Length - 1
            matches(i).OffsetX = votes(i).OffsetX
            matches(i).OffsetY = votes(i).OffsetY
            matches(i).Angle = votes(i).Angle
            matches(i).Votes = votes(i).Votes

        Next

        Return votes.Length
    End Function
    ''' <summary>
    ''' Hue is in degrees from 0 to under 360, saturation is 0..1, and value equals the largest
    ''' channel, 0..255. Example: (255, 128, 0) gives max 255, min 0 and delta 255; red is the max,
    ''' so hue = (128-0)/255*60 ≈ 30.1, with saturation 1 and value 255. Grays, black included, have
    ''' delta 0 and get hue 0 and saturation 0, which also avoids dividing by a max of 0.
    ''' </summary>
    Private Sub RgbToHsv(ByVal r As Byte, ByVal g As Byte, ByVal b As Byte, ByRef hue As Double, ByRef saturation As Double, ByRef value As Double)


        Dim delta As Double
        Dim maxValue As Double
        Dim minValue As Double

        minValue = Math.Min(Math.Min(r, g), b)
        maxValue = Math.Max(Math.Max(r, g), b)
        value = maxValue

        delta = maxValue - minValue

        If delta <> 0 Then
            saturation = delta / maxValue

            If r = maxValue Then
                ' CInt turns the Byte subtraction into Integer arithmetic, so a negative
                ' difference such as g < b is allowed.
                hue = (CInt(g) - b) / delta
            ElseIf g = maxValue Then
                hue = 2 + (CInt(b) - r) / delta
            Else
                hue = 4 + (CInt(r) - g) / delta
            End If

            hue = hue * 60

            If hue < 0 Then
                hue = hue + 360
            End If
        Else
            saturation = 0
            hue = 0

        End If

    End Sub

    ''' <summary>
    ''' True when angle lies strictly within tolerance of center on a 0..360 circle, wrapping past 0
    ''' or 360. Otherwise the function ends without a Return and yields False. Example: center 10
    ''' with tolerance 20 accepts above 350 or below 30; center 350 with tolerance 20 accepts above
    ''' 330 or below 10.
    ''' </summary>
    Private Function IsAngleInRange(ByVal center As Double, ByVal angle As Double, ByVal tolerance As Double) As Boolean

        If center - tolerance < 0 Then
            If angle > center - tolerance + 360 Or angle < center + tolerance Then

                Return True
            End If
        Else
            If center + tolerance > 360 Then

                If angle > center - tolerance Or angle < center + tolerance - 360 Then

                    Return True
                End If
            Else
                If angle > center - tolerance And angle < center + tolerance Then
                    Return True
                End If
            End If
        End If


    End Function

#Region "Dimensional Parameter setting"


    ''' <summary>
    ''' The difference box can be used only while difference calculation is checked.
    ''' </summary>
    Private Sub da_chkCalcDiff_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles da_chkCalcDiff.CheckedChanged

        da_NudMinus.Enabled = da_chkCalcDiff.Checked

    End Sub

    ''' <summary>
    ''' Checking cross-line calculation enables both X and Y judgement. Unchecking it reads the
    ''' second character of the current frame's da_itemname, with the frame number taken 1-based
    ''' from nudKensaWakuBangou, and clears and disables the axes it does not use: x disables Y, y
    ''' disables X, - disables both, and any other character changes nothing. A name shorter than
    ''' two characters makes Substring throw.
    ''' </summary>
    Private Sub da_chkCalcCross_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles da_chkCalcCross.CheckedChanged
        da_NudCrossLine.Enabled = da_chkCalcCross.Checked

        If da_chkCalcCross.Checked = True Then
            da_chkJudgX.Enabled = True
            da_chkJudgY.Enabled = True

            Exit Sub
        End If
        Dim _index As Integer = nudKensaWakuBangou.Value - 1
        Dim xytemp As String = InspectionEngine.InspectionParamsList(_index).da_itemname.Substring(1, 1)
        If xytemp = "x" Then
            da_chkJudgY.Checked = False
            da_chkJudgY.Enabled = False
        ElseIf xytemp = "y" Then
            da_chkJudgX.Checked = False
            da_chkJudgX.Enabled = False
        ElseIf xytemp = "-" Then
            da_chkJudgY.Checked = False
            da_chkJudgY.Enabled = False
            da_chkJudgX.Checked = False
            da_chkJudgX.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Each judgement check box enables its own out-of-range option and its low and high limit
    ''' boxes.
    ''' </summary>
    Private Sub da_chkJudgA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles da_chkJudgA.CheckedChanged
        da_chkOutRangeA.Enabled = da_chkJudgA.Checked
        da_txtRangeAL.Enabled = da_chkJudgA.Checked
        da_txtRangeAH.Enabled = da_chkJudgA.Checked
    End Sub
    Private Sub da_chkJudgX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles da_chkJudgX.CheckedChanged
        da_chkOutRangeX.Enabled = da_chkJudgX.Checked
        da_txtRangeXL.Enabled = da_chkJudgX.Checked
        da_txtRangeXH.Enabled = da_chkJudgX.Checked
    End Sub
    Private Sub da_chkJudgY_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles da_chkJudgY.CheckedChanged
        da_chkOutRangeY.Enabled = da_chkJudgY.Checked
        da_txtRangeYL.Enabled = da_chkJudgY.Checked
        da_txtRangeYH.Enabled = da_chkJudgY.Checked
    End Sub

    ''' <summary>
    ''' One handler serves three buttons on different panels. It fills the shared frmSunpouHenkan
    ''' default instance from the sender's panel and shows it modally. Afterwards it converts a
    ''' calibration label's text to Single and stores it as the selected frame's da_lencalib; a
    ''' non-numeric label makes CType throw. Clearing the local reference at the end does not close
    ''' or dispose the default instance.
    ''' </summary>
    Private Sub kb_btnSunpouHenkan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles da_btnSunpouHenkan.Click, pr_btnSunpouHenkan.Click, kb_btnSunpouHenkan.Click

        Dim f3ShuseiUpdateNew As frmSunpouHenkan = My.Forms.frmSunpouHenkan '2004/06/21
        If sender Is da_btnSunpouHenkan Then
            '検出モードならば
            f3ShuseiUpdateNew.da_rdoCorrectDim.Enabled = True '2004.06.26
            f3ShuseiUpdateNew.da_lblSunpouHenkan.Text = da_lblSunpouHenkan.Text
            f3ShuseiUpdateNew.da_txtCorrectDim.Text = My.Forms.frmSunpouHenkan.ParseMeasuredLength(da_lblResult2).ToString
            f3ShuseiUpdateNew.da_txtChokusetsu.Text = da_lblSunpouHenkan.Text '2005/07/09
            f3ShuseiUpdateNew.lblWidthX.Visible = False
            f3ShuseiUpdateNew.ShowDialog()
            InspectionEngine.InspectionParamsList(SelectedFrameIndex).da_lencalib = CType(da_lblSunpouHenkan.Text, Single)

        ElseIf sender Is pr_btnSunpouHenkan Then

            'プロファイルならば
            '2004.06.26
            f3ShuseiUpdateNew.da_rdoCorrectDim.Enabled = True
            f3ShuseiUpdateNew.da_lblSunpouHenkan.Text = pr_lblSunpouHenkan.Text
            f3ShuseiUpdateNew.da_txtCorrectDim.Text = pr_lblM_widthX.Text

            f3ShuseiUpdateNew.da_txtChokusetsu.Text = pr_lblSunpouHenkan.Text

            f3ShuseiUpdateNew.lblWidthX.Visible = True
            f3ShuseiUpdateNew.ShowDialog()

            InspectionEngine.InspectionParamsList(SelectedFrameIndex).da_lencalib = CType(pr_lblSunpouHenkan.Text, Single)

        Else

            '2005/01/10 上の条件は kb_pbSunpouHenkanにしないと、
            'キーイメージのボタンを押した場合、キーイメージのパラメータをセットしてしまう
            f3ShuseiUpdateNew.da_rdoCorrectDim.Enabled = False '2004.06.26
            ' Key-image branch: the correct-dimension option is disabled and the direct option
            ' checked, with an empty correct-dimension field.
            f3ShuseiUpdateNew.da_rdoChokusetsu.Checked = True '2004.06.29
            f3ShuseiUpdateNew.da_lblSunpouHenkan.Text = kb_lblSunpouHenkan.Text
            f3ShuseiUpdateNew.da_txtCorrectDim.Text = ""
            f3ShuseiUpdateNew.da_txtChokusetsu.Text = kb_lblSunpouHenkan.Text '2005/07/09
            f3ShuseiUpdateNew.lblWidthX.Visible = False
            f3ShuseiUpdateNew.ShowDialog()

            InspectionEngine.InspectionParamsList(SelectedFrameIndex).da_lencalib = CType(da_lblSunpouHenkan.Text, Single)

        End If

        f3ShuseiUpdateNew = Nothing

    End Sub

    ''' <summary>
    ''' Both alignment check boxes, like the alignment-mode tab and radio buttons below, only
    ''' refresh the alignment display through UpdateAlignmentVisibility, passing this form and the
    ''' external alignment form.
    ''' </summary>
    Private Sub Chk_AlnTL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_AlnTL.CheckedChanged
        InspectionEngine.UpdateAlignmentVisibility(Me, My.Forms.frmExtAlignment)
    End Sub

    Private Sub Chk_AlnRot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_AlnRot.CheckedChanged
        InspectionEngine.UpdateAlignmentVisibility(Me, My.Forms.frmExtAlignment)
    End Sub

    ''' <summary>
    ''' The alignment mode (auto tab: automatic, none, previous frame; manual tab: pattern, edge)
    ''' enables the search range and, in master view, shows the alignment boxes the mode uses.
    ''' </summary>
    Private Sub al_TabAlgnMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        al_TabAlgnMode.SelectedIndexChanged, al_rdoOmakase.CheckedChanged, al_rdoNoAlgn.CheckedChanged, _
        al_rdoMaewakuTekiyou.CheckedChanged, al_rdoPattern.CheckedChanged, al_rdoEdge.CheckedChanged
        InspectionEngine.UpdateAlignmentVisibility(Me, My.Forms.frmExtAlignment)
    End Sub

#End Region

    ''' <summary>
    ''' Runs on a change of either tab control. The ellipse mask controls are enabled only for
    ''' colour comparison, the KizuButsu page, or the profile page with its beam or Keisuu sub-page,
    ''' and only if license flag bit &amp;H4 is set. If the page qualifies but the bit is clear,
    ''' they keep their previous state; any other page clears and disables them.
    ''' </summary>
    Private Sub tabMeasMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        tabMeasMode.SelectedIndexChanged, pr_tabProfItemSelect.SelectedIndexChanged


        If tabMeasMode.SelectedTab.Equals(tabpageColorCompare) Or _
            tabMeasMode.SelectedTab.Equals(tabpageKizuButsu) Or _
            (tabMeasMode.SelectedTab.Equals(tabpageProfile) And _
            (pr_tabProfItemSelect.SelectedTab.Equals(pr_tabpage_beamProf) Or _
            pr_tabProfItemSelect.SelectedTab.Equals(pr_tabpage_Keisuu))) _
            Then

            If (My.Forms.LicenseForm.GetFlags() And &H4UL) Then

                chkEllipse.Enabled = True
                nudEllipsePerc.Enabled = True
                pr_grbMask.Enabled = True

            End If

        Else

            chkEllipse.Checked = False
            chkEllipse.Enabled = False
            nudEllipsePerc.Enabled = False
            pr_grbMask.Enabled = False

        End If

        ' The current frame, taken 1-based from the number box, is then marked alignment-enabled,
        ' and the overlay, frame rectangles and alignment boxes are redrawn.
        InspectionEngine.InspectionParamsList(CInt(nudKensaWakuBangou.Value) - 1).AlignmentEnabled = True
        Call UpdateMeasureOverlay(True)

        If chkDispAllWaku.Checked = True Then
            DrawWakuRectangles(True, Nothing, False, False)
        End If

        InspectionEngine.UpdateAlignmentVisibility(Me, My.Forms.frmExtAlignment)

    End Sub

    ''' <summary>
    ''' Validating handler for the three lower-limit boxes; any sender other than the X or A box is
    ''' treated as the Y box. A non-numeric or empty entry shows a message and sets e.Cancel, which
    ''' keeps focus in that box.
    ''' </summary>
    Private Sub ValidateRangeLowInput(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles da_txtRangeYL.Validating, da_txtRangeXL.Validating, da_txtRangeAL.Validating

        If sender.Equals(da_txtRangeXL) Then


            If Not (IsNumeric(da_txtRangeXL.Text)) Then

                MsgBox(Lang.LoadedSentences.VI167, MsgBoxStyle.Information)

                da_txtRangeXL.SelectionStart = 0
                ' The selection length of 10 selects up to the first ten characters
                ' are selected for retyping.
                da_txtRangeXL.SelectionLength = 10
                e.Cancel = True
            End If

        ElseIf sender.Equals(da_txtRangeAL) Then
            If Not (IsNumeric(da_txtRangeAL.Text)) Then
                MsgBox(Lang.LoadedSentences.VI167, MsgBoxStyle.Information)

                da_txtRangeAL.SelectionStart = 0
                da_txtRangeAL.SelectionLength = 10
                e.Cancel = True
            End If

        Else
            If Not (IsNumeric(da_txtRangeYL.Text)) Then
                MsgBox(Lang.LoadedSentences.VI167, MsgBoxStyle.Information)

                da_txtRangeYL.SelectionStart = 0
                da_txtRangeYL.SelectionLength = 10
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The same check for the three upper-limit boxes, with the same fallback to the Y box.
    ''' </summary>
    Private Sub ValidateRangeHighInput(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles da_txtRangeYH.Validating, da_txtRangeXH.Validating, da_txtRangeAH.Validating

        If sender.Equals(da_txtRangeXH) Then
            If Not (IsNumeric(da_txtRangeXH.Text)) Then

                MsgBox(Lang.LoadedSentences.VI167, MsgBoxStyle.Information)

                da_txtRangeXH.SelectionStart = 0
                da_txtRangeXH.SelectionLength = 10
                e.Cancel = True
            End If
        ElseIf sender.Equals(da_txtRangeAH) Then
            If Not (IsNumeric(da_txtRangeAH.Text)) Then
                MsgBox(Lang.LoadedSentences.VI167, MsgBoxStyle.Information)

                da_txtRangeAH.SelectionStart = 0
                da_txtRangeAH.SelectionLength = 10
                e.Cancel = True
            End If
        Else

            If Not (IsNumeric(da_txtRangeYH.Text)) Then
                MsgBox(Lang.LoadedSentences.VI167, MsgBoxStyle.Information)

                da_txtRangeYH.SelectionStart = 0
                da_txtRangeYH.SelectionLength = 10
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Relabels and recolours the three channel controls for RGB; the HSV handler below does the
    ''' same for HSV.
    ''' </summary>
    Private Sub rdoRGB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoRGB.CheckedChanged

        If rdoRGB.Checked = True Then
            lblR.Text = Lang.LoadedSentences.VI169
            lblG.Text = Lang.LoadedSentences.VI170
            lblB.Text = Lang.LoadedSentences.VI171
            nudTrk_r.BackColor = Color.Red
            nudTrk_g.BackColor = Color.Lime
            nudTrk_b.BackColor = Color.Blue
        End If

    End Sub


    Private Sub rdoHSV_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoHSV.CheckedChanged

        If rdoHSV.Checked = True Then

            lblR.Text = Lang.LoadedSentences.VI172
            lblG.Text = Lang.LoadedSentences.VI173
            lblB.Text = Lang.LoadedSentences.VI174

            nudTrk_r.BackColor = Color.Magenta
            nudTrk_g.BackColor = Color.Aqua
            nudTrk_b.BackColor = Color.Gray

        End If
    End Sub

    ''' <summary>
    ''' HSV entry is allowed only when all channels are targeted. Picking a single channel forces
    ''' RGB, and if that changes the check, rdoRGB_CheckedChanged runs and relabels the controls.
    ''' </summary>
    Private Sub Rdo_TgtR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        Rdo_TgtAll.CheckedChanged, Rdo_TgtB.CheckedChanged, Rdo_TgtG.CheckedChanged, Rdo_TgtR.CheckedChanged
        If Rdo_TgtAll.Checked Then
            rdoHSV.Enabled = True
        Else
            rdoHSV.Enabled = False
            rdoRGB.Checked = True
        End If

    End Sub

End Class
