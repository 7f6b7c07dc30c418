Imports System.Math

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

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

        ' Only sch_type 0 to 3 builds a new profile. For any other value, the segment search runs
        ' over the prf_x the caller passed in.
        Dim tmp_pd() As Integer = prf_x

        Dim prf_data() As Integer ''各ラインのデータ

        Dim i, j As Integer

        If sch_type = 0 Or sch_type = 2 Then ''矩形探索

            center_y = CInt(height / 2)

            ''基準ライン設定
            Dim s_lin As Integer ''探索開始ライン

            ' Rows from the centre minus (height/2 - 2) to the centre plus the same amount are
            ' used. For height 100 that is rows 2 to 98.
            s_lin = -CInt(height / 2) + 2

            Dim e_lin As Integer ''探索終了ライン

            e_lin = CInt(height / 2) - 2
            If center_y + s_lin < 0 Then
                s_lin = 0
            End If
            If center_y + e_lin > height Then
                e_lin = height
            End If ''エラー処理

            ReDim prf_data(width - 1)


            If prf_type = 0 Then ''平均
                For i = 0 To width - 1
                    For j = s_lin To e_lin
                        prf_data(i) = prf_data(i) + point((center_y + j) * width + i)
                    Next j
                    ' "/" yields a Double, which is rounded half to even when assigned to the
                    ' Integer, not truncated.
                    prf_data(i) = prf_data(i) / (e_lin - s_lin + 1)
                Next
            ElseIf prf_type = 1 Then ''最大
                For i = 0 To width - 1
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
                    ' The 765 start value caps the result: a column whose values all exceed 765
                    ' reports 765.
                    Dim t_min As Integer = 765
                    For j = s_lin To e_lin
                        If t_min > point((center_y + j) * width + i) Then
                            t_min = point((center_y + j) * width + i)
                        End If
                    Next j
                    prf_data(i) = t_min
                Next
            End If

            ' The median filter runs before the edge search so that a one-sample spike cannot pass
            ' for an edge.
            prf_x = Profile_Smooth_3(prf_data)
            tmp_pd = prf_x

        ElseIf sch_type = 1 Or sch_type = 3 Then ''矩形探索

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

            prf_y = Profile_Smooth_3(prf_data)
            tmp_pd = prf_y

        End If

        Dim point_y(0) As Integer
        Dim point_num As Integer = 0
        Dim st_num As Integer = 0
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
        min_position = CInt(tpd_min / 3)
        max_position = CInt(tpd_max / 3)

        ' With pth set, the step is 20% of the profile range, e.g. min 90 and max 690 give sml =
        ' 120. Otherwise the caller's sml is multiplied by 3 to match profile units, which are
        ' three times min_position and max_position.
        If pth = True Then
            sml = CInt((tpd_max - tpd_min) * 0.2)
        Else
            sml = sml * 3
        End If

        Dim pk_pos As Integer
        Dim sgm_edd As Integer

        ' Types 0 and 1 look for bright segments (rise, then fall). Types 2 and 3 look for dark
        ' segments (fall, then rise). Each complete segment adds three entries to point_st: the
        ' rise index, the fall index and the centre. A segment still open when the profile ends
        ' adds one or two entries but no centre.
        Select Case sch_type
            Case 0, 1
                i = 0
                Do
                    tpd_min = tmp_pd(i)
                    Do
                        tmp_d = tmp_pd(i)
                        If tpd_min > tmp_d Then
                            tpd_min = tmp_d
                        End If
                        If tmp_d - tpd_min > sml Then
                            Exit Do
                        End If
                        i = i + 1
                        If i = tmp_pd.Length Then
                            Exit Select
                        End If
                    Loop
                    tpd_max = tmp_d
                    pk_pos = i
                    ReDim Preserve point_st(st_num)
                    point_st(st_num) = i
                    st_num = st_num + 1
                    ' After a segment, the search restarts at the falling index itself, so that
                    ' sample also seeds the running minimum of the next segment.
                    Do
                        tmp_d = tmp_pd(i)
                        If tpd_max < tmp_d Then
                            tpd_max = tmp_d
                            pk_pos = i
                        End If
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
                    ' This walks back from the peak to the last sample more than sml below it,
                    ' which is the rising side. One is always found, because the running minimum
                    ' before the rise lies more than sml below the peak. The centre is midway
                    ' between that sample and the falling-side index.
                    For j = pk_pos To 0 Step -1
                        tmp_d = tmp_pd(j)
                        If tpd_max - tmp_d > sml Then
                            point_num = point_num + 1
                            ReDim Preserve point_y(point_num - 1)
                            ' CInt rounds half to even, so the centre of 10 and 23 is 16 and the
                            ' centre of 10 and 25 is 18.
                            point_y(point_num - 1) = CInt((j + sgm_edd) / 2)
                            ReDim Preserve point_st(st_num)
                            point_st(st_num) = point_y(point_num - 1)
                            st_num = st_num + 1
                            Exit For
                        End If
                    Next
                Loop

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

        num = point_num

        ' The pitch is the gap between consecutive centres. die_positions is the largest deviation
        ' from the mean pitch, in percent. Centres 10, 30 and 52 give pitches 20 and 22, a mean of
        ' 21 and a deviation of 4.76. With fewer than two centres, both outputs keep the values
        ' the caller passed in.
        If point_num >= 2 Then
            Dim point_x(point_num - 2) As Integer
            For i = 0 To point_num - 2
                point_x(i) = point_y(i + 1) - point_y(i)
            Next i
            mean_positions = 0
            For i = 0 To point_x.Length - 1
                mean_positions = mean_positions + point_x(i)
            Next
            mean_positions = mean_positions / point_x.Length
            die_positions = 0
            For i = 0 To point_x.Length - 1
                If die_positions < Abs(mean_positions - point_x(i)) / mean_positions * 100.0 Then
                    die_positions = Abs(mean_positions - point_x(i)) / mean_positions * 100
                End If
            Next i
        End If

        ' This always returns 0. The results come back only through the ByRef arguments.
        Return (0)

    End Function

    ''' <summary>
    ''' Three-point median filter. The first and last samples are copied unchanged. The
    ''' neighbourhood 5, 90, 7 becomes 7. The input needs at least one element.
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
            Array.Sort(tmp)
            tmp_sms(i) = tmp(1)
        Next
        Return tmp_sms

    End Function

    ''' <summary>
    ''' Finds the brightest pixel, counts and sums the pixels at or above a threshold, and lists
    ''' where runs cross it. It then picks a centre by sort_type and measures the spot's extent
    ''' along X and Y through that centre.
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
            For i As Integer = 0 To height - 1
                For j As Integer = 0 To width - 1
                    ' The strict comparison keeps the first brightest pixel in row-major order.
                    If valY_max < byte_buf(i * width + j) Then
                        valY_max = byte_buf(i * width + j)
                        valY_max_posx = j
                        valY_max_posy = i
                    End If
                Next
            Next

            Dim valY_threshold As Integer
            ' For valY_max 200, types 0, 1 and 2 give 100, 74 (200/e) and 27 (200/e²). Type 3 is a
            ' percentage of the maximum and type 4 an absolute level. Any other type leaves the
            ' threshold at 0, so every pixel passes.
            Select Case threshold_type
                Case 0 '1/2か定数か？(1/2なら0)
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
                    If byte_buf(i * width + j) >= valY_threshold Then
                        over_num += 1
                        over_sum += byte_buf(i * width + j)
                    End If
                Next
            Next

            ' Each row adds x,y pairs: the first pixel of a bright run, and the last pixel (j - 1)
            ' before it turns dark. The state starts from the row's first pixel, so a run that
            ' starts at column 0 records no start and a run that reaches the last column records
            ' no end.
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

            ' Column transitions use the same rule and are appended after all row entries, still x
            ' before y.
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
                cg_X = CInt(width / 2) : cg_Y = CInt(height / 2)
            ElseIf sort_type = 1 Then
                cg_X = valY_max_posx : cg_Y = valY_max_posy
            ElseIf sort_type = 2 Then
                ReDim prf_Y(width - 1)
                For i As Integer = 0 To width - 1
                    For j As Integer = 0 To height - 1
                        If byte_buf(j * width + i) >= valY_threshold Then
                            prf_Y(i) += byte_buf(j * width + i)
                        End If
                    Next
                    ' The sum is divided by the full height, so below-threshold pixels count as
                    ' zero in the average.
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

                ' The centre is the centroid of the thresholded projections.
                cg_X = CenterOfGravity(prf_Y)
                cg_Y = CenterOfGravity(prf_X)
            ElseIf sort_type = 3 Then
                ''プロファイル作成
                ReDim prf_Y(width - 1)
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

            ' For sort types 0 to 2, both profiles are replaced by five-line cross-sections
            ' through (cg_X, cg_Y). So the projections built for type 2 only serve to find the
            ' centroid. Type 3 keeps the full projections.
            If sort_type = 0 Or sort_type = 1 Or sort_type = 2 Then
                Dim y_pos_s, y_pos_e As Integer
                y_pos_s = -2
                y_pos_e = 2
                If cg_Y + y_pos_s < 0 Then
                    y_pos_s = 0
                End If
                If cg_Y + y_pos_e > height Then
                    y_pos_e = 0
                End If

                ReDim prf_Y(width - 1)
                For i As Integer = 0 To width - 1
                    For j As Integer = y_pos_s To y_pos_e
                        prf_Y(i) += byte_buf((cg_Y + j) * width + i)
                    Next
                    prf_Y(i) = prf_Y(i) / (y_pos_e - y_pos_s + 1)
                Next
                y_pos_s = -2
                y_pos_e = 2
                If cg_X + y_pos_s < 0 Then
                    y_pos_s = 0
                End If
                If cg_X + y_pos_e > width Then
                    y_pos_e = 0
                End If

                ReDim prf_X(height - 1)
                For i As Integer = 0 To height - 1
                    For j As Integer = y_pos_s To y_pos_e
                        prf_X(i) += byte_buf(i * width + cg_X + j)
                    Next
                    prf_X(i) = prf_X(i) / (y_pos_e - y_pos_s + 1)
                Next
            End If

            Dim pk_max As Integer = 0 ''ピーク最大値
            Dim threshold_y As Integer = 0
            Dim pk_pos As Integer = 0

            For i As Integer = 0 To width - 1
                If pk_max < prf_Y(i) Then
                    pk_max = prf_Y(i)
                    pk_pos = i
                End If
            Next

            ' The width threshold comes from the peak of this profile, not from valY_max. Type 4
            ' reuses the same absolute value as the pixel threshold.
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
            Dim i_pk As Integer = 0
            For i As Integer = pk_pos To width - 1
                If prf_Y(i) < threshold_y Then
                    i_pk = i - 1
                    Exit For
                End If
            Next

            Dim i_pk1 As Integer = 0
            For i As Integer = pk_pos To 0 Step -1
                If prf_Y(i) < threshold_y Then
                    i_pk1 = i + 1
                    Exit For
                End If
            Next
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
            Dim i_pk2 As Integer = 0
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

            ' The width is the last above-threshold index minus the first, so columns 40 to 59
            ' give 19, one less than the pixel count.
            width_x = i_pk - i_pk1 ''一方向プロファイルの幅
            width_y = i_pk2 - i_pk3 ''一方向プロファイルの幅
            Return (0)

        Catch ex As Exception
            ' Any exception shows a message and returns -1. The ByRef outputs may then hold partly
            ' written results.
            MsgBox("AnalyzeProfile: " + ex.Message)
            Return (-1)
        End Try
    End Function
    ''' <summary>
    ''' Returns the intensity-weighted mean index, rounded half to even. [0, 10, 30] gives 70/40 =
    ''' 1.75, which becomes 2. An all-zero array returns the middle index, e.g. length 4 gives 1.5,
    ''' which rounds to 2.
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
            Return (UBound(array) / 2)
        Else
            Return (numerator / denominator)
        End If

    End Function

    ''' <summary>
    ''' Only the first parameter set is read. Returns True when extal_chkenable is set or the edge
    ''' frame mode is chosen. The pattern frame path returns False, and every other path reaches End
    ''' Function and returns the default False.
    ''' </summary>
    Private Function Algn_Search(ByVal byte_buf() As Byte) As Boolean

        If InspectionEngine.InspectionParamsList(0).extal_chkenable Then Return True

        If InspectionEngine.InspectionParamsList(0).algn_tab_idx = 0 Then
            If InspectionEngine.InspectionParamsList(0).algn_omakase Then
                ' The search range is read from the first three characters of the selected range
                ' item's text. They must parse as a number, or CInt throws.
                MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                              CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                              InspectionEngine.InspectionParamsList(0).waku_left, InspectionEngine.InspectionParamsList(0).waku_top, _
                              InspectionEngine.InspectionParamsList(0).waku_right, InspectionEngine.InspectionParamsList(0).waku_bottom, _
                              Me.CurrentIndex, Me.AlignShiftY)
                Me.RotationAngle = 0
            Else
                Me.CurrentIndex = 0
                Me.AlignShiftY = 0
                Me.RotationAngle = 0
            End If
        ElseIf InspectionEngine.InspectionParamsList(0).algn_tab_idx = 1 Then
            If InspectionEngine.InspectionParamsList(0).algn_waku_pattern Then
                ' With neither shift nor rotation enabled, all offsets and the angle are zero.
                If InspectionEngine.InspectionParamsList(0).ichiawase_shift = False And InspectionEngine.InspectionParamsList(0).ichiawase_rot = False Then
                    Me.CurrentIndex = 0
                    Me.AlignShiftY = 0
                    Me.RotationAngle = 0
                Else
                    ' A frame is accepted only if left is less than right and top is less than
                    ' bottom.
                    If InspectionEngine.InspectionParamsList(0).ichiawase_shift = True AndAlso (InspectionEngine.InspectionParamsList(0).rect0_l >= InspectionEngine.InspectionParamsList(0).rect0_r Or InspectionEngine.InspectionParamsList(0).rect0_t >= InspectionEngine.InspectionParamsList(0).rect0_b) Then
                        MsgBox("Alignment Frame (red) is not properly set." + vbNewLine + "Frame No. = " + Format(1, "000"), MsgBoxStyle.Information)
                        Me.CurrentIndex = 0
                        Me.AlignShiftY = 0
                        Me.RotationAngle = 0
                    End If
                    If InspectionEngine.InspectionParamsList(0).ichiawase_rot = True AndAlso (InspectionEngine.InspectionParamsList(0).rect1_l >= InspectionEngine.InspectionParamsList(0).rect1_r Or InspectionEngine.InspectionParamsList(0).rect1_t >= InspectionEngine.InspectionParamsList(0).rect1_b) Then
                        MsgBox("Alignment Frame (aqua) is not properly set." + vbNewLine + "Frame No. = " + Format(1, "000"), MsgBoxStyle.Information)
                        Me.CurrentIndex = 0
                        Me.AlignShiftY = 0
                        Me.RotationAngle = 0
                    End If

                    If InspectionEngine.InspectionParamsList(0).ichiawase_rot = False Then
                        MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                                      CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                                      InspectionEngine.InspectionParamsList(0).rect0_l, InspectionEngine.InspectionParamsList(0).rect0_t, _
                                      InspectionEngine.InspectionParamsList(0).rect0_r, InspectionEngine.InspectionParamsList(0).rect0_b, _
                                      Me.CurrentIndex, Me.AlignShiftY)
                        Me.RotationAngle = 0
                    Else
                        Me.CurrentIndex = 0
                        Me.AlignShiftY = 0
                        Me.Frame1OffsetX = 0
                        Me.Frame1OffsetY = 0
                        Me.RotationAngle = 0
                        MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                                      CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                                      InspectionEngine.InspectionParamsList(0).rect0_l, InspectionEngine.InspectionParamsList(0).rect0_t, _
                                      InspectionEngine.InspectionParamsList(0).rect0_r, InspectionEngine.InspectionParamsList(0).rect0_b, _
                                      Me.CurrentIndex, Me.AlignShiftY)
                        MatchTemplate(InspectionEngine.PatternImageBytes, byte_buf, InspectionEngine.ImageSize.Width, _
                                      CInt(Strings.Left(Me.al_cboSchRange.Items.Item(InspectionEngine.InspectionParamsList(0).algn_schrange).ToString, 3)), 1, _
                                      InspectionEngine.InspectionParamsList(0).rect1_l, InspectionEngine.InspectionParamsList(0).rect1_t, _
                                      InspectionEngine.InspectionParamsList(0).rect1_r, InspectionEngine.InspectionParamsList(0).rect1_b, _
                                      Me.Frame1OffsetX, Me.Frame1OffsetY)
                        Dim radian0, radian1 As Double
                        ' A zero X distance between the two frame corners would divide by zero, so
                        ' a vertical line is taken as PI/2. The "/" below always divides in
                        ' floating point, even with whole-number coordinates.
                        If InspectionEngine.InspectionParamsList(0).rect1_l - InspectionEngine.InspectionParamsList(0).rect0_l = 0 Then
                            radian1 = Math.PI / 2
                        Else
                            radian1 = Math.Atan((InspectionEngine.InspectionParamsList(0).rect1_t - InspectionEngine.InspectionParamsList(0).rect0_t) / (InspectionEngine.InspectionParamsList(0).rect1_l - InspectionEngine.InspectionParamsList(0).rect0_l))
                        End If
                        ' Here CurrentIndex and AlignShiftY are frame 0's found X and Y offsets,
                        ' paired with rect0_l and rect0_t. Frame1OffsetX and Frame1OffsetY belong
                        ' to frame 1.
                        If InspectionEngine.InspectionParamsList(0).rect1_l + Me.Frame1OffsetX - (InspectionEngine.InspectionParamsList(0).rect0_l + Me.CurrentIndex) = 0 Then
                            radian0 = Math.PI / 2
                        Else
                            radian0 = Math.Atan((InspectionEngine.InspectionParamsList(0).rect1_t + Me.Frame1OffsetY - (InspectionEngine.InspectionParamsList(0).rect0_t + Me.AlignShiftY)) / (InspectionEngine.InspectionParamsList(0).rect1_l + Me.Frame1OffsetX - (InspectionEngine.InspectionParamsList(0).rect0_l + Me.CurrentIndex)))
                        End If
                        ' The sign is flipped so the angle is taught direction minus found
                        ' direction. Taught corners (100,100) and (300,100) give radian1 = 0. A
                        ' frame 1 offset of (0,4) with frame 0 unmoved gives Atan(4/200) ≈ 0.020
                        ' rad, so RotationAngle ≈ -1.15 degrees.
                        Me.RotationAngle = -(radian0 - radian1) * 180 / Math.PI
                        ' Atan only spans -90 to 90 degrees, so a difference outside that range is
                        ' folded back by half a turn.
                        If Me.RotationAngle < -90 Then
                            Me.RotationAngle = 180 + Me.RotationAngle
                        ElseIf Me.RotationAngle > 90 Then
                            Me.RotationAngle = Me.RotationAngle - 180
                        End If
                    End If
                End If
                Return False
            ElseIf InspectionEngine.InspectionParamsList(0).algn_waku_edge Then
                Return True
            End If
        End If
    End Function

End Class
