' Builds the OCR font list from a folder of bitmaps, rewrites recognised text through
' per-character lookup tables, and inspects one frame by tracing a single bright contour. The font
' loader fills FontImageFiles and FontImages in step with the list view's image list. The format
' step walks the OCR text against a format string and sends each character to MapCharacter, which
' reads the dictionary form's two grids. The contour inspection binarises the frame rectangle,
' traces at most one contour and measures its point count and radial spread. It paints the result
' into outImage, colours the result boxes and stores pass/fail and values in
' InspectionEngine.InspectionResults(index).
Imports System.IO

Partial Public Class FrmMain
    Inherits Form
    'Main Form for EasyInspect

#Region "for customization"
    '------------------------------------------------------------
    '--- codes only for customization
    '------------------------------------------------------------

#Region "OCR"
    ''' <summary>
    ''' Fills the list with one 10 by 16 icon per .bmp file; each icon index equals the file's index
    ''' in FontImageFiles and FontImages.
    ''' </summary>
    Private Sub LoadFontImages(ByVal fontDirectory As String)
        'render font images in selected directory to ListView and ImageList
        Try
            'if FontImageFiles contains something, initialize it
            If Not IsNothing(FontImageFiles) Then FontImageFiles = Nothing
            ' GetFiles returns full paths of the .bmp files directly in fontDirectory. A missing
            ' directory throws here, before the list is cleared, so the Catch leaves the list as
            ' it was.
            FontImageFiles = System.IO.Directory.GetFiles(fontDirectory, "*.bmp")
            lvFontImages.View = View.SmallIcon
            lvFontImages.Clear()
            ilFonts.Images.Clear()
            ' The size is set after clearing, so every bitmap added below is shown at 10 by 16
            ' pixels whatever its own size.
            ilFonts.ImageSize = New Size(10, 16)
            lvFontImages.SmallImageList = ilFonts

            'if FontImages contains something, initialize it
            If Not IsNothing(FontImages) Then FontImages = Nothing
            ' With no .bmp files this makes an empty array, both loops below do nothing, and the
            ' list stays empty.
            ReDim FontImages(FontImageFiles.Length - 1)

            'load bitmaps of all font (monochrome)
            For fileIndex As Integer = 0 To FontImageFiles.Length - 1
                ' All bitmaps are loaded before any is added. A file that fails to load therefore
                ' throws before the list gets its first item.
                FontImages(fileIndex) = ImageProcessor.LoadBitmapFromFile(FontImageFiles(fileIndex))
            Next fileIndex

            'render character font bitmaps to ListView and ImageList
            For imageIndex As Integer = 0 To FontImageFiles.Length - 1
                ilFonts.Images.Add(FontImages(imageIndex))
                ' The label is the first character of the file name, so "7.bmp" is shown as "7".
                Dim character As String = Path.GetFileNameWithoutExtension(FontImageFiles(imageIndex)).Substring(0, 1)
                If character = "_" Then
                    ' A name starting with "_" carries a character code as two hex digits at
                    ' positions 4 and 5 of the name with extension. If those are "41", the code is
                    ' 65 and the label becomes "A". A shorter name or non-hex digits throws, and
                    ' the list keeps only the items added before it.
                    Dim charCode As Integer = Convert.ToInt32(Path.GetFileName(FontImageFiles(imageIndex)).Substring(4, 2), 16)
                    character = ChrW(charCode).ToString
                End If
                ' The spaces push the label away from the icon; the second argument ties the item
                ' to the image just added.
                lvFontImages.Items.Add("    " + character, imageIndex)
            Next imageIndex
        Catch ex As Exception
            ' Failures are only shown, not rethrown. FontImageFiles and FontImages may be left
            ' partly filled.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Format"
    'adjust nonly string to other character appeared in manual ocr format
    '{NONLY} express only double string
    '{AONLY} express A string message, the above character for switching write mode

    Private Function FormatOcrText(ByVal ocrText As String, ByVal formatText As String) As String
        ' Each placeholder expands into a format exactly as long as the OCR text. Every character
        ' is then forced through the same table, "n" for {NONLY} and "A" for {AONLY}.
        Select Case formatText
            Case "{NONLY}"
                formatText = ""
                For charIndex As Integer = 0 To ocrText.Length - 1
                    formatText += "n"
                Next charIndex
            Case "{AONLY}"
                formatText = ""
                For charIndex As Integer = 0 To ocrText.Length - 1
                    formatText += "A"
                Next charIndex
        End Select

        ' An empty format or empty text gives a warning and returns the text unchanged. With a
        ' placeholder and empty text, the expanded format is also empty, so the warning appears
        ' then too.
        If formatText.Length = 0 Or ocrText.Length = 0 Then
            MsgBox("OCR: Format string is not set.", MsgBoxStyle.Exclamation)
            Return ocrText
        End If

        Dim position As Integer = 0
        Dim formatted As String = ""
        Do While True
            ' "n" maps through the numeric table, "A" through the letter table, and "*" keeps the
            ' OCR character as read. Any other format character appends nothing, so the OCR
            ' character at that position is dropped. Example: text "12x4" with format "nn-n" gives
            ' "12" plus the mapped "4", and "x" is lost.
            Select Case formatText.Substring(position, 1)
                Case "n"
                    formatted += MapCharacter(ocrText.Substring(position, 1), "n")

                Case "A"
                    formatted += MapCharacter(ocrText.Substring(position, 1), "A")
                Case "*"
                    formatted += ocrText.Substring(position, 1)

            End Select
            position += 1
            ' The walk stops at the shorter of the two strings. Text "ABCDE" with format "AAA"
            ' yields three characters, and "DE" is dropped.
            If position = ocrText.Length Or position = formatText.Length Then Exit Do
        Loop
        Return formatted
    End Function

    ''' <summary>
    ''' Looks a single character up in one of the dictionary form's grids: column 0 holds the read
    ''' character and column 1 its replacement.
    ''' </summary>
    Private Function MapCharacter(ByVal character As String, ByVal mode As String) As String
        Dim table As DataGridView
        ' Only "A" selects the letter grid; "n" and every other mode use the numeric grid.
        If mode = "n" Then
            table = My.Forms.frmDictionary.dgvToN
        ElseIf mode = "A" Then
            table = My.Forms.frmDictionary.dgvToA
        Else
            table = My.Forms.frmDictionary.dgvToN
        End If

        ' The scan is linear and the first row whose column 0 matches wins, so duplicate keys
        ' further down are never used.
        For rowIndex As Integer = 0 To table.RowCount - 1
            If character = table.Item(0, rowIndex).Value.ToString Then
                Return table.Item(1, rowIndex).Value.ToString
            End If
        Next rowIndex
        ' A character not found in the grid is returned unchanged.
        Return character

    End Function

#End Region

#Region "EruCir"
    ''' <summary>
    ''' Returns its status through the ByRef arguments and the shared results. outImage receives the
    ''' painted frame, failCount grows by one on failure, and InspectionResults(index) gets passfail
    ''' and two measured values.
    ''' </summary>
    Private Function InspectContourFrame(ByVal index As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer, ByVal reserved3 As Integer, ByRef failCount As Integer, ByRef outImage As Byte(), ByRef imageData1 As Byte(), ByRef imageData2 As Byte(), ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal sourceBitmap As Bitmap, ByRef resultBitmap As Bitmap, ByVal copyToOutput As Boolean) As Integer
        Dim contourStarts() As Point
        Dim contourLengths() As Integer
        Dim centerX As Integer
        Dim contourPoints() As Point
        Dim centerY As Integer
        Dim result, failed As Integer
        Dim minRadius, maxRadius As Double

        '****Customized
        Dim regionMap(imageWidth * imageHeight * 3 - 1) As Byte '0 : Outside of area ,1 : Chtan area ,255 : area for detection
        ' The returned bytes, three per pixel in rows of imageWidth, are what every later step
        ' reads.
        Dim alignedImage = SelectAlignedImage(index, imageData1, imageData2, imageWidth, imageHeight, sourceBitmap, resultBitmap)
        ' Copying first makes outImage start as the analysed image, so pixels outside the frame
        ' rectangle keep their original look.
        If copyToOutput Then
            Array.Copy(alignedImage, outImage, outImage.Length) 'output result
        End If
        '****Search connected regions

        Dim wakuLeft As Integer = InspectionEngine.InspectionParamsList(index).waku_left
        Dim wakuRight As Integer = InspectionEngine.InspectionParamsList(index).waku_right
        Dim wakuTop As Integer = InspectionEngine.InspectionParamsList(index).waku_top
        Dim wakuBottom As Integer = InspectionEngine.InspectionParamsList(index).waku_bottom
        ' The threshold comes from the on-form control. Convert.ToByte throws for a value above
        ' 255.
        Dim threshold As Byte = Convert.ToByte(cust1_nudBinarize.Value)
        For py As Integer = wakuTop To wakuBottom
            For px As Integer = wakuLeft To wakuRight
                Dim pos As Integer = (py * imageWidth + px) * 3
                ' Pixels whose bytes are exactly 255,0,0 are skipped: their regionMap entry stays
                ' 0 (dark), and outImage keeps what it had. These are the same bytes this method
                ' later paints as marks.
                If Not (alignedImage(pos) = 255 And alignedImage(pos + 1) = 0 And alignedImage(pos + 2) = 0) Then
                    ' Only the second byte is compared. With threshold 128, a value of 127 becomes
                    ' dark and is painted black, and 128 becomes bright and is painted white.
                    If alignedImage(pos + 1) < threshold Then 'visible
                        regionMap(pos) = 0
                        outImage(pos) = 0
                        outImage(pos + 1) = 0
                        outImage(pos + 2) = 0
                    Else
                        regionMap(pos) = 1
                        outImage(pos) = 255
                        outImage(pos + 1) = 255
                        outImage(pos + 2) = 255
                    End If
                End If
            Next px
        Next py

        ' One entry per pixel; everything outside the frame rectangle stays 0, both dark and
        ' unlabelled.
        Dim labels(imageWidth * imageHeight - 1) As Integer 'label number of each pixel 
        Dim binary(imageWidth * imageHeight - 1) As Byte 'binary value of each pixel 
        For py As Integer = wakuTop To wakuBottom
            For px As Integer = wakuLeft To wakuRight
                Dim pos As Integer = (py * imageWidth + px) * 3
                If regionMap(pos) = 1 Then
                    binary(py * imageWidth + px) = 1
                End If
            Next px
        Next py
        'During in a point of connected regions , 

        Dim partCount As Integer = 0 'parts of number
        ' The scan starts one row and one column inside the frame because its tests look at the
        ' pixel to the left and the pixel above.
        For row As Integer = wakuTop + 1 To wakuBottom 'row : vertical
            Dim col As Integer
            col = wakuLeft + 1
            Do
                ' Moves right until a bright pixel is followed by a dark one; reaching wakuRight
                ' leaves this inner loop.
                Do While Not (binary(row * imageWidth + col - 1) = 1 And binary(row * imageWidth + col) = 0)
                    If col < wakuRight Then
                        col += 1
                    Else
                        Exit Do
                    End If
                Loop
                If col < wakuRight Then
                    ' From that dark pixel, walks down the column until it reaches a bright pixel
                    ' with a dark pixel above it, the top edge of a bright region. Each passed
                    ' pixel is painted 255,0,0. Because this advances the For variable row, the
                    ' outer loop resumes below where the descent stopped.
                    Do While Not (binary((row - 1) * imageWidth + col) = 0 And binary(row * imageWidth + col) = 1)
                        ' The descent stops two rows above the frame bottom, and the trace below
                        ' starts only above that row.
                        If row >= wakuBottom - 1 Then
                            Exit Do
                        End If
                        Dim pos = 3 * (row * imageWidth + col)
                        outImage(pos) = 255
                        outImage(pos + 1) = 0
                        outImage(pos + 2) = 0
                        row += 1
                    Loop
                    If row < wakuBottom - 1 Then
                        ' A start pixel already labelled by an earlier trace is not traced again.
                        If labels(row * imageWidth + col) = 0 Then

                            Dim traceX As Integer 'stream point
                            Dim traceY As Integer 'stream point
                            ' Neighbour codes: 0 up-left, 1 left, 2 down-left, 3 down, 4
                            ' down-right, 5 right, 6 up-right, 7 up. Starting at 7 tests straight
                            ' up first.
                            Dim direction As Integer = 7 'stream direction
                            ' atStart keeps the loop running while the trace still stands on its
                            ' start pixel.
                            Dim atStart As Integer = 1 'not include => start point, include => line start point  0: not include 1 : include
                            Dim pointCount As Integer = 0
                            Dim maxPoints As Integer
                            traceX = col
                            traceY = row
                            ' maxPoints is twice the upper point limit. With a limit of 300,
                            ' tracing stops once 601 points are recorded.
                            maxPoints = CInt(InspectionEngine.InspectionParamsList(index).cust1_txtpts_h) * 2
                            ' The loop ends when the trace returns to the start pixel after
                            ' atStart has been cleared.
                            While (traceX <> col) Or (traceY <> row) Or atStart = 1
                                ' Each pass tests only one neighbour. On a hit, it labels the
                                ' neighbour, records the current point, moves, and restarts the
                                ' search two codes back after an even move or one code back after
                                ' an odd move (0 to 6, 1 to 0, 3 to 2, 7 to 6). On a miss, the
                                ' code advances by one, wrapping from 7 to 0.
                                Select Case direction
                                    Case 0
                                        If binary((traceY - 1) * imageWidth + traceX - 1) <> 0 Then
                                            labels((traceY - 1) * imageWidth + traceX - 1) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceX -= 1
                                            traceY -= 1
                                            direction = 6
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                    Case 1
                                        If binary(traceY * imageWidth + traceX - 1) <> 0 Then
                                            labels(traceY * imageWidth + traceX - 1) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceX -= 1
                                            direction = 0
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                    Case 2
                                        If binary((traceY + 1) * imageWidth + traceX - 1) <> 0 Then
                                            labels((traceY + 1) * imageWidth + traceX - 1) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceX -= 1
                                            traceY += 1
                                            ' Moves with codes 2 to 5 clear atStart. Codes 0, 1, 6
                                            ' and 7 leave it set, but the position has changed, so
                                            ' the loop still continues.
                                            atStart = 0
                                            direction = 0
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                    Case 3
                                        If binary((traceY + 1) * imageWidth + traceX) <> 0 Then
                                            labels((traceY + 1) * imageWidth + traceX) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceY += 1
                                            atStart = 0
                                            direction = 2
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                    Case 4
                                        If binary((traceY + 1) * imageWidth + traceX + 1) <> 0 Then
                                            labels((traceY + 1) * imageWidth + traceX + 1) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceX += 1
                                            traceY += 1
                                            atStart = 0
                                            direction = 2
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                    Case 5
                                        If binary(traceY * imageWidth + traceX + 1) <> 0 Then
                                            labels(traceY * imageWidth + traceX + 1) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceX += 1
                                            atStart = 0
                                            direction = 4
                                            pointCount += 1
                                            GoTo Cont
                                        Else
                                            ' On the start pixel, reaching code 5 after 7, 0, 1,
                                            ' 2, 3 and 4 all missed means no bright neighbour was
                                            ' found. Clearing atStart there ends the loop with no
                                            ' points. Away from the start, this only clears the
                                            ' flag.
                                            If atStart = 1 Then
                                                atStart = 0
                                                GoTo Cont
                                            End If
                                        End If
                                    Case 6
                                        If binary((traceY - 1) * imageWidth + traceX + 1) <> 0 Then
                                            labels((traceY - 1) * imageWidth + traceX + 1) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceX += 1
                                            traceY -= 1
                                            direction = 4
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                    Case 7
                                        If binary((traceY - 1) * imageWidth + traceX) <> 0 Then
                                            labels((traceY - 1) * imageWidth + traceX) = partCount + 1
                                            ReDim Preserve contourPoints(pointCount)
                                            contourPoints(pointCount).X = traceX
                                            contourPoints(pointCount).Y = traceY
                                            traceY -= 1
                                            direction = 6
                                            pointCount += 1
                                            GoTo Cont
                                        End If
                                End Select
                                direction += 1
                                If direction > 7 Then direction = 0
Cont:
                                ' A trace that reaches the last column or row of the image, or
                                ' column or row 1 or 0, is discarded by zeroing its count. Labels
                                ' it already wrote stay, so they are painted below and block a
                                ' restart at those pixels.
                                If (traceY >= (imageHeight - 1) Or traceX >= (imageWidth - 1)) Or Not (traceX > 1 And traceY > 1) Then
                                    pointCount = 0
                                    Exit While
                                End If
                                ' Hitting the cap stops the trace but keeps its points, so the
                                ' stored length is maxPoints plus one.
                                If pointCount > maxPoints Then Exit While
                            End While
                            ' The first trace with points ends the whole row scan, because Exit
                            ' For leaves the For row loop. So at most one contour is stored, and
                            ' index 0 below is always that contour.
                            If pointCount > 0 Then
                                ReDim Preserve contourLengths(partCount)
                                ReDim Preserve contourStarts(partCount)
                                contourLengths(partCount) = pointCount
                                contourStarts(partCount).X = col
                                contourStarts(partCount).Y = row
                                partCount += 1
                                Exit For
                            End If
                        End If
                    End If
                End If
                col += 1
            Loop While col < wakuRight

        Next row
        ' The centre is the mean of the stored contour points.
        If Not IsNothing(contourLengths) Then 'Smallest circle 

            For pointIndex As Integer = 0 To contourLengths(0) - 1
                centerX += contourPoints(pointIndex).X
                centerY += contourPoints(pointIndex).Y
            Next pointIndex
            ' centerX and centerY are Integers, so the quotient is rounded to the nearest whole
            ' value, with ties to even. A sum of 250 over 4 points gives 62.5, stored as 62.
            centerX /= contourLengths(0)
            centerY /= contourLengths(0)

            For pointIndex As Integer = 0 To contourLengths(0) - 1

                Dim distance As Double
                ' Each distance is measured from the rounded centre. The spread used later is max
                ' minus min: distances from 10.0 to 13.2 give 3.2, and a round shape gives a value
                ' near 0.
                distance = (Math.Pow(((centerX - contourPoints(pointIndex).X) ^ 2 + (centerY - contourPoints(pointIndex).Y) ^ 2), 0.5))
                If pointIndex = 0 Then
                    minRadius = distance
                    maxRadius = distance
                Else
                    If minRadius > distance Then
                        minRadius = distance

                    End If
                    If maxRadius < distance Then
                        maxRadius = distance
                    End If
                End If
            Next pointIndex
        Else
            ' The -1 values keep the centre cross from being drawn and are what the results
            ' record.
            centerX = -1
            centerY = -1
            minRadius = -1
            maxRadius = -1
        End If
        'Draw contour
        For py As Integer = wakuTop To wakuBottom
            For px As Integer = wakuLeft To wakuRight
                Dim pos As Integer = (py * imageWidth + px) * 3
                ' Every labelled pixel in the frame is painted 255,0,255, including pixels from
                ' discarded traces.
                If labels(py * imageWidth + px) > 0 Then
                    outImage(pos) = 255
                    outImage(pos + 1) = 0
                    outImage(pos + 2) = 255
                End If
            Next px
        Next py

        'Draw center
        If centerX > 0 Then
            Dim centerPos As Integer
            ' The byte offset of the centre pixel. The cross below paints two pixels left, two
            ' right, two up and two down in 255,0,0. Only centerX is tested before drawing.
            centerPos = (centerY * imageWidth + centerX) * 3
            outImage(centerPos) = 255
            outImage(centerPos + 1) = 0
            outImage(centerPos + 2) = 0
            outImage(centerPos + 3) = 255
            outImage(centerPos + 4) = 0
            outImage(centerPos + 5) = 0
            outImage(centerPos + 6) = 255
            outImage(centerPos + 7) = 0
            outImage(centerPos + 8) = 0

            outImage(centerPos - 6) = 255
            outImage(centerPos - 5) = 0
            outImage(centerPos - 4) = 0
            outImage(centerPos - 3) = 255
            outImage(centerPos - 2) = 0
            outImage(centerPos - 1) = 0

            ' Vertical arms step by imageWidth*3 bytes, one image row each.
            outImage(centerPos + imageWidth * 3) = 255
            outImage(centerPos + imageWidth * 3 + 1) = 0
            outImage(centerPos + imageWidth * 3 + 2) = 0
            outImage(centerPos + imageWidth * 6) = 255
            outImage(centerPos + imageWidth * 6 + 1) = 0
            outImage(centerPos + imageWidth * 6 + 2) = 0

            outImage(centerPos - imageWidth * 3) = 255
            outImage(centerPos - imageWidth * 3 + 1) = 0
            outImage(centerPos - imageWidth * 3 + 2) = 0
            outImage(centerPos - imageWidth * 6) = 255
            outImage(centerPos - imageWidth * 6 + 1) = 0
            outImage(centerPos - imageWidth * 6 + 2) = 0
        End If

        If Not IsNothing(contourLengths) Then
            ' Both limits are exclusive. With limits 100 and 300, a count of 100 fails and 101
            ' passes. A trace cut at the cap always fails, because its length exceeds the upper
            ' limit.
            If CInt(InspectionEngine.InspectionParamsList(index).cust1_txtpts_l) < contourLengths(0) And contourLengths(0) < CInt(InspectionEngine.InspectionParamsList(index).cust1_txtpts_h) Then
                cust1_txtPtsResult.BackColor = Color.SkyBlue
            Else
                cust1_txtPtsResult.BackColor = Color.Pink
                failed = 1
            End If
            ' The spread is checked against its limits the same way; a spread equal to either
            ' limit fails.
            If CInt(InspectionEngine.InspectionParamsList(index).cust1_txtfurihaba_l) < (maxRadius - minRadius) And (maxRadius - minRadius) < CInt(InspectionEngine.InspectionParamsList(index).cust1_txtfurihaba_h) Then
                cust1_txtFurihabaResult.BackColor = Color.SkyBlue
            Else
                cust1_txtFurihabaResult.BackColor = Color.Pink
                failed = 1
            End If
        Else
            ' With no contour, both checks fail.
            cust1_txtPtsResult.BackColor = Color.Pink
            cust1_txtFurihabaResult.BackColor = Color.Pink
            failed = 1
        End If
        ' failCount accumulates across calls and grows at most once per call.
        If failed Then failCount += 1
        ' The result object is created on first use for this index.
        If IsNothing(InspectionEngine.InspectionResults(index)) Then InspectionEngine.InspectionResults(index) = New KensaResult
        If failed Then
            InspectionEngine.InspectionResults(index).passfail = 1
        Else
            InspectionEngine.InspectionResults(index).passfail = 0
        End If
        ' values(0) holds the point count and values(1) the spread; both are -1 when no contour
        ' was kept.
        If Not IsNothing(contourLengths) Then
            InspectionEngine.InspectionResults(index).values(0) = contourLengths(0)
            InspectionEngine.InspectionResults(index).values(1) = maxRadius - minRadius
            ' Result text is shown only for the selected frame. The colours above are set for
            ' whichever frame was inspected.
            If index = SelectedFrameIndex Then
                cust1_txtPtsResult.Text = contourLengths(0).ToString
                cust1_txtFurihabaResult.Text = Format((maxRadius - minRadius), "0.0")
            End If
        Else
            InspectionEngine.InspectionResults(index).values(0) = -1
            InspectionEngine.InspectionResults(index).values(1) = -1
        End If
        Return result
    End Function

#End Region


#End Region


End Class
