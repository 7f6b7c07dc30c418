''' <summary>
''' Previews a shifted and rotated copy of the current mask over the mask tab and lets the user keep
''' or drop it. Pressing Enter in any of the three numeric fields, or releasing the mouse on one,
''' calls ApplyShift. ApplyShift always starts again from InspectionEngine.MaskImageBytes, so the
''' values act as absolute offsets rather than adding up. The result is binarized, combined with the
''' pattern image through FrmMain.BuildMaskedImage and shown in Pic_Mask. OK writes the preview into
''' MaskImageBytes; Cancel redraws Pic_Mask from the unchanged mask.
''' </summary>
Public Class ShiftRot
    Private Sub Nud_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Nud_Rot.KeyPress, Nud_ShiftY.KeyPress, Nud_ShiftX.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            ApplyShift()
        End If
    End Sub

    ''' <summary>
    ''' This handler fires on MouseUp, not on a value change, so a click on a spinner arrow applies
    ''' the shift once the button is released.
    ''' </summary>
    Private Sub Nud_Rot_ValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Nud_Rot.MouseUp, Nud_ShiftY.MouseUp, Nud_ShiftX.MouseUp
        ApplyShift()
    End Sub

    Friend Sub ApplyShift()
        ReDim shiftedMask(UBound(InspectionEngine.MaskImageBytes))
        System.Array.Copy(InspectionEngine.MaskImageBytes, shiftedMask, UBound(InspectionEngine.MaskImageBytes))

        Dim bmp1 As Bitmap = ImageProcessor.CreateBitmapFromBytes(shiftedMask, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, Imaging.PixelFormat.Format24bppRgb)
        ' The rotation centre is the image centre, for example (320, 240) for a 640x480 image;
        ' CInt rounds a .5 to the even integer, so a width of 641 gives 320.5 and then 320. The
        ' rotation value and the Y shift are passed negated.
        Dim bmp2 As Bitmap = ImageProcessor.RotateBitmapAroundOffset(bmp1, CSng(-Nud_Rot.Value), CInt(InspectionEngine.ImageSize.Width / 2), CInt(InspectionEngine.ImageSize.Height / 2), CInt(Nud_ShiftX.Value), -CInt(Nud_ShiftY.Value), Color.Blue)

        bmp1.Dispose()
        ' The rotated bitmap's bytes overwrite shiftedMask; the loop below reads each row as
        ' Width*3 bytes.
        ImageProcessor.CopyBitmap24ToByteArray(bmp2, shiftedMask)

        For y As Integer = 0 To InspectionEngine.ImageSize.Height - 1
            For x As Integer = 0 To InspectionEngine.ImageSize.Width - 1
                ' The +2 selects the third byte of each 3-byte pixel; for x=1, y=0 that is byte 5.
                ' Only this byte is thresholded, so values above 96 become 255 and all others 0,
                ' while the other two bytes keep their rotated values.
                Dim pos As Integer = y * InspectionEngine.ImageSize.Width * 3 + x * 3 + 2 'pointer
                If shiftedMask(pos) > 96 Then
                    shiftedMask(pos) = 255
                Else
                    shiftedMask(pos) = 0
                End If
            Next
        Next

        ' The frame number shown in nudKensaWakuBangou counts from 1, so frame 1 reads
        ' InspectionParamsList(0) for its masklayer.
        Dim ret() As Byte = My.Forms.FrmMain.BuildMaskedImage(InspectionEngine.PatternImageBytes, shiftedMask, InspectionEngine.InspectionParamsList(CInt(My.Forms.FrmMain.nudKensaWakuBangou.Value) - 1).masklayer)

        bmp1 = ImageProcessor.CreateBitmapFromBytes(ret, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, Imaging.PixelFormat.Format24bppRgb)
        ' The previous Pic_Mask image is disposed before it is replaced; bmp1 now holds the new
        ' preview and stays in use by the picture box.
        bmp2.Dispose()
        My.Forms.FrmMain.Pic_Mask.Image.Dispose()
        My.Forms.FrmMain.Pic_Mask.Image = bmp1
    End Sub

    ''' <summary>
    ''' Runs on every disposal, whether through OK, Cancel or any other close, so the main form's
    ''' panels are always re-enabled.
    ''' </summary>
    Private Sub ShiftRot_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        My.Forms.FrmMain.PanelsEnable(True)
    End Sub

    Private Sub ShiftRot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the dialog exactly over the mask tab's client area, converted to screen
        ' coordinates.
        Me.Location = My.Forms.FrmMain.tabSMask.PointToScreen(My.Forms.FrmMain.tabSMask.ClientRectangle.Location)
        Me.Size = My.Forms.FrmMain.tabSMask.ClientRectangle.Size
    End Sub

    ''' <summary>
    ''' Stays Nothing until ApplyShift runs for the first time; Btn_OK_Click relies on this to tell
    ''' whether a preview exists.
    ''' </summary>
    Private shiftedMask() As Byte

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' With no shift or rotation previewed there is nothing to take over.
        If Not IsNothing(shiftedMask) Then System.Array.Copy(shiftedMask, InspectionEngine.MaskImageBytes, UBound(InspectionEngine.MaskImageBytes))
        ' The dialog result ends ShowDialog with the main window enabled again (Mono leaves it
        ' disabled when the dialog is only disposed).
        DialogResult = DialogResult.OK
        Dispose()
    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        ' The preview is discarded by rebuilding the picture from MaskImageBytes, which only OK
        ' writes to.
        Dim ret() As Byte = My.Forms.FrmMain.BuildMaskedImage(InspectionEngine.PatternImageBytes, InspectionEngine.MaskImageBytes, InspectionEngine.InspectionParamsList(CInt(My.Forms.FrmMain.nudKensaWakuBangou.Value) - 1).masklayer)
        Dim bmp1 As Bitmap = ImageProcessor.CreateBitmapFromBytes(ret, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, Imaging.PixelFormat.Format24bppRgb)
        My.Forms.FrmMain.Pic_Mask.Image.Dispose()
        My.Forms.FrmMain.Pic_Mask.Image = bmp1
        DialogResult = DialogResult.Cancel
        Dispose()
    End Sub
End Class
