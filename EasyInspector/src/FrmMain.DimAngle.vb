' Measures one inspection frame of a 24-bit image and writes the outcome into that frame's
' KensaResult. MeasureFrame cuts the frame rectangle out of the aligned image as grayscale and
' runs one detector per configured edge. It then maps the detected points onto the six Values
' slots. Each branch is chosen from a single character of the item name, so the detection loop,
' the result mapping and the guide drawing must all read that name the same way. Cross-point and
' difference items read other frames' stored results. The values are then sign-flipped if set,
' wiped on detection failure, judged against ranges and shown if this is the selected frame.
Imports System.Drawing.Imaging
Imports System.Net.Sockets
Imports System.Runtime.InteropServices


Imports Bonetwrap
Imports Bonetwrap.FilterSearch
Imports Bonetwrap.ImageIdentifier

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Inspection"

    ''' <summary>
    ''' Returns 0 on its only path. The real outputs are
    ''' InspectionEngine.InspectionResults(frameIndex), the overlay written into outputImage, and
    ''' ngCount. ngCount is only ever incremented, so one counter can be passed through a loop over
    ''' frames. outputImage must be a 24-bit buffer of imageWidth*imageHeight*3 bytes, because
    ''' points and the redrawn bitmap are written into it with that layout.
    ''' </summary>
    Private Function MeasureFrame(ByVal frameIndex As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer, ByVal reserved3 As Integer, ByRef ngCount As Integer, ByRef outputImage() As Byte, ByRef sourceBytes() As Byte, ByRef alignedBytes() As Byte, ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal sourceBitmap As Bitmap, ByRef alignedBitmap As Bitmap, ByVal copyToOutput As Boolean) As Integer

        ' Set when any detector returns -1. The method still runs to the end so the overlay gets
        ' drawn; near the end this flag wipes Values 0 to 2 and forces NG.
        Dim measureError As Boolean = False

        '判定器用素材作成
        Dim workImage() As Byte = SelectAlignedImage(frameIndex, sourceBytes, alignedBytes, imageWidth, imageHeight, sourceBitmap, alignedBitmap)
        ' With copyToOutput False, outputImage keeps its previous content and the overlay is
        ' painted on top of it instead of on the aligned image.
        If copyToOutput Then Array.Copy(workImage, outputImage, outputImage.Length)

        ' Fitted line ends for each edge: rows 0 to 3 hold X1, Y1, X2, Y2 taken from lineEnds, and
        ' the column is the edge index, all in frame-local coordinates.
        Dim edgeLines(3, 3) As Double
        ' Representative point for each edge in frame-local coordinates, row 0 for X and row 1 for
        ' Y; later steps add waku_left and waku_top to get image coordinates.
        Dim edgePoints(1, 3) As Double
        ' Angles come only from FitEdgeLine and positions only from DetectEdgeAlongAxis; -1 from
        ' either marks a failed detection.
        Dim edgeAngles(1) As Double
        Dim edgePositions(3) As Double

        ' Read into B, G, R order because each pixel of the 24-bit buffer is stored as blue,
        ' green, red bytes.
        Dim ngB As Byte = My.Forms.FrmSettings.Pic_NGColor.BackColor.B
        Dim ngG As Byte = My.Forms.FrmSettings.Pic_NGColor.BackColor.G
        Dim ngR As Byte = My.Forms.FrmSettings.Pic_NGColor.BackColor.R

        ' The frame bounds are inclusive at both ends, so left 100 and right 199 give a frame 100
        ' pixels wide.
        Dim waku_left As Integer = InspectionEngine.InspectionParamsList(frameIndex).waku_left
        Dim waku_right As Integer = InspectionEngine.InspectionParamsList(frameIndex).waku_right
        Dim waku_top As Integer = InspectionEngine.InspectionParamsList(frameIndex).waku_top
        Dim waku_bottom As Integer = InspectionEngine.InspectionParamsList(frameIndex).waku_bottom

        Dim frameWidth As Integer = waku_right - waku_left + 1
        Dim frameHeight As Integer = waku_bottom - waku_top + 1

        ' Frame-local grayscale copy, row-major with stride frameWidth; this is the only image the
        ' detectors receive.
        Dim grayImage((frameWidth * frameHeight) - 1) As Byte
        Dim pixelIndex As Integer
        Dim col, row As Integer
        For row = waku_top To waku_bottom
            For col = waku_left To waku_right
                ' Rows are packed at imageWidth*3 bytes with no padding. With imageWidth 640, row
                ' 10 and col 5, the pixel starts at (6400+5)*3 = 19215.
                pixelIndex = (row * imageWidth + col) * 3
                ' CInt on the first byte makes the sum an Integer, so it can reach 765 without
                ' Byte overflow. The / gives a Double that CByte rounds: 10+11+11 = 32 gives
                ' 10.67, stored as 11.
                grayImage(((row - waku_top) * frameWidth) + (col - waku_left)) = CByte((CInt(workImage(pixelIndex)) + workImage(pixelIndex + 1) + workImage(pixelIndex + 2)) / 3)
            Next
        Next

        '-------------------------------------------------------------------------------------------------------
        'エッジ粗検査
        '-------------------------------------------------------------------------------------------------------

        '検査部数、左/右/上/下、ライン/ブロブ、白→黒/黒→白　設定
        Dim edgeIndex, lastEdge As Integer
        ' direction is 0, 1, 2, 3 for the fourth-character letters l, r, t, b; polarity is 0 for a
        ' fifth character of b and 1 otherwise.
        Dim direction, polarity As Integer
        Dim i As Integer
        ' These outputs are passed ByRef to every detector and reused across edges, so anything a
        ' detector leaves unassigned keeps the previous edge's value.
        Dim detectedPoints(0) As Point
        Dim pointTypes(0) As Integer
        Dim lineEnds(1) As Point
        Dim edgePoint As Point
        Dim radius As Double

        ' The fourth character sets the edge count: h and v give two (lastEdge 1), a gives four
        ' (lastEdge 3), anything else one. The name needs at least five characters, since the loop
        ' also reads the fifth, or Substring throws.
        Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(3, 1)
            Case "h", "v"
                lastEdge = 1
            Case "a"
                lastEdge = 3
            Case Else
                lastEdge = 0
        End Select

        ' Keeps each edge's points and types for blob items, because detectedPoints is overwritten
        ' by the next edge.
        Dim blobPoints(3)() As Point
        Dim blobTypes(3)() As Integer

        For edgeIndex = 0 To lastEdge

            ' For h and v the two passes use opposite sides (l then r, or t then b), and for a the
            ' four passes go l, r, t, b. Blob handling relies on this when it pairs edges 0/1 for
            ' X and 2/3 for Y.
            Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(3, 1)
                Case "t"
                    direction = 2
                Case "b"
                    direction = 3
                Case "v"
                    If edgeIndex = 0 Then direction = 2 Else direction = 3
                Case "l"
                    direction = 0
                Case "r"
                    direction = 1
                Case "h"
                    If edgeIndex = 0 Then direction = 0 Else direction = 1
                Case "a"
                    If edgeIndex = 0 Then direction = 0
                    If edgeIndex = 1 Then direction = 1
                    If edgeIndex = 2 Then direction = 2
                    If edgeIndex = 3 Then direction = 3
            End Select

            If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(4, 1) = "b" Then
                polarity = 0
            Else
                polarity = 1
            End If

            ' Each combo item's text must begin with its number. The first three characters become
            ' the sensitivity byte, and a value above 255 throws; the first two characters of the
            ' sharpness item become the sharpness.
            Dim edgeSensitivity As Byte = CByte(Strings.Left(da_cboEdgeKando.Items(InspectionEngine.InspectionParamsList(frameIndex).da_cbo_edgekando).ToString, 3))
            Dim edgeSharpness As Integer = CInt(Strings.Left(da_cboEdgeSurudosa.Items(InspectionEngine.InspectionParamsList(frameIndex).da_cbo_edgesurudosa).ToString, 2))

            ' The first item-name character picks the detector: p decides by the third character,
            ' a always fits a line in mode 1, c detects along the axis and keeps the points, and r
            ' searches for a circle.
            Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(0, 1)

                Case "p"

                    ' For p items the third character selects DetectEdgeAlongAxis mode 0 (f) or
                    ' mode 1 (b), or FitEdgeLine mode 0 (a), which yields an angle instead of a
                    ' position.
                    Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(2, 1)
                        Case "f"
                            edgePositions(edgeIndex) = DetectEdgeAlongAxis(0, grayImage, frameWidth, frameHeight, direction, edgeSensitivity, edgeSharpness, polarity, detectedPoints, pointTypes, lineEnds, edgePoint, frameIndex)
                            ' A -1 result only sets the flag; the loop still runs the remaining
                            ' edges.
                            If edgePositions(edgeIndex) = -1 Then measureError = True
                        Case "b"
                            edgePositions(edgeIndex) = DetectEdgeAlongAxis(1, grayImage, frameWidth, frameHeight, direction, edgeSensitivity, edgeSharpness, polarity, detectedPoints, pointTypes, lineEnds, edgePoint, frameIndex)
                            If edgePositions(edgeIndex) = -1 Then measureError = True
                        Case "a"
                            edgeAngles(edgeIndex) = FitEdgeLine(0, grayImage, frameWidth, frameHeight, direction, edgeSensitivity, edgeSharpness, polarity, detectedPoints, lineEnds, edgePoint, frameIndex)
                            If edgeAngles(edgeIndex) = -1 Then measureError = True
                    End Select

                    '-------------------------------------------------------------------------------------------------------
                    'エッジ精検査
                    '-------------------------------------------------------------------------------------------------------

                Case "a"
                    edgeAngles(edgeIndex) = FitEdgeLine(1, grayImage, frameWidth, frameHeight, direction, edgeSensitivity, edgeSharpness, polarity, detectedPoints, lineEnds, edgePoint, frameIndex)
                    If edgeAngles(edgeIndex) = -1 Then measureError = True

                    '-------------------------------------------------------------------------------------------------------
                    'ブロブ粗検査
                    '-------------------------------------------------------------------------------------------------------

                Case "c"
                    edgePositions(edgeIndex) = DetectEdgeAlongAxis(0, grayImage, frameWidth, frameHeight, direction, edgeSensitivity, edgeSharpness, polarity, detectedPoints, pointTypes, lineEnds, edgePoint, frameIndex)
                    If edgePositions(edgeIndex) = -1 Then measureError = True
                    ' The per-edge arrays are resized to the current point count. Types are copied
                    ' using the points' length, so pointTypes must be at least that long.
                    ReDim blobPoints(edgeIndex)(detectedPoints.Length - 1), blobTypes(edgeIndex)(detectedPoints.Length - 1)
                    Array.Copy(detectedPoints, blobPoints(edgeIndex), detectedPoints.Length)
                    Array.Copy(pointTypes, blobTypes(edgeIndex), detectedPoints.Length)

                    '-------------------------------------------------------------------------------------------------------
                    'ブロブ精検査
                    '-------------------------------------------------------------------------------------------------------

                Case "r"
                    ' Only the radius is returned; the centre is read from edgePoint below, and -1
                    ' marks failure.
                    radius = DetectDominantCircle(grayImage, frameWidth, frameHeight, edgeSensitivity, edgeSharpness, detectedPoints, edgePoint, frameIndex)
                    If radius = -1 Then measureError = True

            End Select

            '検査位置保存
            For i = 0 To 1
                ' Line ends and the edge point are stored even after a failure, so guide drawing
                ' uses whatever the detector left in them.
                edgeLines(i * 2, edgeIndex) = lineEnds(i).X
                edgeLines((i * 2) + 1, edgeIndex) = lineEnds(i).Y
            Next
            edgePoints(0, edgeIndex) = edgePoint.X
            edgePoints(1, edgeIndex) = edgePoint.Y

            'フレームを描画
            If detectedPoints.Length <> pointTypes.Length Then
                'ラインに用いるエッジ検出の場合
                For i = 0 To UBound(detectedPoints) - 1
                    ' Point and type arrays of unequal length are treated as a line-fit result,
                    ' and every point is painted in the NG colour. Negative coordinates mark
                    ' points that were not found and are skipped. Adding the frame origin maps
                    ' frame-local points back into the full image.
                    If detectedPoints(i).X >= 0 And detectedPoints(i).Y >= 0 Then
                        pixelIndex = ((waku_top + detectedPoints(i).Y) * imageWidth + (waku_left + detectedPoints(i).X)) * 3
                        outputImage(pixelIndex) = ngB
                        outputImage(pixelIndex + 1) = ngG
                        outputImage(pixelIndex + 2) = ngR
                    End If
                Next
            Else
                For i = 0 To UBound(detectedPoints) - 1
                    If detectedPoints(i).X >= 0 And detectedPoints(i).Y >= 0 Then
                        'ブロブ検査の場合
                        pixelIndex = ((waku_top + detectedPoints(i).Y) * imageWidth + (waku_left + detectedPoints(i).X)) * 3
                        ' Type 0 blob points get the NG colour, and any other type gets the same
                        ' three channel values in rotated order, so the two kinds look different
                        ' on screen.
                        If pointTypes(i) = 0 Then
                            outputImage(pixelIndex) = ngB
                            outputImage(pixelIndex + 1) = ngG
                            outputImage(pixelIndex + 2) = ngR
                        Else
                            outputImage(pixelIndex) = ngG
                            outputImage(pixelIndex + 1) = ngR
                            outputImage(pixelIndex + 2) = ngB
                        End If
                    End If
                Next
            End If

        Next

        'InspectionResults(frameIndex)のジャッジ以外のデータを格納
        If IsNothing(InspectionEngine.InspectionResults(frameIndex)) Then InspectionEngine.InspectionResults(frameIndex) = New KensaResult
        ' Values layout used from here on: 0 and 1 are calibrated X and Y results, 2 is the judged
        ' angle or difference, 3 and 4 the point in image coordinates, 5 the line angle. -99999
        ' marks a value that does not apply or was not measured, and later steps test for it.
        Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(0, 1)
            Case "a"
                ' One edge: the fitted angle goes into both 5 and 2, and the edge point is shifted
                ' into image coordinates.
                If lastEdge = 0 Then
                    'エッジ角度
                    InspectionEngine.InspectionResults(frameIndex).Values(5) = edgeAngles(0)
                    InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + CSng(edgePoints(0, 0))
                    InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + CSng(edgePoints(1, 0))
                    InspectionEngine.InspectionResults(frameIndex).Values(2) = edgeAngles(0)
                    InspectionEngine.InspectionResults(frameIndex).Values(0) = -99999
                    InspectionEngine.InspectionResults(frameIndex).Values(1) = -99999
                Else
                    'エッジ段差
                    InspectionEngine.InspectionResults(frameIndex).Values(5) = (edgeAngles(0) + edgeAngles(1)) / 2
                    'エッジの真の縦/横での角度計算が必要な場合(da_itemname.Substring(3, 1) = v)は
                    If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(3, 1) = "v" Then
                        'エッジ角度が45-135度なら
                        If InspectionEngine.InspectionResults(frameIndex).Values(5) > 45 And InspectionEngine.InspectionResults(frameIndex).Values(5) < 135 Then
                            'エッジ角度に90加算
                            InspectionEngine.InspectionResults(frameIndex).Values(5) += 90
                            'エッジ角度が180であればマイナス180
                            If InspectionEngine.InspectionResults(frameIndex).Values(5) >= 180 Then InspectionEngine.InspectionResults(frameIndex).Values(5) -= 180
                        End If
                    End If
                    '計算幅ありの場合は
                    If InspectionEngine.InspectionParamsList(frameIndex).da_rdo_calcwidth = True Then
                        'エッジ幅に角度差を出力
                        InspectionEngine.InspectionResults(frameIndex).Values(2) = System.Math.Abs(edgeAngles(1) - edgeAngles(0))
                    Else
                        'エッジ幅に角度を出力
                        InspectionEngine.InspectionResults(frameIndex).Values(2) = InspectionEngine.InspectionResults(frameIndex).Values(5)
                    End If
                    ' Two edges: the point is the midpoint of both edge points. For v items, a
                    ' mean angle strictly between 45 and 135 gets 90 added, minus 180 once it
                    ' reaches 180, so 100 becomes 10 and 90 becomes 0. With calcwidth, Values(2)
                    ' is the absolute angle difference, e.g. 3 and 5 give 2.
                    InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + (edgePoints(0, 0) + edgePoints(0, 1)) / 2
                    InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + (edgePoints(1, 0) + edgePoints(1, 1)) / 2
                    InspectionEngine.InspectionResults(frameIndex).Values(0) = -99999
                    InspectionEngine.InspectionResults(frameIndex).Values(1) = -99999
                End If
            Case "p"
                Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(1, 1)
                    Case "x"
                        ' One edge: the X result is the edge point's image X times da_lencalib.
                        ' The angle is the fitted one when the third character is a and a fixed 90
                        ' otherwise; the cross-point step uses it as this frame's line direction.
                        If lastEdge = 0 Then
                            'X角度
                            If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(2, 1) = "a" Then
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = edgeAngles(0)
                            Else
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = 90
                            End If
                            'X座標
                            InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + edgePoints(0, 0)
                            InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + edgePoints(1, 0)
                            InspectionEngine.InspectionResults(frameIndex).Values(0) = InspectionEngine.InspectionResults(frameIndex).Values(3) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                            'その他は-99999埋め
                            InspectionEngine.InspectionResults(frameIndex).Values(1) = -99999
                            InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
                        Else
                            'X座標
                            If InspectionEngine.InspectionParamsList(frameIndex).da_rdo_calcwidth = True Then
                                ' With calcwidth, the X result is the distance from edge 0's point
                                ' to edge 1's fitted line (edgeLines column 1), scaled by
                                ' da_lencalib. Otherwise it is the midpoint X of both edge points
                                ' in image coordinates, scaled the same way.
                                InspectionEngine.InspectionResults(frameIndex).Values(0) = ComputePointToLineDistance(edgePoints(0, 0), edgePoints(1, 0), edgeLines(0, 1), edgeLines(1, 1), edgeLines(2, 1), edgeLines(3, 1)) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                            Else
                                InspectionEngine.InspectionResults(frameIndex).Values(0) = (waku_left + (edgePoints(0, 0) + edgePoints(0, 1)) / 2) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                            End If
                            'X角度
                            If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(2, 1) = "a" Then
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = (edgeAngles(0) + edgeAngles(1)) / 2
                            Else
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = 90
                            End If
                            'Y座標 X角度計算のために取得
                            InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + (edgePoints(0, 0) + edgePoints(0, 1)) / 2
                            InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + (edgePoints(1, 0) + edgePoints(1, 1)) / 2
                            'その他は-99999埋め
                            InspectionEngine.InspectionResults(frameIndex).Values(1) = -99999
                            InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
                        End If
                    Case "y"
                        ' Same as the X case but for Y: the default angle is 0 and the result
                        ' comes from the edge point's image Y.
                        If lastEdge = 0 Then
                            'Y角度
                            If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(2, 1) = "a" Then
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = edgeAngles(0)
                            Else
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = 0
                            End If
                            'Y座標
                            InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + edgePoints(0, 0)
                            InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + edgePoints(1, 0)
                            InspectionEngine.InspectionResults(frameIndex).Values(0) = -99999
                            InspectionEngine.InspectionResults(frameIndex).Values(1) = (waku_top + edgePoints(1, 0)) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                            InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
                        Else
                            'Y座標
                            If InspectionEngine.InspectionParamsList(frameIndex).da_rdo_calcwidth = True Then
                                ' With calcwidth, the same point-to-line distance as for X;
                                ' otherwise the midpoint Y of the two edge points in image
                                ' coordinates, times da_lencalib.
                                InspectionEngine.InspectionResults(frameIndex).Values(1) = ComputePointToLineDistance(edgePoints(0, 0), edgePoints(1, 0), edgeLines(0, 1), edgeLines(1, 1), edgeLines(2, 1), edgeLines(3, 1)) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                            Else
                                InspectionEngine.InspectionResults(frameIndex).Values(1) = (waku_top + (edgePoints(1, 0) + edgePoints(1, 1)) / 2) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                            End If
                            'Y角度
                            If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(2, 1) = "a" Then
                                'Y角度
                                Dim yAngle As Double = (edgeAngles(0) + edgeAngles(1)) / 2
                                'エッジ角度が45-135度なら
                                If yAngle > 45 And yAngle < 135 Then
                                    'エッジ角度に90加算
                                    yAngle += 90
                                    'エッジ角度が180であればマイナス180
                                    If yAngle >= 180 Then yAngle -= 180
                                End If
                                ' Same 45 to 135 correction as for angle items: a mean of 120
                                ' becomes 210 and then 30, while 40 stays 40.
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = yAngle
                            Else
                                InspectionEngine.InspectionResults(frameIndex).Values(5) = 0
                            End If
                            'X座標 Y角度計算のために取得
                            InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + (edgePoints(0, 0) + edgePoints(0, 1)) / 2
                            InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + (edgePoints(1, 0) + edgePoints(1, 1)) / 2
                            'その他は-99999埋め
                            InspectionEngine.InspectionResults(frameIndex).Values(0) = -99999
                            InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
                        End If
                End Select
            ' Blob: edges 0 and 1 give the X extent and edges 2 and 3 the Y extent. Values(5)
            ' holds the mean of the two extents times da_lencalib, so widths of 40 and 60 pixels
            ' give 50 before scaling.
            Case "c"
                'ブロブ計算(先頭と末尾の座標は同じ幅をもつので)
                InspectionEngine.InspectionResults(frameIndex).Values(5) = ((edgePoints(0, 1) - edgePoints(0, 0) + (edgePoints(1, 3) - edgePoints(1, 2))) / 2) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib

                ' Receive point and type arrays back from ComputeFilteredMean, index 0 from the X
                ' call and index 1 from the Y call, for painting below.
                Dim filteredPoints(1)() As Point
                Dim filteredTypes(1)() As Integer
                Dim axis As Integer

                'X座標計算
                InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + CSng(ComputeFilteredMean(3, CInt(edgePoints(1, 2)), CInt(edgePoints(1, 3)), blobPoints(0), blobTypes(0), blobPoints(1), blobTypes(1), filteredPoints(0), filteredTypes(0)))
                'Y座標計算
                InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + CSng(ComputeFilteredMean(4, CInt(edgePoints(0, 0)), CInt(edgePoints(0, 1)), blobPoints(2), blobTypes(2), blobPoints(3), blobTypes(3), filteredPoints(1), filteredTypes(1)))

                ' The X centre came from the left and right blob points, with the Y extent of
                ' edges 2 and 3 passed as bounds. The Y centre came from the top and bottom
                ' points, with the X extent of edges 0 and 1. Each returned point is painted in a
                ' channel order chosen by its type 0 to 3; other types stay unpainted.
                For axis = 0 To 1
                    For i = 0 To UBound(filteredPoints(axis))
                        If filteredPoints(axis)(i).X >= 0 And filteredPoints(axis)(i).Y >= 0 Then
                            pixelIndex = ((waku_top + filteredPoints(axis)(i).Y) * imageWidth + (waku_left + filteredPoints(axis)(i).X)) * 3
                            If filteredTypes(axis)(i) = 0 Then
                                outputImage(pixelIndex) = ngB
                                outputImage(pixelIndex + 1) = ngG
                                outputImage(pixelIndex + 2) = ngR
                            ElseIf filteredTypes(axis)(i) = 1 Then
                                outputImage(pixelIndex) = ngR
                                outputImage(pixelIndex + 1) = ngG
                                outputImage(pixelIndex + 2) = ngB
                            ElseIf filteredTypes(axis)(i) = 2 Then
                                outputImage(pixelIndex) = ngR
                                outputImage(pixelIndex + 1) = ngB
                                outputImage(pixelIndex + 2) = ngG
                            ElseIf filteredTypes(axis)(i) = 3 Then
                                outputImage(pixelIndex) = ngG
                                outputImage(pixelIndex + 1) = ngR
                                outputImage(pixelIndex + 2) = ngB
                            End If
                        End If
                    Next
                Next

                ' Edges 0 and 1 get the centre Y and edges 2 and 3 the centre X, so the guide
                ' markers drawn later sit on the centre cross. The extents used below are
                ' unaffected, because only the other coordinate is overwritten.
                edgePoints(1, 0) = InspectionEngine.InspectionResults(frameIndex).Values(4) - waku_top
                edgePoints(1, 1) = InspectionEngine.InspectionResults(frameIndex).Values(4) - waku_top
                edgePoints(0, 2) = InspectionEngine.InspectionResults(frameIndex).Values(3) - waku_left
                edgePoints(0, 3) = InspectionEngine.InspectionResults(frameIndex).Values(3) - waku_left

                ' calcwidth reports the blob's X and Y extents times da_lencalib; otherwise the
                ' centre in image coordinates times da_lencalib.
                If InspectionEngine.InspectionParamsList(frameIndex).da_rdo_calcwidth = True Then
                    'X幅Y幅計算
                    InspectionEngine.InspectionResults(frameIndex).Values(0) = (edgePoints(0, 1) - edgePoints(0, 0)) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                    InspectionEngine.InspectionResults(frameIndex).Values(1) = (edgePoints(1, 3) - edgePoints(1, 2)) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                    InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
                Else
                    'X座標Y座標計算
                    InspectionEngine.InspectionResults(frameIndex).Values(0) = InspectionEngine.InspectionResults(frameIndex).Values(3) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                    InspectionEngine.InspectionResults(frameIndex).Values(1) = InspectionEngine.InspectionResults(frameIndex).Values(4) * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                    InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
                End If
            ' Circle: Values(0) holds the calibrated radius and the centre goes to 3 and 4;
            ' Values(2) is not assigned in this case.
            Case "r"
                InspectionEngine.InspectionResults(frameIndex).Values(5) = -99999
                InspectionEngine.InspectionResults(frameIndex).Values(3) = waku_left + edgePoints(0, 0)
                InspectionEngine.InspectionResults(frameIndex).Values(4) = waku_top + edgePoints(1, 0)
                InspectionEngine.InspectionResults(frameIndex).Values(0) = radius * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
                InspectionEngine.InspectionResults(frameIndex).Values(1) = -99999
        End Select

        ' Wraps the painted bytes in a 24-bit Bitmap so GDI+ can draw ellipses and lines; the
        ' result is copied back into outputImage further down.
        Dim overlayBitmap As Bitmap = ImageProcessor.CreateBitmapFromBytes(outputImage, imageWidth, imageHeight, PixelFormat.Format24bppRgb)

        '交点検査
        If InspectionEngine.InspectionParamsList(frameIndex).da_chk_calccross Then

            ' da_nud_crossline is 1-based, hence the -1. The other frame's stored result is read
            ' as it is, so it reflects whatever that frame last measured.
            Dim crossFrame As Integer = InspectionEngine.InspectionParamsList(frameIndex).da_nud_crossline - 1

            ' Missing data only raises a red status message; the intersection is still computed
            ' and measureError is not set.
            If InspectionEngine.InspectionResults(crossFrame).Values(5) = -99999 Or InspectionEngine.InspectionResults(crossFrame).Values(3) = -99999 Or InspectionEngine.InspectionResults(crossFrame).Values(4) = -99999 Then
                Me.SetLblStatus("Frame " & (frameIndex + 1).ToString & ": Line not detected at frame " & (crossFrame + 1).ToString, Color.Red)
            End If

            ' Each line is given as a point (Values 3 and 4) plus an angle (Values 5); the
            ' returned crossing is in image coordinates.
            Dim crossPoint As PointF = ComputeLineIntersection(InspectionEngine.InspectionResults(frameIndex).Values(3), InspectionEngine.InspectionResults(frameIndex).Values(4), InspectionEngine.InspectionResults(frameIndex).Values(5), InspectionEngine.InspectionResults(crossFrame).Values(3), InspectionEngine.InspectionResults(crossFrame).Values(4), InspectionEngine.InspectionResults(crossFrame).Values(5))

            If My.Forms.FrmSettings.da_chkDispLine.Checked = True Then
                'フレームを描画
                Dim crossGraphics As Graphics = System.Drawing.Graphics.FromImage(overlayBitmap)
                Dim crossPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(CType(My.Forms.FrmSettings.pctWakuColor_Others.BackColor.R, Integer), CType(My.Forms.FrmSettings.pctWakuColor_Others.BackColor.G, Integer), CType(My.Forms.FrmSettings.pctWakuColor_Others.BackColor.B, Integer)), 1.0!)
                ' A 15-pixel circle offset by 7 centres the mark on the crossing pixel.
                crossGraphics.DrawEllipse(crossPen, CInt(crossPoint.X) - 7, CInt(crossPoint.Y) - 7, 15, 15)
                crossPen.Dispose()
                crossGraphics.Dispose()
            End If

            ' The crossing replaces the position results, scaled by this frame's da_lencalib, so
            ' the calcwidth or midpoint results computed above are dropped.
            InspectionEngine.InspectionResults(frameIndex).Values(0) = crossPoint.X * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib
            InspectionEngine.InspectionResults(frameIndex).Values(1) = crossPoint.Y * InspectionEngine.InspectionParamsList(frameIndex).da_lencalib

        End If

        '差分検査
        If InspectionEngine.InspectionParamsList(frameIndex).da_chk_calcdiff Then
            ' Same 1-based numbering as the cross frame. The angle difference needs the other
            ' frame to be an a item. X and Y are subtracted only when neither side holds -99999,
            ' so a sentinel never becomes a number.
            Dim minusFrame As Integer = InspectionEngine.InspectionParamsList(frameIndex).da_nud_minus - 1
            If InspectionEngine.InspectionParamsList(minusFrame).da_itemname.Substring(0, 1) <> "a" Then
                If InspectionEngine.InspectionParamsList(frameIndex).da_chk_jud_a Then
                    Me.SetLblStatus("Frame " & (frameIndex + 1).ToString & ": Angle not measured at frame " & (minusFrame + 1).ToString, Color.Red)
                End If
            Else
                ' Replaces this frame's judged value with its line angle minus the other frame's,
                ' e.g. 12.5 and 10.0 give 2.5.
                InspectionEngine.InspectionResults(frameIndex).Values(2) = InspectionEngine.InspectionResults(frameIndex).Values(5) - InspectionEngine.InspectionResults(minusFrame).Values(5)
            End If
            If InspectionEngine.InspectionResults(minusFrame).Values(0) = -99999 Then
                If InspectionEngine.InspectionParamsList(frameIndex).da_chk_jud_x Then
                    Me.SetLblStatus("Frame " & (frameIndex + 1).ToString & ": X position not measured at frame " & (minusFrame + 1).ToString, Color.Red)
                End If
            ElseIf InspectionEngine.InspectionResults(frameIndex).Values(0) <> -99999 Then
                ' Both operands are already calibrated, so the difference is only a distance when
                ' both frames use the same da_lencalib.
                InspectionEngine.InspectionResults(frameIndex).Values(0) = InspectionEngine.InspectionResults(frameIndex).Values(0) - InspectionEngine.InspectionResults(minusFrame).Values(0)
            End If
            If InspectionEngine.InspectionResults(minusFrame).Values(1) = -99999 Then
                If InspectionEngine.InspectionParamsList(frameIndex).da_chk_jud_y Then
                    Me.SetLblStatus("Frame " & (frameIndex + 1).ToString & ": Y position not measured at frame " & (minusFrame + 1).ToString, Color.Red)
                End If
            ElseIf InspectionEngine.InspectionResults(frameIndex).Values(1) <> -99999 Then
                InspectionEngine.InspectionResults(frameIndex).Values(1) = InspectionEngine.InspectionResults(frameIndex).Values(1) - InspectionEngine.InspectionResults(minusFrame).Values(1)
            End If
        End If

        '位置補正描画用ガイドライン描画
        If My.Forms.FrmSettings.da_chkDispLine.Checked = True Then
            ' Guides are drawn only when the setting is checked, in the colour picked in the
            ' settings.
            Dim guideGraphics As Graphics = System.Drawing.Graphics.FromImage(overlayBitmap)
            Dim guideColor As Color = Color.FromArgb(CType(My.Forms.FrmSettings.pctWakuColor_Others.BackColor.R, Integer), CType(My.Forms.FrmSettings.pctWakuColor_Others.BackColor.G, Integer), CType(My.Forms.FrmSettings.pctWakuColor_Others.BackColor.B, Integer))
            Dim guidePen As System.Drawing.Pen = New System.Drawing.Pen(guideColor, 1.0!)
            ' For circles the pen draws the circle solid, then switches to dash-dot for a centre
            ' cross spanning the frame.
            If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(0, 1) = "r" Then
                guideGraphics.DrawEllipse(guidePen, CInt(InspectionEngine.InspectionResults(frameIndex).Values(3)) - CInt(radius), CInt(InspectionEngine.InspectionResults(frameIndex).Values(4)) - CInt(radius), CInt(radius * 2), CInt(radius * 2))
                guidePen.DashStyle = Drawing2D.DashStyle.DashDot
                guideGraphics.DrawLine(guidePen, waku_left, CInt(InspectionEngine.InspectionResults(frameIndex).Values(4)), waku_left + frameWidth, CInt(InspectionEngine.InspectionResults(frameIndex).Values(4)))
                guideGraphics.DrawLine(guidePen, CInt(InspectionEngine.InspectionResults(frameIndex).Values(3)), waku_top, CInt(InspectionEngine.InspectionResults(frameIndex).Values(3)), waku_top + frameHeight)
            Else
                Dim markRect As Rectangle
                For edgeIndex = 0 To lastEdge
                    ' Draws each edge's fitted line and a 7-pixel circle around its point, offset
                    ' by 3 to centre it; for blob items these points were moved onto the centre
                    ' lines above.
                    guideGraphics.DrawLine(guidePen, waku_left + CType(edgeLines(0, edgeIndex), Integer), waku_top + CType(edgeLines(1, edgeIndex), Integer), waku_left + CType(edgeLines(2, edgeIndex), Integer), waku_top + CType(edgeLines(3, edgeIndex), Integer))
                    markRect.X = waku_left + CType(edgePoints(0, edgeIndex), Integer) - 3
                    markRect.Y = waku_top + CType(edgePoints(1, edgeIndex), Integer) - 3
                    markRect.Width = 7
                    markRect.Height = 7
                    guideGraphics.DrawEllipse(guidePen, markRect)
                Next
                ' With two edges and calccenter, a dash-dot line through the reported point at the
                ' reported angle is clipped to the frame rectangle before drawing.
                If lastEdge = 1 And InspectionEngine.InspectionParamsList(frameIndex).da_rdo_calccenter Then
                    guidePen.DashStyle = Drawing2D.DashStyle.DashDot
                    Dim lineX1, lineY1, lineX2, lineY2 As Integer
                    ClipLineToBounds(CInt(InspectionEngine.InspectionResults(frameIndex).Values(3)), CInt(InspectionEngine.InspectionResults(frameIndex).Values(4)), InspectionEngine.InspectionResults(frameIndex).Values(5), waku_left, waku_right, waku_top, waku_bottom, lineX1, lineY1, lineX2, lineY2)
                    guideGraphics.DrawLine(guidePen, lineX1, lineY1, lineX2, lineY2)
                End If
                If InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(0, 1) = "c" Then
                    ' The blob outline is the ellipse bounded by the four extents. Its cross runs
                    ' through the extent midpoints, which can differ from the filtered-mean centre
                    ' held in Values 3 and 4.
                    guideGraphics.DrawEllipse(guidePen, waku_left + CType(edgePoints(0, 0), Integer), waku_top + CType(edgePoints(1, 2), Integer), CType(edgePoints(0, 1) - edgePoints(0, 0), Integer), CType(edgePoints(1, 3) - edgePoints(1, 2), Integer))
                    guideGraphics.DrawLine(guidePen, waku_left, waku_top + CType((edgePoints(1, 2) + edgePoints(1, 3)) / 2, Integer), waku_left + frameWidth, waku_top + CType((edgePoints(1, 2) + edgePoints(1, 3)) / 2, Integer))
                    guideGraphics.DrawLine(guidePen, waku_left + CType((edgePoints(0, 0) + edgePoints(0, 1)) / 2, Integer), waku_top, waku_left + CType((edgePoints(0, 0) + edgePoints(0, 1)) / 2, Integer), waku_top + frameHeight)
                End If
            End If
            guidePen.Dispose()
            guideGraphics.Dispose()
        End If

        '描画完了
        ImageProcessor.CopyBitmap24ToByteArray(overlayBitmap, outputImage)
        ' The bitmap is disposed only after its pixels have been copied back into outputImage,
        ' which is what the caller receives.
        overlayBitmap.Dispose()

        '正負判定反転ONならば座標符号反転
        If InspectionEngine.InspectionParamsList(frameIndex).da_chk_seifuhanten Then
            ' The sentinel test keeps -99999 from turning into 99999, which the judging below
            ' would treat as a real value.
            If InspectionEngine.InspectionResults(frameIndex).Values(0) <> -99999 Then InspectionEngine.InspectionResults(frameIndex).Values(0) *= -1
            If InspectionEngine.InspectionResults(frameIndex).Values(1) <> -99999 Then InspectionEngine.InspectionResults(frameIndex).Values(1) *= -1
            If InspectionEngine.InspectionResults(frameIndex).Values(2) <> -99999 Then InspectionEngine.InspectionResults(frameIndex).Values(2) *= -1
        End If

        '計測エラーならば強制不良扱いのためその他全てを-99999埋め
        If measureError Then
            ' Runs after the cross, difference and sign steps, so nothing derived from a failed
            ' detection survives; Values 3 to 5 are kept for display.
            InspectionEngine.InspectionResults(frameIndex).Values(0) = -99999
            InspectionEngine.InspectionResults(frameIndex).Values(1) = -99999
            InspectionEngine.InspectionResults(frameIndex).Values(2) = -99999
        End If

        'ジャッジ
        Dim isNg As Boolean = False
        Dim inRange As Boolean
        ' Each enabled axis is checked against an inclusive range parsed from text, and
        ' non-numeric text throws. With the outrange flag the test inverts, so a value inside the
        ' range is NG. For a range of 1.0 to 2.0, a value of 2.0 is in range: OK normally, NG with
        ' outrange set.
        If InspectionEngine.InspectionParamsList(frameIndex).da_chk_jud_x Then
            If InspectionEngine.InspectionResults(frameIndex).Values(0) >= CSng(InspectionEngine.InspectionParamsList(frameIndex).da_txt_range_xl) And _
                InspectionEngine.InspectionResults(frameIndex).Values(0) <= CSng(InspectionEngine.InspectionParamsList(frameIndex).da_txt_range_xh) Then
                inRange = True
            Else
                inRange = False
            End If
            If Not InspectionEngine.InspectionParamsList(frameIndex).da_chk_outrange_x Then
                If Not inRange Then
                    isNg = True
                End If
            Else
                If inRange Then
                    isNg = True
                End If
            End If
        End If
        If InspectionEngine.InspectionParamsList(frameIndex).da_chk_jud_y Then
            If InspectionEngine.InspectionResults(frameIndex).Values(1) >= CSng(InspectionEngine.InspectionParamsList(frameIndex).da_txt_range_yl) And _
                InspectionEngine.InspectionResults(frameIndex).Values(1) <= CSng(InspectionEngine.InspectionParamsList(frameIndex).da_txt_range_yh) Then
                inRange = True
            Else
                inRange = False
            End If
            If Not InspectionEngine.InspectionParamsList(frameIndex).da_chk_outrange_y Then
                If Not inRange Then
                    isNg = True
                End If
            Else
                If inRange Then
                    isNg = True
                End If
            End If
        End If
        If InspectionEngine.InspectionParamsList(frameIndex).da_chk_jud_a Then
            If InspectionEngine.InspectionResults(frameIndex).Values(2) >= CSng(InspectionEngine.InspectionParamsList(frameIndex).da_txt_range_al) And _
                InspectionEngine.InspectionResults(frameIndex).Values(2) <= CSng(InspectionEngine.InspectionParamsList(frameIndex).da_txt_range_ah) Then
                inRange = True
            Else
                inRange = False
            End If
            If Not InspectionEngine.InspectionParamsList(frameIndex).da_chk_outrange_a Then
                If Not inRange Then
                    isNg = True
                End If
            Else
                If inRange Then
                    isNg = True
                End If
            End If
        End If

        ' A detection failure is NG regardless of the ranges, even when no axis is judged.
        If measureError Then isNg = True

        If isNg Then
            ' passfail is 1 for NG and 0 for OK.
            InspectionEngine.InspectionResults(frameIndex).passfail = 1
        Else
            InspectionEngine.InspectionResults(frameIndex).passfail = 0
        End If

        ' Adds to the caller's running count instead of resetting it.
        If isNg Then ngCount += 1

        '計測ORハイライト
        If frameIndex = SelectedFrameIndex Then
            '結果表示
            Select Case InspectionEngine.InspectionParamsList(frameIndex).da_itemname.Substring(0, 1)
                ' Labels are updated only for the selected frame. The first label shows Values(2)
                ' for a items and - otherwise. The second shows (X, Y) with - for a sentinel, e.g.
                ' (1.25, -).
                Case "a"
                    da_lblResult.Text = Format(InspectionEngine.InspectionResults(frameIndex).Values(2), "0.00")
                Case Else
                    da_lblResult.Text = "-"
            End Select
            Dim resultText As String = "("
            If InspectionEngine.InspectionResults(frameIndex).Values(0) <> -99999 Then
                resultText += Format(InspectionEngine.InspectionResults(frameIndex).Values(0), "0.00")
            Else
                resultText += "-"
            End If
            resultText += ", "
            If InspectionEngine.InspectionResults(frameIndex).Values(1) <> -99999 Then
                resultText += Format(InspectionEngine.InspectionResults(frameIndex).Values(1), "0.00")
            Else
                resultText += "-"
            End If
            resultText += ")"
            da_lblResult2.Text = resultText

            UpdateRangeColors()
        End If

        Return 0

    End Function

#End Region

End Class
