' Edits three mask layers held in a 3-bytes-per-pixel buffer, where byte offsets 0, 1 and 2 of
' each pixel are masks A, B and C and 255 marks a masked pixel. DispInit copies the shared
' MaskImageBytes into a working array and an undo snapshot. DispMaskLayer draws one layer onto
' FrmMain.Pic_Mask and makes it the current layer, and StoreMaskLayer reads that picture back into
' the working array by color. Fill, dilate, clear and undo act on the current layer. OK writes the
' working array back to MaskImageBytes and rebuilds every frame's inspection mask, while Cancel
' only redraws from the shared bytes.
Option Strict On
Option Explicit On

Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports EasyInspector.InspectionEngine
Imports EasyInspector.ImageProcessor

Public Class frmMask

    ''' <summary>
    ''' Working copy of MaskImageBytes that all edits go into; it only reaches MaskImageBytes when
    ''' OK is pressed.
    ''' </summary>
    Private byteMask As Byte()
    ''' <summary>
    ''' Single-level undo snapshot; each UndoStore overwrites it, so only the last step can be
    ''' undone.
    ''' </summary>
    Private byteUndo As Byte()
    ''' <summary>
    ''' Layer channel (0 to 2) currently shown, or 3 when no mask is shown; DispMaskLayer sets it,
    ''' and most other methods index byteMask with it.
    ''' </summary>
    Private currentLayer As Integer = 3

    ''' <summary>
    ''' Must run before the form is used, since both arrays are created here with the length of
    ''' MaskImageBytes and later Array.Copy calls rely on that length.
    ''' </summary>
    Public Sub DispInit()
        ReDim byteUndo(MaskImageBytes.Length - 1)
        Array.Copy(MaskImageBytes, byteUndo, MaskImageBytes.Length)

        ReDim byteMask(MaskImageBytes.Length - 1)
        Array.Copy(MaskImageBytes, byteMask, MaskImageBytes.Length)

        btnUndo.Enabled = False
    End Sub

    ''' <summary>
    ''' Gives the display color of a layer: A is yellow (255,255,0), B is green (0,255,0) and C is
    ''' blue (0,0,255). For 3 it only shows a message, and for any other value the ByRef outputs
    ''' keep whatever values the caller passed in.
    ''' </summary>
    Public Sub Layer2MaskColor(ByVal layer As Integer, ByRef byteR As Byte, ByRef byteG As Byte, ByRef byteB As Byte)

        Select Case layer
            Case 0  'Mask A
                byteR = 255
                byteG = 255
                byteB = 0
            Case 1  'Mask B
                byteR = 0
                byteG = 255
                byteB = 0
            Case 2  'Mask C
                byteR = 0
                byteG = 0
                byteB = 255
            Case 3
                MessageBox.Show("Invalid layer")
        End Select

    End Sub

    Public Sub UndoStore()
        ' Snapshots all three channels, not just the current layer, so a later undo restores the
        ' whole buffer.
        Array.Copy(byteMask, byteUndo, byteMask.Length)
        btnUndo.Enabled = True
    End Sub

    Private Sub frmMask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each button icon is copied to a new Bitmap so that MakeTransparent can treat magenta as
        ' the see-through color. The copy then replaces the original image.
        Dim bmpTrashFrom As Bitmap = New Bitmap(Me.Rdo_MskEraser.Image)
        bmpTrashFrom.MakeTransparent(Color.Magenta)
        Me.Rdo_MskEraser.Image = bmpTrashFrom

        Dim bmpPenFrom As Bitmap = New Bitmap(Me.Rdo_MskPen.Image)
        bmpPenFrom.MakeTransparent(Color.Magenta)
        Me.Rdo_MskPen.Image = bmpPenFrom

        Dim bmpFillFrom As Bitmap = New Bitmap(Me.chkFill.Image)
        bmpFillFrom.MakeTransparent(Color.Magenta)
        Me.chkFill.Image = bmpFillFrom

        Dim bmpUndoFrom As Bitmap = New Bitmap(Me.btnUndo.Image)
        bmpUndoFrom.MakeTransparent(Color.Magenta)
        Me.btnUndo.Image = bmpUndoFrom

        Dim bmpDilateFrom As Bitmap = New Bitmap(Me.btnDilate.Image)
        bmpDilateFrom.MakeTransparent(Color.Magenta)
        Me.btnDilate.Image = bmpDilateFrom

        'ウィンドウの位置を領域の計測タブ内にある、Mask用のPictureBoxの位置にあわせる
        Me.Location = FrmMain.tabSMask.PointToScreen(FrmMain.tabSMask.ClientRectangle.Location)

    End Sub

    ''' <summary>
    ''' Marks pixels inside the selected inspection frame whose value is close to the value at the
    ''' clicked point. The first byte of each 3-byte thumbnail pixel is compared against a range of
    ''' plus or minus the tolerance, clamped to 0..255. For example, a value of 100 with tolerance
    ''' 20 gives 80..120, and a value of 245 gives 225..255. Matching pixels are set to 255 in the
    ''' current layer and nothing is cleared.
    ''' </summary>
    Public Sub FillMask(ByVal layer As Integer, ByVal point As Point)
        Dim byteColor As Byte, byteToleranceMax As Byte, byteToleranceMin As Byte
        Dim intX As Integer, intY As Integer, intToleMax As Integer, intToleMin As Integer
        Dim byteMskR As Byte, byteMskG As Byte, byteMskB As Byte
        Layer2MaskColor(currentLayer, byteMskR, byteMskG, byteMskB)

        Dim intWidth As Integer = ImageSize.Width
        ' Byte offset of a pixel's first channel. For example, point (10,2) in a 640-wide image
        ' gives (2*640+10)*3 = 3870.
        Dim intPixel As Integer = (point.Y * intWidth + point.X) * 3
        byteColor = ThumbnailBytes(intPixel)
        intToleMax = byteColor + CInt(nudTolerance.Value)
        intToleMin = byteColor - CInt(nudTolerance.Value)
        If intToleMax < 255 Then
            byteToleranceMax = CType(intToleMax, Byte)
        Else
            byteToleranceMax = 255
        End If
        If intToleMin >= 0 Then
            byteToleranceMin = CType(intToleMin, Byte)
        Else
            byteToleranceMin = 0
        End If

        Dim left As Integer, top As Integer, right As Integer, bottom As Integer

        ' The frame number on the main form is 1-based, while InspectionParamsList is 0-based.
        Dim i As Integer = CInt(FrmMain.nudKensaWakuBangou.Value) - 1
        left = InspectionParamsList(i).waku_left
        top = InspectionParamsList(i).waku_top
        right = InspectionParamsList(i).waku_right
        bottom = InspectionParamsList(i).waku_bottom

        ' The frame bounds are inclusive on both ends, which matches the rectangle drawn in fill
        ' mode.
        For intY = top To bottom
            For intX = left To right
                intPixel = (intY * intWidth + intX) * 3
                If ThumbnailBytes(intPixel) >= byteToleranceMin And ThumbnailBytes(intPixel) <= byteToleranceMax Then
                    byteMask(intPixel + currentLayer) = 255
                End If
            Next
        Next

    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        '_____現在表示しているマスクレイヤーデータをデータ保存用配列(byteMask)にコピー____
        If currentLayer < 3 Then
            StoreMaskLayer(currentLayer)
        End If

        '________byteMask(マスク用配列)_______>MaskImageBytesへコピー________
        Array.Copy(byteMask, MaskImageBytes, MaskImageBytes.Length)

        DispMaskLayer(FrmMain.cboMaskNo.SelectedIndex, MaskImageBytes)

        Call CaptureFormToParams(FrmMain, CInt(FrmMain.nudKensaWakuBangou.Value) - 1)

        ' Every frame's mask is rebuilt from the new bytes, not just the selected frame. Alignment
        ' is switched off for each frame.
        For i As Integer = 0 To InspectionParamsList.Length - 1
            Call BuildInspectionMask(i, MaskImageBytes)
            InspectionParamsList(i).AlignmentEnabled = False
        Next

        FrmMain.PanelsEnable(True)
        Me.Hide()
    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        ' Redraws from MaskImageBytes, which still holds the pre-edit state because only OK copies
        ' byteMask into it.
        DispMaskLayer(FrmMain.cboMaskNo.SelectedIndex, MaskImageBytes)

        FrmMain.PanelsEnable(True)
        Me.Hide()
    End Sub

    Private Sub Btn_MaskClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_MaskClear.Click

        Dim layer As Integer = FrmMain.cboMaskNo.SelectedIndex

        Dim intReturnValue As Integer = _
                MsgBox("Clearing the Mask " & _
                       Chr(65 + layer).ToString & _
                       ".  OK?", MsgBoxStyle.YesNo)
        If intReturnValue = vbNo Then
            Exit Sub
        End If
        UndoStore()

        ' The old picture is disposed before it is replaced with a copy of the unmasked base
        ' image. Reading this picture back with StoreMaskLayer then finds no pixel in the layer
        ' color, so the whole current layer becomes 0.
        FrmMain.Pic_Mask.Image.Dispose()
        FrmMain.Pic_Mask.Image = CType(MaskBitmap.Clone, Image)

        If currentLayer < 3 Then
            StoreMaskLayer(layer)
        End If
    End Sub

    Public Sub DispMaskLayer(ByVal layer As Integer, ByRef arrmask As Byte())

        Dim bmpMask As Bitmap

        ' For layers 0 to 2, the pattern image is combined with the chosen channel and turned into
        ' a 24-bit bitmap. Any other value shows a copy of the base image without a mask.
        If layer < 3 Then
            Dim bmp24bit As Byte() = FrmMain.BuildMaskedImage(PatternImageBytes, arrmask, layer)
            bmpMask = CreateBitmapFromBytes(bmp24bit, ImageSize.Width, ImageSize.Height, Imaging.PixelFormat.Format24bppRgb)
        Else    'マスク非表示の場合
            bmpMask = CType(MaskBitmap.Clone, Bitmap)
        End If

        ' The previous image is disposed only after the new bitmap exists, so the PictureBox never
        ' points to a disposed image.
        If Not IsNothing(FrmMain.Pic_Mask.Image) Then
            FrmMain.Pic_Mask.Image.Dispose()
        End If
        FrmMain.Pic_Mask.Image = bmpMask

        currentLayer = layer

    End Sub

    '現在表示中のマスクレイヤーデータをデータ保存用配列(byteMask)にコピーする
    Public Sub StoreMaskLayer(ByVal layer As Integer)
        Dim byteMaskR As Byte, byteMaskG As Byte, byteMaskB As Byte
        Layer2MaskColor(currentLayer, byteMaskR, byteMaskG, byteMaskB)

        Dim srcBuffer As Byte() = New Byte(MaskImageBytes.Length - 1) {}
        Dim intX As Integer, intY As Integer
        Dim intPixel As Integer

        ' The picture may have been drawn on in another pixel format, so it is first normalised to
        ' 24-bit before its bytes are copied.
        Dim srcbmp As Bitmap = CopyImage32ToBitmap24(FrmMain.Pic_Mask.Image)
        CopyBitmap24ToByteArray(srcbmp, srcBuffer)
        srcbmp.Dispose()
        Dim intWidth As Integer = ImageSize.Width
        Dim intHeight As Integer = ImageSize.Height

        For intY = 0 To intHeight - 1
            For intX = 0 To intWidth - 1
                intPixel = (intY * intWidth + intX) * 3
                ' Only pixels that exactly equal the layer color become 255. Every other pixel,
                ' including blended edge colors, is set to 0, so this replaces the whole channel
                ' instead of adding to it.
                If srcBuffer(intPixel) = byteMaskR And srcBuffer(intPixel + 1) = byteMaskG And srcBuffer(intPixel + 2) = byteMaskB Then
                    byteMask(intPixel + currentLayer) = 255
                Else
                    byteMask(intPixel + currentLayer) = 0
                End If
            Next intX
        Next intY

    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        ' Copies back all three channels, then redraws the selected layer. Undo is disabled
        ' because there is only one snapshot.
        Array.Copy(byteUndo, byteMask, byteMask.Length)
        DispMaskLayer(FrmMain.cboMaskNo.SelectedIndex, byteMask)
        btnUndo.Enabled = False
    End Sub


    Private Sub chkFill_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFill.CheckedChanged
        ' While fill mode is on, the other tools and buttons are disabled so nothing else changes
        ' the picture or the buffer until fill mode ends.
        Rdo_MskPen.Enabled = Not chkFill.Checked
        Rdo_MskEraser.Enabled = Not chkFill.Checked
        Btn_Cancel.Enabled = Not chkFill.Checked
        Btn_OK.Enabled = Not chkFill.Checked
        btnUndo.Enabled = Not chkFill.Checked
        Btn_MaskClear.Enabled = Not chkFill.Checked

        If chkFill.Checked Then
            ' Draws the selected frame as a dotted magenta outline directly onto the displayed
            ' image. The outline shows where FillMask will act.
            Dim gr As Graphics = Graphics.FromImage(FrmMain.Pic_Mask.Image)
            Dim myPen As New Pen(Brushes.Magenta)
            myPen.Width = CInt(FrmSettings.nudWakuWidth_Now.Value)
            myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

            Dim rec As Rectangle

            Dim i As Integer = CInt(FrmMain.nudKensaWakuBangou.Value) - 1
            rec = New Rectangle(InspectionParamsList(i).waku_left, InspectionParamsList(i).waku_top, InspectionParamsList(i).waku_right - InspectionParamsList(i).waku_left, InspectionParamsList(i).waku_bottom - InspectionParamsList(i).waku_top)

            gr.DrawRectangle(myPen, rec)

            gr.Dispose()
            myPen.Dispose()

            FrmMain.Pic_Mask.Refresh()
            FrmMain.Cursor = Cursors.Cross
        Else
            ' Leaving fill mode redraws from byteMask. This removes the drawn outline and shows
            ' the filled pixels.
            DispMaskLayer(FrmMain.cboMaskNo.SelectedIndex, byteMask)
            FrmMain.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Grows the current layer by one pixel in all eight directions (a 3x3 dilation). The result is
    ''' written to a zeroed buffer so that pixels set in this pass do not spread further within the
    ''' same pass.
    ''' </summary>
    Private Sub btnDilate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDilate.Click
        UndoStore()

        Dim intR As Byte, intG As Byte, intB As Byte
        Layer2MaskColor(currentLayer, intR, intG, intB)

        Dim intWidth As Integer = ImageSize.Width
        ' Moving one row changes the byte offset by width*3 (1920 for a 640-wide image), and
        ' moving one column changes it by 3. Both offsets stay within the same channel.
        Dim int1LineOffset As Integer = intWidth * 3
        Dim intPixelOffset As Integer = 3
        Dim byteBuffer(byteMask.Length - 1) As Byte

        Dim intX As Integer, intY As Integer, intPixel As Integer
        ' The loops start and end one pixel inside the edges, so every neighbour index stays
        ' inside the array.
        For intY = 1 To ImageSize.Height - 2
            For intX = 1 To ImageSize.Width - 2
                intPixel = (intY * intWidth + intX) * 3 + currentLayer

                If byteMask(intPixel) = 255 Or _
                   byteMask(intPixel - intPixelOffset) = 255 Or _
                   byteMask(intPixel + intPixelOffset) = 255 Or _
                   byteMask(intPixel - int1LineOffset) = 255 Or _
                   byteMask(intPixel + int1LineOffset) = 255 Or _
                   byteMask(intPixel - intPixelOffset - int1LineOffset) = 255 Or _
                   byteMask(intPixel + intPixelOffset - int1LineOffset) = 255 Or _
                   byteMask(intPixel - intPixelOffset + int1LineOffset) = 255 Or _
                   byteMask(intPixel + intPixelOffset + int1LineOffset) = 255 Then
                    byteBuffer(intPixel) = 255
                End If
            Next intX
        Next intY

        ' Only bytes at offset currentLayer are copied back, so the other two layers are left
        ' unchanged.
        For intY = 0 To ImageSize.Height - 1
            For intX = 0 To ImageSize.Width - 1
                intPixel = (intY * intWidth + intX) * 3 + currentLayer
                byteMask(intPixel) = byteBuffer(intPixel)
            Next intX
        Next intY

        DispMaskLayer(currentLayer, byteMask)

    End Sub
End Class
