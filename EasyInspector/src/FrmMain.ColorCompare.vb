' Judges one captured frame for one inspection flow. It marks pixels that differ from either a
' fixed colour or a stored master image, removes isolated marks, optionally groups the marks into
' blobs, and turns the amount of marked pixels into a pass/fail verdict. Each entry of the flow's
' AlignmentIndices is the byte offset of a 24-bit B, G, R pixel, and the same offset is used in
' the aligned frame, in PatternImageBytes and in the shared ImageBuffer, so all three need the
' frame's width and height. Bit 7 of an ImageBuffer byte is the per-pixel NG flag: the comparison
' phase sets it, noise removal clears some of it, the thumbnail, BLOB and counting phases read it,
' and the final count replaces it with a code. Results go to InspectionEngine.InspectionResults
' and, for the selected frame, to the form's text boxes, and int_NGcount goes up by one for each
' failing frame.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''単一画像に対する検査処理
    '''</summary>
    Private Function InspectColorFrame(ByVal int_flowIndex As Integer, ByVal int_index As Integer, ByVal int_flowkind As Integer, ByVal int_shoriindex As Integer, _
                                ByRef int_NGcount As Integer, ByRef byte_img_kensasource() As Byte, _
                                ByRef byte_img_ref() As Byte, ByRef byte_img_orig() As Byte, _
                                ByVal int_width_kensasource As Integer, ByVal int_height_kensasource As Integer, _
                                ByVal bitmap_org As System.Drawing.Bitmap, _
                                ByRef bmp_16 As Bitmap, _
                                ByVal bool_run As Boolean) As Integer

        ' SelectAlignedImage supplies the frame that every comparison below reads; byte_img_comp
        ' is only read in this method, never written.
        Dim byte_img_comp() As Byte = SelectAlignedImage(int_flowIndex, byte_img_ref, byte_img_orig, int_width_kensasource, int_height_kensasource, bitmap_org, bmp_16)
        ' When bool_run is set, the aligned frame replaces the thumbnail buffer, so NG colours and
        ' blob marks painted later land on the aligned image; otherwise they are painted over
        ' whatever byte_img_kensasource already holds. The copy takes byte_img_kensasource.Length
        ' bytes, so byte_img_comp must be at least that long.
        If bool_run Then
            Array.Copy(byte_img_comp, byte_img_kensasource, byte_img_kensasource.Length)
        End If

        ' The target colour is stored back to front (index 0 blue, 2 red) to match the byte layout
        ' of a pixel, so index k lines up with byte k of each pixel in the channel loops. The
        ' array stays all zeros unless the specified-colour method is selected.
        Dim byte_shiteishokuRGB(2) As Byte '指定色のRGB
        If InspectionEngine.InspectionParamsList(int_flowIndex).kenshutuhoushiki_shiteishoku Then
            byte_shiteishokuRGB(2) = InspectionEngine.InspectionParamsList(int_flowIndex).shiteishoku_r
            byte_shiteishokuRGB(1) = InspectionEngine.InspectionParamsList(int_flowIndex).shiteishoku_g
            byte_shiteishokuRGB(0) = InspectionEngine.InspectionParamsList(int_flowIndex).shiteishoku_b
        End If

        ' Per-channel tolerances, also indexed blue, green, red. They are filled only in RGB mode;
        ' in any other mode they stay zero, so the single-channel master comparisons below then
        ' pass only on an exact match.
        Dim byte_pixelkyoyou(2) As Byte 'RGB比較の際の共有量
        ' HSV mode reuses the three tolerance settings on different scales: red is rescaled from
        ' 0–255 to 0–180 for hue, green is divided by 255 for saturation, and blue is used
        ' unscaled for value. For example, red 51 gives 36 and green 51 gives 0.2. These scales
        ' have to agree with the units RgbToHsv produces.
        Dim flo_pixelkyoyoumin_h As Double
        Dim flo_pixelkyoyoumin_s As Double
        Dim flo_pixelkyoyoumin_v As Double
        If InspectionEngine.InspectionParamsList(int_flowIndex).compmode_rgb Then
            byte_pixelkyoyou(0) = InspectionEngine.InspectionParamsList(int_flowIndex).pixelkyoyou_blue
            byte_pixelkyoyou(1) = InspectionEngine.InspectionParamsList(int_flowIndex).pixelkyoyou_green
            byte_pixelkyoyou(2) = InspectionEngine.InspectionParamsList(int_flowIndex).pixelkyoyou_red
        ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).compmode_hsv Then
            'HSV比較の際の共有量
            ''H値
            flo_pixelkyoyoumin_h = InspectionEngine.InspectionParamsList(int_flowIndex).pixelkyoyou_red / 255 * 180
            ''S値
            flo_pixelkyoyoumin_s = InspectionEngine.InspectionParamsList(int_flowIndex).pixelkyoyou_green / 255
            ''V値
            flo_pixelkyoyoumin_v = InspectionEngine.InspectionParamsList(int_flowIndex).pixelkyoyou_blue
        End If

        Dim bytehaba As Integer = (CInt(Strings.Left(Cbo_MatchLevel.Items(InspectionEngine.InspectionParamsList(int_flowIndex).matchlevel).ToString, 2)) - 1) / 2

        ' This is the last index into SpiralByteOffsets for an n by n neighbourhood, where n is
        ' parsed from the first two characters of the selected match-level item. For "03" it is
        ' 3^2 - 1 = 8, so nine offsets are tried. SpiralByteOffsets must hold at least n^2 entries.
        Dim int_pixelhyoujihaba As Integer = CInt(CInt(Strings.Left(Cbo_MatchLevel.Items(InspectionEngine.InspectionParamsList(int_flowIndex).matchlevel).ToString, 2)) ^ 2) - 1

        '最後に画像判定結果を記録する配列
        If IsNothing(ImageBuffer) Then
            ' ImageBuffer is allocated once, at three bytes per pixel, so the frame's byte offsets
            ' index it directly. It is reused across calls and is not cleared here; the bit-7 test
            ' relies on the final counting step of the previous call having replaced its flags
            ' with 1 or 2. A later frame with more pixels than the first would index past the
            ' buffer.
            ReDim ImageBuffer(int_width_kensasource * int_height_kensasource * 3 - 1)
        End If

        ' Specified-colour method: a pixel is flagged when no position in its n×n neighbourhood of
        ' the captured frame matches the target colour. With shiteishoku_konoiro set, it is
        ' flagged when every position in the neighbourhood matches it.
        If InspectionEngine.InspectionParamsList(int_flowIndex).kenshutuhoushiki_shiteishoku Then
            Dim byte_diff As Byte '指定色とキャプチャ画像の差

            '指定色のHSV値
            Dim h_shiteikdst As Double
            Dim s_shiteikdst As Double
            Dim v_shiteikdst As Double
            ' The target's HSV is computed once, outside the pixel loops. RgbToHsv takes red,
            ' green and blue in that order, so the array is passed from index 2 down to 0.
            RgbToHsv(byte_shiteishokuRGB(2), byte_shiteishokuRGB(1), byte_shiteishokuRGB(0), h_shiteikdst, s_shiteikdst, v_shiteikdst)

            ' Each entry is the byte offset of a pixel's blue byte, and +1 and +2 reach green and
            ' red. int_pixelnum plus any spiral offset must stay inside the frame, so indexed
            ' pixels need enough margin from the image border.
            For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                ' Offsets are tried in SpiralByteOffsets order, and the first one that passes ends
                ' the search. A pixel is therefore flagged only when all n² offsets fail. With n =
                ' 3, a match at the third offset stops the search after three tries and leaves the
                ' pixel unflagged.
                For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                    Dim nG As Byte = 0

                    If InspectionEngine.InspectionParamsList(int_flowIndex).compmode_rgb Then
                        ' Image byte, target byte and tolerance all use the same blue, green, red
                        ' index, so one loop variable serves all three.
                        For int_hanbetsu As Integer = 0 To 2

                            ' The branch always subtracts the smaller byte from the larger, so the
                            ' Byte result is the absolute difference and never goes below zero.
                            ' Example: image 200 and target 180 give 20; with a tolerance of 15
                            ' the channel fails and the remaining channels are skipped.
                            If byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_hanbetsu) <= byte_shiteishokuRGB(int_hanbetsu) Then
                                byte_diff = byte_shiteishokuRGB(int_hanbetsu) - byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_hanbetsu)
                            Else
                                byte_diff = byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_hanbetsu) - byte_shiteishokuRGB(int_hanbetsu)
                            End If

                            If byte_diff > byte_pixelkyoyou(int_hanbetsu) Then nG = 1 : Exit For

                        Next
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).compmode_hsv Then

                        '色相(hue)が指定色の範囲に含まれていない場合NG
                        Dim h_img_kensasource As Double
                        Dim s_img_kensasource As Double
                        Dim v_img_kensasource As Double
                        ' The shifted pixel is converted with red read from +2 and blue from +0.
                        ' All three checks run without an early exit, and any one failing marks
                        ' the offset NG. Hue goes through IsAngleInRange with the target hue, the
                        ' pixel hue and the hue tolerance. Saturation and value use a plain band
                        ' of target ± tolerance; for example, target S 0.5 with tolerance 0.2
                        ' accepts 0.3 to 0.7.
                        RgbToHsv(byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 2), byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 1), byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji)), h_img_kensasource, s_img_kensasource, v_img_kensasource)
                        If IsAngleInRange(h_shiteikdst, h_img_kensasource, flo_pixelkyoyoumin_h) = False Then nG = 1
                        '彩度(staturation)が指定色範囲外の場合NG
                        If s_img_kensasource > s_shiteikdst + flo_pixelkyoyoumin_s Or s_img_kensasource < s_shiteikdst - flo_pixelkyoyoumin_s Then nG = 1
                        '明度(value)が指定色範囲外の場合NG
                        If v_img_kensasource > v_shiteikdst + flo_pixelkyoyoumin_v Or v_img_kensasource < v_shiteikdst - flo_pixelkyoyoumin_v Then nG = 1

                    End If

                    '指定色「以外」指定の場合
                    If InspectionEngine.InspectionParamsList(int_flowIndex).shiteishoku_konoiro = True Then
                        ' Inverting the result makes a pixel that matches the target count as NG
                        ' and one that differs count as OK. The neighbourhood search then looks
                        ' for any nearby position that is not the target colour.
                        If nG = 0 Then
                            nG = 1
                        Else
                            nG = 0
                        End If
                    End If

                    ' nG = 0 means this offset passed, so the pixel is clean and the rest of its
                    ' neighbourhood is skipped.
                    If nG = 0 Then
                        Exit For '指定色である...なので抜ける
                    Else
                        '最後の近傍にまでパスしてしまった場合

                        If int_pixelhyouji = int_pixelhyoujihaba Then
                            ' This is reached only on the last offset, after all earlier ones
                            ' failed. The flag is OR'd into bit 7, so the lower bits of the byte
                            ' keep their value.
                            ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                        End If

                    End If

                Next
            Next

        ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kenshutuhoushiki_master Then 'マスター比較

            ' Master comparison: frame pixels are compared with PatternImageBytes at the same byte
            ' offsets, so the master image must have the frame's size and layout. The appear,
            ' disappear and both settings differ only in which side the neighbourhood offset is
            ' applied to.
            Dim byte_diff As Byte '検査画像と正常画像の差

            ' Appear: the frame pixel stays fixed and the master is shifted by each neighbourhood
            ' offset. A frame pixel is therefore flagged when nothing near it in the master
            ' matches it.
            If InspectionEngine.InspectionParamsList(int_flowIndex).rdo_small_appear_checked Then

                If InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_all Then 'RGB全て

                    For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                        Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                        For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                            Dim nG As Byte = 0

                            ' All three channels must be within their own tolerance at the same
                            ' offset. The first failing channel ends the channel loop, and the
                            ' search moves on to the next offset.
                            If InspectionEngine.InspectionParamsList(int_flowIndex).compmode_rgb Then

                                For nhanbetsu As Integer = 0 To 2

                                    ' The frame byte is read unshifted and the master byte at
                                    ' int_pixelnum plus the offset; the difference is again larger
                                    ' minus smaller.
                                    If byte_img_comp(int_pixelnum + nhanbetsu) <= InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) Then
                                        byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) - byte_img_comp(int_pixelnum + nhanbetsu)
                                    Else
                                        byte_diff = byte_img_comp(int_pixelnum + nhanbetsu) - InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu)
                                    End If
                                    If byte_diff > byte_pixelkyoyou(nhanbetsu) Then nG = 1 : Exit For

                                Next

                            ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).compmode_hsv Then

                                Dim h_dst As Double
                                Dim s_dst As Double
                                Dim v_dst As Double
                                ' The master pixel at the shifted offset and the fixed frame pixel
                                ' are both converted. The master is the reference (dst) and the
                                ' frame is the tested value (src), so the hue, saturation and
                                ' value bands are centred on the master.
                                RgbToHsv(InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 2), InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 1), InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji)), h_dst, s_dst, v_dst)
                                Dim h_src As Double
                                Dim s_src As Double
                                Dim v_src As Double
                                RgbToHsv(byte_img_comp(int_pixelnum + 2), byte_img_comp(int_pixelnum + 1), byte_img_comp(int_pixelnum), h_src, s_src, v_src)


                                If IsAngleInRange(h_dst, h_src, flo_pixelkyoyoumin_h) = False Then nG = 1
                                'HSVの合否判定 Saはこっち =============
                                If s_src > s_dst + flo_pixelkyoyoumin_s Or s_src < s_dst - flo_pixelkyoyoumin_s Then nG = 1
                                'HSVの合否判定=======================
                                'HSVの合否判定 Val=======================
                                If v_src > v_dst + flo_pixelkyoyoumin_v Or v_src < v_dst - flo_pixelkyoyoumin_v Then nG = 1
                                'HSVの合否判定 Val =======================


                            End If

                            ' Same rule as the specified-colour search: the first passing offset
                            ' clears the pixel, and only when every offset fails is bit 7 set.
                            If nG = 0 Then
                                Exit For
                            Else
                                If int_pixelhyouji = int_pixelhyoujihaba Then
                                    ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                                End If
                            End If
                        Next
                    Next

                Else 'RGBのどれか１色を選択
                    ' Single channel: red selects byte 2, green byte 1 and blue byte 0, and when
                    ' none of the three flags is set the blue byte is used. Only this one byte is
                    ' compared, and the RGB/HSV mode is not consulted.
                    Dim int_selectcolor As Integer
                    If InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_red Then
                        int_selectcolor = 2
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_green Then
                        int_selectcolor = 1
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_blue Then
                        int_selectcolor = 0
                    Else
                        int_selectcolor = 0
                    End If

                    '連続点検知の処理
                    For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                        Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                        For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                            ' Absolute difference of the one byte between the fixed frame and the
                            ' shifted master. The offset passes when the difference is within that
                            ' channel's tolerance. Example: frame 90, master 100 and tolerance 12
                            ' give 10, so the pixel is clean.
                            If byte_img_comp(int_pixelnum + int_selectcolor) > InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor) Then

                                byte_diff = byte_img_comp(int_pixelnum + int_selectcolor) - InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor)

                            Else

                                byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor) - byte_img_comp(int_pixelnum + int_selectcolor)

                            End If
                            If byte_diff <= byte_pixelkyoyou(int_selectcolor) Then
                                Exit For
                            Else
                                If int_pixelhyouji = int_pixelhyoujihaba Then
                                    ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                                End If
                            End If
                        Next

                    Next

                End If

            ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).rdo_small_disappear_checked Then

                ' Disappear: the roles swap. The master pixel stays fixed and the frame is
                ' shifted, so a position is flagged when the master's pixel has no match anywhere
                ' near it in the frame. The flag is still written at the unshifted int_pixelnum.
                If InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_all Then 'RGB全て

                    For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                        Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                        For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                            Dim nG As Byte = 0
                            If InspectionEngine.InspectionParamsList(int_flowIndex).compmode_rgb Then

                                For nhanbetsu As Integer = 0 To 2

                                    ' Master byte unshifted and frame byte at the shifted offset;
                                    ' everything else is as in the appear branch.
                                    If byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) <= InspectionEngine.PatternImageBytes(int_pixelnum + nhanbetsu) Then
                                        byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + nhanbetsu) - byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu)
                                    Else
                                        byte_diff = byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) - InspectionEngine.PatternImageBytes(int_pixelnum + nhanbetsu)
                                    End If

                                    If byte_diff > byte_pixelkyoyou(nhanbetsu) Then nG = 1 : Exit For

                                Next

                            ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).compmode_hsv Then

                                Dim h_dst As Double
                                Dim s_dst As Double
                                Dim v_dst As Double
                                ' The master pixel is read unshifted and the frame at the shifted
                                ' offset, and the master remains the centre of each band.
                                RgbToHsv(InspectionEngine.PatternImageBytes(int_pixelnum + 2), InspectionEngine.PatternImageBytes(int_pixelnum + 1), InspectionEngine.PatternImageBytes(int_pixelnum), h_dst, s_dst, v_dst)
                                Dim h_src As Double
                                Dim s_src As Double
                                Dim v_src As Double
                                RgbToHsv(byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 2), byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 1), byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji)), h_src, s_src, v_src)


                                If IsAngleInRange(h_dst, h_src, flo_pixelkyoyoumin_h) = False Then nG = 1
                                'HSVの合否判定 Saはこっち =============
                                If s_src > s_dst + flo_pixelkyoyoumin_s Or s_src < s_dst - flo_pixelkyoyoumin_s Then nG = 1
                                'HSVの合否判定=======================
                                'HSVの合否判定 Val=======================
                                If v_src > v_dst + flo_pixelkyoyoumin_v Or v_src < v_dst - flo_pixelkyoyoumin_v Then nG = 1
                                'HSVの合否判定 Val =======================


                            End If

                            If nG = 0 Then
                                Exit For
                            Else
                                If int_pixelhyouji = int_pixelhyoujihaba Then
                                    ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                                End If
                            End If
                        Next
                    Next


                Else 'RGBのどれか１色を選択
                    ' The channel is chosen the same way as in the appear branch, with blue as the
                    ' fallback.
                    Dim int_selectcolor As Integer
                    If InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_red Then
                        int_selectcolor = 2
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_green Then
                        int_selectcolor = 1
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_blue Then
                        int_selectcolor = 0
                    Else
                        int_selectcolor = 0
                    End If

                    '連続点検知の処理
                    For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                        Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                        For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                            ' Mirror of the appear single-channel test: here the frame byte is the
                            ' shifted one and the master byte is fixed.
                            If byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor) > InspectionEngine.PatternImageBytes(int_pixelnum + int_selectcolor) Then

                                byte_diff = byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor) - InspectionEngine.PatternImageBytes(int_pixelnum + int_selectcolor)

                            Else

                                byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + int_selectcolor) - byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor)

                            End If
                            If byte_diff <= byte_pixelkyoyou(int_selectcolor) Then
                                Exit For
                            Else
                                If int_pixelhyouji = int_pixelhyoujihaba Then
                                    ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                                End If
                            End If
                        Next

                    Next

                End If

            ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).rdo_small_both_checked Then '出現と消失

                ' Both: an offset passes only if it matches in the appear direction and in the
                ' disappear direction at the same offset. A pixel is flagged when no offset
                ' satisfies both.
                If InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_all Then 'RGB全て

                    '連続点検知の処理
                    For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                        Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                        For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                            Dim nG As Byte = 0

                            If InspectionEngine.InspectionParamsList(int_flowIndex).compmode_rgb Then


                                For nhanbetsu As Integer = 0 To 2

                                    ' First direction, as in appear: the fixed frame pixel against
                                    ' the shifted master pixel.
                                    If byte_img_comp(int_pixelnum + nhanbetsu) <= InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) Then
                                        byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) - byte_img_comp(int_pixelnum + nhanbetsu)
                                    Else
                                        byte_diff = byte_img_comp(int_pixelnum + nhanbetsu) - InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu)
                                    End If
                                    If byte_diff > byte_pixelkyoyou(nhanbetsu) Then nG = 1 : Exit For
                                Next
                                ' The reverse check runs only when the first direction passed,
                                ' because nG already decides the offset otherwise. It compares the
                                ' shifted frame pixel with the fixed master pixel, which is the
                                ' disappear test.
                                If nG <> 1 Then
                                    For nhanbetsu As Integer = 0 To 2

                                        If byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) <= InspectionEngine.PatternImageBytes(int_pixelnum + nhanbetsu) Then
                                            byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + nhanbetsu) - byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu)
                                        Else
                                            byte_diff = byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + nhanbetsu) - InspectionEngine.PatternImageBytes(int_pixelnum + nhanbetsu)
                                        End If
                                        If byte_diff > byte_pixelkyoyou(nhanbetsu) Then nG = 1 : Exit For
                                    Next
                                End If

                            ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).compmode_hsv Then

                                Dim h_dst As Double
                                Dim s_dst As Double
                                Dim v_dst As Double
                                ' The appear pair (shifted master, fixed frame) is tested first.
                                ' The same h, s and v variables are then overwritten with the
                                ' disappear pair (fixed master, shifted frame) and tested again.
                                ' nG is not reset in between, so a failure in either direction
                                ' marks the offset NG.
                                RgbToHsv(InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 2), InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 1), InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji)), h_dst, s_dst, v_dst)
                                Dim h_src As Double
                                Dim s_src As Double
                                Dim v_src As Double
                                RgbToHsv(byte_img_comp(int_pixelnum + 2), byte_img_comp(int_pixelnum + 1), byte_img_comp(int_pixelnum), h_src, s_src, v_src)


                                If IsAngleInRange(h_dst, h_src, flo_pixelkyoyoumin_h) = False Then nG = 1
                                'HSVの合否判定 Saはこっち =============
                                If s_src > s_dst + flo_pixelkyoyoumin_s Or s_src < s_dst - flo_pixelkyoyoumin_s Then nG = 1
                                'HSVの合否判定=======================
                                'HSVの合否判定 Val=======================
                                If v_src > v_dst + flo_pixelkyoyoumin_v Or v_src < v_dst - flo_pixelkyoyoumin_v Then nG = 1
                                'HSVの合否判定 Val =======================
                                RgbToHsv(InspectionEngine.PatternImageBytes(int_pixelnum + 2), InspectionEngine.PatternImageBytes(int_pixelnum + 1), InspectionEngine.PatternImageBytes(int_pixelnum), h_dst, s_dst, v_dst)
                                RgbToHsv(byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 2), byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + 1), byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji)), h_src, s_src, v_src)


                                If IsAngleInRange(h_dst, h_src, flo_pixelkyoyoumin_h) = False Then nG = 1
                                'HSVの合否判定 Saはこっち =============
                                If s_src > s_dst + flo_pixelkyoyoumin_s Or s_src < s_dst - flo_pixelkyoyoumin_s Then nG = 1
                                'HSVの合否判定=======================
                                'HSVの合否判定 Val=======================
                                If v_src > v_dst + flo_pixelkyoyoumin_v Or v_src < v_dst - flo_pixelkyoyoumin_v Then nG = 1
                                'HSVの合否判定 Val =======================

                            End If


                            If nG = 0 Then
                                Exit For
                            Else
                                If int_pixelhyouji = int_pixelhyoujihaba Then
                                    ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                                End If
                            End If
                        Next
                    Next

                Else 'RGBのどれか１色を選択
                    Dim int_selectcolor As Integer
                    If InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_red Then
                        int_selectcolor = 2
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_green Then
                        int_selectcolor = 1
                    ElseIf InspectionEngine.InspectionParamsList(int_flowIndex).kensataishou_blue Then
                        int_selectcolor = 0
                    Else
                        int_selectcolor = 0
                    End If

                    '連続点検知の処理
                    For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                        Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

                        For int_pixelhyouji As Integer = 0 To int_pixelhyoujihaba
                            ' First direction, as in appear: the fixed frame byte against the
                            ' shifted master byte.
                            If byte_img_comp(int_pixelnum + int_selectcolor) > InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor) Then

                                byte_diff = byte_img_comp(int_pixelnum + int_selectcolor) - InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor)

                            Else

                                byte_diff = InspectionEngine.PatternImageBytes(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor) - byte_img_comp(int_pixelnum + int_selectcolor)

                            End If
                            ' Both directions, as with all channels: the reverse comparison must pass too.
                            If byte_diff <= byte_pixelkyoyou(int_selectcolor) And Math.Abs(CInt(byte_img_comp(int_pixelnum + SpiralByteOffsets(int_pixelhyouji) + int_selectcolor)) - InspectionEngine.PatternImageBytes(int_pixelnum + int_selectcolor)) <= byte_pixelkyoyou(int_selectcolor) Then
                                Exit For
                            Else
                                If int_pixelhyouji = int_pixelhyoujihaba Then
                                    ImageBuffer(int_pixelnum) = ImageBuffer(int_pixelnum) Or 1 << 7
                                End If
                            End If
                        Next

                    Next

                End If


            End If


        End If

        'ノイズ除去
        If InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgdetec_noiseelim > 0 Then 'ノイズ除去(近傍)の数値が設定されている場合
            ' Noise removal: a flagged pixel keeps its flag only if at least int_minNeighbours of
            ' its eight surrounding pixels are also flagged. Example with 2: a lone flagged pixel,
            ' or each pixel of an isolated pair (one neighbour each), is cleared, while a pixel
            ' inside a 3×3 block of flags keeps its flag.
            Dim int_minNeighbours As Integer = Convert.ToInt32(InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgdetec_noiseelim)

            ' Neighbour offsets are in bytes: a row is width × 3 bytes with no padding, and a
            ' pixel is 3 bytes. For a pixel in the top or bottom row these reads fall outside
            ' ImageBuffer. At the left or right edge, ±3 reaches the end of the adjacent row, so
            ' indexed pixels have to stay off the border for these to be true neighbours.
            Dim int_near_up As Integer = -int_width_kensasource * 3
            Dim int_near_down As Integer = int_width_kensasource * 3
            Dim int_near_left As Integer = -3
            Dim int_near_right As Integer = 3

            ' Pixels to clear are collected first and cleared only after the scan, so every pixel
            ' is judged on the flags as they were before any removal. Clearing in place would let
            ' an early removal lower a later pixel's neighbour count. The list is sized for the
            ' case where every indexed pixel is removed.
            Dim List(0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1) As Integer
            Dim i As Integer = 0
            For list_count As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

                Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(list_count)

                Dim int_neighbours As Integer = 0
                If (ImageBuffer(int_pixelnum) And 1 << 7) > 0 Then
                    If (ImageBuffer(int_pixelnum + int_near_up) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_down) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_left) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_right) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_up + int_near_left) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_up + int_near_right) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_down + int_near_left) And 1 << 7) > 0 Then int_neighbours += 1
                    If (ImageBuffer(int_pixelnum + int_near_down + int_near_right) And 1 << 7) > 0 Then int_neighbours += 1
                    If int_neighbours < int_minNeighbours Then
                        List(i) = int_pixelnum
                        i = i + 1
                    End If
                End If
            Next

            For list_count As Integer = 0 To i - 1

                ' And Not (1 << 7) clears only the flag bit and leaves the lower bits unchanged.
                ImageBuffer(List(list_count)) = ImageBuffer(List(list_count)) And Not (1 << 7)

            Next

        End If

        '判定結果をサムネイル画像に反映
        Dim byte_NG_35B, byte_NG_35G, byte_NG_35R As Byte
        ' Marked pixels are painted with the NG colour from the settings form for master
        ' comparison and with the found colour otherwise.
        If InspectionEngine.InspectionParamsList(int_flowIndex).kenshutuhoushiki_master Then
            byte_NG_35B = My.Forms.FrmSettings.Pic_NGColor.BackColor.B
            byte_NG_35G = My.Forms.FrmSettings.Pic_NGColor.BackColor.G
            byte_NG_35R = My.Forms.FrmSettings.Pic_NGColor.BackColor.R
        Else '指定色の前処理
            byte_NG_35B = My.Forms.FrmSettings.Pic_FoundColor.BackColor.B
            byte_NG_35G = My.Forms.FrmSettings.Pic_FoundColor.BackColor.G
            byte_NG_35R = My.Forms.FrmSettings.Pic_FoundColor.BackColor.R
        End If
        ' Colours are written in blue, green, red order at offsets 0, 1 and 2. Only flagged pixels
        ' are overwritten, and the rest of byte_img_kensasource keeps its content.
        For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1
            Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)
            If (ImageBuffer(int_pixelnum) And 1 << 7) > 0 Then
                byte_img_kensasource(int_pixelnum) = byte_NG_35B
                byte_img_kensasource(int_pixelnum + 1) = byte_NG_35G
                byte_img_kensasource(int_pixelnum + 2) = byte_NG_35R
            End If
        Next
        '判定結果をサムネイル画像に反映

        Dim int_ng As Integer
        'BLOB解析の検査データ処理
        If InspectionEngine.InspectionParamsList(int_flowIndex).chkjudgblob_enable Then
            'BLOB解析を実行し、検査データを作成.

            Dim ar_int_LBLImg(int_width_kensasource * int_height_kensasource - 1) As Int32
            ' Result arrays for up to 100 blobs, as allocated here: a per-blob value (compared
            ' below against the size limits), the centroid, the width and height held in a Point,
            ' and the bounding box. int_blobcount_get and get_matsize are passed to
            ' TraceBlobContours and are used afterwards as the reference count and size for the
            ' percentage checks.
            Dim int_blobcount(99) As Int32
            Dim pt_gravity(99) As System.Drawing.Point
            Dim pt_blobsize(99) As System.Drawing.Point
            Dim r_BlobBouds(99) As System.Drawing.Rectangle
            Dim int_blobcount_get As Int32 = 0
            Dim get_matsize As System.Drawing.Size

            ' Binary mask with one byte per pixel, not per colour byte: 1 where the flag is set
            ' and 0 elsewhere. The mask is handed to TraceBlobContours together with the flow's
            ' frame rectangle (waku_*) and its minimum and maximum blob size.
            Dim byte_lpBin(int_width_kensasource * int_height_kensasource - 1) As Byte

            For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1
                Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)
                If (ImageBuffer(int_pixelnum) And 1 << 7) > 0 Then
                    ' Dividing the byte offset by 3 gives the pixel index; for example, byte
                    ' offset 30 is pixel 10.
                    byte_lpBin(CInt(int_pixelnum / 3)) = 1
                End If
            Next

            'BLOB解析
            ImageProcessor.TraceBlobContours(False, False, True, InspectionEngine.InspectionParamsList(int_flowIndex).chkcountmode, int_width_kensasource, int_height_kensasource, InspectionEngine.InspectionParamsList(int_flowIndex).waku_left, InspectionEngine.InspectionParamsList(int_flowIndex).waku_top, InspectionEngine.InspectionParamsList(int_flowIndex).waku_right, InspectionEngine.InspectionParamsList(int_flowIndex).waku_bottom, Convert.ToInt32(InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmin), Convert.ToInt32(InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmax), int_blobcount_get, get_matsize, byte_lpBin, ar_int_LBLImg, int_blobcount, pt_gravity, pt_blobsize, r_BlobBouds)
            'BLOB解析

            'ビットマップデータにマーキングを施す
            Dim bmp3 As Bitmap = ImageProcessor.CreateBitmapFromBytes(byte_img_kensasource, int_width_kensasource, int_height_kensasource, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            ' Marks are drawn on a Bitmap built from the thumbnail bytes and copied back into
            ' byte_img_kensasource afterwards. Labels and rectangles therefore end up in the same
            ' buffer as the painted NG pixels.
            Dim g As Graphics = Graphics.FromImage(bmp3)

            ' The label font size comes from the settings form. The rectangle pen takes its width
            ' from CommonParams.wakuwidth_now.
            Dim m_Font_Mark As New Font("MS UI Gothic", Convert.ToSingle(My.Forms.FrmSettings.nudFontSize.Value))
            Dim Int_PenWidth As Int32 = Convert.ToInt32(My.Forms.FrmSettings.nudWakuWidth_Now.Value)
            Dim Sb_Result As New SolidBrush(System.Drawing.Color.OrangeRed)
            Dim pn_HanteiRed As New Pen(Sb_Result, InspectionEngine.CommonParams.wakuwidth_now)
            ' hantei_xxx counts the blobs whose value lies within nudjudgblob_szmin to
            ' nudjudgblob_szmax, inclusive. That count drives the blob pass/fail decision and
            ' sizes the visual-check arrays.
            Dim hantei_xxx As Integer = 0

            If Not IsNothing(int_blobcount) And int_blobcount.Length > 0 Then
                'BLOB個数分繰り返し
                If int_blobcount.Length > 0 Then
                    For i_TekiouData As Integer = 0 To int_blobcount.Length - 1

                        ' Blobs in range are labelled in red and counted; blobs out of range are
                        ' labelled in green and not counted.
                        If New Decimal(int_blobcount(i_TekiouData)) >= InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmin AndAlso New Decimal(int_blobcount(i_TekiouData)) <= InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmax Then
                            Sb_Result.Color = System.Drawing.Color.Red
                            hantei_xxx += 1
                        Else
                            Sb_Result.Color = System.Drawing.Color.SeaGreen
                        End If

                        'BLOB解析結果をマーキングする
                        Dim int_getBlobleft As Int32 = pt_gravity(i_TekiouData).X
                        Dim int_getBlobtop As Int32 = pt_gravity(i_TekiouData).Y
                        g.DrawString(int_blobcount(i_TekiouData).ToString, m_Font_Mark, Sb_Result, int_getBlobleft, int_getBlobtop - m_Font_Mark.Height + 3)
                        'BLOB解析結果をマーキングする

                    Next
                End If
            End If

            'BLOB個数カウント処理
            Dim bool_countBlob As Boolean = False
            ' Count mode compares each in-range blob with the reference count int_blobcount_get
            ' and the reference size get_matsize, within a lower and an upper percentage. Example:
            ' with 10 % on both sides, a reference width of 40 gives a width band of 36 to 44, and
            ' a reference count of 50 gives 45 to 55.
            If InspectionEngine.InspectionParamsList(int_flowIndex).chkcountmode Then
                If InspectionEngine.InspectionParamsList(int_flowIndex).chkcountszmin Or InspectionEngine.InspectionParamsList(int_flowIndex).chkcountszmax Then

                    'BLOB個数検査する場合
                    Dim int_BlobBigSize As Int32 = Convert.ToInt32(InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmin)
                    Dim int_BlobSmallSize As Int32 = Convert.ToInt32(InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmax)
                    Dim db_countMin_per As Double = 1 - CDbl(InspectionEngine.InspectionParamsList(int_flowIndex).nudcountszmin_perc / 100)
                    Dim db_countMax_per As Double = 1 + CDbl(InspectionEngine.InspectionParamsList(int_flowIndex).nudcountszmax_perc / 100)
                    ' Assigning a Double to Int32 rounds to the nearest integer, with ties going
                    ' to the even value, so a band edge can differ by one from a truncated value.
                    Dim int_countMin As Int32 = int_blobcount_get * db_countMin_per
                    Dim int_countMax As Int32 = int_blobcount_get * db_countMax_per
                    Dim int_blobsizeW_min As Int32 = get_matsize.Width * db_countMin_per
                    Dim int_blobsizeW_max As Int32 = get_matsize.Width * db_countMax_per
                    Dim int_blobsizeH_min As Int32 = get_matsize.Height * db_countMin_per
                    Dim int_blobsizeH_max As Int32 = get_matsize.Height * db_countMax_per

                    Dim bool_setFlag As Boolean = False
                    For i_TekiouData As Integer = 0 To int_blobcount.Length - 1

                        ' The lower checks (value, then width, then height) run only when
                        ' chkcountszmin is on, and the upper checks only when chkcountszmax is on.
                        ' bool_setFlag is reset for each blob, so one blob's failure is not
                        ' carried over to the next.
                        If int_blobcount(i_TekiouData) >= int_BlobBigSize And int_blobcount(i_TekiouData) <= int_BlobSmallSize Then

                            bool_setFlag = False

                            If InspectionEngine.InspectionParamsList(int_flowIndex).chkcountszmin Then
                                '数量の許容下限パーセント指定している場合
                                If int_blobcount(i_TekiouData) < int_countMin Then
                                    bool_setFlag = True
                                ElseIf pt_blobsize(i_TekiouData).X < int_blobsizeW_min Then
                                    bool_setFlag = True
                                ElseIf pt_blobsize(i_TekiouData).Y < int_blobsizeH_min Then
                                    bool_setFlag = True
                                End If
                            End If

                            If InspectionEngine.InspectionParamsList(int_flowIndex).chkcountszmax Then
                                '数量の許容上限パーセント指定している場合
                                If int_blobcount(i_TekiouData) > int_countMax Then
                                    bool_setFlag = True
                                ElseIf pt_blobsize(i_TekiouData).X > int_blobsizeW_max Then
                                    bool_setFlag = True
                                ElseIf pt_blobsize(i_TekiouData).Y > int_blobsizeH_max Then
                                    bool_setFlag = True
                                End If
                            End If

                            ' A failing blob gets a rectangle 10 pixels larger than its bounding
                            ' box on every side, and bool_countBlob records that at least one blob
                            ' failed.
                            If bool_setFlag = True Then
                                'NG座標を赤枠で囲う
                                g.DrawRectangle(pn_HanteiRed, r_BlobBouds(i_TekiouData).X - 10, r_BlobBouds(i_TekiouData).Y - 10, r_BlobBouds(i_TekiouData).Width + 20, r_BlobBouds(i_TekiouData).Height + 20)

                                bool_countBlob = True

                            End If

                        End If
                    Next

                End If
            End If
            'BLOB個数カウント処理

            Sb_Result.Dispose()
            ' The drawing objects are released before CopyBitmap24ToByteArray reads bmp3, so all
            ' drawing is finished when the pixels are copied back.
            m_Font_Mark.Dispose()
            g.Dispose()

            'ビットマップデータを戻す。
            ImageProcessor.CopyBitmap24ToByteArray(bmp3, byte_img_kensasource)
            bmp3.Dispose()
            'ビットマップデータにマーキングを施す


            If hantei_xxx > InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_cntmax Or hantei_xxx < InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_cntmin Then
                ' Blob verdict: NG when the number of in-range blobs falls outside
                ' nudjudgblob_cntmin to nudjudgblob_cntmax. Otherwise, in count mode, NG only if
                ' some blob failed its percentage check. The pixel-ratio check further down can
                ' still override this value.
                int_ng = 1
            Else
                If InspectionEngine.InspectionParamsList(int_flowIndex).chkcountmode Then

                    If bool_countBlob Then
                        int_ng = 1
                    Else
                        int_ng = 0
                    End If
                Else
                    int_ng = 0
                End If
            End If
            ' Values(1) holds the in-range blob count. KensaResult is created on demand, so the
            ' slot can be written on the first run of a flow.
            If IsNothing(InspectionEngine.InspectionResults(int_flowIndex)) Then InspectionEngine.InspectionResults(int_flowIndex) = New KensaResult
            InspectionEngine.InspectionResults(int_flowIndex).Values(1) = hantei_xxx
            ' Only the frame selected in the UI updates txtJudgBlobCnt, with a sky-blue background
            ' for pass and pink for NG.
            If int_flowIndex = SelectedFrameIndex Then
                txtJudgBlobCnt.Text = hantei_xxx.ToString
                If int_ng = 0 Then
                    txtJudgBlobCnt.BackColor = Color.SkyBlue
                Else
                    txtJudgBlobCnt.BackColor = Color.Pink
                End If
            End If

            ' For processing kinds 10 and 11, each blob's value is multiplied by da_lencalib and
            ' the blob is kept if the product lies within kb_nuddetectszmin to kb_nuddetectszmax.
            ' A kept blob is written as left,top,right,bottom, with the product as a fifth field
            ' for 11. Example: value 12 with calibration 0.5 gives 6, which is kept for a range of
            ' 5 to 10.
            If int_shoriindex = 10 Or int_shoriindex = 11 Then  '連続点検知、寸法検知が動いている場合
                '連続点検知、寸法検知が動いている場合は、Blob検出枠情報を得る
                Dim sb As New Text.StringBuilder
                For i_tekioudata As Integer = 0 To r_BlobBouds.Length - 1
                    Dim d_nijikan As Double = int_blobcount(i_tekioudata) * InspectionEngine.InspectionParamsList(int_flowIndex).da_lencalib '本来の値を2値化した値に変換
                    If d_nijikan >= InspectionEngine.InspectionParamsList(int_flowIndex).kb_nuddetectszmin AndAlso d_nijikan <= InspectionEngine.InspectionParamsList(int_flowIndex).kb_nuddetectszmax Then
                        sb.Append(r_BlobBouds(i_tekioudata).Left.ToString & ",")
                        sb.Append(r_BlobBouds(i_tekioudata).Top.ToString & ",")
                        sb.Append(r_BlobBouds(i_tekioudata).Right.ToString & ",")
                        sb.Append(r_BlobBouds(i_tekioudata).Bottom.ToString)
                        If int_shoriindex = 11 Then  '寸法検知の場合
                            sb.Append("," & d_nijikan.ToString)
                        End If
                        ' Entries are separated by commas, and no comma is added after the array's
                        ' last slot.
                        If i_tekioudata < r_BlobBouds.Length - 1 Then sb.Append(",")
                    End If
                Next i_tekioudata
                InspectionEngine.InspectionResults(int_flowIndex).strvalue = sb.ToString
            End If

            ' Visual check records the bounding boxes and centroids of the in-range blobs. Each
            ' call appends one new outer slot to RegionBoxes and PointGroups, so both grow across
            ' calls; they are reinitialised here only when they are Nothing.
            If My.Forms.FrmSettings.chkVisualCheck.Checked Then
                'ビジュアルチェック処理 =======================================================
                If IsNothing(RegionBoxes) Then
                    ReDim RegionBoxes(-1)
                End If

                If IsNothing(PointGroups) Then
                    ReDim PointGroups(-1)
                End If

                Dim int_idx As Int32 = RegionBoxes.Length
                ReDim Preserve RegionBoxes(int_idx)
                ReDim Preserve PointGroups(int_idx)
                ' The inner arrays are sized to hantei_xxx, and with a count of 0 the upper bound
                ' is -1, which gives an empty array. The filling loop below applies the same range
                ' test that produced hantei_xxx, so int_chkCnt never runs past the end.
                ReDim RegionBoxes(int_idx)(hantei_xxx - 1)
                ReDim PointGroups(int_idx)(hantei_xxx - 1)

                Dim int_chkCnt As Int32 = 0
                If int_blobcount.Length > 0 Then
                    For i_TekiouData As Integer = 0 To int_blobcount.Length - 1
                        If New Decimal(int_blobcount(i_TekiouData)) >= InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmin AndAlso New Decimal(int_blobcount(i_TekiouData)) <= InspectionEngine.InspectionParamsList(int_flowIndex).nudjudgblob_szmax Then
                            RegionBoxes(int_idx)(int_chkCnt) = r_BlobBouds(i_TekiouData)
                            PointGroups(int_idx)(int_chkCnt) = pt_gravity(i_TekiouData)
                            int_chkCnt += 1
                        End If
                    Next
                End If
                'ビジュアルチェック処理 =======================================================
            End If

        Else
            ' Without BLOB analysis, Values(1) is set to -1 and int_ng keeps its default of 0, so
            ' only the pixel-ratio check can fail the frame.
            If IsNothing(InspectionEngine.InspectionResults(int_flowIndex)) Then InspectionEngine.InspectionResults(int_flowIndex) = New KensaResult
            InspectionEngine.InspectionResults(int_flowIndex).Values(1) = -1
        End If

        ' Flagged pixels are counted, and their ImageBuffer byte is replaced by a method code: 1
        ' for master comparison and 2 for specified colour. Assigning the whole byte also clears
        ' bit 7, so the next call starts with no flags left at these offsets.
        Dim int_NGnumber As Byte
        If InspectionEngine.InspectionParamsList(int_flowIndex).kenshutuhoushiki_master Then
            int_NGnumber = 1
        Else
            int_NGnumber = 2
        End If
        Dim int_NGPixCnt As Int32 = 0
        For i_pixellist As Integer = 0 To InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length - 1

            Dim int_pixelnum As Integer = InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices(i_pixellist)

            If (ImageBuffer(int_pixelnum) And 1 << 7) > 0 Then
                int_NGPixCnt += 1
                ImageBuffer(int_pixelnum) = int_NGnumber
            End If

        Next

        ' The detection amount is either the raw flagged-pixel count or its percentage of the
        ' indexed pixels, depending on the settings form. Example: 25 flagged out of 10,000 gives
        ' 0.25. The zero test also keeps an empty AlignmentIndices from being divided by.
        Dim flo_haniPer As Double '発見パーセント
        If My.Forms.FrmSettings.rdoKenshuturituKeisan_Pixels.Checked Then
            flo_haniPer = int_NGPixCnt
        Else
            If int_NGPixCnt = 0 Then
                flo_haniPer = 0
            Else
                flo_haniPer = int_NGPixCnt / InspectionEngine.InspectionParamsList(int_flowIndex).AlignmentIndices.Length * 100
            End If
        End If
        '検査データが得られた.

        'パーセント数と許容下限、許容上限の判定
        If flo_haniPer < InspectionEngine.InspectionParamsList(int_flowIndex).txtToleL / 100000 Then '許容外であれば
            ' The limits are stored scaled by 100000; for example, txtToleU 50000 means 0.5. Below
            ' the lower limit gives -1 and above the upper limit gives 1, which overrides the blob
            ' verdict. Inside the band, int_ng keeps the blob verdict.
            int_ng = -1
        ElseIf flo_haniPer > InspectionEngine.InspectionParamsList(int_flowIndex).txtToleU / 100000 Then
            int_ng = 1
        End If

        'NGカウントを+1する
        If int_ng <> 0 Then
            ' Any non-zero verdict, whether too few or too many, adds one to the caller's running
            ' NG total.
            int_NGcount = int_NGcount + 1
        End If

        '検査結果を登録
        If IsNothing(InspectionEngine.InspectionResults(int_flowIndex)) Then InspectionEngine.InspectionResults(int_flowIndex) = New KensaResult
        ' passfail stores -1, 0 or 1, and Values(0) stores the detection amount. For the selected
        ' frame, the amount is shown as a whole number in pixel mode and with five decimals as a
        ' percentage.
        InspectionEngine.InspectionResults(int_flowIndex).passfail = int_ng
        InspectionEngine.InspectionResults(int_flowIndex).Values(0) = flo_haniPer

        If int_flowIndex = SelectedFrameIndex Then
            If My.Forms.FrmSettings.rdoKenshuturituKeisan_Pixels.Checked Then
                txtOKNG.Text = Format(InspectionEngine.InspectionResults(int_flowIndex).Values(0), "0")
            Else
                txtOKNG.Text = Format(InspectionEngine.InspectionResults(int_flowIndex).Values(0), "0.00000")
            End If
        End If
    End Function

End Class
