' Teaches and runs a coarse circular alignment on a 24-bit image. RunMeasurement refreshes the
' search frame and crops it into bmpTrim. It can pick a threshold automatically, then finds the
' largest thresholded blob, chooses a ring radius and samples the target channel around that ring.
' The profile, center, radius and blob size are stored in InspectionParamsList(0).
' FindCandidatePoints later reads those values to pick blobs of similar size in a full image and
' estimate each one's rotation by sliding its ring profile over the stored one. Both paths read
' the threshold track bar and the reverse and red-target check boxes.
Partial Public Class InspectionForm

#Region "変数"
    ''' <summary>
    ''' Cropped copy of the search frame. Binarization and the corner test in ExecTestAuto read it,
    ''' and each crop disposes and replaces it.
    ''' </summary>
    Private bmpTrim As Bitmap
    ''' <summary>
    ''' Bitmap shown in PreviewPicture. It is kept apart from bmpTrim because ExecBinarization
    ''' disposes and replaces it on every run.
    ''' </summary>
    Private bmpDisp As Bitmap
    ''' <summary>
    ''' Pixel count of the blob chosen by the last teaching search. It is saved as SecondOffset,
    ''' which FindCandidatePoints uses as the reference size.
    ''' </summary>
    Private int360Min As Integer
    ''' <summary>
    ''' Center reported for the chosen blob. The ring is sampled around it, and it is saved as
    ''' AnchorPoint.
    ''' </summary>
    Private ptCenter360 As Point
    ''' <summary>
    ''' Ring radius returned by Search360Radius; a negative value means that search failed.
    ''' </summary>
    Private int360Radius As Integer
    ''' <summary>
    ''' Target-channel samples along the chosen ring, one per point from EllipseMidpoint, copied to
    ''' ExtractedIndices on success.
    ''' </summary>
    Private int360Pattern() As Integer
#End Region

#Region "基本機能"
    ''' <summary>
    ''' Copies the given image-space rectangle of PatternBitmap into a new 24-bit bitmap and shows a
    ''' clone of it. The width passes through AlignDownTo4 first, so the crop can be narrower than
    ''' rect. Both previous bitmaps are disposed before being replaced, so callers must not keep
    ''' references to them.
    ''' </summary>
    Friend Sub CropSourceImage(ByVal rect As Rectangle)
        rect.Width = InspectionEngine.AlignDownTo4(rect.Width)

        If Not IsNothing(bmpTrim) Then bmpTrim.Dispose()
        bmpTrim = New Bitmap(rect.Width, rect.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmpTrim)
        g.DrawImage(InspectionEngine.PatternBitmap, New Rectangle(0, 0, rect.Width, rect.Height), rect, GraphicsUnit.Pixel)
        g.Dispose()

        If Not IsNothing(bmpDisp) Then bmpDisp.Dispose()
        ' A clone is shown rather than bmpTrim itself, because later binarization disposes bmpDisp
        ' and would otherwise destroy the source crop.
        bmpDisp = CType(bmpTrim.Clone, Bitmap)
        PreviewPicture.Image = bmpDisp
    End Sub

    ''' <summary>
    ''' Teaching pass. Returns -1 when the search fails, and then the stored pattern, anchor and
    ''' offsets in InspectionParamsList(0) are left as they were. On success no Return runs, so the
    ''' Integer default 0 comes back, which btnOK_Click treats as success.
    ''' </summary>
    Friend Function RunMeasurement() As Integer
        Dim width As Integer = InspectionEngine.ImageSize.Width
        Dim height As Integer = InspectionEngine.ImageSize.Height

        Dim searchRet As Integer

        'Prepare inspection area
        UpdateOutputRectangle()

        'Convert the inspection area to image coordinates.
        Dim pt0 As Point
        Dim pt1 As Point
        Dim rect0 As Rectangle
        Dim rect1 As Rectangle
        Dim rect2 As Rectangle
        ' UpdateOutputRectangle has to run first because it repositions Pct_Rect_OUT2, which is
        ' read here as rect2. Each box's top-left and bottom-right corners are converted
        ' separately, and the rectangle size is their difference.
        With My.Forms.FrmMain
            pt0 = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, .Pct_Rect_OUT0.Left, .Pct_Rect_OUT0.Top, True)
            pt1 = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, .Pct_Rect_OUT0.Right, .Pct_Rect_OUT0.Bottom, True)
            rect0 = New Rectangle(pt0, New Size(pt1.X - pt0.X, pt1.Y - pt0.Y))

            pt0 = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, .Pct_Rect_OUT1.Left, .Pct_Rect_OUT1.Top, True)
            pt1 = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, .Pct_Rect_OUT1.Right, .Pct_Rect_OUT1.Bottom, True)
            rect1 = New Rectangle(pt0, New Size(pt1.X - pt0.X, pt1.Y - pt0.Y))

            pt0 = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, .Pct_Rect_OUT2.Left, .Pct_Rect_OUT2.Top, True)
            pt1 = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, .Pct_Rect_OUT2.Right, .Pct_Rect_OUT2.Bottom, True)
            rect2 = New Rectangle(pt0, New Size(pt1.X - pt0.X, pt1.Y - pt0.Y))
        End With

        ' rect2 is aligned here as well as in CropSourceImage, so the rectangle passed to the
        ' search has the same width as the displayed crop.
        With rect2
            .Width = InspectionEngine.AlignDownTo4(.Width)
        End With

        CropSourceImage(rect2)

        'Automatic binarization
        If My.Forms.frmExtAlignment.al360_chkManual.Checked = False Then
            ' In automatic mode the threshold and the reverse setting are recomputed from the crop
            ' before every measurement. In manual mode the user's current values are used as they
            ' are.
            ExecTestAuto()
        End If

        'Actual inspection
        searchRet = SearchBestMatchCirlce(width, height, rect0, rect1, rect2, GetTargetColor())

        If searchRet <> 0 Then
            'Cancel inspection
            Return -1
        Else
            'Save result
            ReDim InspectionEngine.InspectionParamsList(0).ExtractedIndices(int360Pattern.Length - 1)
            ' ExtractedIndices gets its own array, sized to the profile, and the samples are
            ' copied into it.
            Array.Copy(int360Pattern, InspectionEngine.InspectionParamsList(0).ExtractedIndices, int360Pattern.Length)
            InspectionEngine.InspectionParamsList(0).AnchorPoint = ptCenter360
            ' FirstOffset holds the ring radius and SecondOffset the blob pixel count.
            ' FindCandidatePoints reads them with those meanings.
            InspectionEngine.InspectionParamsList(0).FirstOffset = int360Radius
            InspectionEngine.InspectionParamsList(0).SecondOffset = int360Min
        End If


    End Function

#End Region

#Region "閾値設定"

    'Execute binarization
    Private Sub ExecBinarization()
        ' Without a crop there is nothing to threshold, which is the case before the first crop.
        If IsNothing(bmpTrim) Then Exit Sub

        ' The last three arguments are passed as 0. The returned bitmap becomes the display image.
        Dim bmpBN As Bitmap = ImageProcessor.ApplyColorThreshold(bmpTrim, al360_trkBinThresh.Value, GetTargetColor, 0, 0, 0)

        If Not IsNothing(bmpDisp) Then bmpDisp.Dispose()
        bmpDisp = bmpBN

        ' Reversal is applied to the thresholded image, and the intermediate bitmap is disposed
        ' once the inverted one exists.
        If al360_chkBWReverse.Checked Then
            Dim bmpRev As Bitmap = ImageProcessor.InvertBitmap(bmpDisp)
            If Not IsNothing(bmpDisp) Then bmpDisp.Dispose()
            bmpDisp = bmpRev
        End If

        PreviewPicture.Image = bmpDisp
        PreviewPicture.Refresh()
    End Sub

    'Execute binarization when user changed the value of threshold, manually.
    Private Sub al360_trkBinThresh_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles al360_trkBinThresh.MouseUp
        ' Only mouse release on the track bar triggers re-binarization, so dragging does not
        ' rebuild the preview at each step.
        ExecBinarization()
    End Sub

    'Execute binarization when user switched black/white reverse.
    Private Sub al360_chkBWReverse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles al360_chkBWReverse.CheckedChanged
        ExecBinarization()
    End Sub

    Private Sub al360_chkRotAlgn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles al360_chkRotAlgn.CheckedChanged
        ' Unchecking rotation alignment also unchecks fine matching, which in turn raises that
        ' box's CheckedChanged handler below.
        If al360_chkRotAlgn.Checked = False Then
            al360_chkFineMatch.Checked = False
        End If
    End Sub

    Private Sub al360_chkFineMatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles al360_chkFineMatch.CheckedChanged
        ' Any change of fine matching hands both forms to
        ' InspectionEngine.UpdateAlignmentVisibility.
        InspectionEngine.UpdateAlignmentVisibility(My.Forms.FrmMain, My.Forms.frmExtAlignment)
    End Sub

    Private Sub btnTestAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestAuto.Click
        ExecTestAuto()
    End Sub

    ''' <summary>
    ''' Chooses the threshold with ComputeOtsuThreshold on the target channel of bmpTrim, then sets
    ''' polarity from the four corner pixels. Example: threshold 100 with three corners darker than
    ''' 100 gives cnt 3, so the track bar becomes 155 and reverse is checked. Pixels brighter than
    ''' 155 are then the ones marked.
    ''' </summary>
    Private Sub ExecTestAuto()

        Dim bin As Byte = ImageProcessor.ComputeOtsuThreshold(bmpTrim, GetTargetColor)
        al360_trkBinThresh.Value = bin

        Dim cnt As Integer = 0

        ' The corners are tested on the target color byte. Three or four corners below the
        ' threshold make the reversed mode the choice.
        If TargetChannel(bmpTrim.GetPixel(0, 0)) < bin Then cnt += 1 'left-top
        If TargetChannel(bmpTrim.GetPixel(bmpTrim.Width - 1, 0)) < bin Then cnt += 1 'right-top
        If TargetChannel(bmpTrim.GetPixel(0, bmpTrim.Height - 1)) < bin Then cnt += 1 'left-bottom
        If TargetChannel(bmpTrim.GetPixel(bmpTrim.Width - 1, bmpTrim.Height - 1)) < bin Then cnt += 1 'right-bottom

        If cnt > 2 Then
            al360_trkBinThresh.Value = CByte(255 - bin)
            ' Setting Checked raises the CheckedChanged handler, which already binarizes. When the
            ' value does not change no event fires, so the explicit call below keeps the preview
            ' current either way.
            al360_chkBWReverse.Checked = True
        Else
            al360_chkBWReverse.Checked = False
        End If

        ExecBinarization()

    End Sub

#End Region

#Region "ターゲットカラー取得関数"

    ''' <summary>
    ''' Returns the byte offset of the target channel inside a three-byte pixel: 2 when the red box
    ''' is checked, otherwise 1. These are the offsets FindCandidatePoints labels R and G.
    ''' </summary>
    Private Function GetTargetColor() As Integer
        If al360_chkRedTgt.Checked Then
            Return 2
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Reads from a Color the same channel that GetTargetColor selects in the byte arrays, so the
    ''' corner test compares the channel that was thresholded.
    ''' </summary>
    Private Function TargetChannel(ByVal c As Color) As Byte
        If GetTargetColor() = 2 Then Return c.R
        Return c.G
    End Function

#End Region

#Region "パネルOK/キャンセル"

    ''' <summary>
    ''' Re-enables the main form's panels and hides this form without measuring.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        My.Forms.FrmMain.PanelsEnable(True)
        Me.Hide()

    End Sub

    Private Sub frm360_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Prevent the user from non-intentionally close the form
        e.Cancel = True

        ' Hiding instead of closing keeps this instance alive, along with its bitmaps and fields,
        ' for the next time it is shown.
        My.Forms.FrmMain.PanelsEnable(True)
        Me.Hide()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim int_algn_idx As Integer = Convert.ToInt32(My.Forms.FrmMain.nudKensaWakuBangou.Value) - 1

        ' The form hides only after a successful measurement. On failure it stays open, with the
        ' message set in lblInstruction or in the main form's status label.
        If RunMeasurement() < 0 Then
            Exit Sub
        End If

        My.Forms.FrmMain.PanelsEnable(True)
        Me.Hide()
    End Sub
#End Region

#Region "360度2次元粗パターンマッチング"
    ''' <summary>
    ''' binarization's image for debug
    ''' </summary>
    ''' <param name="srcImage">original image</param>
    ''' <param name="binImage">binary image</param>
    ''' <param name="rect">range to create binarized image</param>
    ''' <param name="threshold">threshold</param>
    Friend Function MarkPixelsByThreshold(ByRef srcImage() As Byte, ByRef binImage() As Byte, ByVal rect As Rectangle, ByVal threshold As Integer, ByVal target_Col As Integer, ByVal color_reverse As Boolean) As Integer
        ' Marks pixels inside rect in binImage with 1 and leaves all other entries untouched, so
        ' the caller's zero-filled mask stays 0 outside rect. Both arrays use the full image width
        ' as stride, with three bytes per pixel in srcImage. The comparison uses the track bar's
        ' current value, and a pixel equal to it is never marked. No Return runs, so the result is
        ' 0.
        Dim i As Integer
        Dim j As Integer
        Dim pos As Integer
        If color_reverse = False Then
            j = rect.Top
            Do While (j <= (rect.Bottom - 1))
                i = rect.Left
                Do While (i <= (rect.Right - 1))
                    ' Example: with image width 640, pixel (10, 2) is mask index 1290, and its
                    ' target byte is at 3870 plus the channel offset.
                    pos = ((j * InspectionEngine.ImageSize.Width) + i)
                    If (srcImage(((pos * 3) + target_Col)) < al360_trkBinThresh.Value) Then
                        binImage(pos) = 1
                    End If
                    i += 1
                Loop
                j += 1
            Loop
        Else
            j = rect.Top
            Do While (j <= (rect.Bottom - 1))
                i = rect.Left
                Do While (i <= (rect.Right - 1))
                    pos = ((j * InspectionEngine.ImageSize.Width) + i)
                    ' Reversed polarity marks pixels brighter than the threshold instead of darker
                    ' ones.
                    If (srcImage(((pos * 3) + target_Col)) > al360_trkBinThresh.Value) Then
                        binImage(pos) = 1
                    End If
                    i += 1
                Loop
                j += 1
            Loop
        End If
    End Function

    ''' <summary>
    ''' Get luminance along a circle
    ''' </summary>
    ''' <param name="srcImage">original image</param>
    ''' <param name="width">width of original image</param>
    ''' <param name="points">the array of the point of circle</param>
    Friend Function SampleEdgeValues(ByRef srcImage() As Byte, ByVal width As Integer, ByVal points() As Point, ByVal color As Integer) As Integer()
        ' Reads one target-channel byte per point, in the order EllipseMidpoint produced them,
        ' using width as stride. A point outside the array throws, and then the whole result
        ' becomes Nothing. Both callers in this form treat Nothing as failure.
        Dim i As Integer
        Dim pos As Integer
        Dim numArray As Integer()
        Try
            numArray = New Integer(points.Length - 1) {}
            For i = 0 To (points.Length - 1)
                pos = ((((points(i).Y * width) + points(i).X) * 3))
                numArray(i) = srcImage((pos + color))
            Next
            Return numArray
        Catch exception1 As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Search the best match circle
    ''' </summary>
    Private Function SearchBestMatchCirlce(ByVal width As Integer, ByVal height As Integer, ByVal rect0 As Rectangle,
                                           ByVal rect1 As Rectangle, ByVal rect2 As Rectangle, ByVal tgtColor As Integer) As Integer
        ' Finds the largest blob inside rect2 and takes its farthest pixel distance as the blob
        ' radius. It then chooses a ring radius with Search360Radius and samples that ring into
        ' int360Pattern. Returns 0 on success and -1 on failure. int360Min and ptCenter360 are
        ' already overwritten when a later step fails.
        Dim blobSize As Size
        ' The mask spans the whole image, but only pixels inside rect2 can become 1.
        Dim binaryMask As Byte() = New Byte(((width * height) - 1)) {}
        MarkPixelsByThreshold(InspectionEngine.PatternImageBytes, binaryMask, rect2, al360_trkBinThresh.Value, tgtColor, al360_chkBWReverse.Checked)
        Dim labels As Integer() = New Integer(((width * height) - 1)) {}
        ' Each per-blob result array is allocated with 100 slots.
        Dim blobSizes As Integer() = New Integer(99) {}
        Dim pointArray1 As Point() = New Point(99) {}
        Dim pointArray2 As Point() = New Point(99) {}
        Dim rectangleArray As Rectangle() = New Rectangle(99) {}
        Dim blobCount As Integer = 0
        ImageProcessor.TraceBlobContours(False, True, False, False, width, height, rect2.Left, rect2.Top, _
                       rect2.Right, rect2.Bottom, 0, 0, _
                                         blobCount, blobSize, binaryMask, labels, _
                                         blobSizes, pointArray1, pointArray2, rectangleArray)
        ' An empty size array ends the search with a red message in lblInstruction.
        If (blobSizes.Length <= 0) Then
            'Detection failed
            lblInstruction.Text = "No object found."
            lblInstruction.BackColor = Color.Red
            lblInstruction.ForeColor = Color.White
            Return -1
        End If

        Dim largestSize As Integer = 0
        Dim largestIndex As Integer = 0
        Dim previousLargest As Integer = 0
        Dim index As Integer
        ' The largest entry of blobSizes selects the object. Its value is stored as int360Min and
        ' its point as the center.
        If (blobSizes.Length = 1) Then
            largestSize = 0
        Else
            For index = 0 To (blobSizes.Length - 1)
                ' The strict comparison keeps the earliest index when two blobs share the largest
                ' size.
                If (largestSize < blobSizes(index)) Then
                    previousLargest = largestSize
                    largestSize = blobSizes(index)
                    largestIndex = index
                End If
            Next
            ' previousLargest is the maximum held before the last increase. A ratio above 0.9, such as 950
            ' against 1000, shows the warning but does not stop the search.
            If ((previousLargest / largestSize) > 0.9) Then
                lblInstruction.Text = Lang.LoadedSentences.F3003
                lblInstruction.BackColor = Color.Red
                lblInstruction.ForeColor = Color.White

            Else
                ' If every size is 0, the division above is 0 / 0, which gives NaN. The comparison
                ' is then False, so the normal message is shown.
                lblInstruction.Text = Lang.LoadedSentences.F3002
                lblInstruction.BackColor = SystemColors.Control
                lblInstruction.ForeColor = SystemColors.ControlText
            End If
        End If

        'Save result
        int360Min = blobSizes(largestIndex)
        ' The pointArray2 entry of the chosen blob is taken as its center.
        ptCenter360 = pointArray2(largestIndex)

        'Get maximum radius
        Dim maxRadius As Double = 0
        ' maxRadius collects the squared distance of the blob's farthest pixel from its center. The
        ' square root is taken once after the loops, so an offset of 30 by 40 gives 2500 and then
        ' 50.
        For index1 As Integer = rect2.Top To rect2.Bottom - 1
            For index2 As Integer = rect2.Left To rect2.Right - 1
                Dim pos As Integer = index1 * InspectionEngine.ImageSize.Width + index2
                ' Labels are 1-based, so blob index largestIndex carries label largestIndex + 1. Only pixels
                ' inside rect2 are scanned.
                If labels(pos) = largestIndex + 1 Then
                    Dim distance As Double = Math.Pow((index2 - ptCenter360.X), 2) + Math.Pow((index1 - ptCenter360.Y), 2)
                    If (maxRadius < distance) Then
                        maxRadius = distance
                    End If
                End If
            Next index2
        Next index1

        ' matching
        maxRadius = Math.Pow(maxRadius, 0.5)
        ' With fine matching, the ten trial radii are the distances from the center to the four
        ' corners and the rounded midpoint of rect0, and the same for rect1. Each is capped at 95%
        ' of the blob radius. Example: a blob radius of 100 caps every trial radius at 95.
        If al360_chkFineMatch.Checked Then
            Dim radiusArray(9) As Integer
            radiusArray(0) = CInt(Math.Pow(Math.Pow((rect0.Left - ptCenter360.X), 2) + Math.Pow((rect0.Top - ptCenter360.Y), 2), 0.5))
            radiusArray(1) = CInt(Math.Pow(Math.Pow((rect0.Right - ptCenter360.X), 2) + Math.Pow((rect0.Top - ptCenter360.Y), 2), 0.5))
            radiusArray(2) = CInt(Math.Pow(Math.Pow((rect0.Left - ptCenter360.X), 2) + Math.Pow((rect0.Bottom - ptCenter360.Y), 2), 0.5))
            radiusArray(3) = CInt(Math.Pow(Math.Pow((rect0.Right - ptCenter360.X), 2) + Math.Pow((rect0.Bottom - ptCenter360.Y), 2), 0.5))
            ' Dividing by 2 with / gives a Double, and CInt rounds halves to even, so a midpoint
            ' of 101.5 becomes 102 and 100.5 becomes 100.
            radiusArray(4) = CInt(Math.Pow(Math.Pow((CInt((rect0.Left + rect0.Right) / 2) - ptCenter360.X), 2) + Math.Pow((CInt((rect0.Top + rect0.Bottom) / 2) - ptCenter360.Y), 2), 0.5))
            radiusArray(5) = CInt(Math.Pow(Math.Pow((rect1.Left - ptCenter360.X), 2) + Math.Pow((rect1.Top - ptCenter360.Y), 2), 0.5))
            radiusArray(6) = CInt(Math.Pow(Math.Pow((rect1.Right - ptCenter360.X), 2) + Math.Pow((rect1.Top - ptCenter360.Y), 2), 0.5))
            radiusArray(7) = CInt(Math.Pow(Math.Pow((rect1.Left - ptCenter360.X), 2) + Math.Pow((rect1.Bottom - ptCenter360.Y), 2), 0.5))
            radiusArray(8) = CInt(Math.Pow(Math.Pow((rect1.Right - ptCenter360.X), 2) + Math.Pow((rect1.Bottom - ptCenter360.Y), 2), 0.5))
            radiusArray(9) = CInt(Math.Pow(Math.Pow((CInt((rect1.Left + rect1.Right) / 2) - ptCenter360.X), 2) + Math.Pow((CInt((rect1.Top + rect1.Bottom) / 2) - ptCenter360.Y), 2), 0.5))
            For count As Integer = 0 To 9
                If radiusArray(count) > CInt(maxRadius * 0.95) Then
                    radiusArray(count) = CInt(maxRadius * 0.95)
                End If
            Next count
            int360Radius = Search360Radius(radiusArray, width, tgtColor)
        Else
            ' Otherwise the trial radii are fixed fractions of the blob radius, from 50% to 95% in
            ' steps of 5%. Example: a blob radius of 80 gives 40, 44, 48 and so on up to 76.
            Dim radiusArray(9) As Integer
            For count As Integer = 0 To 9
                Dim radius As Integer = (50 + (count * 5))
                radiusArray(count) = CInt(maxRadius * radius / 100)
            Next count
            int360Radius = Search360Radius(radiusArray, width, tgtColor)
        End If

        ' A negative radius ends the search. When the cause was an exception, Search360Radius has
        ' already set the status message in its catch block.
        If int360Radius < 0 Then
            Return -1
        End If
        ' The master profile is sampled at the chosen radius around the blob center, with one
        ' value per circle point.
        Dim pointC As Point() = InspectionEngine.EllipseMidpoint(int360Radius, int360Radius, ptCenter360.X, ptCenter360.Y)
        int360Pattern = SampleEdgeValues(InspectionEngine.PatternImageBytes, width, pointC, tgtColor)
        If IsNothing(int360Pattern) Then
            Return -1
        End If

        ' Success resets lblInstruction to the normal message, which replaces any F3003 warning
        ' set above.
        lblInstruction.Text = Lang.LoadedSentences.F3002
        lblInstruction.BackColor = SystemColors.Control
        lblInstruction.ForeColor = SystemColors.ControlText
        Return 0
    End Function

    ''' <summary>
    ''' Search the best match radius
    ''' </summary>
    Private Function Search360Radius(ByVal radii() As Integer, ByVal width As Integer, ByVal tgtColor As Integer) As Integer
        ' Scores each trial radius in radii and returns one of them as the ring radius, or -1.
        ' Rings are dropped from the valley check when they are too small, too low in contrast or
        ' too flat in their rotation curve. The returned value is the radius whose ring had the
        ' widest brightness range, chosen before any ring is dropped. The drop marks only decide
        ' whether a ring still in use without a valley fails the search.
        Dim pointC As Point() = Nothing
        Dim num_max As Integer = 0
        ' Jagged array holding one byte array of ring samples per trial radius, each sized to that
        ' ring's point count.
        Dim numasArray As Byte()() = New Byte(radii.Length - 1)() {}
        Try
            Dim num As Integer = 0
            For i As Integer = 0 To radii.Length - 1
                ' num ends as the largest trial radius. If every radius is 0 or less, it stays 0.
                If (num < radii(i)) Then
                    num = radii(i)
                End If
            Next

            'make an array of luminance along circles
            For i As Integer = 0 To radii.Length - 1
                ' A ring point outside the image throws, which reaches the catch block and returns
                ' -1.
                pointC = InspectionEngine.EllipseMidpoint(radii(i), radii(i), ptCenter360.X, ptCenter360.Y)
                numasArray(i) = New Byte(pointC.Length - 1) {}
                For j As Integer = 0 To pointC.Length - 1
                    Dim num2 As Integer = (((pointC(j).Y * width) + pointC(j).X) * 3)
                    numasArray(i)(j) = InspectionEngine.PatternImageBytes((num2 + tgtColor))
                Next
            Next

            'reset small circle which radius is less than 50% of Radius
            Dim EffectivePattern As Integer() = New Integer(radii.Length - 1) {}
            ' In EffectivePattern, 0 means the ring stays in use, and 1, 2 and 3 record why it was
            ' dropped. A later mark overwrites an earlier one. Example: a largest radius of 90
            ' gives a cut of 45, so a radius of 44 is marked 1.
            For count As Integer = 0 To radii.Length - 1
                If radii(count) < CInt(num * 0.5) Then
                    EffectivePattern(count) = 1
                End If
            Next

            'Binarize the pattern
            Dim pattern_max(radii.Length - 1) As Integer
            Dim pattern_min(radii.Length - 1) As Integer
            ' Despite their names, pattern_max ends as each ring's darkest sample and pattern_min
            ' as its brightest. pattern_min minus pattern_max is therefore the ring's brightness
            ' range.
            For i As Integer = 0 To radii.Length - 1
                pattern_max(i) = 255
                pattern_min(i) = 0
                For j As Integer = 0 To numasArray(i).Length - 1
                    If pattern_max(i) > numasArray(i)(j) Then
                        pattern_max(i) = numasArray(i)(j)
                    End If
                    If pattern_min(i) < numasArray(i)(j) Then
                        pattern_min(i) = numasArray(i)(j)
                    End If
                Next
            Next
            Dim pattern_center As Integer = 0
            Dim gap_min As Integer = 0
            ' gap_min ends as the widest range over all rings, and pattern_center as the first
            ' radius that reached it. Rings with a range of 0 never set it, so pattern_center
            ' stays 0 when every ring is flat.
            For i As Integer = 0 To radii.Length - 1
                For j As Integer = 0 To pointC.Length - 1
                    If (pattern_min(i) - pattern_max(i)) > gap_min Then
                        gap_min = (pattern_min(i) - pattern_max(i))
                        pattern_center = radii(i)
                    End If
                Next
            Next
            'reset a small circles which has small gap to pattern_gap
            For i As Integer = 0 To radii.Length - 1
                ' Example: a widest range of 120 gives a cut of 24, so a ring with range 20 is
                ' marked 2 while one with range 30 stays in use.
                If (pattern_min(i) - pattern_max(i)) < CInt(gap_min * 0.2) Then
                    EffectivePattern(i) = 2
                End If
            Next

            'Make a 360-degree pattern for each Radius
            Dim int360PatternArray(radii.Length - 1)() As Integer

            For i As Integer = 0 To radii.Length - 1
                ' The local int360Pattern hides the field of the same name, so the field is not
                ' changed here. Each ring is copied twice end to end, so a read starting at any
                ' shift up to its length stays in bounds and wraps around the circle.
                Dim int360Pattern(numasArray(i).Length * 2 - 1) As Integer
                Array.Copy(numasArray(i), int360Pattern, numasArray(i).Length)
                Array.Copy(numasArray(i), 0, int360Pattern, numasArray(i).Length, numasArray(i).Length)

                Dim int360ShiftX As Integer = 0
                int360PatternArray(i) = New Integer(numasArray(i).Length - 1) {}

                'Search the best match degree
                For count As Integer = 0 To numasArray(i).Length - 1
                    Dim int360Diff As Integer = 0
                    For index As Integer = 0 To numasArray(i).Length - 1
                        int360Diff += Math.Abs(numasArray(i)(index) - int360Pattern(index + int360ShiftX))
                    Next index
                    int360PatternArray(i)(count) = int360Diff
                    int360ShiftX += 1
                Next count
            Next

            'Make a max match pattern(each radius) 
            Dim arMaxMatch(radii.Length - 1) As Integer
            ' arMaxMatch holds each curve's peak, and num_max the largest peak over all rings. A
            ' ring whose peak is below 20% of num_max is marked 3 below.
            For index1 As Integer = 0 To radii.Length - 1
                For j As Integer = 0 To int360PatternArray(index1).Length - 1
                    If arMaxMatch(index1) < int360PatternArray(index1)(j) Then
                        arMaxMatch(index1) = int360PatternArray(index1)(j)
                    End If
                Next
                If num_max < arMaxMatch(index1) Then
                    num_max = arMaxMatch(index1)
                End If
            Next index1

            'reset a small circles which has small gap to arMaxMatch
            For i As Integer = 0 To radii.Length - 1
                If arMaxMatch(i) < CInt(num_max * 0.2) Then
                    EffectivePattern(i) = 3
                End If
            Next
            'make a array of effective match pattern
            Dim pattern_min_match(0) As Integer
            Dim int360_matchPattern_min(radii.Length - 1) As Integer

            'select out the valleys deeper than 20% of the max difference
            For i As Integer = 0 To radii.Length - 1
                Dim ShiftX As Integer = 0
                ' gap_match is 20% of this ring's own peak. A fall or rise has to exceed it to
                ' count.
                Dim gap_match As Integer = CInt(arMaxMatch(i) * 0.2)
                Dim bCnt As Integer = 0
                Dim peak As Integer
                Dim bottom As Integer
                Dim bEnd As Boolean = False

                ' Scans the curve for valleys. It follows a running peak until the value falls
                ' more than gap_match below it, then follows a running bottom until the value
                ' rises more than gap_match above it, and records that bottom. Reaching the end in
                ' either phase stops without recording. Example: for the curve 0, 50, 100, 40, 10,
                ' 60 with gap_match 20, the fall is found at 40 and the rise at 60, so 10 is
                ' recorded.
                Do
                    peak = int360PatternArray(i)(ShiftX)
                    bottom = int360PatternArray(i)(ShiftX)

                    'Search a falling edge
                    Do
                        If peak < int360PatternArray(i)(ShiftX) Then
                            peak = int360PatternArray(i)(ShiftX)
                        End If
                        If (peak - int360PatternArray(i)(ShiftX)) > gap_match Then
                            Exit Do
                        End If
                        ShiftX += 1
                        If ShiftX = int360PatternArray(i).Length Then
                            bEnd = True
                            Exit Do
                        End If
                    Loop
                    If bEnd Then Exit Do

                    'Search a rising edge
                    bottom = int360PatternArray(i)(ShiftX)
                    Do
                        If bottom > int360PatternArray(i)(ShiftX) Then
                            bottom = int360PatternArray(i)(ShiftX)
                        End If
                        If (int360PatternArray(i)(ShiftX) - bottom) > gap_match Then
                            Exit Do
                        End If
                        ShiftX += 1
                        If ShiftX = int360PatternArray(i).Length Then
                            bEnd = True
                            Exit Do
                        End If
                    Loop
                    If bEnd Then Exit Do

                    ReDim Preserve pattern_min_match(bCnt)
                    pattern_min_match(bCnt) = bottom
                    bCnt += 1
                Loop

                ' A ring with no recorded valley gets -1, which the check below treats as failure
                ' while the ring is still in use.
                If bCnt > 0 Then
                    Dim match_min As Integer = pattern_min_match(0)
                    For j As Integer = 0 To bCnt - 1
                        If match_min > pattern_min_match(j) Then
                            match_min = pattern_min_match(j)
                        End If
                    Next
                    int360_matchPattern_min(i) = match_min
                Else
                    int360_matchPattern_min(i) = -1
                End If
            Next


            'check whether the NG or not
            For i As Integer = 0 To radii.Length - 1

                ' A ring in use whose curve never formed a valley fails the search.
                If EffectivePattern(i) = 0 And int360_matchPattern_min(i) = -1 Then
                    Return -1
                End If

            Next i

            'Search the minimum difference
            Dim Diff_Min As Integer = 0
            For i As Integer = 0 To radii.Length - 1
                If EffectivePattern(i) = 0 Then
                    If (Diff_Min < int360_matchPattern_min(i)) Then
                        Diff_Min = int360_matchPattern_min(i)
                    End If
                End If
            Next

            ' The radius with the widest brightness range is returned, and it may belong to a ring
            ' that was dropped above.
            Return pattern_center

        Catch exception1 As Exception
            ' Any exception during the search, such as a ring point outside the image, puts a
            ' status message on the main form and returns -1.
            My.Forms.FrmMain.SetLblStatus("Failed to find an object in the blue frame.", Color.Red)
            Return -1
        End Try
    End Function

#End Region

#Region "粗位置決め"
    ''' <summary>
    ''' Execute 360-degrees pattern matching
    ''' </summary>
    ''' <param name="tolerance">search limit</param>
    Friend Function FindCandidatePoints(ByRef srcImage() As Byte, ByVal tolerance As Double, ByVal candidateCount As Integer, ByRef angles() As Double,
                                 ByRef rects() As Rectangle) As Point()
        ' Finds candidate positions for the taught object in a full image. The image is
        ' thresholded with the same channel, threshold and polarity as in teaching. Blobs are
        ' sorted by how far their pixel count is from the taught count, and the closest ones are
        ' kept. With rotation alignment, each candidate's ring profile is slid against the master
        ' to estimate its angle. Returns the centers and fills angles and rects in the same order,
        ' or returns Nothing on failure.
        Dim int1width As Integer = InspectionEngine.ImageSize.Width
        Dim int1height As Integer = InspectionEngine.ImageSize.Height

        Dim binImage As Byte() = New Byte(int1width * int1height - 1) {}
        Dim autoscalingpoint As Integer = al360_trkBinThresh.Value
        Dim tgtColor As Integer

        If al360_chkRedTgt.Checked Then
            tgtColor = 2 'Target color is R
        Else
            tgtColor = 1 'Target color is G
        End If

        ' Same comparison as MarkPixelsByThreshold, but over every pixel and against the threshold
        ' read once into autoscalingpoint.
        If al360_chkBWReverse.Checked = False Then
            For y As Integer = 0 To int1height - 1

                For x As Integer = 0 To int1width - 1
                    Dim num3 As Integer = (y * int1width) + x
                    If (srcImage(((num3 * 3) + tgtColor)) < autoscalingpoint) Then
                        binImage(num3) = 1
                    End If
                Next
            Next
        Else
            For y As Integer = 0 To int1height - 1

                For x As Integer = 0 To int1width - 1
                    Dim num3 As Integer = (y * int1width) + x
                    If (srcImage(((num3 * 3) + tgtColor)) > autoscalingpoint) Then
                        binImage(num3) = 1
                    End If
                Next
            Next
        End If

        'Label the objects in the whole image.
        Dim blobCount As Integer = 0
        Dim blobSize As Size
        Dim labels As Integer() = New Integer(((int1width * int1height) - 1)) {}
        Dim sizes As Integer() = New Integer(99) {}
        Dim pointArray1 As Point() = New Point(99) {}
        Dim pointArray2 As Point() = New Point(99) {}
        Dim rectangleArray As Rectangle() = New Rectangle(99) {}
        ' Labelling covers the whole image, from (0, 0) to the last column and row.
        ImageProcessor.TraceBlobContours(False, True, True, False, int1width, int1height, 0, 0, _
                                         (int1width - 1), (int1height - 1), 0, 0, _
                                         blobCount, blobSize, binImage, labels, _
                                         sizes, pointArray1, pointArray2, rectangleArray)

        'Sort the objects by the difference from the master size
        Dim iDiffIntVal(sizes.Length - 1) As Integer
        Dim SortedRadius(sizes.Length - 1) As Integer
        For j As Integer = 0 To (sizes.Length - 1)
            iDiffIntVal(j) = Math.Abs(sizes(j) - InspectionEngine.InspectionParamsList(0).SecondOffset)
            SortedRadius(j) = j
        Next
        ' Array.Sort reorders both arrays by the key, so SortedRadius ends as blob indices ordered
        ' from the size closest to the taught size. Example: a taught size of 1000 with blob sizes
        ' 800, 990 and 1300 gives differences 200, 10 and 300, and the order 1, 0, 2.
        Array.Sort(iDiffIntVal, SortedRadius)


        Dim iMaxDiff As Integer
        ' A candidateCount of 0 means choosing by tolerance: every blob whose difference is at
        ' most the taught size times one minus tolerance is kept. Example: a taught size of 1000
        ' with tolerance 0.8 gives a limit of 200, so differences 10, 150 and 300 keep two
        ' candidates. If no entry exceeds the limit, the For loop leaves idim at sizes.Length and
        ' all entries are kept.
        If candidateCount = 0 Then
            iMaxDiff = CInt(InspectionEngine.InspectionParamsList(0).SecondOffset * (1.0 - tolerance))
            Dim idim As Integer
            For idim = 0 To sizes.Length - 1
                If iDiffIntVal(idim) > iMaxDiff Then
                    Exit For
                End If
            Next
            candidateCount = idim
        Else
            ' An explicit count is capped at the number of size entries.
            If candidateCount > sizes.Length Then
                candidateCount = sizes.Length
            End If
        End If

        Dim pointArray3 As Point() = New Point(candidateCount - 1) {}
        angles = New Double(candidateCount - 1) {}
        rects = New Rectangle(candidateCount - 1) {}

        Dim offset As Integer = 0

        For i As Integer = 0 To candidateCount - 1
            Try

                ' Each candidate's center comes from pointArray2 and its box from rectangleArray,
                ' both looked up through the sorted index.
                pointArray3(i) = pointArray2(SortedRadius(i))
                rects(i) = rectangleArray(SortedRadius(i))

                If (al360_chkRotAlgn.Checked) Then
                    ' The target ring is sampled at the taught radius FirstOffset around the
                    ' candidate center.
                    Dim pointCircle As Point() = InspectionEngine.EllipseMidpoint(InspectionEngine.InspectionParamsList(0).FirstOffset, InspectionEngine.InspectionParamsList(0).FirstOffset, pointArray3(i).X, pointArray3(i).Y)
                    Dim int360_Pattern_Target As Integer() = SampleEdgeValues(srcImage, int1width, pointCircle, tgtColor)

                    If (IsNothing(int360_Pattern_Target)) Then
                        My.Forms.FrmMain.SetLblStatus(Lang.LoadedSentences.F3001, Color.Red)
                        Return Nothing
                    End If

                    If int360_Pattern_Target.Length <> InspectionEngine.InspectionParamsList(0).ExtractedIndices.Length Then
                        MessageBox.Show("???")
                    End If

                    ' The master profile is copied twice end to end, so each shift reads a
                    ' contiguous window that wraps around.
                    Dim int360PatternMaster(InspectionEngine.InspectionParamsList(0).ExtractedIndices.Length * 2 - 1) As Integer
                    Array.Copy(InspectionEngine.InspectionParamsList(0).ExtractedIndices, int360PatternMaster, InspectionEngine.InspectionParamsList(0).ExtractedIndices.Length)
                    Array.Copy(InspectionEngine.InspectionParamsList(0).ExtractedIndices, 0, int360PatternMaster, InspectionEngine.InspectionParamsList(0).ExtractedIndices.Length, InspectionEngine.InspectionParamsList(0).ExtractedIndices.Length)
                    Dim int360AverageMaster As Integer = 0
                    Dim int360AverageTarget As Integer = 0
                    For index As Integer = 0 To int360_Pattern_Target.Length - 1
                        int360AverageMaster += InspectionEngine.InspectionParamsList(0).ExtractedIndices(index)
                        int360AverageTarget += int360_Pattern_Target(index)
                    Next index
                    ' Averages are taken over the target length, and the target is shifted by
                    ' their difference so both profiles share a mean brightness. Example: a master
                    ' average of 120 and a target average of 150 give an offset of 30, so each
                    ' target sample drops by 30, clamped to 0 to 255.
                    int360AverageMaster = CInt(int360AverageMaster / (int360_Pattern_Target.Length))
                    int360AverageTarget = CInt(int360AverageTarget / (int360_Pattern_Target.Length))
                    Dim int360offset As Integer = int360AverageTarget - int360AverageMaster

                    For index As Integer = 0 To int360_Pattern_Target.Length - 1
                        Dim int360Value As Integer = int360_Pattern_Target(index) - int360offset
                        If int360Value < 0 Then
                            int360_Pattern_Target(index) = 0
                        ElseIf int360Value > 255 Then
                            int360_Pattern_Target(index) = 255
                        Else
                            int360_Pattern_Target(index) = CByte(int360Value)
                        End If
                    Next index

                    ' 255 per sample is the largest possible total difference, so that total is
                    ' the starting best score. The inner loop stops as soon as a partial sum
                    ' exceeds the current best.
                    Dim int360DiffMax As Integer = 255 * int360_Pattern_Target.Length

                    Dim istart As Integer = 0

                    For int360ShiftX As Integer = 0 To int360_Pattern_Target.Length - 1
                        Dim int360Diff As Integer = 0
                        For j As Integer = 0 To int360_Pattern_Target.Length - 1
                            int360Diff += Math.Abs(int360_Pattern_Target(j) - int360PatternMaster(j + istart))
                            If (int360Diff > int360DiffMax) Then
                                Exit For
                            End If
                        Next
                        ' Only strict improvements update offset, so the lowest shift wins on
                        ' ties. offset is declared before the candidate loop.
                        If (int360Diff < int360DiffMax) Then
                            int360DiffMax = int360Diff
                            offset = int360ShiftX
                        End If
                        istart += 1
                    Next int360ShiftX

                    ' The best shift becomes degrees, negated. Example: 400 samples with a best
                    ' shift of 100 give -90.
                    angles(i) = (-offset / (int360_Pattern_Target.Length)) * 360

                Else
                    ' Without rotation alignment every candidate's angle is 0.
                    angles(i) = 0

                End If

            Catch ex As Exception
                ' An exception for any candidate reports its message and returns Nothing for the
                ' whole call.
                My.Forms.FrmMain.SetLblStatus(ex.Message, Color.Red)
                Return Nothing
            End Try

        Next

        Return pointArray3

    End Function

    ''' <summary>
    ''' Builds a new display bitmap for one candidate. The offset from the taught AnchorPoint to
    ''' center and the angle are passed to RotateBitmapAroundCenter, with center as the pivot and
    ''' Color.Blue as the last argument. The result is then copied into imageBytes. Example: anchor
    ''' (200, 150) and candidate (230, 140) give offsets 30 and -10. The previous dstBmp is disposed
    ''' because the ByRef argument is replaced. No Return runs, so the result is 0.
    ''' </summary>
    Friend Function DrawCandidateOverlay(ByVal center As Point, ByVal angle As Double, ByRef srcBmp As Bitmap, ByRef dstBmp As Bitmap, ByRef imageBytes() As Byte) As Integer

        Dim int360offsetX As Integer = center.X - InspectionEngine.InspectionParamsList(0).AnchorPoint.X
        Dim int360offsetY As Integer = center.Y - InspectionEngine.InspectionParamsList(0).AnchorPoint.Y

        If Not IsNothing(dstBmp) Then dstBmp.Dispose()
        dstBmp = ImageProcessor.RotateBitmapAroundCenter(srcBmp, int360offsetX, int360offsetY, CSng(angle), center.X, center.Y, Color.Blue)

        ImageProcessor.CopyBitmap24ToByteArray(dstBmp, imageBytes)

    End Function

#End Region

#Region "ユーティリティ"

    ''' <summary>
    ''' Recomputes the search frame rect2 in InspectionParamsList(0) as the bounding box of the
    ''' other frames, then moves Pct_Rect_OUT2 on the main form to match. width and height act as
    ''' running minimum left and top, starting at the image size. right and bottom act as running
    ''' maximums starting at 0.
    ''' </summary>
    Friend Sub UpdateOutputRectangle()
        'Combine three frame-data

        Dim bottom As Integer
        Dim width As Integer = InspectionEngine.ImageSize.Width
        Dim right As Integer
        Dim height As Integer = InspectionEngine.ImageSize.Height

        'Merge left and right image in each window
        For i As Integer = 0 To InspectionEngine.InspectionParamsList.Length - 1
            ' Only entries with algn_tab_idx 1 contribute their rect0, and also their rect1 when
            ' ichiawase_rot is True.
            If InspectionEngine.InspectionParamsList(i).algn_tab_idx <> 1 Then Continue For
            If width > InspectionEngine.InspectionParamsList(i).rect0_l Then width = InspectionEngine.InspectionParamsList(i).rect0_l
            If height > InspectionEngine.InspectionParamsList(i).rect0_t Then height = InspectionEngine.InspectionParamsList(i).rect0_t
            If right < InspectionEngine.InspectionParamsList(i).rect0_r Then right = InspectionEngine.InspectionParamsList(i).rect0_r
            If bottom < InspectionEngine.InspectionParamsList(i).rect0_b Then bottom = InspectionEngine.InspectionParamsList(i).rect0_b
            If InspectionEngine.InspectionParamsList(i).ichiawase_rot = True Then
                If width > InspectionEngine.InspectionParamsList(i).rect1_l Then width = InspectionEngine.InspectionParamsList(i).rect1_l
                If height > InspectionEngine.InspectionParamsList(i).rect1_t Then height = InspectionEngine.InspectionParamsList(i).rect1_t
                If right < InspectionEngine.InspectionParamsList(i).rect1_r Then right = InspectionEngine.InspectionParamsList(i).rect1_r
                If bottom < InspectionEngine.InspectionParamsList(i).rect1_b Then bottom = InspectionEngine.InspectionParamsList(i).rect1_b
            End If
        Next

        'Merge three image in each window
        For i As Integer = 0 To InspectionEngine.InspectionParamsList.Length - 1
            ' Every entry's waku box is included, whatever its algn_tab_idx.
            If width > InspectionEngine.InspectionParamsList(i).waku_left Then width = InspectionEngine.InspectionParamsList(i).waku_left
            If height > InspectionEngine.InspectionParamsList(i).waku_top Then height = InspectionEngine.InspectionParamsList(i).waku_top
            If right < InspectionEngine.InspectionParamsList(i).waku_right Then right = InspectionEngine.InspectionParamsList(i).waku_right
            If bottom < InspectionEngine.InspectionParamsList(i).waku_bottom Then bottom = InspectionEngine.InspectionParamsList(i).waku_bottom
        Next

        ' Manual mode is read from al360_chkmanual when extal_rdo2d360_select is at most 1, and
        ' from al2d_chkmanual when it is 2 or more. In manual mode the frame only grows to cover
        ' the union and never shrinks. Otherwise it is set to the union exactly.
        If ((InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select <= 1) And (InspectionEngine.InspectionParamsList(0).al360_chkmanual = True)) _
            Or ((InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select >= 2) And (InspectionEngine.InspectionParamsList(0).al2d_chkmanual = True)) Then

            Dim flg As Boolean = False

            'In 360-rought-positioning - Check if more than one pixcel exsits between
            'searching area and blue frame - otherwise show warning message.
            If InspectionEngine.InspectionParamsList(0).rect2_l > width Then
                If InspectionEngine.InspectionParamsList(0).rect2_l - width > 1 Then
                    flg = True
                End If
                InspectionEngine.InspectionParamsList(0).rect2_l = width
            End If
            If InspectionEngine.InspectionParamsList(0).rect2_t > height Then
                If InspectionEngine.InspectionParamsList(0).rect2_t - height > 1 Then
                    flg = True
                End If
                InspectionEngine.InspectionParamsList(0).rect2_t = height
            End If
            If InspectionEngine.InspectionParamsList(0).rect2_r < right Then
                If right - InspectionEngine.InspectionParamsList(0).rect2_r > 1 Then
                    flg = True
                End If
                InspectionEngine.InspectionParamsList(0).rect2_r = right
            End If
            If InspectionEngine.InspectionParamsList(0).rect2_b < bottom Then
                If bottom - InspectionEngine.InspectionParamsList(0).rect2_b > 1 Then
                    flg = True
                End If
                InspectionEngine.InspectionParamsList(0).rect2_b = bottom
            End If
            ' The message shows once, even if several sides moved.
            If flg = True Then
                MessageBox.Show(Lang.LoadedSentences.VI216)
            End If
        Else
            'In 2D-connection algorithm - Automatically adjust Sarching frame.
            InspectionEngine.InspectionParamsList(0).rect2_l = width
            InspectionEngine.InspectionParamsList(0).rect2_t = height
            InspectionEngine.InspectionParamsList(0).rect2_r = right
            InspectionEngine.InspectionParamsList(0).rect2_b = bottom
        End If

        With My.Forms.FrmMain
            ' The image coordinates are converted back to picture-box coordinates with False as
            ' the last argument, where RunMeasurement passes True. The box's width and height come
            ' from the difference of the two converted corners.
            Dim pt1 As Point = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, InspectionEngine.InspectionParamsList(0).rect2_l, InspectionEngine.InspectionParamsList(0).rect2_t, False)
            Dim pt0 As Point = .ToPictureLocation(.Pic_Master.Width, .Pic_Master.Height, InspectionEngine.InspectionParamsList(0).rect2_r, InspectionEngine.InspectionParamsList(0).rect2_b, False)
            .Pct_Rect_OUT2.Left = pt1.X
            .Pct_Rect_OUT2.Top = pt1.Y
            .Pct_Rect_OUT2.Width = pt0.X - pt1.X
            .Pct_Rect_OUT2.Height = pt0.Y - pt1.Y
        End With

    End Sub

#End Region

End Class
