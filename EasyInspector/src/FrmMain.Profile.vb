' Runs the profile inspection of one frame and the frame-0 alignment search. InspectProfileFrame
' copies the frame's pixels into a level grid and sends it to one of three measurements, chosen by
' pr_tab_idx. Line counting uses FitLine, which calls Profile_Smooth_3, then CalcVariationIndex.
' The beam spot uses AnalyzeProfile, which calls CenterOfGravity. The focus index uses
' CalcFocusIndex. Limits, parameters and results are shared through InspectionEngine.
' ApplyLimitColors reads back the values InspectProfileFrame has just stored, and Algn_Search
' leaves its offsets and angle in the form's AlignShiftX, AlignShiftY, Frame1OffsetX,
' Frame1OffsetY and RotationAngle fields.
Imports System.Math

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collapses a central band of the row-major grid point (width × height) into a one-dimensional
    ''' profile, median-smooths it, then walks it to find lines as rise and fall pairs more than sml
    ''' apart in level. Results come back ByRef: num complete lines, the mean pitch and the largest
    ''' pitch deviation in percent, the profile's minimum and maximum divided by 3, rise/fall/centre
    ''' triples in point_st, the profile in prf_x (sch_type 0, 2) or prf_y (1, 3), and center_y or
    ''' center_x. It always returns 0, and reserve is not read.
    ''' </summary>
    Private Function FitLine(ByRef point() As Integer, ByVal sch_type As Integer, _
                             ByVal width As Integer, ByVal height As Integer, _
                             ByVal prf_type As Integer, ByVal sml As Integer, _
                             ByVal pth As Boolean, ByRef num As Integer, _
                             ByRef mean_positions As Double, ByRef die_positions As Double, _
                             ByRef min_position As Integer, ByRef max_position As Integer, _
                             ByRef point_st() As Integer, _
                             ByRef prf_x() As Integer, ByRef prf_y() As Integer, _
                             ByRef center_x As Integer, ByRef center_y As Integer, _
                             ByVal reserve As Integer) As Integer

        ' With a sch_type outside 0 to 3 no profile is built, and whatever prf_x already holds is
        ' the array walked below.
        Dim tmp_pd() As Integer = prf_x

        Dim prf_data() As Integer ''各ラインのデータ

        Dim i, j As Integer

        If sch_type = 0 Or sch_type = 2 Then ''矩形探索

            ' Band example: height 10 gives center_y 5, s_lin -3 and e_lin 3, so rows 2 to 8 are
            ' combined. CInt rounds halves to even, so height 7 gives 3.5 → 4 and rows 2 to 6.
            center_y = CInt(height / 2)

            ''基準ライン設定
            Dim s_lin As Integer ''探索開始ライン

            s_lin = -CInt(height / 2) + 2

            Dim e_lin As Integer ''探索終了ライン

            e_lin = CInt(height / 2) - 2
            ' If the band would start above row 0, it starts at the centre row instead; the end
            ' offset is capped the same way against height.
            If center_y + s_lin < 0 Then
                s_lin = 0
            End If
            If center_y + e_lin > height Then
                e_lin = height
            End If ''エラー処理

            ' A fresh, zero-filled profile with one entry per column, so the sums below start from
            ' 0.
            ReDim prf_data(width - 1)


            If prf_type = 0 Then ''平均
                For i = 0 To width - 1
                    For j = s_lin To e_lin
                        prf_data(i) = prf_data(i) + point((center_y + j) * width + i)
                    Next j
                    ' Assigning the Double quotient to an Integer rounds it, e.g. a sum of 1000
                    ' over 7 rows gives 142.86 → 143.
                    prf_data(i) = prf_data(i) / (e_lin - s_lin + 1)
                Next
            ElseIf prf_type = 1 Then ''最大
                For i = 0 To width - 1
                    ' Starts at 0, the lowest possible level, so the first pixel of the band
                    ' always replaces it.
                    Dim t_max As Integer = 0
                    For j = s_lin To e_lin
                        If t_max < point((center_y + j) * width + i) Then
                            t_max = point((center_y + j) * width + i)
                        End If
                    Next j
                    prf_data(i) = t_max
                Next
            ElseIf prf_type = 2 Then ''最小
                For i = 0 To width - 1
                    ' 765 is the highest B+G+R sum (3 × 255), so any pixel of the band lowers or
                    ' equals it.
                    Dim t_min As Integer = 765
                    For j = s_lin To e_lin
                        If t_min > point((center_y + j) * width + i) Then
                            t_min = point((center_y + j) * width + i)
                        End If
                    Next j
                    prf_data(i) = t_min
                Next
            End If

            ' The 3-point median drops single-sample spikes, which would otherwise count as extra
            ' edges in the walk below; tmp_pd refers to the same array that is returned in prf_x.
            prf_x = Profile_Smooth_3(prf_data)
            tmp_pd = prf_x

        ElseIf sch_type = 1 Or sch_type = 3 Then ''矩形探索

            ' Same band rule on columns: width 10 gives center_x 5 and columns 2 to 8.
            center_x = CInt(width / 2)

            ''基準ライン設定
            Dim s_lin As Integer ''探索開始ライン

            s_lin = -CInt(width / 2) + 2
            Dim e_lin As Integer ''探索終了ライン
            e_lin = CInt(width / 2) - 2
            If center_x + s_lin < 0 Then
                s_lin = 0
            End If
            If center_x + e_lin > width Then
                e_lin = width
            End If ''エラー処理

            ReDim prf_data(height - 1)


            If prf_type = 0 Then ''平均
                For i = 0 To height - 1
                    For j = s_lin To e_lin
                        ' Index i * width + center_x + j is row i, column center_x + j, so each
                        ' profile entry combines one row across the band of columns.
                        prf_data(i) = prf_data(i) + point(i * width + _
                                                          center_x + j)
                    Next j
                    prf_data(i) = prf_data(i) / (e_lin - s_lin + 1)
                Next
            ElseIf prf_type = 1 Then ''最大
                For i = 0 To height - 1
                    Dim t_max As Integer = 0
                    For j = s_lin To e_lin
                        If t_max < point(i * width + _
                                         center_x + j) Then
                            t_max = point(i * width + _
                                         center_x + j)
                        End If
                    Next j
                    prf_data(i) = t_max
                Next
            ElseIf prf_type = 2 Then ''最小
                For i = 0 To height - 1
                    Dim t_min As Integer = 765
                    For j = s_lin To e_lin
                        If t_min > point(i * width + _
                                         center_x + j) Then
                            t_min = point(i * width + _
                                         center_x + j)
                        End If
                    Next j
                    prf_data(i) = t_min
                Next
            End If

            ' The vertical profile goes to prf_y; prf_x is left as the caller passed it.
            prf_y = Profile_Smooth_3(prf_data)
            tmp_pd = prf_y

        End If

        Dim point_y(0) As Integer
        Dim point_num As Integer = 0
        Dim st_num As Integer = 0
        ' Minimum and maximum of the smoothed profile, used for the reported levels and for the
        ' automatic step.
        Dim tpd_min As Integer = tmp_pd(0)
        Dim tpd_max As Integer = tmp_pd(0)
        Dim tmp_d As Integer
        For i = 0 To tmp_pd.Length - 1
            tmp_d = tmp_pd(i)
            If tpd_min > tmp_d Then
                tpd_min = tmp_d
            End If
            If tpd_max < tmp_d Then
                tpd_max = tmp_d
            End If
        Next
        ' Dividing by 3 turns B+G+R sums back into 0 to 255 levels, e.g. 600 → 200.
        min_position = CInt(tpd_min / 3)
        max_position = CInt(tpd_max / 3)

        ' Automatic step: 20 % of the profile's span, e.g. minimum 90 and maximum 690 give 120. A
        ' manual step arrives on the 0 to 255 scale and is tripled to match the sums, e.g. 77 →
        ' 231.
        If pth = True Then
            sml = CInt((tpd_max - tpd_min) * 0.2)
        Else
            sml = sml * 3
        End If

        Dim pk_pos As Integer
        Dim sgm_edd As Integer

        ' Types 0 and 1 find bright lines (a rise above a valley, then a fall from a peak); 2 and
        ' 3 find dark ones with the roles reversed.
        Select Case sch_type
            Case 0, 1
                ' Each pass of the outer loop finds one line and resumes at that line's fall
                ' index, so successive lines never overlap.
                i = 0
                Do
                    ' The running minimum restarts at each pass, so each line is measured against
                    ' the valley just before it.
                    tpd_min = tmp_pd(i)
                    Do
                        tmp_d = tmp_pd(i)
                        If tpd_min > tmp_d Then
                            tpd_min = tmp_d
                        End If
                        ' A rise is a value more than sml above the lowest value since the pass
                        ' began: with sml 231 and minimum 150, the first value above 381 starts
                        ' the line.
                        If tmp_d - tpd_min > sml Then
                            Exit Do
                        End If
                        i = i + 1
                        ' Reaching the profile end stops the whole search through Exit Select. A
                        ' line whose rise was recorded but whose fall was not found leaves a lone
                        ' rise entry at the end of point_st and is not counted in num.
                        If i = tmp_pd.Length Then
                            Exit Select
                        End If
                    Loop
                    ' Peak tracking starts from the rise value; pk_pos keeps the first index of
                    ' the highest value, because the comparison is strict.
                    tpd_max = tmp_d
                    pk_pos = i
                    ' point_st grows by one element per entry; since it is ByRef, a caller's
                    ' Nothing becomes a new array on first use.
                    ReDim Preserve point_st(st_num)
                    point_st(st_num) = i
                    st_num = st_num + 1
                    Do
                        tmp_d = tmp_pd(i)
                        If tpd_max < tmp_d Then
                            tpd_max = tmp_d
                            pk_pos = i
                        End If
                        ' A fall is a value more than sml below the peak; the fall index becomes
                        ' sgm_edd.
                        If tpd_max - tmp_d > sml Then
                            Exit Do
                        End If
                        i = i + 1
                        If i = tmp_pd.Length Then
                            Exit Select
                        End If
                    Loop
                    sgm_edd = i
                    ReDim Preserve point_st(st_num)
                    point_st(st_num) = i
                    st_num = st_num + 1
                    ' Walks back from the peak to the last sample more than sml below it. Such a
                    ' sample always exists: the pass's minimum lies at or before pk_pos, and the
                    ' peak is at least the rise value, which exceeds that minimum by more than
                    ' sml.
                    For j = pk_pos To 0 Step -1
                        tmp_d = tmp_pd(j)
                        If tpd_max - tmp_d > sml Then
                            point_num = point_num + 1
                            ReDim Preserve point_y(point_num - 1)
                            ' The centre is the midpoint of that sample and the fall index. CInt
                            ' rounds halves to even, so 17 and 30 give 23.5 → 24. Each complete
                            ' line thus holds three entries in point_st: rise, fall and centre.
                            point_y(point_num - 1) = CInt((j + sgm_edd) / 2)
                            ReDim Preserve point_st(st_num)
                            point_st(st_num) = point_y(point_num - 1)
                            st_num = st_num + 1
                            Exit For
                        End If
                    Next
                Loop

            ' The mirror of the bright-line walk. A drop of more than sml below the running
            ' maximum starts a dark line, a climb of more than sml above the running minimum ends
            ' it, and the centre uses the last sample before the valley bottom lying more than sml
            ' above it.
            Case 2, 3
                i = 0
                Do
                    tpd_max = tmp_pd(i)
                    Do
                        tmp_d = tmp_pd(i)
                        If tpd_max < tmp_d Then
                            tpd_max = tmp_d
                        End If
                        If tpd_max - tmp_d > sml Then
                            Exit Do
                        End If
                        i = i + 1
                        If i = tmp_pd.Length Then
                            Exit Select
                        End If
                    Loop
                    tpd_min = tmp_d
                    pk_pos = i
                    ReDim Preserve point_st(st_num)
                    point_st(st_num) = i
                    st_num = st_num + 1
                    Do
                        tmp_d = tmp_pd(i)
                        If tpd_min > tmp_d Then
                            tpd_min = tmp_d
                            pk_pos = i
                        End If
                        If tmp_d - tpd_min > sml Then
                            Exit Do
                        End If
                        i = i + 1
                        If i = tmp_pd.Length Then
                            Exit Select
                        End If
                    Loop
                    sgm_edd = i
                    ReDim Preserve point_st(st_num)
                    point_st(st_num) = i
                    st_num = st_num + 1
                    For j = pk_pos To 0 Step -1
                        tmp_d = tmp_pd(j)
                        If tmp_d - tpd_min > sml Then
                            point_num = point_num + 1
                            ReDim Preserve point_y(point_num - 1)
                            point_y(point_num - 1) = CInt((j + sgm_edd) / 2)
                            ReDim Preserve point_st(st_num)
                            point_st(st_num) = point_y(point_num - 1)
                            st_num = st_num + 1
                            Exit For
                        End If
                    Next
                Loop
        End Select

        ' Only lines that got all three entries are counted.
        num = point_num

        ' Pitches need at least two centres; with fewer, mean_positions and die_positions keep the
        ' values the caller passed in.
        If point_num >= 2 Then
            Dim point_x(point_num - 2) As Integer
            For i = 0 To point_num - 2
                ' Pitches are differences of successive centres: centres 10, 30 and 52 give 20 and
                ' 22.
                point_x(i) = point_y(i + 1) - point_y(i)
            Next i
            mean_positions = 0
            For i = 0 To point_x.Length - 1
                mean_positions = mean_positions + point_x(i)
            Next
            ' For those pitches the mean is (20 + 22) / 2 = 21.
            mean_positions = mean_positions / point_x.Length
            die_positions = 0
            For i = 0 To point_x.Length - 1
                ' Largest deviation from the mean as a percentage of it: |21 − 20| / 21 × 100 ≈
                ' 4.76.
                If die_positions < Abs(mean_positions - point_x(i)) / mean_positions * 100.0 Then
                    die_positions = Abs(mean_positions - point_x(i)) / mean_positions * 100
                End If
            Next i
        End If

        Return (0)

    End Function

    ''' <summary>
    ''' 3-point median filter: each inner sample becomes the median of itself and its two
    ''' neighbours, and both end samples are copied unchanged, so the output has the input's length.
    ''' For example, 10, 50, 12 gives a middle value of 12, while 10, 20, 30 keeps 20.
    ''' </summary>
    Private Function Profile_Smooth_3(ByVal tmp_pd() As Integer) As Integer()

        Dim tmp(2) As Integer
        Dim tmp_sms(tmp_pd.Length - 1) As Integer

        tmp_sms(0) = tmp_pd(0)
        tmp_sms(tmp_pd.Length - 1) = tmp_pd(tmp_pd.Length - 1)

        Dim i As Integer
        For i = 1 To tmp_pd.Length - 2
            tmp(0) = tmp_pd(i - 1)
            tmp(1) = tmp_pd(i)
            tmp(2) = tmp_pd(i + 1)
            ' Sorting the three-element copy puts the median in tmp(1); tmp is refilled at each
            ' position, so the input array is never changed.
            Array.Sort(tmp)
            tmp_sms(i) = tmp(1)
        Next
        Return tmp_sms

    End Function

    ''' <summary>
    ''' Measures a bright spot in the row-major level grid byte_buf. It finds the pixel peak and a
    ''' pixel threshold, counts and sums the pixels at or above it, lists threshold crossings per
    ''' row and column, picks a centre by sort_type, builds profiles through it and takes widths
    ''' where each profile drops below a threshold taken from its own peak. It returns 0, or -1
    ''' after showing any exception's message.
    ''' </summary>
    Private Function AnalyzeProfile( _
                    ByRef byte_buf() As Integer, _
                    ByVal width As Integer, ByVal height As Integer, _
                    ByVal threshold_type As Integer, _
                    ByVal threshold_value As Double, _
                    ByVal sort_type As Integer, _
                    ByRef width_x As Integer, _
                    ByRef width_y As Integer, _
                    ByRef valY_max As Integer, _
                    ByRef over_num As Integer, _
                    ByRef over_sum As Long, _
                    ByRef point_array() As Integer, _
                    ByRef prf_Y() As Integer, _
                    ByRef prf_X() As Integer, _
                    ByRef cg_X As Integer, _
                    ByRef cg_Y As Integer, _
                    ByVal sch_type As Integer) As Integer

        Try

            valY_max = 0 ''pointの最大値
            Dim valY_max_posx As Integer = 0
            Dim valY_max_posy As Integer = 0
            ' Keeps the first brightest pixel in row order, because the comparison is strict; an
            ' all-zero grid leaves the position at (0, 0).
            For i As Integer = 0 To height - 1
                For j As Integer = 0 To width - 1
                    If valY_max < byte_buf(i * width + j) Then
                        valY_max = byte_buf(i * width + j)
                        valY_max_posx = j
                        valY_max_posy = i
                    End If
                Next
            Next

            Dim valY_threshold As Integer
            Select Case threshold_type
                Case 0 '1/2か定数か？(1/2なら0)
                    ' With valY_max 200: case 0 gives 100, case 1 gives 200 / e ≈ 73.6 → 74, case
                    ' 2 gives 200 / e² ≈ 27.1 → 27, and case 3 with 50 gives 100. Any other type
                    ' leaves the threshold at 0, so every pixel counts.
                    valY_threshold = CInt(valY_max / 2.0)
                Case 1
                    valY_threshold = CInt(valY_max / E)
                Case 2
                    valY_threshold = CInt(valY_max / E ^ 2)
                Case 3
                    valY_threshold = CInt(valY_max * threshold_value / 100)
                Case 4
                    valY_threshold = CInt(threshold_value)
            End Select

            ''ここからデータのカウントスタート
            Dim point_buf As Integer = 0   ''配列の要素数番号	
            over_num = 0 ''閾値を超えたピクセルの数
            over_sum = 0

            For i As Integer = 0 To height - 1
                For j As Integer = 0 To width - 1
                    ' A pixel equal to the threshold counts as over it, here and in every
                    ' comparison below.
                    If byte_buf(i * width + j) >= valY_threshold Then
                        over_num += 1
                        over_sum += byte_buf(i * width + j)
                    End If
                Next
            Next

            ' Appends an (x, y) pair to point_array at each row crossing: the first pixel of an
            ' over-threshold run and the last one (j − 1) when it ends. ref starts from column 0,
            ' so a run touching the left edge records no start and a run reaching the right edge
            ' records no end.
            For i As Integer = 0 To height - 1
                Dim ref As Boolean
                If byte_buf(i * width + 0) >= valY_threshold Then
                    ref = True
                Else
                    ref = False
                End If
                For j As Integer = 0 To width - 1
                    If byte_buf(i * width + j) >= valY_threshold Then
                        If ref = False Then
                            ' Each crossing adds two slots; point_buf is the next free index and
                            ' stays even.
                            ReDim Preserve point_array(point_buf + 1)
                            point_array(point_buf) = j
                            point_array(point_buf + 1) = i
                            point_buf += 2
                        End If
                        ref = True
                    Else
                        If ref = True Then
                            ReDim Preserve point_array(point_buf + 1)
                            point_array(point_buf) = j - 1
                            point_array(point_buf + 1) = i
                            point_buf += 2
                        End If
                        ref = False
                    End If
                Next
            Next

            ' The same crossing scan down each column, appended after the row pairs; pairs stay in
            ' (x, y) order, so x is the column i.
            For i As Integer = 0 To width - 1
                Dim ref As Boolean
                If byte_buf(0 * width + i) >= valY_threshold Then
                    ref = True
                Else
                    ref = False
                End If
                For j As Integer = 0 To height - 1
                    If byte_buf(j * width + i) >= valY_threshold Then
                        If ref = False Then
                            ReDim Preserve point_array(point_buf + 1)
                            point_array(point_buf) = i
                            point_array(point_buf + 1) = j
                            point_buf += 2
                        End If
                        ref = True
                    Else
                        If ref = True Then
                            ReDim Preserve point_array(point_buf + 1)
                            point_array(point_buf) = i
                            point_array(point_buf + 1) = j - 1
                            point_buf += 2
                        End If
                        ref = False
                    End If
                Next
            Next


            If sort_type = 0 Then
                ' Frame centre; CInt rounds halves to even, so width 9 gives 4.5 → 4.
                cg_X = CInt(width / 2) : cg_Y = CInt(height / 2)
            ElseIf sort_type = 1 Then
                cg_X = valY_max_posx : cg_Y = valY_max_posy
            ElseIf sort_type = 2 Then
                ' Thresholded projections: a column sums only its pixels at or above the threshold
                ' but divides by the full height, so excluded pixels act as 0. prf_Y is indexed by
                ' column, so it runs along X.
                ReDim prf_Y(width - 1)
                For i As Integer = 0 To width - 1
                    For j As Integer = 0 To height - 1
                        If byte_buf(j * width + i) >= valY_threshold Then
                            prf_Y(i) += byte_buf(j * width + i)
                        End If
                    Next
                    prf_Y(i) = prf_Y(i) / height
                Next
                ReDim prf_X(height - 1)
                For j As Integer = 0 To height - 1
                    For i As Integer = 0 To width - 1
                        If byte_buf(j * width + i) >= valY_threshold Then
                            prf_X(j) += byte_buf(j * width + i)
                        End If
                    Next
                    prf_X(j) = prf_X(j) / width
                Next

                ' The centroid of the column projection gives the X centre, and the centroid of
                ' the row projection gives Y.
                cg_X = CenterOfGravity(prf_Y)
                cg_Y = CenterOfGravity(prf_X)
            ElseIf sort_type = 3 Then
                ''プロファイル作成
                ReDim prf_Y(width - 1)
                ' Unthresholded projections of every pixel. cg_X and cg_Y are left as passed in,
                ' and the band step below is skipped, so these full projections are the ones
                ' measured.
                For i As Integer = 0 To width - 1
                    For j As Integer = 0 To height - 1
                        prf_Y(i) += byte_buf(j * width + i)
                    Next
                    prf_Y(i) = prf_Y(i) / height
                Next
                ReDim prf_X(height - 1)
                For j As Integer = 0 To height - 1
                    For i As Integer = 0 To width - 1
                        prf_X(j) += byte_buf(j * width + i)
                    Next
                    prf_X(j) = prf_X(j) / width
                Next
            End If

            ' For centre types 0 to 2 the profiles are replaced by the mean of a 5-line band
            ' around the centre: rows cg_Y − 2 to cg_Y + 2 for the profile along X.
            If sort_type = 0 Or sort_type = 1 Or sort_type = 2 Then
                Dim y_pos_s, y_pos_e As Integer
                y_pos_s = -2
                y_pos_e = 2
                ' Near an edge the band starts or ends at the centre line instead: cg_Y = 1 uses
                ' rows 1 to 3, and cg_Y = height − 1 uses offsets −2 to 0.
                If cg_Y + y_pos_s < 0 Then
                    y_pos_s = 0
                End If
                If cg_Y + y_pos_e >= height Then
                    y_pos_e = 0
                End If

                ReDim prf_Y(width - 1)
                For i As Integer = 0 To width - 1
                    For j As Integer = y_pos_s To y_pos_e
                        prf_Y(i) += byte_buf((cg_Y + j) * width + i)
                    Next
                    ' Divides by the number of lines actually used, so a shortened band still
                    ' yields a mean.
                    prf_Y(i) = prf_Y(i) / (y_pos_e - y_pos_s + 1)
                Next
                y_pos_s = -2
                y_pos_e = 2
                If cg_X + y_pos_s < 0 Then
                    y_pos_s = 0
                End If
                If cg_X + y_pos_e >= width Then
                    y_pos_e = 0
                End If

                ReDim prf_X(height - 1)
                For i As Integer = 0 To height - 1
                    For j As Integer = y_pos_s To y_pos_e
                        ' Column cg_X + j of row i, giving the profile along Y through the centre
                        ' column.
                        prf_X(i) += byte_buf(i * width + cg_X + j)
                    Next
                    prf_X(i) = prf_X(i) / (y_pos_e - y_pos_s + 1)
                Next
            End If

            ' pk_pos is the first index of the profile's maximum; it is the start point of both
            ' walks below.
            Dim pk_max As Integer = 0 ''ピーク最大値
            Dim threshold_y As Integer = 0
            Dim pk_pos As Integer = 0

            For i As Integer = 0 To width - 1
                If pk_max < prf_Y(i) Then
                    pk_max = prf_Y(i)
                    pk_pos = i
                End If
            Next

            ' The same threshold rules, now applied to the profile's peak instead of the brightest
            ' pixel.
            Select Case threshold_type
                Case 0
                    threshold_y = CInt(pk_max / 2) : Exit Select
                Case 1
                    threshold_y = CInt(pk_max / E) : Exit Select
                Case 2
                    threshold_y = CInt(pk_max / E ^ 2) : Exit Select
                Case 3
                    threshold_y = CInt(pk_max * threshold_value / 100) : Exit Select
                Case 4
                    threshold_y = CInt(threshold_value) : Exit Select
            End Select
            ''------------------------------------------------------------------------------
            Dim i_pk As Integer = width - 1
            ' i_pk becomes the last index at or above the threshold to the right of the peak, or
            ' stays width − 1 if the profile never drops.
            For i As Integer = pk_pos To width - 1
                If prf_Y(i) < threshold_y Then
                    i_pk = i - 1
                    Exit For
                End If
            Next

            Dim i_pk1 As Integer = 0
            ' i_pk1 becomes the first index at or above the threshold on the left side, or stays
            ' 0.
            For i As Integer = pk_pos To 0 Step -1
                If prf_Y(i) < threshold_y Then
                    i_pk1 = i + 1
                    Exit For
                End If
            Next
            ' Repeats the peak, threshold and two walks for the profile along Y; pk_pos is reused.
            pk_max = 0
            For i As Integer = 0 To height - 1
                If pk_max < prf_X(i) Then
                    pk_max = prf_X(i)
                    pk_pos = i
                End If
            Next
            Select Case threshold_type
                Case 0
                    threshold_y = CInt(pk_max / 2) : Exit Select
                Case 1
                    threshold_y = CInt(pk_max / E) : Exit Select
                Case 2
                    threshold_y = CInt(pk_max / E ^ 2) : Exit Select
                Case 3
                    threshold_y = CInt(pk_max * threshold_value / 100) : Exit Select
                Case 4
                    threshold_y = CInt(threshold_value) : Exit Select
            End Select
            ''------------------------------------------------------------------------------
            Dim i_pk2 As Integer = height - 1
            For i As Integer = pk_pos To height - 1
                If prf_X(i) < threshold_y Then
                    i_pk2 = i - 1
                    Exit For
                End If
            Next

            Dim i_pk3 As Integer = 0
            For i As Integer = pk_pos To 0 Step -1
                If prf_X(i) < threshold_y Then
                    i_pk3 = i + 1
                    Exit For
                End If
            Next

            ' Widths are index differences. For a profile 0, 10, 40, 90, 100, 80, 30, 5 with
            ' threshold 50, the peak is at 4, i_pk is 5 and i_pk1 is 3, so the width is 2; a
            ' single sample above the threshold gives 0.
            width_x = i_pk - i_pk1 ''一方向プロファイルの幅
            width_y = i_pk2 - i_pk3 ''一方向プロファイルの幅
            Return (0)

        Catch ex As Exception
            ' Any exception, such as an index outside byte_buf, is shown in a message box, and -1
            ' tells the caller the ByRef outputs may be incomplete.
            MsgBox("AnalyzeProfile: " + ex.Message)
            Return (-1)
        End Try
    End Function
    ''' <summary>
    ''' Index-weighted mean of the array, rounded to Integer by the implicit conversion: [0, 2, 2,
    ''' 0] gives 6 / 4 = 1.5 → 2, since halves round to even. An all-zero array has no weight, so
    ''' the middle index is returned instead.
    ''' </summary>
    Function CenterOfGravity(ByVal array() As Integer) As Integer
        Dim i As Integer
        Dim denominator As Integer
        Dim numerator As Double

        For i = 0 To UBound(array)
            denominator = denominator + array(i)
            numerator = numerator + array(i) * i
        Next i

        If denominator = 0 Then
            ' UBound / 2 is a Double, and the return rounds it: UBound 9 gives 4.5 → 4.
            Return (UBound(array) / 2)
        Else
            Return (numerator / denominator)
        End If

    End Function

    ''' <summary>
    ''' Profile frame (inspmode 2). pr_tab_idx chooses what is measured. 0 (counting): FitLine finds
    ''' the bright or dark lines along the scan of pr_method, values 0 count, 1 mean pitch, 2 the
    ''' pr_cboBaratsuki variation index, 3 and 4 the darkest and brightest profile level. 1 (beam
    ''' profile): AnalyzeProfile measures the spot, values 0 width X, 1 width Y, 2 peak level, 3
    ''' area, 4 summed level above the threshold. 2 (focus): value 0 is the focus index. Lengths are
    ''' multiplied by da_lencalib when it is above 0 (0 means no unit conversion is set). Pixels the
    ''' mask or the ellipse leave out of AlignmentIndices count as 0. Like the other frame routines
    ''' it always returns 0; the outcome is in passfail and ngCount.
    ''' </summary>
    Private Function InspectProfileFrame(ByVal frameIndex As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer, ByVal reserved3 As Integer, ByRef ngCount As Integer, ByRef outputImage() As Byte, ByRef sourceBytes() As Byte, ByRef alignedBytes() As Byte, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal sourceBitmap As Bitmap, ByRef alignedBitmap As Bitmap, ByVal copyToOutput As Boolean) As Integer

        ' Parameters and results of every frame live in InspectionEngine's lists, indexed by
        ' frameIndex.
        Dim par As KensaPar = InspectionEngine.InspectionParamsList(frameIndex)
        Dim workImage() As Byte = SelectAlignedImage(frameIndex, sourceBytes, alignedBytes, imageWidth, imageHeight, sourceBitmap, alignedBitmap)
        ' Copies before any drawing, so the profile plot lands on this frame's image; exactly
        ' outputImage.Length bytes come from workImage.
        If copyToOutput Then Array.Copy(workImage, outputImage, outputImage.Length)

        ' The result object is created once per frame and then reused; clearing values makes any
        ' slot a tab does not set read 0, e.g. value 2 with pr_chkBaratsuki off, or values 1 to 4
        ' for focus.
        If IsNothing(InspectionEngine.InspectionResults(frameIndex)) Then InspectionEngine.InspectionResults(frameIndex) = New KensaResult
        Dim result As KensaResult = InspectionEngine.InspectionResults(frameIndex)
        Dim i, x, y As Integer
        For i = 0 To result.values.Length - 1
            result.values(i) = 0
        Next

        ' Frame edges are inclusive and are kept inside the image.
        Dim waku_left As Integer = Max(par.waku_left, 0)
        Dim waku_top As Integer = Max(par.waku_top, 0)
        Dim waku_right As Integer = Min(par.waku_right, imageWidth - 1)
        Dim waku_bottom As Integer = Min(par.waku_bottom, imageHeight - 1)
        ' Edges are inclusive, so left 10 and right 19 give a width of 10 pixels.
        Dim frameWidth As Integer = waku_right - waku_left + 1
        Dim frameHeight As Integer = waku_bottom - waku_top + 1
        ' A frame narrower or shorter than 3 pixels gets no measurement: its values stay 0 and it
        ' counts as NG.
        If frameWidth < 3 Or frameHeight < 3 Then
            SetLblStatus("Frame " & Format(frameIndex + 1, "000") & ": the frame is too small for a profile (3 x 3 pixels at least).", Color.Red)
            result.passfail = 1
            ngCount += 1
            Return 0
        End If

        Dim lenCalib As Single = par.da_lencalib
        ' A factor of 1 keeps every length in pixels.
        If lenCalib <= 0 Then lenCalib = 1

        ' Counting works on B + G + R (0 to 765), the unit FitLine expects. The beam profile and
        ' the focus index work on their mean (0 to 255).
        Dim levelSum As Boolean = (par.pr_tab_idx = 0)
        ' Row-major grid of the frame's levels; it starts at 0, which is why pixels not listed in
        ' AlignmentIndices read 0.
        Dim levels(frameWidth * frameHeight - 1) As Integer
        Dim pos As Integer
        If IsNothing(par.AlignmentIndices) Then
            For y = 0 To frameHeight - 1
                For x = 0 To frameWidth - 1
                    ' Three bytes per pixel and a row stride of imageWidth × 3: with imageWidth
                    ' 640 and the frame at (10, 20), the first pixel is at (20 × 640 + 10) × 3 =
                    ' 38430.
                    pos = ((waku_top + y) * imageWidth + waku_left + x) * 3
                    levels(y * frameWidth + x) = PixelLevel(workImage, pos, levelSum)
                Next
            Next
        Else
            For Each pos In par.AlignmentIndices
                ' Turns a byte offset back into frame coordinates: pos 19215 is pixel 6405, i.e.
                ' image x 5 and y 10, before the frame origin is subtracted.
                x = (pos \ 3) Mod imageWidth - waku_left
                y = (pos \ 3) \ imageWidth - waku_top
                ' Offsets outside the frame are skipped, so the grid only ever receives the
                ' frame's own pixels.
                If x >= 0 And x < frameWidth And y >= 0 And y < frameHeight Then
                    levels(y * frameWidth + x) = PixelLevel(workImage, pos, levelSum)
                End If
            Next
        End If

        Dim isNg As Boolean = False
        Dim plotAlongX() As Integer = Nothing
        Dim plotAlongY() As Integer = Nothing
        ' The beam profile is plotted on the 0 to 255 scale; counting switches to 765 below.
        Dim plotFullScale As Integer = 255
        Dim marks() As Point = Nothing

        Select Case par.pr_tab_idx
            Case 0
                ' pr_method is FitLine's search type: 0 and 2 scan along X, 1 and 3 along Y; 0 and
                ' 1 look for bright lines, 2 and 3 for dark ones (the H_/V_ Lt/Dk images of
                ' frmMethod_pr).
                Dim method As Integer = par.pr_method
                ' An out-of-range stored method falls back to 0, a horizontal search for bright
                ' lines.
                If method < 0 Or method > 3 Then method = 0
                ' Selects how FitLine combines the band: 0 mean, 1 maximum, 2 minimum.
                Dim profileType As Integer = 0
                If par.pr_rdoprof_max Then
                    profileType = 1
                ElseIf par.pr_rdoprof_min Then
                    profileType = 2
                End If
                ' Without the auto threshold a line must rise and fall by the pr_cboKando share
                ' (10 % to 100 %) of the full level range; item 2 (30 %) gives 77 of 255.
                Dim levelStep As Integer = CInt(255 * (par.pr_cboKando + 1) / 10)
                Dim lineCount As Integer = 0
                Dim meanPitch As Double = 0
                Dim pitchDeviation As Double = 0
                Dim levelMin, levelMax As Integer
                Dim segments() As Integer = Nothing
                Dim profX() As Integer = Nothing
                Dim profY() As Integer = Nothing
                Dim centerX, centerY As Integer
                ' levels hold B+G+R sums here, and FitLine triples levelStep to match, e.g. 77 →
                ' 231. segments returns rise, fall and centre triples, and levelMin and levelMax
                ' come back on the 0 to 255 scale.
                FitLine(levels, method, frameWidth, frameHeight, profileType, levelStep, par.pr_chkKandoAuto, lineCount, _
                        meanPitch, pitchDeviation, levelMin, levelMax, segments, profX, profY, centerX, centerY, 0)

                Dim profile() As Integer
                ' FitLine fills only the profile for its scan direction, so the other one stays
                ' Nothing.
                If method = 0 Or method = 2 Then profile = profX Else profile = profY

                result.values(0) = lineCount
                ' meanPitch stays 0 when fewer than two lines are found, so the pitch reads 0.
                result.values(1) = CSng(meanPitch * lenCalib)
                If par.pr_chkBaratsuki Then
                    ' Methods 2 and 3 search for dark lines, so the line levels are taken as
                    ' minima.
                    result.values(2) = CSng(CalcVariationIndex(par.pr_cboBaratsuki, profile, segments, lineCount, method >= 2, lenCalib))
                End If
                result.values(3) = levelMin
                result.values(4) = levelMax

                ' With AndAlso a limit is judged only when its box is ticked; a value beyond
                ' either bound makes the frame NG.
                If par.pr_chkCounts AndAlso (lineCount < par.pr_txtCountL Or lineCount > par.pr_txtCountH) Then isNg = True
                If par.pr_chkPitch AndAlso (result.values(1) < par.pr_txtPitchL Or result.values(1) > par.pr_txtPitchH) Then isNg = True

                ' The plot shows the profile and a dashed line through each line centre.
                plotFullScale = 765
                ' With no lines this is ReDim marks(-1), an empty array, so no marks are drawn.
                ReDim marks(lineCount - 1)
                For i = 0 To lineCount - 1
                    If method = 0 Or method = 2 Then
                        ' segments(i * 3 + 2) is the line's centre index; Y = -1 makes the mark a
                        ' vertical line only.
                        marks(i) = New Point(segments(i * 3 + 2), -1)
                    Else
                        marks(i) = New Point(-1, segments(i * 3 + 2))
                    End If
                Next
                ' The profile is plotted along its own axis; the other plot stays Nothing and is
                ' skipped.
                If method = 0 Or method = 2 Then plotAlongX = profile Else plotAlongY = profile

            Case 1
                ' Threshold type: 0 half the peak, 1 peak / e, 2 peak / e², 3 pr_txtT_perc % of the
                ' peak, 4 the fixed level pr_txtT_fixedcount.
                Dim thresholdType As Integer = 0
                Dim thresholdValue As Double = 0
                ' The first ticked option wins; with none ticked the threshold is half the peak.
                If par.pr_rdoT_e Then
                    thresholdType = 1
                ElseIf par.pr_rdoT_e2 Then
                    thresholdType = 2
                ElseIf par.pr_rdoT_perc Then
                    thresholdType = 3
                    thresholdValue = par.pr_txtT_perc
                ElseIf par.pr_rdoT_fixedcount Then
                    thresholdType = 4
                    thresholdValue = par.pr_txtT_fixedcount
                End If
                ' Centre for the widths: 0 frame centre, 1 brightest pixel, 2 centroid, 3 the whole
                ' projections.
                Dim centreType As Integer = 0
                ' With none of these ticked, the widths are taken through the frame centre.
                If par.pr_rdoP_peak Then
                    centreType = 1
                ElseIf par.pr_rdoP_gravity Then
                    centreType = 2
                ElseIf par.pr_rdoP_xysum Then
                    centreType = 3
                End If
                Dim widthX, widthY, peakLevel, overCount As Integer
                Dim overSum As Long
                Dim crossings() As Integer = Nothing
                Dim profAlongX() As Integer = Nothing
                Dim profAlongY() As Integer = Nothing
                Dim cgX, cgY As Integer
                ' levels hold 0 to 255 means here. A -1 return means AnalyzeProfile caught an
                ' exception, so the frame is NG, and the values below use whatever the outputs
                ' hold.
                If AnalyzeProfile(levels, frameWidth, frameHeight, thresholdType, thresholdValue, centreType, widthX, widthY, peakLevel, _
                                  overCount, overSum, crossings, profAlongX, profAlongY, cgX, cgY, 0) <> 0 Then
                    isNg = True
                End If

                ' Widths are index differences times lenCalib, and the area scales by lenCalib
                ' squared: 1000 pixels at 0.01 per pixel give 0.1.
                result.values(0) = widthX * lenCalib
                result.values(1) = widthY * lenCalib
                result.values(2) = peakLevel
                result.values(3) = overCount * lenCalib * lenCalib
                result.values(4) = overSum

                ' The beam limits have no enable box: all five are always judged, as
                ' ApplyLimitColors also assumes.
                If result.values(0) < par.pr_txtL_widthxL Or result.values(0) > par.pr_txtL_widthxU Then isNg = True
                If result.values(1) < par.pr_txtL_widthyL Or result.values(1) > par.pr_txtL_widthyU Then isNg = True
                If peakLevel < par.pr_txtL_peakcntL Or peakLevel > par.pr_txtL_peakcntU Then isNg = True
                If result.values(3) < par.pr_txtL_areaL Or result.values(3) > par.pr_txtL_areaU Then isNg = True
                If overSum < par.pr_txtL_cntsumL Or overSum > par.pr_txtL_cntsumU Then isNg = True

                plotAlongX = profAlongX
                plotAlongY = profAlongY
                ' The cross marks the centre the widths were taken through; with centre type 3
                ' AnalyzeProfile leaves cgX and cgY at 0.
                marks = New Point() {New Point(cgX, cgY)}

            Case 2
                ' The focus index works on 0 to 255 means, and only value 0 is set.
                result.values(0) = CSng(CalcFocusIndex(levels, frameWidth, frameHeight, par))
                If par.pr_chkfocusidx AndAlso (result.values(0) < par.pr_txtfocusmin Or result.values(0) > par.pr_txtfocusmax) Then isNg = True
        End Select

        ' The focus tab has no plot. The plot is drawn into outputImage whether or not
        ' copyToOutput is set.
        If par.pr_chkProfDisp And par.pr_tab_idx <> 2 Then
            DrawProfilePlot(outputImage, imageWidth, imageHeight, New Rectangle(waku_left, waku_top, frameWidth, frameHeight), _
                            plotAlongX, plotAlongY, plotFullScale, marks, par)
        End If

        If isNg Then
            result.passfail = 1
            ngCount += 1
        Else
            result.passfail = 0
        End If

        ' Labels show only the frame selected on the form; other frames just store their results.
        If frameIndex = SelectedFrameIndex Then
            Select Case par.pr_tab_idx
                Case 0
                    pr_lblM_Counts.Text = Format(result.values(0), "0")
                    pr_lblM_Pitch.Text = Format(result.values(1), "0.00")
                    pr_lblM_Baratsuki.Text = Format(result.values(2), "0.00")
                    pr_lblKidoMin.Text = result.values(3).ToString
                    pr_lblKidoMax.Text = result.values(4).ToString
                    ' ApplyLimitColors reads back the result just stored for the shown frame.
                    ApplyLimitColors(0)
                Case 1
                    pr_lblM_widthX.Text = Format(result.values(0), "0.00")
                    pr_lblM_widthY.Text = Format(result.values(1), "0.00")
                    pr_lblM_peakcnt.Text = Format(result.values(2), "0")
                    pr_lblM_area.Text = Format(result.values(3), "0.00")
                    pr_lblM_countsum.Text = Format(result.values(4), "0")
                    ApplyLimitColors(1)
                Case 2
                    pr_lblFocusIdx.Text = Format(result.values(0), "0.00")
            End Select
        End If

        Return 0

    End Function

    ''' <summary>
    ''' The level of the pixel at byte offset pos (B, G, R order): their sum, or their mean rounded
    ''' to Integer.
    ''' </summary>
    Private Shared Function PixelLevel(ByVal image() As Byte, ByVal pos As Integer, ByVal asSum As Boolean) As Integer
        ' Converting the first byte makes the whole sum Integer; adding three Bytes would stay in
        ' Byte arithmetic and overflow past 255.
        Dim total As Integer = CInt(image(pos)) + image(pos + 1) + image(pos + 2)
        If asSum Then Return total
        ' The mean is rounded, e.g. 601 / 3 = 200.33 → 200.
        Return CInt(total / 3)
    End Function

    ''' <summary>
    ''' The variation index chosen in pr_cboBaratsuki over the lines FitLine found. Items 0 to 11
    ''' describe the line levels (the profile's brightest point of each bright line, or darkest of
    ''' each dark line, 0 to 255): 0 range, 1 standard deviation, 2 two sigma, 3 three sigma, 4 max,
    ''' 5 min, 6 average, 7 max - average, 8 average - min, 9 range / average %, 10 sigma / average
    ''' %, 11 largest deviation from the average %. Items 12 and 13 are the range and the standard
    ''' deviation of the pitches between line centres, in da_lencalib units. segments holds rise,
    ''' fall and centre index of each line. With no line (no pitch for 12 and 13) the index is 0.
    ''' </summary>
    Private Function CalcVariationIndex(ByVal kind As Integer, ByVal profile() As Integer, ByVal segments() As Integer, ByVal lineCount As Integer, _
                                        ByVal darkLines As Boolean, ByVal lenCalib As Single) As Double
        Dim samples As New List(Of Double)
        Dim i, j As Integer
        ' Pitch items take differences of successive centres: segments(i * 3 + 5) is the next
        ' line's centre, so centres 10 and 30 give 20 × lenCalib.
        If kind >= 12 Then
            For i = 0 To lineCount - 2
                samples.Add((segments(i * 3 + 5) - segments(i * 3 + 2)) * lenCalib)
            Next
        Else
            For i = 0 To lineCount - 1
                ' The level search starts at the profile value at the rise index and runs to the
                ' fall index; both indices are capped at the profile's last index.
                Dim peak As Integer = profile(Min(segments(i * 3), profile.Length - 1))
                For j = segments(i * 3) To Min(segments(i * 3 + 1), profile.Length - 1)
                    If darkLines Then
                        peak = Min(peak, profile(j))
                    Else
                        peak = Max(peak, profile(j))
                    End If
                Next
                ' Profile values are B+G+R sums, so dividing by 3 gives 0 to 255 levels.
                samples.Add(peak / 3.0)
            Next
        End If
        If samples.Count = 0 Then Return 0

        Dim average As Double = samples.Average()
        ' Population standard deviation, dividing by Count rather than Count − 1.
        Dim sigma As Double = Sqrt(samples.Sum(Function(v) (v - average) ^ 2) / samples.Count)
        Dim largest As Double = samples.Max()
        Dim smallest As Double = samples.Min()
        ' Items 0 to 8, 12 and 13 return here; the percentage items 9 to 11 fall through to the
        ' second Select.
        Select Case kind
            Case 0, 12
                Return largest - smallest
            Case 1, 13
                Return sigma
            Case 2
                Return 2 * sigma
            Case 3
                Return 3 * sigma
            Case 4
                Return largest
            Case 5
                Return smallest
            Case 6
                Return average
            Case 7
                Return largest - average
            Case 8
                Return average - smallest
        End Select
        ' The percentages need an average above 0.
        If average = 0 Then Return 0
        Select Case kind
            Case 9
                ' For samples 100 and 120, the average is 110 and the range 20, so the result is
                ' 20 / 110 × 100 ≈ 18.2 %.
                Return (largest - smallest) / average * 100
            Case 10
                Return sigma / average * 100
            Case 11
                Return Max(largest - average, average - smallest) / average * 100
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Focus index of the frame levels (0 to 255). The edge strength of a pixel is |L(x+d) -
    ''' L(x-d)| + |L(y+d) - L(y-d)|, with d = 1 for the sharpest pr_cboEdgeSurudosa item up to 9 for
    ''' the softest. Strengths at or below pr_nudNoiseElim are dropped as noise. The index is the
    ''' largest strength (pr_rdoFocusMax), the mean of the top 1 % (pr_rdoFocusTop1PerSum) or the
    ''' mean over all pixels (pr_rdoFocusSum), so it does not grow with the frame size.
    ''' </summary>
    Private Function CalcFocusIndex(ByVal levels() As Integer, ByVal width As Integer, ByVal height As Integer, ByVal par As KensaPar) As Double
        ' A negative stored item is treated as 0, giving the smallest offset, d = 1.
        Dim d As Integer = Max(par.pr_cboedgesurudosa, 0) + 1
        ' The frame needs more than 2 × d pixels each way for any centred difference; this also
        ' guarantees strengths is not empty below.
        If width <= 2 * d Or height <= 2 * d Then Return 0
        Dim strengths As New List(Of Integer)
        Dim x, y, strength As Integer
        For y = d To height - 1 - d
            For x = d To width - 1 - d
                ' Horizontal plus vertical difference across the pixel: left 50, right 150, above
                ' and below both 80 give 100.
                strength = Abs(levels(y * width + x + d) - levels(y * width + x - d)) + Abs(levels((y + d) * width + x) - levels((y - d) * width + x))
                ' Weak strengths become 0 but stay in the list, so they still count in the
                ' averages.
                If strength <= par.pr_nudnoiseelim Then strength = 0
                strengths.Add(strength)
            Next
        Next
        If par.pr_rdofocusmax Then Return strengths.Max()
        If par.pr_rdofocustop1sum Then
            strengths.Sort()
            ' The top 1 % holds at least one value: 10,000 strengths give 100, and 50 strengths
            ' give 1.
            Dim topCount As Integer = Max(1, strengths.Count \ 100)
            ' After the ascending sort, skipping all but the last topCount values leaves the
            ' strongest ones.
            Return strengths.Skip(strengths.Count - topCount).Average()
        End If
        Return strengths.Average()
    End Function

    ''' <summary>
    ''' Draws the profile plot of a frame on the result image with pr_pctplotcolor and
    ''' pr_nudplotwidth: alongX from the frame's bottom edge upwards, alongY from its left edge to
    ''' the right, both scaled so fullScale reaches the opposite edge. A mark with X below 0 is a
    ''' horizontal position only and is drawn as a vertical line, Y below 0 likewise; a full mark is
    ''' a cross. Positions are relative to the frame.
    ''' </summary>
    Private Sub DrawProfilePlot(ByRef outputImage() As Byte, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal frame As Rectangle, _
                                ByVal alongX() As Integer, ByVal alongY() As Integer, ByVal fullScale As Integer, ByVal marks() As Point, ByVal par As KensaPar)
        ' Drawing goes through a 24-bit bitmap built from the image bytes; the result reaches
        ' outputImage only through the copy at the end.
        Dim plotBitmap As Bitmap = ImageProcessor.CreateBitmapFromBytes(outputImage, imageWidth, imageHeight, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(plotBitmap)
        ' A stored colour of 0 (a new frame) is transparent; the plot is always drawn opaque.
        Dim plotPen As New Pen(Color.FromArgb(255, Color.FromArgb(par.pr_pctplotcolor)), Max(par.pr_nudplotwidth, 1))
        Dim i As Integer
        If Not IsNothing(alongX) AndAlso alongX.Length > 1 Then
            Dim pts(alongX.Length - 1) As Point
            For i = 0 To alongX.Length - 1
                ' Maps level 0 to the frame's bottom row and fullScale to its top row: with frame
                ' height 101 and fullScale 765, the value 765 rises 100 pixels.
                pts(i) = New Point(frame.Left + i, frame.Bottom - 1 - CInt(alongX(i) * (frame.Height - 1) / fullScale))
            Next
            ' DrawLines needs at least two points, hence the Length > 1 test above.
            g.DrawLines(plotPen, pts)
        End If
        If Not IsNothing(alongY) AndAlso alongY.Length > 1 Then
            Dim pts(alongY.Length - 1) As Point
            For i = 0 To alongY.Length - 1
                ' Maps level 0 to the frame's left column and fullScale to its right one, one
                ' point per frame row.
                pts(i) = New Point(frame.Left + CInt(alongY(i) * (frame.Width - 1) / fullScale), frame.Top + i)
            Next
            g.DrawLines(plotPen, pts)
        End If
        If Not IsNothing(marks) Then
            ' The pen is changed only after both profiles are drawn, so the marks alone are 1
            ' pixel wide and dashed.
            plotPen.Width = 1
            plotPen.DashStyle = Drawing2D.DashStyle.Dash
            For Each mark As Point In marks
                If mark.X >= 0 Then g.DrawLine(plotPen, frame.Left + mark.X, frame.Top, frame.Left + mark.X, frame.Bottom - 1)
                If mark.Y >= 0 Then g.DrawLine(plotPen, frame.Left, frame.Top + mark.Y, frame.Right - 1, frame.Top + mark.Y)
            Next
        End If
        plotPen.Dispose()
        g.Dispose()
        ' Writes the drawing back into outputImage; without this copy the plot would be lost.
        ImageProcessor.CopyBitmap24ToByteArray(plotBitmap, outputImage)
        plotBitmap.Dispose()
    End Sub

    ''' <summary>
    ''' Colours the limit boxes of the profile sub-tab tabIndex (0 counting, 1 beam profile) pink
    ''' where the shown frame's result lies outside them, as UpdateRangeColors does for the
    ''' dimension tab. Limits that are off or not numeric leave their boxes white.
    ''' </summary>
    Friend Sub ApplyLimitColors(ByVal tabIndex As Integer)
        ' A hidden form has nothing to colour.
        If Not Visible Then Exit Sub
        ' The frame number box counts from 1, while the results are indexed from 0.
        Dim index As Integer = CInt(nudKensaWakuBangou.Value) - 1
        If IsNothing(InspectionEngine.InspectionResults) OrElse index > UBound(InspectionEngine.InspectionResults) OrElse _
            IsNothing(InspectionEngine.InspectionResults(index)) Then Exit Sub
        Dim values() As Single = InspectionEngine.InspectionResults(index).values
        If tabIndex = 0 Then
            ' The counting limits are coloured only when their enable box is ticked, matching how
            ' InspectProfileFrame judges them.
            ColorLimitPair(values(0), pr_chkCounts.Checked, pr_txtCountsL, pr_txtCountsH)
            ColorLimitPair(values(1), pr_chkPitch.Checked, pr_txtPitchL, pr_txtPitchH)
        ElseIf tabIndex = 1 Then
            ' The beam limits are always judged, so True is passed for each of them.
            ColorLimitPair(values(0), True, pr_txtL_widthxL, pr_txtL_widthxU)
            ColorLimitPair(values(1), True, pr_txtL_widthyL, pr_txtL_widthyU)
            ColorLimitPair(values(2), True, pr_txtL_peakcntL, pr_txtL_peakcntU)
            ColorLimitPair(values(3), True, pr_txtL_areaL, pr_txtL_areaU)
            ColorLimitPair(values(4), True, pr_txtL_countsumL, pr_txtL_countsumU)
        End If
    End Sub

    ''' <summary>
    ''' Both boxes of a pair get the same colour; SystemColors.Window clears any earlier pink, and a
    ''' value equal to a limit passes.
    ''' </summary>
    Private Sub ColorLimitPair(ByVal value As Single, ByVal judged As Boolean, ByVal lowBox As TextBox, ByVal highBox As TextBox)
        Dim back As Color = SystemColors.Window
        If judged AndAlso IsNumeric(lowBox.Text) AndAlso IsNumeric(highBox.Text) Then
            If value < CSng(lowBox.Text) Or value > CSng(highBox.Text) Then back = Color.Pink
        End If
        lowBox.BackColor = back
        highBox.BackColor = back
    End Sub

    ''' <summary>
    ''' Computes the alignment of frame 0 into AlignShiftX, AlignShiftY, Frame1OffsetX,
    ''' Frame1OffsetY and RotationAngle. It returns True when external alignment or edge alignment
    ''' is set, and False after the template paths or a badly set frame; paths that reach End
    ''' Function return False, the Boolean default.
    ''' </summary>
    Private Function Algn_Search(ByVal byte_buf() As Byte) As Boolean

        ' With external alignment on, the shift and angle fields are left untouched.
        If InspectionEngine.InspectionParamsList(0).extal_chkenable Then Return True

        If InspectionEngine.InspectionParamsList(0).algn_tab_idx = 0 Then
            If InspectionEngine.InspectionParamsList(0).algn_omakase Then
                ' The search range is CInt of the first three characters of the chosen
                ' al_cboSchRange item, so that text must begin with a number. AlignShiftX and
                ' AlignShiftY are passed to receive the found offset, which is read back
                ' afterwards.
                MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                              CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                              InspectionEngine.InspectionParamsList(0).waku_left, InspectionEngine.InspectionParamsList(0).waku_top, _
                              InspectionEngine.InspectionParamsList(0).waku_right, InspectionEngine.InspectionParamsList(0).waku_bottom, _
                              Me.AlignShiftX, Me.AlignShiftY)
                Me.RotationAngle = 0
            Else
                ' With automatic alignment off, no shift or rotation is applied.
                Me.AlignShiftX = 0
                Me.AlignShiftY = 0
                Me.RotationAngle = 0
            End If
        ElseIf InspectionEngine.InspectionParamsList(0).algn_tab_idx = 1 Then
            If InspectionEngine.InspectionParamsList(0).algn_waku_pattern Then
                ' With both shift and rotation off, the pattern alignment applies nothing.
                If InspectionEngine.InspectionParamsList(0).ichiawase_shift = False And InspectionEngine.InspectionParamsList(0).ichiawase_rot = False Then
                    Me.AlignShiftX = 0
                    Me.AlignShiftY = 0
                    Me.RotationAngle = 0
                Else
                    ' A frame whose left is not less than its right, or whose top is not less than
                    ' its bottom, cannot be searched, so the offsets are zeroed and the search
                    ' stops.
                    If InspectionEngine.InspectionParamsList(0).ichiawase_shift = True AndAlso (InspectionEngine.InspectionParamsList(0).rect0_l >= InspectionEngine.InspectionParamsList(0).rect0_r Or InspectionEngine.InspectionParamsList(0).rect0_t >= InspectionEngine.InspectionParamsList(0).rect0_b) Then
                        MsgBox("Alignment Frame (red) is not properly set." + vbNewLine + "Frame No. = " + Format(1, "000"), MsgBoxStyle.Information)
                        Me.AlignShiftX = 0
                        Me.AlignShiftY = 0
                        Me.RotationAngle = 0
                        Return False
                    End If
                    If InspectionEngine.InspectionParamsList(0).ichiawase_rot = True AndAlso (InspectionEngine.InspectionParamsList(0).rect1_l >= InspectionEngine.InspectionParamsList(0).rect1_r Or InspectionEngine.InspectionParamsList(0).rect1_t >= InspectionEngine.InspectionParamsList(0).rect1_b) Then
                        MsgBox("Alignment Frame (aqua) is not properly set." + vbNewLine + "Frame No. = " + Format(1, "000"), MsgBoxStyle.Information)
                        Me.AlignShiftX = 0
                        Me.AlignShiftY = 0
                        Me.RotationAngle = 0
                        Return False
                    End If

                    ' Shift only: one template match in the red frame, with no rotation.
                    If InspectionEngine.InspectionParamsList(0).ichiawase_rot = False Then
                        MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                                      CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                                      InspectionEngine.InspectionParamsList(0).rect0_l, InspectionEngine.InspectionParamsList(0).rect0_t, _
                                      InspectionEngine.InspectionParamsList(0).rect0_r, InspectionEngine.InspectionParamsList(0).rect0_b, _
                                      Me.AlignShiftX, Me.AlignShiftY)
                        Me.RotationAngle = 0
                    Else
                        ' Everything is zeroed first, so a failed match cannot leave offsets from
                        ' an earlier image.
                        Me.AlignShiftX = 0
                        Me.AlignShiftY = 0
                        Me.Frame1OffsetX = 0
                        Me.Frame1OffsetY = 0
                        Me.RotationAngle = 0
                        MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                                      CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                                      InspectionEngine.InspectionParamsList(0).rect0_l, InspectionEngine.InspectionParamsList(0).rect0_t, _
                                      InspectionEngine.InspectionParamsList(0).rect0_r, InspectionEngine.InspectionParamsList(0).rect0_b, _
                                      Me.AlignShiftX, Me.AlignShiftY)
                        MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                                      CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                                      InspectionEngine.InspectionParamsList(0).rect1_l, InspectionEngine.InspectionParamsList(0).rect1_t, _
                                      InspectionEngine.InspectionParamsList(0).rect1_r, InspectionEngine.InspectionParamsList(0).rect1_b, _
                                      Me.Frame1OffsetX, Me.Frame1OffsetY)
                        Dim radian0, radian1 As Double
                        ' Reference angle of the line from rect0's top-left corner to rect1's,
                        ' taken as π/2 when both share an X.
                        If InspectionEngine.InspectionParamsList(0).rect1_l - InspectionEngine.InspectionParamsList(0).rect0_l = 0 Then
                            radian1 = Math.PI / 2
                        Else
                            radian1 = Math.Atan((InspectionEngine.InspectionParamsList(0).rect1_t - InspectionEngine.InspectionParamsList(0).rect0_t) / (InspectionEngine.InspectionParamsList(0).rect1_l - InspectionEngine.InspectionParamsList(0).rect0_l))
                        End If
                        ' Here AlignShiftX and AlignShiftY are frame 0's found X and Y offsets,
                        ' paired with rect0_l and rect0_t. Frame1OffsetX and Frame1OffsetY belong
                        ' to frame 1.
                        If InspectionEngine.InspectionParamsList(0).rect1_l + Me.Frame1OffsetX - (InspectionEngine.InspectionParamsList(0).rect0_l + Me.AlignShiftX) = 0 Then
                            radian0 = Math.PI / 2
                        Else
                            ' The same angle between the found positions, i.e. each corner moved
                            ' by its own offset.
                            radian0 = Math.Atan((InspectionEngine.InspectionParamsList(0).rect1_t + Me.Frame1OffsetY - (InspectionEngine.InspectionParamsList(0).rect0_t + Me.AlignShiftY)) / (InspectionEngine.InspectionParamsList(0).rect1_l + Me.Frame1OffsetX - (InspectionEngine.InspectionParamsList(0).rect0_l + Me.AlignShiftX)))
                        End If
                        ' The rotation in degrees is the negated change of angle: a reference at
                        ' (100, 100) and (300, 100) with frame 1 found 10 pixels lower gives
                        ' atan(10 / 200) ≈ 0.05 rad, i.e. about -2.86°.
                        Me.RotationAngle = -(radian0 - radian1) * 180 / Math.PI
                        ' Atan yields angles between −90° and 90°, so the difference can reach
                        ' ±180°; folding keeps the result within ±90°, e.g. −100° → 80°.
                        If Me.RotationAngle < -90 Then
                            Me.RotationAngle = 180 + Me.RotationAngle
                        ElseIf Me.RotationAngle > 90 Then
                            Me.RotationAngle = Me.RotationAngle - 180
                        End If
                    End If
                End If
                ' The template paths report False to the caller, even after a successful match.
                Return False
            ElseIf InspectionEngine.InspectionParamsList(0).algn_waku_edge Then
                ' Edge alignment returns True without setting any offset here.
                Return True
            End If
        End If
    End Function

End Class
