' Runs one flaw inspection on a 24-bit BGR frame held as a byte array with three bytes per pixel.
' It marks suspect pixels by setting bit &H80 in the shared ImageBuffer, thins those marks with a
' neighbourhood noise filter, and passes a one-byte-per-pixel mask to
' ImageProcessor.TraceBlobContours. The blob sizes that come back are drawn as labels on the
' output image and counted against the size window; the count gives a pass/fail stored in
' InspectionResults and added to ngCount. Pixel walks use AlignmentIndices, whose entries are the
' offsets of each pixel's first byte, except the boundary mode, which walks BoundaryPoints.
' Optional steps can adjust camera gain from a brightness difference, build a coordinate string,
' and append boxes to RegionBoxes and PointGroups.
Imports EasyInspector.InspectionEngine
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Text
Imports System.Diagnostics '処理時間計測用
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.Drawing.Imaging

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Inspects frame kensaIdx in place. outImage receives the marked and labelled picture, ngCount
    ''' is raised by one on a failing result, and InspectionResults(kensaIdx) receives passfail,
    ''' Values and, in output modes 10 and 11, strvalue. ImageBuffer must hold no &amp;H80 marks on
    ''' the region's pixels when this is called, because every detection pass only ORs marks in. The
    ''' final loop leaves those pixels unmarked for the next call.
    ''' </summary>
    Private Function InspectFlawFrame(ByVal kensaIdx As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer, ByVal outputMode As Integer, _
                                   ByRef ngCount As Integer, ByRef outImage() As Byte, ByRef srcImage() As Byte, ByRef workImage() As Byte, _
                                   ByVal imgWidth As Integer, ByVal imgHeight As Integer, ByVal srcBitmap As Bitmap, ByRef alignedBitmap As Bitmap, ByVal copyToOutput As Boolean) As Integer

        ' Mean brightness difference between the current frame and PatternImageBytes. It is only
        ' computed when kb_bgstripe is not 3, so in boundary mode it stays 0 when it is shown or
        ' stored.
        Dim meidoDiff As Double
        Dim sumMaster As Double = 0
        Dim sumNow As Double
        Dim i As Integer
        Dim pos, pos2, pos3 As Integer
        ' Byte-offset tables for the scan mode. Each holds halfWidth entries running from the
        ' farthest neighbour inward to the nearest.
        Dim offsDiag1(), offsDiag2(), offsDiag3(), offsDiag4(), offsUp(), offsDown(), offsLeft(), offsRight() As Integer
        Dim j As Integer
        Dim stepV, stepH As Integer
        Dim diff, diff1, diff2, diff3, diff4 As Integer
        Dim halfWidth, threshold As Integer
        Dim lastPt, quarterLen, ptIdx, prevIdx, nextIdx As Integer
        Dim nUp, nDown, nLeft, nRight, blackCnt As Integer
        Dim isFail As Boolean

        Dim alignedImage() As Byte
        Dim ngColB As Byte
        Dim ngColG As Byte
        Dim ngColR As Byte

        ' Picks the colour channel inside a pixel: 0, 1 or 2 is added to a pixel-start offset, and
        ' pos - colorOffset goes back to the pixel start where marks live.
        Dim colorOffset As Integer

        ' Every comparison below reads alignedImage, never srcImage directly.
        alignedImage = SelectAlignedImage(kensaIdx, srcImage, workImage, imgWidth, imgHeight, srcBitmap, alignedBitmap)


        ' Seeds the output with the frame so unmarked pixels show the real image. This relies on
        ' alignedImage being at least as long as outImage.
        If copyToOutput = True Then
            Array.Copy(alignedImage, outImage, outImage.Length)
        End If

        colorOffset = 0

        ' The NG colour is taken from the settings colour swatch and written in B, G, R byte order
        ' further down.
        ngColB = FrmSettings.Pic_NGColor.BackColor.B
        ngColG = FrmSettings.Pic_NGColor.BackColor.G
        ngColR = FrmSettings.Pic_NGColor.BackColor.R

        '<Kensa>()の検査処理

        If InspectionParamsList(kensaIdx).kb_bgstripe <> 3 Then
            ' Brightness comparison on channel 0 only, because colorOffset is still 0 here. It
            ' sums the same region pixels in the reference pattern and in the current frame.
            sumMaster = 0
            sumNow = 0
            For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                pos = InspectionParamsList(kensaIdx).AlignmentIndices(i)
                sumMaster = sumMaster + PatternImageBytes(pos + colorOffset)
                sumNow = sumNow + alignedImage(pos + colorOffset)
            Next

            meidoDiff = sumNow - sumMaster
            ' Averaging per pixel gives a signed difference. For example, 4 pixels summing 440 now
            ' against 400 in the pattern give (440 - 400) / 4 = +10, so the frame is brighter.
            meidoDiff = meidoDiff / InspectionParamsList(kensaIdx).AlignmentIndices.Length
            SetLblStatus("", Color.Black)
        End If

        '幅を指定する場合の設定取得
        stepV = 3 * imgWidth * Convert.ToInt32(InspectionParamsList(kensaIdx).kb_haba / 2)
        ' stepV (set just above) and stepH are byte distances of round(kb_haba / 2) rows and
        ' columns. Convert.ToInt32 rounds halves to even, so kb_haba 5 gives 2, 7 gives 4, and 1
        ' gives 0. With imgWidth 640 and kb_haba 5, stepV = 3*640*2 = 3840 and stepH = 6.
        stepH = 3 * Convert.ToInt32(InspectionParamsList(kensaIdx).kb_haba / 2)

        Dim int_bgstripe As Integer
        ' Maps the setting onto scan directions. 0 becomes 3 (vertical, horizontal and diagonal),
        ' 1 stays 1 (vertical only), 2 stays 2 (horizontal only), and 3 becomes 4 (comparison
        ' along boundary points). Any other value leaves int_bgstripe at 0, so no detection pass
        ' runs.
        If InspectionParamsList(kensaIdx).kb_bgstripe = 0 Then
            int_bgstripe = 3
        ElseIf InspectionParamsList(kensaIdx).kb_bgstripe = 1 Then
            int_bgstripe = 1
        ElseIf InspectionParamsList(kensaIdx).kb_bgstripe = 2 Then
            int_bgstripe = 2
        ElseIf InspectionParamsList(kensaIdx).kb_bgstripe = 3 Then
            int_bgstripe = 4
        End If

        ' Allocated only on first use, sized from this call's dimensions. Later calls reuse the
        ' same buffer and any bits other than &H80 left in it.
        If IsNothing(ImageBuffer) Then
            ReDim ImageBuffer(imgWidth * imgHeight * 3 - 1)
        End If


        ' Ranged mode: a pixel counts as a flaw when, within halfWidth steps on both sides of it
        ' along one direction, some pixel differs from it by more than threshold. The other branch
        ' compares only the single pixel exactly one step away on each side.
        If InspectionParamsList(kensaIdx).kb_chkmisshu = True Then

            ' With kb_haba 0 or 1, halfWidth is 0. The offset tables are then empty, the scan
            ' loops run zero times, j ends equal to halfWidth, and nothing is marked.
            halfWidth = Convert.ToInt32(InspectionParamsList(kensaIdx).kb_haba / 2)
            threshold = Convert.ToInt32(InspectionParamsList(kensaIdx).kb_kidosa)


            If int_bgstripe = 1 Or int_bgstripe = 3 Then

                ' offsUp(j) is (j - halfWidth) rows above. With halfWidth 3 the rows are -3, -2,
                ' -1; offsDown mirrors them to +3, +2, +1. Each table scans from the far end
                ' toward the pixel.
                ReDim offsUp(halfWidth - 1)
                ReDim offsDown(halfWidth - 1)

                For j = 0 To halfWidth - 1
                    offsUp(j) = imgWidth * (-halfWidth + j) * 3
                    offsDown(j) = -offsUp(j)
                Next

                ' Dark-flaw pass, run when kb_cbobw is 0 or 1. A neighbour brighter than the pixel
                ' by more than threshold is a hit, read on channel kb_cbobasecolor.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then
                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        For j = 0 To halfWidth - 1
                            ' After a For loop that completes, j equals halfWidth. A j below
                            ' halfWidth therefore means Exit For found a hit on this side.
                            diff = CInt(alignedImage(pos + offsUp(j))) - CInt(alignedImage(pos))
                            If diff > threshold Then
                                Exit For
                            End If
                        Next
                        ' The opposite side is scanned only when the first side hit. The pixel is
                        ' marked only if both scans exit early, so a one-sided edge is not
                        ' flagged.
                        If j < halfWidth Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsDown(j))) - CInt(alignedImage(pos))
                                If diff > threshold Then
                                    Exit For
                                End If
                            Next
                        End If

                        ' The mark is ORed into the pixel's first byte, whichever channel was
                        ' compared. This keeps one flag per pixel.
                        If j <> halfWidth Then
                            ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                        End If

                    Next

                End If

                ' Bright-flaw pass, run when kb_cbobw is 0 or 2. It reads a channel fixed from
                ' kb_cbobasecolor: 0 or 1 select byte 2, and anything else selects byte 1.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1

                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        ' Pixels already marked by an earlier pass are skipped. Each later pass
                        ' only adds marks and never repeats work.
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsUp(j))) - CInt(alignedImage(pos))
                                ' Negating diff turns the test around: a hit is a neighbour darker
                                ' than the pixel by more than threshold.
                                If -diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsDown(j))) - CInt(alignedImage(pos))
                                    If -diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                    Next
                End If

            End If


            ' Horizontal pass, with the same two-sided rule as the vertical pass. The offsets are
            ' whole pixels (3 bytes) along the row instead of whole rows.
            If int_bgstripe = 2 Or int_bgstripe = 3 Then

                ' offsLeft(j) = (j - halfWidth) * 3. With halfWidth 2 the offsets are -6 and -3
                ' bytes, and offsRight holds +6 and +3.
                ReDim offsLeft(halfWidth - 1)
                ReDim offsRight(halfWidth - 1)

                For j = 0 To halfWidth - 1
                    offsLeft(j) = (-halfWidth + j) * 3
                    offsRight(j) = -offsLeft(j)
                Next

                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then
                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsLeft(j))) - CInt(alignedImage(pos))
                                If diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsRight(j))) - CInt(alignedImage(pos))
                                    If diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                    Next
                End If

                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsLeft(j))) - CInt(alignedImage(pos))
                                If -diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsRight(j))) - CInt(alignedImage(pos))
                                    If -diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                    Next

                End If

            End If


            If int_bgstripe = 3 Then

                ReDim offsDiag1(halfWidth - 1)
                ReDim offsDiag2(halfWidth - 1)
                ReDim offsDiag3(halfWidth - 1)
                ReDim offsDiag4(halfWidth - 1)

                ' With k = j - halfWidth, which is always negative, Diag1 steps k rows and k
                ' columns (up-left), Diag2 is its mirror (down-right), Diag3 steps k rows and -k
                ' columns (up-right), and Diag4 is down-left. Each opposite pair forms one
                ' two-sided test.
                For j = 0 To halfWidth - 1
                    offsDiag1(j) = (imgWidth * (-halfWidth + j) + (-halfWidth + j)) * 3
                    offsDiag2(j) = ((-imgWidth * (-halfWidth + j)) - (-halfWidth + j)) * 3
                    offsDiag3(j) = ((imgWidth * (-halfWidth + j)) - (-halfWidth + j)) * 3
                    offsDiag4(j) = ((-imgWidth * (-halfWidth + j)) + (-halfWidth + j)) * 3
                Next

                ' Each pixel gets two diagonal tests. The second runs only if the first left the
                ' pixel unmarked, so either diagonal alone can mark it.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then
                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsDiag1(j))) - CInt(alignedImage(pos))
                                If diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsDiag2(j))) - CInt(alignedImage(pos))
                                    If diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                        ' The anti-diagonal test re-reads the mark so that a pixel just marked by
                        ' the main-diagonal test is not scanned again.
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsDiag3(j))) - CInt(alignedImage(pos))
                                If diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsDiag4(j))) - CInt(alignedImage(pos))
                                    If diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If

                    Next
                End If

                ' Bright-flaw diagonals, using the same channel choice and negated differences as
                ' the other bright passes.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsDiag1(j))) - CInt(alignedImage(pos))
                                If -diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsDiag2(j))) - CInt(alignedImage(pos))
                                    If -diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                        If ((ImageBuffer(pos - colorOffset) And &H80) = 0) Then
                            For j = 0 To halfWidth - 1
                                diff = CInt(alignedImage(pos + offsDiag3(j))) - CInt(alignedImage(pos))
                                If -diff > threshold Then
                                    Exit For
                                End If
                            Next
                            If j < halfWidth Then
                                For j = 0 To halfWidth - 1
                                    diff = CInt(alignedImage(pos + offsDiag4(j))) - CInt(alignedImage(pos))
                                    If -diff > threshold Then
                                        Exit For
                                    End If
                                Next
                            End If
                            If j <> halfWidth Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                    Next

                End If

            End If

        Else


            ' Single-step mode. Each pixel is compared only with the pixels exactly stepV or stepH
            ' bytes away, so kb_haba sets the distance rather than a search range.
            threshold = Convert.ToInt32(InspectionParamsList(kensaIdx).kb_kidosa)


            If int_bgstripe = 1 Or int_bgstripe = 3 Then

                ' Dark pass, vertical. diff1 looks up stepV bytes and diff2 looks down; a positive
                ' value means that neighbour is brighter.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then
                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        diff1 = CInt(alignedImage(pos - stepV)) - CInt(alignedImage(pos))
                        diff2 = CInt(alignedImage(pos + stepV)) - CInt(alignedImage(pos))

                        ' kb_chklimitwidth needs both sides brighter, so only a dark feature
                        ' narrower than twice the step is marked. Otherwise either side is enough,
                        ' which also marks dark pixels beside a single bright edge.
                        If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                            If diff2 > threshold And diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        Else
                            If diff2 > threshold Or diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If

                    Next
                End If

                ' Bright pass, vertical. Same rule with negated differences, on the channel chosen
                ' from kb_cbobasecolor.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        diff1 = CInt(alignedImage(pos - stepV)) - CInt(alignedImage(pos))
                        diff2 = CInt(alignedImage(pos + stepV)) - CInt(alignedImage(pos))

                        If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                            If -diff2 > threshold And -diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        Else
                            If -diff2 > threshold Or -diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If

                    Next
                End If

            End If

            ' Horizontal single-step pass. It is identical to the vertical one except that it
            ' steps stepH bytes along the row.
            If int_bgstripe = 2 Or int_bgstripe = 3 Then

                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then
                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        diff1 = CInt(alignedImage(pos - stepH)) - CInt(alignedImage(pos))
                        diff2 = CInt(alignedImage(pos + stepH)) - CInt(alignedImage(pos))

                        If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                            If diff2 > threshold And diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        Else
                            If diff2 > threshold Or diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If

                    Next
                End If

                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        diff1 = CInt(alignedImage(pos - stepH)) - CInt(alignedImage(pos))
                        diff2 = CInt(alignedImage(pos + stepH)) - CInt(alignedImage(pos))

                        If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                            If -diff2 > threshold And -diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        Else
                            If -diff2 > threshold Or -diff1 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If
                    Next

                End If

            End If

            ' Diagonal single-step pass, reached only for kb_bgstripe 0. pos - stepH - stepV is
            ' up-left, pos + stepH + stepV is down-right, pos + stepH - stepV is up-right, and pos
            ' - stepH + stepV is down-left.
            If int_bgstripe = 3 Then
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then
                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        diff1 = CInt(alignedImage(pos - stepH - stepV)) - CInt(alignedImage(pos))
                        diff2 = CInt(alignedImage(pos + stepH + stepV)) - CInt(alignedImage(pos))
                        diff3 = CInt(alignedImage(pos + stepH - stepV)) - CInt(alignedImage(pos))
                        diff4 = CInt(alignedImage(pos - stepH + stepV)) - CInt(alignedImage(pos))

                        If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then

                            If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                                ' And binds tighter than Or in VB, so this reads (diff1 And diff2)
                                ' Or (diff3 And diff4). A pixel is marked when both ends of either
                                ' diagonal are brighter.
                                If diff1 > threshold And diff2 > threshold Or diff3 > threshold And diff4 > threshold Then
                                    ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                                End If
                            Else
                                If diff1 > threshold Or diff2 > threshold Or diff3 > threshold Or diff4 > threshold Then
                                    ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                                End If
                            End If

                        End If

                    Next
                End If

                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
                        pos = InspectionParamsList(kensaIdx).AlignmentIndices(i) + colorOffset
                        diff1 = CInt(alignedImage(pos - stepH - stepV)) - CInt(alignedImage(pos))
                        diff2 = CInt(alignedImage(pos + stepH + stepV)) - CInt(alignedImage(pos))
                        diff3 = CInt(alignedImage(pos + stepH - stepV)) - CInt(alignedImage(pos))
                        diff4 = CInt(alignedImage(pos - stepH + stepV)) - CInt(alignedImage(pos))

                        If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                            ' Same grouping as the dark case: both ends of one diagonal must be
                            ' darker by more than threshold.
                            If -diff1 > threshold And -diff2 > threshold Or -diff3 > threshold And -diff4 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        Else
                            If -diff1 > threshold Or -diff2 > threshold Or -diff3 > threshold Or -diff4 > threshold Then
                                ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                            End If
                        End If

                    Next

                End If

            End If

            '千鳥用
            If int_bgstripe = 4 Then

                '幅を指定する場合の設定取得
                halfWidth = Convert.ToInt32(InspectionParamsList(kensaIdx).kb_haba / 2)

                ' Boundary-point mode, reached only for kb_bgstripe 3. halfWidth is computed again
                ' above because the ranged branch that normally sets it was not taken. Each entry
                ' of BoundaryPoints is an ordered list of image points, and each point is compared
                ' with points earlier and later in that list rather than with image neighbours.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 1 Then

                    colorOffset = InspectionParamsList(kensaIdx).kb_cbobasecolor
                    For i = 0 To InspectionParamsList(kensaIdx).BoundaryPoints.Length - 1

                        ' lastPt is the last index of this list, and quarterLen is a quarter of
                        ' it, rounded down by the shift. For a 41-point list, lastPt is 40 and
                        ' quarterLen is 10.
                        lastPt = InspectionParamsList(kensaIdx).BoundaryPoints(i).Length - 1
                        quarterLen = lastPt >> 2


                        For ptIdx = 0 To lastPt

                            ' The mask byte is read at the pixel's own byte plus masklayer, so
                            ' colorOffset is taken off pos. Only points whose mask byte is 0 are
                            ' compared.
                            pos = (InspectionParamsList(kensaIdx).BoundaryPoints(i)(ptIdx).Y * imgWidth + InspectionParamsList(kensaIdx).BoundaryPoints(i)(ptIdx).X) * 3 + colorOffset

                            'マスク画像がOKの時
                            If MaskImageBytes(pos - colorOffset + InspectionParamsList(kensaIdx).masklayer) = 0 Then

                                ' The step along the list is halfWidth, capped at quarterLen so
                                ' short lists do not compare points on the far side. With lastPt
                                ' 40 and halfWidth 3 the step is 3; with lastPt 8 (quarterLen 2)
                                ' and halfWidth 3, the step drops to 2.
                                If quarterLen < halfWidth Then
                                    prevIdx = ptIdx - quarterLen
                                    nextIdx = ptIdx + quarterLen
                                Else
                                    prevIdx = ptIdx - halfWidth
                                    nextIdx = ptIdx + halfWidth
                                End If
                                ' Indices wrap around the list using lastPt rather than lastPt +
                                ' 1. With lastPt 40 and step 3, ptIdx 1 gives prevIdx -2, which
                                ' becomes 38, and ptIdx 39 gives nextIdx 42, which becomes 2.
                                If prevIdx < 0 Then prevIdx = lastPt + prevIdx
                                If nextIdx > lastPt Then nextIdx = nextIdx - lastPt

                                pos2 = (InspectionParamsList(kensaIdx).BoundaryPoints(i)(prevIdx).Y * imgWidth + InspectionParamsList(kensaIdx).BoundaryPoints(i)(prevIdx).X) * 3 + colorOffset
                                pos3 = (InspectionParamsList(kensaIdx).BoundaryPoints(i)(nextIdx).Y * imgWidth + InspectionParamsList(kensaIdx).BoundaryPoints(i)(nextIdx).X) * 3 + colorOffset

                                ' pos2 and pos3 are the same channel of the earlier and later
                                ' points. As in the other dark passes, a positive difference means
                                ' that point is brighter.
                                diff1 = CInt(alignedImage(pos2)) - CInt(alignedImage(pos))
                                diff2 = CInt(alignedImage(pos3)) - CInt(alignedImage(pos))

                                If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                                    If diff1 > threshold And diff2 > threshold Then
                                        ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                                    End If
                                Else
                                    If diff1 > threshold Or diff2 > threshold Then
                                        ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                                    End If
                                End If
                            End If

                        Next

                    Next
                End If

                ' Bright boundary pass. The channel choice, masking and index wrapping repeat the
                ' dark pass; only the sign of the test changes.
                If InspectionParamsList(kensaIdx).kb_cbobw = 0 Or InspectionParamsList(kensaIdx).kb_cbobw = 2 Then
                    If InspectionParamsList(kensaIdx).kb_cbobasecolor = 0 Then
                        colorOffset = 2
                    ElseIf InspectionParamsList(kensaIdx).kb_cbobasecolor = 1 Then
                        colorOffset = 2
                    Else
                        colorOffset = 1
                    End If

                    For i = 0 To InspectionParamsList(kensaIdx).BoundaryPoints.Length - 1

                        lastPt = InspectionParamsList(kensaIdx).BoundaryPoints(i).Length - 1
                        quarterLen = lastPt >> 2

                        For ptIdx = 0 To lastPt

                            pos = (InspectionParamsList(kensaIdx).BoundaryPoints(i)(ptIdx).Y * imgWidth + InspectionParamsList(kensaIdx).BoundaryPoints(i)(ptIdx).X) * 3 + colorOffset
                            'マスク画像がOKの時
                            If MaskImageBytes(pos - colorOffset + InspectionParamsList(kensaIdx).masklayer) = 0 Then

                                If quarterLen < halfWidth Then
                                    prevIdx = ptIdx - quarterLen
                                    nextIdx = ptIdx + quarterLen
                                Else
                                    prevIdx = ptIdx - halfWidth
                                    nextIdx = ptIdx + halfWidth
                                End If
                                If prevIdx < 0 Then prevIdx = lastPt + prevIdx
                                If nextIdx > lastPt Then nextIdx = nextIdx - lastPt

                                pos2 = (InspectionParamsList(kensaIdx).BoundaryPoints(i)(prevIdx).Y * imgWidth + InspectionParamsList(kensaIdx).BoundaryPoints(i)(prevIdx).X) * 3 + colorOffset
                                pos3 = (InspectionParamsList(kensaIdx).BoundaryPoints(i)(nextIdx).Y * imgWidth + InspectionParamsList(kensaIdx).BoundaryPoints(i)(nextIdx).X) * 3 + colorOffset

                                diff1 = CInt(alignedImage(pos2)) - CInt(alignedImage(pos))
                                diff2 = CInt(alignedImage(pos3)) - CInt(alignedImage(pos))

                                If InspectionParamsList(kensaIdx).kb_chklimitwidth = True Then
                                    If -diff1 > threshold And -diff2 > threshold Then
                                        ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                                    End If
                                Else
                                    If -diff1 > threshold Or -diff2 > threshold Then
                                        ImageBuffer(pos - colorOffset) = ImageBuffer(pos - colorOffset) Or &H80
                                    End If
                                End If
                            End If

                        Next

                    Next
                End If

            End If

        End If

        '------ノイズ減-----------------------------------------------------------------------

        nUp = -imgWidth * 3
        ' nUp, set just above, and nDown are one row in bytes; nLeft and nRight are one pixel. All
        ' neighbour reads below add these to a pixel-start offset.
        nDown = imgWidth * 3

        nLeft = -3
        nRight = +3
        ' In boundary mode only, an unmarked pixel whose four direct neighbours are all marked is
        ' marked too. This closes one-pixel holes in the sparse marks that the boundary pass
        ' leaves.
        If int_bgstripe = 4 Then

            For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1

                pos = InspectionParamsList(kensaIdx).AlignmentIndices(i)

                If (ImageBuffer(pos) And &H80) = 0 Then
                    ' Neighbours are read from ImageBuffer at fixed offsets, so a region pixel on
                    ' the image's outer rows or columns reads outside its own pixel row or outside
                    ' the buffer.
                    If ((ImageBuffer(pos + nUp) And &H80) > 0 And (ImageBuffer(pos + nDown) And &H80) > 0 And (ImageBuffer(pos + nLeft) And &H80) > 0 And (ImageBuffer(pos + nRight) And &H80) > 0) Then
                        ImageBuffer(pos) = ImageBuffer(pos) Or &H80
                    End If
                End If

            Next
        End If

        ' Removals are collected here and applied after the loop, so that clearing one pixel does
        ' not lower the neighbour counts of pixels checked later in the same pass. Its size
        ' matches the region, which is the most that can be collected.
        Dim array1(InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1) As Integer
        Dim cnt2 As Integer = 0

        For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
            pos = InspectionParamsList(kensaIdx).AlignmentIndices(i)
            blackCnt = 0
            ' Counts marked pixels in the 5x5 square around a marked pixel, leaving out the
            ' centre: the 8 adjacent pixels plus the 16 on the ring two steps out, so blackCnt
            ' ranges from 0 to 24.
            If (ImageBuffer(pos) And &H80) > 0 Then
                If (ImageBuffer(pos + nUp) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nUp + nLeft + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nUp + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nUp) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nUp + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nUp + nRight + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nRight + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nRight + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nRight + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nDown + nRight + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nDown + nRight) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nDown) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nDown + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nDown + nLeft + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nDown + nLeft + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nLeft + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1
                If (ImageBuffer(pos + nUp + nLeft + nLeft) And &H80) > 0 Then blackCnt = blackCnt + 1

                ' A marked pixel with fewer marked neighbours than kb_noisejokyo is dropped. For
                ' example, with kb_noisejokyo 3, a pixel with only 2 marked neighbours is cleared,
                ' while one inside a solid patch (24 neighbours) stays.
                If blackCnt < InspectionParamsList(kensaIdx).kb_noisejokyo Then
                    array1(cnt2) = pos
                    cnt2 = cnt2 + 1
                End If
            End If
        Next
        ' And &H7F clears only the mark bit and keeps the byte's other bits.
        For i = 0 To cnt2 - 1
            ImageBuffer(array1(i)) = ImageBuffer(array1(i)) And &H7F
        Next

        ' One byte per pixel for the blob tracer. pos / 3 turns a pixel-start byte offset back
        ' into a pixel index, so byte 1920 on a 640-wide image becomes pixel 640, the start of row
        ' 1.
        Dim blob_mask(imgWidth * imgHeight - 1) As Byte

        For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
            pos = InspectionParamsList(kensaIdx).AlignmentIndices(i)
            If (ImageBuffer(pos) And &H80) > 0 Then
                blob_mask(CInt(pos / 3)) = 1
            End If
        Next

        ' Output arrays for the tracer. byte_out has one entry per pixel; wakumax, dtParam, p_bp
        ' and rectArray hold 100 entries each before the call, and the loops after the call use
        ' wakumax.Length and rectArray.Length.
        Dim byte_out(imgWidth * imgHeight - 1) As Integer
        Dim wakumax(99) As Integer
        Dim dtParam(99) As System.Drawing.Point
        Dim p_bp(99) As System.Drawing.Point
        Dim rectArray(99) As Rectangle
        Dim isVisualCheck As Boolean = False
        Dim isCntMode As Boolean = False
        Dim wakuwidth_ave As Integer = 0


        ' isVisualCheck is passed to the tracer. It is on for output modes 10 and 11 and when the
        ' settings visual-check box is ticked.
        If outputMode = 10 Or outputMode = 11 Or FrmSettings.chkVisualCheck.Checked Then
            isVisualCheck = True
        End If

        ' Count mode always turns visual checking on as well, and also sets isCntMode.
        If InspectionParamsList(kensaIdx).kb_chkcountmode = True Then
            isVisualCheck = True
            isCntMode = True
        End If

        Dim blobSize As Size

        ' The tracer receives the mark mask, the inspection frame (waku_left, waku_top,
        ' waku_right, waku_bottom) and the size window as integers. It fills byte_out, wakumax,
        ' dtParam, p_bp and rectArray, plus wakuwidth_ave and blobSize, which the size checks
        ' below use.
        ImageProcessor.TraceBlobContours(InspectionParamsList(kensaIdx).kb_rdocalcmaxwidth, False, isVisualCheck, isCntMode, imgWidth, imgHeight, _
                              InspectionParamsList(kensaIdx).waku_left, InspectionParamsList(kensaIdx).waku_top, InspectionParamsList(kensaIdx).waku_right, InspectionParamsList(kensaIdx).waku_bottom, _
                              CInt(InspectionParamsList(kensaIdx).kb_nuddetectszmin), CInt(InspectionParamsList(kensaIdx).kb_nuddetectszmax), wakuwidth_ave, blobSize, blob_mask, byte_out, wakumax, _
                              dtParam, p_bp, rectArray)


        ' Marked pixels are painted with the NG colour, written B, G, R into the pixel's three
        ' bytes.
        For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
            pos = InspectionParamsList(kensaIdx).AlignmentIndices(i)
            If (ImageBuffer(pos) And &H80) > 0 Then
                outImage(pos) = ngColB
                outImage(pos + 1) = ngColG
                outImage(pos + 2) = ngColR
            End If

            ' Pixels that the tracer set in byte_out are painted again after the marked pixels,
            ' with the colour components written R, G, B.
            If byte_out(CInt(pos / 3)) > 0 Then
                outImage(pos) = ngColR
                outImage(pos + 1) = ngColG
                outImage(pos + 2) = ngColB
            End If

        Next

        ' The painted bytes are wrapped in a bitmap so GDI+ can draw size labels and boxes. The
        ' result is copied back into outImage further down.
        Dim bmp1 As Bitmap = ImageProcessor.CreateBitmapFromBytes(outImage, imgWidth, imgHeight, PixelFormat.Format24bppRgb)

        Dim g1 As Graphics = Graphics.FromImage(bmp1)
        Dim myFont As Font = New Font("MS UI Gothic", CSng(FrmSettings.nudFontSize.Value))
        Dim waku_width As Integer = CInt(FrmSettings.nudWakuWidth_Now.Value)

        Dim myBrush As New SolidBrush(Color.OrangeRed)
        Dim detectCnt As Integer = 0
        ' The pen width comes from InspectionEngine.CommonParams.wakuwidth_now, not from the
        ' waku_width value read from the settings form two lines above.
        Dim myPen As New Pen(myBrush, InspectionEngine.CommonParams.wakuwidth_now)
        Dim isNG As Boolean = False

        ' Every traced blob gets a size label at its dtParam point. Only labels inside the size
        ' window are drawn red and counted in detectCnt, so detectCnt is the number of in-window
        ' blobs.
        If IsNothing(wakumax) = False And wakumax.Length > 0 Then

            ' When da_lencalib is not 1, raw sizes are scaled to calibrated units before the
            ' window test. For example, a raw size of 12 with da_lencalib 0.5 gives 6.00, which
            ' counts if the window is 5 to 10.
            If InspectionParamsList(kensaIdx).da_lencalib <> 1 Then

                Dim wakuVal(wakumax.Length - 1) As Double

                For ii As Integer = 0 To wakumax.Length - 1
                    wakuVal(ii) = wakumax(ii) * InspectionParamsList(kensaIdx).da_lencalib
                Next

                If wakumax.Length > 0 Then
                    For ii As Integer = 0 To wakumax.Length - 1
                        If wakuVal(ii) >= Convert.ToDouble(InspectionParamsList(kensaIdx).kb_nuddetectszmin) AndAlso wakuVal(ii) <= Convert.ToDouble(InspectionParamsList(kensaIdx).kb_nuddetectszmax) Then
                            myBrush.Color = Color.Red
                            detectCnt += 1
                        Else
                            myBrush.Color = Color.SeaGreen
                        End If
                        ' The text is drawn just above the blob's point: one font height up, then
                        ' 3 pixels back down.
                        g1.DrawString(Format(wakuVal(ii), "0.00"), myFont, myBrush, dtParam(ii).X, dtParam(ii).Y - myFont.Height + 3)
                    Next
                End If

            Else

                ' With da_lencalib exactly 1, raw integer sizes are compared directly and shown
                ' without decimals.
                If wakumax.Length > 0 Then
                    For ii As Integer = 0 To wakumax.Length - 1
                        If wakumax(ii) >= InspectionParamsList(kensaIdx).kb_nuddetectszmin AndAlso wakumax(ii) <= InspectionParamsList(kensaIdx).kb_nuddetectszmax Then
                            myBrush.Color = Color.Red
                            detectCnt += 1
                        Else
                            myBrush.Color = Color.SeaGreen
                        End If
                        g1.DrawString(wakumax(ii).ToString, myFont, myBrush, dtParam(ii).X, dtParam(ii).Y - myFont.Height + 3)
                    Next
                End If
            End If

            ' Count-mode size check. Each blob inside the window is compared with a tolerance band
            ' around wakuwidth_ave. It runs only in count mode with at least one of the min and
            ' max checks enabled.
            If InspectionParamsList(kensaIdx).kb_chkcountmode = True AndAlso (InspectionParamsList(kensaIdx).kb_chksizemin Or InspectionParamsList(kensaIdx).kb_chksizemax) Then
                Dim minSize As Integer
                Dim maxSize As Integer
                ' The calibrated window is turned back into raw units by dividing by da_lencalib.
                ' If da_lencalib is 0 or negative, minSize and maxSize stay 0, so only blobs of
                ' raw size 0 pass the window test below.
                If InspectionParamsList(kensaIdx).da_lencalib > 0 Then
                    minSize = CInt(CSng(InspectionParamsList(kensaIdx).kb_nuddetectszmin / InspectionParamsList(kensaIdx).da_lencalib))
                    maxSize = CInt(CSng(InspectionParamsList(kensaIdx).kb_nuddetectszmax / InspectionParamsList(kensaIdx).da_lencalib))
                End If

                ' The band is a percentage either side of the average width. With wakuwidth_ave
                ' 40, a min percentage of 10 and a max percentage of 25, cntMin = 40*0.9 = 36 and
                ' cntMax = 40*1.25 = 50. The Double is converted to Integer on assignment.
                Dim cntMin As Integer = wakuwidth_ave * (1.0# - (InspectionParamsList(kensaIdx).kb_nudsizemin_perc / 100))
                Dim cntMax As Integer = wakuwidth_ave * (1.0# + (InspectionParamsList(kensaIdx).kb_nudsizemax_perc / 100))
                Dim bNG As Boolean = False


                For ii As Integer = 0 To wakumax.Length - 1

                    ' Only blobs inside the raw window are tested. bNG is reset for each blob, so
                    ' one blob's result does not carry over to the next.
                    If wakumax(ii) >= minSize And wakumax(ii) <= maxSize Then
                        bNG = False
                        If InspectionParamsList(kensaIdx).kb_chksizemin = True Then
                            If wakumax(ii) < cntMin Then
                                bNG = True
                            End If
                        End If

                        If InspectionParamsList(kensaIdx).kb_chksizemax = True Then
                            If wakumax(ii) > cntMax Then
                                bNG = True
                            End If
                        End If

                        ' A blob outside the tolerance is boxed with its rectangle shifted by
                        ' 10 and widened by 20. Any one such blob fails the frame in
                        ' count mode.
                        If bNG = True Then
                            g1.DrawRectangle(myPen, rectArray(ii).X - 10, rectArray(ii).Y - 10, _
                                        rectArray(ii).Width + 20, rectArray(ii).Height + 20)
                            isNG = True
                        End If
                    End If
                Next
            End If
        End If

        '計測値フォントオブジェクト破棄
        myBrush.Dispose()
        myFont.Dispose()
        g1.Dispose()

        ' Copies the labelled drawing back into outImage. The GDI+ objects are disposed first so
        ' that all drawing is finished before the bytes are read.
        ImageProcessor.CopyBitmap24ToByteArray(bmp1, outImage)
        bmp1.Dispose()

        ' The frame fails when the count of in-window blobs lies outside kb_nudokcntmin to
        ' kb_nudokcntmax. Only when the count is within range does count mode add its tolerance
        ' result. For example, with a range of 0 to 2, three blobs fail whatever the tolerance
        ' check says.
        If detectCnt > InspectionParamsList(kensaIdx).kb_nudokcntmax Or detectCnt < InspectionParamsList(kensaIdx).kb_nudokcntmin Then
            isFail = True
        ElseIf InspectionParamsList(kensaIdx).kb_chkcountmode = True Then
            If isNG Then
                isFail = True
            Else
                isFail = False
            End If
        Else
            isFail = False
        End If

        ' kb_chkinvokng reverses the verdict: with it set, a frame that would pass fails, and a
        ' frame that would fail passes.
        If InspectionParamsList(kensaIdx).kb_chkinvokng = True Then
            If isFail = False Then
                isFail = True
            Else
                isFail = False
            End If
        End If

        If isFail = True Then

            ' ngCount is ByRef, so the caller's count grows with each failing frame it passes
            ' through here.
            ngCount = ngCount + 1

        End If

        ' Result entries are created on demand, so the list may hold Nothing for frames not yet
        ' inspected.
        If IsNothing(InspectionResults(kensaIdx)) Then
            InspectionResults(kensaIdx) = New KensaResult
        End If

        If isFail = True Then
            InspectionResults(kensaIdx).passfail = 1
        Else
            InspectionResults(kensaIdx).passfail = 0
        End If

        ' Values(0) always holds the blob count. Values(1) is written only when the brightness
        ' difference is enabled.
        InspectionResults(kensaIdx).Values(0) = detectCnt

        ' The form's labels are updated only for the frame selected in the UI, so inspecting other
        ' frames leaves the display unchanged.
        If kensaIdx = SelectedFrameIndex Then
            kb_lblNGKosuu.Text = detectCnt.ToString
            If InspectionParamsList(kensaIdx).kb_chkmeidosa = True Then
                kb_lblMeidosa.Text = Format(meidoDiff, "0.0")
            End If
        End If

        ' Auto gain steps the gain by one per frame toward the reference brightness, within
        ' kb_nudgainadj_min and kb_nudgainadj_max. For example, with a range of 5, a difference of
        ' -8.3 raises the gain by 1, and a difference of 3.0 leaves it unchanged.
        If InspectionParamsList(kensaIdx).kb_chkmeidosa = True Then
            InspectionResults(kensaIdx).Values(1) = meidoDiff
            If InspectionParamsList(kensaIdx).kb_chkautogain = True Then
                If meidoDiff < -InspectionParamsList(kensaIdx).kb_nudgainadj_range Then
                    If nudGain.Value < InspectionParamsList(kensaIdx).kb_nudgainadj_max Then
                        nudGain.Value += 1
                    End If
                ElseIf meidoDiff > InspectionParamsList(kensaIdx).kb_nudgainadj_range Then
                    If nudGain.Value > InspectionParamsList(kensaIdx).kb_nudgainadj_min Then
                        nudGain.Value -= 1
                    End If
                End If

                ' Exposure and gain are sent to the capture filter on every auto-gain frame, even
                ' when the gain did not change.
                DirectShowUtility.ExposureAndGainSet(CaptureDeviceDialog.Filter, CInt(nudExposure.Value), CInt(nudGain.Value))

            End If
        End If

        ' Output modes 10 and 11 build a comma-separated list of left, top, right and bottom for
        ' each in-window blob. Mode 11 adds the calibrated size after each box.
        If outputMode = 10 Or outputMode = 11 Then

            Dim outValue As New System.Text.StringBuilder
            Dim sizeval As Double
            For ii As Integer = 0 To rectArray.Length - 1
                ' The size here is always multiplied by da_lencalib. With a factor of 1 this gives
                ' the same result as the raw comparison used for labelling.
                sizeval = wakumax(ii) * CDbl(InspectionParamsList(kensaIdx).da_lencalib)
                If sizeval >= Convert.ToDouble(InspectionParamsList(kensaIdx).kb_nuddetectszmin) AndAlso _
                    sizeval <= Convert.ToDouble(InspectionParamsList(kensaIdx).kb_nuddetectszmax) Then
                    outValue.Append(rectArray(ii).Left.ToString & ",")
                    outValue.Append(rectArray(ii).Top.ToString & ",")
                    outValue.Append(rectArray(ii).Right.ToString & ",")
                    outValue.Append(rectArray(ii).Bottom.ToString)
                    If outputMode = 11 Then
                        outValue.Append("," & sizeval.ToString)
                    End If
                    ' The separator depends on the blob's index in rectArray, not on whether a
                    ' later blob will be written.
                    If ii < rectArray.Length - 1 Then outValue.Append(",")
                End If
            Next
            InspectionResults(kensaIdx).strvalue = outValue.ToString

        End If


        ' With the settings visual check ticked, each call appends one entry to RegionBoxes and
        ' one to PointGroups, so both keep growing across calls until something else resets them.
        If FrmSettings.chkVisualCheck.Checked = True Then


            If IsNothing(RegionBoxes) Then
                ReDim RegionBoxes(-1)
            End If

            If IsNothing(PointGroups) Then
                ReDim PointGroups(-1)
            End If

            ' frameIdx is the index of the new last entry, and ReDim Preserve keeps the entries
            ' already stored.
            Dim frameIdx As Integer = RegionBoxes.Length
            ReDim Preserve RegionBoxes(frameIdx)
            ReDim Preserve PointGroups(frameIdx)

            ' Both arrays are sized to detectCnt. New Rectangle(-1) {} is an empty array, so a
            ' frame with no detections still gets an entry.
            RegionBoxes(frameIdx) = New Rectangle(detectCnt - 1) {}
            PointGroups(frameIdx) = New Point(detectCnt - 1) {}

            Dim cnt3 As Integer = 0
            '変換前画像
            If InspectionParamsList(kensaIdx).da_lencalib <> 1 Then
                ' This filter uses the same range test as the labelling loop on the same wakumax
                ' values, so exactly detectCnt slots are filled.
                If wakumax.Length > 0 Then
                    For iw As Integer = 0 To wakumax.Length - 1
                        Dim s1 As Double = wakumax(iw) * InspectionParamsList(kensaIdx).da_lencalib
                        If s1 >= Convert.ToDouble(InspectionParamsList(kensaIdx).kb_nuddetectszmin) AndAlso s1 <= Convert.ToDouble(InspectionParamsList(kensaIdx).kb_nuddetectszmax) Then
                            RegionBoxes(frameIdx)(cnt3) = rectArray(iw)
                            PointGroups(frameIdx)(cnt3) = dtParam(iw)
                            cnt3 += 1
                        End If
                    Next
                End If
            Else
                If wakumax.Length > 0 Then
                    For iw As Integer = 0 To wakumax.Length - 1
                        If wakumax(iw) >= InspectionParamsList(kensaIdx).kb_nuddetectszmin AndAlso wakumax(iw) <= InspectionParamsList(kensaIdx).kb_nuddetectszmax Then
                            RegionBoxes(frameIdx)(cnt3) = rectArray(iw)
                            PointGroups(frameIdx)(cnt3) = dtParam(iw)
                            cnt3 += 1
                        End If
                    Next
                End If
            End If

        End If

        ' Setting each marked byte to 4 clears bit &H80 on the region's pixels. The next call then
        ' starts from unmarked pixels in the shared ImageBuffer.
        For i = 0 To InspectionParamsList(kensaIdx).AlignmentIndices.Length - 1
            pos = InspectionParamsList(kensaIdx).AlignmentIndices(i)
            If (ImageBuffer(pos) And &H80) > 0 Then
                ImageBuffer(pos) = 4
            End If
        Next

    End Function

End Class
