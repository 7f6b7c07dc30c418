''' <summary>
''' Extended alignment (frmExtAlignment, settings in InspectionParamsList(0)): finds every place
''' where the taught shape appears in the captured image, and then brings the inspection to one
''' place after the other, so that all frames run once per place.
''' The 360-degree methods (extal_rdo2d360_select 0 and 1) search with InspectionForm's blob and
''' ring matching. Each place is then turned and moved onto the master's place in the target
''' image, and the frames stay where they were taught. Positions are the found object centres.
''' The 2D methods (2 and 3) search rect2 of the master with ImageProcessor.PatternSearch_2D.
''' For each place the frames, their alignment rectangles and the master image move by the
''' offset from rect2, and the target image is the captured one. Positions are the top-left
''' corners of the found rect2 areas. Restore puts the frames back after the last place.
''' </summary>
Public Class clsExtAlgn

    ''' <summary>
    ''' Places found by Align; empty until it has found one.
    ''' </summary>
    Friend Positions() As Point = New Point() {}

    ''' <summary>
    ''' Turn of each place against the master in degrees (360-degree methods only).
    ''' </summary>
    Private angles() As Double

    ''' <summary>
    ''' Taught frame, rect0 and rect1 of every slot, kept while the 2D methods move them.
    ''' Nothing when nothing was moved.
    ''' </summary>
    Private taughtFrames() As Rectangle
    Private taughtRect0() As Rectangle
    Private taughtRect1() As Rectangle
    Private taughtMask() As Byte
    Private taughtPattern() As Byte

    ''' <summary>
    ''' Searches srcBytes for the taught shape and fills Positions. Returns False when no place is
    ''' found. Single methods (0 and 2) look for one place; plural ones for al360_nudkosuu or
    ''' al2d_nudkosuu places when the count box is checked, or else for every place that passes
    ''' the coincidence setting.
    ''' </summary>
    Friend Function Align(ByRef targetBitmap As Bitmap, ByVal srcBitmap As Bitmap, ByVal srcBytes() As Byte, ByRef targetBytes() As Byte) As Boolean
        Dim found() As Point
        Dim count As Integer

        With InspectionEngine.InspectionParamsList(0)
            If .extal_rdo2d360_select <= 1 Then
                If .extal_rdo2d360_select = 0 Then
                    count = 1
                ElseIf .al360_chkkosuu Then
                    count = .al360_nudkosuu
                Else
                    count = 0
                End If
                Dim rects() As Rectangle = Nothing
                found = My.Forms.InspectionForm.FindCandidatePoints(srcBytes, CoincidenceRate(.al360_cbocoincidence), count, angles, rects)
            Else
                If .extal_rdo2d360_select = 2 Then
                    count = 1
                ElseIf .al2d_chkkosuu Then
                    count = .al2d_nudkosuu
                Else
                    count = 0
                End If
                ' rect2 is set from the frames (or, set by hand, made to enclose them) as the 360
                ' teaching sets it, before it serves as the template.
                My.Forms.InspectionForm.UpdateOutputRectangle()
                Dim template As Rectangle = Rectangle.FromLTRB(.rect2_l, .rect2_t, .rect2_r, .rect2_b)
                If template.Width <= 0 OrElse template.Height <= 0 Then Return False
                found = ImageProcessor.PatternSearch_2D(template, srcBytes, InspectionEngine.PatternImageBytes, InspectionEngine.ImageSize,
                                                        CoincidenceRate(.al2d_cbocoincidence), count, .al2d_chkshadingcorr,
                                                        SearchDivisions(.al2d_cbofineness), SampleDivisions(.al2d_cboaccu))
            End If
        End With

        If IsNothing(found) OrElse found.Length = 0 Then Return False
        Positions = found
        Return True
    End Function

    ''' <summary>
    ''' Sets up the inspection of place index for the frames startIdx to endIdx.
    ''' </summary>
    Friend Sub AlignNext(ByRef targetBitmap As Bitmap, ByVal srcBitmap As Bitmap, ByRef targetBytes() As Byte, ByVal index As Integer, ByVal startIdx As Integer, ByVal endIdx As Integer)
        If index < 0 OrElse index >= Positions.Length Then Exit Sub

        With InspectionEngine.InspectionParamsList(0)
            If .extal_rdo2d360_select <= 1 Then
                My.Forms.InspectionForm.DrawCandidateOverlay(Positions(index), angles(index), srcBitmap, targetBitmap, targetBytes)
                Exit Sub
            End If

            Dim dx As Integer = Positions(index).X - .rect2_l
            Dim dy As Integer = Positions(index).Y - .rect2_t
            SaveTaughtFrames()

            Dim imageRect As New Rectangle(0, 0, InspectionEngine.ImageSize.Width - 1, InspectionEngine.ImageSize.Height - 1)
            Dim mask() As Byte = ShiftImageBytes(taughtMask, dx, dy)
            For i As Integer = startIdx To endIdx
                With InspectionEngine.InspectionParamsList(i)
                    ' Frame edges are inclusive pixels, so a frame pushed past the image is cut at
                    ' the last pixel.
                    Dim frame As Rectangle = Rectangle.Intersect(imageRect, New Rectangle(taughtFrames(i).X + dx, taughtFrames(i).Y + dy, taughtFrames(i).Width, taughtFrames(i).Height))
                    .waku_left = frame.Left
                    .waku_top = frame.Top
                    .waku_right = frame.Right
                    .waku_bottom = frame.Bottom
                    .rect0_l = taughtRect0(i).Left + dx
                    .rect0_t = taughtRect0(i).Top + dy
                    .rect0_r = taughtRect0(i).Right + dx
                    .rect0_b = taughtRect0(i).Bottom + dy
                    .rect1_l = taughtRect1(i).Left + dx
                    .rect1_t = taughtRect1(i).Top + dy
                    .rect1_r = taughtRect1(i).Right + dx
                    .rect1_b = taughtRect1(i).Bottom + dy
                End With
                InspectionEngine.BuildInspectionMask(i, mask)
            Next

            ' The master moves with the frames, so each frame compares the same part of the
            ' object. FrmMain copies PatternBitmap back into PatternImageBytes after Restore.
            Dim pattern() As Byte = ShiftImageBytes(taughtPattern, dx, dy)
            Array.Copy(pattern, InspectionEngine.PatternImageBytes, pattern.Length)
        End With
    End Sub

    ''' <summary>
    ''' Puts the frames startIdx to endIdx back where they were taught and rebuilds their pixel
    ''' lists. The selected frame waku also gets its rectangle back in the shared mouse
    ''' rectangle, so the next capture of the form does not store a moved frame.
    ''' </summary>
    Friend Sub Restore(ByVal waku As Integer, ByVal startIdx As Integer, ByVal endIdx As Integer)
        If IsNothing(taughtFrames) Then Exit Sub

        For i As Integer = startIdx To endIdx
            With InspectionEngine.InspectionParamsList(i)
                .waku_left = taughtFrames(i).Left
                .waku_top = taughtFrames(i).Top
                .waku_right = taughtFrames(i).Right
                .waku_bottom = taughtFrames(i).Bottom
                .rect0_l = taughtRect0(i).Left
                .rect0_t = taughtRect0(i).Top
                .rect0_r = taughtRect0(i).Right
                .rect0_b = taughtRect0(i).Bottom
                .rect1_l = taughtRect1(i).Left
                .rect1_t = taughtRect1(i).Top
                .rect1_r = taughtRect1(i).Right
                .rect1_b = taughtRect1(i).Bottom
            End With
            InspectionEngine.BuildInspectionMask(i, InspectionEngine.MaskImageBytes)
        Next

        If waku >= 0 AndAlso waku <= UBound(InspectionEngine.InspectionParamsList) AndAlso Not IsNothing(InspectionEngine.MouseRectangle) Then
            With InspectionEngine.InspectionParamsList(waku)
                InspectionEngine.MouseRectangle.mrect = Rectangle.FromLTRB(.waku_left, .waku_top, .waku_right, .waku_bottom)
            End With
        End If
        taughtFrames = Nothing
    End Sub

    ''' <summary>
    ''' Keeps the taught rectangles, mask and master image before the first move.
    ''' </summary>
    Private Sub SaveTaughtFrames()
        If Not IsNothing(taughtFrames) Then Exit Sub

        Dim last As Integer = UBound(InspectionEngine.InspectionParamsList)
        ReDim taughtFrames(last)
        ReDim taughtRect0(last)
        ReDim taughtRect1(last)
        For i As Integer = 0 To last
            With InspectionEngine.InspectionParamsList(i)
                taughtFrames(i) = Rectangle.FromLTRB(.waku_left, .waku_top, .waku_right, .waku_bottom)
                taughtRect0(i) = Rectangle.FromLTRB(.rect0_l, .rect0_t, .rect0_r, .rect0_b)
                taughtRect1(i) = Rectangle.FromLTRB(.rect1_l, .rect1_t, .rect1_r, .rect1_b)
            End With
        Next
        taughtMask = InspectionEngine.MaskImageBytes
        taughtPattern = CType(InspectionEngine.PatternImageBytes.Clone, Byte())
    End Sub

    ''' <summary>
    ''' Copy of a 24-bit image buffer of ImageSize with its content moved by (dx, dy). Uncovered
    ''' pixels are 0: black in the master, "not masked" in the mask. Nothing stays Nothing.
    ''' </summary>
    Private Function ShiftImageBytes(ByVal src() As Byte, ByVal dx As Integer, ByVal dy As Integer) As Byte()
        If IsNothing(src) Then Return Nothing

        Dim width As Integer = InspectionEngine.ImageSize.Width
        Dim height As Integer = InspectionEngine.ImageSize.Height
        Dim dst(src.Length - 1) As Byte
        For y As Integer = Math.Max(0, dy) To Math.Min(height, height + dy) - 1
            Dim x0 As Integer = Math.Max(0, dx)
            Dim x1 As Integer = Math.Min(width, width + dx)
            If x1 > x0 Then Array.Copy(src, ((y - dy) * width + x0 - dx) * 3, dst, (y * width + x0) * 3, (x1 - x0) * 3)
        Next
        Return dst
    End Function

    ''' <summary>
    ''' Coincidence combo index to the share of agreement a place needs: 0 is 90 %, each further
    ''' item 10 % less, down to 10 % for item 8.
    ''' </summary>
    Private Function CoincidenceRate(ByVal index As Integer) As Double
        If index < 0 Then index = 0
        Return (9 - index) / 10
    End Function

    ''' <summary>
    ''' Fineness combo index to the divisions of the template's shorter side that set the search
    ''' step: 10, 20, 30, 40 and 50.
    ''' </summary>
    Private Function SearchDivisions(ByVal index As Integer) As Integer
        If index < 0 Then index = 0
        Return (index + 1) * 10
    End Function

    ''' <summary>
    ''' Accuracy combo index to the divisions of the template's shorter side that set the sample
    ''' step inside the template: 5, 10, 15 and so on up to 45.
    ''' </summary>
    Private Function SampleDivisions(ByVal index As Integer) As Integer
        If index < 0 Then index = 0
        Return (index + 1) * 5
    End Function

End Class
