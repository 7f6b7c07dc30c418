' Reads text from one inspection frame of a captured image and judges it. There are two paths. In
' the first, a barcode decoder (ZXUtil) or an external Tesseract runner reads the frame at a
' series of binarization thresholds. In the second, a per-frame template-font OcrEngine reads it
' over up to eleven preprocessing passes and an optional 180-degree retry. Both paths crop the
' frame from the raw or aligned image, apply the configured rotation, then check the read against
' an expected string, another frame's stored result or a numeric range. Both write passfail and
' strvalue into InspectionEngine.InspectionResults(waku) and add 1 to ngCount on NG. The remaining
' members create the OcrEngine lazily, load its font weight and image data from the Fonts folder
' beside the master image, and keep the font combo box in step.
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " >> chk_code_str_rec << "
    'cr_   code reader

#End Region '>> chk_code_str_rec <<

#Region " >> OCR Dictionary << "
    ''' <summary>
    ''' Opens the conversion dictionary (frmDictionary). Its tables are read from dictionary.xml the
    ''' first time; its close button saves and hides it, so later openings show them as left.
    ''' </summary>
    Private Sub ocr_btnDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_btnDictionary.Click
        ' An empty dgvToN grid is taken to mean the tables were never loaded; Activate brings the
        ' form forward when it is already shown.
        If My.Forms.frmDictionary.dgvToN.RowCount = 0 Then My.Forms.frmDictionary.PopulateGrids()
        My.Forms.frmDictionary.Show()
        My.Forms.frmDictionary.Activate()
    End Sub

#End Region ' OCR Dictionary

#Region " >> chk_code_str_rec << "

#Region " シーケンシャル・チェック_コード・文字列認識 "
    ''' <summary>
    ''' Returns 0 on every path; the verdict is reported only through ngCount and
    ''' InspectionEngine.InspectionResults(waku). The frame's settings come from
    ''' InspectionEngine.InspectionParamsList(waku), and the recognized text also goes to
    ''' cr_txtResult when this frame is the selected one.
    ''' </summary>
    Private Function InspectCodeFrame(ByVal waku As Integer, ByVal recogCount As Integer, ByVal samplingRate As Integer, _
     ByVal templateRate As Integer, ByRef ngCount As Integer, ByRef dstBytes As Byte(), ByRef srcBytes As Byte(), ByRef alignedBytes As Byte(), _
     ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal srcBm As Bitmap, ByRef alignedBm As Bitmap, _
     ByVal copyIntoDst As Boolean) As Integer

        Dim code_str_recog_NG As Integer
        Dim thresholds() As Integer
        Dim binImage As Bitmap
        Dim bin_value As Integer
        Dim thOffset As Integer
        Dim image_rectangle As System.Drawing.Rectangle
        Dim cropedBitmap As System.Drawing.Bitmap
        Dim gr As System.Drawing.Graphics
        Dim waku_bottom As Integer
        Dim reslt_string As String
        Dim waku_left As Integer
        Dim waku_right As Integer
        Dim waku_top As Integer
        Dim recog_area As System.Drawing.Rectangle
        Dim fc As Integer

        ' SelectAlignedImage returns either srcBytes itself or the aligned buffer; the reference
        ' test further down relies on that to pick which Bitmap to crop from.
        Dim mix_bytes As Byte() = SelectAlignedImage(waku, srcBytes, alignedBytes, imageWidth, imageHeight, srcBm, alignedBm)

        ' Copies dstBytes.Length bytes, so dstBytes must be no longer than the chosen buffer.
        If copyIntoDst Then
            Array.Copy(mix_bytes, dstBytes, dstBytes.Length)
        End If

        Dim thValue As Integer
        Dim thCount As Integer
        Dim zx As ZXUtil = New ZXUtil()

        reslt_string = ""

        waku_left = InspectionEngine.InspectionParamsList(waku).waku_left
        waku_right = InspectionEngine.InspectionParamsList(waku).waku_right
        waku_top = InspectionEngine.InspectionParamsList(waku).waku_top
        waku_bottom = InspectionEngine.InspectionParamsList(waku).waku_bottom

        ' Frame bounds are inclusive on both sides; for example, left 10 and right 19 give a width
        ' of 10.
        recog_area = New System.Drawing.Rectangle(waku_left, waku_top, waku_right - waku_left + 1, waku_bottom - waku_top + 1)
        image_rectangle = New System.Drawing.Rectangle(0, 0, recog_area.Width, recog_area.Height)
        cropedBitmap = New Bitmap(recog_area.Width, recog_area.Height, _
         System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        gr = Graphics.FromImage(cropedBitmap)

        '劣化箇所を塗りつぶさない時はそのまま転送
        '-----
        If mix_bytes.Equals(srcBytes) Then
            gr.DrawImage(srcBm, image_rectangle, recog_area, GraphicsUnit.Pixel)
        Else
            gr.DrawImage(alignedBm, image_rectangle, recog_area, GraphicsUnit.Pixel)
        End If
        gr.Dispose()

        '検査枠の向き（０度・右回り９０度・左回り９０度・逆転１８０度)を変換
        '-----
        Dim drawBitmap As Bitmap
        If Not InspectionEngine.InspectionParamsList(waku).cr_rdorot_0 Then
            ' A copy is turned: libgdiplus frees the pixels of a bitmap that a Graphics has drawn
            ' on twice when it turns that bitmap.
            drawBitmap = cropedBitmap
            cropedBitmap = drawBitmap.Clone(image_rectangle, drawBitmap.PixelFormat)
            drawBitmap.Dispose()
            If InspectionEngine.InspectionParamsList(waku).cr_rdorot_180 Then
                cropedBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf InspectionEngine.InspectionParamsList(waku).cr_rdorot_l90 Then
                ' The left-90 setting maps to Rotate270, a quarter turn counter-clockwise, and the
                ' right-90 setting maps to Rotate90, a quarter turn clockwise.
                cropedBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
            ElseIf InspectionEngine.InspectionParamsList(waku).cr_rdorot_r90 Then
                cropedBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf InspectionEngine.InspectionParamsList(waku).cr_rdorot_arb Then
                drawBitmap = cropedBitmap
                ' Turns the frame by the configured angle about its centre into an enlarged
                ' bitmap. The uncovered corners are filled with the median colour sampled from the
                ' unrotated crop's corners, so the fill matches the background.
                cropedBitmap = ImageProcessor.RotateBitmapExpanded(cropedBitmap, InspectionEngine.InspectionParamsList(waku).cr_txtrot_arb, CInt(cropedBitmap.Width / 2), CInt(cropedBitmap.Height / 2), ImageProcessor.SampleCornerMedianColor(drawBitmap), False)
                drawBitmap.Dispose()
            End If
        End If

        '白黒反転をする・しない
        '-----
        Dim binImage2 As Bitmap
        If InspectionEngine.InspectionParamsList(waku).cr_chkinvert_bw Then
            ' InvertBitmap returns a new bitmap, so the old crop is disposed and replaced; every
            ' later step works on the inverted image.
            binImage2 = ImageProcessor.InvertBitmap(cropedBitmap)

            If Not IsNothing(cropedBitmap) Then
                cropedBitmap.Dispose()
            End If
            cropedBitmap = binImage2
        End If

        ' The Otsu value is the centre of the threshold sweep that follows.
        bin_value = ImageProcessor.ComputeOtsuThreshold(cropedBitmap, 1)
        thresholds = New Integer(0) {}

        thCount = 0
        thOffset = 0

        ' Offsets run 0, +5, -5, +10, -10 ... +100, -100, which gives 41 candidates tried
        ' nearest-first. Only values from 1 to 254 are kept. For an Otsu value of 200, the offsets
        ' +55 and above reach 255 or more and are dropped, while all the negative ones are kept.
        Do
            thValue = bin_value + thOffset

            If thValue > 0 And thValue < 255 Then
                ReDim Preserve thresholds(thCount)
                thresholds(thCount) = CByte(thValue)
                thCount = thCount + 1
            End If

            If thOffset > 0 Then
                thOffset = 0 - thOffset
            Else
                thOffset = 0 - thOffset + 5
            End If
        Loop Until thOffset > 100

        Dim ret_int_bk() As Integer
        Dim ocr As TesseractRunner
        Dim ppp As Integer
        Dim tempOcr_string() As String
        Dim compare_string As String

        ' Each threshold is tried in order until a read succeeds, so the result comes from the
        ' first workable threshold nearest the Otsu value.
        For fc = 0 To thCount - 1
            binImage = ImageProcessor.ApplyColorThreshold(cropedBitmap, thresholds(fc), 1, 0, 0, 0)

            If InspectionEngine.InspectionParamsList(waku).cr_rdocoderead Then

                reslt_string = zx.GetBarcode(binImage)
                ' Any decoded text other than the error marker counts as success and stops the
                ' sweep, whatever it contains.
                reslt_string = StripControlChars(reslt_string, False)

                If reslt_string <> "*** READ ERROR ***" Then
                    Exit For
                End If

            ElseIf InspectionEngine.InspectionParamsList(waku).cr_rdoocr Then
                ' A fresh runner is built for every threshold tried; it runs tesseract.exe from
                ' the application's ocr folder.
                ocr = New TesseractRunner(InspectionEngine.AppRootDir & "\ocr\tesseract.exe")

                tempOcr_string = New String(1) {}
                ret_int_bk = New Integer(1) {}

                ' Up to two reads are made per threshold. The second runs only if the first gave
                ' the error marker, or if the 180-degree option is set and the first score is
                ' below 100.
                For ppp = 0 To 1
                    tempOcr_string(ppp) = ocr.OCRFromBitmap(binImage, InspectionEngine.InspectionParamsList(waku).cr_chkfmt012, InspectionEngine.InspectionParamsList(waku).cr_chkfmtABC, _
                                                        InspectionEngine.InspectionParamsList(waku).cr_chkfmt_abc, InspectionEngine.InspectionParamsList(waku).cr_chkfmtsymbol, InspectionEngine.InspectionParamsList(waku).cr_txtfmtsymbol, _
                                                        InspectionEngine.InspectionParamsList(waku).cr_chkmultiline)

                    ' Line feeds are turned into CRLF, and the text is trimmed, only when no CRLF
                    ' is present already; text that already holds CRLF is left untrimmed.
                    If tempOcr_string(ppp).IndexOf(vbCrLf) < 0 Then
                        If tempOcr_string(ppp).IndexOf(vbLf) >= 0 Then
                            tempOcr_string(ppp) = tempOcr_string(ppp).Replace(vbLf, vbCrLf)
                        End If

                        tempOcr_string(ppp) = tempOcr_string(ppp).Trim
                    End If

                    If tempOcr_string(ppp) = "*** READ ERROR ***" Then
                        ret_int_bk(ppp) = -1

                    ElseIf InspectionEngine.InspectionParamsList(waku).cr_chk180rotate Then
                        ' The score is 100 only when the expected string appears whole. A perfect
                        ' first read is kept at once; otherwise the image is turned so the second
                        ' read sees it upside down.
                        ret_int_bk(ppp) = CalcCharMatchScore(tempOcr_string(ppp), InspectionEngine.InspectionParamsList(waku).cr_txtincludestring)
                        If ret_int_bk(ppp) = 100 Then
                            Exit For
                        End If

                        ' The turn is made in place on binImage, which is disposed after this
                        ' threshold whatever the outcome.
                        binImage.RotateFlip(RotateFlipType.Rotate180FlipNone)

                    Else
                        ' Without the 180-degree option, any read that is not an error is accepted
                        ' as is.
                        ret_int_bk(ppp) = 100
                        Exit For

                    End If
                Next ppp

                ' Ties go to the first read. When the loop left after the first read, slot 1 still
                ' scores 0, so the first read is chosen. When both reads are errors, the error
                ' marker is kept and the sweep moves to the next threshold.
                If ret_int_bk(0) >= ret_int_bk(1) Then
                    reslt_string = tempOcr_string(0)
                Else
                    reslt_string = tempOcr_string(1)
                End If

                If reslt_string <> "*** READ ERROR ***" Then
                    Exit For
                End If

            End If

            binImage.Dispose()

        Next fc
        ' A successful read leaves the loop before its Dispose.
        If fc < thCount Then binImage.Dispose()
        cropedBitmap.Dispose()

        ' Only the first enabled check is applied, in this order: read error, then expected
        ' substring, then comparison with another frame, then numeric range. With none enabled,
        ' the frame passes.
        If reslt_string = "*** READ ERROR ***" Then
            code_str_recog_NG = 1
        ElseIf InspectionEngine.InspectionParamsList(waku).cr_chkincludestring Then
            ' An empty expected string is found at index 0, so it always passes.
            If reslt_string.IndexOf(InspectionEngine.InspectionParamsList(waku).cr_txtincludestring) < 0 Then
                code_str_recog_NG = 1
            Else
                code_str_recog_NG = 0
            End If
        ElseIf InspectionEngine.InspectionParamsList(waku).cr_chkcompwithotherframe Then
            ' The other frame number is shown 1-based and converted to the 0-based list index
            ' here. Passing False removes every line-break character from the other frame's text,
            ' not just those at the ends.
            compare_string = GetOtherFrameString(waku, Convert.ToInt32(InspectionEngine.InspectionParamsList(waku).cr_nudcompframe) - 1, InspectionEngine.InspectionParamsList(waku).cr_chksubstring, Convert.ToInt32(InspectionEngine.InspectionParamsList(waku).cr_nudsubstring_start), Convert.ToInt32(InspectionEngine.InspectionParamsList(waku).cr_nudsubstring_end), False)

            ' Chr(0) is the failure marker from GetOtherFrameString; that helper has already shown
            ' the reason on the status label.
            If compare_string = Chr(0) Then
                code_str_recog_NG = 1
            Else
                For Each ch As Char In InspectionEngine.CrLfSplitChars
                    ' Line breaks are removed from this frame's text as well, so a text split over
                    ' several lines can still contain the joined comparison string.
                    reslt_string = reslt_string.Replace(ch.ToString(), "")
                Next

                ' Saves the comparison string as this frame's expected text, so the settings and
                ' the text box show what was compared.
                InspectionEngine.InspectionParamsList(waku).cr_txtincludestring = compare_string

                If waku = SelectedFrameIndex Then
                    cr_txtIncludeString.Text = compare_string
                End If

                If reslt_string.IndexOf(compare_string) < 0 Then
                    code_str_recog_NG = 1
                Else
                    code_str_recog_NG = 0
                End If
            End If
        ElseIf InspectionEngine.InspectionParamsList(waku).cr_chknumjudg Then
            ' IsNumberInRange takes its argument ByRef and rewrites reslt_string. Afterwards it
            ' holds the last numeric part it examined, or the text with CR, LF and tab changed to
            ' "~" when no part is numeric.
            If IsNumberInRange(reslt_string, InspectionEngine.InspectionParamsList(waku).cr_nudnumjudg_l, InspectionEngine.InspectionParamsList(waku).cr_nudnumjudg_h) Then
                code_str_recog_NG = 0
            Else
                code_str_recog_NG = 1
            End If
        End If

        If code_str_recog_NG <> 0 Then
            ngCount += 1
        End If

        If IsNothing(InspectionEngine.InspectionResults(waku)) Then
            InspectionEngine.InspectionResults(waku) = New KensaResult()
        End If

        If code_str_recog_NG <> 0 Then
            InspectionEngine.InspectionResults(waku).passfail = 1
        Else
            InspectionEngine.InspectionResults(waku).passfail = 0
        End If

        If Not InspectionEngine.InspectionParamsList(waku).cr_chkfmtspace Then
            ' Spaces are removed only after the verdict, so they still count during matching but
            ' not in the stored result.
            reslt_string = reslt_string.Replace(" ", "")
        End If

        InspectionEngine.InspectionResults(waku).strvalue = reslt_string

        If waku = SelectedFrameIndex Then
            cr_txtResult.Text = reslt_string
        End If

        Return 0
    End Function
#End Region

    ''' <summary>
    ''' Splits the text into parts at CR, LF and tab, removes spaces inside each part, and returns
    ''' True at the first numeric part inside the inclusive limits. For example, "LOT" CRLF " 12 3"
    ''' with limits 100 to 200 gives the parts "LOT", "" and "123"; "123" is in range, so the result
    ''' is True and ocrText becomes "123". Because ocrText is ByRef, the caller's string is always
    ''' changed: a numeric part replaces it, and otherwise the separators come back as "~".
    ''' </summary>
    Private Function IsNumberInRange(ByRef ocrText As String, lowerLimit As Decimal, upperLimit As Decimal) As Boolean
        Dim separatorChars As Char() = New Char() {ControlChars.Cr, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab}

        For Each ch As Char In separatorChars
            ocrText = ocrText.Replace(ch.ToString(), "~")
        Next

        Dim parts As String() = ocrText.Split("~"c)
        Dim inRange As Boolean = False

        For i As Integer = 0 To parts.Length - 1
            Dim text As String = parts(i).Replace(" ", "")

            ' IsNumeric rejects the empty parts that consecutive separators leave behind.
            If IsNumeric(text) Then
                ocrText = text

                If CDec(text) >= lowerLimit And CDec(text) <= upperLimit Then
                    inRange = True
                End If
            End If

            If inRange Then Exit For
        Next

        Return inRange
    End Function

    ''' <summary>
    ''' otherFrame is a 0-based index, and only frames whose inspmode is 4 or 5 supply a string.
    ''' With trimOnly, line-break characters are removed only at the ends, so inner lines stay for
    ''' line-by-line matching; otherwise every one is removed. Any failure returns Chr(0) after
    ''' writing a red status message, so callers must test for that character.
    ''' </summary>
    Private Function GetOtherFrameString(waku As Integer, otherFrame As Integer, useSubstring As Boolean, substringStart As Integer, substringEnd As Integer, trimOnly As Boolean) As String
        Dim result As String

        If InspectionEngine.InspectionParamsList(otherFrame).inspmode = 4 Or InspectionEngine.InspectionParamsList(otherFrame).inspmode = 5 Then
            result = InspectionEngine.InspectionResults(otherFrame).strvalue

            If trimOnly Then
                result = result.Trim(InspectionEngine.CrLfSplitChars)
            Else

                For Each ch As Char In InspectionEngine.CrLfSplitChars
                    result = result.Replace(ch.ToString(), "")
                Next
            End If

            ' substringStart and substringEnd are 1-based and inclusive. For example, "ABCDEF"
            ' with start 2 and end 4 gives Substring(1, 3), which is "BCD". The length test is
            ' made against substringEnd after line breaks have been removed or trimmed.
            If useSubstring Then
                If result.Length >= substringEnd Then
                    result = result.Substring(substringStart - 1, substringEnd - substringStart + 1)

                Else
                    SetLblStatus("The length of " & result & " is less than " & substringEnd.ToString(), Color.Red)

                    Return Chr(0)
                End If
            End If

            Return result
        Else
            Me.SetLblStatus("Frame " & (otherFrame + 1).ToString("000") & " is NOT a code/string inspection frame.", Color.Red)
            Return Chr(0)
        End If
    End Function

    ''' <summary>
    ''' Scores how well the recognized text matches the expected text, on a scale from 0 to 100. An
    ''' empty read scores 0. An empty expected string, or one that appears whole, scores 100.
    ''' Otherwise each character of the expected string found anywhere in the read counts once,
    ''' including repeats, and the count is scaled to at most 50. So a partial match never reaches
    ''' the 100 that the caller treats as final.
    ''' </summary>
    Private Function CalcCharMatchScore(recognized As String, expected As String) As Integer

        If recognized = "" Then
            Return 0
        End If

        If expected = "" Then
            Return 100
        End If

        If recognized.IndexOf(expected) >= 0 Then
            Return 100
        End If

        Dim matchCount As Integer = 0

        For i As Integer = 0 To expected.Length - 1
            If recognized.IndexOf(expected.Substring(i, 1)) >= 0 Then
                matchCount += 1
            End If
        Next

        ' For example, expected "ABCD" and read "AXC" find A and C, giving 2 / 4 * 50 = 25. CInt
        ' rounds the quotient, so 1 of 3 gives 16.67, which becomes 17.
        Return CInt(matchCount / expected.Length * 50.0)
    End Function

#End Region


#Region "  文字種チェック "

    ''' <summary>
    ''' Reads the frame with the frame's own OcrEngine, created on first use. It stops at the first
    ''' pass whose text passes the matching step. Besides the verdict, it draws each character box
    ''' and label onto the frame's region of dstBytes. dstBytes must therefore hold the whole image
    ''' in srcBm's pixel format; when copyIntoDst is False, the boxes go over whatever dstBytes
    ''' already holds. Returns 0 on every path.
    ''' </summary>
    Private Function InspectOcrFrame(waku As Integer, recogCount As Integer, samplingRate As Integer, templateRate As Integer, ByRef ngCount As Integer, ByRef dstBytes As Byte(), ByRef srcBytes As Byte(), ByRef alignedBytes As Byte(), imageWidth As Integer, imageHeight As Integer, srcBm As Bitmap, ByRef alignedBm As Bitmap, copyIntoDst As Boolean) As Integer
        Dim mixBytes As Byte() = SelectAlignedImage(waku, srcBytes, alignedBytes, imageWidth, imageHeight, srcBm, alignedBm)

        If copyIntoDst Then
            Array.Copy(mixBytes, dstBytes, dstBytes.Length)
        End If

        Dim wakuLeft As Integer = InspectionEngine.InspectionParamsList(waku).waku_left
        Dim wakuRight As Integer = InspectionEngine.InspectionParamsList(waku).waku_right
        Dim wakuTop As Integer = InspectionEngine.InspectionParamsList(waku).waku_top
        Dim wakuBottom As Integer = InspectionEngine.InspectionParamsList(waku).waku_bottom
        ' The height is passed through InspectionEngine.AlignDownTo4, so the crop can be shorter
        ' than the frame's inclusive bounds.
        Dim rect As Rectangle = New Rectangle(wakuLeft, wakuTop, wakuRight - wakuLeft + 1, InspectionEngine.AlignDownTo4(wakuBottom - wakuTop + 1))
        Dim rect2 As Rectangle = New Rectangle(0, 0, rect.Width, rect.Height)
        Dim frameBitmap As Bitmap = ImageProcessor.CropRgbBytesToBitmap(mixBytes, imageWidth, rect)
        Dim oldBitmap As Bitmap

        If Not InspectionEngine.InspectionParamsList(waku).ocr_rdorot_0 Then
            If InspectionEngine.InspectionParamsList(waku).ocr_rdorot_180 Then
                frameBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf InspectionEngine.InspectionParamsList(waku).ocr_rdorot_l90 Then
                frameBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
            ElseIf InspectionEngine.InspectionParamsList(waku).ocr_rdorot_r90 Then
                frameBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf InspectionEngine.InspectionParamsList(waku).ocr_rdorot_arb Then
                oldBitmap = frameBitmap
                ' Unlike the code-reading path, the corners that arbitrary rotation uncovers are
                ' filled with black here.
                frameBitmap = ImageProcessor.RotateBitmapExpanded(frameBitmap, InspectionEngine.InspectionParamsList(waku).ocr_txtrot_arb, CInt(frameBitmap.Width / 2), CInt(frameBitmap.Height / 2), Color.Black, False)
                oldBitmap.Dispose()
            End If
        End If

        If ocrEngines(waku) Is Nothing Then
            ' InitOcrEngine always stores an engine in the slot, even when its Init fails or it
            ' returns False, so it runs at most once per frame.
            InitOcrEngine(waku)
        End If

        Dim preParam As PreProcessParam = New PreProcessParam()
        Dim filterParam As FilterSortParam = New FilterSortParam()

        ' These size limits are kept as text, and Integer.Parse throws on anything that is not an
        ' integer, so each must hold a valid number.
        filterParam.min_width = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtminwidth)
        filterParam.min_height = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtminheight)
        filterParam.max_width = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtmaxwidth)
        filterParam.max_height = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtmaxheight)
        filterParam.period_min_width = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtperiodminW)
        filterParam.period_max_width = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtperiodmaxW)
        filterParam.period_min_height = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtperiodminH)
        filterParam.period_max_height = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtperiodmaxH)
        filterParam.an_min_width = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtarinashiminW)
        filterParam.an_max_width = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtarinashimaxW)
        filterParam.an_min_height = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtarinashiminH)
        filterParam.an_max_height = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtarinashimaxH)
        filterParam.search_string = InspectionEngine.InspectionParamsList(waku).ocr_chksearchchar
        filterParam.search_periodhyphen = InspectionEngine.InspectionParamsList(waku).ocr_chkperiodhyphen
        filterParam.h_doublesize = InspectionEngine.InspectionParamsList(waku).ocr_chk_hdoublesize

        If InspectionEngine.InspectionParamsList(waku).ocr_rdobinfixed Then
            preParam.binmode = 0
        Else
            preParam.binmode = 1
        End If

        preParam.fixed_thresh(0) = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtthbinary)
        preParam.local_sens(0) = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtbinflexsense)
        preParam.local_width(0) = Integer.Parse(InspectionEngine.InspectionParamsList(waku).ocr_txtbinflexwidth)
        preParam.invert_bw = InspectionEngine.InspectionParamsList(waku).ocr_chkinvert_bw

        Dim i As Integer

        For i = 0 To 9
            preParam.cbodilero(i) = InspectionEngine.InspectionParamsList(waku).ocr_cbopreproc(i)
        Next i

        ' Retry thresholds that are not numeric become 0, which IsRetryPassEnabled treats as
        ' switching that pass off.
        For i = 0 To 5
            If Not IsNumeric(InspectionEngine.InspectionParamsList(waku).ocr_txtthretry(i)) Then
                preParam.txtretry_thresh(i) = 0
                Continue For
            End If

            preParam.txtretry_thresh(i) = CInt(InspectionEngine.InspectionParamsList(waku).ocr_txtthretry(i))
        Next i

        ' The normalized form is written back into the settings, so the next call skips this step.
        If InspectionEngine.InspectionParamsList(waku).ocr_txtincludestring.IndexOf(vbLf) >= 0 Then
            InspectionEngine.InspectionParamsList(waku).ocr_txtincludestring = InspectionEngine.NormalizeNewlines(InspectionEngine.InspectionParamsList(waku).ocr_txtincludestring)
        End If

        Dim text As String = ""
        Dim matched As Boolean = False
        Dim rotCount As Integer
        Dim grayBytes As Byte()
        Dim passCount As Integer
        Dim otherString As String
        Dim ngFlag As Integer

        ' rotCount 1 happens only when the 180-degree retry is enabled and every pass on the first
        ' orientation failed; the grey image is rebuilt from the turned bitmap.
        For rotCount = 0 To 1
            grayBytes = New Byte(frameBitmap.Width * frameBitmap.Height - 1) {}

            If Not InspectionEngine.InspectionParamsList(waku).ocr_chkredchar Then
                ' The last argument chooses the grey conversion mode: 1 normally, 2 when red
                ' characters are enabled.
                ImageProcessor.CopyBitmap24ToGrayByteArray(frameBitmap, grayBytes, 1)
            Else
                ImageProcessor.CopyBitmap24ToGrayByteArray(frameBitmap, grayBytes, 2)
            End If

            If InspectionEngine.InspectionParamsList(waku).ocr_chkmultippp Then
                ' Multi-pass mode tries passes 0 to 10, and IsRetryPassEnabled skips any pass that
                ' is switched off; otherwise only pass 0 runs.
                passCount = 11
            Else
                passCount = 1
            End If

            If InspectionEngine.InspectionParamsList(waku).ocr_chkcompwithotherframe Then
                ' True keeps the inner line breaks of the other frame's text, so that
                ' MatchLinesInOrder can compare it line by line.
                otherString = GetOtherFrameString(waku, Convert.ToInt32(InspectionEngine.InspectionParamsList(waku).ocr_nudcompframe) - 1, InspectionEngine.InspectionParamsList(waku).ocr_chksubstring, Convert.ToInt32(InspectionEngine.InspectionParamsList(waku).ocr_nudsubstring_start), Convert.ToInt32(InspectionEngine.InspectionParamsList(waku).ocr_nudsubstring_end), True)

                If otherString = Chr(0) Then
                    ngFlag = 1
                    ' Jumping to ocr_result skips drawing the boxes. text keeps whatever an
                    ' earlier rotation produced, which on the first rotation is "".
                    GoTo ocr_result
                End If

                InspectionEngine.InspectionParamsList(waku).ocr_txtincludestring = otherString

                If waku = SelectedFrameIndex Then
                    ocr_txtIncludeString.Text = otherString
                End If
            End If

            For k As Integer = 0 To passCount - 1
                If IsRetryPassEnabled(preParam, k) Then
                    ' The grey image is loaded again before every pass, so each pass preprocesses
                    ' the same input with its own setting k.
                    ocrEngines(waku).SetInspAreaArr(grayBytes, frameBitmap.Size)

                    ocrEngines(waku).PreProcess(New Rectangle(rect2.Location, frameBitmap.Size), preParam, k, 0)

                    text = ocrEngines(waku).GetOCRString(filterParam, InspectionEngine.InspectionParamsList(waku).ocr_txtincludestring, 20)

                    ' "Check format": the read is put into the format, through the dictionary's tables
                    ' (read from dictionary.xml the first time), before it is judged.
                    If InspectionEngine.InspectionParamsList(waku).ocr_chkfmtstring Then
                        If My.Forms.frmDictionary.dgvToN.RowCount = 0 Then My.Forms.frmDictionary.PopulateGrids()
                        ' The format string is taken from the code-reading setting
                        ' cr_txtformatstr, even on this OCR path.
                        text = FormatOcrText(text, InspectionEngine.InspectionParamsList(waku).cr_txtformatstr)
                    End If

                    If InspectionEngine.InspectionParamsList(waku).ocr_chknumjudg Then
                        ' IsNumberInRange may rewrite text, so the stored result is the number it
                        ' found rather than the raw read.
                        matched = IsNumberInRange(text, InspectionEngine.InspectionParamsList(waku).ocr_nudnumjudg_l, InspectionEngine.InspectionParamsList(waku).ocr_nudnumjudg_h)

                        If matched Then GoTo ocr_judge
                    Else
                        ' This matching step runs even when no check is enabled. In that case its
                        ' outcome only decides whether more passes are tried, because the verdict
                        ' below ignores it.
                        matched = MatchLinesInOrder(InspectionEngine.InspectionParamsList(waku).ocr_txtincludestring, text)

                        If matched Then GoTo ocr_judge
                    End If
                End If
            Next

            ' The turn is made on frameBitmap, so the boxes drawn later use the upside-down frame.
            If InspectionEngine.InspectionParamsList(waku).ocr_chkretryrot180 AndAlso rotCount <> 1 Then
                frameBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Else
                Exit For
            End If
        Next

ocr_judge:
        ' A failed match gives NG only when one of the three checks is enabled.
        If InspectionEngine.InspectionParamsList(waku).ocr_chkincludestring Or InspectionEngine.InspectionParamsList(waku).ocr_chkcompwithotherframe Or InspectionEngine.InspectionParamsList(waku).ocr_chknumjudg Then
            If Not matched Then
                ngFlag = 1
            Else
                ngFlag = 0
            End If
        Else
            ngFlag = 0
        End If

        ' The overlay is built from the engine's current inspection area, which belongs to the
        ' last pass run, not from the colour crop.
        Dim resultBitmap As Bitmap = ImageProcessor.GrayBytesToBitmap24(ocrEngines(waku).GetArrInspeArea(), frameBitmap.Width, frameBitmap.Height)
        Dim charRects As Rectangle() = ocrEngines(waku).GetCharRectangles()
        ocrEngines(waku).GetCharRectangleOrder()
        Dim charRectangleExcl As Integer() = ocrEngines(waku).GetCharRectangleExcl()
        Dim matchPts As Single() = ocrEngines(waku).GetMatchPts()
        Dim recogChar As String() = ocrEngines(waku).GetRecogChar()

        For n As Integer = 0 To charRects.Length - 1
            If charRectangleExcl(n) = 0 Then
                ' Characters whose match points exceed ocr_nudgoukakuten are boxed in green, and
                ' the others in red. Exclusion codes 1, 2 and 3 mark '.', '-' and '*' boxes; any
                ' other code gives a grey box with no label.
                If matchPts(n) > InspectionEngine.InspectionParamsList(waku).ocr_nudgoukakuten Then
                    ImageProcessor.DrawRectangleWithTwoLabels(resultBitmap, charRects(n), Color.LimeGreen, 1, "", recogChar(n), CharLabelFontSize)
                Else
                    ImageProcessor.DrawRectangleWithTwoLabels(resultBitmap, charRects(n), Color.Red, 1, "", recogChar(n), CharLabelFontSize)
                End If
            ElseIf charRectangleExcl(n) = 1 Then
                ImageProcessor.DrawRectangleWithLabel(resultBitmap, charRects(n), Color.Blue, 1, ".", CharLabelFontSize)
            ElseIf charRectangleExcl(n) = 2 Then
                ImageProcessor.DrawRectangleWithLabel(resultBitmap, charRects(n), Color.Blue, 1, "-", CharLabelFontSize)
            ElseIf charRectangleExcl(n) = 3 Then
                ImageProcessor.DrawRectangleWithLabel(resultBitmap, charRects(n), Color.Goldenrod, 1, "*", CharLabelFontSize)
            Else
                ImageProcessor.DrawRectangleWithLabel(resultBitmap, charRects(n), Color.Gray, 1, "", CharLabelFontSize)
            End If
        Next

        ' dstBytes is turned into a bitmap, the overlay is placed at the frame's position, and the
        ' pixels are copied back. The frame's region of the output image therefore shows the
        ' overlay in place of the original pixels.
        Dim bmp As Bitmap = ImageProcessor.CreateBitmapFromBytes(dstBytes, imageWidth, imageHeight, srcBm.PixelFormat)
        Dim baseBitmap As Bitmap = bmp
        Dim position As Rectangle = New Rectangle(rect.Location, resultBitmap.Size)
        Dim srcRect As Rectangle = New Rectangle(0, 0, resultBitmap.Width, resultBitmap.Height)
        bmp = ImageProcessor.DrawBitmapRegion(baseBitmap, position, resultBitmap, srcRect)

        ImageProcessor.CopyBitmap24ToByteArray(bmp, dstBytes)

        bmp.Dispose()
        resultBitmap.Dispose()

ocr_result:
        ' Both the normal path and the jump after a failed other-frame lookup end here, so the
        ' crop is disposed once on each.
        frameBitmap.Dispose()
        If ngFlag <> 0 Then
            ngCount += 1
        End If

        If IsNothing(InspectionEngine.InspectionResults(waku)) Then
            InspectionEngine.InspectionResults(waku) = New KensaResult()
        End If

        If ngFlag <> 0 Then
            InspectionEngine.InspectionResults(waku).passfail = 1
        Else
            InspectionEngine.InspectionResults(waku).passfail = 0
        End If

        InspectionEngine.InspectionResults(waku).strvalue = text

        If waku = SelectedFrameIndex Then
            ocr_txtResult.Text = text
        End If

        Return 0
    End Function

#Region "  文字種チェック プリプロ設定ごとに行う場合と複数検査を行う場合のチェック制御 "
    ''' <summary>
    ''' Decides whether pass k runs. Pass 0 always runs. Passes 1, 2, 9 and 10 depend on
    ''' preprocessing choices cbodilero 6, 7, 8 and 9, and passes 3 to 8 on retry thresholds 0 to 5.
    ''' A value of 0 switches the pass off, and any pass number outside 0 to 10 is left enabled.
    ''' </summary>
    Private Function IsRetryPassEnabled(preParam As PreProcessParam, pass As Integer) As Boolean
        Dim enabled As Boolean = True

        Select Case pass
            Case 1
                If preParam.cbodilero(6) = 0 Then
                    enabled = False
                End If
            Case 2
                If preParam.cbodilero(7) = 0 Then
                    enabled = False
                End If
            Case 3
                If preParam.txtretry_thresh(0) = 0 Then
                    enabled = False
                End If
            Case 4
                If preParam.txtretry_thresh(1) = 0 Then
                    enabled = False
                End If
            Case 5
                If preParam.txtretry_thresh(2) = 0 Then
                    enabled = False
                End If
            Case 6
                If preParam.txtretry_thresh(3) = 0 Then
                    enabled = False
                End If
            Case 7
                If preParam.txtretry_thresh(4) = 0 Then
                    enabled = False
                End If
            Case 8
                If preParam.txtretry_thresh(5) = 0 Then
                    enabled = False
                End If
            Case 9
                If preParam.cbodilero(8) = 0 Then
                    enabled = False
                End If
            Case 10
                If preParam.cbodilero(9) = 0 Then
                    enabled = False
                End If
            Case 0
        End Select

        Return enabled
    End Function


#End Region
#Region "  文字種チェック 各行が順に含まれるかを返す "
    Private Function MatchLinesInOrder(expected As String, recognized As String) As Boolean
        ' Only CRLF and CR split lines; a bare LF stays inside a line.
        Dim work As String = expected.Replace(vbCrLf, vbCr)
        Dim separators As Char() = New Char(0) {ControlChars.Cr}
        Dim expectedLines As String() = work.Split(separators)
        work = recognized.Replace(vbCrLf, vbCr)
        separators = New Char(0) {ControlChars.Cr}
        Dim recognizedLines As String() = work.Split(separators)
        Dim matchCount As Integer = 0
        Dim searchStart As Integer = 0

        For i As Integer = 0 To expectedLines.Length - 1
            If expectedLines(i).Length > 0 Then
                Dim j As Integer = searchStart

                While j <= recognizedLines.Length - 1
                    If recognizedLines(j).IndexOf(expectedLines(i)) >= 0 Then
                        matchCount += 1
                        ' The search resumes after the matched line, so one recognized line can
                        ' satisfy only one expected line.
                        searchStart = j + 1
                        Exit While
                    End If

                    j += 1
                End While
            Else
                ' Empty expected lines, for example from a trailing CRLF, count as matched and use
                ' up no recognized line.
                matchCount += 1
            End If
        Next

        If matchCount = expectedLines.Length Then
            Return True
        End If

        If matchCount > expectedLines.Length Then
            MessageBox.Show("matchcnt > corr.Length??")
            Return False
        End If

        Return False
    End Function


#End Region

#End Region

#Region " >> OCR Dictionary << "
    ''' <summary>
    ''' Stores a new engine for the frame before anything can fail, and returns False when Init
    ''' fails or an exception occurs. Font files are found at the master image's folder under
    ''' txtWakuFolder, then Fonts, then the font name. For example, with folder W, master m.bmp and
    ''' font F1, the weights are W\m\Fonts\F1\F1.fpf.
    ''' </summary>
    Private Function InitOcrEngine(waku As Integer) As Boolean
        ocrEngines(waku) = New OcrEngine()
        ocrEngines(waku).Init("<OCR_LICENSE_KEY>", waku)

        If Not ocrEngines(waku).initok Then
            Return False
        End If

        Dim fontsFolder As String
        Dim fontName As String
        Dim fontImageFolder As String
        Dim fontWeight As String

        Try
            fontsFolder = txtWakuFolder.Text & "\" & Path.GetFileNameWithoutExtension(txtMasterGazou.Text) & "\Fonts"
            fontName = fontsFolder & "\" & InspectionEngine.InspectionParamsList(waku).ocr_cbofonts
            fontImageFolder = fontName & "\" & InspectionEngine.InspectionParamsList(waku).ocr_cbofonts & "_images"
            fontWeight = fontName & "\" & InspectionEngine.InspectionParamsList(waku).ocr_cbofonts & ".fpf"

            ' When OpenWeightData returns True, the default font folder is copied into the Fonts
            ' folder and the frame is switched to Font_default. The dictionary view is then
            ' refreshed if it is open.
            If ocrEngines(waku).OpenWeightData(fontWeight) Then
                InspectionEngine.CopyDirectoryRecursive(InspectionEngine.AppRootDir & "\SetupFiles\Font_default", fontsFolder)
                InspectionEngine.InspectionParamsList(waku).ocr_cbofonts = "Font_default"

                ' Only redraws the dictionary view when its tab is the one showing.
                If ocr_TabFunc.SelectedTab.Equals(ocr_tabpageDictionary) Then
                    FontReloadAndDisplay(waku)
                End If

                MessageBox.Show(Lang.LoadedSentences.VI212, SoftTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If


            Return True
        Catch ex As Exception
            MessageBox.Show("Create instance: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reloads the frame's font into its engine and into the dictionary tab: it refreshes the combo
    ''' box, reopens the weight file, loads the font images, then clears the per-character detail
    ''' controls. ocrEngines(waku) must already exist. Returns the count from OpenFonts.
    ''' </summary>
    Public Function FontReloadAndDisplay(waku As Integer) As Integer
        Dim fontsFolder As String = txtWakuFolder.Text & "\" & Path.GetFileNameWithoutExtension(txtMasterGazou.Text) & "\Fonts"
        Dim fontName As String = fontsFolder & "\" & InspectionEngine.InspectionParamsList(waku).ocr_cbofonts
        Dim fontImageFolder As String = fontName & "\" & InspectionEngine.InspectionParamsList(waku).ocr_cbofonts & "_images"
        Dim fontWeight As String = fontName & "\" & InspectionEngine.InspectionParamsList(waku).ocr_cbofonts & ".fpf"

        RefreshFontList(fontsFolder, InspectionEngine.InspectionParamsList(waku).ocr_cbofonts)

        ' The True result that makes InitOcrEngine switch to the default font is ignored here.
        ocrEngines(waku).OpenWeightData(fontWeight)

        Dim fontCount As Integer = ocrEngines(waku).OpenFonts(fontImageFolder)

        LoadFontImages(fontImageFolder)

#Region " Clear Image "
        txtCategory.Text = ""
        txtRecognitionName0.Text = ""
        txtRecognitionName1.Text = ""
        txtRecognitionName2.Text = ""
        picBoundary.Image = Nothing
        picBinary.Image = Nothing
        lblRecogPts0.Text = ""
        lblRecogPts1.Text = ""
        lblRecogPts2.Text = ""

#End Region

        Return fontCount

    End Function

    ''' <summary>
    ''' Creates a font folder for the current frame, either empty or copied from the font picked as
    ''' source, then selects it for the frame and reloads it. An empty selectedname means the dialog
    ''' was cancelled and nothing changes.
    ''' </summary>
    Private Sub ocr_btnNewFont_Click(sender As Object, e As EventArgs) Handles ocr_btnNewFont.Click
        Dim waku As Integer
        Dim f02 As frmFolderNameList = New frmFolderNameList()
        Dim fontsFolder As String = txtWakuFolder.Text & "\" & Path.GetFileNameWithoutExtension(txtMasterGazou.Text) & "\Fonts"

        f02.ListFonts(fontsFolder)
        f02.ShowDialog(Me)

        If f02.selectedname <> "" Then
            Dim fontName As String = fontsFolder & "\" & f02.selectedname
            Dim copySourceFolder As String = fontsFolder & "\" & f02.copysrcname

            If f02.copysrcname <> "" Then
                InspectionEngine.CopyDirectoryRecursive(copySourceFolder, fontName)
                ' The copied folder still carries the source's names, so its image folder and
                ' weight file are renamed. For example, copying F1 to F2 moves Fonts\F2\F1_images
                ' to F2_images and Fonts\F2\F1.fpf to F2.fpf.
                Directory.Move(fontName & "\" & f02.copysrcname & "_images", fontName & "\" & f02.selectedname & "_images")
                File.Move(fontName & "\" & f02.copysrcname & ".fpf", fontName & "\" & f02.selectedname & ".fpf")
            Else
                Directory.CreateDirectory(fontName)
                Directory.CreateDirectory(fontName & "\" & f02.selectedname & "_images")
            End If

            ' The spin box shows the frame number 1-based, and it is converted to the 0-based
            ' index here.
            waku = CInt((nudKensaWakuBangou.Value - 1D))
            InspectionEngine.InspectionParamsList(waku).ocr_cbofonts = f02.selectedname
            RefreshFontList(fontsFolder, f02.selectedname)
            ocr_cboFonts.Text = InspectionEngine.InspectionParamsList(waku).ocr_cbofonts

            ' Learning in progress is stopped before the font it uses is swapped by the reload.
            If ocrEngines(waku).LearningBusy() Then
                ocrEngines(waku).LearningAbort()
            End If

            FontReloadAndDisplay(waku)
        End If
    End Sub

    ''' <summary>
    ''' Lists only the top-level folder names under fontsFolder, one per font. The combo text is set
    ''' to selectedFont even when no folder of that name exists.
    ''' </summary>
    Private Sub RefreshFontList(fontsFolder As String, selectedFont As String)
        Dim fontDirs As String() = Directory.GetDirectories(fontsFolder, "*", SearchOption.TopDirectoryOnly)

        For i As Integer = 0 To fontDirs.Length - 1
            fontDirs(i) = Path.GetFileName(fontDirs(i))
        Next

        Me.ocr_cboFonts.Items.Clear()
        Me.ocr_cboFonts.Items.AddRange(fontDirs)
        Me.ocr_cboFonts.Text = selectedFont
    End Sub

#End Region '>> OCR Dictionary <<
End Class
