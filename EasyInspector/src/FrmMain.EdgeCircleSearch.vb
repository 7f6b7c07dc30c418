' Finds edges, straight lines and circles in grayscale byte images stored row by row, where pixel
' (col, row) sits at index width * row + col. DetectEdgeAlongAxis and FitEdgeLine scan every row
' or every column with FindEdgePosition to get one edge position per scan line.
' DetectEdgeAlongAxis groups those positions with GroupConsecutiveRuns and keeps one extreme
' point, while FitEdgeLine hands the points to EstimateAngle for a line fit. Both finish with
' ClipLineToBounds, which turns a point and an angle into two line ends on the image border.
' DetectDominantCircle collects gradient points with CollectEdgePoints and lets FindHoughPeaks
' vote for circle centres and radii. EstimateOffset is separate: it fits a spline through seven
' samples and returns the position of the steepest step.
Imports System.Math

Partial Public Class FrmMain
    Inherits Form

    Private Const HitMove As Integer = 10
    Private Const HitResize As Integer = 20

#Region "Caliper"

    ''' <summary>
    ''' Directions 0 and 1 scan rows and directions 2 and 3 scan columns, and directions 1 and 3
    ''' have their positions mirrored. The result is the X of the edge for row scans or its Y for
    ''' column scans, and -1 when no scan line finds an edge. edgePoints, excluded, linePoints and
    ''' edgePoint are all outputs, and linePoints must already have at least two elements.
    ''' </summary>
    Private Function DetectEdgeAlongAxis(ByVal polarity As Int32, ByRef image() As Byte, ByVal width As Int32, ByVal height As Int32, ByVal direction As Int32, ByVal threshold As Byte, ByVal edgeParam1 As Int32, ByVal edgeParam2 As Int32, ByRef edgePoints() As Point, ByRef excluded() As Int32, ByRef linePoints() As Point, ByRef edgePoint As Point, ByVal frameIndex As Int32) As Double
        'Locate a single edge in the caliper region.

        Dim positions() As Int32
        Dim lineData() As Byte
        Dim foundCount As Int32
        Dim minGroupSize As Int32
        Dim row As Int32
        Dim col As Int32
        Dim index As Int32
        Dim minPos As Int32
        Dim maxPos As Int32
        Dim minIndex As Int32
        Dim maxIndex As Int32
        Dim groupIds() As Int32
        Dim groupSizes() As Int32
        Dim lineAngle As Double
        Dim edgeValue As Double

        ReDim positions(0)
        foundCount = 0
        ' Each row is copied into lineData so that FindEdgePosition gets a one-dimensional
        ' profile, and a negative result means that line has no edge.
        If direction = 0 Or direction = 1 Then
            ReDim positions(height - 1)
            ReDim lineData(width - 1)
            For row = 0 To height - 1
                For col = 0 To width - 1
                    lineData(col) = image(width * row + col)
                Next
                positions(row) = FindEdgePosition(lineData, direction, threshold, edgeParam1, edgeParam2)
                If positions(row) >= 0 Then
                    ' Direction 1 positions are counted from the last pixel (width - 1) and are
                    ' mirrored back; e.g. width 200 and a found 30 give 169, so they compare on
                    ' the same axis as direction 0.
                    If direction = 1 Then positions(row) = width - 1 - positions(row)
                    foundCount = foundCount + 1
                End If
            Next
        Else
            ReDim positions(width - 1)
            ReDim lineData(height - 1)
            For col = 0 To width - 1
                For row = 0 To height - 1
                    lineData(row) = image(width * row + col)
                Next
                ' direction Mod 2 turns 2 into 0 and 3 into 1, so FindEdgePosition sees the same
                ' two cases as for rows, and direction 3 is mirrored against height instead of
                ' width.
                positions(col) = FindEdgePosition(lineData, direction Mod 2, threshold, edgeParam1, edgeParam2)
                If positions(col) >= 0 Then
                    If direction = 3 Then positions(col) = height - 1 - positions(col)
                    foundCount = foundCount + 1
                End If
            Next
        End If

        ' Grouping and point selection run only when at least one scan line found an edge, and
        ' otherwise control falls through to the failure block below.
        If Not foundCount = 0 Then
            'Call subroutine to group edge points.
            ReDim groupSizes(0)
            ' With a tolerance of 5, neighbouring positions that differ by more than 5 pixels fall
            ' into different groups, and lines without an edge get group id -1.
            groupIds = GroupConsecutiveRuns(positions, direction, 5, groupSizes)

            'Set the minimum group size.
            If direction = 0 Or direction = 1 Then
                ' The minimum group size is 10% of the scan lines, capped at 10;
                ' e.g. height 60 gives 6 and height 300 gives 10.
                minGroupSize = height * 0.1
            Else
                ' Assigning the Double product to an Int32 rounds it to the nearest integer.
                minGroupSize = width * 0.1
            End If
            If minGroupSize > 10 Then minGroupSize = 10

            ' The first pass excludes points in groups smaller than minGroupSize. If nothing
            ' survives (minPos still MaxValue or maxPos still 0), minGroupSize becomes 0 and the
            ' pass repeats, and since no group size is below 0 that second pass excludes nothing.
            Do
                ' excluded is rebuilt on every pass with one flag per scan line, where 1 marks a
                ' point in a group that is too small, and the caller receives the final array.
                ReDim excluded(positions.Length - 1)
                For index = 0 To positions.Length - 1
                    If Not groupIds(index) < 0 Then
                        If groupSizes(groupIds(index)) < minGroupSize Then excluded(index) = 1
                    End If
                Next index

                'Locate the edge point.
                minPos = Integer.MaxValue
                maxPos = 0
                minIndex = 0
                maxIndex = 0
                ' Strict comparisons keep the first scan line on ties, so minIndex and maxIndex
                ' point at the earliest line that holds the extreme value.
                For index = 0 To positions.Length - 1
                    If positions(index) >= 0 And excluded(index) = 0 Then
                        If minPos > positions(index) Then
                            minPos = positions(index)
                            minIndex = index
                        End If
                        If maxPos < positions(index) Then
                            maxPos = positions(index)
                            maxIndex = index
                        End If
                    End If
                Next index

                If Not (minPos = Integer.MaxValue Or maxPos = 0) Then Exit Do
                minGroupSize = 0
            Loop

            ' Polarity chooses the smallest or the largest surviving position. For example,
            ' direction 0 and polarity 0 with positions 40, 38, 42 give edgePoint (38, 1). Row
            ' scans produce a vertical line (angle 90) and column scans a horizontal one (angle
            ' 0). Any other combination leaves edgePoint untouched, so edgeValue stays 0.
            If (direction = 0 And polarity = 0) Or (direction = 1 And polarity = 1) Then
                lineAngle = 90
                edgePoint.X = minPos
                edgePoint.Y = minIndex
                edgeValue = edgePoint.X
            ElseIf (direction = 1 And polarity = 0) Or (direction = 0 And polarity = 1) Then
                lineAngle = 90
                edgePoint.X = maxPos
                edgePoint.Y = maxIndex
                edgeValue = edgePoint.X
            ElseIf (direction = 2 And polarity = 0) Or (direction = 3 And polarity = 1) Then
                lineAngle = 0
                edgePoint.X = minIndex
                edgePoint.Y = minPos
                edgeValue = edgePoint.Y
            ElseIf (direction = 3 And polarity = 0) Or (direction = 2 And polarity = 1) Then
                lineAngle = 0
                edgePoint.X = maxIndex
                edgePoint.Y = maxPos
                edgeValue = edgePoint.Y
            End If

            If edgePoint.Y > 100000 Then
                MessageBox.Show("ga")
            End If

            ' Angle 90 gives the segment (x, 0) to (x, height), and angle 0 gives (0, y) to
            ' (width, y).
            Call ClipLineToBounds(edgePoint.X, edgePoint.Y, lineAngle, 0, width, 0, height, linePoints(0).X, linePoints(0).Y, linePoints(1).X, linePoints(1).Y)

            ' edgePoints holds every scan line, including lines with no edge, which keep their
            ' negative position, and points flagged in excluded.
            If direction = 0 Or direction = 1 Then
                ReDim edgePoints(height - 1)
                For index = 0 To height - 1
                    edgePoints(index).X = positions(index)
                    edgePoints(index).Y = index
                Next index
            Else
                ReDim edgePoints(width - 1)
                For index = 0 To width - 1
                    edgePoints(index).X = index
                    edgePoints(index).Y = positions(index)
                Next index
            End If
            Return edgeValue
        End If
        ' Reached only when no scan line found an edge.
        SetLblStatus(Lang.LoadedSentences.VI117 + (frameIndex + 1).ToString, Color.Red)

        ' Failed results are marked by position: directions 0 and 2 put every point at (width,
        ' height), and directions 1 and 3 put them at (0, 0).
        Select Case direction
            Case 0, 2
                linePoints(0).X = width
                linePoints(0).Y = height
                linePoints(1).X = width
                linePoints(1).Y = height
                edgePoint.X = width
                edgePoint.Y = height
            Case 1, 3
                linePoints(0).X = 0
                linePoints(0).Y = 0
                linePoints(1).X = 0
                linePoints(1).Y = 0
                edgePoint.X = 0
                edgePoint.Y = 0
        End Select
        Return -1R
    End Function

    ''' <summary>
    ''' Gives each non-negative position a group number and each negative one -1, and grows
    ''' groupSizes to one count per group. A new group starts after a missing line or after a jump
    ''' larger than tolerance. For example, positions 10, 12, -1, 13, 30 with tolerance 5 give ids
    ''' 0, 0, -1, 1, 2 and sizes 2, 1, 1. positions must have at least one element.
    ''' </summary>
    Private Function GroupConsecutiveRuns(ByVal positions() As Integer, ByVal direction As Integer, ByVal tolerance As Integer, ByRef groupSizes() As Integer) As Integer()
        Dim groupIds(positions.Length - 1) As Integer
        Dim groupIndex As Integer = 0
        Dim runLength As Integer = 0

        If positions(0) < 0 Then
            groupIds(0) = -1
        Else
            groupIds(0) = groupIndex
            runLength = runLength + 1
        End If

        For index As Integer = 1 To positions.Length - 1
            If positions(index) < 0 Then
                groupIds(index) = -1
            Else
                ' A point after a missing line always opens a new group, even when it lies close
                ' to the earlier point. When the input starts with a missing line, this closes
                ' group 0 with size 0, so -1, 7 give ids -1, 1 and sizes 0, 1.
                If groupIds(index - 1) < 0 Then
                    ReDim Preserve groupSizes(groupIndex)
                    groupSizes(groupIndex) = runLength
                    runLength = 0
                    groupIndex = groupIndex + 1
                Else
                    If Abs(positions(index) - positions(index - 1)) > tolerance Then
                        ReDim Preserve groupSizes(groupIndex)
                        groupSizes(groupIndex) = runLength
                        runLength = 0
                        groupIndex = groupIndex + 1
                    End If
                End If
                runLength = runLength + 1
                groupIds(index) = groupIndex
            End If
        Next index

        ' Closes the last group, so input that is all negative ends with a single size of 0.
        ReDim Preserve groupSizes(groupIndex)
        groupSizes(groupIndex) = runLength

        Return groupIds
    End Function

    ''' <summary>
    ''' Returns the fitted line's angle in degrees, from 0 to 180, or -1 when too few scan lines
    ''' have an edge. Unlike DetectEdgeAlongAxis, it mirrors directions 1 and 3 only when it builds
    ''' edgePoints, and it packs only the found points into edgePoints. mode is passed through to
    ''' EstimateAngle.
    ''' </summary>
    Private Function FitEdgeLine(ByVal mode As Int32, ByRef image() As Byte, ByVal width As Int32, ByVal height As Int32, ByVal direction As Int32, ByVal threshold As Byte, ByVal edgeParam1 As Int32, ByVal edgeParam2 As Int32, ByRef edgePoints() As Point, ByRef linePoints() As Point, ByRef centerPoint As Point, ByVal frameIndex As Int32) As Double
        Dim positions() As Int32
        Dim lineData() As Byte
        Dim foundCount As Int32 = 0
        Dim col As Int32
        Dim row As Int32
        Dim index As Int32
        Dim lineAngle As Double
        Dim normalAngle As Double
        Dim distance As Double
        Dim centerX As Double
        Dim centerY As Double

        ReDim positions(0)
        If direction = 0 Or direction = 1 Then
            ' Find edges along lines.
            ReDim positions(height - 1)
            ReDim lineData(width - 1)
            For row = 0 To height - 1
                For col = 0 To width - 1
                    lineData(col) = image(width * row + col)
                Next col
                positions(row) = FindEdgePosition(lineData, direction, threshold, edgeParam1, edgeParam2)
                If Not positions(row) < 0 Then
                    foundCount = foundCount + 1
                End If
            Next row
        Else
            ' Find edges along columns.
            ReDim positions(width - 1)
            ReDim lineData(height - 1)
            For col = 0 To width - 1
                For row = 0 To height - 1
                    lineData(row) = image(width * row + col)
                Next row
                positions(col) = FindEdgePosition(lineData, direction Mod 2, threshold, edgeParam1, edgeParam2)
                If Not positions(col) < 0 Then
                    foundCount = foundCount + 1
                End If
            Next col
        End If

        If direction = 0 Or direction = 1 Then
            ' More than 6% of the scan lines and at least 4 points are needed. For example, height
            ' 100 gives CInt(6), so at least 7 rows must have an edge.
            If foundCount <= CInt(height * 0.06) Or foundCount < 4 Then
                SetLblStatus(Lang.LoadedSentences.VI117 + (frameIndex + 1).ToString, Color.Red)
                Select Case direction
                    Case 0, 2
                        linePoints(0).X = width
                        linePoints(0).Y = height
                        linePoints(1).X = width
                        linePoints(1).Y = height
                        centerPoint.X = width
                        centerPoint.Y = height
                    Case 1, 3
                        linePoints(0).X = 0
                        linePoints(0).Y = 0
                        linePoints(1).X = 0
                        linePoints(1).Y = 0
                        centerPoint.X = 0
                        centerPoint.Y = 0
                End Select
                Return -1R
            End If
        Else
            If foundCount <= CInt(width * 0.06) Or foundCount < 4 Then
                SetLblStatus(Lang.LoadedSentences.VI117 + (frameIndex + 1).ToString, Color.Red)
                Select Case direction
                    Case 0, 2
                        linePoints(0).X = width
                        linePoints(0).Y = height
                        linePoints(1).X = width
                        linePoints(1).Y = height
                        centerPoint.X = width
                        centerPoint.Y = height
                    Case 1, 3
                        linePoints(0).X = 0
                        linePoints(0).Y = 0
                        linePoints(1).X = 0
                        linePoints(1).Y = 0
                        centerPoint.X = 0
                        centerPoint.Y = 0
                End Select
                Return -1R
            End If
        End If


        ' col is reused here as the write index into the packed edgePoints array, whose length is
        ' exactly foundCount.
        ReDim edgePoints(foundCount - 1)
        col = 0
        If direction = 0 Or direction = 1 Then
            For row = 0 To positions.Length - 1
                If Not positions(row) < 0 Then
                    edgePoints(col).Y = row
                    If direction = 0 Then
                        edgePoints(col).X = positions(row)
                    ElseIf direction = 1 Then
                        edgePoints(col).X = width - 1 - positions(row)
                    End If
                    col = col + 1
                End If
            Next row
        Else
            For index = 0 To positions.Length - 1
                If Not positions(index) < 0 Then
                    edgePoints(col).X = index
                    If direction = 2 Then
                        edgePoints(col).Y = positions(index)
                    Else
                        edgePoints(col).Y = height - 1 - positions(index)
                    End If
                    col = col + 1
                End If
            Next index
        End If

        ' The next lines read distance and normalAngle as a polar offset from the image centre
        ' with Y pointing up, and convert it to pixels. For example, width 200, height 100, normal
        ' 90 and distance 20 give the centre (100, 30).
        EstimateAngle(mode, edgePoints, width, height, normalAngle, distance)
        centerX = distance * Cos(normalAngle * PI / 180)
        centerY = distance * Sin(normalAngle * PI / 180)

        centerX = centerX + width / 2
        centerY = height / 2 - centerY
        centerPoint.X = centerX
        centerPoint.Y = centerY

        ' The line runs perpendicular to its normal and is wrapped into 0 to 180. For example,
        ' normal 30 gives -60, which wraps to 120.
        lineAngle = normalAngle - 90
        If lineAngle < 0 Then
            lineAngle = 180 + lineAngle
        ElseIf lineAngle > 180 Then
            lineAngle = lineAngle - 180
        End If

        ' The centre point is rounded to integers before it is clipped, so the line ends come from
        ' the rounded point.
        ClipLineToBounds(centerPoint.X, centerPoint.Y, lineAngle, 0, width, 0, height, linePoints(0).X, linePoints(0).Y, linePoints(1).X, linePoints(1).Y)

        Return lineAngle

    End Function

    ''' <summary>
    ''' samples must line up with the seven x values 0 to 6. The curve uses zero slope at both ends
    ''' and is sampled every 0.1 from 0.0 to 6.0. The steepest step between curve(20) and curve(39)
    ''' gives peakIndex / 10 - 3, an offset from the middle sample between -0.9 and 0.9. For
    ''' example, peakIndex 28 gives -0.2. When the interpolator is not ready the result is 0, the
    ''' same as a centred step.
    ''' </summary>
    Private Function EstimateOffset(ByVal samples() As Double) As Double
        Dim position As Double
        Dim index As Integer
        Dim xValues() As Double
        Dim peakIndex As Integer
        Dim maxDiff As Double
        Dim curve() As Double

        ReDim xValues(6)
        For index = 0 To 6
            xValues(index) = index
        Next index

        SplineInterpolator.Reset()
        SplineInterpolator.SetStartSlope(0)
        SplineInterpolator.SetEndSlope(0)
        SplineInterpolator.SetXValues(xValues)
        SplineInterpolator.SetYValues(samples)

        If SplineInterpolator.IsReady() Then

            maxDiff = 0
            ReDim curve(60)
            For index = 0 To 60
                position = index / 10
                curve(index) = SplineInterpolator.Interpolate(position)
            Next index

            ' The search covers x from 2.0 to 3.9, around the middle sample.
            peakIndex = 21
            ' The starting difference is the step from curve(20) to
            ' curve(21). Ties keep the earlier index because only a strictly larger step
            ' replaces it.
            maxDiff = Abs(curve(21) - curve(20))
            For index = 21 To 39
                If Not (maxDiff < Abs(curve(index) - curve(index - 1))) Then
                    Continue For
                End If
                maxDiff = Abs(curve(index) - curve(index - 1))
                peakIndex = index
            Next index

            position = peakIndex / 10 - 3
            Return position
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the radius of the first circle FindHoughPeaks reports and puts its centre in center,
    ''' or returns -1 when there are too few or too many edge points. Radii run from width / 4 to
    ''' width * 2 in steps of 1, with width / 4 rounded to an Int32. If FindHoughPeaks copies no
    ''' result, peaks keeps the single entry it was declared with.
    ''' </summary>
    Private Function DetectDominantCircle(ByRef image() As Byte, ByVal width As Int32, ByVal height As Int32, ByVal threshold As Byte, ByVal stepSize As Int32, ByRef edgePoints() As Point, ByRef center As Point, ByVal frameIndex As Int32) As Double

        Dim peaks(0) As AlignmentData.VotedPoint

        'Get the edge points.
        CollectEdgePoints(image, edgePoints, stepSize, threshold, width, height)

        ' A length of 1 also covers the case where CollectEdgePoints found nothing and left a
        ' single placeholder entry.
        If edgePoints.Length <= 1 Then
            SetLblStatus(Lang.LoadedSentences.VI117 + (frameIndex + 1).ToString, Color.Red)
            Return -1R
        End If
        ' Above 40000 points the method stops before voting, because the voting loops visit every
        ' point for every radius and angle.
        If edgePoints.Length > 40000 Then
            SetLblStatus("Too many edge points.  Frame# = " + (frameIndex + 1).ToString, Color.Red)
            Return -1R
        End If
        'Construct the inner circles.
        FindHoughPeaks(edgePoints, width / 4, width * 2, 1, 1, 0.2, 1.5, 0, width, height, peaks)

        'Set the return value.
        center.X = peaks(0).CenterX
        ' The centre values are assigned into the integer fields of center.
        center.Y = peaks(0).CenterY
        Return peaks(0).Radius

    End Function

    ''' <summary>
    ''' For each pixel at least stepSize away from the border, the gradient is the absolute
    ''' left-right difference plus the absolute up-down difference, taken stepSize pixels apart.
    ''' threshold is doubled because two differences are summed. For example, threshold 20 with left
    ''' 50, right 90 and equal up and down pixels gives 40, which is not above 40, so the pixel is
    ''' not kept.
    ''' </summary>
    Private Sub CollectEdgePoints(ByRef image() As Byte, ByRef edgePoints() As Point, ByVal stepSize As Int32, ByVal threshold As Int32, ByVal width As Int32, ByVal height As Int32)

        Dim count As Int32
        Dim row As Int32
        Dim col As Int32
        Dim gradient As Int32

        ' image.Length is an upper bound on the number of hits, and the array is trimmed to the
        ' real count afterwards.
        ReDim edgePoints(image.Length - 1)
        count = 0
        threshold = threshold * 2
        For row = stepSize To height - stepSize - 1
            For col = stepSize To width - stepSize - 1
                gradient = Abs(CInt(image(col - stepSize + width * row)) - image(col + stepSize + width * row)) + Abs(CInt(image(col + width * (row - stepSize))) - image(col + width * (row + stepSize)))
                If gradient > threshold Then
                    edgePoints(count).X = col
                    edgePoints(count).Y = row
                    count = count + 1
                End If
            Next col
        Next row
        If count > 0 Then
            ReDim Preserve edgePoints(count - 1)
        Else
            ' With no hits the array keeps a single (0,0) entry, which DetectDominantCircle
            ' treats as failure because its length is 1.
            ReDim edgePoints(0)
        End If
    End Sub


    ''' <summary>
    ''' Votes for circle centres over every radius from minRadius to maxRadius and returns how many
    ''' entries it copied into peaks. radiusStep must be positive for the radius loop to end. For
    ''' example, a minRadius of 50, a maxRadius of 100 and a step of 1 give 51 radii.
    ''' </summary>
    Private Function FindHoughPeaks(ByVal edgePoints() As Point, ByVal minRadius As Int32, ByVal maxRadius As Int32, ByVal radiusStep As Int32, ByVal maxResults As Int32, ByVal voteRatio As Double, ByVal distanceFactor As Double, ByVal radiusTolerance As Double, ByVal width As Int32, ByVal height As Int32, ByRef peaks() As AlignmentData.VotedPoint) As Int32

        Dim radii() As Int32
        Dim level As Int32
        Dim votes() As AlignmentData.VotedPoint
        Dim index As Int32
        Dim angleIncrement As Int32
        Dim radiusIndex As Int32
        Dim angleCount As Int32
        Dim angleStep As Double
        Dim offsetX() As Int32
        Dim offsetY() As Int32
        Dim degToRad As Double
        Dim angleIndex As Int32
        Dim pointIndex As Int32
        Dim posX As Int32
        Dim posY As Int32
        Dim cell As Int32
        Dim maxVotes As Int32
        Dim voteThreshold As Int32
        Dim candidateCount As Int32
        Dim compareCount As Int32
        Dim minDistance As Int32
        Dim other As Int32
        Dim resultCount As Int32

        ' Construct the circles at each level.
        ' Find the radius of each circle.
        ReDim Preserve radii(0)
        radii(0) = minRadius
        level = 0
        Do While radii(level) + radiusStep <= maxRadius
            level = level + 1
            ReDim Preserve radii(level)
            radii(level) = minRadius + level * radiusStep
        Loop
        ' The accumulator has one cell per pixel per radius, so its size is width * height *
        ' radii.Length.
        ReDim votes(width * height * radii.Length - 1)
        For index = 0 To votes.Length - 1
            ' Kept = 1 marks an entry as still kept; suppression below clears it to 0.
            votes(index).Kept = 1
        Next index
        angleIncrement = 1
        For radiusIndex = 0 To radii.Length - 1
            ' Get the number of angle steps.
            angleCount = 2 * PI * radii(radiusIndex)
            angleStep = 360 / angleCount
            ReDim offsetX(angleCount)
            ReDim offsetY(angleCount)
            degToRad = PI / 180
            For angleIndex = 0 To angleCount
                offsetX(angleIndex) = radii(radiusIndex) * Cos(angleStep * angleIndex * degToRad)
                offsetY(angleIndex) = radii(radiusIndex) * Sin(angleStep * angleIndex * degToRad)
            Next angleIndex
            ' Each edge point votes for every centre that lies at distance r from it and inside
            ' the image. Cells are laid out as posX + posY * width + radiusIndex * width * height,
            ' one plane per radius.
            For pointIndex = 0 To edgePoints.Length - 1
                For angleIndex = 0 To angleCount Step angleIncrement
                    posX = edgePoints(pointIndex).X + offsetX(angleIndex)
                    posY = edgePoints(pointIndex).Y + offsetY(angleIndex)
                    If posX >= 0 And posX < width And posY >= 0 And posY < height Then
                        cell = posX + posY * width + radiusIndex * height * width
                        votes(cell).CenterX = posX
                        votes(cell).CenterY = posY
                        votes(cell).Radius = radii(radiusIndex)
                        votes(cell).Votes += 1
                    End If
                Next angleIndex
            Next pointIndex
        Next radiusIndex

        'Keep the circles whose vote count is above half of the maximum.
        maxVotes = 0
        For index = 0 To UBound(votes)
            If maxVotes < votes(index).Votes Then
                maxVotes = votes(index).Votes
            End If
        Next index

        ' The division is rounded to an Int32 and the comparison below is strict. For example,
        ' maxVotes 9 gives 4.5, which rounds to 4, so cells with 5 or more votes are kept.
        voteThreshold = maxVotes / 2
        candidateCount = 0
        For index = 0 To UBound(votes)
            If votes(index).Votes > voteThreshold Then
                candidateCount = candidateCount + 1
            End If
        Next index
        Dim candidates(candidateCount - 1) As AlignmentData.VotedPoint

        cell = 0
        For index = 0 To UBound(votes)
            If votes(index).Votes > voteThreshold Then
                candidates(cell) = votes(index)
                cell = cell + 1
            End If
        Next index

        ' votes is reused to hold only the candidates. Array.Sort uses VotedPoint's own
        ' comparison, and Reverse puts the entries it ranks highest first.
        ReDim votes(candidateCount - 1)
        Array.Copy(candidates, votes, candidateCount)
        Array.Sort(votes)
        Array.Reverse(votes)


        ' Among the first compareCount entries, a kept entry clears any later kept entry whose
        ' centre is closer than radius * distanceFactor and whose radius difference is below
        ' radiusTolerance. This test is repeated once for each radius.
        For radiusIndex = 0 To radii.Length - 1
            minDistance = radii(radiusIndex) * distanceFactor
            For index = 0 To compareCount - 1
                If Not votes(index).Kept = 1 Then Continue For
                For other = index + 1 To compareCount - 1
                    If votes(other).Kept = 1 Then
                        If GetRoundedDistance(votes(index), votes(other)) < minDistance Then
                            If votes(index).Radius - votes(other).Radius < radiusTolerance Then
                                votes(other).Kept = 0
                            End If
                        End If
                    End If
                Next other
            Next index
        Next radiusIndex

        'Copy the circles into the result array.
        resultCount = 0

        ' Only entries at an index below maxResults can be copied, so at most maxResults peaks
        ' come from the front of the sorted order, and peaks is resized only when one is copied.
        For index = 0 To UBound(votes)
            If votes(index).Kept = 1 And index < maxResults Then
                ReDim Preserve peaks(resultCount)
                peaks(resultCount).CenterX = votes(index).CenterX
                peaks(resultCount).CenterY = votes(index).CenterY
                peaks(resultCount).Radius = votes(index).Radius
                resultCount = resultCount + 1
            End If
        Next index

        Return resultCount
    End Function

    ''' <summary>
    ''' Euclidean distance between the two centres, rounded to an Int32. For example, (0,0) and
    ''' (3,4) give 5, and (0,0) and (1,1) give 1.
    ''' </summary>
    Private Function GetRoundedDistance(ByVal first As AlignmentData.VotedPoint, ByVal second As AlignmentData.VotedPoint) As Int32
        Return Sqrt((first.CenterX - second.CenterX) * (first.CenterX - second.CenterX) + (first.CenterY - second.CenterY) * (first.CenterY - second.CenterY))
    End Function

    ''' <summary>
    ''' Finds the ends of the line through (pointX, pointY) at the given angle in degrees, where the
    ''' line meets the rectangle minX..maxX by minY..maxY. The slope is negated because image Y
    ''' grows downward. For example, point (50,50) at 45 degrees in 0..100 gives slope -1 and
    ''' intercept 100, so the ends are (0,100) and (100,0).
    ''' </summary>
    Private Sub ClipLineToBounds(ByVal pointX As Int32, ByVal pointY As Int32, ByVal angle As Double, ByVal minX As Int32, ByVal maxX As Int32, ByVal minY As Int32, ByVal maxY As Int32, ByRef startX As Int32, ByRef startY As Int32, ByRef endX As Int32, ByRef endY As Int32)


        Dim slope As Double
        Dim intercept As Double


        ' A line fit gives a vertical edge as e.g. 89.999999999999972 degrees; such a line is
        ' vertical too, as its slope would overflow the Int32 ends below.
        If Abs(Cos(angle * PI / 180)) < 0.000001 Then
            startX = pointX
            startY = minY
            endX = pointX
            endY = maxY
            Exit Sub
        End If

        ' Horizontal lines are handled separately because their slope would be zero, and the later
        ' division by slope would fail.
        If angle = 0 Or Abs(angle) = 180 Then
            startX = minX
            startY = pointY
            endX = maxX
            endY = pointY
            Exit Sub
        End If

        slope = Tan(angle * PI / 180)
        slope = -slope
        intercept = pointY - slope * pointX

        ' The start is taken at x = minX, with every result rounded into the Int32 outputs.
        startY = slope * minX + intercept
        ' If the line leaves through the top or bottom edge before it reaches minX, the start
        ' moves to where it crosses that edge instead.
        If startY < minY Then
            startY = minY
            startX = (startY - intercept) / slope
        ElseIf startY > maxY Then
            startY = maxY
            startX = (startY - intercept) / slope
        Else
            startX = minX
        End If

        ' The end is found the same way at x = maxX.
        endY = slope * maxX + intercept
        If endY < minY Then
            endY = minY
            endX = (endY - intercept) / slope
        ElseIf endY > maxY Then
            endY = maxY
            endX = (endY - intercept) / slope
        Else
            endX = maxX
        End If

    End Sub

#End Region


End Class
