' Holds the measurement maths and display updates for the main form. ComputeFilteredMean pairs two
' point arrays into midpoints along one axis and averages them after dropping flagged, off-window
' and outlying samples. EstimateAngle and ExtractPeakCells run a Hough-style vote over points to
' find the strongest line as an angle in degrees and a signed offset from the image centre.
' ComputeLineIntersection and ComputePointToLineDistance give plain line geometry.
' UpdateRangeColors and UpdateJudgBlobColor colour text boxes by comparing current results with
' the entered limits, and the Validating and CheckedChanged handlers re-run that colouring when a
' limit or an inversion option changes.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '２組の座標の中点を求め、範囲外と外れ値を除いた平均を返す
    Friend Function ComputeFilteredMean(ByVal axis As Integer, ByVal rangeStart As Integer, ByVal rangeEnd As Integer, ByVal points1() As Point, ByVal flags1() As Integer, ByVal points2() As Point, ByVal flags2() As Integer, ByRef midPoints() As Point, ByRef states() As Integer) As Double
        '座標がない時
        ComputeFilteredMean = -99999
        ' The value -99999 is returned here when there are no points, later when no usable sample
        ' remains, and when the outlier pass keeps none, so callers must test for it.
        If points1.Length < 1 Then Return ComputeFilteredMean
        ' points2, flags1 and flags2 are indexed by points1's length, so they must be at least
        ' that long.
        ReDim states(points1.Length - 1)
        Dim values1(points1.Length - 1) As Integer
        Dim values2(points1.Length - 1) As Integer
        Dim i As Integer
        ' Axis 3 averages X coordinates; any other value averages Y.
        If axis = 3 Then
            For i = 0 To points1.Length - 1 : values1(i) = points1(i).X : values2(i) = points2(i).X : Next i
        Else
            For i = 0 To points1.Length - 1 : values1(i) = points1(i).Y : values2(i) = points2(i).Y : Next i
        End If
        Dim centers(points1.Length - 1) As Double
        For i = 0 To points1.Length - 1
            ' A negative coordinate on either side marks a missing point; its centre becomes -1,
            ' which the later >= 0 and > 0 tests exclude.
            If values1(i) < 0 Or values2(i) < 0 Then
                centers(i) = -1
            Else
                centers(i) = (values1(i) + values2(i)) / 2.0#
            End If
        Next i
        ' The state codes are 0 for usable, 1 when either flag array marks the sample, 2 when the
        ' index is outside the window (this overrides 1), and 3 for an outlier.
        ReDim states(points1.Length - 1)
        For i = 0 To points1.Length - 1
            If flags1(i) <> 0 Or flags2(i) <> 0 Then states(i) = 1
        Next i
        Dim middle As Double = (rangeStart + rangeEnd) / 2.0#
        ' The window keeps the middle 1/√2 of the range. For example, 0..100 gives middle 50 and
        ' half-width 50/1.414 = 35.36, so indexes 14.64..85.36 stay in.
        Dim lowerLimit As Double = middle - (rangeEnd - rangeStart) / 2.0# / Math.Sqrt(2.0#)
        Dim upperLimit As Double = middle + (rangeEnd - rangeStart) / 2.0# / Math.Sqrt(2.0#)
        ' midPoints holds Integer Points, so each centre is rounded and -1 stays -1; the other
        ' coordinate is the sample index.
        ReDim midPoints(points1.Length - 1)
        If axis = 3 Then
            For i = 0 To points1.Length - 1
                midPoints(i).X = centers(i)
                midPoints(i).Y = i
            Next i
        Else
            For i = 0 To points1.Length - 1
                midPoints(i).X = i
                midPoints(i).Y = centers(i)
            Next i
        End If
        ReDim Preserve states(points1.Length - 1)
        For i = 0 To points1.Length - 1
            ' This compares the sample index i, not its coordinate, so the window selects which
            ' positions along the array take part.
            If i < lowerLimit Or i > upperLimit Then states(i) = 2
        Next i
        Dim count As Integer = 0
        For i = 0 To points1.Length - 1
            If centers(i) >= 0 And states(i) = 0 Then count += 1
        Next i
        If count < 1 Then Return ComputeFilteredMean
        Dim samples(count - 1) As Double
        count = 0
        For i = 0 To points1.Length - 1
            ' Only state-0 samples with a present midpoint fill the array that is sorted for the
            ' median.
            If centers(i) > 0 And states(i) = 0 Then samples(count) = centers(i) : count += 1
        Next i
        Array.Sort(samples)
        ' The Double index is rounded to an Integer. For example, 5 samples give 2.5, which
        ' becomes index 2, the true middle.
        Dim median As Double = samples(samples.Length / 2.0#)
        Dim total As Double = 0
        total = 0
        For i = 0 To samples.Length - 1
            total = total + samples(i)
        Next i
        Dim average As Double = total / samples.Length
        total = 0
        For i = 0 To samples.Length - 1
            total = total + ((samples(i) - average) ^ 2.0#)
        Next i
        ' Dividing by N gives the population variance, not the sample variance.
        Dim variance As Double = total / samples.Length
        Dim stdDev As Double = Math.Sqrt(variance)
        total = 0
        count = 0
        For i = 0 To points1.Length - 1
            If centers(i) > 0 And states(i) = 0 Then
                ' Samples more than two standard deviations from the median become state 3. For
                ' example, median 50 and stdDev 3 accept 44..56, and only accepted samples enter
                ' the returned mean.
                If centers(i) < median - 2 * stdDev Or centers(i) > median + 2 * stdDev Then
                    states(i) = 3
                Else
                    total = total + centers(i)
                    count += 1
                End If
            End If
        Next i
        If count > 0 Then
            Return total / count
        Else
            Return ComputeFilteredMean
        End If
    End Function
    ''' <summary>
    ''' Colours each judged X, Y and angle limit pair pink or normal from the current frame's
    ''' result, and leaves unjudged pairs in the window colour.
    ''' </summary>
    Friend Sub UpdateRangeColors()
        If Not Visible Then Exit Sub
        ' The spinner is 1-based and the results array is 0-based.
        Dim index As Integer = CInt(nudKensaWakuBangou.Value) - 1
        Dim inRange As Boolean
        ' Any exception, such as a non-numeric limit or an index past the results, ends the update
        ' silently and leaves the remaining boxes with their previous colours.
        Try
            ' values(0), values(1) and values(2) are judged against the X, Y and angle limits.
            ' inRange includes both ends.
            If da_chkJudgX.Checked Then
                If InspectionEngine.InspectionResults(index).values(0) >= CSng(da_txtRangeXL.Text) And InspectionEngine.InspectionResults(index).values(0) <= CSng(da_txtRangeXH.Text) Then
                    inRange = True
                Else
                    inRange = False
                End If
                ' With the out-range option off, an out-of-range value turns the limits pink. With
                ' it on, the test is inverted and an in-range value turns them pink.
                If Not da_chkOutRangeX.Checked Then
                    If Not inRange Then
                        da_txtRangeXL.BackColor = Color.Pink
                        da_txtRangeXH.BackColor = Color.Pink
                    Else
                        da_txtRangeXL.BackColor = SystemColors.Window
                        da_txtRangeXH.BackColor = SystemColors.Window
                    End If
                Else
                    If inRange Then
                        da_txtRangeXL.BackColor = Color.Pink
                        da_txtRangeXH.BackColor = Color.Pink
                    Else
                        da_txtRangeXL.BackColor = SystemColors.Window
                        da_txtRangeXH.BackColor = SystemColors.Window
                    End If
                End If
            Else
                da_txtRangeXL.BackColor = SystemColors.Window
                da_txtRangeXH.BackColor = SystemColors.Window
            End If
            If da_chkJudgY.Checked Then
                If InspectionEngine.InspectionResults(index).values(1) >= CSng(da_txtRangeYL.Text) And InspectionEngine.InspectionResults(index).values(1) <= CSng(da_txtRangeYH.Text) Then
                    inRange = True
                Else
                    inRange = False
                End If
                If Not da_chkOutRangeY.Checked Then
                    If Not inRange Then
                        da_txtRangeYL.BackColor = Color.Pink
                        da_txtRangeYH.BackColor = Color.Pink
                    Else
                        da_txtRangeYL.BackColor = SystemColors.Window
                        da_txtRangeYH.BackColor = SystemColors.Window
                    End If
                Else
                    If inRange Then
                        da_txtRangeYL.BackColor = Color.Pink
                        da_txtRangeYH.BackColor = Color.Pink
                    Else
                        da_txtRangeYL.BackColor = SystemColors.Window
                        da_txtRangeYH.BackColor = SystemColors.Window
                    End If
                End If
            Else
                da_txtRangeYL.BackColor = SystemColors.Window
                da_txtRangeYH.BackColor = SystemColors.Window
            End If
            If da_chkJudgA.Checked Then
                If InspectionEngine.InspectionResults(index).values(2) >= CSng(da_txtRangeAL.Text) And InspectionEngine.InspectionResults(index).values(2) <= CSng(da_txtRangeAH.Text) Then
                    inRange = True
                Else
                    inRange = False
                End If
                If Not da_chkOutRangeA.Checked Then
                    If Not inRange Then
                        da_txtRangeAL.BackColor = Color.Pink
                        da_txtRangeAH.BackColor = Color.Pink
                    Else
                        da_txtRangeAL.BackColor = SystemColors.Window
                        da_txtRangeAH.BackColor = SystemColors.Window
                    End If
                Else
                    If inRange Then
                        da_txtRangeAL.BackColor = Color.Pink
                        da_txtRangeAH.BackColor = Color.Pink
                    Else
                        da_txtRangeAL.BackColor = SystemColors.Window
                        da_txtRangeAH.BackColor = SystemColors.Window
                    End If
                End If
            Else
                da_txtRangeAL.BackColor = SystemColors.Window
                da_txtRangeAH.BackColor = SystemColors.Window
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Colours the shown blob count as the inspection does: sky blue inside the OK count range,
    ''' pink outside it, and the default colour for -1, which means blob analysis is off.
    ''' </summary>
    Friend Sub UpdateJudgBlobColor()
        ' Val reads only the leading number, so blank text gives 0 and is judged against the OK
        ' range instead of being treated as off.
        Dim count As Integer = CInt(Val(txtJudgBlobCnt.Text))
        If count < 0 Then
            txtJudgBlobCnt.BackColor = SystemColors.ControlLightLight
        ElseIf count > nudOkCountMax.Value Or count < nudOkCountMin.Value Then
            txtJudgBlobCnt.BackColor = Color.Pink
        Else
            txtJudgBlobCnt.BackColor = Color.SkyBlue
        End If
    End Sub
    ''' <summary>
    ''' Rejects non-numeric limit text. Setting e.Cancel keeps focus in the box until the text
    ''' parses, and only valid edits repaint the colours.
    ''' </summary>
    Private Sub ValidateNumericInput(ByVal sender As Object, ByVal e As CancelEventArgs) Handles da_txtRangeYH.Validating, da_txtRangeYL.Validating, da_txtRangeXH.Validating, da_txtRangeXL.Validating, da_txtRangeAL.Validating, da_txtRangeAH.Validating
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            MsgBox("Invalid input", MsgBoxStyle.Exclamation)
            e.Cancel = True
            Exit Sub
        End If
        UpdateRangeColors()
    End Sub

    Private Sub da_chkOutRangeA_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles da_chkOutRangeY.CheckedChanged, da_chkOutRangeX.CheckedChanged, da_chkOutRangeA.CheckedChanged
        ' The colours are refreshed only once results exist, because UpdateRangeColors indexes
        ' into them.
        If IsNothing(InspectionEngine.InspectionResults) = False Then
            UpdateRangeColors()
        End If

    End Sub
    '２本の軸線の交点を算出する
    Private Function ComputeLineIntersection(ByVal x1 As Single, ByVal y1 As Single, ByVal angle1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal angle2 As Single) As PointF
        'x1　マーク１中心　Ｘ座標
        'y1　マーク１中心　Ｙ座標
        'angle1　(x1,y1)を通る軸線の傾き（度）
        'x2　マーク２中心　Ｘ座標
        'y2　マーク２中心　Ｙ座標
        'angle2　(x2,y2)を通る軸線の傾き（度）
        Dim pointtmp As PointF
        pointtmp = New PointF
        ' The negative factor flips the angle's sign. Each line is y = yi + tan(-angle)·(x - xi),
        ' so a positive angle gives a negative slope in these coordinates.
        Dim toRadian As Double = Math.PI / -180
        ' Only exactly equal angles count as parallel. In that case the intersection is returned
        ' as (-1, -1).
        If angle1 = angle2 Then      '軸線が平行
            With pointtmp
                .X = -1   '軸線計算できず
                .Y = -1
            End With
            'error:軸線計算できず
            ComputeLineIntersection = pointtmp
            Exit Function
        Else
            ' A 90-degree line is vertical, so x is fixed at its point and y comes from the other
            ' line's equation.
            If angle1 = 90 Then      '軸線が垂直（Ｙ軸に平行：angle1 = 90)
                With pointtmp
                    .X = x1
                    .Y = (x1 - x2) * Math.Tan(angle2 * toRadian) + y2
                End With
                ComputeLineIntersection = pointtmp
                Exit Function
            ElseIf angle2 = 90 Then  '軸線が垂直（Ｙ軸に平行：angle2 = 90)
                With pointtmp
                    .X = x2
                    .Y = (x2 - x1) * Math.Tan(angle1 * toRadian) + y1
                End With
                ComputeLineIntersection = pointtmp
                Exit Function
            Else
                With pointtmp
                    ' This solves y1 + m1(x - x1) = y2 + m2(x - x2). For example, angle 0 through
                    ' (0,0) and angle 45 through (10,10) give m1 = 0 and m2 = -1, so the
                    ' intersection is (20, 0).
                    .X = (y1 - y2 - x1 * Math.Tan(angle1 * toRadian) + x2 * Math.Tan(angle2 * toRadian)) / (Math.Tan(angle2 * toRadian) - Math.Tan(angle1 * toRadian))
                    .Y = ((y1 - y2) + (x2 - x1) * Math.Tan(angle2 * toRadian)) / (Math.Tan(angle2 * toRadian) - Math.Tan(angle1 * toRadian)) * Math.Tan(angle1 * toRadian) + y1
                End With
                ComputeLineIntersection = pointtmp
                Exit Function
            End If
        End If
    End Function
    '（座標１X軸,座標１Ｙ軸,座標２Xと座標３X軸,座標２ｙと座標３Y軸で作られる直線 )の間の距離を求める
    Private Function ComputePointToLineDistance(ByVal pointX As Double, ByVal pointY As Double, ByVal lineX1 As Double, ByVal lineY1 As Double, ByVal lineX2 As Double, ByVal lineY2 As Double) As Double
        '直線の式は Y = A x + B
        'ただしY座標とX座標が逆の場合　X = A Y + B の場合があることに注意
        Dim dist_A As Double         'A
        Dim dist_B As Double        'B
        ' Equal X values, including identical endpoints, are treated as a vertical line, and the
        ' distance is then the horizontal gap.
        If (lineX2 - lineX1) = 0 Then 'X = B
            ComputePointToLineDistance = Math.Abs(lineX1 - pointX)
        Else
            ' The line y = A·x + B is fitted through both endpoints.
            dist_A = (lineY2 - lineY1) / (lineX2 - lineX1)
            dist_B = (lineX2 * lineY1 - lineX1 * lineY2) / (lineX2 - lineX1)
            ' This is the perpendicular distance |y - A·x - B| / √(1 + A²). For example, the line
            ' through (0,0) and (10,10) and the point (10,0) give 10/√2 ≈ 7.07.
            ComputePointToLineDistance = Math.Abs(pointY - dist_A * pointX - dist_B) / Math.Sqrt(1 + (dist_A ^ 2))
        End If
    End Function
    '角度算出
    Private Sub EstimateAngle(ByVal mode As Integer, ByVal points() As Point, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByRef slope As Double, ByRef position As Double)
        'mode　機能
        'points()　ＸＹ軸の座標
        'imageWidth　基準マークＸ
        'imageHeight　基準マークＹ
        'slope　マーク傾き
        'position　マーク位置
        Dim diagonal As Integer       '対角線の長さ
        Dim resolution As Integer       'ｘ座標の解像度
        Dim positionCount As Integer       'ｘ座標の要素数
        Dim angleCount As Integer       '角度の要素数
        Dim cellCount As Integer       '結果配列の要素数 - 1
        Dim basePosition As Integer       '最大ピクの位置
        Dim angleValue As Double       '角度
        Dim angleIndex As Integer       '角度の番号
        Dim angleSum As Double       '角度×ピクの合計
        Dim cells() As AlignmentData.AccumulatorCell
        Dim angleStep As Integer       '１度あたりの分割数

        resolution = 1
        angleStep = 1
        ' The diagonal is rounded to an Integer. For example, a 640×480 image gives 800, so there
        ' are 801 offset bins.
        diagonal = Math.Sqrt((imageWidth ^ 2) + (imageHeight ^ 2))
        positionCount = diagonal + 1
        angleCount = 180
        ' With more than 101 points, each degree is split into 5 bins, making 900 angle bins over
        ' 0..180 degrees.
        If UBound(points, 1) > 100 Then angleStep = 5
        cellCount = positionCount * angleCount * resolution * angleStep - 1
        ReDim cells(cellCount)
        '結果のカウントを１としてループ
        Dim index As Integer
        ' Each point votes once per angle bin, for the cell at its rounded signed distance from
        ' the image centre, measured with Y pointing up.
        For index = 0 To UBound(points, 1)
            For angleIndex = 0 To angleCount * angleStep - 1
                Dim offsetX As Double  '補正後の座標（中心が原点）
                Dim offsetY As Double  '補正後の座標（中心が原点）
                Dim radian As Double  '角度ラジアン
                Dim rho As Integer  'ｘ座標

                offsetX = points(index).X - (imageWidth / 2)
                offsetY = (imageHeight / 2) - points(index).Y
                radian = angleIndex * Math.PI / (angleCount * angleStep)
                ' For points inside the image, |x·cosθ + y·sinθ| is at most diagonal/2. Adding
                ' diagonal/2 therefore keeps rho within 0..diagonal. For example, the centre pixel
                ' gives 400 at every angle.
                rho = ((offsetX * Math.Cos(radian)) + (offsetY * Math.Sin(radian)) + (diagonal / 2)) * resolution
                cells(rho * (angleCount * angleStep) + angleIndex).AngleIndex = angleIndex
                cells(rho * (angleCount * angleStep) + angleIndex).RhoIndex = rho
                cells(rho * (angleCount * angleStep) + angleIndex).Votes = cells(rho * (angleCount * angleStep) + angleIndex).Votes + 1
            Next angleIndex
        Next index
        'ループ終了
        Dim maxCount As Integer
        maxCount = 0
        For index = 0 To UBound(cells, 1)
            If maxCount < cells(index).Votes Then maxCount = cells(index).Votes
        Next index
        '最大のピクの半分
        Dim threshold As Integer
        ' Integer division rounds here, so it stays below any maximum of at least 1. The strongest
        ' cell therefore always survives when there is at least one point.
        threshold = maxCount / 2
        Dim peakCount As Integer
        peakCount = 0
        For index = 0 To UBound(cells, 1)
            If cells(index).Votes > threshold Then peakCount = peakCount + 1
        Next index
        Dim peaks() As AlignmentData.AccumulatorCell
        ReDim peaks(peakCount - 1)
        Dim copyIndex As Integer
        copyIndex = 0
        For index = 0 To UBound(cells, 1)
            If cells(index).Votes > threshold Then
                peaks(copyIndex) = cells(index)
                copyIndex = copyIndex + 1
            End If
        Next index
        ReDim cells(peakCount - 1)
        Array.Copy(peaks, cells, peakCount)
        ' After the sort and reverse, element 0 is taken as the strongest peak. This requires at
        ' least one point to exist.
        Array.Sort(cells)
        Array.Reverse(cells)
        Dim weightSum As Integer
        angleValue = 0
        'ソートをしているので　0番目のピクが一番でかい
        weightSum = cells(0).Votes
        ' The bin index is turned back into a signed offset from the centre, which becomes the
        ' returned position.
        basePosition = cells(0).RhoIndex / resolution - (diagonal / 2)
        ' angleSum accumulates angle in degrees multiplied by votes, for a vote-weighted mean.
        angleSum = cells(0).AngleIndex * cells(0).Votes / angleStep
        '一番でかい物から比較する。
        Dim lastIndex As Integer
        ' At most the next nine peaks are compared with the strongest one.
        lastIndex = 9
        If lastIndex > (peakCount - 1) Then lastIndex = (peakCount - 1)
        For index = 1 To lastIndex
            Dim otherPosition As Integer
            otherPosition = cells(index).RhoIndex / resolution - (diagonal / 2)
            '極性が違うことを確認
            If basePosition <> 0 And otherPosition <> 0 Then
                ' Only peaks at the same distance, within one pixel, are considered. The same line
                ' can appear with its offset sign flipped and its angle shifted by 180 degrees.
                If Math.Abs(Math.Abs(basePosition) - Math.Abs(otherPosition)) <= 1 Then
                    ' When the signs match, the angle is taken as is. Otherwise it is unwrapped by
                    ' ±180 next to the base angle. For example, base bin 179 and an opposite-sign
                    ' bin 0 give 180.
                    If basePosition * otherPosition > 0 Then
                        '極性が同じ
                        angleValue = cells(index).AngleIndex / angleStep
                    ElseIf cells(0).AngleIndex / angleStep <= 1 Then
                        angleValue = cells(index).AngleIndex / angleStep - 180
                    ElseIf cells(0).AngleIndex / angleStep >= 179 Then
                        angleValue = 180 + cells(index).AngleIndex / angleStep
                    Else
                        angleValue = cells(index).AngleIndex / angleStep - 180
                    End If
                    '今回の物と最大の物と角度差が小さい場合それを記録
                    If Math.Abs(cells(0).AngleIndex / angleStep - angleValue) <= 1 Then
                        ' Only peaks within one degree of the strongest one add their weighted
                        ' angle to the mean.
                        angleSum = angleSum + (angleValue * cells(index).Votes)
                        weightSum = weightSum + cells(index).Votes
                    End If
                End If
            End If
        Next index
        'ループ終
        '加重平均を傾き、最大ピクの位置を位置とする
        slope = angleSum / weightSum

        position = basePosition

    End Sub
    '星印座標から傾きと位置のピク一覧をだす
    Private Function ExtractPeakCells(ByVal mode As Integer, ByVal coords() As Integer, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByRef cells() As AlignmentData.AccumulatorCell) As Integer
        'coords　星印座標　coords(0)=ｘ座標　coords(1)=Ｙ座標　偶数がＸの位置
        'imageWidth　Ｘの直径
        'imageHeight　Ｙの直径
        '戻り値　ピクの個数（エラー時は 0）
        Dim diagonal As Integer      '対角線の長さ
        Dim positionCount As Integer  'ｘ座標の要素数
        Dim index As Integer
        Dim angleIndex As Integer
        Dim offsetX As Integer   '補正後の座標（中心が原点）
        Dim offsetY As Integer   '補正後の座標（中心が原点）
        Dim radian As Double
        Dim rho As Integer       'ｘ座標
        Dim maxCount As Integer
        Dim threshold As Integer
        Dim peakCount As Integer  '結果配列の要素数
        Dim copyIndex As Integer
        Dim peaks() As AlignmentData.AccumulatorCell

        ' Unlike EstimateAngle, this always uses 1-degree bins and 180 angles.
        diagonal = Math.Sqrt(imageWidth ^ 2 + imageHeight ^ 2)
        ' Fewer than two values means no point. A status message is shown, cells(0) is cleared and
        ' 0 is returned, so the caller's array must already hold an element.
        If coords.Length < 2 Then
            SetLblStatus(Lang.LoadedSentences.VI115 & "?", Color.Red)
            cells(0).LastX = 0
            cells(0).LastY = 0
            cells(0).RhoIndex = 0
            cells(0).AngleIndex = 0
            Return 0
        End If
        positionCount = diagonal + 1
        ReDim cells(positionCount * 180 - 1)
        '中心が原点の座標に補正して、角度ごとに投票する
        For index = 0 To (UBound(coords, 1) - 1) / 2
            ' coords is flat pairs: even index X, odd index Y. For example, 6 values give points
            ' 0..2. Offsets are rounded to Integers.
            offsetX = coords(2 * index) - (imageWidth / 2)
            offsetY = (imageHeight / 2) - coords(2 * index + 1)
            For angleIndex = 0 To 180 - 1
                'ラジアン
                radian = angleIndex * Math.PI / 180
                ' rho is the signed centre distance shifted by diagonal/2 so that it can index a
                ' bin.
                rho = offsetX * Math.Cos(radian) + offsetY * Math.Sin(radian) + (diagonal / 2)
                ' LastX and LastY keep the most recent point that voted into the cell.
                cells(rho * 180 + angleIndex).LastX = offsetX
                cells(rho * 180 + angleIndex).LastY = offsetY
                cells(rho * 180 + angleIndex).RhoIndex = rho
                cells(rho * 180 + angleIndex).AngleIndex = angleIndex
                cells(rho * 180 + angleIndex).Votes = cells(rho * 180 + angleIndex).Votes + 1
            Next angleIndex
        Next index
        'maxピクを取り出す
        maxCount = 0
        For index = 0 To UBound(cells, 1)
            If maxCount < cells(index).Votes Then
                maxCount = cells(index).Votes
            End If
        Next index
        '最大のピクの半分
        threshold = maxCount / 2
        '結果配列の要素数
        peakCount = 0
        ' The peak set is the cells with more than half the maximum vote, counted first so that
        ' the array can be sized.
        For index = 0 To UBound(cells, 1)
            If cells(index).Votes > threshold Then
                peakCount = peakCount + 1
            End If
        Next index
        ReDim peaks(peakCount - 1)
        copyIndex = 0
        For index = 0 To UBound(cells, 1)
            If cells(index).Votes > threshold Then
                peaks(copyIndex) = cells(index)
                copyIndex = copyIndex + 1
            End If
        Next index
        ' cells is replaced with just the peaks, sorted and then reversed, so the caller receives
        ' them strongest first.
        ReDim cells(peakCount - 1)
        Array.Copy(peaks, cells, peakCount)
        Array.Sort(cells)
        '逆順にする（大きいピクより小さくなる)
        Array.Reverse(cells)
        ' The return value is the number of peaks, which matches the new length of cells.
        ExtractPeakCells = peakCount
        Exit Function
    End Function
End Class
